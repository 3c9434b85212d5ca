// Stand-in for Microsoft DAO (DAO.DBEngine / DAO.Database), the Access (Jet) engine. Access files are not used here
// (the data lives in MariaDB) and no Jet engine exists on this system, so this is a plain stand-in: opening a file
// that is not there fails, and changing a database password is refused.
using System.IO;
using System.Runtime.InteropServices;

namespace DAO
{
    public class Database
    {
        internal Database(string name) { Name = name; }
        public string Name { get; }
        public void NewPassword(string oldPassword, string newPassword) => throw new COMException("The Access database engine is not available");
        public void Close() { }
    }
    [ProgId("DAO.DBEngine.36")]
    public class DBEngine
    {
        public Database OpenDatabase(string name, object options = null, object readOnly = null, object connect = null)
        {
            if (!File.Exists(name)) throw new COMException("Could not find file '" + name + "'.");
            return new Database(name);
        }
    }
}
