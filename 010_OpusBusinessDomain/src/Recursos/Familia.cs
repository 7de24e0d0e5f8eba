/*
 * Resource family that owns a list of subfamilies and is identified by its name. The name is
 * trimmed on read, and equality and hashing both ignore case, so the two stay consistent when
 * families are used in sets or as dictionary keys. Subfamilies are added and removed by name or by
 * instance through the methods below.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Opus.BusinessDomain.Recursos
{
    public class Familia : IDomainObject
    {
        private string nombre;

        public Familia()
        {
            Nombre = String.Empty;
            Subfamilias = new List<Subfamilia>();
        }

        public Familia(string nombre) : this()
        {
            Nombre = nombre;
        }


        #region Método redefinidos

        public override String ToString()
        {
            return Nombre;
        }

        /// <summary>
        /// Two families match when they have the same runtime type and their names are equal
        /// ignoring case. Because Nombre trims, "Acero " and "ACERO" are equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;

            if (this == obj)
                return true;

            if (GetType() != obj.GetType())
                return false;

            var x = obj as Familia;

            return x != null && Nombre.Equals(x.Nombre, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// The hash uses a case-insensitive name hash, so two families that are equal
        /// by name hash the same.
        /// </summary>
        public override int GetHashCode()
        {
            // A null name hashes the same way as an empty one.
            if (String.IsNullOrEmpty(Nombre))
                return StringComparer.OrdinalIgnoreCase.GetHashCode(String.Empty);
            else
                return StringComparer.OrdinalIgnoreCase.GetHashCode(Nombre);
        }

        #endregion

        #region Propiedades
        public virtual int Oid { get; set; }

        /// <summary>
        /// Returns the stored text trimmed at both ends, or null when none was set; the raw field
        /// keeps its spaces.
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

        public virtual IList<Subfamilia> Subfamilias { get; protected set; }

        #endregion

        #region Métodos

        /// <summary>
        /// Names are compared with plain string Equals, which is ordinal and case-sensitive, unlike
        /// Familia.Equals. An existing match throws ArgumentException; otherwise the new subfamily
        /// is linked to this family and appended.
        /// </summary>
        public virtual Subfamilia AgregarSubfamilia(string descripcion)
        {
            Subfamilia subfamilia = Subfamilias.FirstOrDefault(s => s.Nombre.Equals(descripcion));
            if (subfamilia != null)
            {
                throw new ArgumentException("La subfamilia " + descripcion + " ya existe.");
            }

            subfamilia = new Subfamilia(this, descripcion);
            Subfamilias.Add(subfamilia);
            return subfamilia;
        }

        /// <summary>
        /// Throws ArgumentException when no subfamily has exactly that name; otherwise removes it
        /// through the instance overload and returns it.
        /// </summary>
        public virtual Subfamilia QuitarSubfamilia(string descripcion)
        {
            Subfamilia subfamilia = Subfamilias.FirstOrDefault(s => s.Nombre.Equals(descripcion));
            if (subfamilia == null)
            {
                throw new ArgumentException("La subfamilia " + descripcion + " no es una subfamilia de " + Nombre + ".");
            }

            QuitarSubfamilia(subfamilia);
            return subfamilia;
        }

        /// <summary>
        /// A null argument is ignored; anything else is removed from the list.
        /// </summary>
        public virtual void QuitarSubfamilia(Subfamilia subfamilia)
        {
            if (subfamilia == null)
                return;

            Subfamilias.Remove(subfamilia);
        }
        #endregion

    }
}
