/*
 * Saves converted resources through an NHRecursoRepository, obtained once in the constructor for
 * the project held by the import context singleton; GuardarRecursos hands the whole list to that
 * repository.
 */
using System.Collections.Generic;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    public class PersistenciaDeRecursos
    {
        readonly ContextoDeImportacion contextoDeImportacion;
        readonly NHRecursoRepository repositorio;

        public PersistenciaDeRecursos()
        {
            this.contextoDeImportacion = ContextoDeImportacion.ObtenerInstancia();
            this.repositorio = ControlConexionRepository.ObtenerRepositorio<NHRecursoRepository>(this.contextoDeImportacion.Proyecto);
        }
        public void GuardarRecursos(IList<Recurso> listaDeRecursos)
        {
            this.repositorio.GuardarRecursos(listaDeRecursos);
        }
    }
}
