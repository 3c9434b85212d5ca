namespace BelnoRen
{
  using System;
  using System.Runtime.Serialization;
  using System.Diagnostics;
  using System.Configuration.Install;
  
#region class ObjectNotFound
  /// <summary>
	/// Native HRESULT: 0xE100000C
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class ObjectNotFound : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ObjectNotFound( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ObjectNotFound(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ObjectNotFound( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      // The HResult is set before the help link because the next line reads HResult back to build
      // the link. Swapping the two lines would build the link from the value the base Exception
      // gave, not from this error's code. This private constructor only sets fields and never
      // writes an event. So an instance made through Create, which passes any hResult it is given,
      // reaches the event log only if its caller logs it.
      HResult = hResult;
      // The help link is built from the numeric code and the full type name. Renaming or moving
      // the class changes every link it produces, even when the code stays the same.
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public ObjectNotFound() : this(null, -520093684, General.ExceptionStrings.ObjectNotFound) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public ObjectNotFound(Exception innerException) : this(innerException, -520093684, General.ExceptionStrings.ObjectNotFound) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      // There are no insert strings because this constructor takes no state. The event text must
      // therefore need no placeholders.
      string[] args = new string[]
            {
            };
      // Event id 1090519052 is 0x4100000C. Its low bits match the HRESULT 0xE100000C, but the top
      // byte 0x41 marks an informational entry. That agrees with EventLogEntryType.Information
      // here, where every other type in this file logs as Error. The empty args array means the
      // event carries no insert strings.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Information, 1090519052L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // The error is constructed only when the condition fails. Construction also writes an event
      // log entry, so a passing check costs neither an allocation nor a log write.
      if (!condition) throw new ObjectNotFound();
    }
  }
#endregion

#region class ServiceAlreadyExistsException
  /// <summary>
	/// Native HRESULT: 0xE100000D
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class ServiceAlreadyExistsException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ServiceAlreadyExistsException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ServiceAlreadyExistsException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ServiceAlreadyExistsException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public ServiceAlreadyExistsException(Object _0, Exception innerException = null) : this(innerException, -520093683, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.ServiceAlreadyExistsException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      // The argument is formatted with "{0}" through SafeFormat, so the event gets the same text
      // the message used. A null argument still produces one entry, which keeps the insert string
      // count fixed at one.
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238002701 is 0xC100000D. It shares its low bits with the HRESULT 0xE100000D, and
      // the top byte 0xC1 marks an error entry. A new error kind needs both numbers kept in step
      // by hand.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002701L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // A failed check raises the error carrying the given value. When the check passes, the value
      // is never formatted.
      if (!condition) throw new ServiceAlreadyExistsException(_0);
    }
  }
#endregion

#region class ServiceDoesNotExistException
  /// <summary>
	/// Native HRESULT: 0xE100000E
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class ServiceDoesNotExistException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ServiceDoesNotExistException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ServiceDoesNotExistException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ServiceDoesNotExistException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public ServiceDoesNotExistException(Object _0, Exception innerException = null) : this(innerException, -520093682, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.ServiceDoesNotExistException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238002702 is 0xC100000E, the error-severity twin of HRESULT 0xE100000E.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002702L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new ServiceDoesNotExistException(_0);
    }
  }
#endregion

#region class VaultAlreadyExistsException
  /// <summary>
	/// Native HRESULT: 0xE100000F
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class VaultAlreadyExistsException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal VaultAlreadyExistsException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new VaultAlreadyExistsException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private VaultAlreadyExistsException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public VaultAlreadyExistsException() : this(null, -520093681, General.ExceptionStrings.VaultAlreadyExistsException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public VaultAlreadyExistsException(Exception innerException) : this(innerException, -520093681, General.ExceptionStrings.VaultAlreadyExistsException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002703 is 0xC100000F, the error-severity twin of HRESULT 0xE100000F. It has
      // no insert strings.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002703L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new VaultAlreadyExistsException();
    }
  }
#endregion

