''' <summary>
''' Columns of the main grid's search array that SetupGrid fills (clsScreenWizard.29). BuildSearchString
''' reads them under these names and hands DECPLACES, USECENTURY, DATEFORMAT, VIRTUALTABLE and LOWERCASE
''' to SQLFieldType as its Encrypt, SuperEncrypt, CCNo, InclTime and CheckBoxType arguments.
''' </summary>
Public Enum SCRSRCOL
  SCRSRC_FIELD = 0
  SCRSRC_VALUE1 = 1
  SCRSRC_VALUE2 = 2
  SCRSRC_VALUE3 = 3
  SCRSRC_COMPARE = 4
  SCRSRC_DATATYPE = 5
  SCRSRC_UPPERCASE = 10
  SCRSRC_FILE = 12
  SCRSRC_DECPLACES = 13
  SCRSRC_VIRTUALTABLE = 14
  SCRSRC_LOWERCASE = 16
  SCRSRC_USECENTURY = 19
  SCRSRC_DATEFORMAT = 26
End Enum
