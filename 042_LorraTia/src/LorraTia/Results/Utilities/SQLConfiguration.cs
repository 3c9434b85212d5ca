/*
 * Collects SQL Server connection settings and builds two connection strings from them, one bound
 * to the chosen database and one to the server alone. Windows authentication decides whether the
 * credentials are included.
 */
namespace LorraTia.Results.Utilities
{
	public class SQLConfiguration
	{
		public string Server;
		public string Database;
		public string Username;
		public string Password;
		public bool WindowsAuth;

		/// <summary>
		/// Windows authentication turns MultipleActiveResultSets off, while a SQL login turns it
		/// on; true.ToString() yields "True".
		/// </summary>
		public string ConnectionString {
			get {
				if (WindowsAuth) {
					return "data source=" + Server + ";initial catalog=" + Database + ";persist security info=" + true.ToString () + 
						";Integrated Security=" + true.ToString () + ";MultipleActiveResultSets=" + false.ToString () + ";App=Results;";
				} else {
					return "data source=" + Server + ";initial catalog=" + Database + ";persist security info=" + true.ToString() + 
						";user id=" + Username + ";password=" + Password + ";MultipleActiveResultSets=" + true.ToString () + ";App=Results;";
				}
			}
		}

		/// <summary>
		/// Leaves out the initial catalog, so the connection opens on the server's default database
		/// for the login.
		/// </summary>
		public string GeneralConnectionString {
			get {
				if (WindowsAuth) {
					return "data source=" + Server + ";persist security info=" + true.ToString () +
					";Integrated Security=" + true.ToString () + ";MultipleActiveResultSets=" + true.ToString () + ";App=Results;";
				} else {
					return "data source=" + Server + ";persist security info=" + true.ToString () +
					";user id=" + Username + ";password=" + Password + ";MultipleActiveResultSets=" + true.ToString () + ";App=Results;";
				}
			}
		}
	}
}
