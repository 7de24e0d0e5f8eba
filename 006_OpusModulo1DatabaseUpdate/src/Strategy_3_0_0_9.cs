/*
 * Sets two decimal settings on the ConfigDecimales record with Oid 2. It then rewrites
 * CapacidadProducto and ProduccionEstimadaHora on every ModuloUno.Posicion row where at least one
 * of them is not null. Each row is read through ConvertirDatos into Equipo.DatosEquipo and written
 * back by GuardarEquipo. CargarConfigDecimales restores the connection's earlier open or closed
 * state, whereas GuardarEquipo opens it when it is closed and leaves it open.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;
using Opus.DataAccess;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_9 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            CargarConfigDecimales();

            var equipos = ObtenerListaDeEquipos();

            ProcesarEquipos(equipos);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CargarConfigDecimales()
        {
            const string CMD =
                "UPDATE ModuloUno.ConfigDecimales SET DecimalesCantidadRebCarg = 6, DecimalesCampoPotencia = 2 WHERE Oid = 2";
            var conn = UniqueConn;
            // The connection state on entry is recorded so the finally block can restore it.
            var abiertaAlEntrar = conn.Connection.State == ConnectionState.Open;
            try
            {
                // Only a Closed connection is opened here; any other state that is not Open is
                // left as it is.
                if (conn.Connection.State == ConnectionState.Closed)
                    conn.Connection.Open();
                var updateCmd = conn.CreateCommand(CMD);
                updateCmd.ExecuteNonQuery();
                if(updateCmd != null)
                    updateCmd.Dispose();
            }
            finally
            {
                // Closes the connection only if this method opened it; the later fills and
                // updates open it again themselves.
                if (!abiertaAlEntrar && conn.Connection.State == ConnectionState.Open)
                    conn.Connection.Close();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable ObtenerListaDeEquipos()
        {
            var cmd = UniqueConn.CreateCommand();

            const string CMD_LISTA_EQUIPOS = @"
                    Select 
                    Oid,
                	    CapacidadProducto,
                        ProduccionEstimadaHora
                    From ModuloUno.Posicion 
                    Where CapacidadProducto is not null or ProduccionEstimadaHora is not null
                ";
            cmd.CommandText = CMD_LISTA_EQUIPOS;
            var adapter = new SqlDataAdapter(cmd);
            var dt = new DataTable("Equipos");
            // Fill opens and closes the connection itself when it is closed.
            adapter.Fill(dt);
            return dt;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ProcesarEquipos(DataTable equipos)
        {
            foreach (DataRow row in equipos.Rows)
            {
                var datos = ConvertirDatos(row);
                GuardarEquipo(datos);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void GuardarEquipo(Equipo.DatosEquipo datos)
        {
            const string UPDATE_CMD = "UPDATE ModuloUno.Posicion SET CapacidadProducto = @CapacidadProducto, ProduccionEstimadaHora = @ProduccionEstimadaHora WHERE Oid = @Oid";
            var cmd = UniqueConn.CreateCommand();
            // The connection is opened if needed and stays open after the update.
            if (UniqueConn.Connection.State == ConnectionState.Closed)
                UniqueConn.Connection.Open();
            cmd.CommandText = UPDATE_CMD;

            // The cast to object lets ?? replace a null decimal? with DBNull.Value, which the
            // parameter needs in order to send SQL NULL.
            cmd.Parameters.AddWithValue("CapacidadProducto", (object)datos.CapacidadProducto ?? DBNull.Value);
            cmd.Parameters.AddWithValue("ProduccionEstimadaHora", (object)datos.ProduccionEstimadaHora ?? DBNull.Value);
            cmd.Parameters.AddWithValue("Oid", datos.Oid);

            cmd.ExecuteNonQuery();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private Equipo.DatosEquipo ConvertirDatos(DataRow row)
        {
            var datos = new Equipo.DatosEquipo();

            datos.Oid = Convert.ToInt32(row["Oid"]);
            // The query allows one of the two columns to be null; a null one stays null.
            datos.ProduccionEstimadaHora = row.IsNull("ProduccionEstimadaHora") ? (decimal?)null : Convert.ToDecimal(row["ProduccionEstimadaHora"]);
            datos.CapacidadProducto = row.IsNull("CapacidadProducto") ? (decimal?)null : Convert.ToDecimal(row["CapacidadProducto"]);

            return datos;
        }

    }
}
