/*
 * Declares two plain property holders. The first is an internal interruption record tied to a
 * budget line by id, with a start date and a duration. The second is a public dependency linking
 * predecessor and successor ids with a lag and an integer type.
 */
using System;

namespace Jalrerex.Commons.Services.VisualReporting
{
    internal class Interrupcion
    {
        public Interrupcion()
        {
        }

        public virtual int Oid { get; set; }
        public virtual int RenglonDePresupuestoId { get; set; }
        public virtual DateTime InterrupcionFechaInicio { get; set; }
        public virtual TimeSpan InterrupcionDuracion { get; set; }
    }

    public class Dependency
    {
        public Dependency()
        {
        }

        public int PredecessorID { get; set; }
        public int SuccessorID { get; set; }
        public TimeSpan Lag { get; set; }
        public int DependencyType { get; set; }
    }
}
