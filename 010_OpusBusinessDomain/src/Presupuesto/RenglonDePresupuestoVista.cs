using System;
using System.Collections.Generic;
using Opus.BusinessDomain.Services;
using Opus.BusinessDomain.Recursos.Matrices;

namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>
    /// Clase que almacena los datos necesarios para mostrar un renglón en el grid del presupuesto
    /// </summary>
    [Serializable]
    public class RenglonDePresupuestoVista : Aduable, IDomainObject
    {
        private int leftIndex;
        private int rightIndex;

        /// <summary>
        /// Obtiene o establece el identificador único de la base de datos
        /// </summary>
        public virtual int Oid { get; set; }

        /// <summary>
        /// Clave que identifica el renglón dentro del contexto del presupuesto
        /// </summary>
        public virtual string ClaveDeRenglon { get; set; }

        /// <summary>
        /// Obtiene o establece la clave del recurso
        /// </summary>
        public virtual string Clave { get; set; }

        /// <summary>
        /// Obtiene o establece la clave del concepto o recurso
        /// </summary>
        public virtual int RecursoConceptoId { get; set; }

        /// <summary>
        /// Obtiene o establece la descripción del recurso
        /// </summary>
        public virtual string Descripcion { get; set; }

        /// <summary>
        /// Obtiene o establece la descripción detallada de una matriz
        /// </summary>
        public virtual string DescripcionDeMatriz { get; set; }

        public virtual TipoDeRenglonPresupuesto Tipo { get; set; }

        public virtual OrigenRenglon Origen { get; set; }

        public virtual string Referencia { get; set; }

        /// <summary>
        /// Obtiene o establece los números generadores Serie o extremo/Largo. Cadena que expresa la serie o extremo del generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Alto { get; set; }

        /// <summary>
        /// Longitud/Ancho.Cadena que expresa la longitud de un generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Ancho { get; set; }

        /// <summary>
        /// Numero de orden/Alto. Cadena que expresa el número de orden de un generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Largo { get; set; }

        /// <summary>
        /// Obtiene o establece el número de documento
        /// </summary>
        public virtual string Documento { get; set; }

        /// <summary>
        /// Obtiene o establece el número de Piezas
        /// </summary>
        public virtual int Piezas { get; set; }

        /// <summary>
        /// Obtiene o establece la expresión de la cantidad extra
        /// </summary>
        public virtual string ExpresionCantidadExtra { get; set; }

        /// <summary>
        /// Obtiene o establece la cantidad extra
        /// </summary>
        public virtual decimal CantidadExtra { get; set; }

        /// <summary>
        /// Obtiene o establece la expresión de la cantidad
        /// </summary>
        public virtual string ExpresionCantidad { get; set; }

        /// <summary>
        /// Obtiene o establece la cantidad
        /// </summary>
        public virtual decimal Cantidad { get; set; }

        /// <summary>
        /// Obtiene o establece el rendimiento del renglón
        /// </summary>
        public virtual decimal Rendimiento { get; set; }

        /// <summary>
        /// Establece el nivel al que pertenece el renglón
        /// </summary>
        public virtual int Nivel { get; set; }

        /// <summary>
        /// Obtiene o establece los comentarios de la matriz.
        /// </summary>
        public virtual string Comentarios { get; set; }

        /// <summary>
        /// Obtiene o establece los comentarios extras del matriz.
        /// </summary>
        public virtual string ComentariosExtra { get; set; }

        /// <summary>
        /// Obtiene o establece la familia de costos del recurso / concepto.
        /// </summary>
        public virtual string Familia { get; set; }

        /// <summary>
        /// Obtiene o establece el identificador en la propuesta
        /// </summary>
        public virtual int IdEnPropuesta { get; set; }

        /// <summary>
        /// Obtiene o establece la unidad del recurso/concepto.
        /// </summary>
        public virtual string Unidad { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base
        /// </summary>
        public virtual decimal CostoBase { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base en moneda nacional
        /// </summary>
        public virtual decimal CostoBaseMn { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base en moneda extranjera
        /// </summary>
        public virtual decimal CostoBaseMe { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base extra
        /// </summary>
        public virtual decimal CostoBaseExtra { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base extra en moneda nacional
        /// </summary>
        public virtual decimal CostoBaseExtraMn { get; set; }

        /// <summary>
        /// Obtiene o establece el costo base extra en moneda extranjera
        /// </summary>
        public virtual decimal CostoBaseExtraMe { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario
        /// </summary>
        public virtual decimal PrecioUnitario { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario en moneda nacional
        /// </summary>
        public virtual decimal PrecioUnitarioMonedaNacional { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario en moneda extranjera
        /// </summary>
        public virtual decimal PrecioUnitarioMonedaExtranjera { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario extra
        /// </summary>
        public virtual decimal PrecioUnitarioExtra { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario extra en moneda nacional
        /// </summary>
        public virtual decimal PrecioUnitarioExtraMn { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario extra en moneda extranjera
        /// </summary>
        public virtual decimal PrecioUnitarioExtraMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total del costo directo
        /// </summary>
        public virtual decimal TotalCostoDirecto { get; set; }

        /// <summary>
        /// Obtiene o establece el total del costo directo en moneda nacional
        /// </summary>
        public virtual decimal TotalCostoDirectoMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total del costo directo en moneda extranjera
        /// </summary>
        public virtual decimal TotalCostoDirectoMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra del costo directo
        /// </summary>
        public virtual decimal TotalExtraCostoDirecto { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra del costo directo en moneda nacional
        /// </summary>
        public virtual decimal TotalExtraCostoDirectoMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra del costo directo en moneda extranjera
        /// </summary>
        public virtual decimal TotalExtraCostoDirectoMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total
        /// </summary>
        public virtual decimal Total { get; set; }

        /// <summary>
        /// Obtiene o establece el total en moneda nacional
        /// </summary>
        public virtual decimal TotalMonedaNacional { get; set; }

        /// <summary>
        /// Obtiene o establece el total en moneda extranjera
        /// </summary>
        public virtual decimal TotalMonedaExtranjera { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra
        /// </summary>
        public virtual decimal TotalExtra { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra en moneda nacional
        /// </summary>
        public virtual decimal TotalExtraMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total extra en moneda extranjera
        /// </summary>
        public virtual decimal TotalExtraMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de material
        /// </summary>
        public virtual decimal TotalDeMaterial { get; set; }

        /// <summary>
        /// Obtiene o establece el total de material en moneda nacional
        /// </summary>
        public virtual decimal TotalDeMaterialMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de material en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeMaterialMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de mano de obra
        /// </summary>
        public virtual decimal TotalDeManoDeObra { get; set; }

        /// <summary>
        /// Obtiene o establece el total de cantidad de mano de obra
        /// </summary>
        public virtual decimal TotalCantidadManoDeObra { get; set; }

        /// <summary>
        /// Obtiene o establece el total de mano de obra en moneda nacional
        /// </summary>
        public virtual decimal TotalDeManoDeObraMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de mano de obra en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeManoDeObraMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de herramienta
        /// </summary>
        public virtual decimal TotalDeHerramienta { get; set; }

        /// <summary>
        /// Obtiene o establece el total de herramienta en moneda nacional
        /// </summary>
        public virtual decimal TotalDeHerramientaMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de herramienta en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeHerramientaMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de equipo
        /// </summary>
        public virtual decimal TotalDeEquipo { get; set; }

        /// <summary>
        /// Obtiene o establece el total de equipo en moneda nacional
        /// </summary>
        public virtual decimal TotalDeEquipoMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de equipo en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeEquipoMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de auxiliares
        /// </summary>
        public virtual decimal TotalDeAuxiliares { get; set; }

        /// <summary>
        /// Obtiene o establece el total de auxiliares en moneda nacional
        /// </summary>
        public virtual decimal TotalDeAuxiliaresMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de auxiliares en moneda extanjera
        /// </summary>
        public virtual decimal TotalDeAuxiliaresMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de matrices
        /// </summary>
        public virtual decimal TotalDeMatrices { get; set; }

        /// <summary>
        /// Obtiene o establece el total de matrices en moneda nacional
        /// </summary>
        public virtual decimal TotalDeMatricesMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de matrices en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeMatricesMe { get; set; }

        /// <summary>
        /// Obtiene o establece el total de fletes
        /// </summary>
        public virtual decimal TotalDeFletes { get; set; }

        /// <summary>
        /// Obtiene o establece el total de fletes en moneda nacional
        /// </summary>
        public virtual decimal TotalDeFletesMn { get; set; }

        /// <summary>
        /// Obtiene o establece el total de fletes en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeFletesMe { get; set; }

        /// <summary>
        /// Indica el importe del total de todos los contratos
        /// </summary>
        public virtual decimal TotalDeContratos { get; set; }

        /// <summary>
        /// Indica el importe del total de todos contratos en moneda nacional
        /// </summary>
        public virtual decimal TotalDeContratosMn { get; set; }

        /// <summary>
        /// Indica el importe del total de todos los contratos en moneda extranjera
        /// </summary>
        public virtual decimal TotalDeContratosMe { get; set; }

        /// <summary>
        /// Obtiene o establece el salario base de la mano de obra
        /// </summary>
        public virtual decimal ManoDeObraSalarioBase { get; set; }

        /// <summary>
        /// Obtiene o establece el total del salario base de la mano de obra
        /// </summary>
        public virtual decimal TotalManoDeObraSalarioBase { get; set; }

        /// <summary>
        /// Obtiene o establece el salario base de la mano de obra de la cotización
        /// para coordinar estos datos con la integración calculada del concepto
        /// con mano de obra añadida, este dato es una fotografía en el presupuesto del
        /// concepto, si se abre el concepto y se guarda se establece los nuevos valores a
        /// estos campos.
        /// </summary>
        public virtual decimal ManoDeObraSalarioBaseCotizacion { get; set; }

        /// <summary>
        /// Obtiene o establece el Total del salario base de la mano de obra de la cotización
        /// para coordinar estos datos con la integración calculada del concepto
        /// con mano de obra añadida, este dato es una fotografía en el presupuesto del
        /// concepto, si se abre el concepto y se guarda se establece los nuevos valores a
        /// estos campos.
        /// </summary>
        public virtual decimal TotalManoDeObraSalarioBaseCotizacion { get; set; }

        /// <summary>
        /// Se utiliza guarda el salario gravable de la mano de obra utilizada al momento en que
        /// se hizo el Presupuesto.
        /// </summary>
        public virtual decimal ManoDeObraSalarioGravable { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario formateado
        /// </summary>
        public virtual string PrecioUnitarioTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario formateado en moneda nacional
        /// </summary>
        public virtual string PrecioUnitarioMonedaNacionalTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el precio unitario formateado en moneda extranjera
        /// </summary>
        public virtual string PrecioUnitarioMonedaExtranjeraTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el total formateado
        /// </summary>
        public virtual string TotalTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el total formateado en moneda nacional
        /// </summary>
        public virtual string TotalMonedaNacionalTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el total formateado en moneda extranjera
        /// </summary>
        public virtual string TotalMonedaExtranjeraTexto { get; set; }

        /// <summary>
        /// Obtiene o establece el indice en la grilla que indica que este renglón es un total
        /// </summary>
        public virtual int IndiceTotal { get; set; }

        /// <summary>
        /// Obtiene o establece el material explotado en referencia al padre
        /// </summary>
        public virtual decimal MaterialExplotado { get; set; }

        /// <summary>
        /// Obtiene o establece el indice del renglón
        /// </summary>
        public virtual int Indice { get; set; }

        /// <summary>
        /// Obtiene o establece la ruta paramétrica de la matriz
        /// </summary>
        public virtual string RutaParametrica { get; set; }


        public virtual TipoDePieDePrecios TipoDePieDePrecios { get; set; }

        /// <summary>
        /// Read-only; true only when TipoDePieDePrecios is Personalizado.
        /// </summary>
        public virtual bool PieDePreciosPersonalizado
        {
            get { return TipoDePieDePrecios == TipoDePieDePrecios.Personalizado; }
        }

        public virtual string Caracteristica1 { get; set; }

        public virtual string Caracteristica2 { get; set; }

        public virtual string Caracteristica3 { get; set; }

        public virtual int IdElemento { get; set; }

        public virtual string Tamano { get; set; }

        /// <summary>
        /// Date-keyed value maps of the kind GeneradorDeDistribucionesEnCsv formats, which sorts
        /// them by date first.
        /// </summary>
        public virtual IDictionary<System.DateTime, decimal> CantidadesPorDia { get; set; }

        public virtual IDictionary<System.DateTime, decimal> DistribucionSemanal { get; set; }

        public virtual IDictionary<System.DateTime, decimal> DistribucionQuincenal { get; set; }

        public virtual IDictionary<System.DateTime, decimal> DistribucionMensual { get; set; }

        public virtual IDictionary<double, double> Interrupciones { get; set; }

        public virtual decimal CantidadProgramada { get; set; }

        public virtual decimal Remanente { get; set; }

        public virtual decimal TotalProgramado { get; set; }

        public virtual DateTime FechaInicio { get; set; }

        public virtual DateTime FechaInicioOriginal { get; set; }

        public virtual DateTime FechaFin { get; set; }

        public virtual bool EstaProgramada { get; set; }

        public virtual bool ProgramaSegunRendimiento { get; set; }

        public virtual decimal UEjecutoras { get; set; }

        public virtual bool CantidadesDistribuidas { get; set; }

        public virtual double Esfuerzo { get; set; }

        public virtual decimal DiasCalendario { get; set; }

        public virtual decimal DiasTrabajables { get; set; }

        public virtual double TiempoInicioMasTemprano { get; set; }

        public virtual double TiempoFinMasTemprano { get; set; }

        public virtual double TiempoInicioMasTardio { get; set; }

        public virtual double TiempoFinMasTardio { get; set; }

        public virtual double Holgura { get; set; }

        public virtual int DocumentoAdjuntoId { get; set; }

        public virtual int TotalAdjuntos { get; set; }

        public virtual Confiabilidad ConfiabilidadMatriz { get; set; }

        public virtual int RenglonPadreOid { get; set; }

        public virtual bool HolguraCalculada { get; set; }

        public virtual decimal CantidadProgramadaAnterior { get; set; }

        public virtual decimal VolumenAcumulado { get; set; }
    }
}
