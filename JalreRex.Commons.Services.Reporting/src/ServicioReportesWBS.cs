using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using DevExpress.XtraReports.UI;

namespace JalreRex.Commons.Services.Reporting.Custom.Servicios
{
    /// <summary>Names of the groups the WBS service puts in a report.</summary>
    public static class ServicioReportesWBSConstantes
    {
        /// <summary>The group field of the groups of level n is SECCIONWBSPREFIX + n.</summary>
        public const string SECCIONWBSPREFIX = "SECCIONWBS";

        /// <summary>Each row has its grouper of level n as the field AGRUPADORPREFIX + n.</summary>
        public const string AGRUPADORPREFIX = "Agrupador";

        /// <summary>The group header and footer of level n are named ENCABEZADOPREFIX + n and PIEPREFIX + n.</summary>
        public const string ENCABEZADOPREFIX = "AGRUPADORHEADER_";
        public const string PIEPREFIX = "AGRUPADORFOOTER_";
    }

    /// <summary>
    /// Groups the rows of a report by the levels of their hierarchy (their WBS): each row gets, as fields, its
    /// grouper of each level (Agrupador1, Agrupador2, …) and a key of each level (SECCIONWBS1, …) that sorts the
    /// groupers in the order they were given; the report gets a group header and footer per level, made from the
    /// template group header and footer of its layout.
    /// </summary>
    public class ServicioReportesWBS<TRow, TId, TTipo> where TRow : class
    {
        private readonly XtraReport reporte;
        private readonly string dataMember;
        private readonly string ruta;

        /// <param name="renglones">Every row, groupers included, in the order they are shown.</param>
        /// <param name="id">A row's identifier.</param>
        /// <param name="idPadre">The identifier of the row's parent (one no row has, for a row at the top).</param>
        /// <param name="dataMember">The report's list of rows the groups are made on.</param>
        public ServicioReportesWBS(XtraReport reporte, IEnumerable<TRow> renglones, Func<TRow, TId> id, Func<TRow, TId> idPadre, string dataMember)
            : this(reporte, renglones, id, idPadre, dataMember, null)
        {
        }

        /// <param name="rutaRenglon">The path from the report's rows to their hierarchy row (null: the report's rows are them).</param>
        public ServicioReportesWBS(XtraReport reporte, IEnumerable<TRow> renglones, Func<TRow, TId> id, Func<TRow, TId> idPadre, string dataMember, string rutaRenglon)
        {
            this.reporte = reporte;
            this.dataMember = dataMember;
            ruta = string.IsNullOrEmpty(rutaRenglon) ? string.Empty : rutaRenglon + ".";
            var lista = renglones.ToList();
            var porId = new Dictionary<TId, TRow>();
            foreach (var r in lista)
                porId[id(r)] = r;
            var orden = lista.Select((r, i) => new { r, i }).ToDictionary(x => x.r, x => x.i);
            foreach (var renglon in lista)
            {
                var agrupadores = new List<TRow>();
                TRow padre;
                var visto = new HashSet<TRow> { renglon };
                for (var actual = renglon; porId.TryGetValue(idPadre(actual), out padre) && visto.Add(padre); actual = padre)
                    agrupadores.Insert(0, padre);
                Niveles = Math.Max(Niveles, agrupadores.Count);
                PropiedadesWBS<TRow>.Asigna(renglon, agrupadores.ToArray(),
                    agrupadores.Select(a => orden[a].ToString("D8")).ToArray());
            }
            PropiedadesWBS<TRow>.Registra(Niveles);
        }

        /// <summary>The levels of groupers above the rows.</summary>
        public int Niveles { get; }

