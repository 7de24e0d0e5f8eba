using System.Collections.Generic;

namespace Opus.BusinessDomain.Propuesta
{
    public partial class ProyectoPropuesta
    {
        /// <summary>The project's currencies.</summary>
        public virtual ConfiguracionMoneda ConfiguracionMonedas { get; set; } = new ConfiguracionMoneda();

        /// <summary>The project's labour settings.</summary>
        public virtual ConfiguracionManoObra ConfiguracionManoDeObra { get; set; } = new ConfiguracionManoObra();
    }

    public partial class ConfiguracionManoObra
    {
        /// <summary>
        /// The real salary each company pays each labour category, by company id and category key.
        /// </summary>
        public virtual IDictionary<(int Empresa, string Categoria), decimal> Salarios { get; set; } =
            new Dictionary<(int Empresa, string Categoria), decimal>();

        /// <summary>
        /// The salary the company pays: that of the given category when the category is respected, otherwise
        /// that of the project's own category (CategoriaFasar); 0 when the company has none for it.
        /// </summary>
        public virtual decimal LeerSalario(bool respetarCategoriaFSR, string claveCategoria, int empresaId)
        {
            string categoria = respetarCategoriaFSR ? claveCategoria : CategoriaFasar;
            decimal salario;
            return categoria != null && Salarios.TryGetValue((empresaId, categoria), out salario) ? salario : 0m;
        }
    }
}
