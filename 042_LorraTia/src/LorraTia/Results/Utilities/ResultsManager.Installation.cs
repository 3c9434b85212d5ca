/*
 * Plain data holders for one installation and its users: database and certificate settings, the
 * application account, company details and a list of per-user permission flags. They hold no
 * logic, and callers fill the public fields directly.
 */
using System;
using System.Collections.Generic;

namespace LorraTia.Results.Utilities
{
	public class ResultsInstallationConfiguration
	{
		/// <summary>
		/// The only field that starts with a non-default value; Users stays null until a list is
		/// assigned.
		/// </summary>
		public int MaxUsers = 1;
		public string DatabaseInstance;
		public string DatabaseUsername;
		public string DatabasePassword;
		public string DatabaseName;
		public string CertificateName;
		public string UserGroup;
		public string AppAccount;
		public string AppAccountPassword;
		public string RWMInstanceName;
		public string RWMLocation;
		public string DataFilesLocation;
		public string LicenseKey;
		public string TypeCode;
		public string UserType;
		public string CompanyName;
		public string AddressLine1;
		public string AddressLine2;
		public string AddressLine3;
		public string Phone1;
		public string Encryptfields;
		public List<ResultsUserConfiguration> Users;
	}

	public class ResultsUserConfiguration
	{
		public string Username;
		public string PermissionGroup;
		public string EmailLogin;
		public string EmailPassword;
		public string FirstName;
		public string LastName;
		public string Department;
		public bool LoginAllowed;
		public bool OnlyFSP;
		public bool AllowRWM;
		public bool IncludeInLookup;
		public bool LimitToAssigned;
		public bool OverridePrivate;
		public bool AllowQBI;
		public bool AllowDelete;
		public bool AllowExport;
		public bool AllowMassUpdate;
		public bool AllowCombine;
	}
}
