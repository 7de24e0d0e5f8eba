/*
 * Unit of measure identified by its name, which is stored in Oid. Its category is looked up in
 * UnidadMedidaFactory every time the name is set. It compares by name, tells whether it is a
 * percentage unit, and reduces common hour and day spellings to a one-letter code.
 */
using System;
using System.ComponentModel;

namespace Opus.BusinessDomain.Recursos
{
    public class UnidadMedida
    {
        private string oid;

        /// <summary>
        /// Tipo starts as Ninguno and keeps that value only while no name has been assigned; the
        /// other constructor overwrites it through Oid.
        /// </summary>
        public UnidadMedida()
        {
            Tipo = TipoUnidadMedida.Ninguno;
        }

        public UnidadMedida(String oid) : this()
        {
            Oid = oid;
        }

        [DisplayName("Nombre")]
        public virtual string Oid
        {
            get { return oid; }
            // Setting the name recomputes Tipo, which has no public setter, so name and category
            // always agree. Names not found in the factory's tables get Otro.
            set { 
                oid = value;
                Tipo = UnidadMedidaFactory.BuscaTipoUnidadMedida(oid);
            }
        }

        public virtual TipoUnidadMedida Tipo { get; protected set; }

        public override String ToString()
        {
            return Oid;
        }
        /// <summary>
        /// Names are compared with ordinal, case-sensitive string Equals, even though the Tipo
        /// lookup ignores case.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (obj == this) return true;
            if (GetType() != obj.GetType()) return false;

            var other = obj as UnidadMedida;
            return other != null && other.Oid.Equals(Oid);
        }

        public override int GetHashCode()
        {
            return Oid.GetHashCode();
        }


        /// <summary>
        /// Indica si la unidad de medida es de tipo porcentaje de algún recurso, o de mano de obra
        /// </summary>
        /// <returns></returns>
        public virtual bool EsPorcentaje()
        {
            // True for the eight percentage categories, including the unit built by
            // UnidadMedidaFactory.CrearPorcentajeDeManoDeObra.
            return Tipo == TipoUnidadMedida.PorcentajeDeMaterial ||
                Tipo == TipoUnidadMedida.PorcentajeDeManoDeObra || Tipo == TipoUnidadMedida.PorcentajeDeHerramienta ||
                Tipo == TipoUnidadMedida.PorcentajeDeEquipo || Tipo == TipoUnidadMedida.PorcentajeDeTrabajo || Tipo == TipoUnidadMedida.PorcentajeDeFlete || Tipo == TipoUnidadMedida.PorcentajeDeMatriz
                || Tipo == TipoUnidadMedida.PorcentajeDeAuxiliares;
        }

        public string ObtieneUnidadDelRecurso()
        {
            var unidadDelRecurso = Oid;
            // The name is upper-cased before matching. For example, "hrs" becomes "HRS" and
            // returns "H", "Día" becomes "DÍA" and returns "J", and any unlisted name returns an
            // empty string.
            switch (unidadDelRecurso.ToUpper())
            {
                case "H":
                case "HR":
                case "HOR":
                case "HORA":
                case "HR/HOMBRE":
                case "HRS/HOMBRE":
                case "HORAS/HOMBRE":
                case "HORAS":
                case "HRS":
                case "HH":
                    unidadDelRecurso = "H";
                    break;
                case "JOR":
                case "DIA":
                case "DÍA":
                case "DIAS":
                case "DÍAS":
                case "JORNADA":
                case "JORNADAS":
                    unidadDelRecurso = "J";
                    break;
                default:
                    unidadDelRecurso = String.Empty;
                    break;
            }

            return unidadDelRecurso;
        }
    }
}
