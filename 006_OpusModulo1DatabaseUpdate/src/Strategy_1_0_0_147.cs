/*
 * Moves the SobrecostoIndirecto, SobrecostoFinanciamiento and SobrecostoUtilidad values out of
 * columns on ModuloUno.ConfigHpInsumo and ModuloUno.CatalogoGeneralDesglose and into rows of
 * ModuloUno.Sobrecosto, then drops the old columns. Update calls UpdateSobrecostosCatalogoGeneral,
 * which checks CanUpdateSobrecostos and then runs the HP copy, the breakdown copy and the column
 * drop in that order, stopping when a step returns false. Every statement goes through the shared
 * UniqueConn. The order matters: each ALTER TABLE adds the Sobrecosto columns that its inserts
 * fill, and both copies read the old columns that the last step drops.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.CompilerServices;
using Jalrerex.Commons.Extensions;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_1_0_0_147 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            // The catalog migration runs first, so an exception inside it leaves Update before
            // UpdateSobrecostosObra is reached.
            UpdateSobrecostosCatalogoGeneral();
            UpdateSobrecostosObra();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateSobrecostosCatalogoGeneral()
        {
            // UpdatingCatalogo returns true unconditionally, so this guard never stops the
            // migration.
            if(!UpdatingCatalogo()) return;

            // When CanUpdateSobrecostos finds nothing to move, only DeleteSobrecostosTable runs,
            // and no columns are added or dropped.
            if(!CanUpdateSobrecostos())
            {
                DeleteSobrecostosTable();
                return;
            }

            // A false result here comes only from CreateSobrecostoAuthorization; in that case
            // Sobrecosto gets no new columns and the old surcharge columns stay in place.
            var acabado = UpdateSobrecostosHp();
            if(!acabado)
                return;

            // UpdateSobrecostosRenglones returns true unless one of its commands throws.
            acabado = UpdateSobrecostosRenglones();
            if(!acabado)
                return;

            // The drop runs only after both copies have finished; running it earlier would destroy
            // the source values those copies read.
            DropColumnsOldSobrecostos();

            DeleteSobrecostosTable();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateSobrecostosObra()
        {

        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool UpdatingCatalogo()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool CanUpdateSobrecostos()
        {
            // Both queries count rows whose three surcharge columns are all zero.
            const string CMD_HP = @"SELECT COUNT(*) from ModuloUno.ConfigHpInsumo where SobrecostoIndirecto = 0 and  SobrecostoFinanciamiento = 0 and  SobrecostoUtilidad = 0";
            const string CMD_RENGLONES = @"SELECT COUNT(*) from ModuloUno.CatalogoGeneralDesglose where SobrecostoIndirecto = 0 and  SobrecostoFinanciamiento = 0 and  SobrecostoUtilidad = 0";

            var cmd = UniqueConn.CreateCommand(CMD_HP);
            var count = (int) cmd.ExecuteScalar();

            var cmdRenglones = UniqueConn.CreateCommand(CMD_RENGLONES);
            var countRenglones = (int) cmdRenglones.ExecuteScalar();

            // An existing general HP adds one to the HP count, so a general HP alone makes the
            // result true.
            var hp = HpCatalogoGeneral.ExistGeneralHp();
            if(hp)
            {
                count = count + 1;
            }

            // Example: zero HP rows (0), a general HP (count becomes 1) and no zero breakdown rows
            // (0) give true. If all three are absent the result is false and the migration is
            // skipped.
            return count > 0 || countRenglones > 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DeleteSobrecostosTable()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool UpdateSobrecostosHp()
        {
            // CreateSobrecostoAuthorization runs before any ALTER TABLE in this method, so when it
            // returns false this method changes no schema.
            var fieldsOk = HpCatalogoGeneral.CreateSobrecostoAuthorization();
            if(!fieldsOk)
                return false;

            // Adds TipoSobrecosto and Autorizado, which both save methods fill. SQL Server rejects
            // adding a column that already exists, so a second run fails at this statement.
            const string QUERY = @"
                ALTER TABLE [ModuloUno].[Sobrecosto] ADD
	                TipoSobrecosto nvarchar(100),
	                Autorizado bit
                ";

            var cmd = UniqueConn.CreateCommand(QUERY);
            cmd.ExecuteNonQuery();

            const string QUERY_HP = @"
                SELECT
                   config.SobrecostoIndirecto,
                    config.SobrecostoFinanciamiento,
                    config.SobrecostoUtilidad
                FROM ModuloUno.ConfigHpInsumo config
            ";
            var dt = new DataTable("Sobrecostos");
            // The same command object is reused with new text once the ALTER has run.
            cmd.CommandText = QUERY_HP;
            var reader = cmd.ExecuteReader();
            // DataTable.Load reads the reader to its end, so all HP rows are in memory before any
            // insert runs.
            dt.Load(reader);

            var sobrecostos = new List<Sobrecosto>();
            // With no HP there are no preset values, so every HP row is saved.
            var valoresQuemados = false;
            foreach (DataRow row in dt.Rows)
            {
                var sobrecosto = new Sobrecosto();
                sobrecosto.Indirectos = Convert.ToString(row["SobrecostoIndirecto"]);
                sobrecosto.Financiamiento = Convert.ToString(row["SobrecostoFinanciamiento"]);
                sobrecosto.Utilidad = Convert.ToString(row["SobrecostoUtilidad"]);

                // When Hp is set, the flag is recomputed for each row. It is true only when all
                // three row values, compared as strings, equal Hp's Indirecto, Financiamiento and
                // Utilidad formatted by ToStringOrEmpty(""). Such rows are not saved.
                if(Hp != null)
                {
                    valoresQuemados = sobrecosto.Indirectos == Hp.Indirecto.ToStringOrEmpty("") &&
                        sobrecosto.Financiamiento == Hp.Financiamiento.ToStringOrEmpty("") &&
                        sobrecosto.Utilidad == Hp.Utilidad.ToStringOrEmpty("");
                }

                if(!valoresQuemados)
                    sobrecostos.Add(sobrecosto);
            }

            // Only rows that differ from Hp reach the insert; an empty list inserts nothing and
            // the method still returns true.
            SaveSobrecostosHp(sobrecostos);

            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool UpdateSobrecostosRenglones()
        {
            // The link column must exist before SaveSobrecostosRenglones writes to it. It is
            // nullable because HP rows leave it empty.
            const string QUERY = @"
                ALTER TABLE [ModuloUno].[Sobrecosto] ADD
	                CatalogoGeneralDesgloseOid int null
                ";

            var cmd = UniqueConn.CreateCommand(QUERY);
            cmd.ExecuteNonQuery();

            const string QUERY_RENGLONES = @"
                SELECT
                   Oid,
                    SobrecostoIndirecto,
                    SobrecostoFinanciamiento,
                    SobrecostoUtilidad
                FROM ModuloUno.CatalogoGeneralDesglose
            ";
            cmd.CommandText = QUERY_RENGLONES;
            var dt = new DataTable("Sobrecostos");
            var reader = cmd.ExecuteReader();
            dt.Load(reader);

            var sobrecostos = new List<Sobrecosto>();
            // Unlike the HP path, every breakdown row is copied without any comparison.
            foreach (DataRow row in dt.Rows)
            {
                var sobrecosto = new Sobrecosto();
                // The breakdown row's Oid becomes the link from the new Sobrecosto row back to it.
                sobrecosto.CatalogoGeneralDesgloseOid = Convert.ToInt32(row["Oid"]);
                sobrecosto.Indirectos = Convert.ToString(row["SobrecostoIndirecto"]);
                sobrecosto.Financiamiento = Convert.ToString(row["SobrecostoFinanciamiento"]);
                sobrecosto.Utilidad = Convert.ToString(row["SobrecostoUtilidad"]);
                sobrecostos.Add(sobrecosto);
            }

            SaveSobrecostosRenglones(sobrecostos);

            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SaveSobrecostosHp(IEnumerable<Sobrecosto> sobrecostos)
        {
            // HP rows are inserted with TipoSobrecosto GENERAL HP, Autorizado false and no
            // CatalogoGeneralDesgloseOid.
            const string INSERT = "INSERT INTO [ModuloUno].[Sobrecosto] ([TipoSobrecosto], [Autorizado], [IndirectoOriginal], [FinanciamientoOriginal], [UtilidadOriginal]) VALUES (@TipoSobrecosto, @Autorizado, @IndirectoOriginal, @FinanciamientoOriginal, @UtilidadOriginal);";
            foreach (var item in sobrecostos)
            {
                // A new command for each row keeps parameters from piling up across iterations.
                var cmd = UniqueConn.CreateCommand(INSERT);

                // A NULL column read through Convert.ToString arrives as an empty string.
                // Replacing it with "0" keeps Convert.ToDecimal from throwing: NULL becomes "",
                // then "0", then 0.
                if(string.IsNullOrEmpty(item.Indirectos))
                    item.Indirectos = "0";
                if(string.IsNullOrEmpty(item.Financiamiento))
                    item.Financiamiento = "0";
                if(string.IsNullOrEmpty(item.Utilidad))
                    item.Utilidad = "0";

                cmd.Parameters.AddWithValue("@TipoSobrecosto", "GENERAL HP");
                cmd.Parameters.AddWithValue("@Autorizado", false);
                // Each value is parsed from its text back to decimal and passed through
                // Redondear(7) before it is stored in the Original columns.
                cmd.Parameters.AddWithValue("@IndirectoOriginal", Convert.ToDecimal(item.Indirectos).Redondear(7));
                cmd.Parameters.AddWithValue("@FinanciamientoOriginal", Convert.ToDecimal(item.Financiamiento).Redondear(7));
                cmd.Parameters.AddWithValue("@UtilidadOriginal", Convert.ToDecimal(item.Utilidad).Redondear(7));

                cmd.ExecuteNonQuery();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SaveSobrecostosRenglones(IEnumerable<Sobrecosto> sobrecostos)
        {
            const string INSERT = "INSERT INTO [ModuloUno].[Sobrecosto] ([TipoSobrecosto], [Autorizado], [CatalogoGeneralDesgloseOid], [IndirectoOriginal], [FinanciamientoOriginal], [UtilidadOriginal]) VALUES (@TipoSobrecosto, @Autorizado, @CatalogoGeneralDesglose, @IndirectoOriginal, @FinanciamientoOriginal, @UtilidadOriginal);";
            foreach (var item in sobrecostos)
            {
                var cmd = UniqueConn.CreateCommand(INSERT);

                if(string.IsNullOrEmpty(item.Indirectos))
                    item.Indirectos = "0";
                if(string.IsNullOrEmpty(item.Financiamiento))
                    item.Financiamiento = "0";
                if(string.IsNullOrEmpty(item.Utilidad))
                    item.Utilidad = "0";

                // Breakdown rows are stored as RENGLONES with Autorizado true, unlike the HP rows,
                // and each carries its breakdown Oid.
                cmd.Parameters.AddWithValue("@TipoSobrecosto", "RENGLONES");
                cmd.Parameters.AddWithValue("@Autorizado", true);
                cmd.Parameters.AddWithValue("@CatalogoGeneralDesglose", item.CatalogoGeneralDesgloseOid);
                cmd.Parameters.AddWithValue("@IndirectoOriginal", Convert.ToDecimal(item.Indirectos).Redondear(7));
                cmd.Parameters.AddWithValue("@FinanciamientoOriginal", Convert.ToDecimal(item.Financiamiento).Redondear(7));
                cmd.Parameters.AddWithValue("@UtilidadOriginal", Convert.ToDecimal(item.Utilidad).Redondear(7));

                cmd.ExecuteNonQuery();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DropColumnsOldSobrecostos()
        {
            // For each of the three columns, the script finds its default constraint in
            // sys.default_constraints and drops it by name through a dynamic EXEC. SQL Server will
            // not drop a column that still has a default bound to it, so the columns are dropped
            // only after that.
            var QUERY_RENGLONES = @"
                DECLARE @ConstraintName NVARCHAR(200)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.CatalogoGeneralDesglose')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoIndirecto'
                                      AND object_id = OBJECT_ID(N'ModuloUno.CatalogoGeneralDesglose'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.CatalogoGeneralDesglose DROP CONSTRAINT ' + @ConstraintName)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.CatalogoGeneralDesglose')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoFinanciamiento'
                                      AND object_id = OBJECT_ID(N'ModuloUno.CatalogoGeneralDesglose'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.CatalogoGeneralDesglose DROP CONSTRAINT ' + @ConstraintName)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.CatalogoGeneralDesglose')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoUtilidad'
                                      AND object_id = OBJECT_ID(N'ModuloUno.CatalogoGeneralDesglose'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.CatalogoGeneralDesglose DROP CONSTRAINT ' + @ConstraintName)


                ALTER TABLE [ModuloUno].[CatalogoGeneralDesglose] DROP COLUMN SobrecostoIndirecto;
                ALTER TABLE [ModuloUno].[CatalogoGeneralDesglose] DROP COLUMN SobrecostoFinanciamiento;
                ALTER TABLE [ModuloUno].[CatalogoGeneralDesglose] DROP COLUMN SobrecostoUtilidad
            ";

            // The same sequence of dropping constraints and then columns, applied to
            // ConfigHpInsumo.
            const string QUERY_HP = @"

                DECLARE @ConstraintName NVARCHAR(200)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.ConfigHpInsumo')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoIndirecto'
                                      AND object_id = OBJECT_ID(N'ModuloUno.ConfigHpInsumo'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.ConfigHpInsumo DROP CONSTRAINT ' + @ConstraintName)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.ConfigHpInsumo')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoFinanciamiento'
                                      AND object_id = OBJECT_ID(N'ModuloUno.ConfigHpInsumo'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.ConfigHpInsumo DROP CONSTRAINT ' + @ConstraintName)

                SELECT @ConstraintName = Name FROM SYS.DEFAULT_CONSTRAINTS
                  WHERE PARENT_OBJECT_ID = OBJECT_ID('ModuloUno.ConfigHpInsumo')
                  AND PARENT_COLUMN_ID = (SELECT column_id FROM sys.columns
                                      WHERE NAME = N'SobrecostoUtilidad'
                                      AND object_id = OBJECT_ID(N'ModuloUno.ConfigHpInsumo'))
                IF @ConstraintName IS NOT NULL
                    EXEC('ALTER TABLE ModuloUno.ConfigHpInsumo DROP CONSTRAINT ' + @ConstraintName)


                ALTER TABLE [ModuloUno].[ConfigHpInsumo] DROP COLUMN SobrecostoIndirecto;
                ALTER TABLE [ModuloUno].[ConfigHpInsumo] DROP COLUMN SobrecostoFinanciamiento;
                ALTER TABLE [ModuloUno].[ConfigHpInsumo] DROP COLUMN SobrecostoUtilidad
            ";

            // The breakdown table is handled first, then the HP table, on one command whose text
            // is swapped. If the first batch throws, the second does not run.
            var cmd = UniqueConn.CreateCommand(QUERY_RENGLONES);
            cmd.ExecuteNonQuery();

            cmd.CommandText = QUERY_HP;
            cmd.ExecuteNonQuery();
        }
    }

}
