using System.Data;
using Npgsql;
using Opus.DataAccess;

namespace Opus.Presentation
{
    /// <summary>The panels of the presentation (table PresentationPanel).</summary>
    public static class PresentationPanel
    {
        public static class Info
        {
            public const string Table = "PresentationPanel";
        }
    }

    /// <summary>The controls of the panels (table PresentationControl).</summary>
    public static class PresentationControl
    {
        public static class Info
        {
            public const string Table = "PresentationControl";
            public const string Entity = "PresentationControl";

            public static class Fields
            {
                public const string Elemento = "Elemento";
                public const string Control = "Control";
                public const string Contenido = "Contenido";
                public const string Panel = "Panel";
            }
        }
    }

    /// <summary>The session of the open project.</summary>
    public static class Session
    {
        public static readonly SessionFacade Facade = new SessionFacade();
    }

    /// <summary>Saves entities of the open project's database.</summary>
    public class SessionFacade
    {
        /// <summary>Writes the added, changed and deleted rows of the table to the entity's table, by its key.</summary>
        public void Save(string entity, DataTable rows)
        {
            using (var connection = (NpgsqlConnection)ConnectionManager.GetConnection())
            using (var adapter = new NpgsqlDataAdapter("SELECT * FROM " + entity, connection))
            using (new NpgsqlCommandBuilder(adapter))
                adapter.Update(rows);
        }
    }
}
