/*
 * Report explorer view for this module: it plugs in ReportExplorerPresenterModulo1, opens at the
 * saved root folder, and allows report execution only while a project window is selected.
 */
using System;
using JalreRex.Commons.Services;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Windows.Application;
using JalreRex.Windows.UserInterfaceModel;
using Jalrerex.Container;
using Opus.Commons.Settings;

namespace Opus.Planet.AdministradorReportes.UI
{
    public partial class ReportExplorerViewModulo1 : ReportExplorerView
    {
        public ReportExplorerViewModulo1()
        {
            InitializeComponent();
        }

        protected override ReportExplorerPresenter CreatePresenter(ReportExplorerView view, string pathExploracionInicial, string extFiles)
        {
            return new ReportExplorerPresenterModulo1(view, pathExploracionInicial, extFiles);
        }

        public void Init()
        {
            // Starts from the root folder that the presenter saved and lists files with the .rm1x
            // extension.
            SettingsModulo1 settings = new SettingsModulo1();

            base.Init(settings.ExplorerReportParams.PathCarpetaRaiz, ".rm1x");

            ApplicationModel applicationModel =
            IocContainer.Instance.GetContainer().Resolve<ApplicationModel>();
            // Rechecks button states whenever the selected project changes, because
            // CanExecuteReports depends on it. Each call to Init adds another handler.
            applicationModel.ProjectWindows.SelectedIndexChanged +=
                ProjectWindows_SelectedIndexChanged;
        }

        private void ProjectWindows_SelectedIndexChanged(object sender, JalreRex.Windows.Core.EventArguments.DataEventArgs<ProjectWindow> e)
        {
            RevisaEnabledButtons();
        }

        protected override bool CanExecuteReports
        {
            get
            {
                ApplicationModel applicationModel =
                IocContainer.Instance.GetContainer().Resolve<ApplicationModel>();

                // Requires a selected project window on top of the base conditions, matching the
                // presenter's null check when it builds design parameters.
                return applicationModel.ProjectWindows.Selected != null && base.CanExecuteReports;
            }
        }
    }
}
