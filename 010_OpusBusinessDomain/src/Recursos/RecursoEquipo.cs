/*
 * Holds the cost and descriptive data of an equipment resource, a Recurso of kind Equipo measured
 * in hours and treated as a simple composition. Each value lives in a private field behind a
 * virtual property whose setter compares the incoming value with the stored one, returns at once
 * when they match, and otherwise stores it and calls OnPropertyChanged with the property's name.
 * Costs come in national and foreign currency pairs for depreciation, maintenance and operation.
 * No setter validates, converts or links one value to another.
 */
using System;
using Jalrerex.Commons.Data.Atributos;

namespace Opus.BusinessDomain.Recursos
{
    [JalreRex.Commons.Services.Adu.MapTable("Equipo")]
    public class RecursoEquipo : Recurso
	{
        /// <summary>
        /// Backing fields start at their type defaults until a setter assigns them: the decimals at
        /// zero, the strings at null and the enums at their zero value.
        /// </summary>
        private EstatusEquipo estatus;
        private decimal depreciacionMonedaNacional;
        private decimal depreciacionMonedaExtranjera;
        private decimal mantenimientoMonedaNacional;
        private decimal mantenimientoMonedaExtranjera;
        private decimal operacionMonedaNacional;
        private decimal operacionMonedaExtranjera;
        private PropierarioDeRecurso propietario;
        private OrigenDeRecurso origen;
        private string marca;
        private string modelo;
        private string placas;
        private string noDeSerie;
        private string pais;
        /// <summary>
        /// Anio, Capacidad and VidaUtil are plain strings, so a year or a life span is kept exactly
        /// as typed, without parsing or range checks.
        /// </summary>
        private string anio;
        private string ubicacionActual;
        private string usoActual;
        private string capacidad;
        private string vidaUtil;
        private string descripcionPropietario;

        /// <summary>
        /// Internal, so equipment resources are created only from within this assembly; the unit is
        /// fixed to hours through UnidadMedidaFactory.CrearHora and the composition to simple
        /// before any caller gets the object.
        /// </summary>
        internal RecursoEquipo() : base(TipoDeRecurso.Equipo)
        {
            this.Unidad=UnidadMedidaFactory.CrearHora();
            this.Composicion=ComposicionDeRecurso.Simple;
            // Assigned through the property rather than the field, so a change notification is
            // raised here only if Ninguno differs from the field's default value.
            this.Estatus = EstatusEquipo.Ninguno;

        }

        [Reportable(false)]
        public virtual EstatusEquipo Estatus
        {
            get { return estatus; }
            set
            {
                // Enum values compare by their underlying value, so reassigning the current status
                // does nothing and sends no notification.
                if (estatus==value)
                    return;
                estatus=value;
                OnPropertyChanged("Estatus");
            }
        }

        public virtual decimal DepreciacionMonedaNacional
        {
            get { return depreciacionMonedaNacional; }
            set
            {
                // decimal.Equals ignores scale, so with 1.0 stored, setting 1.00 returns early:
                // the stored value keeps its single decimal place and no notification fires.
                if (decimal.Equals(depreciacionMonedaNacional, value))
                    return;
                depreciacionMonedaNacional=value;
                // The name passed here is a string literal, so renaming the property means editing
                // this string too, or notifications will carry the old name.
                OnPropertyChanged("DepreciacionMonedaNacional");
            }
        }

        public virtual decimal DepreciacionMonedaExtranjera
        {
            get { return depreciacionMonedaExtranjera; }
            set
            {
                if (decimal.Equals(depreciacionMonedaExtranjera, value))
                    return;
                depreciacionMonedaExtranjera=value;
                OnPropertyChanged("DepreciacionMonedaExtranjera");
            }
        }

        /// <summary>
        /// Maintenance amounts in each currency are stored separately and are never derived from
        /// each other or from depreciation.
        /// </summary>
        public virtual decimal MantenimientoMonedaNacional
        {
            get { return mantenimientoMonedaNacional; }
            set
            {
                if (decimal.Equals(mantenimientoMonedaNacional, value))
                    return;
                mantenimientoMonedaNacional=value;
                OnPropertyChanged("MantenimientoMonedaNacional");
            }
        }

        public virtual decimal MantenimientoMonedaExtranjera
        {
            get { return mantenimientoMonedaExtranjera; }
            set
            {
                if (decimal.Equals(mantenimientoMonedaExtranjera, value))
                    return;
                mantenimientoMonedaExtranjera=value;
                OnPropertyChanged("MantenimientoMonedaExtranjera");
            }
        }

