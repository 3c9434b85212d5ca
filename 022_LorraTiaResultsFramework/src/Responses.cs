/*
 * Holds the result data for each kind of operation. ApiResponse carries the outcome, messages and
 * error code shared by all responses, and each subclass adds one operation's result: the records
 * read, rows added, modified or deleted, a count, or which operations are permitted. They are
 * plain property bags with no behavior.
 */
using System.Collections.Generic;
using System.Reflection.Emit;
using System.Linq.Expressions;

namespace LorraTia.Results.Framework
{
  public class ApiResponse {

    public bool success { get { return _success; } set { _success = value; } }
    public string devMessage { get { return _devMessage; } set { _devMessage = value; } }
    public string usrMessage { get { return _usrMessage; } set { _usrMessage = value; } }
    public int userCode { get { return _userCode; } set { _userCode = value; } }
    public ApiError errorCode { get { return _errorCode; } set { _errorCode = value; } }
    public bool readOnly { get { return _readOnly; } set { _readOnly = value; } }

    /// <summary>
    /// A new response reports success unless success is set to false.
    /// </summary>
    private bool _success = true;
    private string _devMessage;
    private string _usrMessage;
    private int _userCode;
    private ApiError _errorCode;
    private bool _readOnly;

  }

  public class ReadResponse : ApiResponse {
    public List<Dictionary<string,object>> records { get { return _records; } set { _records = value; } }
    /// <summary>
    /// Set separately from records; nothing here keeps it equal to records.Count.
    /// </summary>
    public int recordCount { get { return _recordCount; } set { _recordCount = value; } }

    private List<Dictionary<string, object>> _records;
    private int _recordCount;
  }

  public class CreateResponse : ApiResponse {
    public int rowsAdded { get { return _rowsAdded; } set { _rowsAdded = value; } }
    /// <summary>
    /// The primary key is held as a string, whatever its column type.
    /// </summary>
    public string primaryKey { get { return _primaryKey; } set { _primaryKey = value; } }
    /// <summary>
    /// Maps strings to string messages and stays null unless it is assigned.
    /// </summary>
    public Dictionary<string, string> fieldErrors { get { return _fieldErrors; } set { _fieldErrors = value; } }

    private int _rowsAdded;
    private string _primaryKey;
    private Dictionary<string, string> _fieldErrors;
  }

  public class UpdateResponse : ApiResponse {
    public int rowsModified { get { return _rowsModified; } set { _rowsModified = value; } }
    public Dictionary<string, string> fieldErrors { get { return _fieldErrors; } set { _fieldErrors = value; } }

    private int _rowsModified;
    private Dictionary<string, string> _fieldErrors;
  }

  public class DeleteResponse : ApiResponse {
    public int rowsDeleted { get { return _rowsDeleted; } set { _rowsDeleted = value; } }

    private int _rowsDeleted;
  }

  public class CountResponse : ApiResponse {
    public int count { get { return _count; } set { _count = value; } }

    private int _count;
  }

  public class OptionsResponse : ApiResponse {
    public bool canRead { get { return _canRead; } set { _canRead = value; } }
    public bool canCreate { get { return _canCreate; } set { _canCreate = value; } }
    public bool canUpdate { get { return _canUpdate; } set { _canUpdate = value; } }
    public bool canDelete { get { return _canDelete; } set { _canDelete = value; } }

    private bool _canRead;
    private bool _canCreate;
    private bool _canUpdate;
    private bool _canDelete;
  }
}
