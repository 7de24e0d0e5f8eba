/*
 * Base class for module 1 reports. The constructor builds the designer components and asks the
 * subclass for its data object. Setting ProjectContext runs a resource check in a committed
 * transaction, then a subclass hook. PreparaReporte and AsignaDatosHeaderFooter both require that
 * context. They load the single project of the session, with its decimal settings, into
 * DatosReporte and set the static currency text of the LetraMon functions. AsignaDatosHeaderFooter
 * also binds DatosReporte to bindingSource, the report's data source, and
 * DesAsignaDatosHeaderFooter clears that binding.
 */
#region Using directives

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using DevExpress.XtraReports.UI;
using JalreRex.Windows.ProjectContext;
using Opus.BusinessDomain.Propuesta;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Services;
using NHibernate;
using System.Windows.Forms;
using JalreRex.Commons.Services.Reporting.Custom;
using Opus.BusinessComponents.Repositories;

#endregion

namespace Opus.Planet.AdministradorReportes
{
    public class ReporteModulo1Base : ReportEcoBase
    {
        public ReporteModulo1Base()
        {
            ReportCustomFunctions = new ReportCustomFunctions();
            ReportSystemCustomFunctions = new ReportSystemCustomFunctions();

            InitializeComponent();
            // CreaDatosReporte is virtual and is called from the constructor, so an override runs
            // before the subclass constructor body. The base version returns null, so a subclass
            // must supply an object for CargaDatosProyecto to write into.
            DatosReporte = CreaDatosReporte();
        }

        public DatosReporteModulo1 DatosReporte { get; set; }

        /// <summary>
        /// Data is loaded before binding, so the bound header and footer fields see a filled
        /// object.
        /// </summary>
        public void AsignaDatosHeaderFooter()
        {
            CargaDatosProyecto(DatosReporte);
            bindingSource.DataSource = DatosReporte;
        }

        protected virtual DatosReporteModulo1 CreaDatosReporte()
        {
            return null;
        }

        public void DesAsignaDatosHeaderFooter()
        {
            bindingSource.DataSource = null;
        }

        IProjectContext projectContext;
        /// <summary>
        /// The setter acts only when the reference changes, so assigning the same context again
        /// does not rerun the check or OnSetProjectContext.
        /// </summary>
        public IProjectContext ProjectContext
        {
            get => projectContext; set
            {
                if (projectContext != value)
                {
                    projectContext = value;
                    RevisaNaturalezasDeRecursos();
                    OnSetProjectContext();
                }
            }
        }

        private void RevisaNaturalezasDeRecursos()
        {
            // The repository works inside its own workspace session and transaction, committed on
            // success. It uses the context's ProjectSessionId, not this class's ProjectSessionId
            // property.
            using (ISession session = projectContext.WorkSpaceDataSession.OpenSession())
            {
                using (ITransaction tx = session.BeginTransaction())
                {
                    NHRecursoRepository repo = new NHRecursoRepository(projectContext.ProjectSessionId);
                    repo.RevisaNaturalezasDeRecursos();
                    tx.Commit();
                }
            }
        }

        DataTable datosObra;
        public DataTable DatosObra { get => datosObra; set => datosObra = value; }

        protected virtual void OnSetProjectContext()
        {
        }

        string projectSessionId;
        /// <summary>
        /// Like ProjectContext, this raises its hook only on a real change. Data loading here reads
        /// ProjectContext.ProjectSessionId instead of this property.
        /// </summary>
        public string ProjectSessionId
        {
            get { return projectSessionId; }
            set
            {
                if (projectSessionId != value)
                {
                    projectSessionId = value;
                    OnSetProjectSessionId();
                }
            }
        }

        protected virtual void OnSetProjectSessionId()
        {

        }

        CalculosDecimalesInfo decInfo;
        public CalculosDecimalesInfo DecInfo { get => decInfo; set => decInfo = value; }

        /// <summary>
        /// The method returns true whenever it does not throw. The project is loaded after the base
        /// preparation.
        /// </summary>
        public override bool PreparaReporte()
        {
            // VERIFICAR QUE ESTA CREADO EL IPROJECT CONTEXT;
            if (ProjectContext == null)
            {
                throw new NullReferenceException("No se ha establecido la propiedad ProjectContext del reporte");
            }
            base.PreparaReporte();
            CargaDatosProyecto(DatosReporte);

            return true;
        }

        public virtual Dictionary<string, string> EquivalenciasFieldName => null;

        public virtual string viewDescriptorName => null;

        /// <summary>
        /// Nothing happens unless a subclass names a view descriptor. Calculated fields are
        /// generated only when EquivalenciasFieldName is also supplied, and they apply to the
        /// current DataMember.
        /// </summary>
        public virtual void ProcesaReportCustomCalculatedFields()
        {
            if (string.IsNullOrEmpty(viewDescriptorName))
            {
                return;
            }
            ServicioCustomCalculatedFields servCustFields = new ServicioCustomCalculatedFields(this);
            if (EquivalenciasFieldName != null)
            {
                servCustFields.GenerarCalculatedFields(EquivalenciasFieldName, DataMember);
            }
        }

        public void CargaDatosDecimales()
        {
            NHProyectoPropuestaRepository repo = new NHProyectoPropuestaRepository(ProjectContext.ProjectSessionId);
            DecInfo = repo.ObtenerInformacionDeDecimales();
        }

