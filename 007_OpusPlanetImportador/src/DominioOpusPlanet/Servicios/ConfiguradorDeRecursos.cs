using System.Data;
using Jalrerex.Common.Log;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.Extensions;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    /// <summary>
    /// Fills resources from source rows through the shared EnsambladorPropiedades. Project decimals
    /// and currency must already be configured, since they are read from the context's proposal.
    /// </summary>
    public class ConfiguradorDeRecursos
    {
        ServiciosDeImportacion servicios;
        ContextoDeImportacion contexto;

        RecalculoInfo recalculoInfo;

        /// <summary>
        /// Construye una nueva instancia de la clase
        /// </summary>
        public ConfiguradorDeRecursos()
        {
            this.contexto = ContextoDeImportacion.ObtenerInstancia();
            this.servicios = ServiciosDeImportacion.ObtenerServicios();
        }

        /// <summary>
        /// Configura los contratos para el proyecto
        /// sufijo se agregará a la descripción
        /// costo 0 si no tiene precio y es 1 si lo tiene.
        /// </summary>
        /// <param name="contrato"></param>
        public void ConfigurarContrato(Recurso contrato, string sufijo, string caption, Recurso recursoPadre, decimal costo)
        {
            //Ingresamos la clave equivalente a la clave del recurso del padre
            contrato.CalculosDecimales = this.ObtenerCalculosDecimalesInfo();
            contrato.ClaveDePadre = recursoPadre != null ? recursoPadre.ClaveNoNormalizada : string.Empty;
            contrato.Clave = contrato.ClaveNoNormalizada = this.servicios.EnsambladorPropiedades.EstablecerValor("clavecontrato", string.Empty);
            contrato.Descripcion = this.servicios.EnsambladorPropiedades.EstablecerValor("nombre", string.Empty) + sufijo;
            contrato.Caption = this.servicios.EnsambladorPropiedades.EstablecerValor("nombre", string.Empty) + sufijo;
            contrato.UnidadDeMedida = this.servicios.EnsambladorPropiedades.EstablecerValor("tipounid", ParametrosDefaultDeMapeo.UnidadContrato);
            contrato.Cantidad = 1;
            contrato.CostoUnitario = costo;
            contrato.Tipo = TipoDeRecurso.Contrato;
            contrato.Moneda = this.contexto.ProyectoPropuesta.ConfiguracionMonedas.MonedaBase;
            contrato.ValidacionHabilitada = false;
            contrato.AtributosImportados.ClaveImportada = this.servicios.EnsambladorPropiedades.EstablecerValor("clavecontrato", string.Empty);
        }

        /// <summary>
        /// Configura los datos del recurso sin considerar el tipo
        /// </summary>
        /// <param name="recurso"></param>
        /// <param name="datosDelRecurso"></param>
        public void Configurar(Recurso recurso, DataRow datosDelRecurso, ParametrosDeImportacion parametrosImportacion)
        {
            this.contexto.ProyectoPropuesta = this.contexto.ProyectoPropuesta;
            recurso.CalculosDecimales = this.ObtenerCalculosDecimalesInfo();


            //Ingresamos los datos provenientes de la tabla en DBF la fila en turno
            this.servicios.EnsambladorPropiedades.FilaDeDatos = datosDelRecurso;

            // Claves are cut to LONGITUDIDOPUS characters; ImportId gets the cut clave appended,
            // so two claves equal in that prefix give resources with matching suffixes.
            string claveFiltrada = this.Cortar(this.servicios.EnsambladorPropiedades.EstablecerValor("clave102", string.Empty), parametrosImportacion.LONGITUDIDOPUS);

            recurso.Clave = claveFiltrada;
            recurso.ClaveNoNormalizada = claveFiltrada;
            recurso.ImportId += claveFiltrada;
            recurso.Descripcion = this.servicios.EnsambladorPropiedades.EstablecerValor("nombrecom", string.Empty);
            recurso.Caption = this.servicios.EnsambladorPropiedades.EstablecerValor("nombrecom", string.Empty);
            recurso.UnidadDeMedida = this.servicios.EnsambladorPropiedades.EstablecerValor("tipounid", string.Empty);
            recurso.ImpuestoIVA = this.servicios.EnsambladorPropiedades.EstablecerValor("ivaespecial", 0);
            recurso.ClaveDePadre = datosDelRecurso["cvenivpad"].ValueOrDefault<string>(); ;

            //Nos aseguramos de que la asignacion de salarios será en base a la categoria asignada de la tabla DBF
            recurso.AtributosImportados.CategoriaFSRAsignada = true;            
            // Salaries are assigned before costs, so when AsignarCostos applies it overwrites the
            // CostoUnitario set from the salary.
            this.AsignarSalarios(recurso, parametrosImportacion.RespetarCategoriaFSR);
            this.AsignarCostos(recurso);
        }        

        /// <summary>
        /// Corta la cadena en caso de exceder la longitud máxima
        /// </summary>
        /// <param name="cadenaACortar">Cadena que se desea cortar</param>
        /// <param name="longitudMaxima">Longitud máxima que se requiere</param>
        /// <returns></returns>
        private string Cortar(string cadenaACortar, int longitudMaxima)
        {
            return cadenaACortar.Length > longitudMaxima ? cadenaACortar.Substring(0, longitudMaxima) : cadenaACortar;
        }

        /// <summary>
        /// Asigna el salario al recurso en turno
        /// </summary>
        /// <param name="recurso"></param>
        /// <param name="respetarCategoriaFSR"></param>
        private void AsignarSalarios(Recurso recurso, bool respetarCategoriaFSR)
        {
            if (this.contexto.IngresarSalarioAlRecurso 
                && this.contexto.ProyectoPropuesta.ConfiguracionManoDeObra != null )
            {
                recurso.CostoUnitario = this.contexto.ProyectoPropuesta.ConfiguracionManoDeObra
                    .LeerSalario(respetarCategoriaFSR, recurso.ClaveCategoria, this.contexto.EmpresaActual.Id);
                recurso.AtributosImportados.SalarioImportado = true;
            }
        }

        /// <summary>
        /// Asigna el costo al recurso en turno
        /// </summary>
        /// <param name="recurso"></param>
        private void AsignarCostos(Recurso recurso)
        {   
            // The condition reduces to: no linked principal, or a linked quantities table; only
            // then is the imported price used.
            if (this.contexto.PrincipalLigado == null ||
                (this.contexto.PrincipalLigado != null && this.contexto.RenglonesDeCantidadLigado != null))
            {
                recurso.CostoUnitario = this.servicios.EnsambladorPropiedades.EstablecerValor("preciouni", 0m);
                recurso.AtributosImportados.CostoEnLaSiguiente = recurso.CostoUnitario;
            }

            // Quantity is reset to 1 whatever the source holds.
            recurso.Cantidad = 1.00;
        }

        private CalculosDecimalesInfo ObtenerCalculosDecimalesInfo()
        {
            CalculosDecimalesInfo configuracionDeDecimales = new CalculosDecimalesInfo();
            configuracionDeDecimales.CantidadesEnPresupuesto = this.contexto.ProyectoPropuesta.CalculosDecimales.CantidadesEnPresupuesto;
            configuracionDeDecimales.DecimalesHorasMaquinaria = this.contexto.ProyectoPropuesta.CalculosDecimales.DecimalesHorasMaquinaria;
            configuracionDeDecimales.DecimalesHorasMano = this.contexto.ProyectoPropuesta.CalculosDecimales.DecimalesHorasMano;
            configuracionDeDecimales.Costos = this.contexto.ProyectoPropuesta.CalculosDecimales.Costos;
            configuracionDeDecimales.DecimalesTransporte = this.contexto.ProyectoPropuesta.CalculosDecimales.DecimalesTransporte;

            return configuracionDeDecimales;
        }

    }
}
