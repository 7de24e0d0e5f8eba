/*
 * Sets Sort to 0 on every row of MODULOOPN in the opusweb database, through
 * ExecuteCustomProcedure.
 */
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_98 : BasicUpdateStrategy
    {
        public override void Update(string version)
        {
            var query = @"UPDATE opusweb.dbo.MODULOOPN SET Sort = 0";
            EjecutarQuery(query);
        }


        private void EjecutarQuery(string query)
        {
            this.ExecuteCustomProcedure(query);
        }
    }
}
