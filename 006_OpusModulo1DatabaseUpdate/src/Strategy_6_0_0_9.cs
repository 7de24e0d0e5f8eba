/*
 * Update makes no change to the data, while CambiaraTotalDelPresupuesto returns true for any
 * repository.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.CommonTypes;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows.Services.ControlPresentation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation.HandlerMenu;
using Opus.BusinessDomain.ControlPresentation;
using Opus.BusinessDomain.Windows;
using System.Windows.Forms;
using JalreRex.Commons.Services.Security;
using omp = Opus.BusinessDomain.MetaDataConstraint.MensajesOpusMotoresConstraint;
using Opus.BusinessDomain.Windows.Services;
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_6_0_0_9 : ModuloUnoUpdateStrategy
    {
        public Strategy_6_0_0_9()
        {

        }

        /// <summary>
        /// Returns true for whatever repository information is passed, including null, without
        /// reading it.
        /// </summary>
        public override bool CambiaraTotalDelPresupuesto(IDataRepositoryInfo repositoryInfo)
        {
            return true;
        }

        public override void Update(string version)
        {
            
        }
    }
}
