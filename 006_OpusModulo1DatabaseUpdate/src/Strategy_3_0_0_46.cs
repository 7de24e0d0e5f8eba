/*
 * Update step with an empty Update; it declares column and row records and Font conversion helpers
 * that return null.
 */
using System.Drawing;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_46 : ModuloUnoUpdateStrategy
    {
        /// <summary>
        /// Pairs an Id with a Celda and Titulo; as a struct it is copied on assignment, so changing
        /// a copy leaves the original as it was.
        /// </summary>
        private struct ColumnData
        {
            public int Id { get; set; }
            public string Celda { get; set; }
            public string Titulo { get; set; }
        }

        private struct RowData
        {
            public int Id { get; set; }
            public string Fuente { get; set; }
        }

        public override void Update(string version)
        {
        }

        /// <summary>
        /// Returns null for any fontStream, so no Font object is created.
        /// </summary>
        private Font GetFontFromStream(string fontStream)
        {
            return null;
        }

        private string ToBase64String(System.Drawing.Font font)
        {
            return null;
        }


    }
}
