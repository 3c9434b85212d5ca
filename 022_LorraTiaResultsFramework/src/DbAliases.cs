// The framework's SQL Server types point at the MariaDB stand-in through MySqlConnector.
global using SqlConnection = MySqlConnector.MySqlConnection;
global using SqlCommand = MySqlConnector.MySqlCommand;
global using SqlDataReader = MySqlConnector.MySqlDataReader;
global using SqlException = MySqlConnector.MySqlException;
