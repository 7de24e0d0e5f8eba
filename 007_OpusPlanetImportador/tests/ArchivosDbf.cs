using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace Opus.Planet.Importador.Tests
{
    /// <summary>
    /// Writes small DBF tables (Visual FoxPro, with the header backlink, or dBase III) and FPT memo files for the
    /// tests.
    /// </summary>
    internal static class ArchivosDbf
    {
        private static readonly Encoding Ansi = Encoding.GetEncoding(1252);

        internal static (string Nombre, char Tipo, int Longitud, int Decimales) Campo(string nombre, char tipo, int longitud, int decimales = 0)
        {
            return (nombre, tipo, longitud, decimales);
        }

        /// <summary>A record: the deletion mark and one value per field (null: blank).</summary>
        internal static (bool Eliminado, object[] Valores) Registro(bool eliminado, params object[] valores)
        {
            return (eliminado, valores);
        }

        internal static void Escribir(string ruta, bool visualFoxPro, (string Nombre, char Tipo, int Longitud, int Decimales)[] campos,
            params (bool Eliminado, object[] Valores)[] registros)
        {
            int longitudDelRegistro = 1;
            foreach (var campo in campos)
                longitudDelRegistro += campo.Longitud;
            int longitudDelEncabezado = 32 + 32 * campos.Length + 1 + (visualFoxPro ? 263 : 0);
            using (var escritor = new BinaryWriter(File.Create(ruta)))
            {
                escritor.Write((byte)(visualFoxPro ? 0x30 : 0x03));
                escritor.Write(new byte[] { 124, 1, 15 });
                escritor.Write(registros.Length);
                escritor.Write((short)longitudDelEncabezado);
                escritor.Write((short)longitudDelRegistro);
                escritor.Write(new byte[16]);
                escritor.Write((byte)(visualFoxPro && Array.Exists(campos, c => c.Tipo == 'M') ? 0x02 : 0x00));
                escritor.Write((byte)0x03);
                escritor.Write(new byte[2]);
                int desplazamiento = 1;
                foreach (var campo in campos)
                {
                    var nombre = new byte[11];
                    Encoding.ASCII.GetBytes(campo.Nombre).CopyTo(nombre, 0);
                    escritor.Write(nombre);
                    escritor.Write((byte)campo.Tipo);
                    escritor.Write(desplazamiento);
                    escritor.Write((byte)campo.Longitud);
                    escritor.Write((byte)campo.Decimales);
                    escritor.Write(new byte[14]);
                    desplazamiento += campo.Longitud;
                }
                escritor.Write((byte)0x0D);
                if (visualFoxPro)
                    escritor.Write(new byte[263]);
                foreach (var registro in registros)
                {
                    escritor.Write((byte)(registro.Eliminado ? '*' : ' '));
                    for (int i = 0; i < campos.Length; i++)
                        escritor.Write(Valor(campos[i], registro.Valores[i], visualFoxPro));
                }
                escritor.Write((byte)0x1A);
            }
        }

        private static byte[] Valor((string Nombre, char Tipo, int Longitud, int Decimales) campo, object valor, bool visualFoxPro)
        {
            string texto;
            switch (campo.Tipo)
            {
                case 'N':
                case 'F':
                    texto = valor == null ? "" : Convert.ToDecimal(valor).ToString("F" + campo.Decimales, CultureInfo.InvariantCulture);
                    return Ansi.GetBytes(texto.PadLeft(campo.Longitud));
                case 'D':
                    return Ansi.GetBytes(valor == null ? new string(' ', 8) : ((DateTime)valor).ToString("yyyyMMdd", CultureInfo.InvariantCulture));
                case 'L':
                    return new[] { (byte)(valor == null ? '?' : (bool)valor ? 'T' : 'F') };
                case 'M':
                    int bloque = valor == null ? 0 : (int)valor;
                    if (visualFoxPro)
                        return BitConverter.GetBytes(bloque);
                    return Ansi.GetBytes((valor == null ? "" : bloque.ToString(CultureInfo.InvariantCulture)).PadLeft(campo.Longitud));
                default:
                    return Ansi.GetBytes(((string)valor ?? "").PadRight(campo.Longitud));
            }
        }

        /// <summary>
        /// Writes a memo file with the given block size and one block per content (signature 1: text); returns the
        /// block number of each content.
        /// </summary>
        internal static int[] EscribirFpt(string ruta, int tamañoDeBloque, params byte[][] contenidos)
        {
            var bloques = new int[contenidos.Length];
            using (var escritor = new BinaryWriter(File.Create(ruta)))
            {
                int siguiente = (512 + tamañoDeBloque - 1) / tamañoDeBloque;
                var encabezado = new byte[512];
                escritor.Write(encabezado);
                for (int i = 0; i < contenidos.Length; i++)
                {
                    bloques[i] = siguiente;
                    escritor.BaseStream.Position = (long)siguiente * tamañoDeBloque;
                    escritor.Write(GranIndio(1));
                    escritor.Write(GranIndio(contenidos[i].Length));
                    escritor.Write(contenidos[i]);
                    siguiente += (8 + contenidos[i].Length + tamañoDeBloque - 1) / tamañoDeBloque;
                }
                escritor.BaseStream.SetLength((long)siguiente * tamañoDeBloque);
                escritor.BaseStream.Position = 0;
                escritor.Write(GranIndio(siguiente));
                escritor.Write((short)0);
                escritor.Write(new[] { (byte)(tamañoDeBloque >> 8), (byte)tamañoDeBloque });
            }
            return bloques;
        }

        private static byte[] GranIndio(int valor)
        {
            return new[] { (byte)(valor >> 24), (byte)(valor >> 16), (byte)(valor >> 8), (byte)valor };
        }
    }
}