        /// <summary>
        /// Puts a group header and footer per level in the report, copies of the layout's first group header and
        /// footer (which are then taken out): "Agrupador." and "{dataMember}.RenglonPadre." in their bindings and
        /// texts become the level's grouper. A group is not printed for rows with no grouper at its level.
        /// <paramref name="alFormatear"/> gets each band made and its level.
        /// </summary>
        public void ProcesaReporteConWBS(Action<Band, int> alFormatear)
        {
            var plantillaEncabezado = reporte.Bands.OfType<GroupHeaderBand>().FirstOrDefault(b => b.GroupFields.Count == 0);
            var plantillaPie = reporte.Bands.OfType<GroupFooterBand>().FirstOrDefault();
            for (int nivel = 1; nivel <= Niveles; nivel++)
            {
                string agrupador = Lista + ruta + ServicioReportesWBSConstantes.AGRUPADORPREFIX + nivel;
                if (plantillaEncabezado != null)
                {
                    var encabezado = (GroupHeaderBand)Copia(plantillaEncabezado, agrupador);
                    encabezado.Name = ServicioReportesWBSConstantes.ENCABEZADOPREFIX + nivel;
                    encabezado.Level = nivel - 1;
                    encabezado.GroupFields.Add(new GroupField(ruta + ServicioReportesWBSConstantes.SECCIONWBSPREFIX + nivel));
                    OcultaSinAgrupador(encabezado, nivel);
                    reporte.Bands.Add(encabezado);
                    alFormatear?.Invoke(encabezado, nivel);
                }
                if (plantillaPie != null)
                {
                    var pie = (GroupFooterBand)Copia(plantillaPie, agrupador);
                    pie.Name = ServicioReportesWBSConstantes.PIEPREFIX + nivel;
                    pie.Level = nivel - 1;
                    OcultaSinAgrupador(pie, nivel);
                    reporte.Bands.Add(pie);
                    alFormatear?.Invoke(pie, nivel);
                }
            }
            if (plantillaEncabezado != null)
                reporte.Bands.Remove(plantillaEncabezado);
            if (plantillaPie != null)
                reporte.Bands.Remove(plantillaPie);
        }

        private void OcultaSinAgrupador(Band banda, int nivel)
        {
            banda.BeforePrint += (s, e) =>
            {
                if (reporte.GetCurrentColumnValue(ruta + ServicioReportesWBSConstantes.AGRUPADORPREFIX + nivel) == null)
                    e.Cancel = true;
            };
        }

        private XRControl Copia(XRControl original, string agrupador)
        {
            var copia = (XRControl)Activator.CreateInstance(original.GetType());
            foreach (var p in original.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!p.CanRead || !p.CanWrite || p.GetIndexParameters().Length > 0 || p.GetSetMethod() == null ||
                    p.DeclaringType.Namespace != typeof(XRControl).Namespace || p.Name == "Parent")
                    continue;
                p.SetValue(copia, p.GetValue(original));
            }
            copia.Text = Cambia(original.Text, agrupador);
            foreach (var binding in original.DataBindings)
                copia.DataBindings.Add(new XRBinding(binding.PropertyName, binding.DataSource, Cambia(binding.DataMember, agrupador), binding.FormatString));
            foreach (XRControl hijo in original.Controls)
                copia.Controls.Add(Copia(hijo, agrupador));
            return copia;
        }

        private string Lista
        {
            get { return string.IsNullOrEmpty(dataMember) ? string.Empty : dataMember + "."; }
        }

        private string Cambia(string texto, string agrupador)
        {
            if (string.IsNullOrEmpty(texto))
                return texto;
            string padre = Lista + ruta + "RenglonPadre.";
            if (texto.StartsWith(padre))
                texto = agrupador + "." + texto.Substring(padre.Length);
            if (texto.StartsWith("Agrupador."))
                texto = agrupador + "." + texto.Substring("Agrupador.".Length);
            return texto.Replace("[Agrupador.", "[" + agrupador + ".");
        }
    }

    /// <summary>The grouper and the group key of each level of a row, as fields of the row's type.</summary>
    internal static class PropiedadesWBS<TRow> where TRow : class
    {
        private static readonly ConditionalWeakTable<TRow, Tuple<TRow[], string[]>> niveles =
            new ConditionalWeakTable<TRow, Tuple<TRow[], string[]>>();
        private static readonly CamposNumerados<TRow> campos = new CamposNumerados<TRow>(
            (ServicioReportesWBSConstantes.AGRUPADORPREFIX, typeof(TRow), (renglon, nivel) => Agrupador(renglon, nivel)),
            (ServicioReportesWBSConstantes.SECCIONWBSPREFIX, typeof(string), (renglon, nivel) => Clave(renglon, nivel)));

        internal static void Asigna(TRow renglon, TRow[] agrupadores, string[] claves)
        {
            niveles.Remove(renglon);
            niveles.Add(renglon, Tuple.Create(agrupadores, claves));
        }

        internal static TRow Agrupador(TRow renglon, int nivel)
        {
            Tuple<TRow[], string[]> datos;
            return niveles.TryGetValue(renglon, out datos) && nivel <= datos.Item1.Length ? datos.Item1[nivel - 1] : null;
        }

        internal static string Clave(TRow renglon, int nivel)
        {
            Tuple<TRow[], string[]> datos;
            return niveles.TryGetValue(renglon, out datos) && nivel <= datos.Item2.Length ? datos.Item2[nivel - 1] : null;
        }

        internal static void Registra(int cuantos)
        {
            campos.Registra(cuantos);
        }
    }
}