        string impuestoName = null;
        /// <summary>
        /// The tax name is read once per report and cached. Without a context the getter returns
        /// null. A null or empty result is queried again on the next read.
        /// </summary>
        public string ImpuestoName
        {
            get
            {
                if (ProjectContext != null && string.IsNullOrEmpty(impuestoName))
                {
                    NHProyectoPropuestaRepository repo = new NHProyectoPropuestaRepository(ProjectContext.ProjectSessionId);
                    impuestoName = repo.ObtenerNombreDeImpuesto();
                }
                return impuestoName;
            }
        }

        protected void CargaDatosProyecto(DatosReporteModulo1 datosReporte)
        {
            using (ISession session = ProjectContext.WorkSpaceDataSession.OpenSession())
            {
                // Siempre debemos actualizar los decimales antes de cargar el proyecto
                // de lo contrario vamos a cargar los decimales del proyecto que esté abierto
                // y no del que se está descargando.
                CargaDatosDecimales();
                // The criteria has no restriction, so UniqueResult expects exactly one
                // ProyectoPropuesta in the project session. The joined associations are fetched
                // eagerly so they stay usable after the session closes.
                ICriteria crit = session.CreateCriteria(typeof(ProyectoPropuesta))
                    .SetFetchMode("Cliente", FetchMode.Join)
                    .SetFetchMode("Concursante", FetchMode.Join)
                    .SetFetchMode("HojaDePresupuesto", FetchMode.Join)
                    .SetFetchMode("ConfiguracionDeEquipo", FetchMode.Join)
                    .SetFetchMode("Contrato", FetchMode.Join);
                datosReporte.Proyecto = crit.UniqueResult<ProyectoPropuesta>();

                // These are static fields shared by every report in the process, so the last
                // project loaded sets them. All three currencies use the project's Costos decimal
                // setting.
                LetraMonNacFunction.MonedaStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.Moneda1.Nombre;
                LetraMonNacFunction.SufijoStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.Moneda1.Abreviacion;
                LetraMonNacFunction.DecimalesStatic = datosReporte.Proyecto.ConfiguracionDeCalculos.Costos;

                LetraMonExtFunction.MonedaStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.Moneda2.Nombre;
                LetraMonExtFunction.SufijoStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.Moneda2.Abreviacion;
                LetraMonExtFunction.DecimalesStatic = datosReporte.Proyecto.ConfiguracionDeCalculos.Costos;

                LetraMonObraFunction.MonedaStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.MonedaBase.Nombre;
                LetraMonObraFunction.SufijoStatic = datosReporte.Proyecto.ConfiguracionDeMoneda.MonedaBase.Abreviacion;
                LetraMonObraFunction.DecimalesStatic = datosReporte.Proyecto.ConfiguracionDeCalculos.Costos;

                // Forces the lazily loaded indirect cost settings to load while the session is
                // still open.
                NHibernateUtil.Initialize(datosReporte.Proyecto.ConfiguracionDeGastosIndirectos);
            }

            // Obra is replaced only when DatosObra is set; otherwise the data object keeps its
            // previous value.
            if (DatosObra != null)
            {
                datosReporte.Obra = DatosObra;
            }
        }

        protected override void CollectComponentsToSave(SaveComponentsEventArgs e)
        {
            base.CollectComponentsToSave(e);
            // Adds bindingSource so it is saved along with the report layout.
            e.Components.Add(bindingSource);
        }

        protected override void CollectReferences(ref string references)
        {
            base.CollectReferences(ref references);
            // Semicolon-separated assembly names are appended so report scripts can use types from
            // these assemblies.
            references += ";Jalrerex.Commons.dll;Jalrerex.Commons.Services.dll;Opus.BusinessDomain.dll";
        }

        protected override void CollectScripts(ref string scripts)
        {
            base.CollectScripts(ref scripts);
        }

        protected override XtraReport CreateClone()
        {
            ReporteModulo1Base baseobj = (ReporteModulo1Base)base.CreateClone();
            // The context is assigned through the setter. When it differs from the clone's current
            // value, the resource check and OnSetProjectContext also run for the clone.
            baseobj.ProjectContext = ProjectContext;
            return baseobj;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated code

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.NoAnexo = new DevExpress.XtraReports.Parameters.Parameter();
            this.bindingSource = new System.Windows.Forms.BindingSource(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            //
            // NoAnexo
            //
            this.NoAnexo.Description = "No de Anexo";
            this.NoAnexo.Name = "NoAnexo";
            // 
            // ReporteModulo1Base
            // 
            this.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] {
            this.Detalle,
            this.EncabezadoDeReporte,
            this.EncabezadoDePagina,
            this.PieDeReporte,
            this.PieDePagina});
            this.DataSource = this.bindingSource;
            this.Parameters.AddRange(new DevExpress.XtraReports.Parameters.Parameter[] {
            this.NoAnexo});
            this.ReportPrintOptions.PrintOnEmptyDataSource = false;
            this.Version = "13.2";
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }

        private DevExpress.XtraReports.Parameters.Parameter NoAnexo;

        #endregion Designer generated code

        private ReportCustomFunctions ReportCustomFunctions;
        private ReportSystemCustomFunctions ReportSystemCustomFunctions;
        public BindingSource bindingSource;
    }
}
