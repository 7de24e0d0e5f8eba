/*
 * Adds a nullable ProductoDestinoCMG VARCHAR(100) column to
 * Cytalor_Presentation.dbo.PR_ProgramacionCM3488 through a "DominioBD" unit of work. Update has an
 * empty body.
 */
using Opus.DataAccess;
using System;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_7_0_0_13 : ModuloUnoUpdateStrategy
    {

        #region Metodos Publicos

        public override void Update(string version)
        {
        }

        #endregion

        #region Metodos privados

        private void ActualizarTablaControlPresentation()
        {
            try
            {
                using (DataAccessFactory factoryDominioConnections = DataAccessFactory.GetFactory("DominioBD"))
                {
                    var uowdom = factoryDominioConnections.CreateUnitOfWork();

                    var connectionDom = uowdom.CreateDbConnection();
                    var action = connectionDom.CreateAction();

                    // The table name includes the database, so the ALTER runs against
                    // Cytalor_Presentation whatever database the connection opens on.
                    string sqlQuery = "ALTER TABLE Cytalor_Presentation.dbo.PR_ProgramacionCM3488 " +
                        "ADD ProductoDestinoCMG VARCHAR(100) NULL; ";
                    action.CommandText = sqlQuery;
                    action.Execute();

                    uowdom.Complete();
                }
            }
            catch (Exception e)
            {
                // Any exception, for example when the column already exists, is caught here. Its
                // message is only kept in a local, so the caller never sees the failure.
                var mensajeError = e.Message;
            }
        }

        #endregion 
    }
}
