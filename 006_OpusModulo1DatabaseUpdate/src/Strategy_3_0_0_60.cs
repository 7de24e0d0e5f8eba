/*
 * Update step on BasicUpdateStrategy whose Update and EjecutarQuery have empty bodies.
 */
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_60 : BasicUpdateStrategy
    {
        #region Constructor

        /// <summary>
        /// Only chains to the base constructor; no fields are initialised.
        /// </summary>
        public Strategy_3_0_0_60() : base()
        {
        }

        #endregion

        public override void Update(string version)
        {
        }

        private void EjecutarQuery()
        {
        }


    }
}