#region class WriteVersionConflictedException
  /// <summary>
	/// Native HRESULT: 0xE1000010
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class WriteVersionConflictedException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal WriteVersionConflictedException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new WriteVersionConflictedException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private WriteVersionConflictedException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>The ObjectIdentity parameter passed to the constructor.</summary>
    public Object ObjectIdentity
    {
      // The value is read from Data, which the state constructor fills. The parameterless
      // constructors never set it, so on those instances the property is null.
      get
      {
        // Both a missing key and a stored null give null, so callers cannot tell them apart.
        if (null != Data[@"ObjectIdentity"]) return Data[@"ObjectIdentity"];
        return null;
      }
    }

    /// <summary>The CurrentVersion parameter passed to the constructor.</summary>
    public UInt32 CurrentVersion
    {
      get
      {
        // The is-check guards the unboxing cast. When the key is missing, as with the
        // parameterless constructors, or when it holds some other type, the property returns 0
        // rather than throwing. A real version of 0 therefore looks the same as "not given".
        if (Data[@"CurrentVersion"] is UInt32) return (UInt32)Data[@"CurrentVersion"];
        return (UInt32)0;
      }
    }

    /// <summary>The ExistingVersion parameter passed to the constructor.</summary>
    public UInt32 ExistingVersion
    {
      get
      {
        // This uses the same guard as CurrentVersion. It falls back to 0 whenever the entry is
        // absent or not a UInt32.
        if (Data[@"ExistingVersion"] is UInt32) return (UInt32)Data[@"ExistingVersion"];
        return (UInt32)0;
      }
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public WriteVersionConflictedException() : this(null, -520093680, General.ExceptionStrings.WriteVersionConflictedException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public WriteVersionConflictedException(Exception innerException) : this(innerException, -520093680, General.ExceptionStrings.WriteVersionConflictedException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002704 is 0xC1000010, the error-severity twin of HRESULT 0xE1000010. It is
      // used only by the constructors that carry no state.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002704L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // This check carries no state. On failure, ObjectIdentity is null and both versions read as
      // 0.
      if (!condition) throw new WriteVersionConflictedException();
    }

    #region with Message and custom state parameters...
    /// <summary>Constructs the typed exception with custom state values.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public WriteVersionConflictedException(Object objectIdentity, UInt32 currentVersion, UInt32 existingVersion, Exception innerException = null) : this(innerException, -520093680, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.WriteVersionConflictedException_object_ObjectIdentity__uint_CurrentVersion__uint_ExistingVersion_, objectIdentity, currentVersion, existingVersion))
    { 
      // The state is stored in Data before WriteEvent runs. Data travels with the exception
      // through serialization, so the properties above can still read it after a round trip, where
      // plain fields added here would not be restored by the inherited serialization constructor.
      Data[@"ObjectIdentity"] = objectIdentity; 
      Data[@"CurrentVersion"] = currentVersion; 
      Data[@"ExistingVersion"] = existingVersion; 
      // This overload logs event 3238002714, which is 0xC100001A, with three insert strings. The
      // parameterless overloads log 0xC1000010 with none. Both share HRESULT 0xE1000010, so the
      // event id, not the HResult, tells the two message forms apart.
      WriteEvent(objectIdentity, currentVersion, existingVersion);
    }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object objectIdentity, UInt32 currentVersion, UInt32 existingVersion)
    {
      // Each value goes through the same "{0}" formatting, so a null identity becomes a string
      // here rather than leaving a gap in the array.
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", objectIdentity),
                General.ExceptionStrings.SafeFormat("{0}", currentVersion),
                General.ExceptionStrings.SafeFormat("{0}", existingVersion),
            };
      // The three insert strings are in the order identity, current version, existing version. The
      // event text's placeholders depend on that order, so reordering the args array changes what
      // the log shows.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002714L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object objectIdentity, UInt32 currentVersion, UInt32 existingVersion)
    {
      // The three values are stored in Data and logged only when the check fails, so a passing
      // check formats nothing.
      if (!condition) throw new WriteVersionConflictedException(objectIdentity, currentVersion, existingVersion);
    }
  }
#endregion

#region class UnknownException
  /// <summary>
	/// Native HRESULT: 0xE100FFFF
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class UnknownException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal UnknownException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new UnknownException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private UnknownException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      // Create can give this type any hResult, so an instance built that way may carry a code
      // other than 0xE100FFFF.
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public UnknownException(Object _0, Exception innerException = null) : this(innerException, -520028161, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.UnknownException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238068223 is 0xC100FFFF. It matches the HRESULT 0xE100FFFF, which sits at the
      // top of the low 16-bit range and apart from the sequential codes of the other types.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238068223L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // The value is formatted into the message only on failure.
      if (!condition) throw new UnknownException(_0);
    }
  }
#endregion

