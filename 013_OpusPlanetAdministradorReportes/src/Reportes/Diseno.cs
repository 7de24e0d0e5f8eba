using System;
using System.Data;
using System.Drawing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>The layout the system reports share: their fonts, the tables of their bands and their header.</summary>
    internal static class Diseno
    {
        internal static readonly Font Normal = new Font("Arial", 8f);
        internal static readonly Font Negrita = new Font("Arial", 8f, FontStyle.Bold);
        internal static readonly Font Titulo = new Font("Arial", 12f, FontStyle.Bold);

        internal static XRTable Tabla(Band banda, string nombre, float ancho, float izquierda = 0)
        {
            var tabla = new XRTable { Name = nombre, LeftF = izquierda, WidthF = ancho, HeightF = 0, Font = Normal };
            banda.Controls.Add(tabla);
            return tabla;
        }

        internal static XRTableRow Renglon(XRTable tabla, string nombre = null, float alto = 16)
        {
            var renglon = new XRTableRow { Name = nombre ?? string.Empty, HeightF = alto };
            tabla.Rows.Add(renglon);
            tabla.HeightF += alto;
            return renglon;
        }

        /// <summary>A cell of the row: a text, or (with <paramref name="member"/>) a bound value in the format.</summary>
        internal static XRTableCell Celda(XRTableRow renglon, string nombre, float ancho, string texto = null, string member = null,
            string formato = null, TextAlignment alineacion = TextAlignment.TopLeft, Font font = null)
        {
            var celda = new XRTableCell { Name = nombre ?? string.Empty, WidthF = ancho, TextAlignment = alineacion, Text = texto ?? string.Empty };
            if (font != null)
                celda.Font = font;
            if (member != null)
                celda.DataBindings.Add(new XRBinding("Text", null, member, formato ?? string.Empty));
            renglon.Cells.Add(celda);
            return celda;
        }

        /// <summary>A row of column captions over the detail, and the detail row bound to each field of the list.</summary>
        internal static void Columnas(Band encabezado, Band detalle, string lista, float ancho, params Columna[] columnas)
        {
            var titulos = Renglon(Tabla(encabezado, "tbTitulos", ancho), "tbRowTitulos", 18);
            var datos = Renglon(Tabla(detalle, "tbDetalle", ancho), "tbRowDetalle", 16);
            foreach (var columna in columnas)
            {
                Celda(titulos, "tit" + columna.Campo, columna.Ancho, columna.Titulo, alineacion: columna.Alineacion, font: Negrita).Borders = BorderSide.Bottom;
                Celda(datos, "cel" + columna.Campo, columna.Ancho, member: lista + "." + columna.Campo, formato: columna.Formato,
                    alineacion: columna.Alineacion);
            }
            titulos.Table.AdjustSize();
            datos.Table.AdjustSize();
        }

        /// <summary>
        /// The header of a report of the module: its title, the project and the general data of the work (client,
        /// location, contest) from the report's DatosObra, and its annex.
        /// </summary>
        internal static void Encabezado(ReporteModulo1Base reporte, Band banda, float ancho)
        {
            var titulo = new XRLabel { Name = "lblTitulo", WidthF = ancho, HeightF = 24, Font = Titulo, TextAlignment = TextAlignment.TopCenter };
            titulo.BeforePrint += (s, e) => titulo.Text = reporte.DisplayName;
            var proyecto = new XRLabel { Name = "lblProyecto", TopF = 26, WidthF = ancho, HeightF = 18, Font = Negrita, TextAlignment = TextAlignment.TopCenter };
            proyecto.DataBindings.Add(new XRBinding("Text", null, "Proyecto.Nombre"));
            banda.Controls.Add(titulo);
            banda.Controls.Add(proyecto);
            var tabla = Tabla(banda, "tbDatosObra", ancho);
            tabla.TopF = 46;
            foreach (var dato in new[] { new[] { "Cliente", "Cliente" }, new[] { "Ubicación", "Ciudad" }, new[] { "Concurso", "ConcursoNumero" } })
            {
                var renglon = Renglon(tabla);
                Celda(renglon, "tit" + dato[1], 90, dato[0] + ":", font: Negrita);
                var valor = Celda(renglon, "obra" + dato[1], ancho - 90);
                string columna = dato[1];
                valor.BeforePrint += (s, e) => valor.Text = DatoDeObra(reporte.DatosObra, columna);
            }
            var anexo = Celda(Renglon(tabla), "celAnexo", ancho, alineacion: TextAlignment.TopRight);
            tabla.AdjustSize();
            anexo.BeforePrint += (s, e) =>
            {
                var valor = Convert.ToString(reporte.Parameters["NoAnexo"]?.Value);
                anexo.Text = string.IsNullOrEmpty(valor) ? string.Empty : "Anexo " + valor;
            };
        }

        private static string DatoDeObra(DataTable obra, string columna)
        {
            if (obra == null || obra.Rows.Count == 0 || !obra.Columns.Contains(columna) || obra.Rows[0][columna] is DBNull)
                return string.Empty;
            return Convert.ToString(obra.Rows[0][columna]);
        }
    }

    internal struct Columna
    {
        public Columna(string campo, string titulo, float ancho, string formato = null, TextAlignment alineacion = TextAlignment.TopLeft)
        {
            Campo = campo;
            Titulo = titulo;
            Ancho = ancho;
            Formato = formato;
            Alineacion = alineacion;
        }

        public string Campo;
        public string Titulo;
        public float Ancho;
        public string Formato;
        public TextAlignment Alineacion;
    }
}
