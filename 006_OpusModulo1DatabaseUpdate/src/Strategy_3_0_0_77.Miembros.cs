using System.Data;

namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The columns of the activities' circuits and the numbering of their links.</summary>
    public partial class Strategy_3_0_0_77
    {
        private const string Circuito = "Circuito";
        private const string Rel_ActividadesObraAvanceFisico_Circuitos = "Rel_ActividadesObraAvanceFisico_Circuitos";
        private const string ActividadObraAvanceFisico = "ActividadObraAvanceFisico";
        private const string Consecutivo = "Consecutivo";

        /// <summary>Numbers the rows of the query 1, 2, 3... in their order (column Consecutivo) and writes them to the table.</summary>
        private void AsignarConsecutivos(string consulta, string tabla)
        {
            var renglones = GetCustomDataTable(consulta, tabla);
            for (int i = 0; i < renglones.Rows.Count; i++)
                renglones.Rows[i][Consecutivo] = i + 1;
            var adapter = GetDataAdapter(tabla);
            var commandBuilder = new SqlCommandBuilder(adapter);
            adapter.Update(renglones);
        }
    }
}
