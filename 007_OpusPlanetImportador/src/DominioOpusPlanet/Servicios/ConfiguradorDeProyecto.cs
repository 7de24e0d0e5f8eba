/*
 * Fills a ProyectoPropuesta from the imported tables: general data, contest location, decimal
 * settings, currency, client, labour, equipment and budget-sheet settings. Configurar fetches the
 * context tables, keeps tabla 9 for filtering, takes the first tabla 10 row and then runs the
 * Ensamblar steps in a fixed sequence. Every value is read through the shared
 * EnsambladorDePropiedades, so it comes from the row last assigned to its FilaDeDatos. The default
 * given with each read applies only when that read throws. TraduceFormula is independent of the
 * rest and only rewrites a formula string.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using Jalrerex.Common.ReferenceData;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.EquipoCostoHorario;
using Opus.Extensions;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Transformacion;
using Jalrerex.Common.Log;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    public class ConfiguradorDeProyecto
    {
        /// <summary>
        /// Set by Configurar; the private helpers read through it, so they depend on Configurar
        /// having run first.
        /// </summary>
        ServiciosDeImportacion servicios;
        /// <summary>
        /// Kept for FiltrarFilasTabla9.
        /// </summary>
        List<DataRow> listaTabla9;

        public void Configurar(ProyectoPropuesta proyecto)
        {
            ContextoDeImportacion contexto;

            contexto = ContextoDeImportacion.ObtenerInstancia();
            this.servicios = ServiciosDeImportacion.ObtenerServicios();

            var listaTabla10 = contexto.ListaTabla10;
            this.listaTabla9 = contexto.ListaTabla9;
            var listaTabla8 = contexto.ListaTabla8;

            // First tabla 10 row, or null for an empty list. It is passed to the steps, and twice
            // to the client and equipment steps, but the values themselves come from the
            // assembler's current row.
            DataRow filaC = listaTabla10.Find(dr => true);

            this.EnsamblarDatosDeNaturalezas(proyecto, filaC);
            this.EnsamblarDatosGenerales(proyecto, filaC);
            this.EnsamblarDatosDeConcurso(proyecto, filaC);
            this.EnsamblarDatosDeCalculos(proyecto, filaC);
            this.EnsamblarDatosDeMoneda(proyecto, filaC);
            this.EnsamblarDatosDeCliente(proyecto, filaC, filaC);
            this.EnsamblarDatosDeManoDeObra(proyecto, listaTabla8);
            this.EnsamblarDatosDeMaquinariayEquipo(proyecto, filaC, filaC);
            this.EnsamblarDatosDeHojaDePresupuesto(proyecto, filaC);
        }

        private void EnsamblarDatosDeNaturalezas(ProyectoPropuesta proyecto, DataRow filaC)
        {
            // The short casts select the short overload of EstablecerValor; 5, 2, 5 and 3 are used
            // only when a read throws.
            proyecto.NaturalezaMaterial = servicios.EnsambladorPropiedades.EstablecerValor("natufuerzamat", (short)5);
            proyecto.NaturalezaPersonal = servicios.EnsambladorPropiedades.EstablecerValor("natufuerzamo", (short)2);
            proyecto.NaturalezaMaquinaria = servicios.EnsambladorPropiedades.EstablecerValor("natuequipos", (short)5);
            proyecto.NaturalezaTransporte = servicios.EnsambladorPropiedades.EstablecerValor("natutransp", (short)3);
        }

        /// <summary>
        /// Replaces every token found in valoresSi with "1", matching whole runs of letters and digits only.
        /// Example: "P*K+2" becomes "1*1+2". A longer token that contains a listed one, such as
        /// "P" inside "Pp", is not altered by that replacement.
        /// </summary>
        public string TraduceFormula(string formula2010)
        {
            // A la formula del 2010 se le eliminaran las letras {P,K,J,T,I,EP,} si existen o letras "PUOsP") y remplazara su valor en numérico a el resultado
            String formula = formula2010;

            // Case-sensitive exact tokens that become 1; numbers and unlisted names are kept as
            // they are.
            List<string> valoresSi = new List<string> { "P", "Sp", "K", "Tp", "T", "J", "Ip", "I", "EP", "Pp", "Ep", "P6", "T6", "C", "J", "J6", "A", "E" };
            // Matches maximal runs of the class characters, so "EP*2" yields the tokens "EP" and
            // "2".
            String regexSearchPattern = "[a-zA-z0-9]*[a-zA-z0-9]+";
            Regex regexMatchPattern = new Regex(regexSearchPattern);

            var valores = regexMatchPattern.Matches(formula);
            var valoresC = new List<string>();

            // Tokens are collected from the original formula before any replacement. A repeated
            // token is therefore replaced everywhere on its first entry, and its later entries
            // find nothing left to replace.
            foreach (Match formulaValor in valores)
            {
                valoresC.Add(formulaValor.Value);
            }

            foreach (var formulaValor in valoresC)
            {
                if (valoresSi.Contains(formulaValor))
                {
                    // The lookarounds stop a listed token from matching inside a longer one. In
                    // "P+Pp*K", P becomes 1 while Pp is replaced on its own entry, giving "1+1*1".
                    // Regex.Escape makes the token literal.
                    formula = Regex.Replace(formula, "(?<![a-zA-Z0-9])" + Regex.Escape(formulaValor) + "(?![a-zA-Z0-9])", "1");
                }
            }
            return (formula);
        }

        private void EnsamblarDatosGenerales(ProyectoPropuesta proyecto, DataRow filaDeTablaC)
        {
            // The DateTime overload gives DateTime.Now when the column is empty or its value
            // cannot be converted.
            proyecto.Fecha = servicios.EnsambladorPropiedades.EstablecerValor("fecorigen", DateTime.Now);
            // The int read is cast to the enum, so any integer in the column becomes an
            // eTipoDeProyecto value, whether named or not.
            proyecto.TipoDeProyecto = (Opus.Planet.Importador.Tipos.eTipoDeProyecto)servicios.EnsambladorPropiedades.EstablecerValor("tipoproyec", (int)Opus.Planet.Importador.Tipos.eTipoDeProyecto.Costos);
            proyecto.TipoDeProyecto = (Opus.Planet.Importador.Tipos.eTipoDeProyecto)servicios.EnsambladorPropiedades.EstablecerValor("costosnoseleccionados", (int)Opus.Planet.Importador.Tipos.eTipoDeProyecto.ProgramadeRecursos);
            proyecto.Nombre = servicios.EnsambladorPropiedades.EstablecerValor("nombre", string.Empty);

            // "MEXICO" applies only when the read throws, not when the column is present but
            // empty.
            var pais = this.servicios.EnsambladorPropiedades.EstablecerValor("pais", "MEXICO");
            var ciudad = servicios.EnsambladorPropiedades.EstablecerValor("municipio", String.Empty);
            var calle = servicios.EnsambladorPropiedades.EstablecerValor("calle", String.Empty);
            var codigoPostal = servicios.EnsambladorPropiedades.EstablecerValor("codigopos", String.Empty);
            proyecto.Ubicacion.Direccion = CrearDireccion(calle, ciudad, codigoPostal, pais);
            // The works name copies the project name read just above.
            proyecto.Obra.Nombre = proyecto.Nombre;
        }

        private void EnsamblarDatosDeCliente(ProyectoPropuesta proyecto, DataRow filaDeTablaC, DataRow filaDeTablaZ)
        {
            proyecto.Cliente.Nombre = servicios.EnsambladorPropiedades.EstablecerValor("clienteobra", "CLIENTE");
            proyecto.Normatividad = servicios.EnsambladorPropiedades.EstablecerValor("normatividad", "VIGENTE");
        }

        /// <summary>
        /// Returns the column's text only when it is non-empty and at most longitudPermitida
        /// characters long, otherwise null; a 12-character estado with a limit of 10 gives null.
        /// </summary>
        private string ObtenerCadenaValida(string columna, string valorDefault, int longitudPermitida)
        {
            string valorARetornar = null;
            string valorAValidar = servicios.EnsambladorPropiedades.EstablecerValor(columna,String.Empty);
            
            if (!string.IsNullOrEmpty(valorAValidar))
            {
                if (valorAValidar.Length <= longitudPermitida)
                {
                    valorARetornar = valorAValidar;
                }
            }
            return valorARetornar;
        }

        private void EnsamblarDatosDeConcurso(ProyectoPropuesta proyecto, DataRow filaDeTablaC)
        {
            // ConvertirBytesAString casts the column to string and, when that fails, gives null
            // and logs a warning.
            proyecto.Concurso.Lugar.Calle = servicios.EnsambladorPropiedades.ConvertirBytesAString("calle");

            proyecto.Concurso.Lugar.Estado = ObtenerCadenaValida("estado", "", 10);
            proyecto.Concurso.Lugar.Municipio = ObtenerCadenaValida("municipio", "", 19);
            proyecto.Concurso.Lugar.Pais = ObtenerCadenaValida("pais", "", 19);
            proyecto.Concurso.Lugar.CodigoPostal = ObtenerCadenaValida("codigopos", "", 10);

            // Both the external reference text and the reference take the noobra column.
            proyecto.Concurso.ReferenciaExternaTexto = servicios.EnsambladorPropiedades.EstablecerValor("noobra", String.Empty);
            proyecto.Concurso.Referencia = servicios.EnsambladorPropiedades.EstablecerValor("noobra", String.Empty);

            var numeroPartidaPresupuestalString = servicios.EnsambladorPropiedades.EstablecerValor("numeroPartidaPresupuestal", string.Empty);
            // An empty value leaves NumeroPartidaPresupuestal untouched. Text that is not an
            // Int32, such as "12a" or a number past Int32.MaxValue, makes Convert.ToInt32 throw,
            // and the catch replaces that exception with a general one carrying a fixed message.
            if (!string.IsNullOrEmpty(numeroPartidaPresupuestalString))
            {
                try
                {
                    var numeroPartidaPresupuestal = Convert.ToInt32(numeroPartidaPresupuestalString);
                    proyecto.Concurso.NumeroPartidaPresupuestal = numeroPartidaPresupuestal;
                }
                catch
                {
                    throw new Exception("Error, la propiedad NumeroPartidaPresupuestal es tipo long");
                }
            }
        }

        /// <summary>
        /// Asigna los meses del analisis de precios, los decimales y la asociación de cambios de precios
        /// </summary>
        /// <param name="proyecto"></param>
        /// <param name="filaDeTablaC"></param>
        private void EnsamblarDatosDeCalculos(ProyectoPropuesta proyecto, DataRow filaDeTablaC)
        {
            // Each setting is read with a default of 2 and bounded by
            // ObtenerConfiguracionDeDecimales.
            proyecto.Calculos.CalculosDecimales.DecimalesHorasMaquinaria = this.ObtenerConfiguracionDeDecimales("decmaquin", 2);
            proyecto.Calculos.CalculosDecimales.DecimalesHorasMano = this.ObtenerConfiguracionDeDecimales("dechormano", 2);
            proyecto.Calculos.CalculosDecimales.DecimalesIndirectos = this.ObtenerConfiguracionDeDecimales("decindir", 2);
            proyecto.Calculos.CalculosDecimales.DecimalesPreciosGenerales = this.ObtenerConfiguracionDeDecimales("decprecio", 2);
            proyecto.Calculos.CalculosDecimales.DecimalesTransporte = this.ObtenerConfiguracionDeDecimales("dectransp", 2);
            proyecto.Calculos.CalculosDecimales.DecimalesCantidadConceptos = this.ObtenerConfiguracionDeDecimales("deccant", 2);
        }

        /// <summary>
        /// Reads a decimal count through the short overload; results outside 0 to 6 become 2 rather
        /// than the nearest bound, so 9 gives 2, 6 stays 6 and -1 gives 2.
        /// </summary>
        private short ObtenerConfiguracionDeDecimales(string campo, short valorDefault)
        {
            short valor = this.servicios.EnsambladorPropiedades.EstablecerValor(campo, valorDefault);

            if (valor < 0 || valor > 6)
            {
                valor = 2;
            }

            return valor;
        }

        /// <summary>
        /// Crea un objeto de dirección que contiene los datos reales para el proyecto
        /// </summary>
        /// <param name="calle"></param>
        /// <param name="ciudad"></param>
        /// <param name="codigoPostal"></param>
        /// <param name="pais"></param>
        /// <returns></returns>
        private Direccion CrearDireccion(string calle, string ciudad, string codigoPostal, string pais)
        {
            Direccion nuevaDireccion = new Direccion();

            nuevaDireccion.CalleNumero = calle;
            nuevaDireccion.Ciudad = ciudad;
            nuevaDireccion.CodigoPostal = codigoPostal;
            // The same country text fills both language variants.
            nuevaDireccion.Pais.Ingles = pais;
            nuevaDireccion.Pais.Espanol = pais;

            return nuevaDireccion;
        }

        private void EnsamblarDatosDeMaquinariayEquipo(ProyectoPropuesta proyecto, DataRow filaDeTablaC,
            DataRow filaDeTablaZ)
        {
            // A fresh configuration replaces whatever the project held, and its factors are then
            // overwritten from the columns below.
            var configuracion = new ConfiguracionEquipo();

            proyecto.ConfiguracionEquipo = configuracion;

            // Each call pairs a factor type with its waiting and inactive percentage columns.
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.Equipo,
                "porcequipespera", "porcequipinact");
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.HerramientaEquipoDeSeguridad,
                "porcheraespera", "porcherainact");
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.RefaccionesBasicas,
                "porcrefespera", "porcrefinact");
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.Combustibles,
                "porccombespera", "porccombinact");
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.Lubricantes,
                "porclubespera", "porclubinact");
            this.ConfigurarFactoresCostoHorario(configuracion, TipoDeFactorEquipoCH.ManoDeObra,
                "porcequipespera", "porcequipinact");

            // The int overload gives 80 when the read throws.
            proyecto.ConfiguracionEquipo.PorcentajeHorasFaltantesParaCompletarLaJornada = servicios.EnsambladorPropiedades.EstablecerValor("JORNALEMB", 80);
        }

        private void ConfigurarFactoresCostoHorario(ConfiguracionEquipo configuracion, TipoDeFactorEquipoCH tipo,
            string columnaPorcentajeEnEspera, string columnaPorcentajeInactivo)
        {
            // The factor of the requested type is looked up in the new configuration's FactoresCH;
            // each percentage uses the factor's current value as default, so a failed read keeps
            // that value.
            var factor = configuracion.FactoresCH.Find(f => f.Tipo == tipo);

            factor.PorcentajeEnEspera = this.servicios.EnsambladorPropiedades
                .EstablecerValor(columnaPorcentajeEnEspera, factor.PorcentajeEnEspera);
            factor.PorcentajeInactivo = this.servicios.EnsambladorPropiedades
                .EstablecerValor(columnaPorcentajeInactivo, factor.PorcentajeInactivo);
        }

        private void EnsamblarDatosDeMoneda(ProyectoPropuesta proyecto,
            DataRow filaDeTablaC)
        {
            // 1.0 selects the double overload and is the default exchange rate.
            proyecto.ConfiguracionMonedas.TipoDeCambio = this.servicios.EnsambladorPropiedades.EstablecerValor("tipocambio", 1.0);
        }

        private void EnsamblarDatosDeManoDeObra(ProyectoPropuesta proyecto, DataTable tabla8)
        {
            // First throws InvalidOperationException when tabla 8 has no rows, which stops
            // Configurar.
            var filaDeTabla8 = tabla8.Select().First();
            // Double overload; 1.6023, and the 8 used for jornal, apply only when the respective
            // read throws.
            var factorSalarioReal = servicios.EnsambladorPropiedades.EstablecerValor("fsr", 1.6023);

            proyecto.ConfiguracionManoDeObra.Jornada = servicios.EnsambladorPropiedades.EstablecerValor("jornal", 8);
            proyecto.ConfiguracionManoDeObra.FactorSalarioReal = factorSalarioReal;
        }

        private List<DataRow> FiltrarFilasTabla9(string columnaAfiltrar, string valorDeComparacion, string columnaDeOrdenamiento)
        {
            // Compares the column's Original version as a string; ADO.NET has no Original version
            // for rows still in the Added state and throws for them. The result is sorted by the
            // raw value of columnaDeOrdenamiento.
            return this.listaTabla9.Where(dr => {
                return dr[columnaAfiltrar, DataRowVersion.Original].ValueOrDefault<string>() == valorDeComparacion;
            })
            .OrderBy(o => o[columnaDeOrdenamiento])
            .ToList();
        }

        /// <summary>
        /// SETEA LOS DATOS DE LA HOJA DE PRESUPUESTO
        /// </summary>
        /// <param name="proyecto"></param>
        /// <param name="filaDeTablaC"></param>
        private void EnsamblarDatosDeHojaDePresupuesto(ProyectoPropuesta proyecto, DataRow filaDeTablaC)
        {
            // Null when the column is missing or not a string, with a warning logged by the
            // assembler.
            proyecto.HojaPresupuesto.Agrupador1 = servicios.EnsambladorPropiedades.ConvertirBytesAString("expladeobra");
        }
    }
}
