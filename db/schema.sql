-- The one schema of the suite on MariaDB (run with sql_mode MSSQL through the DSN `Results`).
-- Only the tables and columns that the code reads and writes. Sections by part.
SET sql_mode='MSSQL';

-- 052_CommonDBLayer: its SQL timing and error logs
CREATE TABLE IF NOT EXISTS SQLErrLog (ErrNumber Int, ErrDescription VarChar(255), LogDate VarChar(50), SQL1 VarChar(255), SQL2 VarChar(255), SQL3 VarChar(255));
CREATE TABLE IF NOT EXISTS SQLDebugTime (LogDateTime VarChar(50), SQLTimeInSeconds Int, SQLStatement Text);

-- 001_CommonSystem: the property list, the user's personal settings and the security nodes that
-- clsSecurity.ValidUser reads (Field values in their xx_crypt form). Other parts add their
-- SecUsers columns with ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS.
CREATE TABLE IF NOT EXISTS Properties (RowID Int PRIMARY KEY, PropertyOrder Int);
CREATE TABLE IF NOT EXISTS SecUsers (RowID Int AUTO_INCREMENT PRIMARY KEY, UserID VarChar(50), Field1 VarChar(50), UserConfiguration Text);
CREATE TABLE IF NOT EXISTS SecNodes (Field1 VarChar(50), Field3 VarChar(255));
CREATE TABLE IF NOT EXISTS SecAccess (Field1 VarChar(50), Field2 VarChar(50), Field3 VarChar(50));
CREATE TABLE IF NOT EXISTS SecGroupUsers (Field1 VarChar(50), Field2 VarChar(50));

-- 047_ResultsServerModules (host, document service, authentication module): the licence CustomerID and
-- WCF client_port of the server, document locations, and the SECUSERS columns of the e-mail/token login.
CREATE TABLE IF NOT EXISTS Results_SystemConfiguration (CustomerID VarChar(50));
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS CustomerID VarChar(50), ADD COLUMN IF NOT EXISTS client_port Int;
CREATE TABLE IF NOT EXISTS results_documents (documentid Int AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE results_documents ADD COLUMN IF NOT EXISTS location VarChar(254);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS uniqueemail VarChar(128), ADD COLUMN IF NOT EXISTS HashSaltBcrypt VarChar(1024), ADD COLUMN IF NOT EXISTS PasswordHashBcrypt VarChar(1024), ADD COLUMN IF NOT EXISTS PasswordHash VarChar(128), ADD COLUMN IF NOT EXISTS LastToken VarChar(512), ADD COLUMN IF NOT EXISTS TokenExpiration DateTime, ADD COLUMN IF NOT EXISTS LastLogin DateTime, ADD COLUMN IF NOT EXISTS LastContactID Int, ADD COLUMN IF NOT EXISTS QBI Bit, ADD COLUMN IF NOT EXISTS Department VarChar(50);

-- 051_VBPSearch (CommonQuery2.SetupLookup) and 017_VBPLookup: the reference tables that describe a
-- lookup's columns, and RefUDFCombo, the code/description lists of user-defined fields.
CREATE TABLE IF NOT EXISTS RefParent (Tab_LinkID Int);
ALTER TABLE RefParent ADD COLUMN IF NOT EXISTS TableName VarChar(128), ADD COLUMN IF NOT EXISTS DefWhereClause VarChar(255), ADD COLUMN IF NOT EXISTS AddOnFly VarChar(1);
CREATE TABLE IF NOT EXISTS RefColumn (Tab_LinkID Int, Col_ID Int);
ALTER TABLE RefColumn ADD COLUMN IF NOT EXISTS CName VarChar(128), ADD COLUMN IF NOT EXISTS SLabel VarChar(50), ADD COLUMN IF NOT EXISTS CType VarChar(1), ADD COLUMN IF NOT EXISTS Encrypt VarChar(1), ADD COLUMN IF NOT EXISTS CUCase VarChar(1), ADD COLUMN IF NOT EXISTS CustomFormat VarChar(50), ADD COLUMN IF NOT EXISTS Reference VarChar(1), ADD COLUMN IF NOT EXISTS Link_Tab_LinkID Int, ADD COLUMN IF NOT EXISTS Link_Col_ID Int, ADD COLUMN IF NOT EXISTS Link_Disp_Col_ID Int;
CREATE TABLE IF NOT EXISTS RefCombo (Tab_LinkID Int, Col_ID Int);
ALTER TABLE RefCombo ADD COLUMN IF NOT EXISTS Combo_Tab_LinkID Int, ADD COLUMN IF NOT EXISTS Combo_Col_ID Int, ADD COLUMN IF NOT EXISTS Combo_Ref Int, ADD COLUMN IF NOT EXISTS CSize Int, ADD COLUMN IF NOT EXISTS Col2Bind VarChar(1), ADD COLUMN IF NOT EXISTS Col2Sort VarChar(1), ADD COLUMN IF NOT EXISTS Add_Col_ID Int, ADD COLUMN IF NOT EXISTS BranchCol VarChar(1), ADD COLUMN IF NOT EXISTS DispNode VarChar(1);
CREATE TABLE IF NOT EXISTS RefUDFCombo (Tab_LinkID Int, Col_ID Int);
ALTER TABLE RefUDFCombo ADD COLUMN IF NOT EXISTS Code VarChar(50), ADD COLUMN IF NOT EXISTS Description VarChar(255), ADD COLUMN IF NOT EXISTS SortOrder Int;

-- 029_TorviLin (ctlReference) and 057_ValvoTo (query builder): the screen definitions (Ref*), the
-- record lock table and the saved queries (QB*). Y/N flags and codes are VarChar, numbers Int.
CREATE TABLE IF NOT EXISTS RefProperties (Flags VarChar(50), RedForRequired VarChar(1));
CREATE TABLE IF NOT EXISTS RefParent (Tab_LinkID Int);
ALTER TABLE RefParent ADD COLUMN IF NOT EXISTS TableName VarChar(100), ADD COLUMN IF NOT EXISTS User_Reference VarChar(100), ADD COLUMN IF NOT EXISTS DefWhereClause VarChar(255), ADD COLUMN IF NOT EXISTS AddOnFly VarChar(1), ADD COLUMN IF NOT EXISTS ViewOnly VarChar(1), ADD COLUMN IF NOT EXISTS GridOnly VarChar(1), ADD COLUMN IF NOT EXISTS FormOnly VarChar(1), ADD COLUMN IF NOT EXISTS AutoSize VarChar(1), ADD COLUMN IF NOT EXISTS DefHeight Int, ADD COLUMN IF NOT EXISTS DefWidth Int, ADD COLUMN IF NOT EXISTS ReqColor Int, ADD COLUMN IF NOT EXISTS UnReqColor Int, ADD COLUMN IF NOT EXISTS CursorColor Int, ADD COLUMN IF NOT EXISTS HelpFile VarChar(255), ADD COLUMN IF NOT EXISTS HelpContextID Int, ADD COLUMN IF NOT EXISTS LookupContextID Int, ADD COLUMN IF NOT EXISTS SearchContextID Int, ADD COLUMN IF NOT EXISTS AdvSearchContextID Int, ADD COLUMN IF NOT EXISTS QBContextID Int, ADD COLUMN IF NOT EXISTS MergeContextID Int, ADD COLUMN IF NOT EXISTS DocumentContextID Int, ADD COLUMN IF NOT EXISTS EditorContextID Int, ADD COLUMN IF NOT EXISTS UseDetailStatus VarChar(1), ADD COLUMN IF NOT EXISTS Default2Search VarChar(100), ADD COLUMN IF NOT EXISTS BusLock VarChar(1), ADD COLUMN IF NOT EXISTS AuditTable VarChar(1), ADD COLUMN IF NOT EXISTS LeftGridWidth Int, ADD COLUMN IF NOT EXISTS HideAdd VarChar(1), ADD COLUMN IF NOT EXISTS HideDelete VarChar(1), ADD COLUMN IF NOT EXISTS HidePrint VarChar(1), ADD COLUMN IF NOT EXISTS HideReplicate VarChar(1), ADD COLUMN IF NOT EXISTS ShowLetters VarChar(1), ADD COLUMN IF NOT EXISTS Flags VarChar(50), ADD COLUMN IF NOT EXISTS WrapJustBeforeImportOfEachRecord VarChar(1);
CREATE TABLE IF NOT EXISTS RefTab (Tab_LinkID Int, TabID Int, TabDescription VarChar(100));
ALTER TABLE RefTab ADD COLUMN IF NOT EXISTS RowID Int NOT NULL AUTO_INCREMENT UNIQUE;
CREATE TABLE IF NOT EXISTS RefColumn (Tab_LinkID Int);
ALTER TABLE RefColumn ADD COLUMN IF NOT EXISTS Col_ID Int, ADD COLUMN IF NOT EXISTS Column_Ref Int, ADD COLUMN IF NOT EXISTS SLabel VarChar(100), ADD COLUMN IF NOT EXISTS CName VarChar(100), ADD COLUMN IF NOT EXISTS Description VarChar(255), ADD COLUMN IF NOT EXISTS CSize Int, ADD COLUMN IF NOT EXISTS CHeight Int, ADD COLUMN IF NOT EXISTS CMask VarChar(100), ADD COLUMN IF NOT EXISTS CMask_Char_Table VarChar(100), ADD COLUMN IF NOT EXISTS CType VarChar(1), ADD COLUMN IF NOT EXISTS CReq VarChar(1), ADD COLUMN IF NOT EXISTS CDefVal VarChar(255), ADD COLUMN IF NOT EXISTS CProp VarChar(50), ADD COLUMN IF NOT EXISTS CMaxChars Int, ADD COLUMN IF NOT EXISTS CUCase VarChar(1), ADD COLUMN IF NOT EXISTS CIntDigits Int, ADD COLUMN IF NOT EXISTS CDecDigits Int, ADD COLUMN IF NOT EXISTS CCombo VarChar(1), ADD COLUMN IF NOT EXISTS Encrypt VarChar(1), ADD COLUMN IF NOT EXISTS SuperEncrypt VarChar(1), ADD COLUMN IF NOT EXISTS CCNo VarChar(1), ADD COLUMN IF NOT EXISTS CTop Int, ADD COLUMN IF NOT EXISTS CLeft Int, ADD COLUMN IF NOT EXISTS Tab Int, ADD COLUMN IF NOT EXISTS SeqName VarChar(100), ADD COLUMN IF NOT EXISTS SeqFieldName VarChar(100), ADD COLUMN IF NOT EXISTS Visible VarChar(1), ADD COLUMN IF NOT EXISTS Enabled VarChar(1), ADD COLUMN IF NOT EXISTS Reference VarChar(1), ADD COLUMN IF NOT EXISTS Link_Tab_LinkID Int, ADD COLUMN IF NOT EXISTS Link_Col_ID Int, ADD COLUMN IF NOT EXISTS Link_Disp_Col_ID Int, ADD COLUMN IF NOT EXISTS LabelText VarChar(255), ADD COLUMN IF NOT EXISTS DefNull VarChar(1), ADD COLUMN IF NOT EXISTS InclTime VarChar(1), ADD COLUMN IF NOT EXISTS DefaultFocus VarChar(1), ADD COLUMN IF NOT EXISTS Container_Col_ID Int, ADD COLUMN IF NOT EXISTS Container_Tab Int, ADD COLUMN IF NOT EXISTS Container_CTop Int, ADD COLUMN IF NOT EXISTS Container_CLeft Int, ADD COLUMN IF NOT EXISTS FontName VarChar(50), ADD COLUMN IF NOT EXISTS FontSize Int, ADD COLUMN IF NOT EXISTS FontBold VarChar(1), ADD COLUMN IF NOT EXISTS FontItalic VarChar(1), ADD COLUMN IF NOT EXISTS ButtonType Int, ADD COLUMN IF NOT EXISTS UDFTabs Int, ADD COLUMN IF NOT EXISTS UDFTabsPerRow Int, ADD COLUMN IF NOT EXISTS TabIndex Int, ADD COLUMN IF NOT EXISTS UseRTF VarChar(1), ADD COLUMN IF NOT EXISTS CheckType VarChar(1), ADD COLUMN IF NOT EXISTS CImage VarChar(255), ADD COLUMN IF NOT EXISTS TabStop VarChar(1), ADD COLUMN IF NOT EXISTS MultiLine VarChar(1), ADD COLUMN IF NOT EXISTS LblFontName VarChar(50), ADD COLUMN IF NOT EXISTS LblFontSize Int, ADD COLUMN IF NOT EXISTS LblFontBold VarChar(1), ADD COLUMN IF NOT EXISTS LblFontItalic VarChar(1), ADD COLUMN IF NOT EXISTS DateSpinner VarChar(1), ADD COLUMN IF NOT EXISTS DateDrop VarChar(1), ADD COLUMN IF NOT EXISTS MemoLabelLeft VarChar(1), ADD COLUMN IF NOT EXISTS UseAMPM VarChar(1), ADD COLUMN IF NOT EXISTS SoundEx VarChar(1), ADD COLUMN IF NOT EXISTS SoundExFieldName VarChar(100), ADD COLUMN IF NOT EXISTS CustomFormat VarChar(50), ADD COLUMN IF NOT EXISTS ComboNotReq VarChar(1), ADD COLUMN IF NOT EXISTS URL VarChar(1), ADD COLUMN IF NOT EXISTS LineType Int, ADD COLUMN IF NOT EXISTS MinValue Int, ADD COLUMN IF NOT EXISTS `MaxValue` Int, ADD COLUMN IF NOT EXISTS ResizeField VarChar(1), ADD COLUMN IF NOT EXISTS AllowDblClick VarChar(1), ADD COLUMN IF NOT EXISTS DistanceFromBottom Int, ADD COLUMN IF NOT EXISTS NoBorder VarChar(1), ADD COLUMN IF NOT EXISTS HiddenField VarChar(1), ADD COLUMN IF NOT EXISTS Flags VarChar(50), ADD COLUMN IF NOT EXISTS QBField VarChar(1), ADD COLUMN IF NOT EXISTS LabelWidth Int;
ALTER TABLE RefColumn ADD COLUMN IF NOT EXISTS ShowInImport VarChar(1);
CREATE TABLE IF NOT EXISTS RefGrid (Tab_LinkID Int, Col_ID Int, Grid_Ref Int, SLabel VarChar(100), CSize Int, Display VarChar(1), Sort VarChar(1), SortSearch VarChar(1), SumField VarChar(1), Link VarChar(1), Link_Tab_LinkID Int, Link_Col_ID Int, Link_Disp_Col_ID Int);
CREATE TABLE IF NOT EXISTS RefCombo (Tab_LinkID Int);
ALTER TABLE RefCombo ADD COLUMN IF NOT EXISTS Col_ID Int, ADD COLUMN IF NOT EXISTS Combo_Ref Int, ADD COLUMN IF NOT EXISTS Combo_Tab_LinkID Int, ADD COLUMN IF NOT EXISTS Combo_Col_ID Int, ADD COLUMN IF NOT EXISTS Add_Col_ID Int, ADD COLUMN IF NOT EXISTS Col2Bind VarChar(1), ADD COLUMN IF NOT EXISTS Col2Sort VarChar(1), ADD COLUMN IF NOT EXISTS CSize Int, ADD COLUMN IF NOT EXISTS BranchCol VarChar(1), ADD COLUMN IF NOT EXISTS DispNode VarChar(1);
CREATE TABLE IF NOT EXISTS RefUDFCombo (Tab_LinkID Int);
ALTER TABLE RefUDFCombo ADD COLUMN IF NOT EXISTS Col_ID Int, ADD COLUMN IF NOT EXISTS Code VarChar(100), ADD COLUMN IF NOT EXISTS Description VarChar(255), ADD COLUMN IF NOT EXISTS SortOrder Int;
CREATE TABLE IF NOT EXISTS RefAddLinks (Tab_LinkID Int, Col_ID Int, Column_Ref Int, Grid_ID Int, Parent_Col_ID Int, Link_Tab_LinkID Int, Link_Col_ID Int, LinkType VarChar(1));
CREATE TABLE IF NOT EXISTS RefGrids (Tab_LinkID Int, Grid_ID Int, Child_Tab_LinkID Int, Grid_Name VarChar(100), GridTab Int, GridTop Int, GridLeft Int, GridWidth Int, GridHeight Int, GridEdit VarChar(1), GridViewOnly VarChar(1), GridHideAdd VarChar(1), GridHideReplicate VarChar(1), GridHideDelete VarChar(1), GridHidePrint VarChar(1), UDFGrid VarChar(1), Container_Col_ID Int, Container_Tab Int, DefWhereClause VarChar(255), DistanceFromBottom Int, ResizeField VarChar(1), Flags VarChar(50));
CREATE TABLE IF NOT EXISTS RefGridsLink (Tab_LinkID Int, Grid_ID Int, Col_ID Int, Child_Col_ID Int);
CREATE TABLE IF NOT EXISTS RefGridsFields (Tab_LinkID Int, Grid_ID Int, Column_Ref Int, Child_Col_ID Int, SLabel VarChar(100), CSize Int, Sort VarChar(1), Link VarChar(1), Link_Tab_LinkID Int, Link_Col_ID Int, Link_Disp_Col_ID Int);
CREATE TABLE IF NOT EXISTS RefDelete (Tab_LinkID Int, Col_ID Int, XRef_TableName VarChar(100), XRef_CName VarChar(100));
CREATE TABLE IF NOT EXISTS RefDBSpecific (Tab_LinkID Int, DBType Int, SysRowIDType VarChar(1), SysRowID VarChar(100));
CREATE TABLE IF NOT EXISTS LockTable (TableName VarChar(100), LockID VarChar(100), StaID VarChar(100), OpName VarChar(100));
CREATE TABLE IF NOT EXISTS QBProperties (RowID Int AUTO_INCREMENT PRIMARY KEY, ScreenNum Int, QueryID VarChar(100), Heading VarChar(255), PageOrient VarChar(1), PageSize VarChar(1), QueryType VarChar(1), QBTemp Int, ActivityDate DateTime, Flags VarChar(50));
CREATE TABLE IF NOT EXISTS QBSelect (RowID Int AUTO_INCREMENT PRIMARY KEY, ScreenNum Int, QBProperties_RowID Int, QueryType VarChar(1), Tab_LinkID Int, Col_ID Int, FieldType VarChar(1), FieldFormat VarChar(50), Title VarChar(50), FieldName VarChar(100), QBSize Int, QBSort VarChar(1), QBAggregate VarChar(10), NumChars Int, FmtIntDigits Int, FmtDecDigits Int, LeadingZeros Int, FieldOrder Int, Parent_Tab_LinkID Int, Parent_Col_ID Int, ParentGrid_Tab_LinkID Int, ParentGrid_Col_ID Int);
CREATE TABLE IF NOT EXISTS QBWhere (RowID Int AUTO_INCREMENT PRIMARY KEY, ScreenNum Int, QBProperties_RowID Int, QueryType VarChar(1), FieldOrder Int, Tab_LinkID Int, Col_ID Int, FieldType VarChar(1), FieldName VarChar(100), Operation VarChar(20), Operator VarChar(10), BeginGroup Int, EndGroup Int, StringValue VarChar(255), DateValue DateTime, NumericValue Double, Parent_Tab_LinkID Int, Parent_Col_ID Int, CurrDatePlus Int, DateType VarChar(1), ParentGrid_Tab_LinkID Int, ParentGrid_Col_ID Int);

-- 040_ScreenWizard (the designer and the web renderer/query builder): what they read besides the
-- Ref*/QB* columns above. The designer's SWMain.BuildStructure lists the same tables for its CheckStructure.
ALTER TABLE RefParent ADD COLUMN IF NOT EXISTS Description VarChar(255), ADD COLUMN IF NOT EXISTS AdvancedFind VarChar(1), ADD COLUMN IF NOT EXISTS ReplaceMerge VarChar(1), ADD COLUMN IF NOT EXISTS ThreeLevel VarChar(1), ADD COLUMN IF NOT EXISTS UseTabTitles VarChar(1), ADD COLUMN IF NOT EXISTS UseTitle VarChar(1), ADD COLUMN IF NOT EXISTS ListOrder VarChar(255), ADD COLUMN IF NOT EXISTS WebHelpFile VarChar(255), ADD COLUMN IF NOT EXISTS FontName VarChar(50), ADD COLUMN IF NOT EXISTS FontSize Int, ADD COLUMN IF NOT EXISTS FontBold VarChar(1), ADD COLUMN IF NOT EXISTS FontItalic VarChar(1), ADD COLUMN IF NOT EXISTS ShowImport VarChar(1);
ALTER TABLE RefColumn ADD COLUMN IF NOT EXISTS PicLocation VarChar(255), ADD COLUMN IF NOT EXISTS PicAction VarChar(255), ADD COLUMN IF NOT EXISTS UseWebPos VarChar(1), ADD COLUMN IF NOT EXISTS WebTop Int, ADD COLUMN IF NOT EXISTS WebLeft Int, ADD COLUMN IF NOT EXISTS WebHeight Int, ADD COLUMN IF NOT EXISTS WebWidth Int, ADD COLUMN IF NOT EXISTS TargetWindow VarChar(50), ADD COLUMN IF NOT EXISTS ComboWebWidth Int, ADD COLUMN IF NOT EXISTS UseWebLookup VarChar(1), ADD COLUMN IF NOT EXISTS PlainTextDate VarChar(1), ADD COLUMN IF NOT EXISTS FileTextBox VarChar(1), ADD COLUMN IF NOT EXISTS AllComboCols VarChar(1), ADD COLUMN IF NOT EXISTS CPassword VarChar(1), ADD COLUMN IF NOT EXISTS AutoPostBack VarChar(1), ADD COLUMN IF NOT EXISTS Min_Incr_15 VarChar(1), ADD COLUMN IF NOT EXISTS Min_Incr_30 VarChar(1), ADD COLUMN IF NOT EXISTS UseHTML VarChar(1), ADD COLUMN IF NOT EXISTS UDFField VarChar(1);
ALTER TABLE RefGrid ADD COLUMN IF NOT EXISTS DisableHyperLink VarChar(1);
ALTER TABLE RefGrid ADD COLUMN IF NOT EXISTS RowID Int NOT NULL AUTO_INCREMENT UNIQUE;
ALTER TABLE RefGrids ADD COLUMN IF NOT EXISTS RowID Int NOT NULL AUTO_INCREMENT UNIQUE;
ALTER TABLE RefGridsFields ADD COLUMN IF NOT EXISTS SumField VarChar(1), ADD COLUMN IF NOT EXISTS WebLink VarChar(1);
ALTER TABLE RefProperties ADD COLUMN IF NOT EXISTS SnapToIncr Int;
ALTER TABLE QBProperties ADD COLUMN IF NOT EXISTS SecUsers_RowID Int, ADD COLUMN IF NOT EXISTS UseJoinForSelect Int DEFAULT 0, ADD COLUMN IF NOT EXISTS UseJoinForWhere Int DEFAULT 0;
CREATE TABLE IF NOT EXISTS QBFormat (FieldType VarChar(1), FieldFormat VarChar(50), Description VarChar(100));
CREATE TABLE IF NOT EXISTS RefFieldLookup (Tab_LinkID Int, Col_ID Int);
CREATE TABLE IF NOT EXISTS SeqNumbers (Tab_LinkID Int, Column_Ref Int);

-- 061_TSheets (the site's shared code): login (SecurityHTML.ValidR4WUser), licence values
-- (ResultsCommon.SetLicensingValues), the TSheets and BelnoRen settings, the business rules' tables.
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS Field2 VarChar(100), ADD COLUMN IF NOT EXISTS Field3 VarChar(100), ADD COLUMN IF NOT EXISTS Field4 VarChar(100), ADD COLUMN IF NOT EXISTS Field5 VarChar(50), ADD COLUMN IF NOT EXISTS Field6 VarChar(100), ADD COLUMN IF NOT EXISTS Field7 VarChar(50), ADD COLUMN IF NOT EXISTS Field8 VarChar(50), ADD COLUMN IF NOT EXISTS Field9 VarChar(50), ADD COLUMN IF NOT EXISTS LimitToAssigned VarChar(1), ADD COLUMN IF NOT EXISTS OverRidePrivateFlag VarChar(1), ADD COLUMN IF NOT EXISTS WAM Int DEFAULT 0, ADD COLUMN IF NOT EXISTS ValroRix Int DEFAULT 0, ADD COLUMN IF NOT EXISTS LoginAllowed VarChar(1), ADD COLUMN IF NOT EXISTS AllowMassUpdate VarChar(1), ADD COLUMN IF NOT EXISTS DisableDelete VarChar(1), ADD COLUMN IF NOT EXISTS EmployeeContactID Int, ADD COLUMN IF NOT EXISTS TSheetsID Int;
CREATE TABLE IF NOT EXISTS SecGroups (Field1 VarChar(50), Field2 VarChar(100));
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS LIC_Serial VarChar(100), ADD COLUMN IF NOT EXISTS LIC_RegCompany VarChar(100), ADD COLUMN IF NOT EXISTS LIC_RegName VarChar(100), ADD COLUMN IF NOT EXISTS LIC_OPT_Count Int, ADD COLUMN IF NOT EXISTS LIC_TypeCode VarChar(50), ADD COLUMN IF NOT EXISTS LIC_Reports Int DEFAULT 0, ADD COLUMN IF NOT EXISTS TSheetsClientID VarChar(255), ADD COLUMN IF NOT EXISTS TSheetsClientSecret VarChar(255), ADD COLUMN IF NOT EXISTS TSheetsRedirectUri VarChar(255), ADD COLUMN IF NOT EXISTS TSheetsToken VarChar(255), ADD COLUMN IF NOT EXISTS TSheetsRefreshToken VarChar(255), ADD COLUMN IF NOT EXISTS BelnoRenID VarChar(100), ADD COLUMN IF NOT EXISTS BelnoRenRestPin VarChar(100), ADD COLUMN IF NOT EXISTS BelnoRenRestEMail VarChar(100), ADD COLUMN IF NOT EXISTS BelnoRenQBFileID VarChar(100);
CREATE TABLE IF NOT EXISTS Results_Contacts (RowID Int AUTO_INCREMENT PRIMARY KEY, ContactID Int);
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS ContactType VarChar(50), ADD COLUMN IF NOT EXISTS DisplayName VarChar(255), ADD COLUMN IF NOT EXISTS AddressLine1 VarChar(255), ADD COLUMN IF NOT EXISTS City VarChar(100), ADD COLUMN IF NOT EXISTS State VarChar(50), ADD COLUMN IF NOT EXISTS ZipCode VarChar(20), ADD COLUMN IF NOT EXISTS AllPhoneNumbers VarChar(255), ADD COLUMN IF NOT EXISTS Email VarChar(255);
CREATE TABLE IF NOT EXISTS Results_ContactAssociates (AssociateID Int PRIMARY KEY);
ALTER TABLE Results_ContactAssociates ADD COLUMN IF NOT EXISTS ContactID Int, ADD COLUMN IF NOT EXISTS DisplayName VarChar(255), ADD COLUMN IF NOT EXISTS AddressLine1 VarChar(255), ADD COLUMN IF NOT EXISTS City VarChar(100), ADD COLUMN IF NOT EXISTS State VarChar(50), ADD COLUMN IF NOT EXISTS ZipCode VarChar(20), ADD COLUMN IF NOT EXISTS AllPhoneNumbers VarChar(255), ADD COLUMN IF NOT EXISTS Email VarChar(255);
CREATE TABLE IF NOT EXISTS Results_Activities (ActivityID Int PRIMARY KEY);
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS RecurrenceID Int DEFAULT 0, ADD COLUMN IF NOT EXISTS ContactID Int, ADD COLUMN IF NOT EXISTS Description VarChar(255);
ALTER TABLE results_documents ADD COLUMN IF NOT EXISTS Description VarChar(255);
CREATE TABLE IF NOT EXISTS Results_Projects (Code VarChar(50) PRIMARY KEY);
ALTER TABLE Results_Projects ADD COLUMN IF NOT EXISTS ProjectName VarChar(255), ADD COLUMN IF NOT EXISTS ContactID Int;
ALTER TABLE Results_Projects ADD COLUMN IF NOT EXISTS TSheetsID Int, ADD COLUMN IF NOT EXISTS TSheetsLastExportedOn DateTime, ADD COLUMN IF NOT EXISTS TSheetsLastExportedBy VarChar(50);
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS TSheetsID Int, ADD COLUMN IF NOT EXISTS TSheetsLastExportedOn DateTime, ADD COLUMN IF NOT EXISTS TSheetsLastExportedBy VarChar(50);
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS TSheetsID Int, ADD COLUMN IF NOT EXISTS TSheetsLastExportedOn DateTime, ADD COLUMN IF NOT EXISTS TSheetsLastExportedBy VarChar(50);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS TSheetsLastExportedOn DateTime, ADD COLUMN IF NOT EXISTS TSheetsLastExportedBy VarChar(50);
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS FullName VarChar(100), ADD COLUMN IF NOT EXISTS Salutation VarChar(100), ADD COLUMN IF NOT EXISTS FirstName VarChar(30), ADD COLUMN IF NOT EXISTS LastName VarChar(30), ADD COLUMN IF NOT EXISTS MiddleName VarChar(30), ADD COLUMN IF NOT EXISTS Prefix VarChar(10), ADD COLUMN IF NOT EXISTS Suffix VarChar(10), ADD COLUMN IF NOT EXISTS PhoneWork VarChar(20), ADD COLUMN IF NOT EXISTS PhoneHome VarChar(20), ADD COLUMN IF NOT EXISTS PhoneMobile VarChar(20), ADD COLUMN IF NOT EXISTS PhoneFax VarChar(20), ADD COLUMN IF NOT EXISTS PhonePager VarChar(20), ADD COLUMN IF NOT EXISTS PhoneOther VarChar(20), ADD COLUMN IF NOT EXISTS WebSite VarChar(240), ADD COLUMN IF NOT EXISTS CompanyName VarChar(100), ADD COLUMN IF NOT EXISTS JobTitle VarChar(100), ADD COLUMN IF NOT EXISTS ContactSource VarChar(10), ADD COLUMN IF NOT EXISTS Territory VarChar(10), ADD COLUMN IF NOT EXISTS AddressLine2 VarChar(50), ADD COLUMN IF NOT EXISTS AddressLine3 VarChar(50), ADD COLUMN IF NOT EXISTS Country VarChar(50), ADD COLUMN IF NOT EXISTS SoundExFirstName VarChar(10), ADD COLUMN IF NOT EXISTS SoundExLastName VarChar(10), ADD COLUMN IF NOT EXISTS SoundExCompanyName VarChar(10), ADD COLUMN IF NOT EXISTS AssignedTo VarChar(50), ADD COLUMN IF NOT EXISTS Private VarChar(1), ADD COLUMN IF NOT EXISTS AddedOn DateTime, ADD COLUMN IF NOT EXISTS AddedBy VarChar(50), ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(50), ADD COLUMN IF NOT EXISTS InvTerm VarChar(20), ADD COLUMN IF NOT EXISTS InvCreditLimit Double, ADD COLUMN IF NOT EXISTS InvTaxRate Double, ADD COLUMN IF NOT EXISTS InvDiscountRate Double, ADD COLUMN IF NOT EXISTS InvYTDPaid Double, ADD COLUMN IF NOT EXISTS InvYTDBilled Double, ADD COLUMN IF NOT EXISTS InvHTDPaid Double, ADD COLUMN IF NOT EXISTS InvHTDBilled Double, ADD COLUMN IF NOT EXISTS InvBalanceDue Double;
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS Results_Contacts Int, ADD COLUMN IF NOT EXISTS UserNbr Int, ADD COLUMN IF NOT EXISTS SecGroups Int;
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS PhoneWorkExt VarChar(10), ADD COLUMN IF NOT EXISTS PhoneHomeExt VarChar(10), ADD COLUMN IF NOT EXISTS PhoneMobileExt VarChar(10), ADD COLUMN IF NOT EXISTS PhoneFaxExt VarChar(10), ADD COLUMN IF NOT EXISTS PhonePagerExt VarChar(10), ADD COLUMN IF NOT EXISTS CityStateZip VarChar(255), ADD COLUMN IF NOT EXISTS Notes Text, ADD COLUMN IF NOT EXISTS PortalLoginUserName VarChar(100), ADD COLUMN IF NOT EXISTS User19 VarChar(100), ADD COLUMN IF NOT EXISTS User20 VarChar(100);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS LastContactID Int;
CREATE TABLE IF NOT EXISTS Lookup_ContactTypes (Code VarChar(10) PRIMARY KEY, EventID Int);
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS GeocodingKey VarChar(100);

-- 040_ScreenWizard: the designer's own screens live in a database of their own, swref (DSN SWRef, as SWMain opens the
-- SWRef database), apart from the program's screens of the same numbers (028's 1 groups, 2 users).
DROP DATABASE IF EXISTS swref;
CREATE DATABASE swref;
CREATE TABLE swref.RefParent LIKE RefParent; CREATE TABLE swref.RefColumn LIKE RefColumn; CREATE TABLE swref.RefTab LIKE RefTab; CREATE TABLE swref.RefGrid LIKE RefGrid; CREATE TABLE swref.RefGrids LIKE RefGrids; CREATE TABLE swref.RefGridsLink LIKE RefGridsLink; CREATE TABLE swref.RefGridsFields LIKE RefGridsFields; CREATE TABLE swref.RefCombo LIKE RefCombo; CREATE TABLE swref.RefUDFCombo LIKE RefUDFCombo; CREATE TABLE swref.RefAddLinks LIKE RefAddLinks; CREATE TABLE swref.RefDelete LIKE RefDelete; CREATE TABLE swref.RefDBSpecific LIKE RefDBSpecific; CREATE TABLE swref.RefProperties LIKE RefProperties;
USE swref;
-- 040_ScreenWizard: the designer's own screens (its SWRef store, swref.mdb before): 1 screen definitions (RefParent),
-- 2 tabs (RefTab, keyed by RowID; a child grid of screen 1), 4 fields (RefColumn), 5 list columns (RefGrid, keyed by
-- RowID; a child grid of screen 1; its Col_ID picks from screen 4's fields of the screen, Lib_SW.SetLookups fills the
-- lookup's TAB_LINKID, and its Add_Col_ID narrows ctlReference's in-use check of a field to its screen), 6 UDF columns
-- (RefColumn rows with UDFField 'Y'; a child grid of screen 1), 7 grids (RefGrids, keyed by RowID; a child grid of
-- screen 1). CProp 'A' marks the key a new row is found by; Tab_LinkID and Column_Ref come from SeqNumbers.
DELETE FROM RefParent WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefColumn WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefTab WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefGrid WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefGrids WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefGridsLink WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefGridsFields WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (1,2,4,5,6,7);
DELETE FROM RefCombo WHERE Tab_LinkID = 5;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (1, 'RefParent', 'Screen Definitions');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (1, -1, 'N', 'Tab_LinkID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (1, 1, 'Screen Definitions');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, SeqName, SeqFieldName, CProp, CMaxChars) VALUES (1, 1, 101, 'Tab_LinkID', 'Screen Number', 'Screen Number', 'S', 100, 1800, 1000, 285, 1, 1, 'N', 'Y', 'Y', 'N', 'N', 'SeqNumbers', 'Tab_LinkID', 'A', NULL), (1, 2, 102, 'TableName', 'Table Name', 'Table Name', 'C', 500, 1800, 2500, 285, 1, 2, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL, 128), (1, 3, 103, 'User_Reference', 'Title', 'Title', 'C', 900, 1800, 3000, 285, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 100), (1, 4, 104, 'Description', 'Description', 'Description', 'C', 1300, 1800, 3000, 285, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 255), (1, 5, 105, 'GridOnly', 'Grid Only', 'Grid Only', 'B', 1700, 1800, 1200, 285, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 6, 106, 'FormOnly', 'Form Only', 'Form Only', 'B', 1700, 3300, 1200, 285, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 7, 107, 'CMDPREVIEW', 'Preview', 'Preview', 'U', 100, 5000, 1200, 285, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 8, 108, 'FontName', 'FontName', 'FontName', 'C', 2100, 1800, 1000, 285, 1, 8, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 9, 109, 'FontSize', 'FontSize', 'FontSize', 'N', 2100, 1800, 1000, 285, 1, 9, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 10, 110, 'FontBold', 'FontBold', 'FontBold', 'C', 2100, 1800, 1000, 285, 1, 10, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 11, 111, 'FontItalic', 'FontItalic', 'FontItalic', 'C', 2100, 1800, 1000, 285, 1, 11, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 12, 112, 'ReqColor', 'ReqColor', 'ReqColor', 'N', 2100, 1800, 1000, 285, 1, 12, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 13, 113, 'UnReqColor', 'UnReqColor', 'UnReqColor', 'N', 2100, 1800, 1000, 285, 1, 13, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 14, 114, 'CursorColor', 'CursorColor', 'CursorColor', 'N', 2100, 1800, 1000, 285, 1, 14, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL), (1, 15, 115, 'HelpFile', 'HelpFile', 'HelpFile', 'C', 2100, 1800, 1000, 285, 1, 15, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (1, 1, 1, 'Screen Number', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (1, 2, 2, 'Table Name', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (1, 3, 3, 'Title', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (1, 4, 4, 'Description', 1500, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (2, 'RefTab', 'Tabs', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (2, -1, 'N', 'RowID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (2, 1, 'Tabs');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CProp) VALUES (2, 1, 201, 'RowID', 'Row', 'Row', 'A', 100, 1800, 1000, 285, 1, 1, 'N', 'N', 'N', 'N', 'A'), (2, 2, 202, 'Tab_LinkID', 'Screen Number', 'Screen Number', 'N', 100, 1800, 1000, 285, 1, 2, 'N', 'Y', 'Y', 'Y', NULL), (2, 3, 203, 'TabID', 'Tab Number', 'Tab Number', 'N', 500, 1800, 1000, 285, 1, 3, 'N', 'Y', 'Y', 'Y', NULL), (2, 4, 204, 'TabDescription', 'Caption', 'Caption', 'C', 900, 1800, 3000, 285, 1, 4, 'N', 'Y', 'Y', 'Y', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (2, 3, 1, 'Tab Number', 1000, 'Y', 'A', 0), (2, 4, 2, 'Caption', 2000, 'Y', NULL, 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (1, 1, 2, 'TABS', 1, 2500, 100, 1500, 5000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (1, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (1, 1, 1, 3, 'Tab', 1000, 'A'), (1, 1, 2, 4, 'Caption', 2000, NULL);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (4, 'RefColumn', 'Fields', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (4, -1, 'N', 'Column_Ref');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (4, 1, 'Fields');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, SeqName, SeqFieldName, CProp, CMaxChars, CUCase) VALUES (4, 1, 401, 'Column_Ref', 'Field Number', 'Field Number', 'S', 100, 1800, 1000, 285, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'SeqNumbers', 'Column_Ref', 'A', NULL, NULL), (4, 2, 402, 'TAB_LINKID', 'Screen Number', 'Screen Number', 'N', 100, 4500, 1000, 285, 1, 2, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 3, 403, 'Col_ID', 'Column Number', 'Column Number', 'N', 500, 1800, 1000, 285, 1, 3, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL), (4, 4, 404, 'CName', 'Column Name', 'Column Name', 'C', 900, 1800, 2500, 285, 1, 4, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL, 128, NULL), (4, 5, 405, 'SLabel', 'Label', 'Label', 'C', 1300, 1800, 2500, 285, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 50, NULL), (4, 6, 406, 'CType', 'Type', 'Type', 'C', 1700, 1800, 600, 285, 1, 6, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL, 1, 'Y'), (4, 7, 407, 'Tab', 'Tab', 'Tab', 'N', 1700, 3300, 600, 285, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 8, 408, 'CTop', 'Top', 'Top', 'N', 2100, 1800, 800, 285, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 9, 409, 'CLeft', 'Left', 'Left', 'N', 2100, 3300, 800, 285, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 10, 410, 'CSize', 'Width', 'Width', 'N', 2500, 1800, 800, 285, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 11, 411, 'CHeight', 'Height', 'Height', 'N', 2500, 3300, 800, 285, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 12, 412, 'CReq', 'Required', 'Required', 'B', 2900, 1800, 1200, 285, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 13, 413, 'CCombo', 'Combo', 'Combo', 'B', 2900, 3300, 1200, 285, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 14, 414, 'Reference', 'Reference', 'Reference', 'B', 3300, 1800, 1200, 285, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 15, 415, 'AllComboCols', 'AllComboCols', 'AllComboCols', 'C', 3700, 1800, 1000, 285, 1, 15, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 16, 416, 'CDefVal', 'CDefVal', 'CDefVal', 'C', 3700, 1800, 1000, 285, 1, 16, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 17, 417, 'CheckType', 'CheckType', 'CheckType', 'C', 3700, 1800, 1000, 285, 1, 17, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 18, 418, 'ComboNotReq', 'ComboNotReq', 'ComboNotReq', 'C', 3700, 1800, 1000, 285, 1, 18, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 19, 419, 'CProp', 'CProp', 'CProp', 'C', 3700, 1800, 1000, 285, 1, 19, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 20, 420, 'DateDrop', 'DateDrop', 'DateDrop', 'C', 3700, 1800, 1000, 285, 1, 20, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 21, 421, 'DateSpinner', 'DateSpinner', 'DateSpinner', 'C', 3700, 1800, 1000, 285, 1, 21, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 22, 422, 'Enabled', 'Enabled', 'Enabled', 'C', 3700, 1800, 1000, 285, 1, 22, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 23, 423, 'FileTextBox', 'FileTextBox', 'FileTextBox', 'C', 3700, 1800, 1000, 285, 1, 23, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 24, 424, 'InclTime', 'InclTime', 'InclTime', 'C', 3700, 1800, 1000, 285, 1, 24, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 25, 425, 'MemoLabelLeft', 'MemoLabelLeft', 'MemoLabelLeft', 'C', 3700, 1800, 1000, 285, 1, 25, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 26, 426, 'Min_Incr_15', 'Min_Incr_15', 'Min_Incr_15', 'C', 3700, 1800, 1000, 285, 1, 26, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 27, 427, 'MultiLine', 'MultiLine', 'MultiLine', 'C', 3700, 1800, 1000, 285, 1, 27, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 28, 428, 'PlainTextDate', 'PlainTextDate', 'PlainTextDate', 'C', 3700, 1800, 1000, 285, 1, 28, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 29, 429, 'SeqFieldName', 'SeqFieldName', 'SeqFieldName', 'C', 3700, 1800, 1000, 285, 1, 29, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 30, 430, 'SeqName', 'SeqName', 'SeqName', 'C', 3700, 1800, 1000, 285, 1, 30, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 31, 431, 'Soundex', 'Soundex', 'Soundex', 'C', 3700, 1800, 1000, 285, 1, 31, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 32, 432, 'SoundExFieldName', 'SoundExFieldName', 'SoundExFieldName', 'C', 3700, 1800, 1000, 285, 1, 32, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 33, 433, 'UseAMPM', 'UseAMPM', 'UseAMPM', 'C', 3700, 1800, 1000, 285, 1, 33, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 34, 434, 'UseHTML', 'UseHTML', 'UseHTML', 'C', 3700, 1800, 1000, 285, 1, 34, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 35, 435, 'UseRTF', 'UseRTF', 'UseRTF', 'C', 3700, 1800, 1000, 285, 1, 35, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 36, 436, 'UseWebLookup', 'UseWebLookup', 'UseWebLookup', 'C', 3700, 1800, 1000, 285, 1, 36, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 37, 437, 'Visible', 'Visible', 'Visible', 'C', 3700, 1800, 1000, 285, 1, 37, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 38, 438, 'ResizeField', 'ResizeField', 'ResizeField', 'C', 3700, 1800, 1000, 285, 1, 38, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 39, 439, 'ComboWebWidth', 'ComboWebWidth', 'ComboWebWidth', 'N', 3700, 1800, 1000, 285, 1, 39, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 40, 440, 'CONTAINER_COL_ID', 'CONTAINER_COL_ID', 'CONTAINER_COL_ID', 'N', 3700, 1800, 1000, 285, 1, 40, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 41, 441, 'CONTAINER_TAB', 'CONTAINER_TAB', 'CONTAINER_TAB', 'N', 3700, 1800, 1000, 285, 1, 41, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 42, 442, 'DistanceFromBottom', 'DistanceFromBottom', 'DistanceFromBottom', 'N', 3700, 1800, 1000, 285, 1, 42, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 43, 443, 'MaxValue', 'MaxValue', 'MaxValue', 'N', 3700, 1800, 1000, 285, 1, 43, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 44, 444, 'MinValue', 'MinValue', 'MinValue', 'N', 3700, 1800, 1000, 285, 1, 44, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 45, 445, 'CDecDigits', 'CDecDigits', 'CDecDigits', 'N', 3700, 1800, 1000, 285, 1, 45, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 46, 446, 'CIntDigits', 'CIntDigits', 'CIntDigits', 'N', 3700, 1800, 1000, 285, 1, 46, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 47, 447, 'FontName', 'FontName', 'FontName', 'C', 3700, 1800, 1000, 285, 1, 47, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 48, 448, 'FontSize', 'FontSize', 'FontSize', 'N', 3700, 1800, 1000, 285, 1, 48, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 49, 449, 'FontBold', 'FontBold', 'FontBold', 'C', 3700, 1800, 1000, 285, 1, 49, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 50, 450, 'FontItalic', 'FontItalic', 'FontItalic', 'C', 3700, 1800, 1000, 285, 1, 50, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 51, 451, 'lblFontName', 'lblFontName', 'lblFontName', 'C', 3700, 1800, 1000, 285, 1, 51, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 52, 452, 'lblFontSize', 'lblFontSize', 'lblFontSize', 'N', 3700, 1800, 1000, 285, 1, 52, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 53, 453, 'lblFontBold', 'lblFontBold', 'lblFontBold', 'C', 3700, 1800, 1000, 285, 1, 53, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 54, 454, 'lblFontItalic', 'lblFontItalic', 'lblFontItalic', 'C', 3700, 1800, 1000, 285, 1, 54, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 60, 460, 'cmdComboBox', 'Combo...', 'Combo...', 'U', 100, 5000, 1200, 285, 1, 60, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 61, 461, 'cmdReference', 'Link...', 'Link...', 'U', 500, 5000, 1200, 285, 1, 61, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 62, 462, 'fraChar', 'Text', 'Text', 'F', 4100, 1800, 1000, 285, 1, 62, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (4, 63, 463, 'fraNum', 'Number', 'Number', 'F', 4100, 3300, 1000, 285, 1, 63, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (4, 1, 1, 'Field Number', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (4, 2, 2, 'Screen Number', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (4, 3, 3, 'Column Number', 1500, 'Y', 0);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (4, 4, 4, 'Column Name', 1500, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (5, 'RefGrid', 'List Columns', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (5, -1, 'N', 'RowID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (5, 1, 'List Columns');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, CMaxChars, CUCase) VALUES (5, 1, 501, 'RowID', 'Row', 'Row', 'A', 100, 1800, 1000, 285, 1, 1, 'N', 'N', 'N', 'N', 'N', 'A', NULL, NULL), (5, 2, 502, 'Tab_LinkID', 'Screen Number', 'Screen Number', 'N', 100, 1800, 1000, 285, 1, 2, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL), (5, 3, 503, 'Col_ID', 'Column', 'Column', 'N', 500, 1800, 3000, 285, 1, 3, 'N', 'Y', 'Y', 'Y', 'Y', NULL, NULL, NULL), (5, 4, 504, 'Grid_Ref', 'Order', 'Order', 'N', 900, 1800, 800, 285, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (5, 5, 505, 'SLabel', 'Heading', 'Heading', 'C', 1300, 1800, 2500, 285, 1, 5, 'N', 'Y', 'Y', 'Y', 'N', NULL, 100, NULL), (5, 6, 506, 'CSize', 'Width', 'Width', 'N', 1700, 1800, 800, 285, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (5, 7, 507, 'Display', 'Display', 'Display', 'B', 2100, 1800, 1200, 285, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (5, 8, 508, 'Sort', 'Sort (A/D)', 'Sort (A/D)', 'C', 2100, 3300, 400, 285, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, 1, 'Y'), (5, 9, 509, 'Link', 'Link', 'Link', 'B', 2500, 1800, 1200, 285, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (5, 10, 510, 'cmdChildField', 'Link...', 'Link...', 'U', 2500, 3300, 1200, 285, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Ref, Combo_Tab_LinkID, Combo_Col_ID, CSize, Col2Bind, Add_Col_ID) VALUES (5, 3, 1, 4, 3, 800, 'Y', 0), (5, 3, 2, 4, 4, 2000, 'N', 0), (5, 3, 3, 4, 2, 0, 'N', 2);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (5, 4, 1, 'Order', 800, 'Y', 'A', 0), (5, 3, 2, 'Column', 1000, 'Y', NULL, 0), (5, 5, 3, 'Heading', 2000, 'Y', NULL, 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (1, 2, 5, 'COLUMNS', 1, 4100, 100, 1500, 5000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (1, 2, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (1, 2, 1, 4, 'Order', 800, 'A'), (1, 2, 2, 3, 'Column', 1000, NULL), (1, 2, 3, 5, 'Heading', 2000, NULL);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, DefWhereClause, Default2Search) VALUES (6, 'RefColumn', 'UDF Columns', 'UDFField = ''Y''', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (6, -1, 'N', 'Column_Ref');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (6, 1, 'UDF Columns');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CProp, CMaxChars, CUCase, SeqName, SeqFieldName, CDefVal) VALUES (6, 1, 601, 'Column_Ref', 'Field Number', 'Field Number', 'S', 100, 1800, 1000, 285, 1, 1, 'N', 'Y', 'N', 'N', 'A', NULL, NULL, 'SeqNumbers', 'Column_Ref', NULL), (6, 2, 602, 'Tab_LinkID', 'Screen Number', 'Screen Number', 'N', 100, 4500, 1000, 285, 1, 2, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 3, 603, 'Col_ID', 'Column Number', 'Column Number', 'N', 500, 1800, 1000, 285, 1, 3, 'N', 'Y', 'Y', 'Y', NULL, NULL, NULL, NULL, NULL, NULL), (6, 4, 604, 'CName', 'Column Name', 'Column Name', 'C', 900, 1800, 2500, 285, 1, 4, 'N', 'Y', 'Y', 'Y', NULL, 128, NULL, NULL, NULL, NULL), (6, 5, 605, 'LabelText', 'Label', 'Label', 'C', 1300, 1800, 2500, 285, 1, 5, 'N', 'Y', 'Y', 'N', NULL, 255, NULL, NULL, NULL, NULL), (6, 6, 606, 'CType', 'Type', 'Type', 'C', 1700, 1800, 600, 285, 1, 6, 'N', 'Y', 'Y', 'Y', NULL, 1, 'Y', NULL, NULL, NULL), (6, 7, 607, 'CSize', 'Width', 'Width', 'N', 2100, 1800, 800, 285, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 8, 608, 'CHeight', 'Height', 'Height', 'N', 2100, 4500, 800, 285, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 9, 609, 'CTop', 'Top', 'Top', 'N', 2500, 1800, 800, 285, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 10, 610, 'CLeft', 'Left', 'Left', 'N', 2500, 4500, 800, 285, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 11, 611, 'CONTAINER_COL_ID', 'Container', 'Container', 'N', 2900, 1800, 800, 285, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 12, 612, 'CONTAINER_TAB', 'Container Tab', 'Container Tab', 'N', 2900, 4500, 800, 285, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 13, 613, 'UDFField', 'UDF Field', 'UDF Field', 'B', 3300, 1800, 1200, 285, 1, 13, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, '1'), (6, 14, 614, 'CheckType', 'Check Type', 'Check Type', 'C', 3300, 4500, 400, 285, 1, 14, 'N', 'N', 'Y', 'N', NULL, 1, 'Y', NULL, NULL, NULL), (6, 15, 615, 'URL', 'URL', 'URL', 'B', 3700, 1800, 1200, 285, 1, 15, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 16, 616, 'CImage', 'Image', 'Image', 'C', 3700, 4500, 2500, 285, 1, 16, 'N', 'N', 'Y', 'N', NULL, 255, NULL, NULL, NULL, NULL), (6, 17, 617, 'ButtonType', 'Button Type', 'Button Type', 'N', 4100, 1800, 800, 285, 1, 17, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 18, 618, 'CProp', 'Property', 'Property', 'C', 4100, 4500, 800, 285, 1, 18, 'N', 'N', 'Y', 'N', NULL, 50, NULL, NULL, NULL, NULL), (6, 19, 619, 'AllowDblClick', 'Double Click', 'Double Click', 'B', 4500, 1800, 1200, 285, 1, 19, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 20, 620, 'ResizeField', 'Resize', 'Resize', 'B', 4500, 4500, 1200, 285, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 21, 621, 'DistanceFromBottom', 'From Bottom', 'From Bottom', 'N', 4900, 1800, 800, 285, 1, 21, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 22, 622, 'NoBorder', 'No Border', 'No Border', 'B', 4900, 4500, 1200, 285, 1, 22, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 23, 623, 'PicLocation', 'Picture', 'Picture', 'C', 5300, 1800, 2500, 285, 1, 23, 'N', 'N', 'Y', 'N', NULL, 255, NULL, NULL, NULL, NULL), (6, 24, 624, 'PicAction', 'Picture Action', 'Picture Action', 'C', 5300, 4500, 2500, 285, 1, 24, 'N', 'N', 'Y', 'N', NULL, 255, NULL, NULL, NULL, NULL), (6, 25, 625, 'TargetWindow', 'Target Window', 'Target Window', 'N', 5700, 1800, 800, 285, 1, 25, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 26, 626, 'UDFTabs', 'Tabs', 'Tabs', 'N', 5700, 4500, 800, 285, 1, 26, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 27, 627, 'UDFTabsPerRow', 'Tabs per Row', 'Tabs per Row', 'N', 6100, 1800, 800, 285, 1, 27, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 28, 628, 'LineType', 'Line Type', 'Line Type', 'C', 6100, 4500, 400, 285, 1, 28, 'N', 'N', 'Y', 'N', NULL, 1, 'Y', NULL, NULL, NULL), (6, 29, 629, 'LabelWidth', 'Label Width', 'Label Width', 'N', 6500, 1800, 800, 285, 1, 29, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 30, 630, 'UseWebPos', 'Web Position', 'Web Position', 'B', 6500, 4500, 1200, 285, 1, 30, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 31, 631, 'WebTop', 'Web Top', 'Web Top', 'N', 6900, 1800, 800, 285, 1, 31, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 32, 632, 'WebLeft', 'Web Left', 'Web Left', 'N', 6900, 4500, 800, 285, 1, 32, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 33, 633, 'FontName', 'FontName', 'FontName', 'C', 7300, 1800, 1000, 285, 1, 33, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 34, 634, 'FontSize', 'FontSize', 'FontSize', 'N', 7300, 1800, 1000, 285, 1, 34, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 35, 635, 'FontBold', 'FontBold', 'FontBold', 'C', 7300, 1800, 1000, 285, 1, 35, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 36, 636, 'FontItalic', 'FontItalic', 'FontItalic', 'C', 7300, 1800, 1000, 285, 1, 36, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (6, 37, 637, 'CMDFONT', 'Font...', 'Font...', 'U', 7300, 4500, 1200, 285, 1, 37, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (6, 3, 1, 'Column Number', 1000, 'Y', 'A', 0), (6, 4, 2, 'Column Name', 2000, 'Y', NULL, 0), (6, 5, 3, 'Label', 2000, 'Y', NULL, 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab, DefWhereClause) VALUES (1, 4, 6, 'UDF COLUMNS', 1, 7300, 100, 1500, 5000, 0, 0, 'RefColumn.UDFField = ''Y''');
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (1, 4, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (1, 4, 1, 3, 'Column', 800, 'A'), (1, 4, 2, 4, 'Column Name', 2000, NULL), (1, 4, 3, 5, 'UDF Label', 2000, NULL);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (7, 'RefGrids', 'Grids', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (7, -1, 'N', 'RowID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (7, 1, 'Grids');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CProp, CMaxChars, CUCase, SeqName, SeqFieldName, CDefVal) VALUES (7, 1, 701, 'RowID', 'Row', 'Row', 'A', 100, 1800, 1000, 285, 1, 1, 'N', 'N', 'N', 'N', 'A', NULL, NULL, NULL, NULL, NULL), (7, 2, 702, 'Tab_LinkID', 'Screen Number', 'Screen Number', 'N', 100, 4500, 1000, 285, 1, 2, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 3, 703, 'Grid_ID', 'Grid Number', 'Grid Number', 'N', 500, 1800, 800, 285, 1, 3, 'N', 'Y', 'Y', 'Y', NULL, NULL, NULL, NULL, NULL, NULL), (7, 4, 704, 'Grid_Name', 'Grid Name', 'Grid Name', 'C', 900, 1800, 2500, 285, 1, 4, 'N', 'Y', 'Y', 'Y', NULL, 100, NULL, NULL, NULL, NULL), (7, 5, 705, 'Child_Tab_LinkID', 'Child Screen', 'Child Screen', 'N', 1300, 1800, 1000, 285, 1, 5, 'N', 'Y', 'Y', 'Y', NULL, NULL, NULL, NULL, NULL, NULL), (7, 6, 706, 'GridTab', 'Tab', 'Tab', 'N', 1700, 1800, 800, 285, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 7, 707, 'GridTop', 'Top', 'Top', 'N', 2100, 1800, 800, 285, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 8, 708, 'GridLeft', 'Left', 'Left', 'N', 2100, 4500, 800, 285, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 9, 709, 'GridWidth', 'Width', 'Width', 'N', 2500, 1800, 800, 285, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 10, 710, 'GridHeight', 'Height', 'Height', 'N', 2500, 4500, 800, 285, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 11, 711, 'GridViewOnly', 'View Only', 'View Only', 'B', 2900, 1800, 1500, 285, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 12, 712, 'GridHideAdd', 'Hide Add', 'Hide Add', 'B', 3300, 1800, 1500, 285, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 13, 713, 'GridHideReplicate', 'Hide Replicate', 'Hide Replicate', 'B', 3300, 4500, 1500, 285, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 14, 714, 'GridHideDelete', 'Hide Delete', 'Hide Delete', 'B', 3700, 1800, 1500, 285, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 15, 715, 'GridHidePrint', 'Hide Print', 'Hide Print', 'B', 3700, 4500, 1500, 285, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 16, 716, 'GridEdit', 'Edit in Grid', 'Edit in Grid', 'B', 4100, 1800, 1500, 285, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 17, 717, 'UDFGrid', 'UDF Grid', 'UDF Grid', 'B', 4100, 4500, 1500, 285, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 18, 718, 'ResizeField', 'Resize', 'Resize', 'B', 4500, 1800, 1500, 285, 1, 18, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 19, 719, 'DistanceFromBottom', 'From Bottom', 'From Bottom', 'N', 4500, 4500, 800, 285, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 20, 720, 'CONTAINER_COL_ID', 'Container', 'Container', 'N', 4900, 1800, 800, 285, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 21, 721, 'CONTAINER_TAB', 'Container Tab', 'Container Tab', 'N', 4900, 4500, 800, 285, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL), (7, 22, 722, 'DefWhereClause', 'Filter', 'Filter', 'C', 5300, 1800, 4000, 285, 1, 22, 'N', 'Y', 'Y', 'N', NULL, 255, NULL, NULL, NULL, NULL), (7, 23, 723, 'CMDGRIDOPEN', 'Fields...', 'Fields...', 'U', 5700, 1800, 1200, 285, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (7, 3, 1, 'Grid Number', 1000, 'Y', 'A', 0), (7, 4, 2, 'Grid Name', 2000, 'Y', NULL, 0), (7, 5, 3, 'Child Screen', 1000, 'Y', NULL, 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (1, 3, 7, 'GRIDS', 1, 5700, 100, 1500, 5000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (1, 3, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (1, 3, 1, 3, 'Grid', 800, 'A'), (1, 3, 2, 4, 'Grid Name', 2000, NULL), (1, 3, 3, 5, 'Child Screen', 1200, NULL);
USE results;
INSERT INTO SeqNumbers (Tab_LinkID) SELECT 0 FROM DUAL WHERE NOT EXISTS (SELECT * FROM SeqNumbers);
UPDATE SeqNumbers SET Tab_LinkID = 1000 WHERE IFNULL(Tab_LinkID, 0) < 1000;
UPDATE SeqNumbers SET Column_Ref = 100000 WHERE IFNULL(Column_Ref, 0) < 100000;

-- 030_ElriVia (its calendar page, through 061's clsCalendar and WebActivities): the day's activities with their
-- user, contact and activity type, and the users of the user list.
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS Completed VarChar(1), ADD COLUMN IF NOT EXISTS StartDate DateTime, ADD COLUMN IF NOT EXISTS StartTime VarChar(8), ADD COLUMN IF NOT EXISTS EndDate DateTime, ADD COLUMN IF NOT EXISTS EndTime VarChar(8), ADD COLUMN IF NOT EXISTS AllDayActivity VarChar(1), ADD COLUMN IF NOT EXISTS ShowLinkedInfo VarChar(1), ADD COLUMN IF NOT EXISTS AlarmIsSet VarChar(1), ADD COLUMN IF NOT EXISTS AlarmRemindBefore Int, ADD COLUMN IF NOT EXISTS NextAlarm DateTime, ADD COLUMN IF NOT EXISTS ActivityType VarChar(50), ADD COLUMN IF NOT EXISTS Priority VarChar(20), ADD COLUMN IF NOT EXISTS DurationTotal Double, ADD COLUMN IF NOT EXISTS AssociateID Int, ADD COLUMN IF NOT EXISTS DocumentID Int, ADD COLUMN IF NOT EXISTS ColorInCalendar Int, ADD COLUMN IF NOT EXISTS AssignedTo VarChar(50), ADD COLUMN IF NOT EXISTS ShowInCalendar VarChar(1), ADD COLUMN IF NOT EXISTS ShowInTaskPad VarChar(1), ADD COLUMN IF NOT EXISTS Private VarChar(1);
CREATE TABLE IF NOT EXISTS Lookup_ActivityTypes (Code VarChar(50), DEFAULTCOLORINCALENDAR Int);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS IncludeInLookupList VarChar(1), ADD COLUMN IF NOT EXISTS FullName VarChar(100);
-- 030_ElriVia: the main menu that its pages show (SecurityHTML.SOLROTIAMainMenu).
CREATE TABLE IF NOT EXISTS ScreenText (RowID Int AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE ScreenText ADD COLUMN IF NOT EXISTS Section1 VarChar(50), ADD COLUMN IF NOT EXISTS SubSection VarChar(50), ADD COLUMN IF NOT EXISTS MenuOrder Int, ADD COLUMN IF NOT EXISTS TextOrder Int, ADD COLUMN IF NOT EXISTS ScreenLink VarChar(255), ADD COLUMN IF NOT EXISTS PictureURL VarChar(255), ADD COLUMN IF NOT EXISTS Target VarChar(50), ADD COLUMN IF NOT EXISTS SubMenu VarChar(50), ADD COLUMN IF NOT EXISTS Field6 VarChar(50), ADD COLUMN IF NOT EXISTS English VarChar(255);
-- 030_ElriVia (Timesheet.aspx through 061's clsTimesheet): an activity's project, product, billing and approval marks, and the names shown beside them.
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS CategoryCode VarChar(85), ADD COLUMN IF NOT EXISTS ProductCode VarChar(35), ADD COLUMN IF NOT EXISTS BilledInvoiceID Int, ADD COLUMN IF NOT EXISTS TSApprovedBy VarChar(20), ADD COLUMN IF NOT EXISTS QBI_ExportBy VarChar(20), ADD COLUMN IF NOT EXISTS HideInTimeSheet VarChar(1), ADD COLUMN IF NOT EXISTS Notes Text;
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS Description VarChar(100), ADD COLUMN IF NOT EXISTS DefaultDescription VarChar(254);
CREATE TABLE IF NOT EXISTS Results_Products (ProductCode VarChar(35) PRIMARY KEY, ProductDescription Text);
-- the activity type's defaults and the activity columns that 061's ResultsCommon.AddActivity reads and writes (the timesheet's saved hours).
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS DefaultCompleted VarChar(1), ADD COLUMN IF NOT EXISTS DefaultPriority VarChar(1), ADD COLUMN IF NOT EXISTS DefaultStartDate DateTime, ADD COLUMN IF NOT EXISTS DefaultStartDateCode VarChar(1), ADD COLUMN IF NOT EXISTS DefaultStartTime VarChar(8), ADD COLUMN IF NOT EXISTS DefaultStartTimeCode VarChar(1), ADD COLUMN IF NOT EXISTS DefaultDurationTotal Double, ADD COLUMN IF NOT EXISTS DefaultAllDayActivity VarChar(1), ADD COLUMN IF NOT EXISTS DefaultAssignedTo VarChar(1), ADD COLUMN IF NOT EXISTS DefaultAssignedToFixed VarChar(50), ADD COLUMN IF NOT EXISTS DefaultBillQuantity Double, ADD COLUMN IF NOT EXISTS DefaultBillable VarChar(1), ADD COLUMN IF NOT EXISTS DefaultProductCode VarChar(35), ADD COLUMN IF NOT EXISTS DefaultOverrideProductPrice VarChar(1), ADD COLUMN IF NOT EXISTS DefaultBillUnitPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS DefaultShowInCalendar VarChar(1), ADD COLUMN IF NOT EXISTS DefaultColorInCalendar Int, ADD COLUMN IF NOT EXISTS DefaultShowInTaskPad VarChar(1), ADD COLUMN IF NOT EXISTS DefaultShowLinkedInfo VarChar(1), ADD COLUMN IF NOT EXISTS DefaultAlarmIsSet VarChar(1), ADD COLUMN IF NOT EXISTS DefaultNotes Text, ADD COLUMN IF NOT EXISTS DocumentID Int, ADD COLUMN IF NOT EXISTS EventID Int;
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS Followup_ActivityID Int, ADD COLUMN IF NOT EXISTS CategoryID Int, ADD COLUMN IF NOT EXISTS IsEmail VarChar(1), ADD COLUMN IF NOT EXISTS EventID Int, ADD COLUMN IF NOT EXISTS StartDateTime DateTime, ADD COLUMN IF NOT EXISTS EndDateTime DateTime, ADD COLUMN IF NOT EXISTS DurationDays Int, ADD COLUMN IF NOT EXISTS DurationHours Int, ADD COLUMN IF NOT EXISTS DurationMinutes Int, ADD COLUMN IF NOT EXISTS BillQuantity Double, ADD COLUMN IF NOT EXISTS BillableActivity VarChar(1), ADD COLUMN IF NOT EXISTS OverrideProductPrice VarChar(1), ADD COLUMN IF NOT EXISTS AddedBy VarChar(20), ADD COLUMN IF NOT EXISTS BillUnitPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS AddedOn DateTime, ADD COLUMN IF NOT EXISTS ProductsTotalPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS ProductsTaxAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20), ADD COLUMN IF NOT EXISTS ProductsCount Int, ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS QBI_WageType VarChar(31), ADD COLUMN IF NOT EXISTS EventsDetailID Int;
-- 030_ElriVia (ResultsIntegration.asmx through 061's clsWebServicesData, SqlClient and stubs/SqlServer): the lookup lists' stored procedures.
CREATE PROCEDURE IF NOT EXISTS usp_GetActivityTypes() SELECT Code, Description FROM Lookup_ActivityTypes ORDER BY Code;
CREATE PROCEDURE IF NOT EXISTS usp_GetContactTypes() SELECT Code FROM Lookup_ContactTypes ORDER BY Code;
CREATE PROCEDURE IF NOT EXISTS usp_GetProjectCodes() SELECT Code, ProjectName FROM Results_Projects ORDER BY Code;
CREATE PROCEDURE IF NOT EXISTS usp_GetSecUsers() SELECT UserID, FullName FROM SecUsers ORDER BY UserID;
CREATE PROCEDURE IF NOT EXISTS usp_GetGroupCodes() SELECT Code, Description FROM Lookup_ContactCategoryCodes ORDER BY Code;
-- The contacts (and their associates) by type, user, group (contact category), sales rep and project (the contact's projects); '%' is all.
CREATE PROCEDURE IF NOT EXISTS usp_GetContacts(pstrContactType VarChar(50), pstrAssignedTo VarChar(50), pstrContactSalesRep VarChar(50), pstrGroupCode VarChar(50), pstrProjectCode VarChar(85)) SELECT c.* FROM Results_Contacts c WHERE IFNULL(c.ContactType, '') LIKE pstrContactType AND IFNULL(c.AssignedTo, '') LIKE pstrAssignedTo AND (pstrGroupCode = '%' OR c.ContactID IN (SELECT ContactID FROM Results_ContactCategories WHERE CategoryCode LIKE pstrGroupCode)) AND (pstrContactSalesRep = '%' AND pstrProjectCode = '%' OR c.ContactID IN (SELECT ContactID FROM Results_Projects WHERE IFNULL(SalesRep, '') LIKE pstrContactSalesRep AND Code LIKE pstrProjectCode)) ORDER BY c.ContactID;
CREATE PROCEDURE IF NOT EXISTS usp_GetAssociates(pstrContactType VarChar(50), pstrAssignedTo VarChar(50), pstrContactSalesRep VarChar(50), pstrGroupCode VarChar(50), pstrProjectCode VarChar(85)) SELECT a.* FROM Results_ContactAssociates a INNER JOIN Results_Contacts c ON a.ContactID = c.ContactID WHERE IFNULL(c.ContactType, '') LIKE pstrContactType AND IFNULL(c.AssignedTo, '') LIKE pstrAssignedTo AND (pstrGroupCode = '%' OR c.ContactID IN (SELECT ContactID FROM Results_ContactCategories WHERE CategoryCode LIKE pstrGroupCode)) AND (pstrContactSalesRep = '%' AND pstrProjectCode = '%' OR c.ContactID IN (SELECT ContactID FROM Results_Projects WHERE IFNULL(SalesRep, '') LIKE pstrContactSalesRep AND Code LIKE pstrProjectCode)) ORDER BY a.AssociateID;
-- 030_ElriVia (ResultsIntegration.asmx PullResultsActivities through 061's clsWebServicesData): the signed-in user's activities.
CREATE PROCEDURE IF NOT EXISTS usp_GetActivities(pstrAssignedTo VarChar(50)) SELECT ActivityID, ActivityType, ContactID, Description, StartDate, Completed FROM Results_Activities WHERE AssignedTo = pstrAssignedTo ORDER BY ActivityID;
-- 030_ElriVia (RapidComplete.aspx through 061's clsWAM.UpdateCompletedFlag): the auto event named by the activity type.
CREATE TABLE IF NOT EXISTS Results_Events (EventID Int);
ALTER TABLE Results_Events ADD COLUMN IF NOT EXISTS EventName VarChar(100);
-- 030_ElriVia (ViewEmail.aspx through Lib_SOLROTIA_Email_Support.GetConfigValues): the user's mail server settings.
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS EmailUser VarChar(100), ADD COLUMN IF NOT EXISTS EmailPassword VarChar(50), ADD COLUMN IF NOT EXISTS EmailServer VarChar(100), ADD COLUMN IF NOT EXISTS EmailType VarChar(5), ADD COLUMN IF NOT EXISTS EmailAddress VarChar(100), ADD COLUMN IF NOT EXISTS EmailSMTP VarChar(100), ADD COLUMN IF NOT EXISTS EmailDefaultFolder VarChar(100);
-- 056_ASP / 031_ASP (the web site's login, web/layout): the per-user session row that SecurityHTML.InitializeVariable
-- writes at login, and a user to log in with from the start command: ADMIN, password RESULTS (Field values in their xx_crypt form).
CREATE TABLE IF NOT EXISTS SessionVariables (UserID VarChar(50) PRIMARY KEY, ContactID Int, projectType VarChar(50), QBRedirect VarChar(255), returnUrl VarChar(255), SystemRowID Int, TableNumber Int, QtyOrdered Double, QtyShipped Double, TotalPrice Double, TaxAmount Double);
INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration, IncludeInLookupList, FullName) VALUES ('Admin', '26', '4277868287', '4277868287', '4245545055', '55', '59466062536160', 'Y', '26', 'Y', 1, 0, '', 'Y', 'Admin Admin');
INSERT INTO SecGroups (Field1, Field2) VALUES ('26', '4277868287829293917493889192');

-- 022_LorraTiaResultsFramework, 034_LorraTiaResultsBusinessLogic, 014_LorraTiaResultsFrameworkIntegrat:
-- the framework's start (MappingMeta.init in EmbeddedAPI) makes the tables and columns of the 034
-- and 014 mapping classes itself. Here: the SeqNumbers row and the counters that DatabaseHelper's
-- inserts read, and the columns above whose types MappingMeta.init checks against the 034 mapping
-- classes (the SQL Server types: bit, money, text, image as tinyint(1), decimal, text, mediumblob).
CREATE TABLE IF NOT EXISTS SeqNumbers (results_activities Int);
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS results_activities Int, ADD COLUMN IF NOT EXISTS results_fenmedor_configuration Int, ADD COLUMN IF NOT EXISTS results_fenmedor_productsordered Int, ADD COLUMN IF NOT EXISTS results_fenmedor_productsordereddetail Int;
INSERT INTO SeqNumbers (results_activities) SELECT NULL FROM DUAL WHERE NOT EXISTS (SELECT * FROM SeqNumbers);
ALTER TABLE IF EXISTS qbproperties MODIFY COLUMN IF EXISTS qbtemp tinyint(1);
ALTER TABLE IF EXISTS qbselect MODIFY COLUMN IF EXISTS leadingzeros tinyint(1);
ALTER TABLE IF EXISTS qbwhere MODIFY COLUMN IF EXISTS begingroup tinyint(1), MODIFY COLUMN IF EXISTS endgroup tinyint(1), MODIFY COLUMN IF EXISTS currdateplus tinyint(1);
ALTER TABLE IF EXISTS refcolumn MODIFY COLUMN IF EXISTS cimage mediumblob, MODIFY COLUMN IF EXISTS labeltext text, MODIFY COLUMN IF EXISTS targetwindow int, MODIFY COLUMN IF EXISTS linetype varchar(1);
ALTER TABLE IF EXISTS refgrid MODIFY COLUMN IF EXISTS sort varchar(1);
ALTER TABLE IF EXISTS refgridsfields MODIFY COLUMN IF EXISTS sort varchar(1);
ALTER TABLE IF EXISTS refparent MODIFY COLUMN IF EXISTS replacemerge smallint;
ALTER TABLE IF EXISTS results_activities MODIFY COLUMN IF EXISTS starttime varchar(8), MODIFY COLUMN IF EXISTS endtime varchar(8), MODIFY COLUMN IF EXISTS alarmremindbefore double;
ALTER TABLE IF EXISTS results_contacts MODIFY COLUMN IF EXISTS user19 decimal(19,4), MODIFY COLUMN IF EXISTS user20 decimal(19,4), MODIFY COLUMN IF EXISTS invcreditlimit decimal(19,4), MODIFY COLUMN IF EXISTS invytdpaid decimal(19,4), MODIFY COLUMN IF EXISTS invytdbilled decimal(19,4), MODIFY COLUMN IF EXISTS invhtdpaid decimal(19,4), MODIFY COLUMN IF EXISTS invhtdbilled decimal(19,4), MODIFY COLUMN IF EXISTS invbalancedue decimal(19,4);
ALTER TABLE IF EXISTS results_systemconfiguration MODIFY COLUMN IF EXISTS lic_opt_count varchar(20), MODIFY COLUMN IF EXISTS lic_reports tinyint(1) DEFAULT 0;
ALTER TABLE IF EXISTS screentext MODIFY COLUMN IF EXISTS field6 int;
ALTER TABLE IF EXISTS secusers MODIFY COLUMN IF EXISTS wam tinyint(1) DEFAULT 0, MODIFY COLUMN IF EXISTS valrorix tinyint(1) DEFAULT 0;
ALTER TABLE IF EXISTS sessionvariables MODIFY COLUMN IF EXISTS qbredirect text, MODIFY COLUMN IF EXISTS returnurl text, MODIFY COLUMN IF EXISTS totalprice decimal(19,4), MODIFY COLUMN IF EXISTS taxamount decimal(19,4);

-- 018_ASP (the events pages): the site's style and image (Events_Selection.SetStyleSheetAndImage) and the events open for registration.
CREATE TABLE IF NOT EXISTS Results_ERP_Settings (CSSFileName VarChar(255), ImageFileName VarChar(255));
CREATE TABLE IF NOT EXISTS Results_ERP_Events (EventCode VarChar(50), ShortDescription VarChar(255), EventStartDate DateTime,
  RegistrationOpens DateTime, RegistrationCloses DateTime, CSSFileName VarChar(255), WhoImageFileName VarChar(255),
  LoginImageFileName VarChar(255), ProductsImageFileName VarChar(255), ReviewImageFileName VarChar(255), PromoCodes Text,
  EMailFrom VarChar(255), EMailSubject VarChar(255), EMailPreambleHTML Text, EMailPostscriptHTML Text, SendNotificationEMailsTo VarChar(255),
  LandingURL VarChar(255), InvoiceClassCode VarChar(50), ContactTypeMain VarChar(50), ContactTypeSecondary VarChar(50),
  AppendGuestToDescrYN VarChar(1), SecondaryAreAssocYN VarChar(1));
-- 023_ASP (Events_Contact, Donations_Start): a guest contact's portal login and remarks.
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS Remarks Text, ADD COLUMN IF NOT EXISTS PortalLoginPassword VarChar(50),
  ADD COLUMN IF NOT EXISTS QBI_ImportBy VarChar(50), ADD COLUMN IF NOT EXISTS QBI_ImportOn DateTime, ADD COLUMN IF NOT EXISTS QBI_ExportBy VarChar(50),
  ADD COLUMN IF NOT EXISTS QBI_ExportOn DateTime, ADD COLUMN IF NOT EXISTS PhoneOtherExt VarChar(10); -- 061 FixData reads these
-- 032_ASP (InvPmt_Invoices): a contact's open invoices, each with its first detail line.
CREATE TABLE IF NOT EXISTS Results_Orders (InvoiceID Int PRIMARY KEY, ContactID Int, InvoiceDate DateTime, InvoiceAmount Decimal(19,4),
  BalanceDueAmount Decimal(19,4));
CREATE TABLE IF NOT EXISTS Results_OrdersDetail (OrdersDetailID Int PRIMARY KEY, InvoiceID Int, PrintSequence Int, Description VarChar(255));
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS InvPmt_PortalHomePageURL VarChar(255);
-- 005_ASP / 023_ASP (061 Events_Utility.GetCustomTextFromTable): a page's custom texts by control ID.
CREATE TABLE IF NOT EXISTS Lookup_UserStrings (AppID VarChar(50), StringID VarChar(50), StringText Text);
-- 020_ASP (Events_Payment.LoadMyControls): the card types offered.
CREATE TABLE IF NOT EXISTS Lookup_PaymentTypes (Code VarChar(20), Description VarChar(100), IsCreditCard VarChar(1));
-- 002_ASP / 056_ASP (FindAChurch(HQ), ContCatAdd, UpdateContacts): the states, the churches (contacts by type and their CHURCH-LOC
-- associate's address), the contact category codes and the categories ContCatAdd adds.
CREATE TABLE IF NOT EXISTS Lookup_States (Code VarChar(10), Description VarChar(100));
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS ContactType VarChar(20), ADD COLUMN IF NOT EXISTS DisplayName VarChar(255), ADD COLUMN IF NOT EXISTS AddressLine1 VarChar(50), ADD COLUMN IF NOT EXISTS City VarChar(50), ADD COLUMN IF NOT EXISTS State VarChar(50), ADD COLUMN IF NOT EXISTS ZipCode VarChar(20);
ALTER TABLE Results_ContactAssociates ADD COLUMN IF NOT EXISTS AssociateType VarChar(20), ADD COLUMN IF NOT EXISTS AddressLine2 VarChar(255), ADD COLUMN IF NOT EXISTS AddressLine3 VarChar(255), ADD COLUMN IF NOT EXISTS CityStateZip VarChar(255), ADD COLUMN IF NOT EXISTS Country VarChar(50);
CREATE TABLE IF NOT EXISTS Lookup_ContactCategoryCodes (Code VarChar(20), Description VarChar(100), ProjectCategory VarChar(50));
CREATE TABLE IF NOT EXISTS Results_ContactCategories (CategoryID Int, ContactID Int, CategoryCode VarChar(20), AddedBy VarChar(50), UpdatedBy VarChar(50), AddedOn DateTime, UpdatedOn DateTime);
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS RESULTS_CONTACTCATEGORIES Int;
-- 002_ASP (UpdateContacts): T-SQL's LEN, which MariaDB lacks (trailing spaces not counted).
CREATE FUNCTION IF NOT EXISTS Len(s LongText) RETURNS Int DETERMINISTIC RETURN CHAR_LENGTH(RTRIM(s));
-- 056_ASP (CRPreview, EmailModule): a report's own record filter.
CREATE TABLE IF NOT EXISTS Results_Reports (ReportName VarChar(100), ReportFilter VarChar(255));
-- 056_ASP (EmailModule): the report by its ID, the sender's address and the mail server (RetrieveSMTPValuesNew).
ALTER TABLE Results_Reports ADD COLUMN IF NOT EXISTS ReportID Int;
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS EmailAddress VarChar(100);
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS SMTPServer VarChar(254), ADD COLUMN IF NOT EXISTS SMTPFrom VarChar(254), ADD COLUMN IF NOT EXISTS SMTPPassword VarChar(250), ADD COLUMN IF NOT EXISTS SMTPUserID VarChar(50);
-- 056_ASP (TimeBilling): an activity's billing (types as 034's results_activities declares them).
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS BillableActivity VarChar(1), ADD COLUMN IF NOT EXISTS BilledInvoiceID Int, ADD COLUMN IF NOT EXISTS CategoryCode VarChar(85), ADD COLUMN IF NOT EXISTS ProductCode VarChar(35), ADD COLUMN IF NOT EXISTS BillQuantity Double, ADD COLUMN IF NOT EXISTS OverrideProductPrice VarChar(1), ADD COLUMN IF NOT EXISTS BillUnitPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS ProductsCount SmallInt;
-- 056_ASP (AutoEvent): an event's activity steps, each added to the contact through 061 AddActivity (types as 034's results_events/results_eventsdetail).
CREATE TABLE IF NOT EXISTS Results_Events (EventID Int NOT NULL PRIMARY KEY, EventName VarChar(100));
CREATE TABLE IF NOT EXISTS Results_EventsDetail (EventsDetailID Int NOT NULL PRIMARY KEY, EventID Int, EventsDetailType VarChar(20), ActivityType VarChar(20), PrintSequence Int, DaysFromTrigger Int, DefaultPriority VarChar(1), DefaultDescription VarChar(254), DefaultAssignedTo VarChar(50), DefaultNotes Text);
-- 002_ASP (ActivitySummary through 061 clsWAM.LoadData), 056_ASP (AttachAssociate's grid, ActivityImageViewer's documents).
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS StartDateTime DateTime, ADD COLUMN IF NOT EXISTS EndDateTime DateTime;
ALTER TABLE Results_ContactAssociates ADD COLUMN IF NOT EXISTS JobTitle VarChar(100), ADD COLUMN IF NOT EXISTS Remarks VarChar(254), ADD COLUMN IF NOT EXISTS LastName VarChar(30), ADD COLUMN IF NOT EXISTS FirstName VarChar(30), ADD COLUMN IF NOT EXISTS CompanyName VarChar(100);
ALTER TABLE results_documents ADD COLUMN IF NOT EXISTS LocationType VarChar(1), ADD COLUMN IF NOT EXISTS DocumentType VarChar(20), ADD COLUMN IF NOT EXISTS DocumentDate DateTime, ADD COLUMN IF NOT EXISTS Private VarChar(1);
CREATE TABLE IF NOT EXISTS Lookup_DocumentTypes (Code VarChar(20) NOT NULL PRIMARY KEY, Description VarChar(100), IncludeInClientPortal VarChar(1));

-- 028_Results (the desktop's start: Program.ReadUserConfiguration after the login): the user's mail login,
-- logout date and rights. Results_Contacts (CheckDatabaseCredentials' count) and the other SecUsers and
-- Results_SystemConfiguration columns come from the sections above.
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS EMailUser VarChar(100), ADD COLUMN IF NOT EXISTS EMailPassword VarChar(100), ADD COLUMN IF NOT EXISTS LastLogout DateTime, ADD COLUMN IF NOT EXISTS AllowExport VarChar(1), ADD COLUMN IF NOT EXISTS AllowCombineContacts VarChar(1);

-- 056_ASP (Results.aspx?TableNumber=640 through 061 clsSWCustom.SWMainNew, the web Screen Wizard's record screen): a
-- user-defined contact card, screen 640 over Results_Contacts keyed by ContactID (Column_Ref 6401..).
DELETE FROM RefParent WHERE Tab_LinkID = 640;
DELETE FROM RefColumn WHERE Tab_LinkID = 640;
DELETE FROM RefTab WHERE Tab_LinkID = 640;
DELETE FROM RefGrid WHERE Tab_LinkID = 640;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 640;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, UseTabTitles) VALUES (640, 'Results_Contacts', 'Contacts', 'Y');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (640, -1, 'N', 'ContactID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (640, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo) VALUES (640, 1, 6401, 'FirstName', 'First Name', 'First Name', 'C', 2000, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'N'), (640, 2, 6402, 'LastName', 'Last Name', 'Last Name', 'C', 2000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N'), (640, 3, 6403, 'CompanyName', 'Company', 'Company', 'C', 3000, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N'), (640, 4, 6404, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N'), (640, 5, 6405, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 1300, 4500, 1, 5, 'N', 'Y', 'N', 'N');
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (640, 1, 1, 'First Name', 1500, 'Y', 0), (640, 2, 2, 'Last Name', 1500, 'Y', 0), (640, 3, 3, 'Company', 2000, 'Y', 0);

-- 019_ASP (the contacts data centre's "Add a New Contact": Results.aspx?TableNumber=64&Activity=NEW, web.config Contacts):
-- the web contact screen 64 over Results_Contacts keyed by ContactID (CProp 'A', a new ID from SeqNumbers.Results_Contacts),
-- with the fields that 061's Lib_SW_Results sets and reads for table 64 (SWBeforeNew, SWLoadAfterInit, ValidateContactsNew).
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS ReferredByID Int;
DELETE FROM RefParent WHERE Tab_LinkID = 64;
DELETE FROM RefColumn WHERE Tab_LinkID = 64;
DELETE FROM RefTab WHERE Tab_LinkID = 64;
DELETE FROM RefGrid WHERE Tab_LinkID = 64;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 64;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, UseTabTitles) VALUES (64, 'Results_Contacts', 'Contacts', 'Y');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (64, -1, 'N', 'ContactID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (64, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES (64, 1, 64001, 'ContactID', 'Contact ID', 'Contact ID', 'S', 2000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Contacts'), (64, 2, 64002, 'FirstName', 'First Name', 'First Name', 'C', 2000, 285, 100, 6000, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 3, 64003, 'LastName', 'Last Name', 'Last Name', 'C', 2000, 285, 500, 1800, 1, 3, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL), (64, 4, 64004, 'CompanyName', 'Company', 'Company', 'C', 2000, 285, 500, 6000, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 5, 64005, 'DisplayName', 'Display Name', 'Display Name', 'C', 2000, 285, 900, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 6, 64006, 'FullName', 'Full Name', 'Full Name', 'C', 2000, 285, 900, 6000, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 7, 64007, 'Prefix', 'Prefix', 'Prefix', 'C', 2000, 285, 1300, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 8, 64008, 'MiddleName', 'Middle Name', 'Middle Name', 'C', 2000, 285, 1300, 6000, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 9, 64009, 'Suffix', 'Suffix', 'Suffix', 'C', 2000, 285, 1700, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 10, 64010, 'Salutation', 'Salutation', 'Salutation', 'C', 2000, 285, 1700, 6000, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 11, 64011, 'ContactType', 'Type', 'Type', 'C', 2000, 285, 2100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 12, 64012, 'AddressLine1', 'Address', 'Address', 'C', 2000, 285, 2100, 6000, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 13, 64013, 'AddressLine2', 'Address 2', 'Address 2', 'C', 2000, 285, 2500, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 14, 64014, 'City', 'City', 'City', 'C', 2000, 285, 2500, 6000, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 15, 64015, 'State', 'State', 'State', 'C', 2000, 285, 2900, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 16, 64016, 'ZipCode', 'Zip', 'Zip', 'C', 2000, 285, 2900, 6000, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 17, 64017, 'Country', 'Country', 'Country', 'C', 2000, 285, 3300, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 18, 64018, 'PhoneWork', 'Work Phone', 'Work Phone', 'C', 2000, 285, 3300, 6000, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 19, 64019, 'PhoneWorkExt', 'Ext', 'Ext', 'C', 2000, 285, 3700, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 20, 64020, 'PhoneHome', 'Home Phone', 'Home Phone', 'C', 2000, 285, 3700, 6000, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 21, 64021, 'PhoneHomeExt', 'Ext', 'Ext', 'C', 2000, 285, 4100, 1800, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 22, 64022, 'PhoneMobile', 'Mobile', 'Mobile', 'C', 2000, 285, 4100, 6000, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 23, 64023, 'PhoneMobileExt', 'Ext', 'Ext', 'C', 2000, 285, 4500, 1800, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 24, 64024, 'PhoneFax', 'Fax', 'Fax', 'C', 2000, 285, 4500, 6000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 25, 64025, 'PhoneFaxExt', 'Ext', 'Ext', 'C', 2000, 285, 4900, 1800, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 26, 64026, 'PhonePager', 'Pager', 'Pager', 'C', 2000, 285, 4900, 6000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 27, 64027, 'PhonePagerExt', 'Ext', 'Ext', 'C', 2000, 285, 5300, 1800, 1, 27, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 28, 64028, 'Email', 'E-mail', 'E-mail', 'C', 2000, 285, 5300, 6000, 1, 28, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 29, 64029, 'ContactSource', 'Source', 'Source', 'C', 2000, 285, 5700, 1800, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 30, 64030, 'Territory', 'Territory', 'Territory', 'C', 2000, 285, 5700, 6000, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 31, 64031, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 2000, 285, 6100, 1800, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 32, 64032, 'PortalLoginUserName', 'Portal User ID', 'Portal User ID', 'C', 2000, 285, 6100, 6000, 1, 32, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 33, 64033, 'Notes', 'Notes', 'Notes', 'M', 2000, 285, 6500, 1800, 1, 33, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 34, 64034, 'ReferredByID', 'Referred By', 'Referred By', 'N', 2000, 285, 6500, 6000, 1, 34, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 35, 64035, 'InvBillToAssociateID', 'Bill To', 'Bill To', 'N', 2000, 285, 6900, 1800, 1, 35, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 36, 64036, 'InvShipToAssociateID', 'Ship To', 'Ship To', 'N', 2000, 285, 6900, 6000, 1, 36, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (64, 37, 64037, 'CityStateZip', 'City State Zip', 'City State Zip', 'C', 2000, 285, 7300, 1800, 1, 37, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 38, 64038, 'AllPhoneNumbers', 'All Phone Numbers', 'All Phone Numbers', 'C', 2000, 285, 7300, 6000, 1, 38, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 39, 64039, 'Private', 'Private', 'Private', 'C', 2000, 285, 7700, 1800, 1, 39, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 40, 64040, 'InvTerm', 'Term', 'Term', 'C', 2000, 285, 7700, 6000, 1, 40, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 41, 64041, 'InvCreditLimit', 'Credit Limit', 'Credit Limit', 'N', 2000, 285, 8100, 1800, 1, 41, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 42, 64042, 'InvTaxRate', 'Tax Rate', 'Tax Rate', 'N', 2000, 285, 8100, 6000, 1, 42, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 43, 64043, 'InvYTDBilled', 'Billed YTD', 'Billed YTD', 'N', 2000, 285, 8500, 1800, 1, 43, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 44, 64044, 'InvHTDBilled', 'Billed HTD', 'Billed HTD', 'N', 2000, 285, 8500, 6000, 1, 44, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 45, 64045, 'InvYTDPaid', 'Paid YTD', 'Paid YTD', 'N', 2000, 285, 8900, 1800, 1, 45, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 46, 64046, 'InvHTDPaid', 'Paid HTD', 'Paid HTD', 'N', 2000, 285, 8900, 6000, 1, 46, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 47, 64047, 'InvBalanceDue', 'Balance Due', 'Balance Due', 'N', 2000, 285, 9300, 1800, 1, 47, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 48, 64048, 'User19', 'User 19', 'User 19', 'N', 2000, 285, 9300, 6000, 1, 48, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 49, 64049, 'User20', 'User 20', 'User 20', 'N', 2000, 285, 9700, 1800, 1, 49, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 50, 64050, 'AddedOn', 'Added On', 'Added On', 'D', 2000, 285, 9700, 6000, 1, 50, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 51, 64051, 'AddedBy', 'Added By', 'Added By', 'C', 2000, 285, 10100, 1800, 1, 51, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 52, 64052, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 2000, 285, 10100, 6000, 1, 52, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 53, 64053, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 2000, 285, 10500, 1800, 1, 53, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 54, 64054, 'LBL_CITYSTATEZIP', 'City/State/Zip', 'City/State/Zip', 'L', 2000, 285, 10500, 6000, 1, 54, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (64, 55, 64055, 'Lbl_BillTo_Info', 'Bill To', 'Bill To', 'L', 2000, 285, 10900, 1800, 1, 55, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (64, 56, 64056, 'Lbl_ShipTo_Info', 'Ship To', 'Ship To', 'L', 2000, 285, 10900, 6000, 1, 56, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (64, 57, 64057, 'LBL_REFERREDBY_INFO', 'Referred By', 'Referred By', 'L', 2000, 285, 11300, 1800, 1, 57, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (64, 58, 64058, 'LBL_UserID', 'User', 'User', 'L', 2000, 285, 11300, 6000, 1, 58, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (64, 59, 64059, 'Tab_Contacts', 'Tabs', 'Tabs', 'L', 2000, 285, 11700, 1800, 1, 59, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 60, 64060, 'CMDLETTERS', 'Letters', 'Letters', 'U', 2000, 285, 11700, 6000, 1, 60, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 61, 64061, 'CMD_Reports', 'Reports', 'Reports', 'U', 2000, 285, 12100, 1800, 1, 61, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 62, 64062, 'Projects', 'Projects', 'Projects', 'U', 2000, 285, 12100, 6000, 1, 62, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 63, 64063, 'Activities', 'Activities', 'Activities', 'U', 2000, 285, 12500, 1800, 1, 63, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 64, 64064, 'Documents', 'Documents', 'Documents', 'U', 2000, 285, 12500, 6000, 1, 64, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 65, 64065, 'CMD_OPEN_ATTACH', 'Open Attachment', 'Open Attachment', 'U', 2000, 285, 12900, 1800, 1, 65, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL), (64, 66, 64066, 'CMD_NOTES_DATE', 'Date Notes', 'Date Notes', 'U', 2000, 285, 12900, 6000, 1, 66, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (64, 1, 1, 'Contact ID', 1000, 'Y', 0), (64, 5, 2, 'Display Name', 2500, 'Y', 0), (64, 3, 3, 'Last Name', 1500, 'Y', 0), (64, 2, 4, 'First Name', 1500, 'Y', 0);
-- the letters' merge fields of the site's contacts are these fields (the merge field list takes QBField = 'N').
UPDATE RefColumn SET QBField = 'N' WHERE Tab_LinkID = 64;

-- 053_ASP (RENVAREL_SalesOpps' grid, read through SqlClient and stubs/SqlServer): the opportunity columns of Results_Projects.
ALTER TABLE Results_Projects ADD COLUMN IF NOT EXISTS SalesRep VarChar(20), ADD COLUMN IF NOT EXISTS IsOpportunity VarChar(1), ADD COLUMN IF NOT EXISTS Opp_Probability Double, ADD COLUMN IF NOT EXISTS OPP_PRODUCTS VarChar(254), ADD COLUMN IF NOT EXISTS Opp_Created DateTime, ADD COLUMN IF NOT EXISTS Opp_CloseBy DateTime, ADD COLUMN IF NOT EXISTS Opp_Amount Decimal(19,4), ADD COLUMN IF NOT EXISTS ProjectType VarChar(20), ADD COLUMN IF NOT EXISTS ProjectStatus VarChar(20), ADD COLUMN IF NOT EXISTS ProjectStage VarChar(20), ADD COLUMN IF NOT EXISTS ProjectSource VarChar(35), ADD COLUMN IF NOT EXISTS IsWon VarChar(1), ADD COLUMN IF NOT EXISTS IsLost VarChar(1), ADD COLUMN IF NOT EXISTS OPP_NextSteps VarChar(254), ADD COLUMN IF NOT EXISTS AssignedTo VarChar(20), ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20);
-- the rest of Results_Projects as 034's mapping class declares it (the grid's filters read them).
ALTER TABLE Results_Projects ADD COLUMN IF NOT EXISTS code VarChar(85), ADD COLUMN IF NOT EXISTS projectid Int, ADD COLUMN IF NOT EXISTS contactid Int, ADD COLUMN IF NOT EXISTS associateid Int, ADD COLUMN IF NOT EXISTS assignedto VarChar(20), ADD COLUMN IF NOT EXISTS projectname VarChar(254), ADD COLUMN IF NOT EXISTS description VarChar(254), ADD COLUMN IF NOT EXISTS projecttype VarChar(20), ADD COLUMN IF NOT EXISTS projectstatus VarChar(20), ADD COLUMN IF NOT EXISTS projectstage VarChar(20), ADD COLUMN IF NOT EXISTS projectsource VarChar(35), ADD COLUMN IF NOT EXISTS projectstarted DateTime, ADD COLUMN IF NOT EXISTS percentcomplete Double, ADD COLUMN IF NOT EXISTS projectcompleted DateTime, ADD COLUMN IF NOT EXISTS iscomplete VarChar(1), ADD COLUMN IF NOT EXISTS excludefromlist VarChar(1), ADD COLUMN IF NOT EXISTS salesrep VarChar(20), ADD COLUMN IF NOT EXISTS islost VarChar(1), ADD COLUMN IF NOT EXISTS iswon VarChar(1), ADD COLUMN IF NOT EXISTS isopportunity VarChar(1), ADD COLUMN IF NOT EXISTS contrcatapproveddate DateTime, ADD COLUMN IF NOT EXISTS contractexpecteddate DateTime, ADD COLUMN IF NOT EXISTS purchaseorder VarChar(30), ADD COLUMN IF NOT EXISTS contractamount Decimal(19,4), ADD COLUMN IF NOT EXISTS costmaterials Decimal(19,4), ADD COLUMN IF NOT EXISTS costlabor Decimal(19,4), ADD COLUMN IF NOT EXISTS costother Decimal(19,4), ADD COLUMN IF NOT EXISTS costtotal Decimal(19,4), ADD COLUMN IF NOT EXISTS grossmarginamount Decimal(19,4), ADD COLUMN IF NOT EXISTS grossmarginpercent Double, ADD COLUMN IF NOT EXISTS costcommission VarChar(50), ADD COLUMN IF NOT EXISTS grossmarginnetamount Decimal(19,4), ADD COLUMN IF NOT EXISTS grossmarginnetpercent Double, ADD COLUMN IF NOT EXISTS userfield01 DateTime, ADD COLUMN IF NOT EXISTS userfield02 DateTime, ADD COLUMN IF NOT EXISTS userfield03 DateTime, ADD COLUMN IF NOT EXISTS userfield04 DateTime, ADD COLUMN IF NOT EXISTS userfield05 Double, ADD COLUMN IF NOT EXISTS userfield06 Double, ADD COLUMN IF NOT EXISTS userfield07 Double, ADD COLUMN IF NOT EXISTS userfield08 DateTime, ADD COLUMN IF NOT EXISTS userfield09 DateTime, ADD COLUMN IF NOT EXISTS userfield10 DateTime, ADD COLUMN IF NOT EXISTS userfield11 DateTime, ADD COLUMN IF NOT EXISTS userfield12 DateTime, ADD COLUMN IF NOT EXISTS actualbilled Decimal(19,4), ADD COLUMN IF NOT EXISTS actualunbilled Decimal(19,4), ADD COLUMN IF NOT EXISTS actualexpenses Decimal(19,4), ADD COLUMN IF NOT EXISTS actuallabor Decimal(19,4), ADD COLUMN IF NOT EXISTS actualpayments Decimal(19,4), ADD COLUMN IF NOT EXISTS opp_products VarChar(254), ADD COLUMN IF NOT EXISTS opp_businesstype VarChar(50), ADD COLUMN IF NOT EXISTS opp_buyingcriteria VarChar(254), ADD COLUMN IF NOT EXISTS opp_decisionmakers VarChar(254), ADD COLUMN IF NOT EXISTS opp_decisionprocess VarChar(254), ADD COLUMN IF NOT EXISTS opp_competition VarChar(254), ADD COLUMN IF NOT EXISTS opp_redflags VarChar(254), ADD COLUMN IF NOT EXISTS opp_nextsteps VarChar(254), ADD COLUMN IF NOT EXISTS opp_step1 VarChar(1), ADD COLUMN IF NOT EXISTS opp_step2 VarChar(1), ADD COLUMN IF NOT EXISTS opp_step3 VarChar(1), ADD COLUMN IF NOT EXISTS opp_step4 VarChar(1), ADD COLUMN IF NOT EXISTS opp_step5 VarChar(1), ADD COLUMN IF NOT EXISTS opp_amount Decimal(19,4), ADD COLUMN IF NOT EXISTS opp_cost Decimal(19,4), ADD COLUMN IF NOT EXISTS opp_probability Double, ADD COLUMN IF NOT EXISTS opp_count Int, ADD COLUMN IF NOT EXISTS opp_created DateTime, ADD COLUMN IF NOT EXISTS opp_closeby DateTime, ADD COLUMN IF NOT EXISTS opp_daystoclose Int, ADD COLUMN IF NOT EXISTS notes Text, ADD COLUMN IF NOT EXISTS qbi_listid VarChar(36), ADD COLUMN IF NOT EXISTS qbi_importby VarChar(20), ADD COLUMN IF NOT EXISTS qbi_importon DateTime, ADD COLUMN IF NOT EXISTS qbi_exportby VarChar(20), ADD COLUMN IF NOT EXISTS qbi_exporton DateTime, ADD COLUMN IF NOT EXISTS qbi_match VarChar(254), ADD COLUMN IF NOT EXISTS jobcostlastrun DateTime, ADD COLUMN IF NOT EXISTS runjobcostsnextsynch VarChar(1), ADD COLUMN IF NOT EXISTS syncaction VarChar(20), ADD COLUMN IF NOT EXISTS tsheetsid Int, ADD COLUMN IF NOT EXISTS tsheetslastexportedon DateTime, ADD COLUMN IF NOT EXISTS tsheetslastexportedby VarChar(20), ADD COLUMN IF NOT EXISTS addedby VarChar(20), ADD COLUMN IF NOT EXISTS addedon DateTime, ADD COLUMN IF NOT EXISTS updatedby VarChar(20), ADD COLUMN IF NOT EXISTS updatedon DateTime, ADD COLUMN IF NOT EXISTS userfield13 VarChar(100), ADD COLUMN IF NOT EXISTS userfield14 VarChar(100), ADD COLUMN IF NOT EXISTS userfield15 VarChar(100);
-- and the lookups of its search boxes (types as 034's mapping classes declare them).
CREATE TABLE IF NOT EXISTS Lookup_ContactSources (Code VarChar(35) NOT NULL PRIMARY KEY, Description VarChar(100), ExcludeFromList VarChar(1));
CREATE TABLE IF NOT EXISTS Lookup_OpportunityStatus (Code VarChar(20) NOT NULL PRIMARY KEY, Description VarChar(100));
CREATE TABLE IF NOT EXISTS Lookup_OpportunityStage (Code VarChar(20) NOT NULL PRIMARY KEY, Description VarChar(100));
-- the grid's saved layout per user (UserSettings: SettingName, SettingValue).
CREATE TABLE IF NOT EXISTS UserSettings (SettingName VarChar(255) NOT NULL PRIMARY KEY, SettingValue Text);

-- 061_TSheets (ConstantContact.GetQBMSInfo, the card gateway of 020's Events_Payment): the merchant's gateway settings.
ALTER TABLE Results_ERP_Settings ADD COLUMN IF NOT EXISTS QBMS_AppID VarChar(100), ADD COLUMN IF NOT EXISTS QBMS_AppLogin VarChar(100), ADD COLUMN IF NOT EXISTS QBMS_ConnectionTicket VarChar(255), ADD COLUMN IF NOT EXISTS QBMS_ProductionYN VarChar(1), ADD COLUMN IF NOT EXISTS CC_PaymentType VarChar(50);
-- 061_TSheets (Lib_SW_Results: an invoice line's recalculation and save, an activity's save into its project; types as 034's mapping classes).
CREATE TABLE IF NOT EXISTS Results_Products (ProductCode VarChar(35) NOT NULL PRIMARY KEY);
ALTER TABLE Results_Products ADD COLUMN IF NOT EXISTS ProductDescription Text, ADD COLUMN IF NOT EXISTS ProductInformation VarChar(254), ADD COLUMN IF NOT EXISTS UnitOfMeasure VarChar(5), ADD COLUMN IF NOT EXISTS Weight Double, ADD COLUMN IF NOT EXISTS Cost Decimal(19,4), ADD COLUMN IF NOT EXISTS Price Decimal(19,4), ADD COLUMN IF NOT EXISTS Taxable VarChar(1), ADD COLUMN IF NOT EXISTS Service VarChar(1), ADD COLUMN IF NOT EXISTS TrackQtyOnHand VarChar(1), ADD COLUMN IF NOT EXISTS QtyOnHand Double, ADD COLUMN IF NOT EXISTS SoldQtyToDate Double, ADD COLUMN IF NOT EXISTS SoldLastDate DateTime;
ALTER TABLE Results_Orders ADD COLUMN IF NOT EXISTS TaxRate Double, ADD COLUMN IF NOT EXISTS TaxableAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS TaxAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS PaymentAmount Decimal(19,4);
ALTER TABLE Results_OrdersDetail ADD COLUMN IF NOT EXISTS ContactID Int, ADD COLUMN IF NOT EXISTS ProductCode VarChar(35), ADD COLUMN IF NOT EXISTS QtyOrdered Double, ADD COLUMN IF NOT EXISTS QtyShipped Double, ADD COLUMN IF NOT EXISTS TotalPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS Taxable VarChar(1), ADD COLUMN IF NOT EXISTS TaxAmount Decimal(19,4);
CREATE TABLE IF NOT EXISTS Results_Payments (PaymentID Int NOT NULL PRIMARY KEY);
ALTER TABLE Results_Payments ADD COLUMN IF NOT EXISTS ContactID Int, ADD COLUMN IF NOT EXISTS InvoiceID Int, ADD COLUMN IF NOT EXISTS PaymentAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS PaymentDate DateTime;
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS InvLastDetailAdded Int;
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS CategoryCode VarChar(85), ADD COLUMN IF NOT EXISTS Notes Text, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20);
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS UpdateProjectStageTo VarChar(20);

-- 028_Results integrations (OutlookHelper.SendContacts): the contact type's description, written into the Outlook contact's categories.
ALTER TABLE Lookup_ContactTypes ADD COLUMN IF NOT EXISTS Description VarChar(50);

-- 035_ASP (mContactAdd.AddContact: every column it sets on the new contact).
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS Email2 VarChar(100);
-- 035_ASP (mContactDetails.GetContactDetails) and 045_ASP (Info_Activities): the contact's sales rep, its activities and groups.
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS ContactSalesRep VarChar(50);
ALTER TABLE Lookup_ContactTypes ADD COLUMN IF NOT EXISTS Description VarChar(100);
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS Description VarChar(100);
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS StartDateTime DateTime, ADD COLUMN IF NOT EXISTS EndDateTime DateTime,
  ADD COLUMN IF NOT EXISTS Location VarChar(255), ADD COLUMN IF NOT EXISTS ActivityStatus VarChar(50), ADD COLUMN IF NOT EXISTS CategoryCode VarChar(20),
  ADD COLUMN IF NOT EXISTS BillableActivity VarChar(1), ADD COLUMN IF NOT EXISTS BillQuantity Decimal(19,4), ADD COLUMN IF NOT EXISTS UpdatedOn DateTime,
  ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(50), ADD COLUMN IF NOT EXISTS BilledInvoiceID Int;
ALTER TABLE Results_ContactCategories ADD COLUMN IF NOT EXISTS EffectiveDate DateTime, ADD COLUMN IF NOT EXISTS ExpirationDate DateTime, ADD COLUMN IF NOT EXISTS Remarks Text;

-- 012/021/019/011/013/027/033/053_ASP (the data centers, read through SqlClient and stubs/SqlServer, and the pages' lookups): their tables
-- with the columns of 034's mapping classes (varchar of 100 and more as Text in tables of over 40 columns, for MariaDB's row size).
CREATE TABLE IF NOT EXISTS results_quotes (`rowid` Int);
ALTER TABLE results_quotes ADD COLUMN IF NOT EXISTS `rowid` Int, ADD COLUMN IF NOT EXISTS `quoteid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `linkedcontactid` Int, ADD COLUMN IF NOT EXISTS `billtoassociateid` Int, ADD COLUMN IF NOT EXISTS `shiptoassociateid` Int, ADD COLUMN IF NOT EXISTS `billtocontactid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `quotedate` DateTime, ADD COLUMN IF NOT EXISTS `quotestatus` VarChar(20), ADD COLUMN IF NOT EXISTS `printeddate` DateTime, ADD COLUMN IF NOT EXISTS `validfor` SmallInt, ADD COLUMN IF NOT EXISTS `validthru` DateTime, ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `purchaseorder` VarChar(30), ADD COLUMN IF NOT EXISTS `term` VarChar(20), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `grossmargin` Decimal(19,4), ADD COLUMN IF NOT EXISTS `shipdate` DateTime, ADD COLUMN IF NOT EXISTS `shipvia` VarChar(20), ADD COLUMN IF NOT EXISTS `fob` VarChar(20), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `quoteamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxableamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `paymentamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `balancedueamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `convertedtoinvoiceid` Int, ADD COLUMN IF NOT EXISTS `convertedtoinvoiceon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtoinvoiceby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtosalesorderid` Int, ADD COLUMN IF NOT EXISTS `convertedtosalesorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtosalesorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtoactivitieson` DateTime, ADD COLUMN IF NOT EXISTS `convertedtoactivitiesby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderid` Int, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_txnid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_qbestimateno` VarChar(25), ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `leaseprogram` Text, ADD COLUMN IF NOT EXISTS `leasefactor` Double, ADD COLUMN IF NOT EXISTS `leasepayments` SmallInt, ADD COLUMN IF NOT EXISTS `leasedown` Decimal(19,4), ADD COLUMN IF NOT EXISTS `leasebuyout` VarChar(20), ADD COLUMN IF NOT EXISTS `leasemonthlypayment` Decimal(19,4), ADD COLUMN IF NOT EXISTS `pricingadjusttype` VarChar(1), ADD COLUMN IF NOT EXISTS `pricingadjustdiscount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `pricingadjustsellfor` Decimal(19,4), ADD COLUMN IF NOT EXISTS `pricingadjustmargin` Double, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `userfield01` Text, ADD COLUMN IF NOT EXISTS `userfield02` Text, ADD COLUMN IF NOT EXISTS `userfield03` Text, ADD COLUMN IF NOT EXISTS `productsorderedid` Int, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_salesorders (`salesorderid` Int);
ALTER TABLE results_salesorders ADD COLUMN IF NOT EXISTS `salesorderid` Int, ADD COLUMN IF NOT EXISTS `rowid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `billtoassociateid` Int, ADD COLUMN IF NOT EXISTS `shiptoassociateid` Int, ADD COLUMN IF NOT EXISTS `billtocontactid` Int, ADD COLUMN IF NOT EXISTS `linkedcontactid` Int, ADD COLUMN IF NOT EXISTS `shiptrackingnumber` Text, ADD COLUMN IF NOT EXISTS `opensalesorder` VarChar(1), ADD COLUMN IF NOT EXISTS `orderdate` DateTime, ADD COLUMN IF NOT EXISTS `printeddate` DateTime, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `purchaseorder` VarChar(30), ADD COLUMN IF NOT EXISTS `term` VarChar(20), ADD COLUMN IF NOT EXISTS `shipdate` DateTime, ADD COLUMN IF NOT EXISTS `shipvia` VarChar(20), ADD COLUMN IF NOT EXISTS `fob` VarChar(20), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `totalamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxableamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `paymentamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `balancedueamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `convertedfromquoteid` Int, ADD COLUMN IF NOT EXISTS `convertedfromquoteon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromquoteby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderid` Int, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_txnid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_qborderno` VarChar(25), ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `userfield01` Text, ADD COLUMN IF NOT EXISTS `userfield02` Text, ADD COLUMN IF NOT EXISTS `userfield03` Text, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `open_order` VarChar(1);
CREATE TABLE IF NOT EXISTS results_payments (`paymentid` Int);
ALTER TABLE results_payments ADD COLUMN IF NOT EXISTS `paymentid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `invoiceid` Int, ADD COLUMN IF NOT EXISTS `associateid` Int, ADD COLUMN IF NOT EXISTS `billtocontactid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `paymentamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `paymentdate` DateTime, ADD COLUMN IF NOT EXISTS `paymenttype` VarChar(20), ADD COLUMN IF NOT EXISTS `paymentreference` VarChar(20), ADD COLUMN IF NOT EXISTS `ccexpiration` DateTime, ADD COLUMN IF NOT EXISTS `ccauthorization` VarChar(10), ADD COLUMN IF NOT EXISTS `paymentdescription` Text, ADD COLUMN IF NOT EXISTS `batchnumber` VarChar(30), ADD COLUMN IF NOT EXISTS `qbi_txnid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `qbi_detaillineid` VarChar(36), ADD COLUMN IF NOT EXISTS `assoicateid` Int, ADD COLUMN IF NOT EXISTS `isunapplied` VarChar(1), ADD COLUMN IF NOT EXISTS `ccnumber` VarChar(50), ADD COLUMN IF NOT EXISTS `ccexpirationmonth` Int, ADD COLUMN IF NOT EXISTS `ccexpirationyear` Int, ADD COLUMN IF NOT EXISTS `ccpinnumber` VarChar(20), ADD COLUMN IF NOT EXISTS `ccfirstname` VarChar(30), ADD COLUMN IF NOT EXISTS `cclastname` VarChar(30), ADD COLUMN IF NOT EXISTS `ccnameoncard` VarChar(41), ADD COLUMN IF NOT EXISTS `cccompanyname` Text, ADD COLUMN IF NOT EXISTS `ccaddress` VarChar(41), ADD COLUMN IF NOT EXISTS `cccity` VarChar(30), ADD COLUMN IF NOT EXISTS `ccstateprovince` VarChar(30), ADD COLUMN IF NOT EXISTS `ccpostalcode` VarChar(18), ADD COLUMN IF NOT EXISTS `cccountry` VarChar(50), ADD COLUMN IF NOT EXISTS `ccphonenumber` VarChar(20), ADD COLUMN IF NOT EXISTS `ccfaxnumber` VarChar(20), ADD COLUMN IF NOT EXISTS `ccemailaddress` Text, ADD COLUMN IF NOT EXISTS `cccommercialcardcode` VarChar(24), ADD COLUMN IF NOT EXISTS `cctransactionmode` VarChar(20), ADD COLUMN IF NOT EXISTS `cctxntype` VarChar(20), ADD COLUMN IF NOT EXISTS `ccduty` Decimal(19,4), ADD COLUMN IF NOT EXISTS `ccfreight` Decimal(19,4), ADD COLUMN IF NOT EXISTS `ccponumber` VarChar(30), ADD COLUMN IF NOT EXISTS `ccsalestax` Decimal(19,4), ADD COLUMN IF NOT EXISTS `ccresultcode` Int, ADD COLUMN IF NOT EXISTS `ccresultmessage` VarChar(60), ADD COLUMN IF NOT EXISTS `cctransid` VarChar(24), ADD COLUMN IF NOT EXISTS `ccmerchantaccountnumber` VarChar(32), ADD COLUMN IF NOT EXISTS `ccauthorizationcode` VarChar(12), ADD COLUMN IF NOT EXISTS `ccavsstreet` VarChar(15), ADD COLUMN IF NOT EXISTS `ccavszip` VarChar(15), ADD COLUMN IF NOT EXISTS `cccardsecuritycodematch` VarChar(15), ADD COLUMN IF NOT EXISTS `ccreconbatchid` VarChar(84), ADD COLUMN IF NOT EXISTS `ccpaymentgroupingcode` Int, ADD COLUMN IF NOT EXISTS `ccpaymentstatus` VarChar(15), ADD COLUMN IF NOT EXISTS `cctxnauthorizationtime` DateTime, ADD COLUMN IF NOT EXISTS `cctxnauthorizationstamp` Int, ADD COLUMN IF NOT EXISTS `ccclienttransid` VarChar(16), ADD COLUMN IF NOT EXISTS `ccprocessedon` DateTime, ADD COLUMN IF NOT EXISTS `ccprocessedby` VarChar(20), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_homepages (`homepageid` Int);
ALTER TABLE results_homepages ADD COLUMN IF NOT EXISTS `homepageid` Int, ADD COLUMN IF NOT EXISTS `hpdatacenterid` Int, ADD COLUMN IF NOT EXISTS `hpnamedsearchid` Int, ADD COLUMN IF NOT EXISTS `hpsearchdescr` VarChar(70), ADD COLUMN IF NOT EXISTS `hpsequence` Int, ADD COLUMN IF NOT EXISTS `hpassignedto` VarChar(30), ADD COLUMN IF NOT EXISTS `hpshowcount` VarChar(1), ADD COLUMN IF NOT EXISTS `hpcalcdescr` VarChar(70), ADD COLUMN IF NOT EXISTS `hpcalctype` VarChar(20), ADD COLUMN IF NOT EXISTS `hpcalcfield` VarChar(25), ADD COLUMN IF NOT EXISTS `hplimittoassigned` VarChar(1), ADD COLUMN IF NOT EXISTS `addedby` VarChar(45), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(45), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `sqlstatement` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20);
CREATE TABLE IF NOT EXISTS results_reports (`reportid` Int);
ALTER TABLE results_reports ADD COLUMN IF NOT EXISTS `reportid` Int, ADD COLUMN IF NOT EXISTS `reportmodule` VarChar(20), ADD COLUMN IF NOT EXISTS `reportnumber` VarChar(6), ADD COLUMN IF NOT EXISTS `reportname` VarChar(254), ADD COLUMN IF NOT EXISTS `reporttitle` VarChar(254), ADD COLUMN IF NOT EXISTS `reportdescription` VarChar(254), ADD COLUMN IF NOT EXISTS `reportlayout` VarChar(254), ADD COLUMN IF NOT EXISTS `reportsort` VarChar(254), ADD COLUMN IF NOT EXISTS `reportfilter` VarChar(254), ADD COLUMN IF NOT EXISTS `showgroupingtree` VarChar(1), ADD COLUMN IF NOT EXISTS `includesubreport` VarChar(1), ADD COLUMN IF NOT EXISTS `classification` VarChar(1), ADD COLUMN IF NOT EXISTS `hidereportfromlist` VarChar(1), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_products (`productcode` VarChar(35));
ALTER TABLE results_products ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `supplierid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `productdescription` Text, ADD COLUMN IF NOT EXISTS `productinformation` Text, ADD COLUMN IF NOT EXISTS `productcategory` VarChar(20), ADD COLUMN IF NOT EXISTS `productlocation` VarChar(31), ADD COLUMN IF NOT EXISTS `unitofmeasure` VarChar(5), ADD COLUMN IF NOT EXISTS `weight` Double, ADD COLUMN IF NOT EXISTS `cost` Decimal(19,4), ADD COLUMN IF NOT EXISTS `price` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxable` VarChar(1), ADD COLUMN IF NOT EXISTS `vatcode` Text, ADD COLUMN IF NOT EXISTS `service` VarChar(1), ADD COLUMN IF NOT EXISTS `trackqtyonhand` VarChar(1), ADD COLUMN IF NOT EXISTS `qtyonhand` Double, ADD COLUMN IF NOT EXISTS `qtyunbilled` Double, ADD COLUMN IF NOT EXISTS `soldqtytodate` Double, ADD COLUMN IF NOT EXISTS `soldlastdate` DateTime, ADD COLUMN IF NOT EXISTS `reorderlevel` Double, ADD COLUMN IF NOT EXISTS `reorderamount` Double, ADD COLUMN IF NOT EXISTS `lastorderdate` DateTime, ADD COLUMN IF NOT EXISTS `lastorderreference` VarChar(20), ADD COLUMN IF NOT EXISTS `lastreceiveddate` DateTime, ADD COLUMN IF NOT EXISTS `lastreceivedreference` VarChar(20), ADD COLUMN IF NOT EXISTS `discontinued` VarChar(1), ADD COLUMN IF NOT EXISTS `commissionrate` Double, ADD COLUMN IF NOT EXISTS `recurringbilling` VarChar(1), ADD COLUMN IF NOT EXISTS `notcommissionable` VarChar(1), ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `qbproductcode` Text, ADD COLUMN IF NOT EXISTS `qbproducttype` VarChar(50), ADD COLUMN IF NOT EXISTS `qbtrackcost` VarChar(1), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `tsheetsid` Int, ADD COLUMN IF NOT EXISTS `tsheetslastexportedon` DateTime, ADD COLUMN IF NOT EXISTS `tsheetslastexportedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_orders (`invoiceid` Int);
ALTER TABLE results_orders ADD COLUMN IF NOT EXISTS `invoiceid` Int, ADD COLUMN IF NOT EXISTS `rowid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `billtoassociateid` Int, ADD COLUMN IF NOT EXISTS `shiptoassociateid` Int, ADD COLUMN IF NOT EXISTS `billtocontactid` Int, ADD COLUMN IF NOT EXISTS `linkedcontactid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `invoicedate` DateTime, ADD COLUMN IF NOT EXISTS `printeddate` DateTime, ADD COLUMN IF NOT EXISTS `purchaseorder` VarChar(30), ADD COLUMN IF NOT EXISTS `term` VarChar(20), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `shipdate` DateTime, ADD COLUMN IF NOT EXISTS `shipvia` VarChar(20), ADD COLUMN IF NOT EXISTS `shiptrackingnumber` Text, ADD COLUMN IF NOT EXISTS `fob` VarChar(20), ADD COLUMN IF NOT EXISTS `invoiceamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxableamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `paymentamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `balancedueamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `estimateonly` VarChar(1), ADD COLUMN IF NOT EXISTS `shiptoline1` VarChar(50), ADD COLUMN IF NOT EXISTS `shiptoline2` VarChar(50), ADD COLUMN IF NOT EXISTS `shiptoline3` VarChar(50), ADD COLUMN IF NOT EXISTS `shiptoline4` VarChar(50), ADD COLUMN IF NOT EXISTS `shiptoline5` VarChar(50), ADD COLUMN IF NOT EXISTS `convertedfromquoteid` Int, ADD COLUMN IF NOT EXISTS `convertedfromquoteon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromquoteby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedfromsalesorderid` Int, ADD COLUMN IF NOT EXISTS `convertedfromsalesorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromsalesorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderid` Int, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtopurchaseorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_txnid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_qbinvoiceno` VarChar(25), ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `qbtemplatename` VarChar(32), ADD COLUMN IF NOT EXISTS `userfield01` Text, ADD COLUMN IF NOT EXISTS `userfield02` Text, ADD COLUMN IF NOT EXISTS `userfield03` Text, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_purchaseorders (`purchaseorderid` Int);
ALTER TABLE results_purchaseorders ADD COLUMN IF NOT EXISTS `purchaseorderid` Int, ADD COLUMN IF NOT EXISTS `rowid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `linkedcontactid` Int, ADD COLUMN IF NOT EXISTS `shiptoassociateid` Int, ADD COLUMN IF NOT EXISTS `billtoassociateid` Int, ADD COLUMN IF NOT EXISTS `billtocontactid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `openpurchaseorder` VarChar(1), ADD COLUMN IF NOT EXISTS `orderdate` DateTime, ADD COLUMN IF NOT EXISTS `duedate` DateTime, ADD COLUMN IF NOT EXISTS `expecteddate` DateTime, ADD COLUMN IF NOT EXISTS `printeddate` DateTime, ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `purchaseorder` VarChar(30), ADD COLUMN IF NOT EXISTS `term` VarChar(20), ADD COLUMN IF NOT EXISTS `shipvia` VarChar(20), ADD COLUMN IF NOT EXISTS `fob` VarChar(20), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `totalamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxableamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `paymentamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `shiptrackingnumber` Text, ADD COLUMN IF NOT EXISTS `balancedueamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `qbi_txnid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_qborderno` VarChar(25), ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `convertedfromquoteid` Int, ADD COLUMN IF NOT EXISTS `convertedfromquoteon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromquoteby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedfromsalesorderid` Int, ADD COLUMN IF NOT EXISTS `convertedfromsalesorderon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromsalesorderby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedfrominvoiceid` Int, ADD COLUMN IF NOT EXISTS `convertedfrominvoiceon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfrominvoiceby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedfromactivitieson` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromactivitiesby` VarChar(20), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `open_order` VarChar(1), ADD COLUMN IF NOT EXISTS `opensalesorder` VarChar(1);
CREATE TABLE IF NOT EXISTS results_recurrences (`recurrenceid` Int);
ALTER TABLE results_recurrences ADD COLUMN IF NOT EXISTS `recurrenceid` Int, ADD COLUMN IF NOT EXISTS `recurrences` Int, ADD COLUMN IF NOT EXISTS `startdate` DateTime, ADD COLUMN IF NOT EXISTS `durationtotal` Int, ADD COLUMN IF NOT EXISTS `endbydate` DateTime, ADD COLUMN IF NOT EXISTS `alldayactivity` VarChar(1), ADD COLUMN IF NOT EXISTS `pattern` SmallInt, ADD COLUMN IF NOT EXISTS `parameter1` VarChar(10), ADD COLUMN IF NOT EXISTS `parameter2` VarChar(10), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20);
CREATE TABLE IF NOT EXISTS results_documents (`documentid` Int);
ALTER TABLE results_documents ADD COLUMN IF NOT EXISTS `documentid` Int, ADD COLUMN IF NOT EXISTS `checksum` VarChar(128), ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `associateid` Int, ADD COLUMN IF NOT EXISTS `activityid` Int, ADD COLUMN IF NOT EXISTS `quoteid` Int, ADD COLUMN IF NOT EXISTS `invoiceid` Int, ADD COLUMN IF NOT EXISTS `salesorderid` Int, ADD COLUMN IF NOT EXISTS `purchaseorderid` Int, ADD COLUMN IF NOT EXISTS `paymentid` Int, ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `documenttype` VarChar(20), ADD COLUMN IF NOT EXISTS `documentdate` DateTime, ADD COLUMN IF NOT EXISTS `description` VarChar(254), ADD COLUMN IF NOT EXISTS `location` VarChar(254), ADD COLUMN IF NOT EXISTS `locationtype` VarChar(1), ADD COLUMN IF NOT EXISTS `owner` VarChar(20), ADD COLUMN IF NOT EXISTS `private` VarChar(1), ADD COLUMN IF NOT EXISTS `ismailmergedoc` VarChar(1), ADD COLUMN IF NOT EXISTS `datacenterid` SmallInt, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `internalnotes` Text, ADD COLUMN IF NOT EXISTS `ipid` Int, ADD COLUMN IF NOT EXISTS `productsorderedid` Int, ADD COLUMN IF NOT EXISTS `activitiyid` Int;
CREATE TABLE IF NOT EXISTS results_expenses (`expenseid` Int);
ALTER TABLE results_expenses ADD COLUMN IF NOT EXISTS `expenseid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `billedinvoiceid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `expensecategory` VarChar(20), ADD COLUMN IF NOT EXISTS `expensetype` VarChar(20), ADD COLUMN IF NOT EXISTS `expensedate` DateTime, ADD COLUMN IF NOT EXISTS `expenseamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `expensepaymenttype` VarChar(20), ADD COLUMN IF NOT EXISTS `expensepaymentreference` VarChar(20), ADD COLUMN IF NOT EXISTS `expensepaidtoid` Int, ADD COLUMN IF NOT EXISTS `expensepaidto` VarChar(100), ADD COLUMN IF NOT EXISTS `expensedescription` VarChar(254), ADD COLUMN IF NOT EXISTS `expenseby` VarChar(20), ADD COLUMN IF NOT EXISTS `reimbursable` VarChar(1), ADD COLUMN IF NOT EXISTS `reimbursementrequesteddate` DateTime, ADD COLUMN IF NOT EXISTS `reimburseddate` DateTime, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_activities (`activityid` Int);
ALTER TABLE results_activities ADD COLUMN IF NOT EXISTS `activityid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `associateid` Int, ADD COLUMN IF NOT EXISTS `documentid` Int, ADD COLUMN IF NOT EXISTS `recurrenceid` Int, ADD COLUMN IF NOT EXISTS `billedinvoiceid` Int, ADD COLUMN IF NOT EXISTS `categoryid` Int, ADD COLUMN IF NOT EXISTS `activitygroup` VarChar(15), ADD COLUMN IF NOT EXISTS `isemail` VarChar(1), ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `followup_activityid` Int, ADD COLUMN IF NOT EXISTS `eventid` Int, ADD COLUMN IF NOT EXISTS `eventsdetailid` Int, ADD COLUMN IF NOT EXISTS `activitytype` VarChar(20), ADD COLUMN IF NOT EXISTS `activitystatus` VarChar(20), ADD COLUMN IF NOT EXISTS `priority` VarChar(1), ADD COLUMN IF NOT EXISTS `completed` VarChar(1), ADD COLUMN IF NOT EXISTS `timerhasrun` TinyInt(1), ADD COLUMN IF NOT EXISTS `startdate` DateTime, ADD COLUMN IF NOT EXISTS `starttime` VarChar(8), ADD COLUMN IF NOT EXISTS `startdatetime` DateTime, ADD COLUMN IF NOT EXISTS `enddate` DateTime, ADD COLUMN IF NOT EXISTS `endtime` VarChar(8), ADD COLUMN IF NOT EXISTS `enddatetime` DateTime, ADD COLUMN IF NOT EXISTS `timerstart` DateTime, ADD COLUMN IF NOT EXISTS `durationdays` SmallInt, ADD COLUMN IF NOT EXISTS `durationhours` SmallInt, ADD COLUMN IF NOT EXISTS `durationminutes` SmallInt, ADD COLUMN IF NOT EXISTS `durationtotal` Double, ADD COLUMN IF NOT EXISTS `alldayactivity` VarChar(1), ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `location` Text, ADD COLUMN IF NOT EXISTS `assignedto` VarChar(20), ADD COLUMN IF NOT EXISTS `private` VarChar(1), ADD COLUMN IF NOT EXISTS `showincalendar` VarChar(1), ADD COLUMN IF NOT EXISTS `showintaskpad` VarChar(1), ADD COLUMN IF NOT EXISTS `showlinkedinfo` VarChar(1), ADD COLUMN IF NOT EXISTS `colorincalendar` Int, ADD COLUMN IF NOT EXISTS `alarmisset` VarChar(1), ADD COLUMN IF NOT EXISTS `alarmremindbefore` Double, ADD COLUMN IF NOT EXISTS `nextalarm` DateTime, ADD COLUMN IF NOT EXISTS `hideintimesheet` VarChar(1), ADD COLUMN IF NOT EXISTS `billableactivity` VarChar(1), ADD COLUMN IF NOT EXISTS `budgetedquantity` Double, ADD COLUMN IF NOT EXISTS `billquantity` Double, ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `overrideproductprice` VarChar(1), ADD COLUMN IF NOT EXISTS `billunitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `productstotalprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `productstaxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `productscount` SmallInt, ADD COLUMN IF NOT EXISTS `notificationtobesent` VarChar(1), ADD COLUMN IF NOT EXISTS `notificationscheduled` DateTime, ADD COLUMN IF NOT EXISTS `notificationsenton` DateTime, ADD COLUMN IF NOT EXISTS `notificationto` Text, ADD COLUMN IF NOT EXISTS `notificationcc` Text, ADD COLUMN IF NOT EXISTS `notificationbcc` Text, ADD COLUMN IF NOT EXISTS `notificationsubject` Text, ADD COLUMN IF NOT EXISTS `notificationmessage` Text, ADD COLUMN IF NOT EXISTS `notificationincludedoc` VarChar(1), ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `resolution` Text, ADD COLUMN IF NOT EXISTS `internalnotes` Text, ADD COLUMN IF NOT EXISTS `estprovidedby` VarChar(20), ADD COLUMN IF NOT EXISTS `estprovideddate` DateTime, ADD COLUMN IF NOT EXISTS `estsalesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `estuser01` Text, ADD COLUMN IF NOT EXISTS `estuser02` Text, ADD COLUMN IF NOT EXISTS `estuser03` Text, ADD COLUMN IF NOT EXISTS `estuser04` Text, ADD COLUMN IF NOT EXISTS `estuser05` Text, ADD COLUMN IF NOT EXISTS `estuser06` DateTime, ADD COLUMN IF NOT EXISTS `estuser07` DateTime, ADD COLUMN IF NOT EXISTS `estuser08` Double, ADD COLUMN IF NOT EXISTS `estuser09` Double, ADD COLUMN IF NOT EXISTS `estuser10` Int, ADD COLUMN IF NOT EXISTS `srvprovidedby` VarChar(20), ADD COLUMN IF NOT EXISTS `srvprovideddate` DateTime, ADD COLUMN IF NOT EXISTS `srvsalesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `srvuser01` Text, ADD COLUMN IF NOT EXISTS `srvuser02` Text, ADD COLUMN IF NOT EXISTS `srvuser03` Text, ADD COLUMN IF NOT EXISTS `srvuser04` Text, ADD COLUMN IF NOT EXISTS `srvuser05` Text, ADD COLUMN IF NOT EXISTS `srvuser06` DateTime, ADD COLUMN IF NOT EXISTS `srvuser07` DateTime, ADD COLUMN IF NOT EXISTS `activitystatuscode` VarChar(20), ADD COLUMN IF NOT EXISTS `srvuser08` Double, ADD COLUMN IF NOT EXISTS `srvuser09` Double, ADD COLUMN IF NOT EXISTS `srvuser10` Int, ADD COLUMN IF NOT EXISTS `qbi_wagetype` VarChar(31), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `tsapprovedon` DateTime, ADD COLUMN IF NOT EXISTS `tsapprovedby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtopoon` DateTime, ADD COLUMN IF NOT EXISTS `convertedtopoby` VarChar(20), ADD COLUMN IF NOT EXISTS `convertedtopoid` Int, ADD COLUMN IF NOT EXISTS `notifyofservice` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `hidefrommobile` VarChar(1), ADD COLUMN IF NOT EXISTS `equipmentid` Int, ADD COLUMN IF NOT EXISTS `tsheetsid` Int, ADD COLUMN IF NOT EXISTS `tsheetslastexportedon` DateTime, ADD COLUMN IF NOT EXISTS `tsheetslastexportedby` VarChar(20), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `activityprogress` Int;
CREATE TABLE IF NOT EXISTS results_contacts (`contactid` Int);
ALTER TABLE results_contacts ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `rowid` Int, ADD COLUMN IF NOT EXISTS `pricelevelid` VarChar(50), ADD COLUMN IF NOT EXISTS `prefix` VarChar(10), ADD COLUMN IF NOT EXISTS `firstname` VarChar(30), ADD COLUMN IF NOT EXISTS `middlename` VarChar(30), ADD COLUMN IF NOT EXISTS `lastname` VarChar(30), ADD COLUMN IF NOT EXISTS `suffix` VarChar(10), ADD COLUMN IF NOT EXISTS `salutation` VarChar(60), ADD COLUMN IF NOT EXISTS `displayname` Text, ADD COLUMN IF NOT EXISTS `fullname` Text, ADD COLUMN IF NOT EXISTS `jobtitle` Text, ADD COLUMN IF NOT EXISTS `companyname` Text, ADD COLUMN IF NOT EXISTS `addressline1` VarChar(50), ADD COLUMN IF NOT EXISTS `addressline2` VarChar(50), ADD COLUMN IF NOT EXISTS `addressline3` VarChar(50), ADD COLUMN IF NOT EXISTS `city` VarChar(50), ADD COLUMN IF NOT EXISTS `state` VarChar(2), ADD COLUMN IF NOT EXISTS `zipcode` VarChar(10), ADD COLUMN IF NOT EXISTS `country` VarChar(35), ADD COLUMN IF NOT EXISTS `phonework` VarChar(21), ADD COLUMN IF NOT EXISTS `phoneworkext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonehome` VarChar(21), ADD COLUMN IF NOT EXISTS `phonehomeext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonefax` VarChar(21), ADD COLUMN IF NOT EXISTS `phonefaxext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonemobile` VarChar(21), ADD COLUMN IF NOT EXISTS `phonemobileext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonepager` VarChar(21), ADD COLUMN IF NOT EXISTS `phonepagerext` VarChar(10), ADD COLUMN IF NOT EXISTS `phoneother` VarChar(21), ADD COLUMN IF NOT EXISTS `phoneotherext` VarChar(10), ADD COLUMN IF NOT EXISTS `email` Text, ADD COLUMN IF NOT EXISTS `email2` Text, ADD COLUMN IF NOT EXISTS `imaddress` Text, ADD COLUMN IF NOT EXISTS `website` Text, ADD COLUMN IF NOT EXISTS `mailingcode` VarChar(20), ADD COLUMN IF NOT EXISTS `contacttype` VarChar(35), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `soundexfirstname` VarChar(10), ADD COLUMN IF NOT EXISTS `soundexlastname` VarChar(10), ADD COLUMN IF NOT EXISTS `soundexcompanyname` VarChar(10), ADD COLUMN IF NOT EXISTS `citystatezip` VarChar(65), ADD COLUMN IF NOT EXISTS `allphonenumbers` Text, ADD COLUMN IF NOT EXISTS `contactsource` VarChar(35), ADD COLUMN IF NOT EXISTS `territory` VarChar(20), ADD COLUMN IF NOT EXISTS `referredbyid` Int, ADD COLUMN IF NOT EXISTS `assignedto` VarChar(20), ADD COLUMN IF NOT EXISTS `contactsalesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `private` VarChar(1), ADD COLUMN IF NOT EXISTS `privateviewsummary` VarChar(1), ADD COLUMN IF NOT EXISTS `event01date` DateTime, ADD COLUMN IF NOT EXISTS `event02date` DateTime, ADD COLUMN IF NOT EXISTS `event03date` DateTime, ADD COLUMN IF NOT EXISTS `event04date` DateTime, ADD COLUMN IF NOT EXISTS `user01` Text, ADD COLUMN IF NOT EXISTS `user02` Text, ADD COLUMN IF NOT EXISTS `user03` Text, ADD COLUMN IF NOT EXISTS `user04` Text, ADD COLUMN IF NOT EXISTS `user05` Text, ADD COLUMN IF NOT EXISTS `user06` Text, ADD COLUMN IF NOT EXISTS `user07` Double, ADD COLUMN IF NOT EXISTS `user08` DateTime, ADD COLUMN IF NOT EXISTS `user09` Double, ADD COLUMN IF NOT EXISTS `user10` Text, ADD COLUMN IF NOT EXISTS `user11` Text, ADD COLUMN IF NOT EXISTS `user12` Text, ADD COLUMN IF NOT EXISTS `user13` Text, ADD COLUMN IF NOT EXISTS `user14` Text, ADD COLUMN IF NOT EXISTS `user15` DateTime, ADD COLUMN IF NOT EXISTS `user16` VarChar(1), ADD COLUMN IF NOT EXISTS `user17` DateTime, ADD COLUMN IF NOT EXISTS `user18` VarChar(1), ADD COLUMN IF NOT EXISTS `user19` Decimal(19,4), ADD COLUMN IF NOT EXISTS `user20` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invbilltoassociateid` Int, ADD COLUMN IF NOT EXISTS `invshiptoassociateid` Int, ADD COLUMN IF NOT EXISTS `invterm` VarChar(20), ADD COLUMN IF NOT EXISTS `invcreditlimit` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invdiscountrate` Double, ADD COLUMN IF NOT EXISTS `invtaxrate` Double, ADD COLUMN IF NOT EXISTS `vatcode` Text, ADD COLUMN IF NOT EXISTS `invformid` Int, ADD COLUMN IF NOT EXISTS `invytdpaid` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invytdbilled` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invhtdpaid` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invhtdbilled` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invbalancedue` Decimal(19,4), ADD COLUMN IF NOT EXISTS `invlastinvoiceadded` Int, ADD COLUMN IF NOT EXISTS `invlastpaymentadded` Int, ADD COLUMN IF NOT EXISTS `invlastdetailadded` Int, ADD COLUMN IF NOT EXISTS `portalaccessallowed` VarChar(1), ADD COLUMN IF NOT EXISTS `portalloginusername` Text, ADD COLUMN IF NOT EXISTS `portalloginpassword` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `specialinstructions` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `tsheetsid` Int, ADD COLUMN IF NOT EXISTS `tsheetslastexportedon` DateTime, ADD COLUMN IF NOT EXISTS `tsheetslastexportedby` VarChar(20), ADD COLUMN IF NOT EXISTS `long` Double, ADD COLUMN IF NOT EXISTS `lat` Double, ADD COLUMN IF NOT EXISTS `latitude` Double, ADD COLUMN IF NOT EXISTS `longitude` Double, ADD COLUMN IF NOT EXISTS `geocodestatusid` Int, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `blankplaceholder` VarChar(1), ADD COLUMN IF NOT EXISTS `irpcan` Int, ADD COLUMN IF NOT EXISTS `classcode` Text;
CREATE TABLE IF NOT EXISTS results_contactassociates (`associateid` Int);
ALTER TABLE results_contactassociates ADD COLUMN IF NOT EXISTS `associateid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `associatetype` VarChar(35), ADD COLUMN IF NOT EXISTS `prefix` VarChar(10), ADD COLUMN IF NOT EXISTS `firstname` VarChar(30), ADD COLUMN IF NOT EXISTS `middlename` VarChar(30), ADD COLUMN IF NOT EXISTS `lastname` VarChar(30), ADD COLUMN IF NOT EXISTS `suffix` VarChar(10), ADD COLUMN IF NOT EXISTS `salutation` VarChar(60), ADD COLUMN IF NOT EXISTS `displayname` Text, ADD COLUMN IF NOT EXISTS `fullname` Text, ADD COLUMN IF NOT EXISTS `jobtitle` Text, ADD COLUMN IF NOT EXISTS `companyname` Text, ADD COLUMN IF NOT EXISTS `addressline1` VarChar(50), ADD COLUMN IF NOT EXISTS `addressline2` VarChar(50), ADD COLUMN IF NOT EXISTS `addressline3` VarChar(50), ADD COLUMN IF NOT EXISTS `city` VarChar(50), ADD COLUMN IF NOT EXISTS `state` VarChar(2), ADD COLUMN IF NOT EXISTS `zipcode` VarChar(10), ADD COLUMN IF NOT EXISTS `citystatezip` VarChar(65), ADD COLUMN IF NOT EXISTS `country` VarChar(35), ADD COLUMN IF NOT EXISTS `phonework` VarChar(21), ADD COLUMN IF NOT EXISTS `phoneworkext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonehome` VarChar(21), ADD COLUMN IF NOT EXISTS `phonehomeext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonefax` VarChar(21), ADD COLUMN IF NOT EXISTS `phonefaxext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonemobile` VarChar(21), ADD COLUMN IF NOT EXISTS `phonemobileext` VarChar(10), ADD COLUMN IF NOT EXISTS `phonepager` VarChar(21), ADD COLUMN IF NOT EXISTS `phonepagerext` VarChar(10), ADD COLUMN IF NOT EXISTS `phoneother` VarChar(21), ADD COLUMN IF NOT EXISTS `phoneotherext` VarChar(10), ADD COLUMN IF NOT EXISTS `allphonenumbers` Text, ADD COLUMN IF NOT EXISTS `email` Text, ADD COLUMN IF NOT EXISTS `email2` Text, ADD COLUMN IF NOT EXISTS `imaddress` Text, ADD COLUMN IF NOT EXISTS `website` Text, ADD COLUMN IF NOT EXISTS `mailingcode` VarChar(20), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `soundexfirstname` VarChar(10), ADD COLUMN IF NOT EXISTS `soundexlastname` VarChar(10), ADD COLUMN IF NOT EXISTS `soundexcompanyname` VarChar(10), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_importby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_importon` DateTime, ADD COLUMN IF NOT EXISTS `qbi_exportby` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_exporton` DateTime, ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `latitude` Double, ADD COLUMN IF NOT EXISTS `longitude` Double, ADD COLUMN IF NOT EXISTS `geocodestatusid` Int, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS lookup_datacenters (`datacenterid` Int);
ALTER TABLE lookup_datacenters ADD COLUMN IF NOT EXISTS `datacenterid` Int, ADD COLUMN IF NOT EXISTS `dcname` VarChar(30), ADD COLUMN IF NOT EXISTS `dcfields` VarChar(250), ADD COLUMN IF NOT EXISTS `dcsortorder` Int, ADD COLUMN IF NOT EXISTS `dcscreennumber` Int, ADD COLUMN IF NOT EXISTS `dcassignedtofield` VarChar(25), ADD COLUMN IF NOT EXISTS `dcmenutext` VarChar(50), ADD COLUMN IF NOT EXISTS `dcreportmodule` VarChar(30), ADD COLUMN IF NOT EXISTS `dcmaintable` VarChar(50), ADD COLUMN IF NOT EXISTS `dcuniquefield` VarChar(50), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20);
CREATE TABLE IF NOT EXISTS swletters (`letterid` Int);
ALTER TABLE swletters ADD COLUMN IF NOT EXISTS `letterid` Int, ADD COLUMN IF NOT EXISTS `tab_linkid` Int, ADD COLUMN IF NOT EXISTS `lettername` VarChar(254), ADD COLUMN IF NOT EXISTS `letterfilename` VarChar(254), ADD COLUMN IF NOT EXISTS `createddate` DateTime, ADD COLUMN IF NOT EXISTS `lastmodifieddate` DateTime, ADD COLUMN IF NOT EXISTS `template` TinyInt(1), ADD COLUMN IF NOT EXISTS `dpscode` VarChar(20), ADD COLUMN IF NOT EXISTS `sysrow` VarChar(50), ADD COLUMN IF NOT EXISTS `private` TinyInt(1), ADD COLUMN IF NOT EXISTS `owner` VarChar(50), ADD COLUMN IF NOT EXISTS `document` Text;
CREATE TABLE IF NOT EXISTS lookup_activitydurations (`timedisplay` VarChar(30));
ALTER TABLE lookup_activitydurations ADD COLUMN IF NOT EXISTS `timedisplay` VarChar(30), ADD COLUMN IF NOT EXISTS `timeduration` Int, ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS lookup_activitystatus (`code` VarChar(20));
ALTER TABLE lookup_activitystatus ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_activitytypes (`code` VarChar(20));
ALTER TABLE lookup_activitytypes ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `businesscategory` Text, ADD COLUMN IF NOT EXISTS `activitygroup` VarChar(15), ADD COLUMN IF NOT EXISTS `documentid` Int, ADD COLUMN IF NOT EXISTS `eventid` Int, ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `points` Double, ADD COLUMN IF NOT EXISTS `defaultcompleted` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultpriority` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultstartdatecode` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultstartdate` DateTime, ADD COLUMN IF NOT EXISTS `defaultstarttimecode` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultstarttime` VarChar(8), ADD COLUMN IF NOT EXISTS `defaultdurationtotal` Double, ADD COLUMN IF NOT EXISTS `defaultalldayactivity` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultdescription` Text, ADD COLUMN IF NOT EXISTS `defaultassignedto` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultassignedtofixed` VarChar(50), ADD COLUMN IF NOT EXISTS `defaultbillable` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultbillquantity` Double, ADD COLUMN IF NOT EXISTS `defaultproductcode` VarChar(35), ADD COLUMN IF NOT EXISTS `defaultoverrideproductprice` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultbillunitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `defaultshowincalendar` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultshowintaskpad` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultshowlinkedinfo` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultcolorincalendar` Int, ADD COLUMN IF NOT EXISTS `defaultalarmisset` VarChar(1), ADD COLUMN IF NOT EXISTS `defaulthideintimesheet` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultnotes` Text, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `excludefrommobiletmp` VarChar(1), ADD COLUMN IF NOT EXISTS `defaultoverridepricewithuser` VarChar(1), ADD COLUMN IF NOT EXISTS `includeinclientportal` VarChar(1), ADD COLUMN IF NOT EXISTS `updateprojectstage` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `updateprojectstageto` VarChar(20);
CREATE TABLE IF NOT EXISTS lookup_class (`classid` Int);
ALTER TABLE lookup_class ADD COLUMN IF NOT EXISTS `classid` Int, ADD COLUMN IF NOT EXISTS `classcode` VarChar(159), ADD COLUMN IF NOT EXISTS `classdescription` VarChar(159), ADD COLUMN IF NOT EXISTS `isactive` VarChar(1), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `banklistid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_contactcategorycodes (`code` VarChar(35));
ALTER TABLE lookup_contactcategorycodes ADD COLUMN IF NOT EXISTS `code` VarChar(35), ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `projectcategory` VarChar(50), ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `extendexpiration` SmallInt, ADD COLUMN IF NOT EXISTS `constcontcampaign` Text, ADD COLUMN IF NOT EXISTS `constcontstatus` VarChar(20), ADD COLUMN IF NOT EXISTS `constcontcampdate` DateTime, ADD COLUMN IF NOT EXISTS `isprojectcode` VarChar(1), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `notes` Text, ADD COLUMN IF NOT EXISTS `client_contactid` Int, ADD COLUMN IF NOT EXISTS `client_associateid` Int, ADD COLUMN IF NOT EXISTS `surveyor_contactid` Int, ADD COLUMN IF NOT EXISTS `surveyor_associateid` Int, ADD COLUMN IF NOT EXISTS `title_contactid` Int, ADD COLUMN IF NOT EXISTS `title_associateid` Int, ADD COLUMN IF NOT EXISTS `numberofsites` Int, ADD COLUMN IF NOT EXISTS `subcontractamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `clientamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `clientawardeddate` DateTime, ADD COLUMN IF NOT EXISTS `surveyorawardeddate` DateTime, ADD COLUMN IF NOT EXISTS `titlecompletedate` DateTime, ADD COLUMN IF NOT EXISTS `projectcompletedate` DateTime, ADD COLUMN IF NOT EXISTS `clientinvoiceddate` DateTime, ADD COLUMN IF NOT EXISTS `surveyorinvreceiveddate` DateTime, ADD COLUMN IF NOT EXISTS `clientsent1` DateTime, ADD COLUMN IF NOT EXISTS `clientsent2` DateTime, ADD COLUMN IF NOT EXISTS `duesurveyor1` DateTime, ADD COLUMN IF NOT EXISTS `received1` DateTime, ADD COLUMN IF NOT EXISTS `reviewed1` DateTime, ADD COLUMN IF NOT EXISTS `returned1` DateTime, ADD COLUMN IF NOT EXISTS `clientdue1` DateTime, ADD COLUMN IF NOT EXISTS `clientsent3` DateTime, ADD COLUMN IF NOT EXISTS `duesurveyor2` DateTime, ADD COLUMN IF NOT EXISTS `received2` DateTime, ADD COLUMN IF NOT EXISTS `reviewed2` DateTime, ADD COLUMN IF NOT EXISTS `returned2` DateTime, ADD COLUMN IF NOT EXISTS `clientdue2` DateTime, ADD COLUMN IF NOT EXISTS `clientsent4` DateTime, ADD COLUMN IF NOT EXISTS `duesurveyor3` DateTime, ADD COLUMN IF NOT EXISTS `received3` DateTime, ADD COLUMN IF NOT EXISTS `reviewed3` DateTime, ADD COLUMN IF NOT EXISTS `returned3` DateTime, ADD COLUMN IF NOT EXISTS `clientdue3` DateTime, ADD COLUMN IF NOT EXISTS `clientsent5` DateTime, ADD COLUMN IF NOT EXISTS `duesurveyor4` DateTime, ADD COLUMN IF NOT EXISTS `received4` DateTime, ADD COLUMN IF NOT EXISTS `reviewed4` DateTime, ADD COLUMN IF NOT EXISTS `returned4` DateTime, ADD COLUMN IF NOT EXISTS `clientdue4` DateTime, ADD COLUMN IF NOT EXISTS `rejecteddate` DateTime, ADD COLUMN IF NOT EXISTS `duesurveyor5` DateTime, ADD COLUMN IF NOT EXISTS `received5` DateTime, ADD COLUMN IF NOT EXISTS `reviewed5` DateTime, ADD COLUMN IF NOT EXISTS `returned5` DateTime, ADD COLUMN IF NOT EXISTS `clientdue5` DateTime, ADD COLUMN IF NOT EXISTS `percentcomplete` Double, ADD COLUMN IF NOT EXISTS `projecttype` VarChar(15), ADD COLUMN IF NOT EXISTS `projectname` Text, ADD COLUMN IF NOT EXISTS `status` VarChar(15), ADD COLUMN IF NOT EXISTS `assignedto` VarChar(20), ADD COLUMN IF NOT EXISTS `addressline1` Text, ADD COLUMN IF NOT EXISTS `city` VarChar(50), ADD COLUMN IF NOT EXISTS `certifytoparties` VarChar(1), ADD COLUMN IF NOT EXISTS `signedcontract` VarChar(1), ADD COLUMN IF NOT EXISTS `reviewedby4` VarChar(3), ADD COLUMN IF NOT EXISTS `reviewedby5` VarChar(3), ADD COLUMN IF NOT EXISTS `state` VarChar(2), ADD COLUMN IF NOT EXISTS `zipcode` VarChar(10), ADD COLUMN IF NOT EXISTS `missingdocs` Text, ADD COLUMN IF NOT EXISTS `distributionlist` VarChar(1), ADD COLUMN IF NOT EXISTS `subcontractaddendum` VarChar(1), ADD COLUMN IF NOT EXISTS `clientaddendum` VarChar(1), ADD COLUMN IF NOT EXISTS `insurancerequired` Text, ADD COLUMN IF NOT EXISTS `reviewedby1` VarChar(3), ADD COLUMN IF NOT EXISTS `reviewedby2` VarChar(3), ADD COLUMN IF NOT EXISTS `reviewedby3` VarChar(3), ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_contactsources (`code` VarChar(35));
ALTER TABLE lookup_contactsources ADD COLUMN IF NOT EXISTS `code` VarChar(35), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `sourcecategory` VarChar(100), ADD COLUMN IF NOT EXISTS `excludefromlist` VarChar(1), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_contacttypes (`code` VarChar(35));
ALTER TABLE lookup_contacttypes ADD COLUMN IF NOT EXISTS `code` VarChar(35), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `contactcategory` VarChar(100), ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `overwritedefaultlabels` VarChar(1), ADD COLUMN IF NOT EXISTS `colorcode` Int, ADD COLUMN IF NOT EXISTS `eventid` Int, ADD COLUMN IF NOT EXISTS `user01desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user02desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user03desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user04desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user05desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user06desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user07desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user08desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user09desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user10desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user11desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user12desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user13desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user14desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user15desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user16desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user17desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user18desc` VarChar(15), ADD COLUMN IF NOT EXISTS `user19desc` VarChar(20), ADD COLUMN IF NOT EXISTS `user20desc` VarChar(20), ADD COLUMN IF NOT EXISTS `event01desc` VarChar(20), ADD COLUMN IF NOT EXISTS `event02desc` VarChar(20), ADD COLUMN IF NOT EXISTS `event03desc` VarChar(20), ADD COLUMN IF NOT EXISTS `event04desc` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_listtoupdate` VarChar(1), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS lookup_countries (`code` VarChar(35));
ALTER TABLE lookup_countries ADD COLUMN IF NOT EXISTS `code` VarChar(35), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_documenttypes (`code` VarChar(20));
ALTER TABLE lookup_documenttypes ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `includeinclientportal` VarChar(1), ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_geocodestatus (`geocodestatusid` Int);
ALTER TABLE lookup_geocodestatus ADD COLUMN IF NOT EXISTS `geocodestatusid` Int, ADD COLUMN IF NOT EXISTS `description` VarChar(100);
CREATE TABLE IF NOT EXISTS lookup_invoiceterms (`code` VarChar(20));
ALTER TABLE lookup_invoiceterms ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `days` SmallInt, ADD COLUMN IF NOT EXISTS `qbi_qbtypelistid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_opportunitystage (`code` VarChar(20));
ALTER TABLE lookup_opportunitystage ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `percentcomplete` Double, ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_opportunitystatus (`code` VarChar(20));
ALTER TABLE lookup_opportunitystatus ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_productcategories (`code` VarChar(20));
ALTER TABLE lookup_productcategories ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(254), ADD COLUMN IF NOT EXISTS `qbi_qbitemtype` VarChar(25), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_projectstage (`code` VarChar(20));
ALTER TABLE lookup_projectstage ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `percentcomplete` Double, ADD COLUMN IF NOT EXISTS `projecttype` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_projectstatus (`code` VarChar(20));
ALTER TABLE lookup_projectstatus ADD COLUMN IF NOT EXISTS `code` VarChar(20), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `projecttype` VarChar(20), ADD COLUMN IF NOT EXISTS `qbi_listid` VarChar(36), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS lookup_states (`code` VarChar(2));
ALTER TABLE lookup_states ADD COLUMN IF NOT EXISTS `code` VarChar(2), ADD COLUMN IF NOT EXISTS `description` VarChar(100), ADD COLUMN IF NOT EXISTS `qbi_qbtaxlistid` VarChar(36), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `displaysequence` SmallInt;
CREATE TABLE IF NOT EXISTS results_ordersdetail (`ordersdetailid` Int);
ALTER TABLE results_ordersdetail ADD COLUMN IF NOT EXISTS `ordersdetailid` Int, ADD COLUMN IF NOT EXISTS `invoiceid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `activityid` Int, ADD COLUMN IF NOT EXISTS `categoryid` Int, ADD COLUMN IF NOT EXISTS `productgroupid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` VarChar(159), ADD COLUMN IF NOT EXISTS `fromsalesordersdetailid` Int, ADD COLUMN IF NOT EXISTS `fromsalesorderid` Int, ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `ordereddate` DateTime, ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `unitofmeasure` VarChar(5), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `qtyordered` Double, ADD COLUMN IF NOT EXISTS `qtyshipped` Double, ADD COLUMN IF NOT EXISTS `qtybackordered` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `unitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `costatpos` Decimal(19,4), ADD COLUMN IF NOT EXISTS `totalprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxable` VarChar(1), ADD COLUMN IF NOT EXISTS `vatcode` VarChar(100), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `qbi_txnlineid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_match` VarChar(254), ADD COLUMN IF NOT EXISTS `qtyonpurchaseorder` Double, ADD COLUMN IF NOT EXISTS `productlocation` VarChar(31), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `convertedfromsalesordersdetailid` Int;
CREATE TABLE IF NOT EXISTS results_salesordersdetail (`salesordersdetailid` Int);
ALTER TABLE results_salesordersdetail ADD COLUMN IF NOT EXISTS `salesordersdetailid` Int, ADD COLUMN IF NOT EXISTS `salesorderid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `activityid` Int, ADD COLUMN IF NOT EXISTS `categoryid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `productgroupid` Int, ADD COLUMN IF NOT EXISTS `classcode` VarChar(159), ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `ordereddate` DateTime, ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `unitofmeasure` VarChar(5), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `qtyordered` Double, ADD COLUMN IF NOT EXISTS `qtyshipped` Double, ADD COLUMN IF NOT EXISTS `qtybackordered` Double, ADD COLUMN IF NOT EXISTS `qtyinvoiced` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `unitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `costatpos` Decimal(19,4), ADD COLUMN IF NOT EXISTS `totalprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxable` VarChar(1), ADD COLUMN IF NOT EXISTS `vatcode` VarChar(100), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `qbi_txnlineid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_match` VarChar(254), ADD COLUMN IF NOT EXISTS `qtyonpurchaseorder` Double, ADD COLUMN IF NOT EXISTS `productlocation` VarChar(31), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `newfieldsbelowforso` VarChar(50);
CREATE TABLE IF NOT EXISTS results_quotesdetail (`quotesdetailid` Int);
ALTER TABLE results_quotesdetail ADD COLUMN IF NOT EXISTS `quotesdetailid` Int, ADD COLUMN IF NOT EXISTS `quoteid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `activityid` Int, ADD COLUMN IF NOT EXISTS `productgroupid` Int, ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` VarChar(159), ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `ordereddate` DateTime, ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `unitofmeasure` VarChar(5), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `qtyordered` Double, ADD COLUMN IF NOT EXISTS `qtyshipped` Double, ADD COLUMN IF NOT EXISTS `qtybackordered` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `unitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `costatpos` Decimal(19,4), ADD COLUMN IF NOT EXISTS `totalprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxable` VarChar(1), ADD COLUMN IF NOT EXISTS `vatcode` VarChar(100), ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `qbi_txnlineid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_match` VarChar(254), ADD COLUMN IF NOT EXISTS `qtyonpurchaseorder` Double, ADD COLUMN IF NOT EXISTS `productlocation` VarChar(31), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime;
CREATE TABLE IF NOT EXISTS results_purchaseordersdetail (`purchaseordersdetailid` Int);
ALTER TABLE results_purchaseordersdetail ADD COLUMN IF NOT EXISTS `purchaseordersdetailid` Int, ADD COLUMN IF NOT EXISTS `purchaseorderid` Int, ADD COLUMN IF NOT EXISTS `custcontactid` Int, ADD COLUMN IF NOT EXISTS `contactid` Int, ADD COLUMN IF NOT EXISTS `productgroupid` Int, ADD COLUMN IF NOT EXISTS `openpurchaseorder` VarChar(1), ADD COLUMN IF NOT EXISTS `categorycode` VarChar(85), ADD COLUMN IF NOT EXISTS `classcode` Text, ADD COLUMN IF NOT EXISTS `printsequence` SmallInt, ADD COLUMN IF NOT EXISTS `manufacturerpartnumber` VarChar(50), ADD COLUMN IF NOT EXISTS `productcode` VarChar(35), ADD COLUMN IF NOT EXISTS `ordereddate` DateTime, ADD COLUMN IF NOT EXISTS `description` Text, ADD COLUMN IF NOT EXISTS `unitofmeasure` VarChar(5), ADD COLUMN IF NOT EXISTS `totalweight` Double, ADD COLUMN IF NOT EXISTS `qtyreceived` Double, ADD COLUMN IF NOT EXISTS `qtyordered` Double, ADD COLUMN IF NOT EXISTS `qtyshipped` Double, ADD COLUMN IF NOT EXISTS `discountrate` Double, ADD COLUMN IF NOT EXISTS `unitprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `costatpos` Decimal(19,4), ADD COLUMN IF NOT EXISTS `totalprice` Decimal(19,4), ADD COLUMN IF NOT EXISTS `taxable` VarChar(1), ADD COLUMN IF NOT EXISTS `salesrep` VarChar(20), ADD COLUMN IF NOT EXISTS `vatcode` Text, ADD COLUMN IF NOT EXISTS `taxrate` Double, ADD COLUMN IF NOT EXISTS `taxamount` Decimal(19,4), ADD COLUMN IF NOT EXISTS `remarks` Text, ADD COLUMN IF NOT EXISTS `qbi_txnlineid` VarChar(36), ADD COLUMN IF NOT EXISTS `qbi_match` Text, ADD COLUMN IF NOT EXISTS `fromquotesdetailid` Int, ADD COLUMN IF NOT EXISTS `fromquoteid` Int, ADD COLUMN IF NOT EXISTS `fromsalesordersdetailid` Int, ADD COLUMN IF NOT EXISTS `fromsalesordersid` Int, ADD COLUMN IF NOT EXISTS `fromordersdetailid` Int, ADD COLUMN IF NOT EXISTS `fromordersid` Int, ADD COLUMN IF NOT EXISTS `fromactivityid` Int, ADD COLUMN IF NOT EXISTS `productlocation` VarChar(31), ADD COLUMN IF NOT EXISTS `syncaction` VarChar(20), ADD COLUMN IF NOT EXISTS `addedby` VarChar(20), ADD COLUMN IF NOT EXISTS `addedon` DateTime, ADD COLUMN IF NOT EXISTS `updatedby` VarChar(20), ADD COLUMN IF NOT EXISTS `updatedon` DateTime, ADD COLUMN IF NOT EXISTS `purchaseordesrdetailid` Int;
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS EmailSMTP VarChar(100);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS EmailAddress VarChar(100);
-- the counters of SeqNumbers that the conversions and new records read.
ALTER TABLE seqnumbers ADD COLUMN IF NOT EXISTS `results_contacts` Int, ADD COLUMN IF NOT EXISTS `results_contactassociates` Int, ADD COLUMN IF NOT EXISTS `results_contactcategories` Int, ADD COLUMN IF NOT EXISTS `results_activities` Int, ADD COLUMN IF NOT EXISTS `results_documents` Int, ADD COLUMN IF NOT EXISTS `results_expenses` Int, ADD COLUMN IF NOT EXISTS `results_orders` Int, ADD COLUMN IF NOT EXISTS `results_ordersdetails` Int, ADD COLUMN IF NOT EXISTS `results_payments` Int, ADD COLUMN IF NOT EXISTS `results_products` Int, ADD COLUMN IF NOT EXISTS `results_recurrences` Int, ADD COLUMN IF NOT EXISTS `results_reports` Int, ADD COLUMN IF NOT EXISTS `lookup_zipcodes` Int, ADD COLUMN IF NOT EXISTS `secusers` Int, ADD COLUMN IF NOT EXISTS `secgroups` Int, ADD COLUMN IF NOT EXISTS `usernbr` Int, ADD COLUMN IF NOT EXISTS `queryid` Int, ADD COLUMN IF NOT EXISTS `activitiesproductsid` Int, ADD COLUMN IF NOT EXISTS `eventid` Int, ADD COLUMN IF NOT EXISTS `eventsdetailid` Int, ADD COLUMN IF NOT EXISTS `results_homepages` Int, ADD COLUMN IF NOT EXISTS `results_quotes` Int, ADD COLUMN IF NOT EXISTS `results_quotesdetail` Int, ADD COLUMN IF NOT EXISTS `col_id` Int, ADD COLUMN IF NOT EXISTS `tab_linkid` Int, ADD COLUMN IF NOT EXISTS `grid_id` Int, ADD COLUMN IF NOT EXISTS `results_salesorders` Int, ADD COLUMN IF NOT EXISTS `results_salesordersdetails` Int, ADD COLUMN IF NOT EXISTS `results_purchaseorders` Int, ADD COLUMN IF NOT EXISTS `results_purchaseordersdetails` Int, ADD COLUMN IF NOT EXISTS `results_organizations` Int, ADD COLUMN IF NOT EXISTS `results_projects` Int, ADD COLUMN IF NOT EXISTS `results_productgroups` Int, ADD COLUMN IF NOT EXISTS `results_productgroupsdetail` Int, ADD COLUMN IF NOT EXISTS `productsorderedid` Int, ADD COLUMN IF NOT EXISTS `results_events` Int, ADD COLUMN IF NOT EXISTS `productsordereddetailid` Int, ADD COLUMN IF NOT EXISTS `results_eventsdetail` Int, ADD COLUMN IF NOT EXISTS `results_savedfilters` Int;

-- 028_Results jobs (the desktop's menu jobs behind the login: instant search, home page, calendar, reports, import,
-- timesheets, configuration): the columns their SQL reads and writes.
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS ContactSalesRep VarChar(255), ADD COLUMN IF NOT EXISTS MailingCode VarChar(255), ADD COLUMN IF NOT EXISTS Email2 VarChar(255), ADD COLUMN IF NOT EXISTS IMAddress VarChar(255), ADD COLUMN IF NOT EXISTS User01 VarChar(255), ADD COLUMN IF NOT EXISTS User02 VarChar(255), ADD COLUMN IF NOT EXISTS User03 VarChar(255), ADD COLUMN IF NOT EXISTS User04 VarChar(255), ADD COLUMN IF NOT EXISTS User05 VarChar(255), ADD COLUMN IF NOT EXISTS User06 VarChar(255), ADD COLUMN IF NOT EXISTS User07 VarChar(255), ADD COLUMN IF NOT EXISTS User08 VarChar(255), ADD COLUMN IF NOT EXISTS User09 VarChar(255), ADD COLUMN IF NOT EXISTS User10 VarChar(255), ADD COLUMN IF NOT EXISTS User11 VarChar(255), ADD COLUMN IF NOT EXISTS User12 VarChar(255), ADD COLUMN IF NOT EXISTS User13 VarChar(255), ADD COLUMN IF NOT EXISTS User14 VarChar(255), ADD COLUMN IF NOT EXISTS User15 VarChar(255), ADD COLUMN IF NOT EXISTS User16 VarChar(255), ADD COLUMN IF NOT EXISTS User17 VarChar(255), ADD COLUMN IF NOT EXISTS User18 VarChar(255), ADD COLUMN IF NOT EXISTS Event01Date DateTime, ADD COLUMN IF NOT EXISTS Event02Date DateTime, ADD COLUMN IF NOT EXISTS Event03Date DateTime, ADD COLUMN IF NOT EXISTS Event04Date DateTime;
ALTER TABLE Results_ContactAssociates ADD COLUMN IF NOT EXISTS LastName VarChar(255), ADD COLUMN IF NOT EXISTS FirstName VarChar(255), ADD COLUMN IF NOT EXISTS FullName VarChar(255), ADD COLUMN IF NOT EXISTS CompanyName VarChar(255), ADD COLUMN IF NOT EXISTS Email2 VarChar(255), ADD COLUMN IF NOT EXISTS IMAddress VarChar(255), ADD COLUMN IF NOT EXISTS Remarks Text, ADD COLUMN IF NOT EXISTS Notes Text, ADD COLUMN IF NOT EXISTS SoundexFirstName VarChar(255), ADD COLUMN IF NOT EXISTS SoundexLastName VarChar(255), ADD COLUMN IF NOT EXISTS SoundexCompanyName VarChar(255);
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS StartDateTime DateTime, ADD COLUMN IF NOT EXISTS EndDateTime DateTime, ADD COLUMN IF NOT EXISTS DurationDays Int, ADD COLUMN IF NOT EXISTS DurationHours Int, ADD COLUMN IF NOT EXISTS DurationMinutes Int, ADD COLUMN IF NOT EXISTS CategoryCode VarChar(255);
ALTER TABLE Lookup_ContactTypes ADD COLUMN IF NOT EXISTS Description VarChar(255);
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS Description VarChar(255), ADD COLUMN IF NOT EXISTS PrintSequence Int, ADD COLUMN IF NOT EXISTS DefaultStartTimeCode VarChar(255), ADD COLUMN IF NOT EXISTS DefaultStartTime VarChar(255), ADD COLUMN IF NOT EXISTS DefaultBillable VarChar(255), ADD COLUMN IF NOT EXISTS DefaultProductCode VarChar(255), ADD COLUMN IF NOT EXISTS DefaultBillQuantity Decimal(19,4);
ALTER TABLE Results_Reports ADD COLUMN IF NOT EXISTS ReportID Int, ADD COLUMN IF NOT EXISTS ReportModule VarChar(255), ADD COLUMN IF NOT EXISTS ReportNumber Int, ADD COLUMN IF NOT EXISTS ReportDescription Text, ADD COLUMN IF NOT EXISTS ReportLayout Text, ADD COLUMN IF NOT EXISTS ReportSort Text, ADD COLUMN IF NOT EXISTS ReportTitle VarChar(255), ADD COLUMN IF NOT EXISTS ShowGroupingTree VarChar(255);
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS TSLASTPERIODSTARTINGDATE DateTime, ADD COLUMN IF NOT EXISTS TSPERIODDURATION VarChar(255);
CREATE TABLE IF NOT EXISTS Results_HomePages (HomePageID Int PRIMARY KEY, AddedBy VarChar(50), AddedOn DateTime, UpdatedOn DateTime, HPDataCenterID Int, HPNamedSearchID Int, HPSearchDescr VarChar(255), HPSequence Int, HPAssignedTo VarChar(50), HPShowCount VarChar(1), HPCalcDescr VarChar(255), HPCalcType VarChar(50), HPCalcField VarChar(100), SQLStatement Text);
CREATE TABLE IF NOT EXISTS Lookup_DataCenters (DataCenterID Int PRIMARY KEY, DCName VarChar(100), DCScreenNumber Int, DCMenuText VarChar(100), DCReportModule VarChar(50), DCMainTable VarChar(100), DCUniqueField VarChar(100));
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS Results_HomePages Int;
CREATE TABLE IF NOT EXISTS Lookup_ProductCategories (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
CREATE TABLE IF NOT EXISTS Lookup_ProjectStage (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
CREATE TABLE IF NOT EXISTS Lookup_ProjectStatus (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
CREATE TABLE IF NOT EXISTS Lookup_Territories (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
CREATE TABLE IF NOT EXISTS Lookup_ProjectTypes (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
CREATE TABLE IF NOT EXISTS Lookup_OpportunityTypes (Code VarChar(50) PRIMARY KEY, Description VarChar(255));
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS InvoiceEmailSubject VarChar(255), ADD COLUMN IF NOT EXISTS InvoiceEmailBody Text, ADD COLUMN IF NOT EXISTS QuoteEmailSubject VarChar(255), ADD COLUMN IF NOT EXISTS QuoteEmailBody Text, ADD COLUMN IF NOT EXISTS SalesOrderEMailSubject VarChar(255), ADD COLUMN IF NOT EXISTS SalesOrderEmailBody Text, ADD COLUMN IF NOT EXISTS PurchaseOrderEMailSubject VarChar(255), ADD COLUMN IF NOT EXISTS PurchaseOrderEMailBody Text, ADD COLUMN IF NOT EXISTS ServiceOrderEMailSubject VarChar(255), ADD COLUMN IF NOT EXISTS ServiceOrderEMailBody Text, ADD COLUMN IF NOT EXISTS AttachmentsDefaultFolder VarChar(255);

-- 061_TSheets QuickAdd (ResultsQuickAdd e-mail and calendar jobs through ResultsCommon.AddActivity; types as 034's mapping classes).
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS Description VarChar(100), ADD COLUMN IF NOT EXISTS BusinessCategory VarChar(100), ADD COLUMN IF NOT EXISTS ActivityGroup VarChar(15), ADD COLUMN IF NOT EXISTS DocumentID Int, ADD COLUMN IF NOT EXISTS EventID Int, ADD COLUMN IF NOT EXISTS DefaultCompleted VarChar(1), ADD COLUMN IF NOT EXISTS DefaultPriority VarChar(1), ADD COLUMN IF NOT EXISTS DefaultStartDateCode VarChar(1), ADD COLUMN IF NOT EXISTS DefaultStartDate DateTime, ADD COLUMN IF NOT EXISTS DefaultStartTimeCode VarChar(1), ADD COLUMN IF NOT EXISTS DefaultStartTime VarChar(8), ADD COLUMN IF NOT EXISTS DefaultDurationTotal Double, ADD COLUMN IF NOT EXISTS DefaultAllDayActivity VarChar(1), ADD COLUMN IF NOT EXISTS DefaultDescription VarChar(254), ADD COLUMN IF NOT EXISTS DefaultAssignedTo VarChar(1), ADD COLUMN IF NOT EXISTS DefaultAssignedToFixed VarChar(50), ADD COLUMN IF NOT EXISTS DefaultBillable VarChar(1), ADD COLUMN IF NOT EXISTS DefaultBillQuantity Double, ADD COLUMN IF NOT EXISTS DefaultProductCode VarChar(35), ADD COLUMN IF NOT EXISTS DefaultOverrideProductPrice VarChar(1), ADD COLUMN IF NOT EXISTS DefaultBillUnitPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS DefaultShowInCalendar VarChar(1), ADD COLUMN IF NOT EXISTS DefaultShowInTaskPad VarChar(1), ADD COLUMN IF NOT EXISTS DefaultShowLinkedInfo VarChar(1), ADD COLUMN IF NOT EXISTS DefaultColorInCalendar Int, ADD COLUMN IF NOT EXISTS DefaultAlarmIsSet VarChar(1), ADD COLUMN IF NOT EXISTS DefaultNotes Text;
ALTER TABLE Results_Activities ADD COLUMN IF NOT EXISTS BilledInvoiceID Int, ADD COLUMN IF NOT EXISTS ActivityGroup VarChar(15), ADD COLUMN IF NOT EXISTS Followup_ActivityID Int, ADD COLUMN IF NOT EXISTS CategoryID Int, ADD COLUMN IF NOT EXISTS IsEmail VarChar(1), ADD COLUMN IF NOT EXISTS EventID Int, ADD COLUMN IF NOT EXISTS EventsDetailID Int, ADD COLUMN IF NOT EXISTS StartDateTime DateTime, ADD COLUMN IF NOT EXISTS EndDateTime DateTime, ADD COLUMN IF NOT EXISTS DurationDays SmallInt, ADD COLUMN IF NOT EXISTS DurationHours SmallInt, ADD COLUMN IF NOT EXISTS DurationMinutes SmallInt, ADD COLUMN IF NOT EXISTS BillQuantity Double, ADD COLUMN IF NOT EXISTS BillableActivity VarChar(1), ADD COLUMN IF NOT EXISTS ProductCode VarChar(35), ADD COLUMN IF NOT EXISTS OverrideProductPrice VarChar(1), ADD COLUMN IF NOT EXISTS BillUnitPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS ProductsTotalPrice Decimal(19,4), ADD COLUMN IF NOT EXISTS ProductsTaxAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS ProductsCount SmallInt, ADD COLUMN IF NOT EXISTS QBI_WageType VarChar(31), ADD COLUMN IF NOT EXISTS AddedBy VarChar(20), ADD COLUMN IF NOT EXISTS AddedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedOn DateTime;

-- 020/018/023/032_ASP payments (Events_Payment's donation charge: the payment row and its card columns, as Results_Payments has them).
CREATE TABLE IF NOT EXISTS DORLEDEX_Payments LIKE Results_Payments;
ALTER TABLE DORLEDEX_Payments ADD COLUMN IF NOT EXISTS DonorID Int, ADD COLUMN IF NOT EXISTS ReceiptID Int, ADD COLUMN IF NOT EXISTS PaymentTotalAmount Decimal(19,4), ADD COLUMN IF NOT EXISTS PaymentMethod VarChar(20);
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS DORLEDEX_Payments Int;
-- 023_ASP (Donations_Completed): the donation's mail and audit settings, the fund splits and the payment's split rows.
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS CCDonate_SendNotificationEMailsTo VarChar(255), ADD COLUMN IF NOT EXISTS CCDonate_EMailSubject VarChar(255), ADD COLUMN IF NOT EXISTS CCDonate_EMailPreambleHTML Text, ADD COLUMN IF NOT EXISTS CCDonate_EMailPostscriptHTML Text, ADD COLUMN IF NOT EXISTS CCDonate_EMailFrom VarChar(255), ADD COLUMN IF NOT EXISTS Donate_LandingPageURL VarChar(255), ADD COLUMN IF NOT EXISTS Donate_AuditTextFile VarChar(255);
CREATE TABLE IF NOT EXISTS DORLEDEX_SubTypesSplits (SplitType VarChar(50), SubType VarChar(50), SubTypeDescription VarChar(255), SubTypeDeactivated VarChar(1), SplitID VarChar(50), IndexNo Int, ProductCode VarChar(35), Percentage Decimal(19,4), ClassQBI_ListID VarChar(36));
CREATE TABLE IF NOT EXISTS DORLEDEX_PaymentsDetail (PaymentDetailID Int PRIMARY KEY, PaymentID Int, ContactID Int, AssociateID Int, InvoiceID Int, PartyAckID Int, EntryLineNo Int, PaymentAmount Decimal(19,4), ProductCode VarChar(35), QBI_ClassListID VarChar(36), SplitID VarChar(50), SplitType VarChar(50), SubType VarChar(50), Percentage Decimal(19,4), BankListID VarChar(36), AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS DORLEDEX_PaymentsDetail Int;
-- 032_ASP (InvPmt_Completed): the invoice payment's mail settings.
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS CCInvPmt_SendNotificationEMailsTo VarChar(255), ADD COLUMN IF NOT EXISTS CCInvPmt_EMailSubject VarChar(255), ADD COLUMN IF NOT EXISTS CCInvPmt_EMailPreambleHTML Text, ADD COLUMN IF NOT EXISTS CCInvPmt_EMailPostscriptHTML Text, ADD COLUMN IF NOT EXISTS CCInvPmt_EMailFrom VarChar(255);
-- 018/020_ASP (Events_Products, Events_Review2, Events_Payment, Events_Completed): the products (tickets) offered for an event, the
-- event's page images and payment class, and the user that Completed saves as (GetERPIniUserID).
CREATE TABLE IF NOT EXISTS Results_ERP_Products (EventCode VarChar(50), ProductCode VarChar(35), DisplayOrder Int, OverrideRegularPrice Decimal(19,4), BuyX Int, GetYFree Int, MustPurchase VarChar(1), CanNotPurchase VarChar(1), DisplayNotesOrDescription VarChar(1));
ALTER TABLE Results_ERP_Events ADD COLUMN IF NOT EXISTS ContactImageFileName VarChar(255), ADD COLUMN IF NOT EXISTS CheckOutImageFileName VarChar(255), ADD COLUMN IF NOT EXISTS PaymentClassCode VarChar(50);
ALTER TABLE Results_ERP_Settings ADD COLUMN IF NOT EXISTS INISettingsUserID VarChar(50);

-- 015_ASP / 016_ASP / 035_ASP (the mobile page methods): an activity's product lines (types as 034's results_activitiesproducts
-- declares them), the quote statuses, project types, product locations and associate types the pages list, the e-mail subject
-- and body that GetReports offers, and T-SQL's STR(number, length, decimals), which MariaDB lacks.
CREATE TABLE IF NOT EXISTS Results_ActivitiesProducts (ActivitiesProductsID Int PRIMARY KEY, InvoiceID Int, ContactID Int, ActivityID Int, CategoryID Int, ClassCode VarChar(159), POVendorID Int, PurchaseOrderID Int, PurchaseOrderDetailID Int, POQtyOrdered Double, PORemarks VarChar(255), ProductCode VarChar(35), CategoryCode VarChar(85), PrintSequence SmallInt, OrderedDate DateTime, Description Text, UnitOfMeasure VarChar(5), TotalWeight Double, QTYOrdered Double, QTYShipped Double, QTYBackOrdered Double, DiscountRate Double, UnitPrice Decimal(19,4), CostAtPOS Decimal(19,4), TotalPrice Decimal(19,4), Taxable VarChar(1), VATCode VarChar(100), TaxAmount Decimal(19,4), SalesRep VarChar(20), Remarks VarChar(254), SyncAction VarChar(20), AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
CREATE TABLE IF NOT EXISTS Lookup_QuoteStatus (Code VarChar(20) PRIMARY KEY, Description VarChar(100));
CREATE TABLE IF NOT EXISTS Lookup_ProjectTypes (Code VarChar(20) PRIMARY KEY, Description VarChar(100));
CREATE TABLE IF NOT EXISTS Lookup_ProductLocations (Code VarChar(20) PRIMARY KEY, Description VarChar(100));
CREATE TABLE IF NOT EXISTS Lookup_ContactAssociateTypes (Code VarChar(20) PRIMARY KEY, Description VarChar(100));
ALTER TABLE Results_SystemConfiguration ADD COLUMN IF NOT EXISTS ActivityEmailSubject VarChar(254), ADD COLUMN IF NOT EXISTS ActivityEmailBody Text, ADD COLUMN IF NOT EXISTS InvoiceEmailSubject VarChar(254), ADD COLUMN IF NOT EXISTS InvoiceEmailBody Text, ADD COLUMN IF NOT EXISTS QuoteEmailSubject VarChar(254), ADD COLUMN IF NOT EXISTS QuoteEmailBody Text;
CREATE FUNCTION IF NOT EXISTS STR(n Double, len Int, decimals Int) RETURNS VarChar(255) DETERMINISTIC RETURN LPAD(REPLACE(FORMAT(n, decimals), ',', ''), len, ' ');
-- 061 clsTSheets (the mobile activity timer): the TSheets custom fields a new timesheet carries (types as 034's lookup_tsheetscustomfields).
CREATE TABLE IF NOT EXISTS Lookup_TSheetsCustomFields (Name VarChar(50) NOT NULL, Customfield_id Int NOT NULL, Short_code VarChar(50) NOT NULL, Active Bit NOT NULL, Last_modified DateTime NOT NULL, Created DateTime NOT NULL, LastImport DateTime NOT NULL);

-- 028_Results DORLEDEX split editor (DORLEDEX_SplitEditor: the split types, and each sub-type's split rows with their class and missionary flag).
CREATE TABLE IF NOT EXISTS DORLEDEX_Types (SplitType VarChar(50) PRIMARY KEY, TypeDescription VarChar(255), TypeDeactivated VarChar(1), UpdatedOn DateTime, UpdatedBy VarChar(20));
ALTER TABLE DORLEDEX_SubTypesSplits ADD COLUMN IF NOT EXISTS ClassFENSARO_ListID VarChar(36), ADD COLUMN IF NOT EXISTS IsSplitForMissionary VarChar(1), ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20);
ALTER TABLE Lookup_Class ADD COLUMN IF NOT EXISTS FENSARO_ListID VarChar(36);

-- 028_Results timesheet (TimesheetForm's start: the user's project resources and default wage type; types as 034's mapping classes).
CREATE TABLE IF NOT EXISTS Results_ProjectResources (ProjectResourcesID Int NOT NULL PRIMARY KEY, CategoryCode VarChar(85), AssignedTo VarChar(20), ProductCode VarChar(35), QBI_WageType VarChar(31), ActivityType VarChar(50), StartDate DateTime, EndDate DateTime, Remarks VarChar(254), AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime, SyncAction VarChar(20));
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS QBI_WageType VarChar(31);
-- 035 FileUploadHandler and mQuoteResource: T-SQL's GETDATE(), which MariaDB lacks, and a quote's resources (the users booked for it).
CREATE FUNCTION IF NOT EXISTS GETDATE() RETURNS DateTime NOT DETERMINISTIC RETURN NOW();
CREATE TABLE IF NOT EXISTS Results_QuoteResources (QuoteResourceID Int AUTO_INCREMENT PRIMARY KEY, QuoteID Int, UserID VarChar(50), Effective DateTime, Expire DateTime, Remarks VarChar(254), AddedBy VarChar(50), AddedOn DateTime, UpdatedBy VarChar(50), UpdatedOn DateTime);
-- 028_Results billing (MassRenewalForm: the invoice a renewal billed).
ALTER TABLE Results_ContactCategories ADD COLUMN IF NOT EXISTS BilledInvoiceID Int;
-- (TimeBillingForm through SWResults.SetActivityProductFromActivityType: the assignee's default product.)
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS TSDefaultProductCode VarChar(30);
-- 028_Results QuickBooks customer export (QBIExportCustomersVendorsForm: the sales reps matched to QuickBooks).
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS QBI_QBSalesRepListID VarChar(36);
-- 028_Results graphs (GraphForm): the saved graph definitions, as 034's lookup_graphcombos declares them.
CREATE TABLE IF NOT EXISTS Lookup_GraphCombos (ID Int PRIMARY KEY, DataCenter VarChar(50), SeriesName VarChar(254), SeriesField VarChar(254), XAxisName VarChar(254), XAxisField VarChar(254), YAxisName VarChar(254), YAxisField VarChar(254), Calculation VarChar(254), Title VarChar(254), SortOrder Int, SyncAction VarChar(20));
-- 028_Results QuickBooks payment export (QBIExportPaymentsForm: each payment type's QuickBooks payment method).
ALTER TABLE Lookup_PaymentTypes ADD COLUMN IF NOT EXISTS QBI_QBTypeListID VarChar(36);
-- 028_Results record screens (SWMainForm on TorviLin's ctlReference, opened from a data centre's Open/Add through
-- SWResults.OpenDataEntryForm): screen 1027, the personal contact screen that GetContactScreenToUse gives for the default
-- CFG_UseAsDefaultContactScreen "P", over Results_Contacts keyed by ContactID (a new ID from SeqNumbers.Results_Contacts), with the
-- UpdatedOn/UpdatedBy that SWValidInput stamps on every saved screen, and the fields the contact rules read and set (SWBeforeNew's
-- terms and totals, ValidateContacts' names, city/state/zip and phones, AssignedTo and Private). Default2Search 'N' opens on the chosen record.
DELETE FROM RefParent WHERE Tab_LinkID = 1027;
DELETE FROM RefColumn WHERE Tab_LinkID = 1027;
DELETE FROM RefTab WHERE Tab_LinkID = 1027;
DELETE FROM RefGrid WHERE Tab_LinkID = 1027;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 1027;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (1027, 'Results_Contacts', 'Contacts', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (1027, -1, 'N', 'ContactID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (1027, 1, 'Contact');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES (1027, 1, 10271, 'ContactID', 'Contact ID', 'Contact ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Contacts'), (1027, 2, 10272, 'FirstName', 'First Name', 'First Name', 'C', 2000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 3, 10273, 'LastName', 'Last Name', 'Last Name', 'C', 2000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL), (1027, 4, 10274, 'CompanyName', 'Company', 'Company', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 5, 10275, 'City', 'City', 'City', 'C', 2000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 6, 10276, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 7, 10277, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 4500, 1, 7, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 8, 10278, 'Prefix', 'Prefix', 'Prefix', 'C', 2000, 285, 100, 6500, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 9, 10279, 'MiddleName', 'Middle Name', 'Middle Name', 'C', 2000, 285, 500, 6500, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 10, 102710, 'Suffix', 'Suffix', 'Suffix', 'C', 2000, 285, 900, 6500, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 11, 102711, 'FullName', 'Full Name', 'Full Name', 'C', 2000, 285, 1300, 6500, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 12, 102712, 'DisplayName', 'Display Name', 'Display Name', 'C', 2000, 285, 1700, 6500, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 13, 102713, 'Salutation', 'Salutation', 'Salutation', 'C', 2000, 285, 2100, 6500, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 14, 102714, 'State', 'State', 'State', 'C', 2000, 285, 2500, 6500, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 15, 102715, 'ZipCode', 'Zip Code', 'Zip Code', 'C', 2000, 285, 2900, 6500, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 16, 102716, 'CityStateZip', 'City State Zip', 'City State Zip', 'C', 2000, 285, 3300, 6500, 1, 16, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 17, 102717, 'PhoneWork', 'Work', 'Work', 'C', 2000, 285, 3700, 6500, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 18, 102718, 'PhoneWorkExt', 'Ext', 'Ext', 'C', 2000, 285, 4100, 6500, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 19, 102719, 'PhoneHome', 'Home', 'Home', 'C', 2000, 285, 4500, 6500, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 20, 102720, 'PhoneHomeExt', 'Ext', 'Ext', 'C', 2000, 285, 4900, 6500, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 21, 102721, 'PhoneFax', 'Fax', 'Fax', 'C', 2000, 285, 5300, 6500, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 22, 102722, 'PhoneFaxExt', 'Ext', 'Ext', 'C', 2000, 285, 5700, 6500, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 23, 102723, 'PhoneMobile', 'Mobile', 'Mobile', 'C', 2000, 285, 100, 11000, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 24, 102724, 'PhoneMobileExt', 'Ext', 'Ext', 'C', 2000, 285, 500, 11000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 25, 102725, 'PhonePager', 'Pager', 'Pager', 'C', 2000, 285, 900, 11000, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 26, 102726, 'PhonePagerExt', 'Ext', 'Ext', 'C', 2000, 285, 1300, 11000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 27, 102727, 'AllPhoneNumbers', 'Phones', 'Phones', 'C', 2000, 285, 1700, 11000, 1, 27, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 28, 102728, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 2000, 285, 2100, 11000, 1, 28, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 29, 102729, 'Private', 'Private', 'Private', 'C', 2000, 285, 2500, 11000, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 30, 102730, 'InvTerm', 'Term', 'Term', 'C', 2000, 285, 2900, 11000, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 31, 102731, 'InvCreditLimit', 'Credit Limit', 'Credit Limit', 'N', 2000, 285, 3300, 11000, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 32, 102732, 'InvTaxRate', 'Tax Rate', 'Tax Rate', 'N', 2000, 285, 3700, 11000, 1, 32, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (1027, 33, 102733, 'InvYTDBilled', 'YTD Billed', 'YTD Billed', 'N', 2000, 285, 4100, 11000, 1, 33, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 34, 102734, 'InvHTDBilled', 'HTD Billed', 'HTD Billed', 'N', 2000, 285, 4500, 11000, 1, 34, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 35, 102735, 'InvYTDPaid', 'YTD Paid', 'YTD Paid', 'N', 2000, 285, 4900, 11000, 1, 35, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 36, 102736, 'InvHTDPaid', 'HTD Paid', 'HTD Paid', 'N', 2000, 285, 5300, 11000, 1, 36, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 37, 102737, 'InvBalanceDue', 'Balance Due', 'Balance Due', 'N', 2000, 285, 5700, 11000, 1, 37, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (1027, 38, 102738, 'Country', 'Country', 'Country', 'C', 2000, 285, 6100, 6500, 1, 38, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (1027, 1, 1, 'Contact ID', 1000, 'Y', 0), (1027, 3, 2, 'Last Name', 1500, 'Y', 0), (1027, 2, 3, 'First Name', 1500, 'Y', 0);
-- The contacts table's field dictionary (screen 27's RefParent/RefColumn): the fields that the letters merge (LettersForm.LoadMergeFields,
-- a letter's field code SW*27|<Col_ID>|0|0*) and the query builder over contacts lists (CommonQuery.BuildQBFields, Ad-Hoc Reports).
DELETE FROM RefParent WHERE Tab_LinkID = 27;
DELETE FROM RefColumn WHERE Tab_LinkID = 27;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (27, 'Results_Contacts', 'Contacts');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField, Visible, CCombo, Tab, TabIndex) VALUES (27, 1, 'FirstName', 'First Name', 'First Name', 'C', 'N', 'N', 'Y', 'N', 1, 1), (27, 2, 'LastName', 'Last Name', 'Last Name', 'C', 'N', 'N', 'Y', 'N', 1, 2), (27, 3, 'Prefix', 'Prefix', 'Prefix', 'C', 'N', 'N', 'Y', 'N', 1, 3), (27, 4, 'CompanyName', 'Company', 'Company', 'C', 'N', 'N', 'Y', 'N', 1, 4), (27, 5, 'AddressLine1', 'Address Line 1', 'Address Line 1', 'C', 'N', 'N', 'Y', 'N', 1, 5), (27, 6, 'AddressLine2', 'Address Line 2', 'Address Line 2', 'C', 'N', 'N', 'Y', 'N', 1, 6), (27, 7, 'City', 'City', 'City', 'C', 'N', 'N', 'Y', 'N', 1, 7), (27, 8, 'State', 'State', 'State', 'C', 'N', 'N', 'Y', 'N', 1, 8), (27, 9, 'ZipCode', 'Zip Code', 'Zip Code', 'C', 'N', 'N', 'Y', 'N', 1, 9), (27, 10, 'Country', 'Country', 'Country', 'C', 'N', 'N', 'Y', 'N', 1, 10), (27, 11, 'Salutation', 'Salutation', 'Salutation', 'C', 'N', 'N', 'Y', 'N', 1, 11);
-- Screen 42, the expense (the Expenses data centre's record), over Results_Expenses keyed by ExpenseID, with the labels and
-- fields that SWReCalc and SWValidInput read for it.
DELETE FROM RefParent WHERE Tab_LinkID = 42;
DELETE FROM RefColumn WHERE Tab_LinkID = 42;
DELETE FROM RefTab WHERE Tab_LinkID = 42;
DELETE FROM RefGrid WHERE Tab_LinkID = 42;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 42;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (42, 'Results_Expenses', 'Expenses', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (42, -1, 'N', 'ExpenseID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (42, 1, 'Expense');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES (42, 1, 4201, 'ExpenseID', 'Expense ID', 'Expense ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Expenses', NULL, NULL), (42, 2, 4202, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 3, 4203, 'ExpenseDate', 'Date', 'Date', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 4, 4204, 'ExpenseAmount', 'Amount', 'Amount', 'N', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4), (42, 5, 4205, 'ExpenseDescription', 'Description', 'Description', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 6, 4206, 'ExpenseBy', 'Expense By', 'Expense By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 7, 4207, 'CategoryCode', 'Project', 'Project', 'C', 1500, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 8, 4208, 'BilledInvoiceID', 'Invoice', 'Invoice', 'N', 1000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 9, 4209, 'ExpensePaidToID', 'Paid To ID', 'Paid To ID', 'N', 1000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 10, 4210, 'ExpensePaidTo', 'Paid To', 'Paid To', 'C', 3000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 11, 4211, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 500, 3000, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 12, 4212, 'Lbl_Invoice_Info', '', '', 'L', 4000, 285, 2900, 3000, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 13, 4213, 'Lbl_Project_Info', '', '', 'L', 4000, 285, 2500, 3500, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 14, 4214, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4100, 1800, 1, 14, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (42, 15, 4215, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 4100, 4500, 1, 15, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (42, 1, 1, 'Expense ID', 1000, 'Y', 0), (42, 3, 2, 'Date', 1500, 'Y', 0), (42, 4, 3, 'Amount', 1500, 'Y', 0);
-- Screen 206, the FENMEDOR sale (the FENMEDOR Products data centre's record), over Results_FENMEDOR_ProductsOrdered (the
-- table the framework makes from 034's mapping class) keyed by ProductsOrderedID, with the fields that data centre shows and
-- the contact label that SWReCalc fills for it.
DELETE FROM RefParent WHERE Tab_LinkID = 206;
DELETE FROM RefColumn WHERE Tab_LinkID = 206;
DELETE FROM RefTab WHERE Tab_LinkID = 206;
DELETE FROM RefGrid WHERE Tab_LinkID = 206;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 206;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (206, 'Results_FENMEDOR_ProductsOrdered', 'FENMEDOR Products', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (206, -1, 'N', 'ProductsOrderedID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (206, 1, 'FENMEDOR Product');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES (206, 1, 20601, 'ProductsOrderedID', 'Order ID', 'Order ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_FENMEDOR_ProductsOrdered', NULL, NULL), (206, 2, 20602, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 3, 20603, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 500, 3000, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 4, 20604, 'OriginalOrderNumber', 'Original Order #', 'Original Order #', 'C', 2000, 285, 900, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 5, 20605, 'IRPProduct', 'Product', 'Product', 'C', 2000, 285, 1300, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 6, 20606, 'IRPProductType', 'Product Type', 'Product Type', 'C', 2000, 285, 1700, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 7, 20607, 'IRPVersionYear', 'Version/Year', 'Version/Year', 'C', 2000, 285, 2100, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 8, 20608, 'DateSold', 'Date Sold', 'Date Sold', 'D', 1500, 285, 2500, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 9, 20609, 'PromoType', 'Promo Type', 'Promo Type', 'C', 2000, 285, 2900, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 10, 20610, 'Users', 'Users', 'Users', 'N', 1000, 285, 3300, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 11, 20611, 'RenewalDate', 'Renewal Date', 'Renewal Date', 'D', 1500, 285, 3700, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 12, 20612, 'SalesPrice', 'Sales Price', 'Sales Price', 'N', 1500, 285, 4100, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2), (206, 13, 20613, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 1500, 285, 4500, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 14, 20614, 'BillingFrequency', 'Billing Frequency', 'Billing Frequency', 'C', 1500, 285, 4900, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 15, 20615, 'Remarks', 'Remarks', 'Remarks', 'C', 4000, 285, 5300, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 16, 20616, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 5700, 1800, 1, 16, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 17, 20617, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 6100, 1800, 1, 17, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 18, 20618, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 6500, 1800, 1, 18, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL), (206, 19, 20619, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 6900, 1800, 1, 19, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (206, 1, 1, 'Order ID', 1000, 'Y', 0), (206, 4, 2, 'Original Order #', 2000, 'Y', 0), (206, 5, 3, 'Product', 2000, 'Y', 0);
-- FENMEDOR mode's Setup > FENMEDOR Products, Product Types and Version/Year (ProcessMenuOption's ContactUser01/02/03) open 203,
-- 204 and 205 over the lookups the framework makes from 034's mapping classes, each keyed by the typed Code with its Description
-- and the AddedOn/AddedBy (SWBeforeNew) and UpdatedOn/UpdatedBy (SWValidInput) stamps, as screen 134.
DELETE FROM RefParent WHERE Tab_LinkID IN (203,204,205);
DELETE FROM RefColumn WHERE Tab_LinkID IN (203,204,205);
DELETE FROM RefTab WHERE Tab_LinkID IN (203,204,205);
DELETE FROM RefGrid WHERE Tab_LinkID IN (203,204,205);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (203,204,205);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (203, 'Lookup_FENMEDOR_Products', 'FENMEDOR Products', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (203, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (203, 1, 'FENMEDOR Products');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (203, 1, 203001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (203, 2, 203002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (203, 3, 203003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (203, 4, 203004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (203, 5, 203005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (203, 6, 203006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (203, 1, 1, 'Code', 1500, 'Y', 0), (203, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (204, 'Lookup_FENMEDOR_ProductTypes', 'FENMEDOR Product Types', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (204, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (204, 1, 'FENMEDOR Product Types');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (204, 1, 204001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (204, 2, 204002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (204, 3, 204003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (204, 4, 204004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (204, 5, 204005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (204, 6, 204006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (204, 1, 1, 'Code', 1500, 'Y', 0), (204, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (205, 'Lookup_FENMEDOR_VersionYear', 'FENMEDOR Version/Year', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (205, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (205, 1, 'FENMEDOR Version/Year');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (205, 1, 205001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (205, 2, 205002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (205, 3, 205003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (205, 4, 205004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (205, 5, 205005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (205, 6, 205006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (205, 1, 1, 'Code', 1500, 'Y', 0), (205, 2, 2, 'Description', 3000, 'Y', 0);
-- Screen 32, the document (added for a contact from the Contacts data centre's Add menu), over Results_Documents keyed by
-- DocumentID, with the fields that SWBeforeNew (BeforeNewDocument), SWReCalc and SWValidInput read for it.
DELETE FROM RefParent WHERE Tab_LinkID = 32;
DELETE FROM RefColumn WHERE Tab_LinkID = 32;
DELETE FROM RefTab WHERE Tab_LinkID = 32;
DELETE FROM RefGrid WHERE Tab_LinkID = 32;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 32;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (32, 'Results_Documents', 'Documents', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (32, -1, 'N', 'DocumentID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (32, 1, 'Document');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES (32, 1, 3201, 'DocumentID', 'Document ID', 'Document ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Documents'), (32, 2, 3202, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 3, 3203, 'ActivityID', 'Activity ID', 'Activity ID', 'N', 1000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 4, 3204, 'QuoteID', 'Quote ID', 'Quote ID', 'N', 1000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 5, 3205, 'InvoiceID', 'Invoice ID', 'Invoice ID', 'N', 1000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 6, 3206, 'CategoryCode', 'Project', 'Project', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 7, 3207, 'DocumentDate', 'Date', 'Date', 'D', 1500, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 8, 3208, 'Description', 'Description', 'Description', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 9, 3209, 'Owner', 'Owner', 'Owner', 'C', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 10, 3210, 'Private', 'Private', 'Private', 'C', 500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 11, 3211, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 500, 3000, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (32, 12, 3212, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4100, 1800, 1, 12, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (32, 13, 3213, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 4100, 4500, 1, 13, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (32, 1, 1, 'Document ID', 1000, 'Y', 0), (32, 7, 2, 'Date', 1500, 'Y', 0), (32, 8, 3, 'Description', 3000, 'Y', 0);
-- Screen 26, a contact's group (Results_ContactCategories, added for a contact from the Contacts data centre's Add menu),
-- keyed by CategoryID, with the fields that SWReCalc and SWValidInput read for it (the link button a plain button).
DELETE FROM RefParent WHERE Tab_LinkID = 26;
DELETE FROM RefColumn WHERE Tab_LinkID = 26;
DELETE FROM RefTab WHERE Tab_LinkID = 26;
DELETE FROM RefGrid WHERE Tab_LinkID = 26;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 26;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (26, 'Results_ContactCategories', 'Groups', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (26, -1, 'N', 'CategoryID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (26, 1, 'Group');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES (26, 1, 2601, 'CategoryID', 'Group ID', 'Group ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_ContactCategories'), (26, 2, 2602, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 3, 2603, 'CMD_LINK_Contact', 'Contact', 'Contact', 'U', 1000, 285, 500, 3000, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 4, 2604, 'CategoryCode', 'Group', 'Group', 'C', 1500, 285, 900, 1800, 1, 4, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL), (26, 5, 2605, 'EffectiveDate', 'Effective', 'Effective', 'D', 1500, 285, 1300, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 6, 2606, 'ExpirationDate', 'Expires', 'Expires', 'D', 1500, 285, 1700, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 7, 2607, 'BilledInvoiceID', 'Invoice', 'Invoice', 'N', 1000, 285, 2100, 1800, 1, 7, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (26, 8, 2608, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 500, 4200, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 9, 2609, 'Lbl_Invoice_Info', '', '', 'L', 4000, 285, 2100, 3000, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (26, 10, 2610, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 2500, 1800, 1, 10, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (26, 11, 2611, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2500, 4500, 1, 11, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (26, 1, 1, 'Group ID', 1000, 'Y', 0), (26, 4, 2, 'Group', 1500, 'Y', 0), (26, 6, 3, 'Expires', 1500, 'Y', 0);
-- Screen 31, a contact's associate (added for a contact from the Contacts data centre's Add menu), over Results_ContactAssociates
-- keyed by AssociateID, with the name, address and phone fields that SWValidInput's ValidateContacts reads and builds.
DELETE FROM RefParent WHERE Tab_LinkID = 31;
DELETE FROM RefColumn WHERE Tab_LinkID = 31;
DELETE FROM RefTab WHERE Tab_LinkID = 31;
DELETE FROM RefGrid WHERE Tab_LinkID = 31;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 31;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (31, 'Results_ContactAssociates', 'Associates', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (31, -1, 'N', 'AssociateID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (31, 1, 'Associate');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES (31, 1, 3101, 'AssociateID', 'Associate ID', 'Associate ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_ContactAssociates'), (31, 2, 3102, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 3, 3103, 'Prefix', 'Prefix', 'Prefix', 'C', 2000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 4, 3104, 'FirstName', 'First Name', 'First Name', 'C', 2000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 5, 3105, 'MiddleName', 'Middle Name', 'Middle Name', 'C', 2000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 6, 3106, 'LastName', 'Last Name', 'Last Name', 'C', 2000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 7, 3107, 'Suffix', 'Suffix', 'Suffix', 'C', 2000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 8, 3108, 'CompanyName', 'Company', 'Company', 'C', 2000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 9, 3109, 'FullName', 'Full Name', 'Full Name', 'C', 2000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 10, 3110, 'DisplayName', 'Display Name', 'Display Name', 'C', 2000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 11, 3111, 'Salutation', 'Salutation', 'Salutation', 'C', 2000, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 12, 3112, 'City', 'City', 'City', 'C', 2000, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 13, 3113, 'State', 'State', 'State', 'C', 2000, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 14, 3114, 'ZipCode', 'Zip Code', 'Zip Code', 'C', 2000, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 15, 3115, 'Country', 'Country', 'Country', 'C', 2000, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 16, 3116, 'CityStateZip', 'City State Zip', 'City State Zip', 'C', 2000, 285, 100, 6500, 1, 16, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (31, 17, 3117, 'PhoneWork', 'Work', 'Work', 'C', 2000, 285, 500, 6500, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 18, 3118, 'PhoneWorkExt', 'Ext', 'Ext', 'C', 2000, 285, 900, 6500, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 19, 3119, 'PhoneHome', 'Home', 'Home', 'C', 2000, 285, 1300, 6500, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 20, 3120, 'PhoneHomeExt', 'Ext', 'Ext', 'C', 2000, 285, 1700, 6500, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 21, 3121, 'PhoneFax', 'Fax', 'Fax', 'C', 2000, 285, 2100, 6500, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 22, 3122, 'PhoneFaxExt', 'Ext', 'Ext', 'C', 2000, 285, 2500, 6500, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 23, 3123, 'PhoneMobile', 'Mobile', 'Mobile', 'C', 2000, 285, 2900, 6500, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 24, 3124, 'PhoneMobileExt', 'Ext', 'Ext', 'C', 2000, 285, 3300, 6500, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 25, 3125, 'PhonePager', 'Pager', 'Pager', 'C', 2000, 285, 3700, 6500, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 26, 3126, 'PhonePagerExt', 'Ext', 'Ext', 'C', 2000, 285, 4100, 6500, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 27, 3127, 'AllPhoneNumbers', 'Phones', 'Phones', 'C', 2000, 285, 4500, 6500, 1, 27, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (31, 28, 3128, 'Lbl_Contact_Info', '', '', 'L', 2000, 285, 4900, 6500, 1, 28, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (31, 29, 3129, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 2000, 285, 5300, 6500, 1, 29, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (31, 30, 3130, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 2000, 285, 5700, 6500, 1, 30, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (31, 1, 1, 'Associate ID', 1000, 'Y', 0), (31, 10, 2, 'Display Name', 2500, 'Y', 0);
-- Screen 44, the product (added for a contact from the Contacts data centre's Add menu), over Results_Products keyed by the
-- typed ProductCode, with the fields that SWBeforeNew (BeforeNewProduct), SWLoadAfterInit, SWReCalc, SWGotFocus and SWValidInput read.
DELETE FROM RefParent WHERE Tab_LinkID = 44;
DELETE FROM RefColumn WHERE Tab_LinkID = 44;
DELETE FROM RefTab WHERE Tab_LinkID = 44;
DELETE FROM RefGrid WHERE Tab_LinkID = 44;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 44;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (44, 'Results_Products', 'Products', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (44, -1, 'C', 'ProductCode');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (44, 1, 'Product');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, CIntDigits, CDecDigits) VALUES (44, 1, 4401, 'ProductCode', 'Product Code', 'Product Code', 'C', 2000, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A', NULL, NULL), (44, 2, 4402, 'ProductDescription', 'Description', 'Description', 'C', 2000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 3, 4403, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 4, 4404, 'SupplierID', 'Supplier ID', 'Supplier ID', 'N', 1000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 5, 4405, 'CategoryCode', 'Project', 'Project', 'C', 2000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 6, 4406, 'Cost', 'Cost', 'Cost', 'N', 1000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, 10, 4), (44, 7, 4407, 'Price', 'Price', 'Price', 'N', 1000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, 10, 4), (44, 8, 4408, 'Service', 'Service', 'Service', 'C', 2000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 9, 4409, 'Taxable', 'Taxable', 'Taxable', 'C', 2000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 10, 4410, 'VATCode', 'VAT Code', 'VAT Code', 'C', 2000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 11, 4411, 'QBI_ListID', 'QB List ID', 'QB List ID', 'C', 2000, 285, 100, 6500, 1, 11, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (44, 12, 4412, 'QBI_ImportOn', 'QB Import', 'QB Import', 'D', 2000, 285, 500, 6500, 1, 12, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (44, 13, 4413, 'QBI_ExportOn', 'QB Export', 'QB Export', 'D', 2000, 285, 900, 6500, 1, 13, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (44, 14, 4414, 'Lbl_Contact_Info', '', '', 'L', 2000, 285, 1300, 6500, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 15, 4415, 'Lbl_Supplier_Info', '', '', 'L', 2000, 285, 1700, 6500, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 16, 4416, 'Lbl_Project_Info', '', '', 'L', 2000, 285, 2100, 6500, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 17, 4417, 'LBl_QBI_INFO', '', '', 'L', 2000, 285, 2500, 6500, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL), (44, 18, 4418, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 2000, 285, 2900, 6500, 1, 18, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL), (44, 19, 4419, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 2000, 285, 3300, 6500, 1, 19, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (44, 1, 1, 'Product Code', 1500, 'Y', 0), (44, 2, 2, 'Description', 3000, 'Y', 0);
-- 028_Results Constant Contact export (ConstantContactForm: the saved filters its load lists, and the associate a group row is for; types as 034's
-- results_savedfilters and results_contactcategories).
CREATE TABLE IF NOT EXISTS Results_SavedFilters (FilterID Int NOT NULL PRIMARY KEY, Title VarChar(256) CHARACTER SET utf8mb3, Rules MediumText, Filter MediumText, Grid VarChar(64), Options MediumText, AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
ALTER TABLE Results_ContactCategories ADD COLUMN IF NOT EXISTS AssociateID Int;
-- 028_Results activity record screen: screen 30 (SWMainForm through SWResults.LoadActivityRecord, the calendar's add and open),
-- over Results_Activities keyed by ActivityID (a new ID from SeqNumbers.Results_Activities), with the fields that SWResults'
-- activity rules and RecurringAppointmentsSetup name; lbl_Recurrence, cmd_recurring and Tab_Activities are the screen's label, button and tabs.
DELETE FROM RefParent WHERE Tab_LinkID = 30;
DELETE FROM RefColumn WHERE Tab_LinkID = 30;
DELETE FROM RefTab WHERE Tab_LinkID = 30;
DELETE FROM RefGrid WHERE Tab_LinkID = 30;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 30;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (30, 'Results_Activities', 'Activities', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (30, -1, 'N', 'ActivityID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (30, 1, 'Activity');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, LabelText, UDFTabs, InclTime) VALUES
(30, 1, 30001, 'ActivityID', 'Activity ID', 'Activity ID', 'S', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Activities', NULL, NULL, NULL),
(30, 2, 30002, 'ActivityType', 'Type', 'Type', 'C', 2000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 3, 30003, 'Description', 'Description', 'Description', 'C', 4000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 4, 30004, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 2000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 5, 30005, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 6, 30006, 'StartDate', 'Start Date', 'Start Date', 'D', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 7, 30007, 'StartTime', 'Start Time', 'Start Time', 'C', 1000, 285, 2100, 4000, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 8, 30008, 'EndDate', 'End Date', 'End Date', 'D', 1500, 285, 2500, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 9, 30009, 'EndTime', 'End Time', 'End Time', 'C', 1000, 285, 2500, 4000, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 10, 30010, 'DurationDays', 'Days', 'Days', 'N', 600, 285, 2900, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 11, 30011, 'DurationHours', 'Hours', 'Hours', 'N', 600, 285, 2900, 3000, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 12, 30012, 'DurationMinutes', 'Minutes', 'Minutes', 'N', 600, 285, 2900, 4200, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 13, 30013, 'DurationTotal', 'Duration', 'Duration', 'N', 800, 285, 2900, 5400, 1, 13, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 14, 30014, 'AllDayActivity', 'All Day', 'All Day', 'B', 1200, 285, 3300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 15, 30015, 'Private', 'Private', 'Private', 'B', 1200, 285, 3300, 3200, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 16, 30016, 'Completed', 'Completed', 'Completed', 'B', 1200, 285, 3300, 4600, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 17, 30017, 'AlarmIsSet', 'Reminder', 'Reminder', 'B', 1200, 285, 3700, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 18, 30018, 'ShowInCalendar', 'In Calendar', 'In Calendar', 'B', 1200, 285, 3700, 3200, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 19, 30019, 'BillableActivity', 'Billable', 'Billable', 'B', 1200, 285, 3700, 4600, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 20, 30020, 'ProductCode', 'Bill To', 'Bill To', 'C', 2000, 285, 4100, 1800, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 21, 30021, 'Priority', 'Priority', 'Priority', 'C', 400, 285, 4100, 4600, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 22, 30022, 'RecurrenceID', 'Recurrence', 'Recurrence', 'N', 800, 285, 4500, 1800, 1, 22, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 23, 30023, 'lbl_Recurrence', 'Recurs', 'Recurs', 'L', 4000, 285, 4900, 1800, 1, 23, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 24, 30024, 'cmd_recurring', 'Recurrence...', 'Recurrence', 'U', 1500, 375, 4500, 4000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 25, 30025, 'StartDateTime', 'Starts', 'Starts', 'D', 1500, 285, 5300, 1800, 1, 25, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, 'Y'),
(30, 26, 30026, 'EndDateTime', 'Ends', 'Ends', 'D', 1500, 285, 5300, 4000, 1, 26, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, 'Y'),
(30, 27, 30027, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 5700, 1800, 1, 27, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, 'Y'),
(30, 28, 30028, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 5700, 4000, 1, 28, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL, NULL),
(30, 29, 30029, 'Tab_Activities', 'Details', 'Details', 'T', 6000, 800, 6100, 1800, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 'Notes', 1, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (30, 1, 1, 'Activity ID', 1000, 'Y', 0), (30, 3, 2, 'Description', 3000, 'Y', 0), (30, 6, 3, 'Start Date', 1500, 'Y', 0);
-- 028_Results payment record screen: screen 161 (G_con_intTablePayments; the Contacts data centre's Add > Payment and the Payments
-- data centre), over Results_Payments keyed by PaymentID (SeqNumbers.Results_Payments), with the fields that SWBeforeNew
-- (BeforeNewPayments), RecalcPayments, ValidatePayments and SavePayments read; the Str_/Lng_/Dbl_ values are hidden labels.
DELETE FROM RefParent WHERE Tab_LinkID = 161;
DELETE FROM RefColumn WHERE Tab_LinkID = 161;
DELETE FROM RefTab WHERE Tab_LinkID = 161;
DELETE FROM RefGrid WHERE Tab_LinkID = 161;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 161;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (161, 'Results_Payments', 'Payments', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (161, -1, 'N', 'PaymentID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (161, 1, 'Payment');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(161, 1, 16101, 'PaymentID', 'Payment ID', 'Payment ID', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Payments',NULL,NULL),
(161, 2, 16102, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 3, 16103, 'InvoiceID', 'Invoice #', 'Invoice #', 'N', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 4, 16104, 'ProductCode', 'Product', 'Product', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 5, 16105, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 6, 16106, 'PaymentDate', 'Date', 'Date', 'D', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 7, 16107, 'PaymentAmount', 'Amount', 'Amount', 'N', 1500, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,10,4),
(161, 8, 16108, 'PaymentReference', 'Reference', 'Reference', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 9, 16109, 'IsUnapplied', 'Unapplied', 'Unapplied', 'B', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 10, 16110, 'CCAuthorization', 'Authorization', 'Authorization', 'C', 3000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 11, 16111, 'QBI_TxnID', 'QB Txn', 'QB Txn', 'C', 3000, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 12, 16112, 'QBI_ImportBy', 'QB Imported By', 'QB Imported By', 'C', 3000, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 13, 16113, 'QBI_ImportOn', 'QB Imported On', 'QB Imported On', 'D', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 14, 16114, 'QBI_ExportBy', 'QB Exported By', 'QB Exported By', 'C', 3000, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 15, 16115, 'QBI_ExportOn', 'QB Exported On', 'QB Exported On', 'D', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 16, 16116, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 100, 5000, 1, 16, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 17, 16117, 'Lbl_Invoice_Info', '', '', 'L', 4000, 285, 500, 5000, 1, 17, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 18, 16118, 'Lbl_Project_Info', '', '', 'L', 4000, 285, 900, 5000, 1, 18, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 19, 16119, 'LBl_QBI_INFO', '', '', 'L', 4000, 285, 1300, 5000, 1, 19, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 20, 16120, 'Lbl_Product_Info', '', '', 'L', 4000, 285, 1700, 5000, 1, 20, 'N', 'Y', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 21, 16121, 'Str_TrackQty', '', '', 'L', 4000, 285, 2100, 5000, 1, 21, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 22, 16122, 'Lng_OldContactID', '', '', 'L', 4000, 285, 2500, 5000, 1, 22, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 23, 16123, 'lng_OldInvoiceID', '', '', 'L', 4000, 285, 2900, 5000, 1, 23, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 24, 16124, 'Str_OldProductCode', '', '', 'L', 4000, 285, 3300, 5000, 1, 24, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 25, 16125, 'Dbl_oldPaymentAmount', '', '', 'L', 4000, 285, 3700, 5000, 1, 25, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 26, 16126, 'Dbl_QtyOnHand', '', '', 'L', 4000, 285, 4100, 5000, 1, 26, 'N', 'N', 'Y', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 27, 16127, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4500, 5000, 1, 27, 'N', 'Y', 'N', 'N', 'N',NULL,NULL,NULL,NULL,NULL),
(161, 28, 16128, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 4900, 5000, 1, 28, 'N', 'Y', 'N', 'N', 'N',NULL,NULL,NULL,NULL,NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (161, 1, 1, 'Payment ID', 1000, 'Y', 0), (161, 6, 2, 'Date', 1500, 'Y', 0), (161, 7, 3, 'Amount', 1500, 'Y', 0);
-- 028_Results project, sales opportunity and service order screens (added for a contact from the Contacts data centre's Add menu):
-- screen 76 (projects) and 89 (sales opportunities) over Results_Projects keyed by the typed Code, as SWJustBeforeDelete reads it,
-- with the fields that SWBeforeNew (BeforeNewProjectORSalesOpp), SetLookups, SWLoadAfterInit (the 16-page TABSUBMISSION, job
-- costs, user fields) and SWValidInput read, and the labels RecalcProjectTracking fills (the client, the hours of the project's
-- activities, the total of its invoice lines); 89 takes 76's fields. Screen 91 (service orders) takes the activity screen 30's.
DELETE FROM RefParent WHERE Tab_LinkID IN (76, 89, 91);
DELETE FROM RefColumn WHERE Tab_LinkID IN (76, 89, 91);
DELETE FROM RefTab WHERE Tab_LinkID IN (76, 89, 91);
DELETE FROM RefGrid WHERE Tab_LinkID IN (76, 89, 91);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (76, 89, 91);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (76, 'Results_Projects', 'Projects', 'N'), (89, 'Results_Projects', 'Sales Opportunities', 'N'), (91, 'Results_Activities', 'Service Orders', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (76, -1, 'C', 'Code'), (89, -1, 'C', 'Code'), (91, -1, 'N', 'ActivityID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (76, 1, 'Project'), (89, 1, 'Sales Opportunity'), (91, 1, 'Service Order');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, LabelText, UDFTabs) VALUES
(76, 1, 7601, 'Code', 'Code', 'Code', 'C', 2000, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A', NULL, NULL),
(76, 2, 7602, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 3, 7603, 'AssociateID', 'Associate ID', 'Associate ID', 'N', 1000, 285, 500, 4000, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 4, 7604, 'ProjectName', 'Name', 'Name', 'C', 3000, 285, 900, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 5, 7605, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 1500, 285, 1300, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 6, 7606, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 1500, 285, 1300, 4000, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 7, 7607, 'ProjectSource', 'Source', 'Source', 'C', 1500, 285, 1700, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 8, 7608, 'ProjectType', 'Type', 'Type', 'C', 1500, 285, 1700, 4000, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 9, 7609, 'ProjectStatus', 'Status', 'Status', 'C', 1500, 285, 2100, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 10, 7610, 'ProjectStage', 'Stage', 'Stage', 'C', 1500, 285, 2100, 4000, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 11, 7611, 'ProjectStarted', 'Started', 'Started', 'D', 1500, 285, 2500, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 12, 7612, 'PercentComplete', '% Complete', '% Complete', 'N', 800, 285, 2500, 4000, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 13, 7613, 'IsOpportunity', 'Opportunity', 'Opportunity', 'C', 400, 285, 2900, 1800, 1, 13, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(76, 14, 7614, 'Opp_Created', 'Created', 'Created', 'D', 1500, 285, 2900, 4000, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 15, 7615, 'OPP_PROBABILITY', '% Probability', '% Probability', 'N', 800, 285, 3300, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 16, 7616, 'ContractAmount', 'Contract', 'Contract', 'N', 1200, 285, 3300, 4000, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 17, 7617, 'CostMaterials', 'Materials', 'Materials', 'N', 1200, 285, 3700, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 18, 7618, 'CostLabor', 'Labor', 'Labor', 'N', 1200, 285, 3700, 4000, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 19, 7619, 'CostOther', 'Other', 'Other', 'N', 1200, 285, 4100, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 20, 7620, 'CostTotal', 'Total Cost', 'Total Cost', 'N', 1200, 285, 4100, 4000, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 21, 7621, 'UserField01', 'User 1', 'User 1', 'D', 1500, 285, 4500, 1800, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 22, 7622, 'UserField02', 'User 2', 'User 2', 'D', 1500, 285, 4500, 4000, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 23, 7623, 'UserField03', 'User 3', 'User 3', 'D', 1500, 285, 4900, 1800, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 24, 7624, 'UserField04', 'User 4', 'User 4', 'D', 1500, 285, 4900, 4000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 25, 7625, 'UserField05', 'User 5', 'User 5', 'N', 1200, 285, 5300, 1800, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 26, 7626, 'UserField06', 'User 6', 'User 6', 'N', 1200, 285, 5300, 4000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 27, 7627, 'UserField07', 'User 7', 'User 7', 'N', 1200, 285, 5700, 1800, 1, 27, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 28, 7628, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 6100, 1800, 1, 28, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(76, 29, 7629, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 6100, 4000, 1, 29, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(76, 30, 7630, 'TABSUBMISSION', 'Details', 'Details', 'T', 6000, 800, 6500, 1800, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Details', 16),
(76, 31, 7631, 'Lbl_Link_Client', '', '', 'L', 3000, 285, 500, 6200, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 32, 7632, 'LBL_TOTAL_HOURS', '', '', 'L', 3000, 285, 3300, 6200, 1, 32, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(76, 33, 7633, 'TOTAL_INVOICED', '', '', 'L', 3000, 285, 3700, 6200, 1, 33, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, LabelText, UDFTabs)
SELECT 89, Col_ID, Column_Ref + 1300, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, LabelText, UDFTabs FROM RefColumn WHERE Tab_LinkID = 76;
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, LabelText, UDFTabs, InclTime)
SELECT 91, Col_ID, Column_Ref + 61000, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, LabelText, UDFTabs, InclTime FROM RefColumn WHERE Tab_LinkID = 30;
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (76, 1, 1, 'Code', 2000, 'Y', 0), (76, 4, 2, 'Name', 3000, 'Y', 0), (89, 1, 1, 'Code', 2000, 'Y', 0), (89, 4, 2, 'Name', 3000, 'Y', 0), (91, 1, 1, 'Activity ID', 1000, 'Y', 0), (91, 3, 2, 'Description', 3000, 'Y', 0);
-- 028_Results invoice record screen: screens 43 and 45 (43: the Contacts data centre's Add > Invoice), over Results_Orders keyed by InvoiceID
-- (SeqNumbers.Results_Orders), with the fields, labels, buttons and child grids (PAYMENTS as a hidden field) that BeforeNewOrders,
-- DefaultOrders, RecalcOrders, ValidateOrders and SaveOrders read; types as 034's results_orders/results_contacts. Its ORDERSDETAIL
-- grid adds and opens the lines (screen 45 over Results_OrdersDetail keyed by OrdersDetailID, SeqNumbers.Results_OrdersDetails)
-- with the fields DefaultOrdersDetail, RecalcOrdersDetail, ValidateOrdersDetail and SaveOrdersDetail read (Dbl_/Str_: working values).
ALTER TABLE Results_Orders ADD COLUMN IF NOT EXISTS CategoryCode VarChar(85), ADD COLUMN IF NOT EXISTS ClassCode VarChar(159), ADD COLUMN IF NOT EXISTS SalesRep VarChar(20), ADD COLUMN IF NOT EXISTS Term VarChar(20), ADD COLUMN IF NOT EXISTS ShipVia VarChar(20), ADD COLUMN IF NOT EXISTS PurchaseOrder VarChar(30), ADD COLUMN IF NOT EXISTS ShipTrackingNumber VarChar(254), ADD COLUMN IF NOT EXISTS DiscountRate Double, ADD COLUMN IF NOT EXISTS BillToAssociateID Int, ADD COLUMN IF NOT EXISTS ShipToAssociateID Int, ADD COLUMN IF NOT EXISTS BillToContactID Int, ADD COLUMN IF NOT EXISTS LinkedContactID Int, ADD COLUMN IF NOT EXISTS ConvertedFromQuoteID Int, ADD COLUMN IF NOT EXISTS ConvertedFromSalesOrderID Int, ADD COLUMN IF NOT EXISTS QBI_TxnID VarChar(36), ADD COLUMN IF NOT EXISTS QBI_QBInvoiceNO VarChar(25), ADD COLUMN IF NOT EXISTS QBI_ImportBy VarChar(20), ADD COLUMN IF NOT EXISTS QBI_ImportOn DateTime, ADD COLUMN IF NOT EXISTS QBI_ExportBy VarChar(20), ADD COLUMN IF NOT EXISTS QBI_ExportOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20);
ALTER TABLE Results_Contacts ADD COLUMN IF NOT EXISTS InvFormID Int, ADD COLUMN IF NOT EXISTS InvBillToAssociateID Int, ADD COLUMN IF NOT EXISTS InvShipToAssociateID Int, ADD COLUMN IF NOT EXISTS InvLastInvoiceAdded Int;
ALTER TABLE SeqNumbers ADD COLUMN IF NOT EXISTS Results_Orders Int;
DELETE FROM RefParent WHERE Tab_LinkID IN (43, 45);
DELETE FROM RefColumn WHERE Tab_LinkID IN (43, 45);
DELETE FROM RefTab WHERE Tab_LinkID IN (43, 45);
DELETE FROM RefGrid WHERE Tab_LinkID IN (43, 45);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (43, 45);
DELETE FROM RefGrids WHERE Tab_LinkID = 43;
DELETE FROM RefGridsLink WHERE Tab_LinkID = 43;
DELETE FROM RefGridsFields WHERE Tab_LinkID = 43;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (43, 'Results_Orders', 'Invoices', 'N'), (45, 'Results_OrdersDetail', 'Invoice Lines', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (43, -1, 'N', 'InvoiceID'), (45, -1, 'N', 'OrdersDetailID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (43, 1, 'Invoice'), (45, 1, 'Line');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES
(43, 1, 4301, 'InvoiceID', 'Invoice #', 'Invoice #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Orders'),
(43, 2, 4302, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 3, 4303, 'InvoiceDate', 'Date', 'Date', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 4, 4304, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 5, 4305, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 6, 4306, 'Term', 'Term', 'Term', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 7, 4307, 'ShipVia', 'Ship Via', 'Ship Via', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 8, 4308, 'PurchaseOrder', 'P.O.', 'P.O.', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 9, 4309, 'ShipTrackingNumber', 'Tracking #', 'Tracking #', 'C', 3000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 10, 4310, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 11, 4311, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 12, 4312, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 13, 4313, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 14, 4314, 'BillToContactID', 'Bill To Contact', 'Bill To Contact', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 15, 4315, 'LinkedContactID', 'Linked Contact', 'Linked Contact', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 16, 4316, 'ConvertedFromQuoteID', 'Quote #', 'Quote #', 'N', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 17, 4317, 'ConvertedFromSalesOrderID', 'S.O. #', 'S.O. #', 'N', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 18, 4318, 'InvoiceAmount', 'Amount', 'Amount', 'N', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 19, 4319, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1500, 285, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 20, 4320, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 7700, 1800, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 21, 4321, 'PaymentAmount', 'Paid', 'Paid', 'N', 1500, 285, 8100, 1800, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 22, 4322, 'BalanceDueAmount', 'Balance Due', 'Balance Due', 'N', 1500, 285, 8500, 1800, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 23, 4323, 'QBI_TxnID', 'QB Txn', 'QB Txn', 'C', 3000, 285, 100, 5000, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 24, 4324, 'QBI_QBInvoiceNO', 'QB Inv #', 'QB Inv #', 'C', 3000, 285, 500, 5000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 25, 4325, 'QBI_ImportBy', 'QB Imported By', 'QB Imported By', 'C', 3000, 285, 900, 5000, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 26, 4326, 'QBI_ImportOn', 'QB Imported On', 'QB Imported On', 'D', 1500, 285, 1300, 5000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 27, 4327, 'QBI_ExportBy', 'QB Exported By', 'QB Exported By', 'C', 3000, 285, 1700, 5000, 1, 27, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 28, 4328, 'QBI_ExportOn', 'QB Exported On', 'QB Exported On', 'D', 1500, 285, 2100, 5000, 1, 28, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 29, 4329, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 2500, 5000, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 30, 4330, 'Lbl_BillTo_Info', '', '', 'L', 4000, 285, 2900, 5000, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 31, 4331, 'Lbl_ShipTo_Info', '', '', 'L', 4000, 285, 3300, 5000, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 32, 4332, 'LBL_CONVERTEDFROM', '', '', 'L', 4000, 285, 3700, 5000, 1, 32, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 33, 4333, 'LBL_QBI_INFO', '', '', 'L', 4000, 285, 4100, 5000, 1, 33, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 34, 4334, 'txtTotalWeight', '', '', 'L', 4000, 285, 4500, 5000, 1, 34, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 36, 4336, 'PAYMENTS', '', '', 'L', 4000, 285, 5300, 5000, 1, 36, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 37, 4337, 'CMD_FIND_CONTACT', 'Find', 'Find', 'U', 1500, 285, 5700, 5000, 1, 37, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 38, 4338, 'CMD_ADD_CONTACT', 'Add', 'Add', 'U', 1500, 285, 6100, 5000, 1, 38, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 39, 4339, 'CMD_EMailIt', 'E-Mail', 'E-Mail', 'U', 1500, 285, 6500, 5000, 1, 39, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 40, 4340, 'CMD_PrintIt', 'Print', 'Print', 'U', 1500, 285, 6900, 5000, 1, 40, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 41, 4341, 'CMD_LINK_Contact', 'Link', 'Link', 'U', 1500, 285, 7300, 5000, 1, 41, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 42, 4342, 'CMD_LINK_ContactBillTo', 'Bill To', 'Bill To', 'U', 1500, 285, 7700, 5000, 1, 42, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(43, 43, 4343, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 8100, 5000, 1, 43, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(43, 44, 4344, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 8500, 5000, 1, 44, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(43, 45, 4345, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 8900, 5000, 1, 45, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (43, 1, 1, 'Invoice #', 1000, 'Y', 0), (43, 3, 2, 'Date', 1500, 'Y', 0), (43, 18, 3, 'Amount', 1500, 'Y', 0);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES
(45, 1, 4501, 'OrdersDetailID', 'Line #', 'Line #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_OrdersDetails'),
(45, 2, 4502, 'InvoiceID', 'Invoice #', 'Invoice #', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 3, 4503, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 4, 4504, 'ActivityID', 'Activity ID', 'Activity ID', 'N', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 5, 4505, 'ProductCode', 'Product', 'Product', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 6, 4506, 'Description', 'Description', 'Description', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 7, 4507, 'PrintSequence', 'Sequence', 'Sequence', 'N', 1500, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 8, 4508, 'OrderedDate', 'Ordered', 'Ordered', 'D', 1500, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 9, 4509, 'UnitOfMeasure', 'Unit', 'Unit', 'C', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 10, 4510, 'QtyOrdered', 'Ordered Qty', 'Ordered Qty', 'N', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 11, 4511, 'QtyShipped', 'Shipped Qty', 'Shipped Qty', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 12, 4512, 'QtyBackOrdered', 'Back Ordered', 'Back Ordered', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 13, 4513, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 14, 4514, 'UnitPrice', 'Unit Price', 'Unit Price', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 15, 4515, 'CostAtPOS', 'Cost', 'Cost', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 16, 4516, 'TotalPrice', 'Total', 'Total', 'N', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 17, 4517, 'Taxable', 'Taxable', 'Taxable', 'B', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 18, 4518, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 19, 4519, 'TotalWeight', 'Weight', 'Weight', 'N', 1500, 285, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 20, 4520, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 7700, 1800, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 21, 4521, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 100, 5800, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 22, 4522, 'ProductLocation', 'Location', 'Location', 'C', 3000, 285, 500, 5800, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 23, 4523, 'FromSalesOrdersDetailID', 'S.O. Line', 'S.O. Line', 'N', 1500, 285, 900, 5800, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 24, 4524, 'QBI_MATCH', 'QB Match', 'QB Match', 'C', 3000, 285, 1300, 5800, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 25, 4525, 'QBI_TXNLINEID', 'QB Line', 'QB Line', 'C', 3000, 285, 1700, 5800, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 26, 4526, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 2100, 5800, 1, 26, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(45, 27, 4527, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 2500, 5800, 1, 27, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(45, 28, 4528, 'Dbl_QtyOnHand', '', '', 'L', 1500, 285, 2900, 5800, 1, 28, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 29, 4529, 'Dbl_ProductPrice', '', '', 'L', 1500, 285, 3300, 5800, 1, 29, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 30, 4530, 'Str_TrackQty', '', '', 'L', 1500, 285, 3700, 5800, 1, 30, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 31, 4531, 'Str_DescChgd', '', '', 'L', 1500, 285, 4100, 5800, 1, 31, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 32, 4532, 'Str_OldTaxable', '', '', 'L', 1500, 285, 4500, 5800, 1, 32, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 33, 4533, 'Dbl_Weight', '', '', 'L', 1500, 285, 4900, 5800, 1, 33, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 34, 4534, 'Dbl_OldTotalPrice', '', '', 'L', 1500, 285, 5300, 5800, 1, 34, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 35, 4535, 'Dbl_OldTaxAmount', '', '', 'L', 1500, 285, 5700, 5800, 1, 35, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 36, 4536, 'Dbl_OldQtyOrdered', '', '', 'L', 1500, 285, 6100, 5800, 1, 36, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 37, 4537, 'Dbl_Cost', '', '', 'L', 1500, 285, 6500, 5800, 1, 37, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(45, 38, 4538, 'VATCode', 'VAT Code', 'VAT Code', 'C', 1500, 285, 6900, 5800, 1, 38, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (45, 1, 1, 'Line #', 1000, 'Y', 0), (45, 5, 2, 'Product', 2000, 'Y', 0), (45, 16, 3, 'Total', 1500, 'Y', 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (43, 1, 45, 'ORDERSDETAIL', 1, 9300, 100, 1500, 9000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (43, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (43, 1, 1, 7, 'Seq', 800, 'A'), (43, 1, 2, 5, 'Product', 2000, NULL), (43, 1, 3, 10, 'Qty', 1000, NULL), (43, 1, 4, 16, 'Total', 1500, NULL);
-- 028_Results quote record screen: screens 95 and 97
-- Screen 95 (G_con_intTableQuotes; the Contacts data centre's Add > Quote and the Quotes data centre), over Results_Quotes keyed by
-- QuoteID (SeqNumbers.Results_Quotes), with the fields, labels and buttons that SetLookups, BeforeNewQuote, SWLoadAfterInit,
-- RecalcQuotes and ValidateQuotes read; the quote date defaults to the day (CDefVal DATE), as RecalcQuotes counts ValidThru from it.
DELETE FROM RefParent WHERE Tab_LinkID = 95;
DELETE FROM RefColumn WHERE Tab_LinkID = 95;
DELETE FROM RefTab WHERE Tab_LinkID = 95;
DELETE FROM RefGrid WHERE Tab_LinkID = 95;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 95;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (95, 'Results_Quotes', 'Quotes', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (95, -1, 'N', 'QuoteID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (95, 1, 'Quote');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES
(95, 1, 9501, 'QuoteID', 'Quote #', 'Quote #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_Quotes'),
(95, 2, 9502, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 3, 9503, 'QuoteDate', 'Date', 'Date', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 4, 9504, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 5, 9505, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 6, 9506, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 7, 9507, 'Term', 'Term', 'Term', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 8, 9508, 'PurchaseOrder', 'P.O.', 'P.O.', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 9, 9509, 'ValidFor', 'Valid For', 'Valid For', 'N', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 10, 9510, 'ValidThru', 'Valid Thru', 'Valid Thru', 'D', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 11, 9511, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 12, 9512, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 13, 9513, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 14, 9514, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 15, 9515, 'QuoteAmount', 'Amount', 'Amount', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 16, 9516, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 17, 9517, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 18, 9518, 'PaymentAmount', 'Deposit', 'Deposit', 'N', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 19, 9519, 'ConvertedToInvoiceID', 'Invoice #', 'Invoice #', 'N', 1500, 285, 7300, 1800, 1, 19, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(95, 20, 9520, 'ConvertedToInvoiceOn', 'Converted On', 'Converted On', 'D', 1500, 285, 7700, 1800, 1, 20, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(95, 21, 9521, 'ConvertedToInvoiceBy', 'Converted By', 'Converted By', 'C', 3000, 285, 8100, 1800, 1, 21, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(95, 22, 9522, 'QBI_TxnID', 'QB Txn', 'QB Txn', 'C', 3000, 285, 100, 5000, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 23, 9523, 'QBI_QBEstimateNo', 'QB Estimate #', 'QB Estimate #', 'C', 3000, 285, 500, 5000, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 24, 9524, 'QBI_ImportBy', 'QB Imported By', 'QB Imported By', 'C', 3000, 285, 900, 5000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 25, 9525, 'QBI_ImportOn', 'QB Imported On', 'QB Imported On', 'D', 1500, 285, 1300, 5000, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 26, 9526, 'QBI_ExportBy', 'QB Exported By', 'QB Exported By', 'C', 3000, 285, 1700, 5000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 27, 9527, 'QBI_ExportOn', 'QB Exported On', 'QB Exported On', 'D', 1500, 285, 2100, 5000, 1, 27, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 28, 9528, 'QBI_Match', 'QB Match', 'QB Match', 'C', 3000, 285, 2500, 5000, 1, 28, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(95, 29, 9529, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 2900, 5000, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 30, 9530, 'Lbl_BillTo_Info', '', '', 'L', 4000, 285, 3300, 5000, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 31, 9531, 'Lbl_ShipTo_Info', '', '', 'L', 4000, 285, 3700, 5000, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 32, 9532, 'LBL_CONVERTEDTOINVOICE', '', '', 'L', 4000, 285, 4100, 5000, 1, 32, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 33, 9533, 'CMD_LINK_ContactBillTo', 'Bill To', 'Bill To', 'U', 1500, 285, 4500, 5000, 1, 33, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 34, 9534, 'CMD_TNS_BID_IMPORT', 'Bid Import', 'Bid Import', 'U', 1500, 285, 4900, 5000, 1, 34, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 35, 9535, 'CMD_CONVERT2SALESORDER', 'To Sales Order', 'To Sales Order', 'U', 1500, 285, 5300, 5000, 1, 35, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 36, 9536, 'CMD_CONVERT2INVOICE', 'To Invoice', 'To Invoice', 'U', 1500, 285, 5700, 5000, 1, 36, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(95, 37, 9537, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 6100, 5000, 1, 37, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(95, 38, 9538, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 6500, 5000, 1, 38, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
UPDATE RefColumn SET CDefVal = 'DATE' WHERE Tab_LinkID = 95 AND CName = 'QuoteDate';
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (95, 1, 1, 'Quote #', 1000, 'Y', 0), (95, 3, 2, 'Date', 1500, 'Y', 0), (95, 15, 3, 'Amount', 1500, 'Y', 0);
-- Screen 97, a quote's line (the QUOTESDETAIL child grid of screen 95, linked by QuoteID), over Results_QuotesDetail keyed by
-- QuotesDetailID (SeqNumbers.Results_QuotesDetail), with the fields that SetLookups, DefaultQuotesDetail, SWLoadAfterInit,
-- RecalcQuotesDetail, ValidateQuotesDetail and SaveQuotesDetail read; the Dbl_/Str_ values and chkMyProducts are hidden labels.
DELETE FROM RefParent WHERE Tab_LinkID = 97;
DELETE FROM RefColumn WHERE Tab_LinkID = 97;
DELETE FROM RefTab WHERE Tab_LinkID = 97;
DELETE FROM RefGrid WHERE Tab_LinkID = 97;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 97;
DELETE FROM RefGrids WHERE Tab_LinkID = 95;
DELETE FROM RefGridsLink WHERE Tab_LinkID = 95;
DELETE FROM RefGridsFields WHERE Tab_LinkID = 95;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (97, 'Results_QuotesDetail', 'Quote Lines', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (97, -1, 'N', 'QuotesDetailID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (97, 1, 'Quote Line');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName) VALUES
(97, 1, 9701, 'QuotesDetailID', 'Line #', 'Line #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_QuotesDetail'),
(97, 2, 9702, 'QuoteID', 'Quote #', 'Quote #', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(97, 3, 9703, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(97, 4, 9704, 'ProductCode', 'Product', 'Product', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 5, 9705, 'Description', 'Description', 'Description', 'C', 4000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 6, 9706, 'QtyOrdered', 'Quantity', 'Quantity', 'N', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 7, 9707, 'UnitPrice', 'Unit Price', 'Unit Price', 'N', 1500, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 8, 9708, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 9, 9709, 'TotalPrice', 'Total', 'Total', 'N', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(97, 10, 9710, 'Taxable', 'Taxable', 'Taxable', 'B', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 11, 9711, 'VATCode', 'VAT Code', 'VAT Code', 'C', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 12, 9712, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(97, 13, 9713, 'CostAtPOS', 'Cost', 'Cost', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 14, 9714, 'UnitOfMeasure', 'Unit', 'Unit', 'C', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 15, 9715, 'TotalWeight', 'Weight', 'Weight', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 16, 9716, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 17, 9717, 'OrderedDate', 'Date', 'Date', 'D', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 18, 9718, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 6900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 19, 9719, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 20, 9720, 'PrintSequence', 'Sequence', 'Sequence', 'N', 1500, 285, 7700, 1800, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 21, 9721, 'Dbl_OldQtyOrdered', '', '', 'L', 2000, 285, 100, 5000, 1, 21, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 22, 9722, 'Dbl_OldTotalPrice', '', '', 'L', 2000, 285, 500, 5000, 1, 22, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 23, 9723, 'Str_OldTaxable', '', '', 'L', 2000, 285, 900, 5000, 1, 23, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 24, 9724, 'Dbl_OldTaxAmount', '', '', 'L', 2000, 285, 1300, 5000, 1, 24, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 25, 9725, 'Str_DescChgd', '', '', 'L', 2000, 285, 1700, 5000, 1, 25, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 26, 9726, 'Dbl_ProductPrice', '', '', 'L', 2000, 285, 2100, 5000, 1, 26, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 27, 9727, 'Dbl_Cost', '', '', 'L', 2000, 285, 2500, 5000, 1, 27, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 28, 9728, 'Dbl_Weight', '', '', 'L', 2000, 285, 2900, 5000, 1, 28, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 29, 9729, 'Dbl_QtyOnHand', '', '', 'L', 2000, 285, 3300, 5000, 1, 29, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 30, 9730, 'Str_TrackQty', '', '', 'L', 2000, 285, 3700, 5000, 1, 30, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 31, 9731, 'chkMyProducts', '', '', 'L', 2000, 285, 4100, 5000, 1, 31, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(97, 32, 9732, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4500, 5000, 1, 32, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(97, 33, 9733, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 4900, 5000, 1, 33, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (97, 1, 1, 'Line #', 1000, 'Y', 0), (97, 4, 2, 'Product', 1500, 'Y', 0), (97, 9, 3, 'Total', 1500, 'Y', 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (95, 1, 97, 'QUOTESDETAIL', 1, 8600, 100, 1500, 8000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (95, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (95, 1, 1, 20, 'Sequence', 800, 'A'), (95, 1, 2, 4, 'Product', 1500, NULL), (95, 1, 3, 6, 'Quantity', 800, NULL), (95, 1, 4, 9, 'Total', 1200, NULL);
-- 028_Results purchase order record screen: screens 126 and 125 (126 opened from the Purchase Orders data centre's grid,
-- PurchaseOrdersRENVAREL.OpenRecord), over Results_PurchaseOrders keyed by PurchaseOrderID (SeqNumbers.Results_PurchaseOrders),
-- with the fields, labels and buttons that SetLookups, BeforeNewPurchaseOrders, DefaultPurchaseOrders, RecalcPurchaseOrders and
-- ValidatePurchaseOrders read (txtTotalWeight: RecalcPurchaseOrders' sum of the lines' weights).
DELETE FROM RefParent WHERE Tab_LinkID = 126;
DELETE FROM RefColumn WHERE Tab_LinkID = 126;
DELETE FROM RefTab WHERE Tab_LinkID = 126;
DELETE FROM RefGrid WHERE Tab_LinkID = 126;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 126;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (126, 'Results_PurchaseOrders', 'Purchase Orders', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (126, -1, 'N', 'PurchaseOrderID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (126, 1, 'Purchase Order');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(126, 1, 12601, 'PurchaseOrderID', 'PO #', 'PO #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_PurchaseOrders', NULL, NULL),
(126, 2, 12602, 'ContactID', 'Vendor ID', 'Vendor ID', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 3, 12603, 'OrderDate', 'Order Date', 'Order Date', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 4, 12604, 'DueDate', 'Due', 'Due', 'D', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 5, 12605, 'ExpectedDate', 'Expected', 'Expected', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 6, 12606, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 7, 12607, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 8, 12608, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 9, 12609, 'Term', 'Term', 'Term', 'C', 3000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 10, 12610, 'ShipVia', 'Ship Via', 'Ship Via', 'C', 3000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 11, 12611, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 5, 2),
(126, 12, 12612, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 5, 2),
(126, 13, 12613, 'LinkedContactID', 'Bill To', 'Bill To', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 14, 12614, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 15, 12615, 'TotalAmount', 'Amount', 'Amount', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(126, 16, 12616, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(126, 17, 12617, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(126, 18, 12618, 'PaymentAmount', 'Paid', 'Paid', 'N', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(126, 19, 12619, 'BalanceDueAmount', 'Balance', 'Balance', 'N', 1500, 285, 7300, 1800, 1, 19, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(126, 20, 12620, 'QBI_TxnID', 'QB Txn', 'QB Txn', 'C', 3000, 285, 100, 5000, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 21, 12621, 'QBI_QBOrderNo', 'QB PO #', 'QB PO #', 'C', 3000, 285, 500, 5000, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 22, 12622, 'QBI_ImportBy', 'QB Imported By', 'QB Imported By', 'C', 3000, 285, 900, 5000, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 23, 12623, 'QBI_ImportOn', 'QB Imported On', 'QB Imported On', 'D', 1500, 285, 1300, 5000, 1, 23, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 24, 12624, 'QBI_ExportBy', 'QB Exported By', 'QB Exported By', 'C', 3000, 285, 1700, 5000, 1, 24, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 25, 12625, 'QBI_ExportOn', 'QB Exported On', 'QB Exported On', 'D', 1500, 285, 2100, 5000, 1, 25, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 26, 12626, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 2500, 5000, 1, 26, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 27, 12627, 'Lbl_BillTo_Info', '', '', 'L', 4000, 285, 2900, 5000, 1, 27, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 28, 12628, 'Lbl_ShipTo_Info', '', '', 'L', 4000, 285, 3300, 5000, 1, 28, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 29, 12629, 'txtTotalWeight', 'Weight', 'Weight', 'L', 1500, 285, 3700, 5000, 1, 29, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 30, 12630, 'CMD_FIND_CONTACT', 'Find', 'Find', 'U', 1500, 285, 4100, 5000, 1, 30, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 31, 12631, 'CMD_ADD_CONTACT', 'Add', 'Add', 'U', 1500, 285, 4500, 5000, 1, 31, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 32, 12632, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4900, 5000, 1, 32, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(126, 33, 12633, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 5300, 5000, 1, 33, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (126, 1, 1, 'PO #', 1000, 'Y', 0), (126, 3, 2, 'Order Date', 1500, 'Y', 0), (126, 15, 3, 'Amount', 1500, 'Y', 0);
-- 028_Results sales order record screen: screens 124 and 123. Screen 124 (the Contacts data centre's Add > Sales Order, AddEditRecord
-- "Sales Orders"), over Results_SalesOrders keyed by SalesOrderID (SeqNumbers.Results_SalesOrders), with the fields, labels and
-- buttons that SWLoadAfterInit, BeforeNewSalesOrders, DefaultSalesOrders, RecalcSalesOrders and ValidateSalesOrders read.
DELETE FROM RefParent WHERE Tab_LinkID = 124;
DELETE FROM RefColumn WHERE Tab_LinkID = 124;
DELETE FROM RefTab WHERE Tab_LinkID = 124;
DELETE FROM RefGrid WHERE Tab_LinkID = 124;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 124;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (124, 'Results_SalesOrders', 'Sales Orders', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (124, -1, 'N', 'SalesOrderID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (124, 1, 'Sales Order');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(124, 1, 12401, 'SalesOrderID', 'Order #', 'Order #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_SalesOrders', NULL, NULL),
(124, 2, 12402, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 3, 12403, 'OrderDate', 'Order Date', 'Order Date', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 4, 12404, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 5, 12405, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 6, 12406, 'Term', 'Term', 'Term', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 7, 12407, 'PurchaseOrder', 'P.O.', 'P.O.', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 8, 12408, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1500, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 3, 4),
(124, 9, 12409, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 3, 4),
(124, 10, 12410, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 11, 12411, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 12, 12412, 'LinkedContactID', 'Linked Contact', 'Linked Contact', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 13, 12413, 'TotalAmount', 'Total', 'Total', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(124, 14, 12414, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(124, 15, 12415, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(124, 16, 12416, 'Lbl_Contact_Info', '', '', 'L', 4000, 285, 100, 5000, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 17, 12417, 'Lbl_BillTo_Info', '', '', 'L', 4000, 285, 500, 5000, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 18, 12418, 'Lbl_ShipTo_Info', '', '', 'L', 4000, 285, 900, 5000, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 19, 12419, 'CMD_LINK_Contact', 'Link', 'Link', 'U', 1500, 285, 1300, 5000, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 20, 12420, 'CMD_LINK_ContactBillTo', 'Bill To', 'Bill To', 'U', 1500, 285, 1700, 5000, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 21, 12421, 'CMD_CONVERTORDER2INVOICE', 'To Invoice', 'To Invoice', 'U', 1500, 285, 2100, 5000, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 22, 12422, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 2500, 5000, 1, 22, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(124, 23, 12423, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 2900, 5000, 1, 23, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (124, 1, 1, 'Order #', 1000, 'Y', 0), (124, 3, 2, 'Order Date', 1500, 'Y', 0), (124, 13, 3, 'Total', 1500, 'Y', 0);
-- Screen 123, a sales order's line (Results_SalesOrdersDetail keyed by SalesOrdersDetailID, SeqNumbers.Results_SalesOrdersDetails), added
-- through screen 124's child grid SALESORDERSDETAIL (RefGrids, linked by SalesOrderID), with the fields that DefaultSalesOrdersDetail,
-- RecalcSalesOrdersDetail, ValidateSalesOrdersDetail and SaveSalesOrdersDetail read; the Dbl_/Str_ values are hidden labels.
DELETE FROM RefParent WHERE Tab_LinkID = 123;
DELETE FROM RefColumn WHERE Tab_LinkID = 123;
DELETE FROM RefTab WHERE Tab_LinkID = 123;
DELETE FROM RefGrid WHERE Tab_LinkID = 123;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 123;
DELETE FROM RefGrids WHERE Tab_LinkID = 124;
DELETE FROM RefGridsLink WHERE Tab_LinkID = 124;
DELETE FROM RefGridsFields WHERE Tab_LinkID = 124;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (123, 'Results_SalesOrdersDetail', 'Sales Order Lines', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (123, -1, 'N', 'SalesOrdersDetailID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (123, 1, 'Line');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(123, 1, 12301, 'SalesOrdersDetailID', 'Line #', 'Line #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_SalesOrdersDetails', NULL, NULL),
(123, 2, 12302, 'SalesOrderID', 'Order #', 'Order #', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 3, 12303, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 4, 12304, 'OrderedDate', 'Date', 'Date', 'D', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 5, 12305, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 6, 12306, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 7, 12307, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 8, 12308, 'ProductCode', 'Product', 'Product', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 9, 12309, 'Description', 'Description', 'Description', 'C', 4000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 10, 12310, 'UnitOfMeasure', 'Unit', 'Unit', 'C', 1000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 11, 12311, 'QtyOrdered', 'Ordered', 'Ordered', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 12, 12312, 'QtyShipped', 'Shipped', 'Shipped', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 13, 12313, 'QtyBackOrdered', 'Back Ordered', 'Back Ordered', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 14, 12314, 'QtyInvoiced', 'Invoiced', 'Invoiced', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 15, 12315, 'UnitPrice', 'Unit Price', 'Unit Price', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 16, 12316, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 3, 4),
(123, 17, 12317, 'TotalPrice', 'Total', 'Total', 'N', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 18, 12318, 'Taxable', 'Taxable', 'Taxable', 'B', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 19, 12319, 'VATCode', 'VAT', 'VAT', 'C', 1500, 285, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 20, 12320, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 7700, 1800, 1, 20, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 21, 12321, 'CostAtPos', 'Cost', 'Cost', 'N', 1500, 285, 8100, 1800, 1, 21, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 22, 12322, 'TotalWeight', 'Weight', 'Weight', 'N', 1500, 285, 8500, 1800, 1, 22, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(123, 23, 12323, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 100, 6500, 1, 23, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 24, 12324, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 500, 6500, 1, 24, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 25, 12325, 'Dbl_QtyOnHand', '', '', 'L', 1500, 285, 900, 6500, 1, 25, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 26, 12326, 'Dbl_OldQtyOrdered', '', '', 'L', 1500, 285, 1300, 6500, 1, 26, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 27, 12327, 'Dbl_OldTotalPrice', '', '', 'L', 1500, 285, 1700, 6500, 1, 27, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 28, 12328, 'Str_OldTaxable', '', '', 'L', 1500, 285, 2100, 6500, 1, 28, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 29, 12329, 'Dbl_OldTaxAmount', '', '', 'L', 1500, 285, 2500, 6500, 1, 29, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 30, 12330, 'Str_DescChgd', '', '', 'L', 1500, 285, 2900, 6500, 1, 30, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 31, 12331, 'Dbl_Weight', '', '', 'L', 1500, 285, 3300, 6500, 1, 31, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 32, 12332, 'Str_TrackQty', '', '', 'L', 1500, 285, 3700, 6500, 1, 32, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 33, 12333, 'Dbl_Cost', '', '', 'L', 1500, 285, 4100, 6500, 1, 33, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 34, 12334, 'Dbl_ProductPrice', '', '', 'L', 1500, 285, 4500, 6500, 1, 34, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 35, 12335, 'str_Remarks', '', '', 'L', 1500, 285, 4900, 6500, 1, 35, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 36, 12336, 'chkMyProducts', '', '', 'L', 1500, 285, 5300, 6500, 1, 36, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(123, 37, 12337, 'PrintSequence', 'Sequence', 'Sequence', 'N', 1000, 285, 5700, 6500, 1, 37, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (123, 1, 1, 'Line #', 1000, 'Y', 0), (123, 9, 2, 'Description', 3000, 'Y', 0), (123, 17, 3, 'Total', 1500, 'Y', 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (124, 1, 123, 'SALESORDERSDETAIL', 1, 6200, 100, 1800, 8000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (124, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (124, 1, 1, 9, 'Description', 3000, 'A'), (124, 1, 2, 11, 'Ordered', 1000, NULL), (124, 1, 3, 17, 'Total', 1500, NULL);
-- 028_Results purchase order line screen: screen 125, a purchase order's line (Results_PurchaseOrdersDetail keyed by PurchaseOrdersDetailID,
-- SeqNumbers.Results_PurchaseOrdersDetails), added through screen 126's child grid PURCHASEORDERSDETAIL (RefGrids, linked by PurchaseOrderID),
-- with the fields that DefaultPurchaseOrdersDetail, RecalcPurchaseOrdersDetail, ValidatePurchaseOrdersDetail and SavePurchaseOrdersDetail
-- read; the Dbl_/Str_ values are hidden labels.
DELETE FROM RefParent WHERE Tab_LinkID = 125;
DELETE FROM RefColumn WHERE Tab_LinkID = 125;
DELETE FROM RefTab WHERE Tab_LinkID = 125;
DELETE FROM RefGrid WHERE Tab_LinkID = 125;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 125;
DELETE FROM RefGrids WHERE Tab_LinkID = 126;
DELETE FROM RefGridsLink WHERE Tab_LinkID = 126;
DELETE FROM RefGridsFields WHERE Tab_LinkID = 126;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (125, 'Results_PurchaseOrdersDetail', 'Purchase Order Lines', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (125, -1, 'N', 'PurchaseOrdersDetailID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (125, 1, 'Line');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(125, 1, 12501, 'PurchaseOrdersDetailID', 'Line #', 'Line #', 'S', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A', 'SeqNumbers', 'Results_PurchaseOrdersDetails', NULL, NULL),
(125, 2, 12502, 'PurchaseOrderID', 'PO #', 'PO #', 'N', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 3, 12503, 'ContactID', 'Vendor ID', 'Vendor ID', 'N', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 4, 12504, 'OrderedDate', 'Date', 'Date', 'D', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 5, 12505, 'CategoryCode', 'Project', 'Project', 'C', 3000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 6, 12506, 'ClassCode', 'Class', 'Class', 'C', 3000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 7, 12507, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 3000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 8, 12508, 'ProductCode', 'Product', 'Product', 'C', 3000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 9, 12509, 'Description', 'Description', 'Description', 'C', 4000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 10, 12510, 'UnitOfMeasure', 'Unit', 'Unit', 'C', 1000, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 11, 12511, 'QtyOrdered', 'Ordered', 'Ordered', 'N', 1500, 285, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 12, 12512, 'QtyReceived', 'Received', 'Received', 'N', 1500, 285, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 13, 12513, 'UnitPrice', 'Unit Price', 'Unit Price', 'N', 1500, 285, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 14, 12514, 'DiscountRate', 'Discount', 'Discount', 'N', 1500, 285, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 3, 4),
(125, 15, 12515, 'TotalPrice', 'Total', 'Total', 'N', 1500, 285, 5700, 1800, 1, 15, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 16, 12516, 'Taxable', 'Taxable', 'Taxable', 'B', 1500, 285, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 17, 12517, 'VATCode', 'VAT', 'VAT', 'C', 1500, 285, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 18, 12518, 'TaxAmount', 'Tax', 'Tax', 'N', 1500, 285, 6900, 1800, 1, 18, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 19, 12519, 'TotalWeight', 'Weight', 'Weight', 'N', 1500, 285, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 4),
(125, 20, 12520, 'PrintSequence', 'Sequence', 'Sequence', 'N', 1000, 285, 7700, 1800, 1, 20, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 21, 12521, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 100, 6500, 1, 21, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 22, 12522, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 3000, 285, 500, 6500, 1, 22, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 23, 12523, 'Dbl_QtyOnHand', '', '', 'L', 1500, 285, 900, 6500, 1, 23, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 24, 12524, 'Dbl_OldQtyOrdered', '', '', 'L', 1500, 285, 1300, 6500, 1, 24, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 25, 12525, 'Dbl_OldTotalPrice', '', '', 'L', 1500, 285, 1700, 6500, 1, 25, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 26, 12526, 'Str_OldTaxable', '', '', 'L', 1500, 285, 2100, 6500, 1, 26, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 27, 12527, 'Dbl_OldTaxAmount', '', '', 'L', 1500, 285, 2500, 6500, 1, 27, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 28, 12528, 'Str_DescChgd', '', '', 'L', 1500, 285, 2900, 6500, 1, 28, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 29, 12529, 'Dbl_Weight', '', '', 'L', 1500, 285, 3300, 6500, 1, 29, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 30, 12530, 'Str_TrackQty', '', '', 'L', 1500, 285, 3700, 6500, 1, 30, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 31, 12531, 'Dbl_Cost', '', '', 'L', 1500, 285, 4100, 6500, 1, 31, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 32, 12532, 'Dbl_ProductPrice', '', '', 'L', 1500, 285, 4500, 6500, 1, 32, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(125, 33, 12533, 'str_Remarks', '', '', 'L', 1500, 285, 4900, 6500, 1, 33, 'N', 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (125, 1, 1, 'Line #', 1000, 'Y', 0), (125, 9, 2, 'Description', 3000, 'Y', 0), (125, 15, 3, 'Total', 1500, 'Y', 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (126, 1, 125, 'PURCHASEORDERSDETAIL', 1, 7800, 100, 1800, 8000, 0, 0);
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (126, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (126, 1, 1, 9, 'Description', 3000, 'A'), (126, 1, 2, 11, 'Ordered', 1000, NULL), (126, 1, 3, 15, 'Total', 1500, NULL);

-- The one system configuration row that the desktop's Configuration screen and the site's pages update and read,
-- and a contact's Private flag as the desktop's contact rules set it ('N' unless marked private), so the contacts restriction
-- NOT Private = 'Y' keeps one added without it.
INSERT INTO Results_SystemConfiguration () VALUES ();
ALTER TABLE Results_Contacts ALTER COLUMN Private SET DEFAULT 'N';

-- 027_ASP's activities data centre (RENVAREL_Activities, web.config Activities=57) opens and adds an activity on Results.aspx?TableNumber=57
-- (061 clsSWCustom.SWMainNew, the web Screen Wizard): screen 57 over Results_Activities keyed by ActivityID (a new ID from
-- SeqNumbers.Results_Activities), with the fields that 061's activity rules (Lib_SW_Results: SWLoadAfterInit, SetLookups, SWBeforeNew's AddedOn/AddedBy,
-- ActivitiesValidInput, SWJustAfterSave) name, its buttons CMDLETTERS, CMDNOWStart and CMDNOWEnd, and RecurrenceID as SW121 (SWBeforeEdit's script).
DELETE FROM RefParent WHERE Tab_LinkID = 57;
DELETE FROM RefColumn WHERE Tab_LinkID = 57;
DELETE FROM RefTab WHERE Tab_LinkID = 57;
DELETE FROM RefGrid WHERE Tab_LinkID = 57;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 57;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (57, 'Results_Activities', 'Activities', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (57, -1, 'N', 'ActivityID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (57, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime) VALUES
(57, 1, 57001, 'ActivityID', 'Activity ID', 'Activity ID', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_Activities', NULL),
(57, 2, 57002, 'ActivityType', 'Type', 'Type', 'C', 2000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 3, 57003, 'Description', 'Description', 'Description', 'C', 4000, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 4, 57004, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 5, 57005, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 6, 57006, 'AssociateID', 'Associate ID', 'Associate ID', 'N', 1000, 1700, 4000, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 7, 57007, 'StartDate', 'Start Date', 'Start Date', 'D', 1500, 2100, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 8, 57008, 'StartTime', 'Start Time', 'Start Time', 'C', 1000, 2100, 4000, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 9, 57009, 'EndDate', 'End Date', 'End Date', 'D', 1500, 2500, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 10, 57010, 'EndTime', 'End Time', 'End Time', 'C', 1000, 2500, 4000, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 11, 57011, 'DurationDays', 'Days', 'Days', 'N', 600, 2900, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 12, 57012, 'DurationHours', 'Hours', 'Hours', 'N', 600, 2900, 3000, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 13, 57013, 'DurationMinutes', 'Minutes', 'Minutes', 'N', 600, 2900, 4200, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 14, 57014, 'DurationTotal', 'Duration', 'Duration', 'N', 800, 2900, 5400, 1, 14, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 15, 57015, 'AllDayActivity', 'All Day', 'All Day', 'B', 1200, 3300, 1800, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 16, 57016, 'Private', 'Private', 'Private', 'B', 1200, 3300, 3200, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 17, 57017, 'Completed', 'Completed', 'Completed', 'B', 1200, 3300, 4600, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 18, 57018, 'AlarmIsSet', 'Reminder', 'Reminder', 'B', 1200, 3700, 1800, 1, 18, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 19, 57019, 'ShowInCalendar', 'In Calendar', 'In Calendar', 'B', 1200, 3700, 3200, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 20, 57020, 'ShowInTaskPad', 'In Task Pad', 'In Task Pad', 'B', 1200, 3700, 4600, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 21, 57021, 'BillableActivity', 'Billable', 'Billable', 'B', 1200, 4100, 1800, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 22, 57022, 'ProductCode', 'Bill To', 'Bill To', 'C', 2000, 4100, 3200, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 23, 57023, 'BillQuantity', 'Hrs/Qty', 'Hrs/Qty', 'N', 800, 4100, 5400, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 24, 57024, 'Priority', 'Priority', 'Priority', 'C', 400, 4500, 1800, 1, 24, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 25, 57025, 'CategoryCode', 'Project', 'Project', 'C', 2000, 4500, 3200, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 26, 57026, 'DocumentID', 'Attachment', 'Attachment', 'N', 1000, 4900, 1800, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 27, 57027, 'BilledInvoiceID', 'Invoice ID', 'Invoice ID', 'N', 1000, 4900, 3200, 1, 27, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 28, 57028, 'LBL_INVOICE_INFO', '', '', 'L', 2000, 4900, 4600, 1, 28, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 29, 57029, 'ActivityGroup', 'Group', 'Group', 'C', 1500, 5300, 1800, 1, 29, 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 30, 57030, 'IsEmail', 'E-mail', 'E-mail', 'C', 400, 5300, 3200, 1, 30, 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 31, 57031, 'StartDateTime', 'Starts', 'Starts', 'D', 1500, 5700, 1800, 1, 31, 'N', 'N', 'N', 'N', NULL, NULL, NULL, 'Y'),
(57, 32, 57032, 'EndDateTime', 'Ends', 'Ends', 'D', 1500, 5700, 4000, 1, 32, 'N', 'N', 'N', 'N', NULL, NULL, NULL, 'Y'),
(57, 33, 57033, 'Notes', 'Notes', 'Notes', 'M', 6000, 6100, 1800, 1, 33, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 35, 57035, 'CMDLETTERS', 'Letters', 'Letters', 'U', 1200, 7300, 1800, 1, 35, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 36, 57036, 'CMDNOWStart', 'Now', 'Now', 'U', 600, 2100, 5400, 1, 36, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 37, 57037, 'CMDNOWEnd', 'Now', 'Now', 'U', 600, 2500, 5400, 1, 37, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 38, 57038, 'LBL_UserID', '', '', 'L', 1500, 7300, 4000, 1, 38, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 39, 57039, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 7700, 1800, 1, 39, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(57, 40, 57040, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 7700, 4000, 1, 40, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 41, 57041, 'Lbl_Contact_Info', '', '', 'L', 2000, 1700, 6200, 1, 41, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 42, 57042, 'Lbl_Associate_Info', '', '', 'L', 2000, 1700, 8400, 1, 42, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 43, 57043, 'Lbl_Attachment_Info', '', '', 'L', 2000, 4900, 6200, 1, 43, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 44, 57044, 'Lbl_Project_Info', '', '', 'L', 2000, 4500, 6200, 1, 44, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 45, 57045, 'LBL_PROCESS_INFO', '', '', 'L', 2000, 8100, 1800, 1, 45, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 46, 57046, 'LBLTOTALPRODUCTS', '', '', 'L', 2000, 8100, 4000, 1, 46, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 47, 57047, 'LBL_Recurrence', '', '', 'L', 2000, 5300, 6200, 1, 47, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 48, 57048, 'cmdMaster', 'Master', 'Master', 'U', 1200, 7300, 6200, 1, 48, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 49, 57049, 'cmd_recurring', 'Recurrence...', 'Recurrence...', 'U', 1200, 5300, 7400, 1, 49, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 50, 57050, 'CMDADDFOLLOWUP', 'Follow-Up', 'Follow-Up', 'U', 1200, 7300, 7400, 1, 50, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 51, 57051, 'CMDADDPRODUCT', 'Add Product', 'Add Product', 'U', 1200, 7300, 8600, 1, 51, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 52, 57052, 'CMD_MAP_CNTCT_ADDR', 'Map', 'Map', 'U', 1200, 1700, 9600, 1, 52, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 53, 57053, 'CMD_MAP_ASSOC_ADDR', 'Map', 'Map', 'U', 1200, 1700, 10800, 1, 53, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 54, 57054, 'Followup_ActivityID', 'Follow-Up Of', 'Follow-Up Of', 'N', 1200, 8500, 1800, 1, 54, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 55, 57055, 'EventID', 'Process', 'Process', 'N', 1200, 8500, 3200, 1, 55, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 56, 57056, 'EventsDetailID', 'Process Step', 'Process Step', 'N', 1200, 8500, 4600, 1, 56, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 57, 57057, 'CategoryID', 'Category', 'Category', 'N', 1200, 8500, 6000, 1, 57, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 58, 57058, 'ProductsCount', 'Products', 'Products', 'N', 1200, 8900, 1800, 1, 58, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 59, 57059, 'ProductsTaxAmount', 'Products Tax', 'Products Tax', 'N', 1200, 8900, 3200, 1, 59, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 60, 57060, 'ProductsTotalPrice', 'Products Total', 'Products Total', 'N', 1200, 8900, 4600, 1, 60, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 61, 57061, 'BillUnitPrice', 'Unit Price', 'Unit Price', 'N', 1200, 4100, 6600, 1, 61, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 62, 57062, 'OverrideProductPrice', 'Override Price', 'Override Price', 'B', 1200, 4100, 7800, 1, 62, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 63, 57063, 'ShowLinkedInfo', 'Show Linked Info', 'Show Linked Info', 'B', 1200, 3700, 6000, 1, 63, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 64, 57064, 'CMD_NOTES_DATE', 'Date', 'Date', 'U', 1200, 6100, 7800, 1, 64, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(57, 121, 57121, 'RecurrenceID', 'Recurrence', 'Recurrence', 'N', 800, 5300, 4600, 1, 65, 'N', 'N', 'N', 'N', NULL, NULL, NULL, NULL),
(57, 65, 57065, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 8100, 6200, 1, 66, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(57, 66, 57066, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 8100, 8400, 1, 67, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, LabelText, UDFTabs, UDFTabsPerRow) VALUES (57, 34, 57034, 'TabGeneral', 'Details', 'Details', 'T', 6000, 800, 6900, 1800, 1, 34, 'N', 'Y', 'Y', 'N', 'General', 1, 1);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (57, 1, 1, 'Activity ID', 1000, 'Y', 0), (57, 3, 2, 'Description', 3000, 'Y', 0), (57, 7, 3, 'Start Date', 1500, 'Y', 0);

-- 033_ASP's quotes data centre (RENVAREL_Quotes, web.config Quotes=109) opens a quote on Results.aspx?TableNumber=109: screen 109
-- over Results_Quotes keyed by QuoteID (a new ID from SeqNumbers.Results_Quotes), with the fields, labels, buttons and the tab
-- TAB_ITEMS_PAYMENT that 061's quote rules (Lib_SW_Results: SWLoadAfterInit, SetLookups, SWButtonClick, ValidateQuotes, BeforeNewQuote,
-- RecalcQuotes, SWJustAfterSave) name; the quote date defaults to the day (CDefVal DATE), as RecalcQuotes counts ValidThru from it.
DELETE FROM RefParent WHERE Tab_LinkID = 109;
DELETE FROM RefColumn WHERE Tab_LinkID = 109;
DELETE FROM RefTab WHERE Tab_LinkID = 109;
DELETE FROM RefGrid WHERE Tab_LinkID = 109;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 109;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (109, 'Results_Quotes', 'Quotes', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (109, -1, 'N', 'QuoteID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (109, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName) VALUES
(109, 1, 109001, 'QuoteID', 'Quote #', 'Quote #', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_Quotes'),
(109, 2, 109002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 3, 109003, 'QuoteDate', 'Date', 'Date', 'D', 1500, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 4, 109004, 'CategoryCode', 'Project', 'Project', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 5, 109005, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 6, 109006, 'Term', 'Term', 'Term', 'C', 2000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 7, 109007, 'ValidFor', 'Valid For', 'Valid For', 'N', 800, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 8, 109008, 'ValidThru', 'Valid Thru', 'Valid Thru', 'D', 1500, 2500, 4000, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 9, 109009, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 800, 2900, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 10, 109010, 'DiscountRate', 'Discount', 'Discount', 'N', 800, 2900, 4000, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 11, 109011, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1000, 3300, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 12, 109012, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1000, 3300, 4000, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 13, 109013, 'Lbl_BillTo_Info', '', '', 'L', 2000, 3700, 1800, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 14, 109014, 'Lbl_ShipTo_Info', '', '', 'L', 2000, 3700, 4000, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 15, 109015, 'ConvertedToInvoiceID', 'Invoice #', 'Invoice #', 'N', 1000, 4100, 1800, 1, 15, 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(109, 16, 109016, 'ConvertedToInvoiceOn', 'Converted On', 'Converted On', 'D', 1500, 4100, 4000, 1, 16, 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(109, 17, 109017, 'ConvertedToInvoiceBy', 'Converted By', 'Converted By', 'C', 1500, 4100, 6200, 1, 17, 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(109, 18, 109018, 'LBL_CONVERTEDTOINVOICE', '', '', 'L', 4000, 4500, 1800, 1, 18, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 19, 109019, 'CMD_EDIT_CONTACT', 'Contact', 'Contact', 'U', 1200, 500, 4000, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 20, 109020, 'CMD_EDIT_PROJECT', 'Project', 'Project', 'U', 1200, 1300, 4000, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 21, 109021, 'CMD_EDIT_ASSOCIATE', 'Associates', 'Associates', 'U', 1200, 3300, 6200, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 22, 109022, 'CMD_RAPID_ADD', 'Rapid Add', 'Rapid Add', 'U', 1200, 4900, 1800, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 23, 109023, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 4900, 3200, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 24, 109024, 'CMD_PRINT_QUOTE', 'Print', 'Print', 'U', 1200, 4900, 4600, 1, 24, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 25, 109025, 'CMD_CONVERT2INVOICE', 'To Invoice', 'To Invoice', 'U', 1200, 5300, 1800, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 26, 109026, 'CMD_CONVERT2PO', 'To P.O.', 'To P.O.', 'U', 1200, 5300, 3200, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(109, 27, 109027, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 5700, 1800, 1, 27, 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(109, 28, 109028, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 5700, 4000, 1, 28, 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(109, 30, 109030, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 6100, 1800, 1, 30, 'N', 'Y', 'N', 'N', NULL, NULL, NULL),
(109, 31, 109031, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 6100, 4000, 1, 31, 'N', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, LabelText, UDFTabs, UDFTabsPerRow) VALUES (109, 29, 109029, 'TAB_ITEMS_PAYMENT', 'Items', 'Items', 'T', 6000, 800, 6100, 1800, 1, 29, 'N', 'Y', 'Y', 'N', 'General', 1, 1);
UPDATE RefColumn SET CDefVal = 'DATE' WHERE Tab_LinkID = 109 AND CName = 'QuoteDate';
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (109, 1, 1, 'Quote #', 1000, 'Y', 0), (109, 3, 2, 'Date', 1500, 'Y', 0), (109, 2, 3, 'Contact ID', 1000, 'Y', 0);

-- 019_ASP's service orders data centre (RENVAREL_ServiceOrders, web.config ServiceOrders=112) opens a service order (an activity of
-- ActivityGroup 'Services') on Results.aspx?TableNumber=112: screen 112 over Results_Activities keyed by ActivityID takes screen 57's
-- fields, as 061's activity rules (SWLoadAfterInit, SetLookups, SWButtonClick, ActivitiesValidInput, SWJustAfterSave) take 112 with 57.
DELETE FROM RefParent WHERE Tab_LinkID = 112;
DELETE FROM RefColumn WHERE Tab_LinkID = 112;
DELETE FROM RefTab WHERE Tab_LinkID = 112;
DELETE FROM RefGrid WHERE Tab_LinkID = 112;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 112;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (112, 'Results_Activities', 'Service Orders', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (112, -1, 'N', 'ActivityID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (112, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime, LabelText, UDFTabs, UDFTabsPerRow)
SELECT 112, Col_ID, Column_Ref + 55000, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime, LabelText, UDFTabs, UDFTabsPerRow FROM RefColumn WHERE Tab_LinkID = 57;
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (112, 1, 1, 'Activity ID', 1000, 'Y', 0), (112, 3, 2, 'Description', 3000, 'Y', 0), (112, 7, 3, 'Start Date', 1500, 'Y', 0);
-- 021_ASP's invoices data centre (RENVAREL_Invoices, web.config Invoices=62) opens and adds an invoice on Results.aspx?TableNumber=62
-- (061 clsSWCustom.SWMainNew): screen 62 over Results_Orders keyed by InvoiceID (a new ID from SeqNumbers.Results_Orders), with the
-- fields that 061's invoice rules (Lib_SW_Results: SWLoadAfterInit, SetLookups, ValidateOrders, RecalcOrders, SWBeforeNew's OrdersNew
-- and DefaultOrders, SWValidInput's UpdatedOn/UpdatedBy, SWJustAfterSave's SaveOrders and UpdateInvoiceDocuments) name, its tab TAB_ITEMS_PAYMENT and SWButtonClick's buttons.
DELETE FROM RefParent WHERE Tab_LinkID = 62;
DELETE FROM RefColumn WHERE Tab_LinkID = 62;
DELETE FROM RefTab WHERE Tab_LinkID = 62;
DELETE FROM RefGrid WHERE Tab_LinkID = 62;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 62;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (62, 'Results_Orders', 'Invoices', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (62, -1, 'N', 'InvoiceID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (62, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(62, 1, 62001, 'InvoiceID', 'Invoice #', 'Invoice #', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_Orders', NULL, NULL),
(62, 2, 62002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 3, 62003, 'InvoiceDate', 'Date', 'Date', 'D', 1500, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 4, 62004, 'CategoryCode', 'Project', 'Project', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 5, 62005, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 6, 62006, 'Term', 'Term', 'Term', 'C', 2000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 7, 62007, 'ShipVia', 'Ship Via', 'Ship Via', 'C', 2000, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 8, 62008, 'PurchaseOrder', 'P.O.', 'P.O.', 'C', 2000, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 9, 62009, 'FOB', 'F.O.B.', 'F.O.B.', 'C', 2000, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 10, 62010, 'PrintedDate', 'Printed', 'Printed', 'D', 1500, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 11, 62011, 'Remarks', 'Remarks', 'Remarks', 'C', 4000, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 12, 62012, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1000, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 2),
(62, 13, 62013, 'DiscountRate', 'Discount', 'Discount', 'N', 1000, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 2),
(62, 14, 62014, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1000, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 15, 62015, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1000, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 16, 62016, 'InvoiceAmount', 'Amount', 'Amount', 'N', 1200, 100, 6000, 1, 16, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(62, 17, 62017, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1200, 500, 6000, 1, 17, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(62, 18, 62018, 'TaxAmount', 'Tax', 'Tax', 'N', 1200, 900, 6000, 1, 18, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(62, 19, 62019, 'PaymentAmount', 'Paid', 'Paid', 'N', 1200, 1300, 6000, 1, 19, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(62, 20, 62020, 'BalanceDueAmount', 'Balance Due', 'Balance Due', 'N', 1200, 1700, 6000, 1, 20, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(62, 21, 62021, 'Lbl_BillTo_Info', '', '', 'L', 3000, 5300, 4000, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 22, 62022, 'Lbl_ShipTo_Info', '', '', 'L', 3000, 5700, 4000, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 23, 62023, 'txtTotalWeight', 'Weight', 'Weight', 'L', 1200, 2100, 6000, 1, 23, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 25, 62025, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 500, 4000, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 26, 62026, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 8100, 1800, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 27, 62027, 'CMD_PRINT_INVOICE', 'Print', 'Print', 'U', 1200, 8100, 3000, 1, 27, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 28, 62028, 'CMDPROJECTS', 'Project', 'Project', 'U', 1200, 1300, 4000, 1, 28, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 29, 62029, 'CMDADDORDERSDETAIL', 'Add Line', 'Add Line', 'U', 1200, 8100, 4200, 1, 29, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 30, 62030, 'CMD_LOAD_BILLABLE_ACTIVITIES', 'Billable Activities', 'Billable Activities', 'U', 1200, 8100, 5400, 1, 30, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 31, 62031, 'CMD_RAPID_ADD', 'Rapid Add', 'Rapid Add', 'U', 1200, 8100, 6600, 1, 31, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 32, 62032, 'CMD_SIGNATURE', 'Signature', 'Signature', 'U', 1200, 8100, 7800, 1, 32, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 33, 62033, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 8500, 1800, 1, 33, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 34, 62034, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 8500, 4000, 1, 34, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 35, 62035, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 8900, 1800, 1, 35, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(62, 36, 62036, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 8900, 4000, 1, 36, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, LabelText, UDFTabs, UDFTabsPerRow) VALUES (62, 24, 62024, 'TAB_ITEMS_PAYMENT', 'Items', 'Items', 'T', 6000, 800, 6900, 1800, 1, 24, 'N', 'Y', 'Y', 'N', 'Items', 1, 1);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (62, 1, 1, 'Invoice #', 1000, 'Y', 0), (62, 3, 2, 'Date', 1500, 'Y', 0), (62, 16, 3, 'Amount', 1500, 'Y', 0);

-- 013_ASP's products data centre (RENVAREL_Products, web.config ProductsPricing=60) opens and adds a product on Results.aspx?TableNumber=60:
-- screen 60 over Results_Products keyed by the typed ProductCode, with the fields that 061's product rules (Lib_SW_Results: SWLoadAfterInit,
-- SWValidInput (Cost, Price, UpdatedOn/UpdatedBy), SWReCalc, SWBeforeNew's BeforeNewProduct, SWJustAfterSave) name and SWButtonClick's buttons.
DELETE FROM RefParent WHERE Tab_LinkID = 60;
DELETE FROM RefColumn WHERE Tab_LinkID = 60;
DELETE FROM RefTab WHERE Tab_LinkID = 60;
DELETE FROM RefGrid WHERE Tab_LinkID = 60;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 60;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (60, 'Results_Products', 'Products', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (60, -1, 'C', 'ProductCode');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (60, 1, 'Product');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, CIntDigits, CDecDigits) VALUES
(60, 1, 60001, 'ProductCode', 'Product Code', 'Product Code', 'C', 2000, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A', NULL, NULL),
(60, 2, 60002, 'ProductDescription', 'Description', 'Description', 'C', 4000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 3, 60003, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 4, 60004, 'CategoryCode', 'Project', 'Project', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 5, 60005, 'Cost', 'Cost', 'Cost', 'N', 1200, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, 10, 2),
(60, 6, 60006, 'Price', 'Price', 'Price', 'N', 1200, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, 10, 2),
(60, 7, 60007, 'Service', 'Service', 'Service', 'C', 400, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 8, 60008, 'Lbl_Contact_Info', '', '', 'L', 3000, 900, 4000, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 9, 60009, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 900, 7200, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 10, 60010, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 2900, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(60, 11, 60011, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 3300, 1800, 1, 11, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(60, 12, 60012, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 3300, 4000, 1, 12, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(60, 13, 60013, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 3700, 1800, 1, 13, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL),
(60, 14, 60014, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 3700, 4000, 1, 14, 'N', 'Y', 'N', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (60, 1, 1, 'Product Code', 1500, 'Y', 0), (60, 2, 2, 'Description', 3000, 'Y', 0), (60, 6, 3, 'Price', 1200, 'Y', 0);
-- 019_ASP's projects data centre (RENVAREL_Projects, web.config Project=142) opens a project on Results.aspx?TableNumber=142
-- (061 clsSWCustom.SWMainNew): screen 142 over Results_Projects keyed by the typed Code, with the fields that 061's project
-- rules (Lib_SW_Results: SetLookups, SWValidInput with its UpdatedOn/UpdatedBy stamp, RecalcProjects, SWButtonClick, SWBeforeNew
-- with its AddedOn/AddedBy stamp and BeforeNewProjectORSalesOpp) name, the labels and buttons they set (LoadAfterInitProjects
-- hides twelve of them), and Notes as SW1188 (CMD_NOTES_TIME's script).
DELETE FROM RefParent WHERE Tab_LinkID IN (142, 107);
DELETE FROM RefColumn WHERE Tab_LinkID IN (142, 107);
DELETE FROM RefTab WHERE Tab_LinkID IN (142, 107);
DELETE FROM RefGrid WHERE Tab_LinkID IN (142, 107);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (142, 107);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (142, 'Results_Projects', 'Projects', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (142, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (142, 1, 'Project');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp) VALUES
(142, 1, 142001, 'Code', 'Code', 'Code', 'C', 2000, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'N', 'A'),
(142, 2, 142002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL),
(142, 3, 142003, 'AssociateID', 'Associate ID', 'Associate ID', 'N', 1000, 500, 4000, 1, 3, 'N', 'Y', 'Y', 'N', NULL),
(142, 4, 142004, 'ProjectName', 'Name', 'Name', 'C', 3000, 900, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL),
(142, 5, 142005, 'AssignedTo', 'Assigned To', 'Assigned To', 'C', 1500, 1300, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL),
(142, 6, 142006, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 1500, 1300, 4000, 1, 6, 'N', 'Y', 'Y', 'N', NULL),
(142, 7, 142007, 'ProjectSource', 'Source', 'Source', 'C', 1500, 1700, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL),
(142, 8, 142008, 'ProjectType', 'Type', 'Type', 'C', 1500, 1700, 4000, 1, 8, 'N', 'Y', 'Y', 'N', NULL),
(142, 9, 142009, 'ProjectStatus', 'Status', 'Status', 'C', 1500, 2100, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL),
(142, 10, 142010, 'ProjectStage', 'Stage', 'Stage', 'C', 1500, 2100, 4000, 1, 10, 'N', 'Y', 'Y', 'N', NULL),
(142, 11, 142011, 'ProjectStarted', 'Started', 'Started', 'D', 1500, 2500, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL),
(142, 12, 142012, 'PercentComplete', '% Complete', '% Complete', 'N', 800, 2500, 4000, 1, 12, 'N', 'Y', 'Y', 'N', NULL),
(142, 13, 142013, 'IsOpportunity', 'Opportunity', 'Opportunity', 'C', 400, 2900, 1800, 1, 13, 'N', 'N', 'N', 'N', NULL),
(142, 14, 142014, 'ActualBilled', 'Billed', 'Billed', 'N', 1200, 2900, 4000, 1, 14, 'N', 'Y', 'N', 'N', NULL),
(142, 15, 142015, 'ActualPayments', 'Payments', 'Payments', 'N', 1200, 3300, 1800, 1, 15, 'N', 'Y', 'N', 'N', NULL),
(142, 16, 142016, 'ActualExpenses', 'Expenses', 'Expenses', 'N', 1200, 3300, 4000, 1, 16, 'N', 'Y', 'N', 'N', NULL),
(142, 17, 142017, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 6100, 1800, 1, 17, 'N', 'Y', 'N', 'N', NULL),
(142, 18, 142018, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 6100, 4000, 1, 18, 'N', 'Y', 'N', 'N', NULL),
(142, 19, 142019, 'LBL_LINK_CLIENT', '', '', 'L', 2000, 500, 6200, 1, 19, 'N', 'Y', 'Y', 'N', NULL),
(142, 20, 142020, 'LBL_LINK_ASSOCIATE', '', '', 'L', 2000, 900, 6200, 1, 20, 'N', 'Y', 'Y', 'N', NULL),
(142, 21, 142021, 'LBL_TOTAL_HOURS', '', '', 'L', 3000, 3700, 1800, 1, 21, 'N', 'Y', 'Y', 'N', NULL),
(142, 22, 142022, 'LBL_UserID', '', '', 'L', 1500, 6500, 1800, 1, 22, 'N', 'Y', 'N', 'N', NULL),
(142, 23, 142023, 'CMD_OPEN_CONTACT', 'Contact', 'Contact', 'U', 1200, 500, 8400, 1, 23, 'N', 'Y', 'Y', 'N', NULL),
(142, 24, 142024, 'CMD_OPEN_ASSOCIATE', 'Associate', 'Associate', 'U', 1200, 900, 8400, 1, 24, 'N', 'Y', 'Y', 'N', NULL),
(142, 25, 142025, 'CMD_NOTES_DATE', 'Date', 'Date', 'U', 1200, 4100, 8400, 1, 25, 'N', 'Y', 'Y', 'N', NULL),
(142, 26, 142026, 'CMD_NOTES_TIME', 'Time', 'Time', 'U', 1200, 4500, 8400, 1, 26, 'N', 'Y', 'Y', 'N', NULL),
(142, 27, 142027, 'CMDEVENT', 'Process', 'Process', 'U', 1200, 6500, 6200, 1, 27, 'N', 'Y', 'Y', 'N', NULL),
(142, 28, 142028, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 6500, 8400, 1, 28, 'N', 'Y', 'Y', 'N', NULL),
(142, 29, 142029, 'CMD_EDIT_CONTACT', 'Edit', 'Edit', 'U', 1200, 1300, 6200, 1, 29, 'N', 'Y', 'Y', 'N', NULL),
(142, 30, 142030, 'CMD_ADD_CONTACT', 'Add', 'Add', 'U', 1200, 1300, 7400, 1, 30, 'N', 'Y', 'Y', 'N', NULL),
(142, 31, 142031, 'CMD_EMAIL_CONTACT', 'E-mail', 'E-mail', 'U', 1200, 1300, 8600, 1, 31, 'N', 'Y', 'Y', 'N', NULL),
(142, 32, 142032, 'CMD_MAP_CNTCT_ADDR', 'Map', 'Map', 'U', 1200, 1300, 9800, 1, 32, 'N', 'Y', 'Y', 'N', NULL),
(142, 33, 142033, 'CMD_EDIT_ASSOCIATE', 'Edit', 'Edit', 'U', 1200, 1700, 6200, 1, 33, 'N', 'Y', 'Y', 'N', NULL),
(142, 34, 142034, 'CMD_ADD_ASSOCIATE', 'Add', 'Add', 'U', 1200, 1700, 7400, 1, 34, 'N', 'Y', 'Y', 'N', NULL),
(142, 35, 142035, 'CMD_EMAIL_ASSOCIATE', 'E-mail', 'E-mail', 'U', 1200, 1700, 8600, 1, 35, 'N', 'Y', 'Y', 'N', NULL),
(142, 36, 142036, 'CMD_MAP_ASSOC_ADDR', 'Map', 'Map', 'U', 1200, 1700, 9800, 1, 36, 'N', 'Y', 'Y', 'N', NULL),
(142, 37, 142037, 'CMD_SV_DOCS', 'Documents', 'Documents', 'U', 1200, 2100, 6200, 1, 37, 'N', 'Y', 'Y', 'N', NULL),
(142, 38, 142038, 'CMD_SV_NOTES', 'Notes', 'Notes', 'U', 1200, 2100, 7400, 1, 38, 'N', 'Y', 'Y', 'N', NULL),
(142, 39, 142039, 'CMD_LINK_ASSOCIATE', 'Link', 'Link', 'U', 1200, 2100, 8600, 1, 39, 'N', 'Y', 'Y', 'N', NULL),
(142, 40, 142040, 'CMD_LINK_CONTACT', 'Link', 'Link', 'U', 1200, 2100, 9800, 1, 40, 'N', 'Y', 'Y', 'N', NULL),
(142, 41, 142041, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 6500, 4000, 1, 42, 'N', 'Y', 'N', 'N', NULL),
(142, 42, 142042, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 6500, 6200, 1, 43, 'N', 'Y', 'N', 'N', NULL),
(142, 1188, 143188, 'Notes', 'Notes', 'Notes', 'M', 6000, 4100, 1800, 1, 41, 'N', 'Y', 'Y', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (142, 1, 1, 'Code', 2000, 'Y', 0), (142, 4, 2, 'Name', 3000, 'Y', 0);
-- 053_ASP's sales opportunities data centre (RENVAREL_SalesOpps, web.config SaleOpportunities=107) opens an opportunity on
-- Results.aspx?TableNumber=107: screen 107 over Results_Projects keyed by Code, with 142's fields that 061's opportunity rules
-- (SetLookups, SWValidInput, RecalcSalesOpp, SWButtonClick) share, and Opp_Created, OPP_PROBABILITY and the TABSUBMISSION tab
-- (SWLoadAfterInit, BeforeNewProjectORSalesOpp) in the places of the project's ProjectStarted and actuals.
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (107, 'Results_Projects', 'Sales Opportunities', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (107, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (107, 1, 'Sales Opportunity');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp)
SELECT 107, Col_ID, Column_Ref - 35000, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp FROM RefColumn WHERE Tab_LinkID = 142 AND Col_ID NOT IN (11, 14, 15, 16) AND Col_ID NOT BETWEEN 29 AND 40;
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, LabelText, UDFTabs, UDFTabsPerRow) VALUES
(107, 11, 107011, 'Opp_Created', 'Created', 'Created', 'D', 1500, 2500, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(107, 14, 107014, 'OPP_PROBABILITY', '% Probability', '% Probability', 'N', 800, 2900, 4000, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL),
(107, 15, 107015, 'TABSUBMISSION', 'Details', 'Details', 'T', 6000, 7000, 1800, 1, 44, 'N', 'Y', 'Y', 'N', 'Details', 1, 1);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (107, 1, 1, 'Code', 2000, 'Y', 0), (107, 4, 2, 'Name', 3000, 'Y', 0);
-- 011_ASP's expenses data centre (RENVAREL_Expenses, web.config Expense=59) opens and adds an expense on Results.aspx?TableNumber=59
-- (061 clsSWCustom.SWMainNew, the web Screen Wizard): screen 59 over Results_Expenses keyed by ExpenseID (a new ID from
-- SeqNumbers.Results_Expenses), with the fields that 061's expense rules (Lib_SW_Results: SetLookups, SWReCalc and RecalcExpense,
-- SWValidInput (UpdatedOn/UpdatedBy), SWJustAfterSave) name, and the buttons CMDCONTACT and CMD_REPORTS (SWButtonClick).
DELETE FROM RefParent WHERE Tab_LinkID = 59;
DELETE FROM RefColumn WHERE Tab_LinkID = 59;
DELETE FROM RefTab WHERE Tab_LinkID = 59;
DELETE FROM RefGrid WHERE Tab_LinkID = 59;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 59;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (59, 'Results_Expenses', 'Expenses', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (59, -1, 'N', 'ExpenseID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (59, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime) VALUES
(59, 1, 59001, 'ExpenseID', 'Expense ID', 'Expense ID', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_Expenses', NULL),
(59, 2, 59002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 3, 59003, 'ExpenseDate', 'Date', 'Date', 'D', 1500, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 4, 59004, 'ExpenseAmount', 'Amount', 'Amount', 'N', 1500, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 5, 59005, 'ExpenseDescription', 'Description', 'Description', 'C', 4000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 6, 59006, 'ExpenseBy', 'Expense By', 'Expense By', 'C', 2000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 7, 59007, 'ExpenseCategory', 'Category', 'Category', 'C', 2000, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 8, 59008, 'ExpenseType', 'Type', 'Type', 'C', 2000, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 9, 59009, 'CategoryCode', 'Project', 'Project', 'C', 2000, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 10, 59010, 'BilledInvoiceID', 'Invoice ID', 'Invoice ID', 'N', 1000, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 11, 59011, 'ExpensePaidToID', 'Paid To ID', 'Paid To ID', 'N', 1000, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 12, 59012, 'ExpensePaidTo', 'Paid To', 'Paid To', 'C', 3000, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 13, 59013, 'Lbl_Contact_Info', '', '', 'L', 3000, 500, 4000, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 14, 59014, 'LBL_EXPENSECATEGORY', '', '', 'L', 3000, 2500, 4000, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 15, 59015, 'LBL_EXPENSETYPE', '', '', 'L', 3000, 2900, 4000, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 16, 59016, 'Lbl_Project_Info', '', '', 'L', 3000, 3300, 4000, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 17, 59017, 'Lbl_Invoice_Info', '', '', 'L', 3000, 3700, 4000, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 18, 59018, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 4900, 1800, 1, 18, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 19, 59019, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 4900, 3200, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(59, 20, 59020, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 5300, 1800, 1, 20, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(59, 21, 59021, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 5300, 4000, 1, 21, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(59, 22, 59022, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 5700, 1800, 1, 22, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(59, 23, 59023, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 5700, 4000, 1, 23, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (59, 1, 1, 'Expense ID', 1000, 'Y', 0), (59, 3, 2, 'Date', 1500, 'Y', 0), (59, 5, 3, 'Description', 3000, 'Y', 0);

-- 027_ASP's payments data centre (RENVAREL_Payments, web.config Payments=61) opens and adds a payment on Results.aspx?TableNumber=61:
-- screen 61 over Results_Payments keyed by PaymentID (a new ID from SeqNumbers.Results_Payments), with the fields that 061's payment
-- rules (Lib_SW_Results: SWLoadAfterInit, SetLookups, SWBeforeNew's BeforeNewPayments, SWReCalc's RecalcPayments, SWValidInput's
-- ValidatePayments and UpdatedOn/UpdatedBy, SWJustAfterSave's SavePayments) name, and the buttons CMDCONTACT, CMDINVOICE, CMD_REPORTS
-- and CMDLETTERS (SWButtonClick); the Str_/Lng_/Dbl_ values are hidden labels.
DELETE FROM RefParent WHERE Tab_LinkID = 61;
DELETE FROM RefColumn WHERE Tab_LinkID = 61;
DELETE FROM RefTab WHERE Tab_LinkID = 61;
DELETE FROM RefGrid WHERE Tab_LinkID = 61;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 61;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (61, 'Results_Payments', 'Payments', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (61, -1, 'N', 'PaymentID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (61, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime) VALUES
(61, 1, 61001, 'PaymentID', 'Payment ID', 'Payment ID', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_Payments', NULL),
(61, 2, 61002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 3, 61003, 'InvoiceID', 'Invoice #', 'Invoice #', 'N', 1000, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 4, 61004, 'ProductCode', 'Product', 'Product', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 5, 61005, 'CategoryCode', 'Project', 'Project', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 6, 61006, 'PaymentDate', 'Date', 'Date', 'D', 1500, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 7, 61007, 'PaymentAmount', 'Amount', 'Amount', 'N', 1500, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 8, 61008, 'PaymentType', 'Type', 'Type', 'C', 2000, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 9, 61009, 'PaymentReference', 'Reference', 'Reference', 'C', 2000, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 10, 61010, 'CCExpiration', 'Expires', 'Expires', 'D', 1500, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 11, 61011, 'CCAuthorization', 'Authorization', 'Authorization', 'C', 1500, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 12, 61012, 'BatchNumber', 'Batch', 'Batch', 'C', 2000, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 13, 61013, 'PaymentDescription', 'Description', 'Description', 'M', 6000, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 14, 61014, 'Lbl_Contact_Info', '', '', 'L', 3000, 500, 4000, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 15, 61015, 'Lbl_Invoice_Info', '', '', 'L', 3000, 900, 4000, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 16, 61016, 'Lbl_Product_Info', '', '', 'L', 3000, 1300, 4000, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 17, 61017, 'Lbl_Project_Info', '', '', 'L', 3000, 1700, 4000, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 18, 61018, 'Str_TrackQty', '', '', 'L', 1500, 5700, 6500, 1, 18, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 19, 61019, 'Dbl_QtyOnHand', '', '', 'L', 1500, 6100, 6500, 1, 19, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 20, 61020, 'Lng_OldContactID', '', '', 'L', 1500, 6500, 6500, 1, 20, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 21, 61021, 'Lng_OldInvoiceID', '', '', 'L', 1500, 6900, 6500, 1, 21, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 22, 61022, 'Str_OldProductCode', '', '', 'L', 1500, 7300, 6500, 1, 22, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 23, 61023, 'Dbl_oldPaymentAmount', '', '', 'L', 1500, 7700, 6500, 1, 23, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 24, 61024, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 5700, 1800, 1, 24, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 25, 61025, 'CMDINVOICE', 'Invoice', 'Invoice', 'U', 1200, 5700, 3200, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 26, 61026, 'CMD_REPORTS', 'Reports', 'Reports', 'U', 1200, 6100, 1800, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 27, 61027, 'CMDLETTERS', 'Letters', 'Letters', 'U', 1200, 6100, 3200, 1, 27, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(61, 28, 61028, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 6500, 1800, 1, 28, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(61, 29, 61029, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 6500, 4000, 1, 29, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(61, 30, 61030, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 6900, 1800, 1, 30, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(61, 31, 61031, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 6900, 4000, 1, 31, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (61, 1, 1, 'Payment ID', 1000, 'Y', 0), (61, 6, 2, 'Date', 1500, 'Y', 0), (61, 7, 3, 'Amount', 1500, 'Y', 0);

-- 021_ASP's sales orders data centre (RENVAREL_SalesOrders, web.config SalesOrdersNameSearch=503) opens and adds a sales order on
-- Results.aspx?TableNumber=503 (061 clsSWCustom.SWMainNew): screen 503 over Results_SalesOrders keyed by SalesOrderID (a new ID from
-- SeqNumbers.Results_SalesOrders), with the fields that 061's sales order rules (Lib_SW_Results: SWLoadAfterInit's LoadAfterInitSalesOrders,
-- SWBeforeNew's DefaultSalesOrders and AddedOn/AddedBy, SWReCalc's RecalcSalesOrders, SWValidInput's ValidateSalesOrders and UpdatedOn/UpdatedBy,
-- SWJustBeforeSave and SWJustAfterSave's ShipVia) name, and the buttons LoadAfterInitSalesOrders and SWButtonClick name.
DELETE FROM RefParent WHERE Tab_LinkID = 503;
DELETE FROM RefColumn WHERE Tab_LinkID = 503;
DELETE FROM RefTab WHERE Tab_LinkID = 503;
DELETE FROM RefGrid WHERE Tab_LinkID = 503;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 503;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (503, 'Results_SalesOrders', 'Sales Orders', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (503, -1, 'N', 'SalesOrderID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (503, 1, 'Sales Order');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(503, 1, 503001, 'SalesOrderID', 'Order #', 'Order #', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_SalesOrders', NULL, NULL),
(503, 2, 503002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 3, 503003, 'OrderDate', 'Order Date', 'Order Date', 'D', 1500, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 4, 503004, 'CategoryCode', 'Project', 'Project', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 5, 503005, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 6, 503006, 'Term', 'Term', 'Term', 'C', 2000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 7, 503007, 'ShipVia', 'Ship Via', 'Ship Via', 'C', 2000, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 8, 503008, 'TaxRate', 'Tax Rate', 'Tax Rate', 'N', 1000, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 2),
(503, 9, 503009, 'DiscountRate', 'Discount', 'Discount', 'N', 1000, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 2),
(503, 10, 503010, 'BillToAssociateID', 'Bill To', 'Bill To', 'N', 1000, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 11, 503011, 'ShipToAssociateID', 'Ship To', 'Ship To', 'N', 1000, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 12, 503012, 'LinkedContactID', 'Linked Contact', 'Linked Contact', 'N', 1000, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 13, 503013, 'TotalAmount', 'Total', 'Total', 'N', 1200, 100, 6000, 1, 13, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(503, 14, 503014, 'TaxableAmount', 'Taxable', 'Taxable', 'N', 1200, 500, 6000, 1, 14, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(503, 15, 503015, 'TaxAmount', 'Tax', 'Tax', 'N', 1200, 900, 6000, 1, 15, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(503, 16, 503016, 'Lbl_Contact_Info', '', '', 'L', 3000, 500, 4000, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 17, 503017, 'Lbl_BillTo_Info', '', '', 'L', 3000, 3700, 4000, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 18, 503018, 'Lbl_ShipTo_Info', '', '', 'L', 3000, 4100, 4000, 1, 18, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 19, 503019, 'CMD_EDIT_CONTACT', 'Edit', 'Edit', 'U', 1200, 4900, 1800, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 20, 503020, 'CMD_ADD_CONTACT', 'Add', 'Add', 'U', 1200, 4900, 3000, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 21, 503021, 'CMD_FIND_CONTACT', 'Find', 'Find', 'U', 1200, 4900, 4200, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 22, 503022, 'CMD_LINK_CONTACT', 'Link', 'Link', 'U', 1200, 4900, 5400, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 23, 503023, 'CMD_DUPLICATE', 'Duplicate', 'Duplicate', 'U', 1200, 5300, 1800, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 24, 503024, 'CMD_UPDATE', 'Update', 'Update', 'U', 1200, 5300, 3000, 1, 24, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 25, 503025, 'CMD_LINK_BILLTO', 'Link', 'Link', 'U', 1200, 3700, 7200, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 26, 503026, 'CMD_LINK_SHIPTO', 'Link', 'Link', 'U', 1200, 4100, 7200, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 27, 503027, 'CMD_LINK_PROJECT', 'Link', 'Link', 'U', 1200, 1300, 4000, 1, 27, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 28, 503028, 'CMD_CONVERTORDER2INVOICE', 'To Invoice', 'To Invoice', 'U', 1200, 5700, 1800, 1, 28, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 29, 503029, 'CMD_RAPID_ADD', 'Rapid Add', 'Rapid Add', 'U', 1200, 5700, 3000, 1, 29, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 30, 503030, 'CMD_PRINT_SALESORDER', 'Print', 'Print', 'U', 1200, 5700, 4200, 1, 30, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 31, 503031, 'CMD_SIGNATURE', 'Signature', 'Signature', 'U', 1200, 5700, 5400, 1, 31, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 32, 503032, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 6100, 1800, 1, 32, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 33, 503033, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 6100, 4000, 1, 33, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 34, 503034, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 6500, 1800, 1, 34, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(503, 35, 503035, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 6500, 4000, 1, 35, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (503, 1, 1, 'Order #', 1000, 'Y', 0), (503, 3, 2, 'Order Date', 1500, 'Y', 0), (503, 13, 3, 'Total', 1500, 'Y', 0);
-- 053_ASP's associates data centre (RENVAREL_ContactAssociates, TblNum.Associates=65) opens and adds an associate on
-- Results.aspx?TableNumber=65: screen 65 over Results_ContactAssociates keyed by AssociateID (a new ID from
-- SeqNumbers.Results_ContactAssociates), with the fields that 061's associate rules (Lib_SW_Results: SWLoadAfterInit's ContactID,
-- SWBeforeNew's AddedOn/AddedBy, SWValidInput's ValidateContactsNew (names, CityStateZip, AllPhoneNumbers) and UpdatedOn/UpdatedBy,
-- SWReCalc's RecalcContactAssociates (Activities, Projects), SWJustBeforeSave/SWJustAfterSave's RecalcGeocoding (address)) name, and
-- SWButtonClick's buttons and the e-mail and web fields they read.
DELETE FROM RefParent WHERE Tab_LinkID = 65;
DELETE FROM RefColumn WHERE Tab_LinkID = 65;
DELETE FROM RefTab WHERE Tab_LinkID = 65;
DELETE FROM RefGrid WHERE Tab_LinkID = 65;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 65;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (65, 'Results_ContactAssociates', 'Associates', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (65, -1, 'N', 'AssociateID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (65, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, InclTime) VALUES
(65, 1, 65001, 'AssociateID', 'Associate ID', 'Associate ID', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_ContactAssociates', NULL),
(65, 2, 65002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 3, 65003, 'Prefix', 'Prefix', 'Prefix', 'C', 2000, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 4, 65004, 'FirstName', 'First Name', 'First Name', 'C', 2000, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 5, 65005, 'MiddleName', 'Middle Name', 'Middle Name', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 6, 65006, 'LastName', 'Last Name', 'Last Name', 'C', 2000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 7, 65007, 'Suffix', 'Suffix', 'Suffix', 'C', 2000, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 8, 65008, 'CompanyName', 'Company', 'Company', 'C', 2000, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 9, 65009, 'FullName', 'Full Name', 'Full Name', 'C', 2000, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 10, 65010, 'DisplayName', 'Display Name', 'Display Name', 'C', 2000, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 11, 65011, 'Salutation', 'Salutation', 'Salutation', 'C', 2000, 4100, 1800, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 12, 65012, 'AddressLine1', 'Address', 'Address', 'C', 3000, 4500, 1800, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 13, 65013, 'AddressLine2', 'Address 2', 'Address 2', 'C', 3000, 4900, 1800, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 14, 65014, 'City', 'City', 'City', 'C', 2000, 5300, 1800, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 15, 65015, 'State', 'State', 'State', 'C', 2000, 5700, 1800, 1, 15, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 16, 65016, 'ZipCode', 'Zip Code', 'Zip Code', 'C', 2000, 6100, 1800, 1, 16, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 17, 65017, 'Country', 'Country', 'Country', 'C', 2000, 6500, 1800, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 18, 65018, 'CityStateZip', 'City State Zip', 'City State Zip', 'C', 3000, 6900, 1800, 1, 18, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(65, 19, 65019, 'PhoneWork', 'Work', 'Work', 'C', 2000, 7300, 1800, 1, 19, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 20, 65020, 'PhoneWorkExt', 'Ext', 'Ext', 'C', 1000, 7700, 1800, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 21, 65021, 'PhoneHome', 'Home', 'Home', 'C', 2000, 8100, 1800, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 22, 65022, 'PhoneHomeExt', 'Ext', 'Ext', 'C', 1000, 8500, 1800, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 23, 65023, 'PhoneFax', 'Fax', 'Fax', 'C', 2000, 8900, 1800, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 24, 65024, 'PhoneFaxExt', 'Ext', 'Ext', 'C', 1000, 100, 6500, 1, 24, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 25, 65025, 'PhoneMobile', 'Mobile', 'Mobile', 'C', 2000, 500, 6500, 1, 25, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 26, 65026, 'PhoneMobileExt', 'Ext', 'Ext', 'C', 1000, 900, 6500, 1, 26, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 27, 65027, 'PhonePager', 'Pager', 'Pager', 'C', 2000, 1300, 6500, 1, 27, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 28, 65028, 'PhonePagerExt', 'Ext', 'Ext', 'C', 1000, 1700, 6500, 1, 28, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 29, 65029, 'AllPhoneNumbers', 'Phones', 'Phones', 'C', 4000, 2100, 6500, 1, 29, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(65, 30, 65030, 'Email', 'E-mail', 'E-mail', 'C', 3000, 2500, 6500, 1, 30, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 31, 65031, 'Email2', 'E-mail 2', 'E-mail 2', 'C', 3000, 2900, 6500, 1, 31, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 32, 65032, 'WebSite', 'Web Site', 'Web Site', 'C', 3000, 3300, 6500, 1, 32, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 33, 65033, 'CMDGOPRIMARYEMAIL', 'E-mail', 'E-mail', 'U', 1200, 3700, 6500, 1, 33, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 34, 65034, 'CMDGOEMAIL', 'E-mail 2', 'E-mail 2', 'U', 1200, 4100, 6500, 1, 34, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 35, 65035, 'CMDGOWEB', 'Web', 'Web', 'U', 1200, 4500, 6500, 1, 35, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 36, 65036, 'CMD_MAP_ADDR', 'Map', 'Map', 'U', 1200, 4900, 6500, 1, 36, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 37, 65037, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 5300, 6500, 1, 37, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 38, 65038, 'CMDLETTERS', 'Letters', 'Letters', 'U', 1200, 5700, 6500, 1, 38, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 39, 65039, 'CMDEMAIL', 'E-mail Log', 'E-mail Log', 'U', 1200, 6100, 6500, 1, 39, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 40, 65040, 'CMD_FULL_NAME', 'Full Name', 'Full Name', 'U', 1200, 6500, 6500, 1, 40, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 41, 65041, 'Activities', 'Activities', 'Activities', 'U', 1200, 6900, 6500, 1, 41, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 42, 65042, 'Projects', 'Projects', 'Projects', 'U', 1200, 7300, 6500, 1, 42, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL),
(65, 43, 65043, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 7700, 6500, 1, 43, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(65, 44, 65044, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 8100, 6500, 1, 44, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL),
(65, 45, 65045, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 8500, 6500, 1, 45, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 'Y'),
(65, 46, 65046, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 8900, 6500, 1, 46, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (65, 1, 1, 'Associate ID', 1000, 'Y', 0), (65, 10, 2, 'Display Name', 2500, 'Y', 0), (65, 2, 3, 'Contact ID', 1000, 'Y', 0);
-- Screen 62's lines: its child grid ORDERSDETAIL (RefGrids, linked by InvoiceID) is a UDF grid that 061's SWFillUDFGrid fills with
-- each line's link and its product, description, quantities, tax, total and sequence (FillOrdersDetailGrid), and its button Add Line
-- (CMDADDORDERSDETAIL) opens a new line with the invoice's ID: screen 63 (web.config InvoicesDetail=63) over Results_OrdersDetail keyed by
-- OrdersDetailID (a new ID from SeqNumbers.Results_OrdersDetails), with the fields that 061's line rules (Lib_SW_Results: SWLoadAfterInit,
-- SetLookups, SWBeforeNew's DefaultOrdersDetail, SWReCalc's RecalcOrdersDetail, SWValidInput's ValidateOrdersDetail, SWJustAfterSave's
-- SaveOrdersDetail) name, the Dbl_/Str_ working values as labels (On Hand and Price shown, as RecalcOrdersDetail shows them), and
-- SWButtonClick's buttons CMDCONTACT, CMDINVOICE and CMD_REPORT. The product posts back when changed (AutoPostBack), for SWButtonClick's
-- PRODUCTCODE prices the line; the line's total and tax keep a 0 (DefNull) rather than Null, as SaveOrdersDetail sums them into the invoice.
DELETE FROM RefParent WHERE Tab_LinkID = 63;
DELETE FROM RefColumn WHERE Tab_LinkID = 63;
DELETE FROM RefTab WHERE Tab_LinkID = 63;
DELETE FROM RefGrid WHERE Tab_LinkID = 63;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 63;
DELETE FROM RefGrids WHERE Tab_LinkID = 62;
DELETE FROM RefGridsLink WHERE Tab_LinkID = 62;
DELETE FROM RefGridsFields WHERE Tab_LinkID = 62;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (63, 'Results_OrdersDetail', 'Invoice Lines', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (63, -1, 'N', 'OrdersDetailID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (63, 1, 'General');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CCombo, CProp, SeqName, SeqFieldName, CIntDigits, CDecDigits) VALUES
(63, 1, 63001, 'OrdersDetailID', 'Line #', 'Line #', 'S', 1000, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'A', 'SeqNumbers', 'Results_OrdersDetails', NULL, NULL),
(63, 2, 63002, 'InvoiceID', 'Invoice #', 'Invoice #', 'N', 1000, 500, 1800, 1, 2, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 3, 63003, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 4, 63004, 'ActivityID', 'Activity ID', 'Activity ID', 'N', 1000, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 5, 63005, 'ProductCode', 'Product', 'Product', 'C', 2000, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 6, 63006, 'Description', 'Description', 'Description', 'C', 4000, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 7, 63007, 'PrintSequence', 'Sequence', 'Sequence', 'N', 800, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 8, 63008, 'OrderedDate', 'Ordered', 'Ordered', 'D', 1500, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 9, 63009, 'UnitOfMeasure', 'Unit', 'Unit', 'C', 800, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 10, 63010, 'QtyOrdered', 'Ordered Qty', 'Ordered Qty', 'N', 1000, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 11, 63011, 'QtyShipped', 'Shipped Qty', 'Shipped Qty', 'N', 1000, 3700, 4000, 1, 11, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 12, 63012, 'QtyBackOrdered', 'Back Ordered', 'Back Ordered', 'N', 1000, 3700, 6200, 1, 12, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 13, 63013, 'DiscountRate', 'Discount', 'Discount', 'N', 1000, 4100, 1800, 1, 13, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 2),
(63, 14, 63014, 'UnitPrice', 'Unit Price', 'Unit Price', 'N', 1200, 4100, 4000, 1, 14, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, 10, 4),
(63, 15, 63015, 'CostAtPOS', 'Cost', 'Cost', 'N', 1200, 4100, 6200, 1, 15, 'N', 'N', 'N', 'N', NULL, NULL, NULL, 10, 2),
(63, 16, 63016, 'TotalPrice', 'Total', 'Total', 'N', 1200, 4500, 1800, 1, 16, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(63, 17, 63017, 'Taxable', 'Taxable', 'Taxable', 'C', 400, 4500, 4000, 1, 17, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 18, 63018, 'TaxAmount', 'Tax', 'Tax', 'N', 1200, 4500, 6200, 1, 18, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, 10, 2),
(63, 19, 63019, 'TotalWeight', 'Weight', 'Weight', 'N', 1200, 4900, 1800, 1, 19, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 20, 63020, 'SalesRep', 'Sales Rep', 'Sales Rep', 'C', 2000, 5300, 1800, 1, 20, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 21, 63021, 'ClassCode', 'Class', 'Class', 'C', 2000, 5700, 1800, 1, 21, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 22, 63022, 'CategoryCode', 'Project', 'Project', 'C', 2000, 6100, 1800, 1, 22, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 23, 63023, 'ProductLocation', 'Location', 'Location', 'C', 2000, 6500, 1800, 1, 23, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 24, 63024, 'FromSalesOrdersDetailID', 'S.O. Line', 'S.O. Line', 'N', 1000, 6900, 1800, 1, 24, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 25, 63025, 'Dbl_QtyOnHand', 'On Hand', 'On Hand', 'L', 1000, 1700, 4000, 1, 25, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 26, 63026, 'Dbl_ProductPrice', 'Price', 'Price', 'L', 1000, 1700, 6200, 1, 26, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 27, 63027, 'Dbl_Cost', '', '', 'L', 1000, 7300, 6500, 1, 27, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 28, 63028, 'Dbl_Weight', '', '', 'L', 1000, 7700, 6500, 1, 28, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 29, 63029, 'Str_TrackQty', '', '', 'L', 1000, 8100, 6500, 1, 29, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 30, 63030, 'Str_DescChgd', '', '', 'L', 1000, 8500, 6500, 1, 30, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 31, 63031, 'Str_OldTaxable', '', '', 'L', 1000, 8900, 6500, 1, 31, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 32, 63032, 'Dbl_OldQtyOrdered', '', '', 'L', 1000, 9300, 6500, 1, 32, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 33, 63033, 'Dbl_OldTotalPrice', '', '', 'L', 1000, 9700, 6500, 1, 33, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 34, 63034, 'Dbl_OldTaxAmount', '', '', 'L', 1000, 10100, 6500, 1, 34, 'N', 'N', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 35, 63035, 'CMDCONTACT', 'Contact', 'Contact', 'U', 1200, 900, 4000, 1, 35, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 36, 63036, 'CMDINVOICE', 'Invoice', 'Invoice', 'U', 1200, 500, 4000, 1, 36, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 37, 63037, 'CMD_REPORT', 'Reports', 'Reports', 'U', 1200, 7300, 1800, 1, 37, 'N', 'Y', 'Y', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 38, 63038, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 7700, 1800, 1, 38, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 39, 63039, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 7700, 4000, 1, 39, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 40, 63040, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 8100, 1800, 1, 40, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL),
(63, 41, 63041, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 8100, 4000, 1, 41, 'N', 'Y', 'N', 'N', NULL, NULL, NULL, NULL, NULL);
UPDATE RefColumn SET AutoPostBack = 'Y' WHERE Tab_LinkID = 63 AND CName = 'ProductCode';
UPDATE RefColumn SET DefNull = 'Y' WHERE Tab_LinkID = 63 AND CName IN ('TotalPrice', 'TaxAmount');
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (63, 1, 1, 'Line #', 1000, 'Y', 0), (63, 5, 2, 'Product', 2000, 'Y', 0), (63, 16, 3, 'Total', 1500, 'Y', 0);
INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab, UDFGrid) VALUES (62, 1, 63, 'ORDERSDETAIL', 1, 9300, 1800, 1500, 8000, 0, 0, 'Y');
INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (62, 1, 1, 2);
INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize) VALUES (62, 1, 1, 5, 'Product', 1500), (62, 1, 2, 6, 'Description', 3000), (62, 1, 3, 10, 'Ordered', 900), (62, 1, 4, 11, 'Shipped', 900), (62, 1, 5, 18, 'Tax', 1000), (62, 1, 6, 16, 'Total', 1200), (62, 1, 7, 7, 'Seq', 700);
-- 033_ASP Recurrence.aspx (FillDuration; SaveRecurrence takes the chosen one) and 028's RecurringAppointmentsSetupForm: the activity
-- durations, in minutes, that a recurrence offers.
INSERT INTO Lookup_ActivityDurations (TimeDuration, TimeDisplay) VALUES (15, '15 minutes'), (30, '30 minutes'), (45, '45 minutes'), (60, '1 hour'), (90, '1.5 hours'), (120, '2 hours'), (180, '3 hours'), (240, '4 hours'), (480, '8 hours');
-- 028_Results ZipFind (SWResults.28.vb; ZipValidate on a contact's or associate's save): the zip code lookup, one row a zip code with its
-- city, state and country; and screen 50, where ZipFind lets the user pick among the matching rows (any button returns the row's ZipID,
-- SWMainForm's ButtonClick), over Lookup_ZipCodes keyed by ZipID, with its Select button.
CREATE TABLE IF NOT EXISTS Lookup_ZipCodes (ZipID Int AUTO_INCREMENT PRIMARY KEY, ZipCode VarChar(10), City VarChar(50), State VarChar(20), Country VarChar(50));
DELETE FROM RefParent WHERE Tab_LinkID = 50;
DELETE FROM RefColumn WHERE Tab_LinkID = 50;
DELETE FROM RefTab WHERE Tab_LinkID = 50;
DELETE FROM RefGrid WHERE Tab_LinkID = 50;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 50;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (50, 'Lookup_ZipCodes', 'Zip Codes', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (50, -1, 'N', 'ZipID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (50, 1, 'Zip Codes');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (50, 1, 50001, 'ZipID', 'Zip ID', 'Zip ID', 'A', 1000, 285, 100, 1800, 1, 1, 'N', 'Y', 'N', 'N', 'N', 'A'), (50, 2, 50002, 'ZipCode', 'Zip Code', 'Zip Code', 'C', 1500, 285, 500, 1800, 1, 2, 'N', 'Y', 'N', 'N', 'N', NULL), (50, 3, 50003, 'City', 'City', 'City', 'C', 3000, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (50, 4, 50004, 'State', 'State', 'State', 'C', 1000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (50, 5, 50005, 'Country', 'Country', 'Country', 'C', 2000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (50, 6, 50006, 'CMD_SELECT', 'Select', 'Select', 'U', 1200, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (50, 2, 1, 'Zip Code', 1200, 'Y', 0), (50, 3, 2, 'City', 2500, 'Y', 0), (50, 4, 3, 'State', 800, 'Y', 0);
-- 028_Results contact lookup screens (MainForm ProcessMenuOption): ContactUser01 opens 134, the contact types (Lookup_ContactTypes);
-- ContactUser02 and RelationType open 135, the contact sources (Lookup_ContactSources); ContactUser04/05 open 138 and 139 (their lists,
-- Lookup_ContactUser04/05); the products data centre's Product Group Maintenance (ProductsRENVAREL) opens 168, the product lines
-- (Lookup_ProductCategories, which its grid and search pane list). Each is keyed by the typed Code (CProp 'A': a second add of a code is
-- refused as a duplicate), with its Description and the AddedOn/AddedBy (SWBeforeNew) and UpdatedOn/UpdatedBy (SWValidInput) stamps.
-- ContactUser03 opens 137, the contact relation (G_con_intTableContactRelations) over Results_ContactRelations, whose ID the database
-- gives as the RowID that a screen's add reads back (the reverse relation that SWJustAfterSave writes names none), with the fields 137's rules name (SWBeforeNew's ContactID,
-- AssociateID and CategoryCode, SWValidInput's RelationWith, RelationWithAssociate and dates, SWReCalc's labels, SWJustAfterSave's
-- RelationTypeReverse). The contact screen 1027 offers the types and sources (ContactType and ContactSource over 134 and 135).
DELETE FROM RefParent WHERE Tab_LinkID IN (134,135,137,138,139,168);
DELETE FROM RefColumn WHERE Tab_LinkID IN (134,135,137,138,139,168);
DELETE FROM RefTab WHERE Tab_LinkID IN (134,135,137,138,139,168);
DELETE FROM RefGrid WHERE Tab_LinkID IN (134,135,137,138,139,168);
DELETE FROM RefDBSpecific WHERE Tab_LinkID IN (134,135,137,138,139,168);
DELETE FROM RefColumn WHERE Tab_LinkID = 1027 AND Col_ID IN (39, 40);
DELETE FROM RefCombo WHERE Tab_LinkID = 1027 AND Col_ID IN (39, 40);
CREATE TABLE IF NOT EXISTS Lookup_ContactUser04 (Code VarChar(35) NOT NULL PRIMARY KEY, Description VarChar(100), AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
CREATE TABLE IF NOT EXISTS Lookup_ContactUser05 (Code VarChar(35) NOT NULL PRIMARY KEY, Description VarChar(100), AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
CREATE TABLE IF NOT EXISTS Results_ContactRelations (RowID Int AUTO_INCREMENT PRIMARY KEY, RelationID Int AS (RowID) VIRTUAL, ContactID Int, AssociateID Int, CategoryCode VarChar(20), RelationWith Int, RelationWithAssociate Int, RelationType VarChar(35), RelationTypeReverse VarChar(35), EffectiveDate DateTime, ExpirationDate DateTime, AddedBy VarChar(20), AddedOn DateTime, UpdatedBy VarChar(20), UpdatedOn DateTime);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (134, 'Lookup_ContactTypes', 'Contact Types', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (134, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (134, 1, 'Contact Types');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (134, 1, 134001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (134, 2, 134002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (134, 3, 134003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (134, 4, 134004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (134, 5, 134005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (134, 6, 134006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (134, 1, 1, 'Code', 1500, 'Y', 0), (134, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (135, 'Lookup_ContactSources', 'Contact Sources', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (135, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (135, 1, 'Contact Sources');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (135, 1, 135001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (135, 2, 135002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (135, 3, 135003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (135, 4, 135004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (135, 5, 135005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (135, 6, 135006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (135, 1, 1, 'Code', 1500, 'Y', 0), (135, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (138, 'Lookup_ContactUser04', 'User Field 4', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (138, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (138, 1, 'User Field 4');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (138, 1, 138001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (138, 2, 138002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (138, 3, 138003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (138, 4, 138004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (138, 5, 138005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (138, 6, 138006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (138, 1, 1, 'Code', 1500, 'Y', 0), (138, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (139, 'Lookup_ContactUser05', 'User Field 5', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (139, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (139, 1, 'User Field 5');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (139, 1, 139001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (139, 2, 139002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (139, 3, 139003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (139, 4, 139004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (139, 5, 139005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (139, 6, 139006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (139, 1, 1, 'Code', 1500, 'Y', 0), (139, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (168, 'Lookup_ProductCategories', 'Product Groups', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (168, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (168, 1, 'Product Groups');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (168, 1, 168001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (168, 2, 168002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (168, 3, 168003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (168, 4, 168004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (168, 5, 168005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (168, 6, 168006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (168, 1, 1, 'Code', 1500, 'Y', 0), (168, 2, 2, 'Description', 3000, 'Y', 0);
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (137, 'Results_ContactRelations', 'Contact Relations', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (137, -1, 'N', 'RelationID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (137, 1, 'Relation');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (137, 1, 137001, 'RelationID', 'Relation ID', 'Relation ID', 'A', 1000, 285, 100, 1800, 1, 1, 'N', 'N', 'N', 'N', 'N', 'A'), (137, 2, 137002, 'ContactID', 'Contact ID', 'Contact ID', 'N', 1000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 3, 137003, 'AssociateID', 'Associate ID', 'Associate ID', 'N', 1000, 285, 900, 1800, 1, 3, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 4, 137004, 'CategoryCode', 'Project', 'Project', 'C', 2000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 5, 137005, 'RelationWith', 'Related Contact', 'Related Contact', 'N', 1000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 6, 137006, 'RelationWithAssociate', 'Related Associate', 'Related Associate', 'N', 1000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 7, 137007, 'RelationType', 'Relation', 'Relation', 'C', 2000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 8, 137008, 'RelationTypeReverse', 'Reverse Relation', 'Reverse Relation', 'C', 2000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 9, 137009, 'EffectiveDate', 'Effective', 'Effective', 'D', 1500, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 10, 137010, 'ExpirationDate', 'Expires', 'Expires', 'D', 1500, 285, 100, 6500, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 11, 137011, 'Lbl_Contact_Info', '', '', 'L', 3000, 285, 500, 6500, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 12, 137012, 'Lbl_Contact_Info2', '', '', 'L', 3000, 285, 900, 6500, 1, 12, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 13, 137013, 'Lbl_Associate_Info', '', '', 'L', 3000, 285, 1300, 6500, 1, 13, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 14, 137014, 'Lbl_Associate_Info2', '', '', 'L', 3000, 285, 1700, 6500, 1, 14, 'N', 'Y', 'Y', 'N', 'N', NULL), (137, 15, 137015, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 2100, 6500, 1, 15, 'N', 'Y', 'N', 'N', 'N', NULL), (137, 16, 137016, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 2500, 6500, 1, 16, 'N', 'Y', 'N', 'N', 'N', NULL), (137, 17, 137017, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 2900, 6500, 1, 17, 'N', 'Y', 'N', 'N', 'N', NULL), (137, 18, 137018, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 3300, 6500, 1, 18, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (137, 2, 1, 'Contact ID', 1000, 'Y', 0), (137, 5, 2, 'Related Contact', 1000, 'Y', 0), (137, 7, 3, 'Relation', 2000, 'Y', 0);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (1027, 39, 1027039, 'ContactType', 'Type', 'Type', 'C', 2000, 285, 6500, 1800, 1, 39, 'N', 'Y', 'Y', 'N', 'Y', NULL), (1027, 40, 1027040, 'ContactSource', 'Source', 'Source', 'C', 2000, 285, 6900, 1800, 1, 40, 'N', 'Y', 'Y', 'N', 'Y', NULL);
INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Ref, Combo_Tab_LinkID, Combo_Col_ID, CSize, Col2Bind, Add_Col_ID) VALUES (1027, 39, 1, 134, 1, 1000, 'Y', 0), (1027, 39, 2, 134, 2, 2000, 'N', 0), (1027, 40, 1, 135, 1, 1000, 'Y', 0), (1027, 40, 2, 135, 2, 2000, 'N', 0);
-- 028_Results Startup Wizard's Setup Contact Types (StartWizardForm.cmdContactTypes_Click) opens screen 10 (G_con_intTableContactTypes):
-- the contact types (Lookup_ContactTypes) keyed by the typed Code (CProp 'A', a duplicate refused), with its Description and the
-- AddedOn/AddedBy (SWBeforeNew) and UpdatedOn/UpdatedBy (SWValidInput) stamps, as screen 134.
DELETE FROM RefParent WHERE Tab_LinkID = 10;
DELETE FROM RefColumn WHERE Tab_LinkID = 10;
DELETE FROM RefTab WHERE Tab_LinkID = 10;
DELETE FROM RefGrid WHERE Tab_LinkID = 10;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 10;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (10, 'Lookup_ContactTypes', 'Contact Types', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (10, -1, 'C', 'Code');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (10, 1, 'Contact Types');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp) VALUES (10, 1, 10001, 'Code', 'Code', 'Code', 'C', 1500, 285, 100, 1800, 1, 1, 'N', 'Y', 'Y', 'Y', 'N', 'A'), (10, 2, 10002, 'Description', 'Description', 'Description', 'C', 4000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'N', 'N', NULL), (10, 3, 10003, 'AddedOn', 'Added On', 'Added On', 'D', 1500, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL), (10, 4, 10004, 'AddedBy', 'Added By', 'Added By', 'C', 1500, 285, 1300, 1800, 1, 4, 'N', 'Y', 'N', 'N', 'N', NULL), (10, 5, 10005, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 1700, 1800, 1, 5, 'N', 'Y', 'N', 'N', 'N', NULL), (10, 6, 10006, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 2100, 1800, 1, 6, 'N', 'Y', 'N', 'N', 'N', NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (10, 1, 1, 'Code', 1500, 'Y', 0), (10, 2, 2, 'Description', 3000, 'Y', 0);
-- 011_ASP (ActivityDocumentsLookup): T-SQL's CHARINDEX, which MariaDB lacks (LOCATE takes the same arguments), and the activity types the portal shows.
CREATE FUNCTION IF NOT EXISTS CHARINDEX(f LongText, s LongText) RETURNS Int DETERMINISTIC RETURN LOCATE(f, s);
ALTER TABLE Lookup_ActivityTypes ADD COLUMN IF NOT EXISTS IncludeInClientPortal VarChar(1);
-- 061 SWDocumentsCode (an associate's letter, table 31): the merge field list takes QBField = 'N', as for screen 64.
UPDATE RefColumn SET QBField = 'N' WHERE Tab_LinkID = 31;
-- 027_ASP (PortalDocuments, the portal's Documents tab): the documents it lists, each a link, by the portal modules and security that see it.
CREATE TABLE IF NOT EXISTS PortalDocuments (DocumentID Int AUTO_INCREMENT PRIMARY KEY, DocumentName VarChar(255), DocumentURL VarChar(255), Module VarChar(50), Security VarChar(255));
-- 061 Lib_SW_Results (ContactsButtonClick): screen 64's buttons Groups (ContCatAdd.aspx), Full Name (SubmitFullNameForContact.aspx) and
-- Search (BasicSearch.aspx); screen 65's fields numbered as SubmitFullNameforContactAssociate's OK script writes them (SW2-SW8 the
-- names, full name and salutation, SW10 the company, SW127 the display name), its contact ID moved to 9.
DELETE FROM RefColumn WHERE Tab_LinkID = 64 AND Col_ID IN (67, 68, 69);
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo) VALUES (64, 67, 64067, 'CMD_LOAD_GROUPS', 'Groups', 'Groups', 'U', 2000, 285, 13300, 1800, 1, 67, 'N', 'Y', 'Y', 'N', 'N'), (64, 68, 64068, 'CMD_FULL_NAME', 'Full Name', 'Full Name', 'U', 2000, 285, 13300, 6000, 1, 68, 'N', 'Y', 'Y', 'N', 'N'), (64, 69, 64069, 'CMDSOUNDEX', 'Search', 'Search', 'U', 2000, 285, 13700, 1800, 1, 69, 'N', 'Y', 'Y', 'N', 'N');
UPDATE RefColumn SET Col_ID = CASE CName WHEN 'ContactID' THEN 9 WHEN 'Prefix' THEN 2 WHEN 'FirstName' THEN 3 WHEN 'MiddleName' THEN 4 WHEN 'LastName' THEN 5 WHEN 'Suffix' THEN 6 WHEN 'FullName' THEN 7 WHEN 'Salutation' THEN 8 WHEN 'CompanyName' THEN 10 WHEN 'DisplayName' THEN 127 ELSE Col_ID END WHERE Tab_LinkID = 65;
UPDATE RefColumn SET Column_Ref = 65000 + Col_ID WHERE Tab_LinkID = 65;
UPDATE RefGrid SET Col_ID = CASE Col_ID WHEN 10 THEN 127 WHEN 2 THEN 9 ELSE Col_ID END WHERE Tab_LinkID = 65;
-- 028_Results sales and purchase orders (screens 123 and 126): a line's quantities and amounts, which SaveSalesOrdersDetail counts
-- (QtyOrdered > QtyInvoiced keeps the order open) and sums, and the order's amounts, which SavePurchaseOrdersDetail adds its lines to,
-- keep a 0 (DefNull) rather than Null.
UPDATE RefColumn SET DefNull = 'Y' WHERE Tab_LinkID = 123 AND CName IN ('QtyOrdered', 'QtyShipped', 'QtyBackOrdered', 'QtyInvoiced', 'TotalPrice', 'TaxAmount', 'TotalWeight');
UPDATE RefColumn SET DefNull = 'Y' WHERE Tab_LinkID = 126 AND CName IN ('TotalAmount', 'TaxableAmount', 'TaxAmount', 'PaymentAmount', 'BalanceDueAmount');
-- 061 Rapid Add (Lib_SW_Results.vb) inserts a sales order's lines without QtyInvoiced: it starts at 0, as the order's open lines are
-- those with QtyOrdered > QtyInvoiced.
ALTER TABLE Results_SalesOrdersDetail ALTER COLUMN QtyInvoiced SET DEFAULT 0;
-- 028_Results home page (HomeEditForm.LoadDataCenters, HomePageForm.LoadDataCenterGrid): the data centres that OpenDataCenter opens, each
-- with its table number (the screen of its saved searches), the main table and key that the count reads, its reports module and the
-- amounts that a calculation may take (DCFields, FIELD^Label|...); SetCustomScreenNumberVariables renumbers 1, 4, 5, 7, 12 and 13.
DELETE FROM Lookup_DataCenters WHERE DataCenterID BETWEEN 1 AND 15;
INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCReportModule, DCMainTable, DCUniqueField, DCFields, DCSortOrder) VALUES
(1, 'Contacts', 27, 'CONTACTS', 'Results_Contacts', 'ContactID', NULL, 1),
(2, 'Activities', 30, 'ACTIVITIES', 'Results_Activities', 'ActivityID', NULL, 2),
(3, 'Calendar', 30, 'ACTIVITIES', 'Results_Activities', 'ActivityID', NULL, 3),
(4, 'Documents', 32, NULL, 'Results_Documents', 'DocumentID', NULL, 4),
(5, 'Projects', 76, 'PROJECTS', 'Results_Projects', 'Code', NULL, 5),
(6, 'Sales Opportunities', 89, 'SALES-OPPORTUNITIES', 'Results_Projects', 'Code', NULL, 6),
(7, 'Payments', 161, 'PAYMENTS', 'Results_Payments', 'PaymentID', 'PaymentAmount^Payment Amount', 7),
(8, 'Invoices', 43, 'ORDERS', 'Results_Orders', 'InvoiceID', 'InvoiceAmount^Invoice Amount|BalanceDueAmount^Balance Due', 8),
(9, 'Expenses', 42, 'EXPENSES', 'Results_Expenses', 'ExpenseID', 'ExpenseAmount^Expense Amount', 9),
(10, 'Products', 44, 'PRODUCTS', 'Results_Products', 'ProductCode', NULL, 10),
(11, 'Sales Orders', 124, 'SALES-ORDERS', 'Results_SalesOrders', 'SalesOrderID', 'TotalAmount^Total Amount', 11),
(12, 'Quotes', 95, 'QUOTES', 'Results_Quotes', 'QuoteID', 'QuoteAmount^Quote Amount', 12),
(13, 'Service Orders', 91, 'SERVICE-ORDERS', 'Results_Activities', 'ActivityID', NULL, 13),
(14, 'Purchase Orders', 125, NULL, 'Results_PurchaseOrders', 'PurchaseOrderID', 'TotalAmount^Total Amount', 14),
(15, 'Associates', 31, NULL, 'Results_ContactAssociates', 'AssociateID', NULL, 15);

-- 028_Results users screen: screen 2, to which SWResults keys its user rules (a new user's number, SeqNumbers.UserNbr after
-- the Admin's 1, and the default group Staff_Office; the fields that ValidateUsers and the screen's setup read), opened by
-- "Users Maintenance" (SWResults.SecurityUsers) and the Startup Wizard's Setup Users; over SecUsers keyed by RowID; the
-- login's fields are stored enciphered (Field4 user ID, Field2/Field3 names, Field6 password, Field1 user number, Field9 group).
-- SWValidInput stamps UpdatedOn/UpdatedBy on every screen it validates.
ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS UpdatedOn DateTime, ADD COLUMN IF NOT EXISTS UpdatedBy VarChar(20);
DELETE FROM RefParent WHERE Tab_LinkID = 2;
DELETE FROM RefColumn WHERE Tab_LinkID = 2;
DELETE FROM RefTab WHERE Tab_LinkID = 2;
DELETE FROM RefGrid WHERE Tab_LinkID = 2;
DELETE FROM RefDBSpecific WHERE Tab_LinkID = 2;
INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (2, 'SecUsers', 'Users', 'N');
INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (2, -1, 'N', 'RowID');
INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (2, 1, 'User');
INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CSize, CHeight, CTop, CLeft, Tab, TabIndex, Reference, Visible, Enabled, CReq, CCombo, CProp, Encrypt, InclTime) VALUES
(2, 1, 2001, 'RowID', 'Row', 'Row', 'A', 1000, 285, 100, 1800, 1, 1, 'N', 'N', 'N', 'N', 'N', 'A', NULL, NULL),
(2, 2, 2002, 'UserID', 'User ID', 'User ID', 'C', 2000, 285, 500, 1800, 1, 2, 'N', 'Y', 'Y', 'Y', 'N', NULL, NULL, NULL),
(2, 3, 2003, 'Field4', 'Login ID', 'Login ID', 'C', 2000, 285, 900, 1800, 1, 3, 'N', 'Y', 'N', 'N', 'N', NULL, 'Y', NULL),
(2, 4, 2004, 'Field2', 'First Name', 'First Name', 'C', 2000, 285, 1300, 1800, 1, 4, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Y', NULL),
(2, 5, 2005, 'Field3', 'Last Name', 'Last Name', 'C', 2000, 285, 1700, 1800, 1, 5, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Y', NULL),
(2, 6, 2006, 'Field6', 'Password', 'Password', 'C', 2000, 285, 2100, 1800, 1, 6, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Y', NULL),
(2, 7, 2007, 'Field1', 'User Number', 'User Number', 'C', 1000, 285, 2500, 1800, 1, 7, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Y', NULL),
(2, 8, 2008, 'Field9', 'Group Number', 'Group Number', 'C', 1000, 285, 2900, 1800, 1, 8, 'N', 'Y', 'Y', 'N', 'N', NULL, 'Y', NULL),
(2, 9, 2009, 'FullName', 'Full Name', 'Full Name', 'C', 3000, 285, 3300, 1800, 1, 9, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(2, 10, 2010, 'LoginAllowed', 'Login Allowed', 'Login Allowed', 'B', 1500, 285, 3700, 1800, 1, 10, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(2, 11, 2011, 'IncludeInLookupList', 'In Lookups', 'In Lookups', 'B', 1500, 285, 3700, 3500, 1, 11, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(2, 12, 2012, 'UpdatedOn', 'Updated On', 'Updated On', 'D', 1500, 285, 4100, 1800, 1, 12, 'N', 'N', 'N', 'N', 'N', NULL, NULL, 'Y'),
(2, 13, 2013, 'UpdatedBy', 'Updated By', 'Updated By', 'C', 1500, 285, 4100, 3500, 1, 13, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(2, 14, 2014, 'Field5', 'Indicator', 'Indicator', 'C', 500, 285, 4500, 1800, 1, 14, 'N', 'N', 'N', 'N', 'N', NULL, NULL, NULL),
(2, 15, 2015, 'OverRidePrivateFlag', 'Override Private Flags', 'Override Private Flags', 'B', 2500, 285, 4500, 3500, 1, 15, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL),
(2, 16, 2016, 'EmailPassword', 'E-mail Password', 'E-mail Password', 'C', 2000, 285, 4900, 1800, 1, 16, 'N', 'Y', 'Y', 'N', 'N', NULL, NULL, NULL);
INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (2, 2, 1, 'User ID', 1500, 'Y', 0), (2, 9, 2, 'Full Name', 2500, 'Y', 0);
INSERT INTO SecGroups (Field1, Field2) VALUES ('27', '609374797972567979827678');
UPDATE SeqNumbers SET UserNbr = 1, SecGroups = 2;

-- 040_ScreenWizard (the designer's screens in swref): what they store for a new field or list column is what TorviLin
-- reads back: a field made on Fields (4) is visible and enabled (ctlReference.SetupControls shows only Visible/Enabled
-- 'Y'; UDF Columns (6), which holds no such field, stores the columns' default 'Y'), and a list column made on List Columns (5) shows the screen's own field (SetupGrid reads Link_Tab_LinkID = 0;
-- DefNull keeps the 0).
ALTER TABLE RefColumn ALTER COLUMN Visible SET DEFAULT 'Y', ALTER COLUMN Enabled SET DEFAULT 'Y';
DELETE FROM swref.RefColumn WHERE Tab_LinkID = 5 AND Col_ID = 11;
UPDATE swref.RefColumn SET CDefVal = 'Y' WHERE Tab_LinkID = 4 AND CName IN ('Visible', 'Enabled');
INSERT INTO swref.RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, Description, CType, CTop, CLeft, CSize, CHeight, Tab, TabIndex, Reference, Visible, Enabled, CReq, CDefVal, DefNull) VALUES (5, 11, 511, 'Link_Tab_LinkID', 'Link Screen', 'Link Screen', 'N', 2900, 1800, 800, 285, 1, 11, 'N', 'N', 'Y', 'N', '0', 'Y');

-- 040_ScreenWizard (the designer's screens in swref): screen 1's FIELDS grid over the Fields screen 4 (its Combo... and
-- Link... buttons), linked and listed as its other grids are.
DELETE FROM swref.RefGrids WHERE Tab_LinkID = 1 AND Grid_ID = 5;
DELETE FROM swref.RefGridsLink WHERE Tab_LinkID = 1 AND Grid_ID = 5;
DELETE FROM swref.RefGridsFields WHERE Tab_LinkID = 1 AND Grid_ID = 5;
INSERT INTO swref.RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (1, 5, 4, 'FIELDS', 1, 8900, 100, 1500, 5000, 0, 0);
INSERT INTO swref.RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (1, 5, 1, 2);
INSERT INTO swref.RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize, Sort) VALUES (1, 5, 1, 3, 'Column', 800, 'A'), (1, 5, 2, 4, 'Field Name', 2000, NULL), (1, 5, 3, 5, 'Field Label', 2000, NULL);
