/*
 * Runs five fixed statements in order on UniqueConn. It creates or replaces an AFTER UPDATE
 * trigger on Finanzas.CFDIRecibido, drops three tables in the Opus schema and inserts one
 * Finanzas.BalanceExcluyente row. Each statement gets its own command through EjecutarQuery, and
 * an exception stops the statements after it.
 */
using System.Data.SqlClient;
using System.Runtime.CompilerServices;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_84 : JalreRex.DataBaseUpdate.BasicUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            // AFTER UPDATE: the issuer name and RFC are rewritten from the new row. If the RFC is null, the
            // name is also forced to null.
            const string TRIGGER_COMANDO =
@"CREATE OR ALTER TRIGGER [Finanzas].[FacturasDatosProveedorUpdate]
   ON  [Finanzas].[CFDIRecibido]
   AFTER Update
AS 
BEGIN
	SET NOCOUNT ON;
	declare @Oid int, @RazonSocialEmisor nvarchar(250), @RFCEmisor nvarchar(100)
	DECLARE @tempTable TABLE (
		Oid int null,
		RazonSocialEmisor nvarchar(250) null,
		RFCEmisor nvarchar(100) null
	);
	DECLARE cur CURSOR FOR
	select Oid, RazonSocialEmisor, RFCEmisor from inserted;
	open cur
	FETCH NEXT FROM cur INTO @Oid, @RazonSocialEmisor, @RFCEmisor
	while @@FETCH_STATUS = 0 begin
		if (@RFCEmisor is not null) begin
		  insert into @tempTable(Oid, RazonSocialEmisor, RFCEmisor)
			Values(@Oid, @RazonSocialEmisor, @RFCEmisor)
		end else begin
		  insert into @tempTable(Oid, RazonSocialEmisor, RFCEmisor)
			Values(@Oid, null, null)
		end
		FETCH NEXT FROM cur INTO @Oid, @RazonSocialEmisor, @RFCEmisor
	end
	close cur;
	deallocate cur;
	update CFDIRecibido 
	set 
		RazonSocialEmisor = temp.RazonSocialEmisor,
		RFCEmisor = temp.RFCEmisor
	from Finanzas.CFDIRecibido
	join @tempTable as temp on temp.Oid = CFDIRecibido.Oid
END
";
            // DROP TABLE without IF EXISTS throws when the table is absent, so a second run fails
            // at the first drop.
            const string DROP_PAGOS_CARGOS = @"DROP TABLE Opus.PagoCargoOC";
            const string DROP_PAGOS_MIGRADOS = @"DROP TABLE Opus.PagosMigrados";
            const string DROP_PAGOS_PROVEEDORES_MIGRADOS = @"DROP TABLE Opus.PagosProveedoresMigrados";

            // The row is stamped with the server time from GETDATE, and each run adds another row.
            const string INSERT_BALANCE_EXCLUYENTE = "INSERT INTO [Finanzas].[BalanceExcluyente](TipoDeFolio, InterpretacionDeFolio, UltimaFechaActualizacion)"
   +"Values(1, 11, GETDATE())";

            EjecutarQuery(TRIGGER_COMANDO);
            EjecutarQuery(DROP_PAGOS_CARGOS);
            EjecutarQuery(DROP_PAGOS_MIGRADOS);
            EjecutarQuery(DROP_PAGOS_PROVEEDORES_MIGRADOS);
            EjecutarQuery(INSERT_BALANCE_EXCLUYENTE);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        void EjecutarQuery(string query)
        {
            // A new command for each statement, so no command text or parameters carry over
            // between calls.
            var DOCUMENTOS = UniqueConn.CreateCommand();
            DOCUMENTOS.CommandText = query;
            DOCUMENTOS.ExecuteNonQuery();
        }
    }
}
