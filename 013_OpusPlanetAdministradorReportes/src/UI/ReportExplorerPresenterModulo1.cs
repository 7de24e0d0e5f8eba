/*
 * Specializes the report explorer presenter for this module. It supplies the module's reporting
 * service and builds the connection parameters that a report being designed needs from the
 * selected project's session. It also saves the explorer's current folder to SettingsModulo1,
 * whose PathCarpetaRaiz ReportExplorerViewModulo1.Init reads back as its starting folder.
 */
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using JalreRex.Commons.Services;
using JalreRex.Commons.Services.Reporting;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Windows.Application;
using JalreRex.Windows.Core.EventArguments;
using JalreRex.Windows.ProjectContext;
using JalreRex.Windows.ProjectSession;
using Opus.Planet.AdministradorReportes.Services;
using Opus.Planet.AdministradorReportes.Reportes;
using Jalrerex.Container;
using Castle.Windsor;
using Opus.BusinessDomain.Indirectos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using JalreRex.Windows.UserInterfaceModel;
using Opus.Commons.Settings;

namespace Opus.Planet.AdministradorReportes.UI
{
    internal class ReportExplorerPresenterModulo1 : ReportExplorerPresenter
    {
        public ReportExplorerPresenterModulo1(ReportExplorerView explorerForm, string pathExploracionInicial, string extReports)
            : base(explorerForm, pathExploracionInicial, extReports)
        {

        }



        protected override ServicioReportesUsuario CreateReportingService()
        {
            // Overrides the factory so this explorer works with ServicioReportesUsuarioModulo1.
            return new ServicioReportesUsuarioModulo1();
        }

        /// <summary>
        /// Obtiene los parámetros estandar de la sesión para los reportes en proceso de diseño.
        /// </summary>
        /// <returns>Diccionario con los parámetros estándar.</returns>
        protected override Dictionary<string, object> GetCustomParamsToDesign()
        {
            // The application model is resolved from the IoC container at call time, so the
            // parameters follow whichever project window is selected at that moment.
            ApplicationModel applicationModel = IocContainer.Instance.GetContainer().Resolve<ApplicationModel>();

            // With no selected project window there is no session to read, and the method returns
            // null rather than an empty dictionary.
            if (applicationModel.ProjectWindows.Selected != null)
            {
                Dictionary<string, object> customParams = new Dictionary<string, object>();
                IProjectContext projectContext = null;

                projectContext = applicationModel.ProjectWindows.Selected.UIInterface as IProjectContext;
                //Se asignan parámetros de cunsulta de reportes dentro del diseñador
                customParams.Add("PROJECTID", projectContext.ProjectRootId.ToString());

                // Database connection details come from the project's session service.
                ProjectSessionInfo projectSessionInfo = projectContext.Find<ProjectContextSessionService>().GetService();
                customParams.Add("INTEGRATEDSECURITY", projectSessionInfo.IntegratedSecurity);
                customParams.Add("PATH", projectSessionInfo.Path);
                customParams.Add("DATABASENAME", projectSessionInfo.DataBaseName);
                // User id and password pass through EncryptionService.Encrypt; the other values
                // are added as read.
                customParams.Add("USERID", EncryptionService.Encrypt(projectSessionInfo.UserId));
                customParams.Add("PASSWORD", EncryptionService.Encrypt(projectSessionInfo.Password));

                return customParams;
            }

            return null;
        }

        protected override void SalvaCarpetaRaiz()
        {
            // A new settings object is created and saved here, and the view's Init reads the same
            // PathCarpetaRaiz the next time it runs.
            SettingsModulo1 settings = new SettingsModulo1();

            settings.ExplorerReportParams.PathCarpetaRaiz = CurrentSearchPath;

            settings.Save();
        }
    }
}