        public virtual decimal OperacionMonedaNacional
        {
            get { return operacionMonedaNacional; }
            set
            {
                // As with the other five cost setters, nothing checks the sign, so zero and
                // negative amounts are stored like any other.
                if (decimal.Equals(operacionMonedaNacional, value))
                    return;
                operacionMonedaNacional=value;
                OnPropertyChanged("OperacionMonedaNacional");
            }
        }

        public virtual decimal OperacionMonedaExtranjera
        {
            get { return operacionMonedaExtranjera; }
            set
            {
                if (decimal.Equals(operacionMonedaExtranjera, value))
                    return;
                operacionMonedaExtranjera=value;
                OnPropertyChanged("OperacionMonedaExtranjera");
            }
        }

        /// <summary>
        /// Propietario and Origen are enum-typed and hold the enum's zero value until first
        /// assigned.
        /// </summary>
        public virtual PropierarioDeRecurso Propietario
        {
            get { return propietario; }
            set
            {
                if (propietario==value)
                    return;
                propietario=value;
                OnPropertyChanged("Propietario");
            }
        }

        public virtual OrigenDeRecurso Origen
        {
            get { return origen; }
            set
            {
                if (origen==value)
                    return;
                origen=value;
                OnPropertyChanged("Origen");
            }
        }

        public virtual string Marca
        {
            get { return marca; }
            set
            {
                // Ordinal comparison is case-sensitive: with "ABC" stored, setting "abc" counts as
                // a change and notifies, while null against null returns early but null against an
                // empty string does not.
                if (String.Equals(marca, value, StringComparison.Ordinal))
                    return;
                marca=value;
                OnPropertyChanged("Marca");
            }
        }

        public virtual string Modelo
        {
            get { return modelo; }
            set
            {
                if (String.Equals(modelo, value, StringComparison.Ordinal))
                    return;
                modelo=value;
                OnPropertyChanged("Modelo");
            }
        }

        public virtual string Placas
        {
            get { return placas; }
            set
            {
                // Placas and NoDeSerie are stored verbatim, with no trimming or normalisation, so
                // values differing only in spacing are treated as distinct.
                if (String.Equals(placas, value, StringComparison.Ordinal))
                    return;
                placas=value;
                OnPropertyChanged("Placas");
            }
        }

        public virtual string NoDeSerie
        {
            get { return noDeSerie; }
            set
            {
                if (String.Equals(noDeSerie, value, StringComparison.Ordinal))
                    return;
                noDeSerie=value;
                OnPropertyChanged("NoDeSerie");
            }
        }

        public virtual string Pais
        {
            get { return pais; }
            set
            {
                if (String.Equals(pais, value, StringComparison.Ordinal))
                    return;
                pais=value;
                OnPropertyChanged("Pais");
            }
        }

        public virtual string Anio
        {
            get { return anio; }
            set
            {
                if (String.Equals(anio, value, StringComparison.Ordinal))
                    return;
                anio=value;
                OnPropertyChanged("Anio");
            }
        }

        public virtual string UbicacionActual
        {
            get { return ubicacionActual; }
            set
            {
                if (String.Equals(ubicacionActual, value, StringComparison.Ordinal))
                    return;
                ubicacionActual=value;
                OnPropertyChanged("UbicacionActual");
            }
        }

        public virtual string UsoActual
        {
            get { return usoActual; }
            set
            {
                if (String.Equals(usoActual, value, StringComparison.Ordinal))
                    return;
                usoActual=value;
                OnPropertyChanged("UsoActual");
            }
        }

        public virtual string Capacidad
        {
            get { return capacidad; }
            set
            {
                if (String.Equals(capacidad, value, StringComparison.Ordinal))
                    return;
                capacidad=value;
                OnPropertyChanged("Capacidad");
            }
        }

        public virtual string VidaUtil
        {
            get { return vidaUtil; }
            set
            {
                if (String.Equals(vidaUtil, value, StringComparison.Ordinal))
                    return;
                vidaUtil=value;
                OnPropertyChanged("VidaUtil");
            }
        }

        public virtual string DescripcionPropietario
        {
            get { return descripcionPropietario; }
            set
            {
                // DescripcionPropietario is independent of the Propietario enum; setting one
                // neither clears nor checks the other.
                if (String.Equals(descripcionPropietario, value, StringComparison.Ordinal))
                    return;
                descripcionPropietario=value;
                OnPropertyChanged("DescripcionPropietario");
            }
        }
    }
}
