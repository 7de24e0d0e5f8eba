// Stands in for the AviFile library (AviFile.FileAVI, reading frames of an .avi through the Windows AVIFile API).
// Here the file is read directly: the frames of an uncompressed video stream (RIFF 'AVI ', BITMAPINFOHEADER with
// BI_RGB, 24 or 32 bits) come back as bitmaps; a compressed stream has no decoder here and raises an error, which
// the caller answers with its default picture.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;

namespace AviFile
{
    public class FileAVI
    {
        readonly byte[] datos;
        int ancho, alto, bits, compresion = -1;
        readonly List<int> cuadros = new List<int>();   // offsets of the '##db' chunks (data start)

        public FileAVI(string archivo)
        {
            datos = File.ReadAllBytes(archivo.Replace('\\', Path.DirectorySeparatorChar));
            if (datos.Length < 12 || Fourcc(0) != "RIFF" || Fourcc(8) != "AVI ") throw new InvalidDataException("no es un AVI: " + archivo);
            Recorrer(12, datos.Length);
        }

        string Fourcc(int p) { return Encoding.ASCII.GetString(datos, p, 4); }

        void Recorrer(int p, int fin)
        {
            while (p + 8 <= fin)
            {
                string id = Fourcc(p);
                int largo = BitConverter.ToInt32(datos, p + 4);
                if (id == "LIST") Recorrer(p + 12, Math.Min(fin, p + 8 + largo));
                else if (id == "strf" && compresion < 0)
                {
                    ancho = BitConverter.ToInt32(datos, p + 12);
                    alto = BitConverter.ToInt32(datos, p + 16);
                    bits = BitConverter.ToInt16(datos, p + 22);
                    compresion = BitConverter.ToInt32(datos, p + 24);
                }
                else if (id.EndsWith("db") || id.EndsWith("dc")) cuadros.Add(id.EndsWith("db") ? p + 8 : -1);
                p += 8 + largo + (largo & 1);
            }
        }

        public int CountFrames { get { return cuadros.Count; } }

        public Bitmap GetFrame(int cuadro)
        {
            if (cuadro < 0 || cuadro >= cuadros.Count) throw new ArgumentOutOfRangeException(nameof(cuadro));
            if (cuadros[cuadro] < 0 || compresion != 0 || (bits != 24 && bits != 32))
                throw new NotSupportedException("video comprimido: no hay decodificador");
            int h = Math.Abs(alto), paso = ((ancho * bits + 31) / 32) * 4, bpp = bits / 8;
            var bmp = new Bitmap(ancho, h, PixelFormat.Format24bppRgb);
            for (int y = 0; y < h; y++)
            {
                int fila = cuadros[cuadro] + (alto > 0 ? h - 1 - y : y) * paso;
                for (int x = 0; x < ancho; x++)
                {
                    int q = fila + x * bpp;
                    bmp.SetPixel(x, y, Color.FromArgb(datos[q + 2], datos[q + 1], datos[q]));
                }
            }
            return bmp;
        }
    }
}
