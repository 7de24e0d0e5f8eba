using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Vistas
{
    /// <summary>What the catalogue of equipment shows of a resource.</summary>
    public class EquipoVista : RecursoVista
    {
        public EquipoVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoMaterialVista : RecursoVista
    {
        public RecursoMaterialVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoManoDeObraVista : RecursoVista
    {
        public RecursoManoDeObraVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoHerramientaVista : RecursoVista
    {
        public RecursoHerramientaVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoAuxiliarVista : RecursoVista
    {
        public RecursoAuxiliarVista(Recurso recurso) : base(recurso) { }
    }

    /// <summary>What the catalogue of concepts (resources with a matrix) shows of a resource.</summary>
    public class RecursoMatrizVista : RecursoVista
    {
        public RecursoMatrizVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoFleteVista : RecursoVista
    {
        public RecursoFleteVista(Recurso recurso) : base(recurso) { }
    }

    public class RecursoContratoVista : RecursoVista
    {
        public RecursoContratoVista(Recurso recurso) : base(recurso) { }
    }
}
