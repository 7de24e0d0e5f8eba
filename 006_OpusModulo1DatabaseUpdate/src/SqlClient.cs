// The project database's server is PostgreSQL here (see the README): the SqlClient classes the steps name are
// Npgsql's, which talk to it. The steps' SQL stays as written.
global using SqlConnection = Npgsql.NpgsqlConnection;
global using SqlCommand = Npgsql.NpgsqlCommand;
global using SqlDataAdapter = Npgsql.NpgsqlDataAdapter;
global using SqlCommandBuilder = Npgsql.NpgsqlCommandBuilder;
global using SqlParameter = Npgsql.NpgsqlParameter;
