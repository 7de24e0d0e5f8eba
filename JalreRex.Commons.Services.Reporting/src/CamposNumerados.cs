using System;
using System.ComponentModel;
using System.Linq;

namespace JalreRex.Commons.Services.Reporting.Custom.Servicios
{
    /// <summary>
    /// Read-only fields numbered 1, 2, … added to a row type, so that a report binds them by name (a prefix and the
    /// number); their values come from the function given for each prefix. Registra adds as many as asked for at most.
    /// </summary>
    public sealed class CamposNumerados<TRow> where TRow : class
    {
        private readonly (string prefijo, Type tipo, Func<TRow, int, object> valor)[] campos;
        private readonly object bloqueo = new object();
        private int maximo;
        private bool registrado;

        public CamposNumerados(params (string prefijo, Type tipo, Func<TRow, int, object> valor)[] campos)
        {
            this.campos = campos;
        }

        public void Registra(int cuantos)
        {
            lock (bloqueo)
            {
                maximo = Math.Max(maximo, cuantos);
                if (registrado)
                    return;
                registrado = true;
                TypeDescriptor.AddProvider(new Proveedor(this, TypeDescriptor.GetProvider(typeof(TRow))), typeof(TRow));
            }
        }

        private sealed class Proveedor : TypeDescriptionProvider
        {
            private readonly CamposNumerados<TRow> campos;

            public Proveedor(CamposNumerados<TRow> campos, TypeDescriptionProvider padre) : base(padre)
            {
                this.campos = campos;
            }

            public override ICustomTypeDescriptor GetTypeDescriptor(Type objectType, object instance)
            {
                return new Descriptor(campos, base.GetTypeDescriptor(objectType, instance));
            }
        }

        private sealed class Descriptor : CustomTypeDescriptor
        {
            private readonly CamposNumerados<TRow> campos;

            public Descriptor(CamposNumerados<TRow> campos, ICustomTypeDescriptor padre) : base(padre)
            {
                this.campos = campos;
            }

            public override PropertyDescriptorCollection GetProperties()
            {
                return Agrega(base.GetProperties());
            }

            public override PropertyDescriptorCollection GetProperties(Attribute[] attributes)
            {
                return Agrega(base.GetProperties(attributes));
            }

            private PropertyDescriptorCollection Agrega(PropertyDescriptorCollection propias)
            {
                var todas = propias.Cast<PropertyDescriptor>().ToList();
                for (int n = 1; n <= campos.maximo; n++)
                    foreach (var campo in campos.campos)
                        todas.Add(new Propiedad(campo.prefijo + n, campo.tipo, n, campo.valor));
                return new PropertyDescriptorCollection(todas.ToArray(), true);
            }
        }

        private sealed class Propiedad : PropertyDescriptor
        {
            private readonly Type tipo;
            private readonly int numero;
            private readonly Func<TRow, int, object> valor;

            public Propiedad(string nombre, Type tipo, int numero, Func<TRow, int, object> valor) : base(nombre, null)
            {
                this.tipo = tipo;
                this.numero = numero;
                this.valor = valor;
            }

            public override Type ComponentType => typeof(TRow);
            public override bool IsReadOnly => true;
            public override Type PropertyType => tipo;
            public override bool CanResetValue(object component) => false;
            public override void ResetValue(object component) { }
            public override void SetValue(object component, object value) { }
            public override bool ShouldSerializeValue(object component) => false;

            public override object GetValue(object component)
            {
                var renglon = component as TRow;
                return renglon == null ? null : valor(renglon, numero);
            }
        }
    }
}
