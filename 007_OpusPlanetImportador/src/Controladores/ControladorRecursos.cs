/*
 * Builds, catalogs and saves resources from a DataSet of price information. CrearRecursos turns
 * the rows into Recurso objects and records each one in the import context's resource table by
 * code. It then uses that table to build explosions and implosions of their components.
 * AgregarRecursosAlCatalogo and GuardarRecursos take the resulting list and write it through
 * NHibernate sessions from the global factory.
 */
using System.Collections.Generic;
using System.Data;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessServices;
using Jalrerex.Commons.Services;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;

namespace Opus.Planet.Importador.Controladores
{
    public class ControladorRecursos
    {
        /// <summary>
        /// Set by CrearRecursos from the context's resource table and shared with the configurator
        /// that searches for components.
        /// </summary>
        private BuscadorDeRecursos busquedaRecursos;

        public List<Recurso> CrearRecursos(IConfiguracionRecurso configuracionRecurso, DataSet informacionDeRecursos, ParametrosDeImportacion parametrosImportacion)
        {
            // A null DataSet or an empty first table yields null rather than an empty list.
            if (informacionDeRecursos == null || informacionDeRecursos.Tables[0].Rows.Count == 0)
                return null;

            // The context is resolved by the session id in the parameters, so it must already be
            // registered under that id.
            var contextoDeImportacion = GlobalArq.Container.Resolve<ContextoDeImportacion>(parametrosImportacion.IdSesion);
            var fabricaRecursos = new FabricaDeRecursos(configuracionRecurso);
            var listaDeRecursos = fabricaRecursos.CrearRecursosDesdeDataSet(informacionDeRecursos);
            // Resources are keyed by Codigo, so a later resource with a repeated code replaces the
            // earlier entry in the table.
            listaDeRecursos.ForEach(r => contextoDeImportacion.TablaDeRecursos[r.Codigo] = r);
            busquedaRecursos = new BuscadorDeRecursos(contextoDeImportacion.TablaDeRecursos);
            var configuradorDeRecursos = new ConfiguradorDeRecursos(busquedaRecursos) { ConfiguracionImportador = parametrosImportacion };
            this.BuscarComponentes(listaDeRecursos, informacionDeRecursos, configuracionRecurso, configuradorDeRecursos);
            return listaDeRecursos;
        }

        public Familia[] CrearFamilias()
        {
            return FabricaDeFamilias.CrearFamilias().ToArray();
        }

        public void AgregarRecursosAlCatalogo(IList<Recurso> listaDeRecursos)
        {
            if (listaDeRecursos == null)
                return;

            // Each resource is registered in its own session, which is disposed right after that
            // resource.
            foreach (var recurso in listaDeRecursos)
                using (var sesion = GlobalArq.SessionFactory.OpenSession())
                    RegistroDeRecursos.RegistrarRecursoDesdeExcel(sesion, recurso);
        }

        public void GuardarRecursos(IList<Recurso> listaDeRecursos)
        {
            const string msgRepetido = "El recurso {0} es repetido, Mateo lo ha eliminado del catálogo";

            if (listaDeRecursos == null)
                return;

            using (var sesion = GlobalArq.SessionFactory.OpenSession())
            {
                // All resources are saved through one session and one manager.
                var manejadorDeRecursos = new ManejadorDeRecurso(new BusinessServices.DAO.RecursoValidations(), sesion);
                foreach (var recurso in listaDeRecursos)
                {
                    var resultado = manejadorDeRecursos.GuardarRecurso(recurso);
                    // A non-null result from GuardarRecurso marks the resource as repeated, and
                    // the message with its code is stored in ResultadoValidacion.
                    if (resultado != null)
                    {
                        resultado.ResultadoValidacion = string.Format(msgRepetido, recurso.Codigo);
                    }
                }
            }
        }

        private void BuscarComponentes(List<Recurso> listaDeRecursos, DataSet informacionDeRecursos, IConfiguracionRecurso configuracionRecurso, ConfiguradorDeRecursos configuradorDeRecursos)
        {
            if (informacionDeRecursos == null)
                return;

            var busquedaComponentes = new BuscadorDeComponentes(configuradorDeRecursos);
            // Every resource's explosion is built before any implosion, so implosions can use the
            // explosions of all resources.
            listaDeRecursos.ForEach(r => busquedaComponentes.CrearExplosion(r.ComponenteRaiz));
            listaDeRecursos.ForEach(r => busquedaComponentes.CrearImplosion(r));
        }
    }
}
