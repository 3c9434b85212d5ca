namespace BelnoRen.Client
{
	/// <summary>
    /// <b>Value: </b>-519831544
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_InvalidUserNameOrPasswordException : BelnoRenException
	{
		internal ELTABEX_InvalidUserNameOrPasswordException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_InvalidUserNameOrPasswordException(null, hResult, message);
		}
		ELTABEX_InvalidUserNameOrPasswordException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_InvalidUserNameOrPasswordException()
			: this(null, -519831544, SDK10.ExceptionStrings.ELTABEX_InvalidUserNameOrPasswordException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_InvalidUserNameOrPasswordException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_InvalidUserNameOrPasswordException(System.Exception innerException)
			: this(innerException, -519831544, SDK10.ExceptionStrings.ELTABEX_InvalidUserNameOrPasswordException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264840,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_InvalidUserNameOrPasswordException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_InvalidUserNameOrPasswordException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831543
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_CompanyAccessDeniedException : BelnoRenException
	{
		internal ELTABEX_CompanyAccessDeniedException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_CompanyAccessDeniedException(null, hResult, message);
		}
		ELTABEX_CompanyAccessDeniedException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_CompanyAccessDeniedException()
			: this(null, -519831543, SDK10.ExceptionStrings.ELTABEX_CompanyAccessDeniedException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_CompanyAccessDeniedException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_CompanyAccessDeniedException(System.Exception innerException)
			: this(innerException, -519831543, SDK10.ExceptionStrings.ELTABEX_CompanyAccessDeniedException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264841,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_CompanyAccessDeniedException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_CompanyAccessDeniedException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831542
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed partial class ELTABEX_ErrorSavingDocumentInformationException : BelnoRenException
	{
		internal ELTABEX_ErrorSavingDocumentInformationException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_ErrorSavingDocumentInformationException(null, hResult, message);
		}
		ELTABEX_ErrorSavingDocumentInformationException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_ErrorSavingDocumentInformationException()
			: this(null, -519831542, SDK10.ExceptionStrings.ELTABEX_ErrorSavingDocumentInformationException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_ErrorSavingDocumentInformationException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_ErrorSavingDocumentInformationException(System.Exception innerException)
			: this(innerException, -519831542, SDK10.ExceptionStrings.ELTABEX_ErrorSavingDocumentInformationException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264842,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_ErrorSavingDocumentInformationException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_ErrorSavingDocumentInformationException();
		}

		public ELTABEX_ErrorSavingDocumentInformationException(string message,
			System.Exception innerException = null) : this(innerException, -519831542, SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_ErrorSavingDocumentInformationException_string_message_, message)) 
		{ 
			WriteEvent(message);
		}

		void WriteEvent(string message)
		{
			string[] args;
			args = new string[] {
				  SDK10.ExceptionStrings.SafeFormat("{0}", message)};
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264843,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_ErrorSavingDocumentInformationException if the condition is false.
		/// </summary>
		public static void Assert(bool condition, string message)
		{
			if (!condition)
				throw new ELTABEX_ErrorSavingDocumentInformationException(message);
		}

	}

	/// <summary>
    /// <b>Value: </b>-519831540
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed partial class ELTABEX_MaintenanceWindowException : BelnoRenException
	{
		internal ELTABEX_MaintenanceWindowException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_MaintenanceWindowException(null, hResult, message);
		}
		ELTABEX_MaintenanceWindowException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_MaintenanceWindowException(object _0,
			System.Exception innerException = null) : this(innerException, -519831540, SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_MaintenanceWindowException, _0)) 
		{ 
			WriteEvent(_0);
		}

		void WriteEvent(object _0)
		{
			string[] args;
			args = new string[] {
				  SDK10.ExceptionStrings.SafeFormat("{0}", _0)};
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264844,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_MaintenanceWindowException if the condition is false.
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ELTABEX_MaintenanceWindowException(_0);
		}

	}

	/// <summary>
    /// <b>Value: </b>-519831539
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed partial class ELTABEX_InvalidDocumentAttributesException : BelnoRenException
	{
		internal ELTABEX_InvalidDocumentAttributesException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_InvalidDocumentAttributesException(null, hResult, message);
		}
		ELTABEX_InvalidDocumentAttributesException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_InvalidDocumentAttributesException(object _0,
			System.Exception innerException = null) : this(innerException, -519831539, SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_InvalidDocumentAttributesException, _0)) 
		{ 
			WriteEvent(_0);
		}

		void WriteEvent(object _0)
		{
			string[] args;
			args = new string[] {
				  SDK10.ExceptionStrings.SafeFormat("{0}", _0)};
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264845,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_InvalidDocumentAttributesException if the condition is false.
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ELTABEX_InvalidDocumentAttributesException(_0);
		}

	}

	/// <summary>
    /// <b>Value: </b>-519831538
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed partial class ELTABEX_ErrorUploadingDocumentException : BelnoRenException
	{
		internal ELTABEX_ErrorUploadingDocumentException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_ErrorUploadingDocumentException(null, hResult, message);
		}
		ELTABEX_ErrorUploadingDocumentException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_ErrorUploadingDocumentException(object _0,
			System.Exception innerException = null) : this(innerException, -519831538, SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_ErrorUploadingDocumentException, _0)) 
		{ 
			WriteEvent(_0);
		}

		void WriteEvent(object _0)
		{
			string[] args;
			args = new string[] {
				  SDK10.ExceptionStrings.SafeFormat("{0}", _0)};
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264846,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_ErrorUploadingDocumentException if the condition is false.
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ELTABEX_ErrorUploadingDocumentException(_0);
		}

	}

	/// <summary>
    /// <b>Value: </b>-519831537
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_BlankTransactionIdException : BelnoRenException
	{
		internal ELTABEX_BlankTransactionIdException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_BlankTransactionIdException(null, hResult, message);
		}
		ELTABEX_BlankTransactionIdException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_BlankTransactionIdException()
			: this(null, -519831537, SDK10.ExceptionStrings.ELTABEX_BlankTransactionIdException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_BlankTransactionIdException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_BlankTransactionIdException(System.Exception innerException)
			: this(innerException, -519831537, SDK10.ExceptionStrings.ELTABEX_BlankTransactionIdException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264847,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_BlankTransactionIdException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_BlankTransactionIdException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831536
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_BlankTransactionTypeException : BelnoRenException
	{
		internal ELTABEX_BlankTransactionTypeException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_BlankTransactionTypeException(null, hResult, message);
		}
		ELTABEX_BlankTransactionTypeException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_BlankTransactionTypeException()
			: this(null, -519831536, SDK10.ExceptionStrings.ELTABEX_BlankTransactionTypeException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_BlankTransactionTypeException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_BlankTransactionTypeException(System.Exception innerException)
			: this(innerException, -519831536, SDK10.ExceptionStrings.ELTABEX_BlankTransactionTypeException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264848,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_BlankTransactionTypeException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_BlankTransactionTypeException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831535
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_CompanyNotRegisterException : BelnoRenException
	{
		internal ELTABEX_CompanyNotRegisterException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_CompanyNotRegisterException(null, hResult, message);
		}
		ELTABEX_CompanyNotRegisterException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_CompanyNotRegisterException()
			: this(null, -519831535, SDK10.ExceptionStrings.ELTABEX_CompanyNotRegisterException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_CompanyNotRegisterException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_CompanyNotRegisterException(System.Exception innerException)
			: this(innerException, -519831535, SDK10.ExceptionStrings.ELTABEX_CompanyNotRegisterException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264849,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_CompanyNotRegisterException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_CompanyNotRegisterException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831534
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_ErrorLoadingServicesException : BelnoRenException
	{
		internal ELTABEX_ErrorLoadingServicesException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_ErrorLoadingServicesException(null, hResult, message);
		}
		ELTABEX_ErrorLoadingServicesException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_ErrorLoadingServicesException()
			: this(null, -519831534, SDK10.ExceptionStrings.ELTABEX_ErrorLoadingServicesException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_ErrorLoadingServicesException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_ErrorLoadingServicesException(System.Exception innerException)
			: this(innerException, -519831534, SDK10.ExceptionStrings.ELTABEX_ErrorLoadingServicesException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264850,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_ErrorLoadingServicesException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_ErrorLoadingServicesException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831533
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_FileNotFoundException : BelnoRenException
	{
		internal ELTABEX_FileNotFoundException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_FileNotFoundException(null, hResult, message);
		}
		ELTABEX_FileNotFoundException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_FileNotFoundException()
			: this(null, -519831533, SDK10.ExceptionStrings.ELTABEX_FileNotFoundException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_FileNotFoundException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_FileNotFoundException(System.Exception innerException)
			: this(innerException, -519831533, SDK10.ExceptionStrings.ELTABEX_FileNotFoundException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264851,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_FileNotFoundException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_FileNotFoundException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831532
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_FolderAssociationNotFoundException : BelnoRenException
	{
		internal ELTABEX_FolderAssociationNotFoundException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_FolderAssociationNotFoundException(null, hResult, message);
		}
		ELTABEX_FolderAssociationNotFoundException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_FolderAssociationNotFoundException()
			: this(null, -519831532, SDK10.ExceptionStrings.ELTABEX_FolderAssociationNotFoundException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_FolderAssociationNotFoundException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_FolderAssociationNotFoundException(System.Exception innerException)
			: this(innerException, -519831532, SDK10.ExceptionStrings.ELTABEX_FolderAssociationNotFoundException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264852,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_FolderAssociationNotFoundException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_FolderAssociationNotFoundException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831531
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_TransactionDetailsNotProvidedException : BelnoRenException
	{
		internal ELTABEX_TransactionDetailsNotProvidedException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_TransactionDetailsNotProvidedException(null, hResult, message);
		}
		ELTABEX_TransactionDetailsNotProvidedException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_TransactionDetailsNotProvidedException()
			: this(null, -519831531, SDK10.ExceptionStrings.ELTABEX_TransactionDetailsNotProvidedException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_TransactionDetailsNotProvidedException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_TransactionDetailsNotProvidedException(System.Exception innerException)
			: this(innerException, -519831531, SDK10.ExceptionStrings.ELTABEX_TransactionDetailsNotProvidedException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264853,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_TransactionDetailsNotProvidedException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_TransactionDetailsNotProvidedException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831530
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed class ELTABEX_TrasactionDetailsNotFoundException : BelnoRenException
	{
		internal ELTABEX_TrasactionDetailsNotFoundException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_TrasactionDetailsNotFoundException(null, hResult, message);
		}
		ELTABEX_TrasactionDetailsNotFoundException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_TrasactionDetailsNotFoundException()
			: this(null, -519831530, SDK10.ExceptionStrings.ELTABEX_TrasactionDetailsNotFoundException)
		{ 
			WriteEvent();
		}

		///<summary>Constructs a ELTABEX_TrasactionDetailsNotFoundException instance.</summary>
		///<param name="innerException">The inner exception.</param>
		public ELTABEX_TrasactionDetailsNotFoundException(System.Exception innerException)
			: this(innerException, -519831530, SDK10.ExceptionStrings.ELTABEX_TrasactionDetailsNotFoundException)
		{ 
			WriteEvent();
		}

		void WriteEvent()
		{
			string[] args = new string[0];
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264854,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_TrasactionDetailsNotFoundException if the condition is false.
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ELTABEX_TrasactionDetailsNotFoundException();
		}
	}

	/// <summary>
    /// <b>Value: </b>-519831529
    /// </summary>
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[System.Diagnostics.DebuggerNonUserCode]
	[System.Diagnostics.DebuggerStepThrough]
	[System.Serializable]
	public sealed partial class ELTABEX_InvalidUriException : BelnoRenException
	{
		internal ELTABEX_InvalidUriException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
            :base(info, context) { }

		internal static System.Exception Create(int hResult, string message)
		{
			return new ELTABEX_InvalidUriException(null, hResult, message);
		}
		ELTABEX_InvalidUriException(System.Exception innerException, int hResult, string message)
			:base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}
		public ELTABEX_InvalidUriException(object _0,
			System.Exception innerException = null) : this(innerException, -519831529, SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_InvalidUriException, _0)) 
		{ 
			WriteEvent(_0);
		}

		void WriteEvent(object _0)
		{
			string[] args;
			args = new string[] {
				  SDK10.ExceptionStrings.SafeFormat("{0}", _0)};
			SDK10.WriteEvent(
				SDK10.EventLogName,
				SDK10.EventSourceName,
				SDK10.EventCategoryId,
				System.Diagnostics.EventLogEntryType.Error,
				3238264855,
				args,
				this);
		}
				
		/// <summary>
		/// Throws a ELTABEX_InvalidUriException if the condition is false.
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ELTABEX_InvalidUriException(_0);
		}

	}
}
