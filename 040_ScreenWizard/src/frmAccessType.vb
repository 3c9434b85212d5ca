' Collects database connection settings: whether the data source is an Access file or an ODBC
' source, the Access file and repository paths, and ODBC credentials. On load, unless
' SubConnection is set, it prefills controls and public fields from the process command line.
' Continue checks the files with Dir, copies control values into the public fields and sets
' OK2Continue before closing, while Cancel clears that flag. Because SubConnection is read in the
' Load handler, it must be set before the form loads. The caller then reads the public fields
' after the form closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmAccessType
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' These values match cboDBType indexes, because the SelectedIndexChanged handler copies the
   ''' index straight into intDBType.
   ''' </summary>
   Const pACCESS As Integer = 0
   Const pORACLE As Integer = 1
   Const pSQLSERVER As Integer = 2

   Public intDBType As Integer
   Public strMSAccessDBName As String
   Public strRefMSAccessDBName As String
   Public strRefSystemDB As String
   Public strRefUserID As String
   Public strRefPassword As String
   Public strSWRefMDBName As String
   Public strMSSystemDB As String
   Public strMSUserID As String
   Public strMSPassword As String
   Public strMSRefPassword As String
   Public strMSDBPassword As String
   Public strODBCUserID As String
   Public strODBCPassword As String
   Public strODBCDSName As String
   ''' <summary>
   ''' True only after Continue passes its file checks, so callers can tell acceptance from Cancel
   ''' or closing the window.
   ''' </summary>
   Public OK2Continue As Boolean
   Public SubConnection As Boolean = False
   Public TableFirst As Boolean

   
    Private Sub frmAccessType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Changing SelectedIndex can raise SelectedIndexChanged, which sets panel visibility and
        ' intDBType.
        cboDBType.SelectedIndex = 0
        intDBType = pACCESS
        OK2Continue = False

        ' A sub-connection has no repository to choose, so the repository controls are hidden and
        ' the command line is ignored.
        If SubConnection Then
            lblRefDBName.Visible = False
            panRefDBName.Visible = False
            cmdRefDBName.Visible = False
        Else
            ProcessCommandLine()
            If VB.Len(VB.Trim(txtDataSourceName.Text)) > 0 Then
                ' A data source name from the command line selects index 2 (pSQLSERVER), which
                ' shows the ODBC panel.
                cboDBType.SelectedIndex = 2
            End If
        End If
    End Sub


   ''' <summary>
   ''' Parses switches shaped like -KEY=value, with keys matched case-insensitively and unknown keys
   ''' skipped. A value runs to the next hyphen after its '='. For example, with "-ON=dsn -OU=sa",
   ''' '=' is at 4, so the key is "ON" and the next '-' is at 9, giving Mid(5,4)="dsn " and then
   ''' "dsn" after trimming. "OU" then runs to the end, giving "sa".
   ''' </summary>
   Public Sub ProcessCommandLine()
      Dim MyCmd As String
      Dim ch As Integer
      Dim StartCommand As Integer
      Dim Index2 As Integer
      Dim KeyWord As String

      MyCmd = VB.Command()

      If VB.Len(MyCmd) > 0 Then
         StartCommand = 1
         While StartCommand < VB.Len(MyCmd)
            ch = InStr(StartCommand, MyCmd, "-")
            Index2 = InStr(StartCommand + 1, MyCmd, "=")
            KeyWord = VB.Mid(MyCmd, StartCommand + 1, Index2 - (StartCommand + 1))
            StartCommand = InStr(Index2, MyCmd, "-")
            ' Without another switch, the value extends to the end of the string and the loop
            ' ends.
            If StartCommand = 0 Then StartCommand = VB.Len(MyCmd) + 1

            Select Case VB.UCase(KeyWord)
               Case "MSDB"
                  panMSDBName.Text = VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1))
                  CommonDialog1.InitialDirectory = panMSDBName.Text
               Case "ON"
                  txtDataSourceName.Text = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "OP"
                  txtPassword.Text = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "OU"
                  txtUserID.Text = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "OPREF"
                  strRefPassword = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "OUREF"
                  strRefUserID = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "REF"
                  panRefDBName.Text = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "MSSYSTEMDB"
                  ' Unlike most switches, MSDB, MSSYSTEMDB and REFSYSTEMDB are not trimmed, so
                  ' they keep any space before the next switch.
                  strMSSystemDB = VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1))
               Case "REFSYSTEMDB"
                  strRefSystemDB = VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1))
               Case "MSREFPASSWORD"
                  strMSRefPassword = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "TABLEFIRST"
                  ' The key is upper-cased but this value is not, so only an exact "TRUE" sets the
                  ' flag.
                  TableFirst = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1))) = "TRUE"
               Case "MSDBPASSWORD"
                  strMSDBPassword = VB.Trim(VB.Mid(MyCmd, Index2 + 1, StartCommand - (Index2 + 1)))
               Case "SWREF"
                  ' SWREF takes the rest of the line, hyphens included, and moving StartCommand to
                  ' the end stops the loop.
                  strSWRefMDBName = VB.Trim(VB.Mid(MyCmd, Index2 + 1))
                  StartCommand = VB.Len(MyCmd)
            End Select
         End While
      End If

      ' When a system database is given, the ODBC user and password also serve as the Access
      ' security login.
      If VB.Len(strMSSystemDB) > 0 Then
         strMSUserID = txtUserID.Text
         strMSPassword = txtPassword.Text
      End If
   End Sub

   Private Sub cmdRefDBName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefDBName.Click
      If VB.Len(panRefDBName.Text) > 0 Then
         ' This equals Left(text, InStrRev(text, "\")), the folder including its last backslash:
         ' "C:\data\x.mdb" gives "C:\data\". With no backslash, it is empty.
         CommonDialog1.InitialDirectory = VB.Left(panRefDBName.Text, VB.Len(panRefDBName.Text) - (VB.Len(panRefDBName.Text) - InStrRev(panRefDBName.Text, "\")))
      Else
         CommonDialog1.InitialDirectory = "C:\"
      End If

      CommonDialog1.Filter = "mdb files (*.mdb)|*.mdb|All files (*.*)|*.*"
      CommonDialog1.FilterIndex = 1
      CommonDialog1.FileName = panRefDBName.Text
      CommonDialog1.ShowDialog()

      If VB.Len(CommonDialog1.FileName) > 0 Then
         panRefDBName.Text = CommonDialog1.FileName
      End If
   End Sub
    
   Private Sub cmdDBName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDBName.Click
      If VB.Len(panMSDBName.Text) > 0 Then
         CommonDialog1.InitialDirectory = VB.Left(panMSDBName.Text, VB.Len(panMSDBName.Text) - (VB.Len(panMSDBName.Text) - InStrRev(panMSDBName.Text, "\")))
      Else
         CommonDialog1.InitialDirectory = "C:\"
      End If

      CommonDialog1.Filter = "mdb files (*.mdb)|*.mdb|All files (*.*)|*.*"
      CommonDialog1.FilterIndex = 1
      CommonDialog1.FileName = panMSDBName.Text
      CommonDialog1.ShowDialog()

      If VB.Len(CommonDialog1.FileName) > 0 Then
         panMSDBName.Text = CommonDialog1.FileName
      End If
   End Sub
   
   Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
      ' Continue succeeds only when Dir finds the repository file and, for Access, the data file.
      If intDBType = pACCESS AndAlso VB.Len(Dir(panMSDBName.Text)) = 0 Then
         MsgBox("Invalid MS Access DB Name!!", MsgBoxStyle.Exclamation, "Input Error")
      ElseIf VB.Len(Dir(panRefDBName.Text)) = 0 Then
         MsgBox("Invalid Repository Name!!", MsgBoxStyle.Exclamation, "Input Error")
      Else
         OK2Continue = True

         ' The public result fields are written only on success, so after Cancel they keep their
         ' earlier values.
         strMSAccessDBName = panMSDBName.Text
         strRefMSAccessDBName = VB.Trim(panRefDBName.Text) 'Remove the space after repository name
         strODBCUserID = txtUserID.Text
         strODBCPassword = txtPassword.Text
         strODBCDSName = txtDataSourceName.Text
         Me.Close()
      End If
   End Sub

   Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
      OK2Continue = False
      Me.Close()
   End Sub

   ''' <summary>
   ''' Security settings make a round trip through frmAddSecurity and are copied back however that
   ''' dialog closes. Dispose is needed because a form shown with ShowDialog is not disposed when it
   ''' closes.
   ''' </summary>
   Private Sub cmdAddSecurity_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSecurity.Click
      Dim frmASecurity As frmAddSecurity
      frmASecurity = New frmAddSecurity
      With frmASecurity
         .MSAccessSystemDB = Me.strMSSystemDB
         .MSAccessUserID = Me.strMSUserID
         .MSAccessPassword = Me.strMSPassword
         .MSDConvPassword = Me.strMSRefPassword
         .MSDBPassword = Me.strMSDBPassword
         .ShowDialog()
         strMSSystemDB = .MSAccessSystemDB
         strMSUserID = .MSAccessUserID
         strMSPassword = .MSAccessPassword
         strMSRefPassword = .MSDConvPassword
         strMSDBPassword = .MSDBPassword
      End With
      frmASecurity.Dispose()
      frmASecurity = Nothing
   End Sub

   Private Sub cboDBType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDBType.SelectedIndexChanged
      Dim boolAccess As Boolean

      ' Any index other than 0 (Oracle or SQL Server) shows the ODBC panel.
      boolAccess = cboDBType.SelectedIndex = pACCESS
      panAccess.Visible = boolAccess
      panSQL.Visible = Not boolAccess
      intDBType = cboDBType.SelectedIndex
   End Sub
End Class
