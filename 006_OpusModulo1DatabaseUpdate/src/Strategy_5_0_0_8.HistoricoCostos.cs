/*
 * Makes sure the Cytalor databases, the local SQL Server record, the costs-history menu and grid
 * privileges, and the HCCH entity mapping are registered, creating only the ones that are missing.
 * Update calls ProccesarCostosHorario, which checks each item with a query through ObtenerDT and
 * then saves a business object or runs an INSERT through EjecutaSQL. ObtenerDT, GetNextHi and
 * EjecutaSQL each get their own factory for the "DominioBD" connection, so no connection or
 * transaction is shared between steps.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Jalrerex.Windows;
using Opus.BusinessDomain;
using Opus.Commons;
using Opus.DataAccess;
using System.Collections.Generic;
using System.Linq;
using Castle.Windsor;
using JalreRex.Commons;
using JalreRex.Commons.Services.Utility;
using JalreRex.Commons.Services.Utility.Data;
using JalreRex.DataBaseUpdate;
using Opus.BusinessComponents;
using Opus.Commons;
using Opus.DataAccess;
using Opus.Commons.Utils;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_5_0_0_8 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            ProccesarCostosHorario();
        }

        private void ProccesarCostosHorario()
        {
            string sql;
            //Dominio major........
            sql = " SELECT * FROM master..sysdatabases ";
            sql += " WHERE name = 'Cytalor_Dominio'";

            // An empty result means the catalog has no database with this name, so a connection
            // definition is saved for it. This one is marked as the global default, and the two
            // that follow are not.
            if (ObtenerDT(sql).Rows.Count == 0)
            {
                var _definicion = new DBConection()
                {
                    Nombre = "DOMINIO",
                    Server = ".",
                    DBName = "Cytalor_Dominio",
                    Expres = "Direct",
                    UserSQL = "sa",
                    PasswordSQL = "<password>",
                    UserNT = "false",
                    ServerSql = true,
                    IsDefaultGlobal = true
                };

                _definicion.Save();
            }

            sql = " SELECT * FROM master..sysdatabases ";
            sql += " WHERE name = 'Cytalor_Produccion'";

            if (ObtenerDT(sql).Rows.Count == 0)
            {
                //Modulos
                var _definicion = new DBConection()
                {
                    Nombre = "PRD",
                    Server = ".",
                    DBName = "Cytalor_Produccion",
                    Expres = "Direct",
                    UserSQL = "sa",
                    PasswordSQL = "<password>",
                    UserNT = "false",
                    ServerSql = true,
                    IsDefaultGlobal = false
                };

                _definicion.Save();
            }

            sql = " SELECT * FROM master..sysdatabases ";
            sql += " WHERE name = 'Cytalor_Modulo1'";

            if (ObtenerDT(sql).Rows.Count == 0)
            {
                //Modulos
                var _definicion = new DBConection()
                {
                    Nombre = "MOD1",
                    Server = ".",
                    DBName = "Cytalor_Modulo1",
                    Expres = "Direct",
                    UserSQL = "sa",
                    PasswordSQL = "<password>",
                    UserNT = "false",
                    ServerSql = true,
                    IsDefaultGlobal = false
                };

                _definicion.Save();
            }

            //Servidores
            sql = " SELECT * FROM OPSServidorBD ";
            sql += " WHERE Descripcion = '.'";

            // The server is looked up by its Descripcion of "." and saved only when no row has it.
            if (ObtenerDT(sql).Rows.Count == 0)
            {
                //Servidores
                var _definicion = new ServidorBD()
                {
                    Descripcion = ".",
                    Direccion = ".",
                    Puerto = 0,
                    Instancia = "Serv",
                    Parametros = null,
                    Usuario = "sa",
                    Password = "<password>",
                    EsNombreServicio = false,
                    TipoServidorBD = TipoServidorBD.SQLServer_2008
                };
                _definicion.Save();
            }

            //Menu y privilegios
            sql = " SELECT * FROM OPSPrivilegio ";
            sql += " WHERE IdAplicacion = 20";

            // A single check on IdAplicacion 20 guards both the menu row and the grid rows, so
            // once any privilege for application 20 exists, none of these inserts run again.
            if (ObtenerDT(sql).Rows.Count == 0)
            {
                string comandoEjecucion = string.Empty;

                //Menu
                comandoEjecucion = " INSERT INTO [OPSPrivilegio]  VALUES (20, 21, 100, 'Historial Cálculo Costos Cero', 'Mostrar el menu de Historial de Cálculo de Costos', 20000000, 1, 'MenuHistoricoCalculoCostos', 1, 14, 0, 0)";
                EjecutaSQL(comandoEjecucion);

                //Acciones
                //Dependiendo de los privilegios que requiera el usuario se dan permisos
                var privilegios = new List<int> { 0, 1, 2, 3, 4, 5, 6 };

                int id = GetNextHi();
                foreach (var privilegio in privilegios)
                {
                    //Privilegio para grilla de HistoricoCalculoCostos
                    comandoEjecucion = " INSERT INTO [OPSPrivilegio]  VALUES (" + 20 + ",21," + 100 + ", 'Grilla Historial Cálculo de Costos', 'Mostrar la grilla del Historial de Cálculo de Costos', " + 20000000 + ", 1, 'HistoricoCalculoCostosGrid', " + privilegio + ", 15, 0, 0)";
                    EjecutaSQL(comandoEjecucion);
                }
            }


            //Asignación de grupo....
            string comandoGrupo = " INSERT INTO [OPSGrantPrivilege]  VALUES (20,21,40000000,4,90000000,21,null,null)";
            EjecutaSQL(comandoGrupo);

            //verificamos si existen los mapeos de las entidades...

            sql = " SELECT * FROM [OPSGeneroMapa] ";
            sql += " WHERE database_object_name = 'HCCH'";

            // The mapping is saved only when no OPSGeneroMapa row has database_object_name 'HCCH',
            // so running the update again does not duplicate it.
            if (ObtenerDT(sql).Rows.Count == 0)
            {
                //Mapeo del historico de calculo de costos horarios....
                var mapa = new GeneroMapa()
                {
                    Name = "HistoricoCalculoCostosHorarios",
                    DatabaseObjectName = "HCCH"
                };

                mapa.Save();
            }
        }


        /// <summary>
        /// Runs the query on a new "DominioBD" connection and returns the first table the adapter
        /// fills. If the query yields no result set, it returns the empty table named "dt" created
        /// at the start, so callers can always read Rows.Count.
        /// </summary>
        private DataTable ObtenerDT(string query)
        {
            var table = new DataTable("dt");
            DataAccessFactory dataAccessFactory = DataAccessFactory.GetFactory("DominioBD");
            var dataBaseManager = dataAccessFactory.CreateDataBaseManager();
            // The using block closes the connection as soon as the adapter has filled the DataSet.
            // The returned table keeps its rows after that.
            using (IDbConnection dbConnection = dataBaseManager.CreateConnection())
            {
                dbConnection.Open();
                IDbCommand dbCommand = dbConnection.CreateCommand();
                dbCommand.CommandText = query;
                IDbDataAdapter dataAdapter = dataAccessFactory.CreateDataAdapter(dbCommand);
                var dataSet = new DataSet();
                dataAdapter.Fill(dataSet);
                if (dataSet.Tables.Count > 0)
                    table = dataSet.Tables[0];
            }

            return table;
        }

        /// <summary>
        /// Looks up claveRecuro in the 'Internal' rows of HistorialClaves and returns that row's
        /// ClaveFinal. If nothing matches, it returns the input unchanged.
        /// </summary>
        private string ObtenerClaveValida(string claveRecuro)
        {
            string _codigoSaca = string.Empty;
            string _nuevaClave = claveRecuro;

            //Saco todas las claves del Internal....
            var _dtInternal = ObtenerDT(" select * from [HistorialClaves] where tabla = 'Internal'");

            //Verifico las claves....

            foreach (DataRow datarow in _dtInternal.Rows)
            {
                _codigoSaca = datarow["ClaveInicial"].ToString();

                // The comparison ignores surrounding spaces and letter case, so ' ab ' matches
                // 'AB'. The loop does not stop at a match, so if several rows match, the last one
                // wins.
                if (_codigoSaca.ToString().Trim().ToUpper() == claveRecuro.Trim().ToUpper())
                    _nuevaClave = datarow["ClaveFinal"].ToString();
            }

            return _nuevaClave;
        }

        /// <summary>
        /// Asks the HiLo manager of the "DominioBD" factory for the next high value of the
        /// "SEC_GENERATABLE_ID" sequence.
        /// </summary>
        private int GetNextHi()
        {
            var dataAccessFactory = DataAccessFactory.GetFactory("DominioBD");
            var hiManager = dataAccessFactory.CreateHiLoManager();
            return hiManager.GetNextHi("SEC_GENERATABLE_ID");
        }

        //Método para ejecutar sql....
        private void EjecutaSQL(string sqlQuery)
        {
            // Each call opens its own unit of work and completes it right after the single
            // command. If Execute throws, Complete is never reached and the exception goes back to
            // the caller.
            using (DataAccessFactory factoryDBConnections = DataAccessFactory.GetFactory("DominioBD"))
            {
                var uow = factoryDBConnections.CreateUnitOfWork();

                var connection = uow.CreateDbConnection();
                var action = connection.CreateAction();
                action.CommandText = sqlQuery;
                action.Execute();

                uow.Complete();
            }
        }

    }
}