#region class InvalidBase32StringException
  /// <summary>
	/// Native HRESULT: 0xE1000012
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class InvalidBase32StringException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal InvalidBase32StringException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new InvalidBase32StringException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private InvalidBase32StringException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public InvalidBase32StringException(Object _0, Exception innerException = null) : this(innerException, -520093678, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.InvalidBase32StringException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238002706 is 0xC1000012, the error-severity twin of HRESULT 0xE1000012.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002706L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // The rejected value is formatted only when the check fails.
      if (!condition) throw new InvalidBase32StringException(_0);
    }
  }
#endregion

#region class InvalidVersionException
  /// <summary>
	/// Native HRESULT: 0xE1000013
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class InvalidVersionException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal InvalidVersionException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new InvalidVersionException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private InvalidVersionException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public InvalidVersionException(Object _0, Exception innerException = null) : this(innerException, -520093677, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.InvalidVersionException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238002707 is 0xC1000013, the error-severity twin of HRESULT 0xE1000013.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002707L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // The value is formatted and logged only on failure.
      if (!condition) throw new InvalidVersionException(_0);
    }
  }
#endregion

#region class QueueShutdownException
  /// <summary>
	/// Native HRESULT: 0xE1000014
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class QueueShutdownException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal QueueShutdownException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new QueueShutdownException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private QueueShutdownException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public QueueShutdownException() : this(null, -520093676, General.ExceptionStrings.QueueShutdownException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public QueueShutdownException(Exception innerException) : this(innerException, -520093676, General.ExceptionStrings.QueueShutdownException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002708 is 0xC1000014, the error-severity twin of HRESULT 0xE1000014. It has
      // no insert strings.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002708L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new QueueShutdownException();
    }
  }
#endregion

#region class UnknownArgumentException
  /// <summary>
	/// Native HRESULT: 0xE1000015
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class UnknownArgumentException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal UnknownArgumentException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new UnknownArgumentException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private UnknownArgumentException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    public UnknownArgumentException(Object _0, Exception innerException = null) : this(innerException, -520093675, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.UnknownArgumentException, _0)) { WriteEvent(_0); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0)
    {
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
            };
      // Event id 3238002709 is 0xC1000015, the error-severity twin of HRESULT 0xE1000015.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002709L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0)
    {
      // The value is formatted and logged only on failure.
      if (!condition) throw new UnknownArgumentException(_0);
    }
  }
#endregion

#region class ValueDoesNotExistException
  /// <summary>
	/// Native HRESULT: 0xE1000016
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class ValueDoesNotExistException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ValueDoesNotExistException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ValueDoesNotExistException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ValueDoesNotExistException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "1", Justification = "No distinction by null or non-empty.")]
    public ValueDoesNotExistException(Object _0, Object _1, Exception innerException = null) : this(innerException, -520093674, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.ValueDoesNotExistException, _0, _1)) { WriteEvent(_0, _1); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0, Object _1)
    {
      // Two insert strings, in the order the message receives them. The event text's placeholders
      // depend on that order.
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
                General.ExceptionStrings.SafeFormat("{0}", _1),
            };
      // Event id 3238002710 is 0xC1000016, the error-severity twin of HRESULT 0xE1000016.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002710L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0, Object _1)
    {
      // Both values are formatted only when the check fails.
      if (!condition) throw new ValueDoesNotExistException(_0, _1);
    }
  }
#endregion

#region class ValueNotEqualException
  /// <summary>
	/// Native HRESULT: 0xE1000017
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class ValueNotEqualException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ValueNotEqualException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ValueNotEqualException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ValueNotEqualException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "1", Justification = "No distinction by null or non-empty.")]
    public ValueNotEqualException(Object _0, Object _1, Exception innerException = null) : this(innerException, -520093673, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.ValueNotEqualException, _0, _1)) { WriteEvent(_0, _1); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0, Object _1)
    {
      // The two values keep their argument order so the log reads like the message.
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
                General.ExceptionStrings.SafeFormat("{0}", _1),
            };
      // Event id 3238002711 is 0xC1000017, the error-severity twin of HRESULT 0xE1000017.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002711L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0, Object _1)
    {
      // Both values are formatted only when the check fails.
      if (!condition) throw new ValueNotEqualException(_0, _1);
    }
  }
#endregion

