/*
 * Named reference to an index source with a download page, identified by its Oid.
 */
using System;

namespace Opus.BusinessDomain.Recursos {
    public class ReferenciaDeIndices {
        public ReferenciaDeIndices() {}

        public ReferenciaDeIndices(string nombre, string paginaDeDescarga) : this() {
            Nombre = nombre;
            PaginaDeDescarga = paginaDeDescarga;
        }

        public virtual int Oid { get; set; }
        public virtual string Nombre { get; set; }
        public virtual string PaginaDeDescarga { get; set; }

        public override string ToString() {
            return Nombre;
        }

        /// <summary>
        /// Equality needs the same runtime type and the same Oid; Nombre and PaginaDeDescarga are
        /// ignored. Two instances with the same Oid, even the default 0, are therefore equal, and
        /// GetHashCode uses that same Oid.
        /// </summary>
        public override bool Equals(object obj) {
            if (obj == null) return false;
            if (obj == this) return true;
            if (GetType() != obj.GetType()) return false;

            var x = obj as ReferenciaDeIndices;
            return x != null && x.Oid.Equals(Oid);
        }

        public override int GetHashCode() {
            return Oid.GetHashCode();
        }
    }
}
