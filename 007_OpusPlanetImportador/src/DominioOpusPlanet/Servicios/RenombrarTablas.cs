/*
 * Gives fixed names to the first eleven tables of a DataSet by position. Each name is an .odb file
 * name, the configured access separator and a path derived from a .dbf file name.
 * AsignarNombreATabla loads the path configuration into the import context on first use and reuses
 * it afterwards.
 */
using System;
using System.Data;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.Properties;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    public class RenombrarTablas
    {
        public void Renombrar(DataSet dataSetContenedor, string nombreArchivoOdb)
        {            
            // Any exception, such as a DataSet with fewer than eleven tables, ends the renaming
            // silently; tables before the failing index keep their new names.
            try
            {
                //Archivo ODB
                dataSetContenedor.Tables[0].TableName = this.AsignarNombreATabla("proyecto.dbf", nombreArchivoOdb);
                dataSetContenedor.Tables[1].TableName = this.AsignarNombreATabla("d_pu.dbf", nombreArchivoOdb);
                dataSetContenedor.Tables[2].TableName = this.AsignarNombreATabla("d_pu_di2.dbf", nombreArchivoOdb);

                //Tablas DBF pertenecientes a pdatabase107.odb
                dataSetContenedor.Tables[3].TableName = this.AsignarNombreATabla("zipun.dbf", "pdatabase107.odb");

                //Tablas DBF pertenecientes a pdatabase100.odb, pdatabase101.odb, pdatabase102.odb, pdatabase103.odb, pdatabase104.odb
                dataSetContenedor.Tables[4].TableName = this.AsignarNombreATabla("maquina.dbf", "pdatabase100.odb");
                dataSetContenedor.Tables[5].TableName = this.AsignarNombreATabla("mano.dbf", "pdatabase101.odb");
                dataSetContenedor.Tables[6].TableName = this.AsignarNombreATabla("material.dbf", "pdatabase102.odb");
                dataSetContenedor.Tables[7].TableName = this.AsignarNombreATabla("suministros.dbf", "pdatabase103.odb");
                dataSetContenedor.Tables[8].TableName = this.AsignarNombreATabla("herram.dbf", "pdatabase104.odb");
                dataSetContenedor.Tables[9].TableName = this.AsignarNombreATabla("d_csacot.dbf", "dice109.odb");
                dataSetContenedor.Tables[10].TableName = this.AsignarNombreATabla("tabladice.dbf", "dice109.odb");
            }
            catch (Exception)
            {
            }
        }

        private string AsignarNombreATabla(string nombreArchivoDbf, string nombreArchivoOdb)
        {
            var contextoDeImportacion = ContextoDeImportacion.ObtenerContexto();
            // The configuration is read from the embedded binding resource only while the context
            // has none, then stored back so that later calls skip the read.
            ConfiguracionDeRuta configuracion = contextoDeImportacion.Configuracion ?? 
                ConfiguracionDeRuta.ObtenerDesdeArchivo(Resources.XmlBinding, contextoDeImportacion.NombreArchivo);
            
            contextoDeImportacion.Configuracion = configuracion;

            ConfiguradorDeRutaODB configuradorDeRutaTablasDBF = 
                new ConfiguradorDeRutaODB(contextoDeImportacion.Configuracion.ParametrosRuta);
            configuradorDeRutaTablasDBF.CortarParaObtenerNombreArchivo(nombreArchivoDbf);
            // Name = odb file + separator + the ODB path left on the configurator after it cuts
            // the dbf name.
            var nombreTabla = nombreArchivoOdb + configuracion.Accesos.SeparadorDeAcceso + configuradorDeRutaTablasDBF.RutaODB;
            return nombreTabla;
        }
    }
}
