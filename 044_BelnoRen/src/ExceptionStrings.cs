// The generated exceptions also name each namespace's message strings as a type of the namespace
// itself (BelnoRen.Server.ExceptionStrings); these are the nested classes that hold them.
namespace BelnoRen.Server { internal class ExceptionStrings : Server.ExceptionStrings { } }
namespace BelnoRen.Client { internal class ExceptionStrings : Client.ExceptionStrings { } }
namespace BelnoRen.Shared { internal class ExceptionStrings : Shared.ExceptionStrings { } }