#region class ValueNotSpecifiedException
  /// <summary>
	/// Native HRESULT: 0xE1000018
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class ValueNotSpecifiedException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal ValueNotSpecifiedException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new ValueNotSpecifiedException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private ValueNotSpecifiedException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public ValueNotSpecifiedException() : this(null, -520093672, General.ExceptionStrings.ValueNotSpecifiedException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public ValueNotSpecifiedException(Exception innerException) : this(innerException, -520093672, General.ExceptionStrings.ValueNotSpecifiedException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002712 is 0xC1000018, the error-severity twin of HRESULT 0xE1000018. It has
      // no insert strings.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002712L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new ValueNotSpecifiedException();
    }
  }
#endregion

#region class LoadException
  /// <summary>
	/// Native HRESULT: 0xE1000019
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed partial class LoadException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal LoadException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new LoadException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private LoadException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "1", Justification = "No distinction by null or non-empty.")]
    public LoadException(Object _0, Object _1, Exception innerException = null) : this(innerException, -520093671, General.ExceptionStrings.SafeFormat(General.ExceptionStrings.LoadException, _0, _1)) { WriteEvent(_0, _1); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent(Object _0, Object _1)
    {
      // Two insert strings, in argument order, each formatted with "{0}" so a null still fills its
      // slot.
      string[] args = new string[]
            {
                General.ExceptionStrings.SafeFormat("{0}", _0),
                General.ExceptionStrings.SafeFormat("{0}", _1),
            };
      // Event id 3238002713 is 0xC1000019, the error-severity twin of HRESULT 0xE1000019.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002713L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition, Object _0, Object _1)
    {
      // Both values are formatted only on failure.
      if (!condition) throw new LoadException(_0, _1);
    }
  }
#endregion

#region class SdkInitializationFailedException
  /// <summary>
	/// Native HRESULT: 0xE1000024
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class SdkInitializationFailedException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal SdkInitializationFailedException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new SdkInitializationFailedException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private SdkInitializationFailedException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public SdkInitializationFailedException() : this(null, -520093660, General.ExceptionStrings.SdkInitializationFailedException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public SdkInitializationFailedException(Exception innerException) : this(innerException, -520093660, General.ExceptionStrings.SdkInitializationFailedException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002724 is 0xC1000024, the error-severity twin of HRESULT 0xE1000024. The low
      // value 0x24 jumps past the 0x19 of LoadException, so codes are not contiguous across the
      // file.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002724L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new SdkInitializationFailedException();
    }
  }
#endregion

#region class InvalidSdkClientIdException
  /// <summary>
	/// Native HRESULT: 0xE1000025
	/// </summary>
    [Serializable, DebuggerStepThrough, System.Diagnostics.DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
  public sealed class InvalidSdkClientIdException : BelnoRenException
  {
    #region Constructors and Factory...
    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    internal InvalidSdkClientIdException( SerializationInfo info, StreamingContext context ) : base(info, context) { }
    /// <summary>Called by ExceptionDescriber.Throw to create the instance with HResult.</summary>
    static internal Exception Create(int hResult, String message) { return new InvalidSdkClientIdException(null, hResult, message); }

    /// <summary>Serializable members must call this constructor before calling the base.</summary>
    private InvalidSdkClientIdException( Exception innerException, int hResult, String message ) : base(message, innerException)
    {
      HResult = hResult;
      HelpLink = General.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
    }

    /// <summary>Constructs the typed exception with default message.</summary>
    public InvalidSdkClientIdException() : this(null, -520093659, General.ExceptionStrings.InvalidSdkClientIdException) { WriteEvent(); }
    
    /// <summary>Constructs the typed exception with default message.</summary>
    /// <param name='innerException'>Inner exception, if any or null.</param>
    public InvalidSdkClientIdException(Exception innerException) : this(innerException, -520093659, General.ExceptionStrings.InvalidSdkClientIdException) { WriteEvent(); }
    #endregion
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:ValidateArgumentsOfPublicMethods", MessageId = "0", Justification = "No distinction by null or non-empty.")]
    private void WriteEvent()
    {
      string[] args = new string[]
            {
            };
      // Event id 3238002725 is 0xC1000025, the error-severity twin of HRESULT 0xE1000025.
      General.WriteEvent(General.EventLogName, General.EventSourceName, General.EventCategoryId, EventLogEntryType.Error, 3238002725L, args, this);
    }

    /// <summary>Allows for not constructing the exception unless the condition is false.</summary>
    /// <param name='condition'>If the condition is false, the exception will be thrown.</param>
    public static void Assert(bool condition)
    {
      // Nothing is built or logged unless the condition is false.
      if (!condition) throw new InvalidSdkClientIdException();
    }
  }
#endregion
}
