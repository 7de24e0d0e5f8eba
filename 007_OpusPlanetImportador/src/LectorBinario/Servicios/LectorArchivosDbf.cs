/*
 * Reads a whole DBF file into a DataTable in one pass over a single stream. LeerArchivo reads the
 * header and field descriptors, seeks to the first record, builds typed columns through
 * ConstructorDeTablas and then reads every record field by field. CrearNuevoRegistro turns each
 * field's raw bytes into a value with the Campo* converters. The stream position is the shared
 * state, so the order of header, fields, seek and records cannot change.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using Opus.Planet.Importador.LectorBinario.Tipos;
    using System;
    using System.Data;
    using System.IO;
    using System.Text;

    public class LectorArchivosDbf
    {
        public DataTable LeerArchivo(string nombreDeTablaNueva, string rutaDeArchivo)
        {
            using (var lectorBinario = new BinaryReader(File.OpenRead(rutaDeArchivo), Encoding.UTF8))
            {
                var estructuraArchivoDbf = this.ObtenerEstructura(lectorBinario);

                var tablaDeAlmacenamiento = new ConstructorDeTablas().Construir(nombreDeTablaNueva, estructuraArchivoDbf.Campos);

                this.AlmacenarContenidoEnTabla(estructuraArchivoDbf, lectorBinario, tablaDeAlmacenamiento);

                return tablaDeAlmacenamiento;
            }
        }

        private EstructuraArchivoDbf ObtenerEstructura(BinaryReader lectorBinario)
        {
            var estructuraArchivoDbf = new EstructuraArchivoDbf();
            estructuraArchivoDbf.Encabezado = new EncabezadoDbf(lectorBinario);
            estructuraArchivoDbf.Campos = CampoDbf.LeerCampos(lectorBinario);
            // However many bytes LeerCampos consumed, records start at the offset the header
            // gives. This seek realigns the stream; without it the first record would be read from
            // the wrong bytes.
            lectorBinario.BaseStream.Position = estructuraArchivoDbf.Encabezado.PosicionDePrimerRegistro;
            return estructuraArchivoDbf;
        }

        private void AlmacenarContenidoEnTabla(
            EstructuraArchivoDbf estructuraArchivoDbf,
            BinaryReader lectorBinario,
            DataTable tablaDeAlmacenamiento)
        {
            // The counter starts at 1, so the row number later stored in B_NUM_LINEA is one-based.
            // The loop runs as many times as the header's record count says.
            for (int i = 1; i <= estructuraArchivoDbf.Encabezado.Records; i++)
            {
                var nuevoRegistro = tablaDeAlmacenamiento.NewRow();

                // In the DBF layout each record begins with one flag byte ahead of its field data.
                // Reading it here lines the following fields up.
                var estaActivo = new CampoActivo(lectorBinario.ReadBytes(1)).Activo;

                estructuraArchivoDbf.Campos.ForEach(c =>
                {
                    // The bytes are read before conversion, so when a field fails to convert the
                    // stream has still moved past it and the next field stays aligned.
                    var bytesDelCampo = lectorBinario.ReadBytes(c.Length);

                    this.CrearNuevoRegistro(c, bytesDelCampo, nuevoRegistro, estaActivo, tablaDeAlmacenamiento.TableName, i);
                });

                tablaDeAlmacenamiento.Rows.Add(nuevoRegistro);
            }
        }

        /// <summary>
        /// Stores one field's converted value in the row and picks the converter by the field's
        /// type name. Any exception in conversion or assignment is discarded, which leaves that
        /// cell as DBNull.
        /// </summary>
        private void CrearNuevoRegistro(
            CampoDbf campodbf,
            byte[] bytesDelCampo,
            DataRow nuevoRegistro,
            bool estaActivo,
            string tableName,
            int renglon)
        {
            // In PRUPA the OBS_2 field goes to the H branch whatever its declared type, and its
            // bytes are read as a Neodata memo identifier. For every other field the enum member's
            // name drives the switch, so renaming a DbfFieldType member sends it to the string
            // branch.
            var tipoDeCampo = tableName == "PRUPA" && campodbf.Nombre =="OBS_2" ? "H" : campodbf.Tipo.ToString();
            try
            {
                switch (tipoDeCampo)
                {
                    case "Number":
                    case "Float":
                        {
                            if (campodbf.DecimalCount == 0)
                            {
                                // Lengths 38 and 83 with no decimals are the cases
                                // ConstructorDeTablas makes into int columns. Changing one list
                                // without the other makes the store fail and the value is lost.
                                if (campodbf.Length == 38 || campodbf.Length == 83)
                                {
                                    var enteroFecha = new CampoNumerico(bytesDelCampo, 0).ConvertirAEnteroNormalizadoXBase(
                                        campodbf.Length,
                                        campodbf.Nombre,
                                        renglon);

                                    nuevoRegistro[campodbf.Nombre] = enteroFecha;
                                }
                                else
                                {
                                    var valorConvertido = new CampoNumerico(bytesDelCampo, campodbf.DecimalCount).Convertir(
                                                                campodbf.Length,
                                                                campodbf.Nombre,
                                                                campodbf.Tipo,
                                                                renglon);

                                    nuevoRegistro[campodbf.Nombre] = valorConvertido;
                                }
                            }
                            else
                            {
                                var valorConvertido = new CampoNumerico(bytesDelCampo, campodbf.DecimalCount).Convertir(
                                                        campodbf.Length,
                                                        campodbf.Nombre,
                                                        campodbf.Tipo,
                                                        renglon);
                                nuevoRegistro[campodbf.Nombre] = valorConvertido;
                            }
                        }
                        break;

                    case "Date":
                        {
                            var valorConvertido = new CampoFecha().Convertir(bytesDelCampo);
                            nuevoRegistro[campodbf.Nombre] = valorConvertido;
                        }
                        break;

                    case "Logical":
                        {
                            var valorConvertido = new CampoLogico().Convertir(bytesDelCampo);
                            // For PRUPA's ACTIVO field, the field's own column stays empty and
                            // B_ACTIVO receives the record's flag instead. The break leaves the
                            // switch.
                            if (tableName == "PRUPA")
                            {
                                if(campodbf.Nombre == "ACTIVO")
                                {
                                    nuevoRegistro["B_ACTIVO"] = estaActivo;
                                    break;
                                }
                            }

                            nuevoRegistro[campodbf.Nombre] = valorConvertido;
                        }
                        break;

                    case "H":
                        var memoNeodata = new CampoMemoNeodata(bytesDelCampo);
                        nuevoRegistro[campodbf.Nombre] = memoNeodata.ObtenerIdentificadorComoEntero();
                        break;

                    default:
                        var valorConvertidoaCadena = new CampoCadena().Convertir(bytesDelCampo);
                        // When PRUPA's ACTIVO is not a logical field, this branch also stores the
                        // one-based row number, and it is the only place B_NUM_LINEA is set. In
                        // other tables both extra columns stay DBNull.
                        if (tableName == "PRUPA")
                        {
                            if (campodbf.Nombre == "ACTIVO")
                            {
                                nuevoRegistro["B_ACTIVO"] = estaActivo;
                                nuevoRegistro["B_NUM_LINEA"] = renglon;
                                break;
                            }
                        }

                        nuevoRegistro[campodbf.Nombre] = valorConvertidoaCadena;
                        break;
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
