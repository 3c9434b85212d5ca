' Checks and fills in fields of a user or group record before it is saved. Both functions read and
' write the record through late-bound indexing on R_objSW, which Option Strict Off permits, and
' mark edited fields with Changed. Errors go to Sys.m_strErrors along with a False return, while
' warnings go to Sys.PopupMessage without failing. ValidateUsers works only on the record itself,
' while ValidateGroup also reads the SecGroups table through Sys.objCommonDB.
Option Strict Off
Option Explicit On 

Imports CommonSystem.Utility
Imports System.Web.HttpContext
Imports System.Web.HttpApplication
Imports System.Web.HttpServerUtility
Imports System.Configuration
Imports System.Data.SqlClient

Partial Module Lib_SW_Results

    Private Function ValidateUsers(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, _
                                ByVal V_strColumnName As String, ByRef R_objSW As Object, _
                                Optional ByVal V_strActivity As String = "") As Boolean

        Dim L_blnReturnValue As Boolean = True

        ' Runs when the edited column feeds the full name, or on a full check. A non-blank
        ' FullName is kept as it is. For example, Field2 " Ann" and Field3 "Lee" give "Ann Lee".
        If V_strColumnName = "FULLNAME" Or V_strColumnName = "FIELD3" Or V_blnCheckAll Then
            'concatenate first name and last name to form the full name
            If Len(Trim(R_objSW("FullName").Value)) = 0 Then
                R_objSW("FullName").Value = Trim(R_objSW("Field2").Value) & " " & R_objSW("Field3").Value
                R_objSW("FullName").Changed = True
            End If
        End If

        If V_blnCheckAll Then

            'Check that no extra spaces in UserID
            If InStr(R_objSW("UserID").Value, " ") > 0 Then
                Sys.m_strErrors = "Empty Spaces are NOT Allowed in the UserID Field!"
                L_blnReturnValue = False
            Else
                'convert to Upper Case - any characters will do
                R_objSW("Field4").Value = UCase(Trim(R_objSW("UserID").Value))
                R_objSW("Field4").Changed = True

                If R_objSW("OverridePrivateFlag").Value = "Y" Then
                    Sys.PopupMessage = "Warning: Please note that due to the 'Override (ignore) Private Flags' setting on this record,\nthis user will be able to view and/or edit any Private record(s) that is accessible to them."
                End If

                'warn that changing the administrator password requires exclusive use of the database
                If R_objSW("Field5").Value = "Y" And UCase(Trim(R_objSW("UserID").Value)) = "ADMIN" Then
                    Sys.PopupMessage = "The next time you log in as the administrator you must have exclusive " & _
                                        "\nuse of the database to change the administrator password!"
                End If

            End If

        End If

        Return L_blnReturnValue

    End Function
    Private Function ValidateGroup(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, _
                                ByVal V_strColumnName As String, ByRef R_objSW As Object, _
                                Optional ByVal V_strActivity As String = "") As Boolean

        Dim L_strSQL As String = ""
        Dim L_rstTemp As New CommonDBLayer.Arrayset
        Dim L_blnReturnValue As Boolean = True

        ' The duplicate-name check runs only on a full check while a record is being added.
        If (V_strActivity = "ADD" Or V_strActivity = "NEW") And V_blnCheckAll Then
            L_strSQL = "SELECT * FROM SecGroups"
            If Sys.objCommonDB.OpenArraySet(L_strSQL, L_rstTemp) Then
                With L_rstTemp
                    If Not .IsEmptySet Then
                        .MoveFirst()
                        ' Every row is scanned, even after a match. Each stored Field2 is passed
                        ' through xx_uncrypt and compared, ignoring case, with the record's Field2
                        ' as entered, untrimmed.
                        Do Until .EOF
                            If UCase(xx_uncrypt(.DefField("Field2").Value)) = UCase(R_objSW("Field2").Value) Then
                                Sys.m_strErrors = "This Group name already exists -- please select another name."
                                L_blnReturnValue = False
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
        End If

        ' Stays True if the query does not open, the table is empty or no row matches.
        Return L_blnReturnValue

    End Function

End Module
