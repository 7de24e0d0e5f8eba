using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    public partial struct CampoDbf
    {
        /// <summary>
        /// Marks the end of the field descriptors.
        /// </summary>
        private const byte FinDeDescriptores = 0x0D;

        /// <summary>
        /// Reads the 32-byte field descriptors that follow the header, up to the end mark, which is consumed.
        /// </summary>
        public static List<CampoDbf> LeerCampos(BinaryReader lectorBinario)
        {
            var campos = new List<CampoDbf>();
            while (lectorBinario.BaseStream.Position < lectorBinario.BaseStream.Length)
            {
                var primerByte = lectorBinario.ReadByte();
                if (primerByte == FinDeDescriptores)
                {
                    break;
                }

                var nombre = new byte[11];
                nombre[0] = primerByte;
                lectorBinario.Read(nombre, 1, 10);
                var campo = new CampoDbf();
                // The name is ASCII, ended by the first zero byte.
                var longitudDelNombre = System.Array.IndexOf(nombre, (byte)0);
                campo.Nombre = Encoding.ASCII.GetString(nombre, 0, longitudDelNombre < 0 ? nombre.Length : longitudDelNombre);
                campo.TipoDeCampo = (char)lectorBinario.ReadByte();
                campo.DesplazamientoDeCampo = lectorBinario.ReadInt32();
                campo.LongitudDeCampoEnBytes = lectorBinario.ReadByte();
                campo.NumeroDeCifrasDecimales = lectorBinario.ReadByte();
                campo.IndicadorDeCampo = lectorBinario.ReadByte();
                campo.NoUsado1 = lectorBinario.ReadInt32();
                campo.NoUsado2 = lectorBinario.ReadByte();
                campo.NoUsado3 = lectorBinario.ReadInt64();
                campos.Add(campo);
            }

            return campos;
        }

        public DbfFieldType Tipo
        {
            get
            {
                switch (char.ToUpperInvariant(TipoDeCampo))
                {
                    case 'C':
                        return DbfFieldType.Character;
                    case 'N':
                        return DbfFieldType.Number;
                    case 'F':
                        return DbfFieldType.Float;
                    case 'D':
                        return DbfFieldType.Date;
                    case 'L':
                        return DbfFieldType.Logical;
                    case 'M':
                        return DbfFieldType.Memo;
                    default:
                        return DbfFieldType.Desconocido;
                }
            }
        }

        public int Length
        {
            get { return LongitudDeCampoEnBytes; }
        }

        public int DecimalCount
        {
            get { return NumeroDeCifrasDecimales; }
        }
    }
}
