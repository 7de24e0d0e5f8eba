// Stands in for DevExpress (DevExpress.XtraExport, DevExpress.XtraGrid.Export): exporting a grid view's shown
// rows and columns through a provider; the text provider writes a tab-separated text file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraExport
{
    /// <summary>Receives a table of text cells and writes it out.</summary>
    public interface IExportProvider : IDisposable
    {
        void Write(IList<string[]> rows);
    }

    public class ExportTxtProvider : IExportProvider
    {
        readonly string fileName;
        public ExportTxtProvider(string fileName) { this.fileName = fileName; }

        public void Write(IList<string[]> rows)
        {
            using (var w = new StreamWriter(fileName, false, Encoding.UTF8))
                foreach (var r in rows) w.WriteLine(string.Join("\t", r));
        }

        public void Dispose() { }
    }
}

namespace DevExpress.XtraGrid.Export
{
    using DevExpress.XtraExport;

    public abstract class BaseExportLink
    {
        protected BaseExportLink(IExportProvider provider) { Provider = provider; }
        public IExportProvider Provider { get; }
        public abstract void ExportTo(bool createDocument);
    }

    /// <summary>Writes the view's visible columns (captions first) and its rows as they are shown.</summary>
    public class GridViewExportLink : BaseExportLink
    {
        readonly GridView view;
        internal GridViewExportLink(GridView view, IExportProvider provider) : base(provider) { this.view = view; }
        public bool ExpandAll { get; set; } = true;

        public override void ExportTo(bool createDocument)
        {
            var columns = view.VisibleColumns;
            var table = new List<string[]> { columns.Select(c => c.GetCaption()).ToArray() };
            for (int h = 0; h < view.RowCount; h++)
                table.Add(columns.Select(c => view.GetRowCellDisplayText(h, c)).ToArray());
            Provider.Write(table);
            Provider.Dispose();
        }
    }
}
