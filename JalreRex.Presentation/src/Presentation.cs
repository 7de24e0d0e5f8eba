using System;
using System.Collections.Generic;
using System.Drawing;

namespace JalreRex.Presentation
{
    /// <summary>How a tree view formats its rows: each level with its own format, or only the groups in bold.</summary>
    public enum TipoDeFormato
    {
        Estructurado,
        Presentado
    }

    /// <summary>A column of a view: the field it shows, its caption and whether it is shown and printed.</summary>
    public class ColumnPresentation
    {
        public string FieldName { get; set; }
        public string HeaderCaption { get; set; }
        /// <summary>The identifier of the column in the view's definition.</summary>
        public string CodeId { get; set; }
        public bool IsPrintable { get; set; } = true;
        public bool Visible { get; set; } = true;
        /// <summary>The width the column takes, in hundredths of an inch.</summary>
        public int Width { get; set; } = 100;
    }

    /// <summary>What a view (grid or tree) shows: its columns in order.</summary>
    public class ControlPresentation
    {
        public List<ColumnPresentation> Columns { get; } = new List<ColumnPresentation>();
    }

    /// <summary>The format of the rows of one level of a tree view.</summary>
    public class RowPresentation : ICloneable
    {
        public int Level { get; set; }
        public Font Font { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.Empty;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }

    /// <summary>A tree view: its columns, how it formats its rows, and the format of each level.</summary>
    public class TreeControlPresentation : ControlPresentation
    {
        public TipoDeFormato TipoDeFormato { get; set; }
        public List<RowPresentation> Rows { get; } = new List<RowPresentation>();
    }
}

namespace JalreRex.Presentation.Reporting
{
    /// <summary>A report as the user set it up for a view: its title and the annex it is printed as.</summary>
    public class VistaReporte
    {
        public string TituloReporte { get; set; }
        public string ReporteAnexo { get; set; }
    }
}
