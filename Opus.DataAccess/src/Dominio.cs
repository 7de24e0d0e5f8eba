using System.Data;
using Npgsql;

namespace Opus.DataAccess
{
    /// <summary>The kinds of database server a registered server is.</summary>
    public enum TipoServidorBD
    {
        SQLServer_2008
    }

    /// <summary>A database connection registered in the domain's database (table OPSConexionBD).</summary>
    public class DBConection
    {
        public string Nombre { get; set; }
        public string Server { get; set; }
        public string DBName { get; set; }
        public string Expres { get; set; }
        public string UserSQL { get; set; }
        public string PasswordSQL { get; set; }
        public string UserNT { get; set; }
        public bool ServerSql { get; set; }
        public bool IsDefaultGlobal { get; set; }

        public void Save()
        {
            Dominio.Insertar("INSERT INTO OPSConexionBD (Nombre, Server, DBName, Expres, UserSQL, PasswordSQL, UserNT, ServerSql, IsDefaultGlobal) " +
                "VALUES (@Nombre, @Server, @DBName, @Expres, @UserSQL, @PasswordSQL, @UserNT, @ServerSql, @IsDefaultGlobal)",
                ("Nombre", Nombre), ("Server", Server), ("DBName", DBName), ("Expres", Expres), ("UserSQL", UserSQL),
                ("PasswordSQL", PasswordSQL), ("UserNT", UserNT), ("ServerSql", ServerSql), ("IsDefaultGlobal", IsDefaultGlobal));
        }
    }

    /// <summary>A database server registered in the domain's database (table OPSServidorBD).</summary>
    public class ServidorBD
    {
        public string Descripcion { get; set; }
        public string Direccion { get; set; }
        public int Puerto { get; set; }
        public string Instancia { get; set; }
        public string Parametros { get; set; }
        public string Usuario { get; set; }
        public string Password { get; set; }
        public bool EsNombreServicio { get; set; }
        public TipoServidorBD TipoServidorBD { get; set; }

        public void Save()
        {
            Dominio.Insertar("INSERT INTO OPSServidorBD (Descripcion, Direccion, Puerto, Instancia, Parametros, Usuario, Password, EsNombreServicio, TipoServidorBD) " +
                "VALUES (@Descripcion, @Direccion, @Puerto, @Instancia, @Parametros, @Usuario, @Password, @EsNombreServicio, @TipoServidorBD)",
                ("Descripcion", Descripcion), ("Direccion", Direccion), ("Puerto", Puerto), ("Instancia", Instancia),
                ("Parametros", Parametros), ("Usuario", Usuario), ("Password", Password), ("EsNombreServicio", EsNombreServicio),
                ("TipoServidorBD", (int)TipoServidorBD));
        }
    }

    /// <summary>The map of an entity to its database object, in the domain's database (table OPSGeneroMapa).</summary>
    public class GeneroMapa
    {
        public string Name { get; set; }
        public string DatabaseObjectName { get; set; }

        public void Save()
        {
            Dominio.Insertar("INSERT INTO OPSGeneroMapa (name, database_object_name) VALUES (@name, @database_object_name)",
                ("name", Name), ("database_object_name", DatabaseObjectName));
        }
    }

    /// <summary>The domain's database: the connection "DominioBD" of the application's configuration.</summary>
    internal static class Dominio
    {
        internal static void Insertar(string sql, params (string Nombre, object Valor)[] valores)
        {
            using (var factory = DataAccessFactory.GetFactory("DominioBD"))
            using (var connection = (NpgsqlConnection)factory.CreateDataBaseManager().CreateConnection())
            using (var command = new NpgsqlCommand(sql, connection))
            {
                connection.Open();
                foreach (var valor in valores)
                    command.Parameters.AddWithValue(valor.Nombre, valor.Valor ?? System.DBNull.Value);
                command.ExecuteNonQuery();
            }
        }
    }
}
