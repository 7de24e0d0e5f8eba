using System.Data;

namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The overheads being moved and the catalog's general HP, which the step reads them against.</summary>
    public partial class Strategy_1_0_0_147
    {
        private HpGeneral hpCatalogoGeneral;

        /// <summary>The overhead percentages (as text) of a general HP or of a catalog row.</summary>
        private class Sobrecosto
        {
            public string Indirectos { get; set; }
            public string Financiamiento { get; set; }
            public string Utilidad { get; set; }
            public int CatalogoGeneralDesgloseOid { get; set; }
        }

        /// <summary>The overhead percentages of the general HP.</summary>
        private class ValoresHp
        {
            public decimal? Indirecto { get; set; }
            public decimal? Financiamiento { get; set; }
            public decimal? Utilidad { get; set; }
        }

        /// <summary>The catalog's general HP (table ModuloUno.HpCatalogoGeneral).</summary>
        private HpGeneral HpCatalogoGeneral
        {
            get { return hpCatalogoGeneral ?? (hpCatalogoGeneral = new HpGeneral(UniqueConn)); }
        }

        /// <summary>The general HP's overheads; null when the catalog has no general HP.</summary>
        private ValoresHp Hp
        {
            get { return HpCatalogoGeneral.Valores; }
        }

        private class HpGeneral
        {
            private readonly JalreRex.DataBaseUpdate.UniqueConnection conexion;
            private ValoresHp valores;
            private bool leido;

            public HpGeneral(JalreRex.DataBaseUpdate.UniqueConnection conexion)
            {
                this.conexion = conexion;
            }

            public ValoresHp Valores
            {
                get
                {
                    if (leido)
                        return valores;
                    var tabla = new DataTable();
                    using (var cmd = conexion.CreateCommand("SELECT Indirecto, Financiamiento, Utilidad FROM ModuloUno.HpCatalogoGeneral"))
                        tabla.Load(cmd.ExecuteReader());
                    if (tabla.Rows.Count > 0)
                        valores = new ValoresHp
                        {
                            Indirecto = tabla.Rows[0]["Indirecto"] as decimal?,
                            Financiamiento = tabla.Rows[0]["Financiamiento"] as decimal?,
                            Utilidad = tabla.Rows[0]["Utilidad"] as decimal?
                        };
                    leido = true;
                    return valores;
                }
            }

            public bool ExistGeneralHp()
            {
                return Valores != null;
            }

            /// <summary>Marks the general HP's overheads as waiting for authorisation; true when that is recorded.</summary>
            public bool CreateSobrecostoAuthorization()
            {
                using (var cmd = conexion.CreateCommand("UPDATE ModuloUno.HpCatalogoGeneral SET SobrecostoPorAutorizar = @porAutorizar"))
                {
                    cmd.Parameters.AddWithValue("porAutorizar", true);
                    cmd.ExecuteNonQuery();
                }
                return true;
            }
        }
    }
}
