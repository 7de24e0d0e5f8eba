using System;
using System.Windows.Forms;

namespace JalreRex.Windows.Commons
{
    /// <summary>Shows the wait cursor while it lives; disposing it brings back the cursor that was shown before.</summary>
    public class WaitCursor : IDisposable
    {
        private readonly Cursor anterior;

        public WaitCursor()
        {
            anterior = Cursor.Current;
            Cursor.Current = Cursors.WaitCursor;
        }

        public void Dispose()
        {
            Cursor.Current = anterior;
        }
    }
}
