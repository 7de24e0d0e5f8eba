/*
 * Builds an empty DataTable whose columns mirror a DBF field list, maps each field type to a .NET
 * type, and then appends two extra columns that LectorArchivosDbf fills for the PRUPA table. These
 * type rules must match the conversions in LectorArchivosDbf.CrearNuevoRegistro, because a value
 * of the wrong type fails to store there and the error is discarded.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using Opus.Planet.Importador.LectorBinario.Tipos;
    using System;
    using System.Collections.Generic;
    using System.Data;

    public class ConstructorDeTablas
    {
        public DataTable Construir(string nombreDeTabla, List<CampoDbf> campos)
        {
            var tablaAlmacenamiento = new DataTable(nombreDeTabla);
            campos.ForEach(c =>
            {
                var column = new DataColumn();
                column.ColumnName = c.Nombre;

                Type tipoDeDato;
                switch (c.Tipo)
                {                    
                    case DbfFieldType.Number:
                    case DbfFieldType.Float:
                        {
                            tipoDeDato = typeof(decimal);
                            // Numeric fields default to decimal. Only those with no decimals and a
                            // length of exactly 38 or 83 become int columns, the same cases the
                            // reader converts to integers.
                            switch (c.DecimalCount)
                            {
                                case 0:
                                    {
                                        switch (c.Length)
                                        {                                            
                                            case 38:
                                            case 83:
                                                tipoDeDato = typeof(int);
                                                break;
                                        }
                                    }
                                    break;                                
                            }
                            
                        }
                        break;

                    case DbfFieldType.Date:
                        tipoDeDato = typeof(DateTime);
                        break;

                    case DbfFieldType.Logical:
                        tipoDeDato = typeof(bool);
                        break;

                    // Character fields and any type not listed above become string columns.
                    default:
                        tipoDeDato = typeof(string);
                        break;
                }

                column.DataType = tipoDeDato;
                tablaAlmacenamiento.Columns.Add(column);
            });

            // Column names come from the field list, so a field already named B_ACTIVO or
            // B_NUM_LINEA would make these adds throw DuplicateNameException, as would two fields
            // sharing one name.
            tablaAlmacenamiento.Columns.Add("B_ACTIVO", typeof(bool));
            tablaAlmacenamiento.Columns.Add("B_NUM_LINEA", typeof(int));

            return tablaAlmacenamiento;
        }
    }
}
