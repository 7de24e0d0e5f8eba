/*
 * Builds new resources of a requested type, with starting values taken partly from fixed defaults
 * and partly from a project configuration. CrearRecurso picks the concrete class by type, fills
 * type-specific defaults, then assigns the naturaleza for that type from the configuration.
 * Equipment priced by the hour is delegated to CrearCostoHorario. Both methods are virtual, so a
 * subclass can replace either step.
 */
using System;
using System.Linq;
using Opus.BusinessDomain.Propuesta;
namespace Opus.BusinessDomain.Recursos
{
    public class RecursoFactory
    {
        /// <summary>
        /// Crea un nuevo recurso, con el tipo proporcionado y que utiliza la información de personalización de un proyecto determinado, 
        /// para inicializar ciertas propiedades útiles de los recursos
        /// </summary>
        /// <param name="tipo"></param>
        /// <param name="configuracionProyecto"></param>
        /// <returns></returns>
        public virtual Recurso CrearRecurso(TipoDeRecurso tipo, IConfiguracionFabricaRecursos configuracionProyecto)
        {
            // Both checks run before any object is made. A missing configuration or naturaleza
            // list therefore fails with ArgumentNullException even for a type that would produce
            // no resource.
            if (configuracionProyecto == null)
            {
                throw new ArgumentNullException("configuracionProyecto");
            }

            if (configuracionProyecto.Naturalezas == null)
            {
                throw new ArgumentNullException("configuracionRecurso.Naturalezas");
            }

            Recurso nuevoRecurso = null;
            // A type with no case here leaves nuevoRecurso null, and the method returns null
            // without looking up a naturaleza.
            switch (tipo)
            {
                case TipoDeRecurso.Material:
                    // New materials start with Nacional origin and Consumo material type.
                    nuevoRecurso = new RecursoMaterial();
                    (nuevoRecurso as RecursoMaterial).Origen = OrigenDeRecurso.Nacional;
                    (nuevoRecurso as RecursoMaterial).TipoMaterial = TipoDeMaterial.Consumo;
                    break;
                case TipoDeRecurso.ManoDeObra:
                    nuevoRecurso = new RecursoManoDeObra();
                    // UtilizarHojaDeFsr is turned on only when the project configures a
                    // CategoriaFasar; in that case the category is copied onto the resource as
                    // well.
                    if (configuracionProyecto.ConfiguracionDeManoDeObra.CategoriaFasar == null)
                        (nuevoRecurso as RecursoManoDeObra).UtilizarHojaDeFsr = false;
                    else
                    {
                        (nuevoRecurso as RecursoManoDeObra).CategoriaFasar = configuracionProyecto.ConfiguracionDeManoDeObra.CategoriaFasar;
                        (nuevoRecurso as RecursoManoDeObra).UtilizarHojaDeFsr = true;
                    }                    
                    break;
                case TipoDeRecurso.Herramienta:
                    nuevoRecurso = new RecursoHerramienta();
                    break;
                case TipoDeRecurso.Equipo:
                    // New equipment starts as Propio and Nacional, the same owner and origin that
                    // CrearCostoHorario gives hourly-cost equipment.
                    nuevoRecurso = new RecursoEquipo();
                    (nuevoRecurso as RecursoEquipo).Propietario = PropierarioDeRecurso.Propio;
                    (nuevoRecurso as RecursoEquipo).Origen = OrigenDeRecurso.Nacional;
                    break;
                case TipoDeRecurso.EquipoCostoHorario:
                    nuevoRecurso = CrearCostoHorario(configuracionProyecto);
                    break;
                case TipoDeRecurso.Auxiliar:
                    nuevoRecurso = new RecursoAuxiliar();
                    break;
                case TipoDeRecurso.Concepto:
                    nuevoRecurso = new RecursoConcepto();
                    break;
                case TipoDeRecurso.Contrato:
                    nuevoRecurso = new RecursoContrato();
                    break;
                case TipoDeRecurso.Flete:
                    nuevoRecurso = new Flete();
                    break;
            }

            if (nuevoRecurso != null)
            {
                // A resource whose Tipo is EquipoCostoHorario looks up the Equipo naturaleza
                // instead of its own. First throws InvalidOperationException when the
                // configuration has no naturaleza for the type.
                nuevoRecurso.Naturaleza = configuracionProyecto.Naturalezas.First(n => n.TipoRecurso == (nuevoRecurso.Tipo == TipoDeRecurso.EquipoCostoHorario ? TipoDeRecurso.Equipo : nuevoRecurso.Tipo));
            }

            return nuevoRecurso;
        }

        /// <summary>
        /// Fills a new hourly-cost equipment resource. The unit is always an hour, and the factor
        /// percentages, calculation form, interest rate and insurance premium come from the
        /// project's equipment configuration.
        /// </summary>
        protected virtual CostoHorario CrearCostoHorario(IConfiguracionFabricaRecursos configuracionProyecto)
        {
            var costoHorario = new CostoHorario();
            costoHorario.Propietario = PropierarioDeRecurso.Propio;
            costoHorario.Origen = OrigenDeRecurso.Nacional;
            costoHorario.Unidad = UnidadMedidaFactory.CrearHora();
            costoHorario.AplicarConfiguracionDeFactores(configuracionProyecto.ConfiguracionDeEquipo.PorcentajesEquipoCH);
            // Only Estandar and Argentina are mapped; any other value leaves FormaDeCalculo as
            // CostoHorario's constructor left it.
            switch (configuracionProyecto.ConfiguracionDeEquipo.TipoDeCalculoCargosFijos)
            { 
                case Recursos.EquipoCostoHorario.TipoDeCalculoCargosFijos.Estandar:
                    costoHorario.FormaDeCalculo = FormaDeCalculoDeEquipo.Estandar;
                    break;
                case Recursos.EquipoCostoHorario.TipoDeCalculoCargosFijos.Argentina:
                    costoHorario.FormaDeCalculo = FormaDeCalculoDeEquipo.Argentina;
                    break;
            }
            // This value and the ones below it, except the interest rate and insurance premium,
            // are hard-coded starting figures and are not read from the configuration.
            costoHorario.VidaEconomica = 1600;
            costoHorario.TiempoTrabajadoPorAnio = 800;
            costoHorario.FactorDeMantenimiento = .20m;
            costoHorario.FactorDeOperacion = 1;
            costoHorario.TasaDeInteresAnual = configuracionProyecto.ConfiguracionDeEquipo.TasaDeInteresAnual;
            costoHorario.PrimaDeSegurosAnual = configuracionProyecto.ConfiguracionDeEquipo.PrimaSeguroAnual;
            costoHorario.NumeroDeLlantas = 1;
            costoHorario.VidaEconomicaDeLlantas = 4000;
            costoHorario.VidaEconomicaDePiezasEspeciales = 1000;
            return costoHorario;
        }
    }
}
