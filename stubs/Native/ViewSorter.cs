// Stands in for the ListViewSorter component (namespace ViewSorter): given a ListView, a click on a column header
// sorts the rows by that column's text, and a second click on the same column reverses the order.
using System.Collections;
using System.Windows.Forms;

namespace ViewSorter
{
    public class ListViewSorter : IComparer
    {
        readonly ListView lista;
        int columna = -1;
        bool descendente;

        public ListViewSorter(ListView lista)
        {
            this.lista = lista;
            lista.ColumnClick += (s, e) =>
            {
                descendente = e.Column == columna && !descendente;
                columna = e.Column;
                lista.ListViewItemSorter = this;
                lista.Sort();
            };
        }

        public int Compare(object x, object y)
        {
            string a = Texto((ListViewItem)x), b = Texto((ListViewItem)y);
            int r = string.Compare(a, b, System.StringComparison.CurrentCultureIgnoreCase);
            return descendente ? -r : r;
        }

        string Texto(ListViewItem item)
        {
            return columna < item.SubItems.Count ? item.SubItems[columna].Text : "";
        }
    }
}
