/*
 * Subfamily of a Familia. Its name is returned trimmed, the same way as Familia.Nombre.
 */
using System;


namespace Opus.BusinessDomain.Recursos
{
    public class Subfamilia: IDomainObject
    {
        private string nombre;
        /// <summary>
        /// Starts with an empty name and no owning family.
        /// </summary>
        public Subfamilia()
        {
            Nombre = String.Empty;            
            this.Familia = null;  
        }

        /// <summary>
        /// Sets only the back reference. It does not add itself to familia.Subfamilias;
        /// Familia.AgregarSubfamilia does that after its duplicate check.
        /// </summary>
        public Subfamilia(Familia familia, string nombre)
        {
            Nombre = nombre;
            this.Familia = familia;
        }


        #region Metodos anulados y redefinidos

        public override String ToString()
        {
            return this.Nombre;
        }

        #endregion

        #region Propiedades
        public virtual int Oid { get; set; }

        /// <summary>
        /// Trims on read and returns null when no name was stored.
        /// </summary>
        public virtual string Nombre
        {
            get {
                if (nombre == null)
                {
                    return null;
                }
                else
                {
                    return nombre.Trim(); 
                }
            }
            set { nombre = value; }
        }

        public virtual Familia Familia { get; set; } 

        #endregion

    }
}
