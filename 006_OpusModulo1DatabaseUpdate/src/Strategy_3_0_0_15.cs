/*
 * Recomputes the edited daily, weekly, fortnightly and monthly distributions of every
 * ModuloUno.ObraActividad row and writes them back. UpdateDistribucionesEditadas reads the
 * decimals setting once and loads all rows. It turns each row's four distributions into amounts
 * with ConvierteDistribucion, then hands them to UpdateDistribuciones, which groups them by
 * IQDateType for UpdateGlobal and UpdateAyB. A dictionary keyed by Oid tracks rows already seen.
 * Rows whose TipoRenglonPresupuesto is 7 or 8 are left untouched.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Runtime.CompilerServices;
using Jalrerex.Commons.Extensions;
using JalreRex.Dao;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_3_0_0_15 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            UpdateDistribucionesEditadas();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateDistribucionesEditadas()
        {
            // The configured decimal count is read once and used as the rounding digits for every
            // row.
            var decimalesCantidad = ObtieneDecimalesCantidad();

            var nuevos = new Dictionary<int, Valor>();

            var dt = ObtenerEditados();

            foreach (DataRow row in dt.Rows)
            {
                var Oid = Convert.ToInt32(row["Oid"]);
                var diario = row["DiarioEditadoXML"].ToString().ConvertirADistribucion();
                var semanal = row["SemanalEditadoXML"].ToString().ConvertirADistribucion();
                var quincenal = row["QuincenalEditadoXML"].ToString().ConvertirADistribucion();
                var mensual = row["MensualEditadoXML"].ToString().ConvertirADistribucion();
                var importePresupuestoC19 = Convert.ToDecimal(row["ImporteReportePresupuesto"]);
                var precioUnitario = Convert.ToDecimal(row["PrecioUnitario"]);
                var cantidadReportePresupuesto = Convert.ToDecimal(row["CantidadReportePresupuesto"]);
                var precioUnitarioReportePresupuesto = Convert.ToDecimal(row["PrecioUnitarioReportePresupuesto"]);
                var Cantidad = Convert.ToDecimal(row["Cantidad"]);
                var TipoRenglonPresupuesto = Convert.ToInt32(row["TipoRenglonPresupuesto"]);

                // Rows of type 7 or 8 get no recalculation and no entry in nuevos.
                if (!(TipoRenglonPresupuesto == 7 || TipoRenglonPresupuesto == 8))
                {
                    // Every distribution is scaled from cantidadReportePresupuesto. The decimal
                    // count goes into the parameter named tipoRenglonPresupuesto, which
                    // ConvierteDistribucion uses as its rounding digits.
                    var diarioNuevo = ConvierteDistribucion(diario, cantidadReportePresupuesto, precioUnitario, decimalesCantidad);
                    var semanalNuevo = ConvierteDistribucion(semanal, cantidadReportePresupuesto, precioUnitario, decimalesCantidad);
                    var quincenalNuevo = ConvierteDistribucion(quincenal, cantidadReportePresupuesto, precioUnitario, decimalesCantidad);
                    var mensualNuevo = ConvierteDistribucion(mensual, cantidadReportePresupuesto, precioUnitario, decimalesCantidad);

                    importePresupuestoC19 = importePresupuestoC19.Redondear(decimalesCantidad);

                    decimal cambio;
                    // Distributions are written on every occurrence. The first occurrence records
                    // its values; a repeated Oid updates them.
                    if(nuevos.ContainsKey(Oid))
                    {
                        var valor = nuevos[Oid];
                        valor.PrecioUnitario = precioUnitario;
                        valor.PrecioUnitarioReportePresupuesto = precioUnitarioReportePresupuesto;
                        valor.CantidadReportePresupuesto = cantidadReportePresupuesto;

                        // Actualizado becomes true when any of three gaps exceeds 0.01: report
                        // quantity against Cantidad, unit price against report unit price, or
                        // quantity times price against the rounded report amount. Example: 10 ×
                        // 2.5 = 25 against 24.98 gives 0.02, which flags the entry.
                        cambio = Math.Abs(cantidadReportePresupuesto - Cantidad);

                        if(cambio > 0.01m)
                            valor.Actualizado = true;

                        cambio = Math.Abs(precioUnitario - precioUnitarioReportePresupuesto);
                        if(cambio > 0.01m)
                            valor.Actualizado = true;

                        cambio = Math.Abs(cantidadReportePresupuesto * precioUnitario);
                        cambio = Math.Abs(cambio - importePresupuestoC19);
                        if(cambio > 0.01m)
                            valor.Actualizado = true;

                        // Writing valor back keeps the change whether Valor is a class or a
                        // struct.
                        nuevos[Oid] = valor;

                        UpdateDistribuciones(Oid, diarioNuevo, semanalNuevo, quincenalNuevo, mensualNuevo);
                    }
                    else
                    {
                        var valor = new Valor
                        {
                            Actualizado = false,
                            CantidadReportePresupuesto = cantidadReportePresupuesto,
                            PrecioUnitario = precioUnitario,
                            PrecioUnitarioReportePresupuesto = precioUnitarioReportePresupuesto
                        };
                        nuevos.Add(Oid, valor);

                        UpdateDistribuciones(Oid, diarioNuevo, semanalNuevo, quincenalNuevo, mensualNuevo);
                    }

                }
            }

            // Only the number of distinct Oids reaches the debug output.
            var all = nuevos.ToList();
            var count = all.Count;
            System.Diagnostics.Debug.WriteLine(string.Format("Desde Strategy_3_0_0_15: {0} renglones revisados", count));
        }

        /// <summary>
        /// Turns a fraction per date into an amount per date. Each entry is (programado + carried
        /// remainder) × fraction, rounded to the given digits, and the rounding remainder carries
        /// into the next entry unless it rounds to zero. An entry whose fraction is exactly 1
        /// receives the whole programado plus the remainder. At the end, the sum rounded to two
        /// decimals is compared with programado and the gap goes to the last entry.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IDictionary<DateTime, decimal> ConvierteDistribucion(IDictionary<DateTime, decimal> distribucion, decimal programado, decimal precioUnitario, int tipoRenglonPresupuesto)
        {
            var resultado = new Dictionary<DateTime, decimal>();
            decimal tabValor = 0;
            decimal aAjustar;

            decimal total;

            var demo = new Dictionary<DateTime, decimal>();

            decimal correccion = 0;

            foreach (var item in distribucion)
            {
                var porcentaje = item.Value;

                if(demo.ContainsKey(item.Key))
                    demo[item.Key] += porcentaje;
                else
                    demo.Add(item.Key, porcentaje);

                // The remainder is used up here, so it moves forward one entry at a time.
                tabValor = (programado + correccion) * porcentaje;
                correccion = 0;


                var porCalcular = tabValor.Redondear(tipoRenglonPresupuesto);

                correccion = (tabValor - porCalcular); // esto es para ajustar los cortes de la semana a mes
                var redondeo = correccion.Redondear(tipoRenglonPresupuesto);
                if (redondeo == 0)
                    correccion = 0;

                // demo sums fractions per date; since the input is a dictionary, each date occurs
                // once and this is the entry's own fraction.
                if (demo[item.Key] == 1)
                    porCalcular = (programado + correccion);

                resultado.Add(item.Key, porCalcular);
            }

            // Example: programado 10 split into three entries of 3.33 sums to 9.99, so aAjustar is
            // 0.01 and the last entry becomes 3.34.
            total = resultado.Sum(a => a.Value).Redondear(2);
            aAjustar = programado - total;

            CompensarUltimoElemento(resultado, aAjustar);

            return resultado;
        }

        /// <summary>
        /// Adds the difference to the pair that Last returns. Nothing changes when the difference
        /// is zero; an empty result with a nonzero difference makes Last throw
        /// InvalidOperationException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CompensarUltimoElemento(IDictionary<DateTime, decimal> resultado, decimal aAjustar)
        {
            if(aAjustar != 0)
            {
                var ultimo = resultado.Last();
                ultimo = new KeyValuePair<DateTime, decimal>(ultimo.Key, ultimo.Value + aAjustar);
                resultado[ultimo.Key] = ultimo.Value;
            }
        }

        /// <summary>
        /// The global update runs before the per-type calls, which run for Day, Week, Fortnight and
        /// Month in that order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateDistribuciones(int oid, IDictionary<DateTime, decimal> diario, IDictionary<DateTime, decimal> semanal, IDictionary<DateTime, decimal> quincenal, IDictionary<DateTime, decimal> mensual)
        {
            IDictionary<IQDateType, IDictionary<DateTime, decimal>> all = new Dictionary< IQDateType, IDictionary<DateTime, decimal> >();
            all.Add(IQDateType.Day, diario);
            all.Add(IQDateType.Week, semanal);
            all.Add(IQDateType.Fortnight, quincenal);
            all.Add(IQDateType.Month, mensual);

            UpdateGlobal(oid, all);

            UpdateAyB(oid, all, IQDateType.Day);
            UpdateAyB(oid, all, IQDateType.Week);
            UpdateAyB(oid, all, IQDateType.Fortnight);
            UpdateAyB(oid, all, IQDateType.Month);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable ObtenerEditados()
        {
            const string QUERY = @"
                    select 
                        Oid,
                        DiarioEditadoXML,
                        SemanalEditadoXML,
                        QuincenalEditadoXML,
                        MensualEditadoXML,
                        ImporteReportePresupuesto,
                        CantidadReportePresupuesto,
                        Cantidad,
                        PrecioUnitario,
                        PrecioUnitarioReportePresupuesto,
                        TipoRenglonPresupuesto
                     from
                        ModuloUno.ObraActividad";
            // SqlDataAdapter.Fill opens a closed connection and closes it again afterwards.
            var cmd = UniqueConn.CreateCommand(QUERY);
            var adapter = new SqlDataAdapter(cmd);
            var dt = new DataTable("Editados");
            adapter.Fill(dt);

            return dt;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int ObtieneDecimalesCantidad()
        {
            // The settings come from the ConfigDecimales record with Oid 3, and its
            // CantidadRebCarg is the count returned.
            var query = new Query(typeof(ConfigDecimales), Criterios.Equal("Oid", 3));
            var repository = RepositoryGateway.Instance.GetRepositorFor(typeof(ConfigDecimales));
            ConfigDecimales config = (ConfigDecimales)repository.Load(query);

            return config.CantidadRebCarg;
        }
    }
}
