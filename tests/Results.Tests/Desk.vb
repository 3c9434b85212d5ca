Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results

' The start behind the licence check (as in SecurityTests) with the ADMIN user logged in, and the
' menu commands driven through MainForm's own ProcessMenuOption.
Friend NotInheritable Class Desk
    Public Shared Function P(ParamArray kv As Object()) As Dictionary(Of String, Object)
        Dim d = New Dictionary(Of String, Object)()
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(DirectCast(kv(i), String)) = kv(i + 1)
        Next
        Return d
    End Function

    Private Shared qbi As Boolean
    ' Start switches (such as "fenmedor"), handed to the program's own switch handling where ParseArguments does.
    Public Shared Switches As String() = {}
    Public Shared Main As MainForm

    ' The startup steps up to where a passed licence check leaves the program (the integration tests start here).
    Public Shared Sub Begin()
        Program.InitializationMessages = New List(Of InitializationMessage)()
        Program.ConfigurationDictionary = New Dictionary(Of String, FieldInfo)()
        Program.DefaultConfigurationValues()
        Program.DefaultGeneralGlobals()
        For Each s In Switches : GetType(Program).GetMethod("ProcessFlagArgument", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {s}) : Next
        Program.SetCriticalVariables()
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini")
        Program.LoadINIParameters()
        Program.ValidateINIParameters()
        Program.ConnectToDatabase()
        If Not QBIOptimization.DisableQBIOptimization AndAlso Not qbi Then QBIOptimization.Init()
        qbi = True
        Dim cfg = Program.Sys.Configuration
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword)
        Program.license = DirectCast(FormatterServices.GetUninitializedObject(GetType(License)), License)
    End Sub

    Public Shared Function Start() As MainForm
        Begin()
        EventController.Init()
        ' My.Application.Info names the entry assembly, Results.exe in the program (xunit's runner here).
        Dim app = GetType(Program).Assembly.GetType("Results.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Public).GetValue(Nothing)
        Dim t = app.GetType()
        While t IsNot Nothing
            For Each f In t.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(Microsoft.VisualBasic.ApplicationServices.AssemblyInfo))
                f.SetValue(app, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Program).Assembly))
            Next
            t = t.BaseType
        End While
        Main = New MainForm()
        Program._mainForm = Main
        Sql("DELETE FROM SecUsers WHERE UserID = 'ADMIN'")
        Sql("INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field6, Field8, Field9, LoginAllowed, AllowExport, AllowMassUpdate, AllowCombineContacts, IncludeInLookupList) VALUES ('ADMIN', @f1, @f2, @f3, @f4, @f6, 'Y', @f9, 'Y', 'Y', 'Y', 'Y', 'Y')",
            "@f1", SWUtilities.xx_crypt("1"), "@f4", SWUtilities.xx_crypt("ADMIN"), "@f6", SWUtilities.xx_crypt("PW"), "@f9", SWUtilities.xx_crypt("0"), "@f2", SWUtilities.xx_crypt("Ada"), "@f3", SWUtilities.xx_crypt("Admin"))
        Using login = New SecurityLoginForm()
            login.ctlPasswordMain.txtUserID.Text = "ADMIN"
            login.ctlPasswordMain.txtPassword.Text = "pw"
            [Call](login.ctlPasswordMain, "cmdOK_Click", Nothing, EventArgs.Empty)
            If Not login.LoginSucceeded Then Throw New Exception("login")
        End Using
        Program.ReadUserConfiguration()
        ' Application.Run shows the main form after the login; its window takes the program's posted work.
        Main.Handle.ToString()
        Return Main
    End Function

    Public Shared Sub Sql(sql As String, ParamArray kv As Object())
        DatabaseHelper.Command(sql, P(kv))
    End Sub
    Public Shared Function [Call](o As Object, method As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).Invoke(o, args)
    End Function

    ' Double-clicks a data centre's row and returns the texts of the record screen it opens, by field name (upper case); the screen is closed.
    Public Shared Function OpenRow(grid As Object, row As Infragistics.Win.UltraWinGrid.UltraGridRow) As Dictionary(Of String, String)
        Dim shown As New Dictionary(Of String, String)
        Run(Sub() [Call](grid, "OnDoubleClickRow", New Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs(row)), Function(f)
            If TypeOf f IsNot SWMainForm OrElse shown.Count > 0 Then Return TypeOf f Is SWMainForm
            Dim props = DirectCast(GetType(TorviLin.ctlReference).GetField("arrFieldProp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(DirectCast(f, SWMainForm).ctlSWRefMain), Object(,))
            For i = 0 To props.GetLength(0) - 1
                If TypeOf props(i, 44) Is Control Then shown(Convert.ToString(props(i, 0)).ToUpper()) = DirectCast(props(i, 44), Control).Text
            Next
            f.BeginInvoke(New Action(AddressOf f.Close))
            Return True
        End Function)
        Return shown
    End Function

    ' Texts of the modal windows that opened (message boxes and dialogs), in order.
    Public Shared Seen As List(Of String) = New List(Of String)()

    ' Runs a menu command; each modal window that opens is handed to onModal (default: close it),
    ' as the user would answer it.
    Public Shared Sub Menu(name As String, Optional onModal As Func(Of Form, Boolean) = Nothing)
        Run(Sub() [Call](Main, "ProcessMenuOption", name, 0), onModal)
    End Sub

    Public Shared Sub Run(job As Action, Optional onModal As Func(Of Form, Boolean) = Nothing)
        Dim timer = New Timer With {.Interval = 150}
        Dim done = New HashSet(Of Form)()
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.Modal OrElse Not f.Visible OrElse Not DirectCast(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Boolean) Then Continue For   ' not while it still loads, nor once it is hidden (its dialog is ending)
                    If Not done.Contains(f) Then
                        Seen.Add(f.GetType().Name & ": " & f.Text & " | " & MsgText(f) & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                        If onModal IsNot Nothing AndAlso onModal(f) Then Continue For
                        done.Add(f)
                        Dim ok = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK" OrElse b.Text.Replace("&", "") = "Yes")
                        If ok IsNot Nothing Then ok.PerformClick() : Continue For
                    End If
                    f.Close()   ' again on each tick while it stays open, as a user would
                Next
            End Sub
        timer.Start()
        Try
            job()
            For i As Integer = 0 To 4 : Application.DoEvents() : Next
        Finally
            timer.Stop() : timer.Dispose()
        End Try
    End Sub

    Public Shared Function MsgText(f As Form) As String
        Return If(TryCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String), "")
    End Function

    Public Shared Sub CloseAll()
        ' (Earlier tests' main forms stay: closing one asks whether to exit.)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not TypeOf f Is MainForm Then
                Try : f.Close() : f.Dispose() : Catch : End Try
            End If
        Next
    End Sub

    ' Answers each message box with the first of the given buttons that it shows, as the user would; the texts are kept.
    Public Shared Function Answer(seen As List(Of String), ParamArray buttons As String()) As Timer
        Dim timer = New Timer With {.Interval = 150}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f As Form In Application.OpenForms
                    For Each want In buttons
                        For Each c As Control In f.Controls
                            Dim b = TryCast(c, Button)
                            If b IsNot Nothing AndAlso b.Text.Replace("&", "") = want Then
                                ' Mono's message box paints its text itself.
                                seen?.Add(If(TryCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String), f.Text))
                                b.PerformClick() : Return
                            End If
                        Next
                    Next
                Next
            End Sub
        timer.Start()
        Return timer
    End Function
End Class
