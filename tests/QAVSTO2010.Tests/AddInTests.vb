Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

' The Outlook add-in (025 + 004) as the example host runs it: ThisAddIn started on the Outlook stand-in, buttons
' pressed through the callbacks that its ribbon XML names. The Results/QuickAdd exe is a script that records its
' command line. Settings live in <CommonApplicationData>\Results\ResultsQuickAdd_<user>.INI, as the add-in reads them.
Public Class AddInTests
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "qavsto" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly Win As String = Dir.Replace("/"c, "\"c)
    Private Shared ReadOnly IniDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/Results"
    Private Shared ReadOnly UserIni As String = IniDir & "/ResultsQuickAdd_QATEST.INI", SharedIni As String = IniDir & "/ResultsQuickAdd.INI"
    Private Shared ReadOnly Exe As String = Dir & "/rec.sh", Args As String = Dir & "/args.txt", Xml As String = Dir & "/ResultsQuickAdd_QATEST.XML"
    Private Shared ReadOnly App As Outlook.Application
    Private Shared ReadOnly AddIn As Assembly = GetType(QA_VSTO_2010.ThisAddIn).Assembly
    Private Shared ReadOnly Home, Compose As Ribbon

    Shared Sub New()
        Environment.SetEnvironmentVariable("username", "QATEST")
        Directory.CreateDirectory(Dir & "/XML")
        File.WriteAllText(Exe, "#!/bin/sh" & vbLf & "printf '%s\n' ""$*"" > " & Args & vbLf)
        Dim chmod = New System.Diagnostics.Process()
        With chmod.StartInfo : .FileName = "chmod" : .Arguments = "+x " & Exe : .UseShellExecute = False : End With
        chmod.Start().ToString()
        Thread.Sleep(300)
        File.WriteAllText(Dir & "/results.ini", "[General]" & vbLf & "DIR_DATA=" & Win & "\" & vbLf)
        Directory.CreateDirectory(IniDir)
        Settings()
        App = New Outlook.Application()
        Dim addIn = New QA_VSTO_2010.ThisAddIn()
        addIn.Start(App)
        Dim ui = addIn.RequestRibbon()
        Home = New Ribbon(ui, "Microsoft.Outlook.Explorer")
        Compose = New Ribbon(ui, "Microsoft.Outlook.Mail.Compose")
    End Sub

    ' Writes the user's INI (the given keys first, as the first of a repeated key counts; confirmations off, one own address, the recorder as both exes) and reloads it.
    Private Shared Sub Settings(ParamArray extra As String())
        File.Delete(SharedIni)
        File.WriteAllLines(UserIni, New String() {"[Init]"}.Concat(extra).Concat(New String() {"ResIniFile=" & Win & "\results.ini", "ResUser=QATEST", "ResPWa=60787691789326", "OutputTo=0",
            "ResExeFile=" & Exe, "ResExeWebFile=" & Exe, "WebService=http://127.0.0.1:8080/ResultsQuickAdd.asmx", "Confirm=1", "SaveMsg=0", "ResEMailCount=1",
            "ResEMail_1=me@example.com", "ResDfltSource=WEB", "ResDfltContType=LEAD"}))
        If App IsNot Nothing Then AddIn.GetType("QA_VSTO_2010.MyIniCon").GetMethod("LoadIniTabFromINI").Invoke(Nothing, Nothing)
        File.Delete(Args) : File.Delete(Xml)
    End Sub

    ' Runs the action and closes every dialog it opens (OK) unless handle takes it, returning "caption | text" of each.
    Private Shared Function Dialogs(action As Action, Optional handle As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim shown = New List(Of String)()
        Dim idle As EventHandler =
            Sub(s, e)
                ' Only the top one of nested modal dialogs is answered.
                Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible)
                If f IsNot Nothing AndAlso (handle Is Nothing OrElse Not handle(f)) Then
                    Dim text = If(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f),
                        String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                    shown.Add(f.Text & " | " & text)
                    f.DialogResult = DialogResult.OK
                    f.Close()
                End If
            End Sub
        AddHandler Application.Idle, idle
        Try
            action()
        Finally
            RemoveHandler Application.Idle, idle
        End Try
        Return shown
    End Function

    ' PerformClick is dropped while a closing dialog still holds the form disabled; this is the click itself.
    Private Shared Sub Click(b As Button)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function Started() As String
        Dim i = 0
        While i < 100 AndAlso Not (File.Exists(Args) AndAlso File.ReadAllText(Args).Contains("-QA=Y"))
            Thread.Sleep(100)
            i += 1
        End While
        Return If(File.Exists(Args), File.ReadAllText(Args).Trim(), Nothing)
    End Function

    Private Shared ReadOnly Property CommandLine As String
        Get
            Return "/UserID:QATEST /PW:Secret1 / -INI=" & Win & "\results.ini -QA=Y"
        End Get
    End Property

    Private Shared Function Value(xml As String, tag As String) As String
        Dim i As Integer = xml.IndexOf("<" & tag & ">", StringComparison.Ordinal)
        Return If(i < 0, Nothing, xml.Substring(i + tag.Length + 2).Split(New String() {"</" & tag & ">"}, StringSplitOptions.None)(0).Trim())
    End Function

    Private Shared Function [Select](Of T As Class)(where As Outlook.OlDefaultFolders, fill As Action(Of T), Optional folder As Outlook.MAPIFolder = Nothing) As T
        folder = If(folder, App.Session.GetDefaultFolder(where))
        Dim item = DirectCast(folder.Items.Add(), T)
        fill(item)
        Dim explorer = App.ActiveExplorer()
        explorer.ClearSelection()
        explorer.CurrentFolder = folder
        explorer.AddToSelection(item)
        Return item
    End Function

    <Fact>
    Public Sub QuickAddOfSelectedMailWritesTheXmlAndTheMessageFileAndStartsTheExe()
        Settings("OutputTo=1")
        [Select](Of Outlook.MailItem)(Outlook.OlDefaultFolders.olFolderInbox,
            Sub(m)
                m.Subject = "Quote & terms" : m.Body = "Hello" & vbCrLf & "see <attached>" : m.SenderEmailAddress = "ann@example.com"
                Dim sent = New DateTime(2024, 3, 2, 10, 15, 0) : m.SentOn = sent : m.ReceivedTime = sent : m.Recipients.Add("me@example.com")
            End Sub)
        Assert.Empty(Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.Equal(Exe & " " & CommandLine, Exe & " " & Started())
        Dim written = File.ReadAllText(Xml)
        Assert.Equal("EMailInActivity", Value(written, "DoWhat"))
        Assert.Equal("ann@example.com", Value(written, "From"))
        Assert.Equal("Quote &amp; terms", Value(written, "Subject"))
        Assert.Equal("Hello&#13;&#10;" & vbCrLf & "see &lt;attached&gt;", Value(written, "Body"))
        Assert.Equal("March 02, 2024 10:15:00", Value(written, "Time"))
        Assert.EndsWith("</AnEMail>" & vbCrLf & "</DMARequest>" & vbCrLf & "</XML>" & vbCrLf, written)
        Dim msg = Value(written, "MsgFile")
        Assert.Equal(Win & "\ResultsQuickAdd_QATEST_1QATEST.MSG", msg)
        Assert.True(New FileInfo(Dir & "/ResultsQuickAdd_QATEST_1QATEST.MSG").Length > 0)
    End Sub

    <Fact>
    Public Sub QuickAddOfSelectedAppointmentFindsItsLinkedContactInASubfolder()
        Settings()
        Dim subfolder = App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Folders.Add("Clients")
        Dim contact = DirectCast(subfolder.Items.Add(), Outlook.ContactItem)
        contact.FirstName = "Bob" : contact.LastName = "Ray" : contact.Email1Address = "bob@example.com"
        [Select](Of Outlook.AppointmentItem)(Outlook.OlDefaultFolders.olFolderCalendar,
            Sub(a)
                a.Subject = "Review" : a.Start = New DateTime(2024, 5, 6, 9, 0, 0) : a.Duration = 45 : a.Location = "Room 1" : a.Links.Add(contact)
            End Sub)
        Assert.Empty(Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.Equal(CommandLine, Started())
        Dim written = File.ReadAllText(Xml)
        Assert.Equal("AddCalAppointment", Value(written, "DoWhat"))
        Assert.Equal("QATEST", Value(written, "UserID"))
        Assert.Equal("45", Value(written, "Duration"))
        Assert.Equal("Ray, Bob", Value(written, "ContactName1"))
        Assert.Equal("bob@example.com", Value(written, "ContactEMail1"))
        Assert.Equal(App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).StoreID, Value(written, "FStoreID"))
    End Sub

    <Fact>
    Public Sub QuickAddOfSelectedContactWritesItsAddressLinesAndDefaults()
        Settings()
        [Select](Of Outlook.ContactItem)(Outlook.OlDefaultFolders.olFolderContacts,
            Sub(c)
                c.FirstName = "Ann" : c.LastName = "Lee" : c.Email1Address = "ann@example.com" : c.CompanyName = "Lee & Co"
                c.BusinessAddress = "1 Main St" & vbCrLf & "Suite 2" & vbCrLf & "Springfield IL 62701" : c.BusinessAddressCity = "Springfield"
            End Sub)
        Assert.Empty(Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.Equal(CommandLine, Started())
        Dim written = File.ReadAllText(Xml)
        Assert.Equal("AddContact", Value(written, "DoWhat"))
        Assert.Equal("Ann Lee", Value(written, "FullName"))
        Assert.Equal("ann@example.com", Value(written, "EMailAddress"))
        Assert.Equal("Lee &amp; Co", Value(written, "CompanyName"))
        Assert.Equal("WEB", Value(written, "ContactSource"))
        Assert.Equal("LEAD", Value(written, "ContactType"))
        Assert.Equal("Contacts", Value(written, "Parent1"))
        Assert.Equal("2", Value(written, "ParentCount"))
        Assert.Equal("1 Main St", Value(written, "AddrLine1"))
        Assert.Equal("Suite 2", Value(written, "AddrLine2"))
        Assert.Equal("", Value(written, "AddrLine3"))
    End Sub

    <Fact>
    Public Sub RibbonButtonsFollowTheSettings()
        Settings("OutputTo=0", "QANewMsg=0")
        Assert.Equal("QuickAdd 5.10b", Home.Label("QuickAddButton"))
        Assert.True(Home.Visible("BlankButton"))
        Assert.True(Compose.Visible("QuickAddButtonY1"))
        Assert.Empty(Dialogs(Sub() Home.Press("BlankButton")))
        Assert.Equal(CommandLine, Started())
        Assert.Equal("AddAppointment", Value(File.ReadAllText(Xml), "DoWhat"))
        Assert.DoesNotContain("DMARequest", File.ReadAllText(Xml))

        Settings("OutputTo=1", "QANewMsg=1")
        Assert.False(Home.Visible("BlankButton"))
        Assert.False(Compose.Visible("QuickAddButtonY1"))
        Assert.True(Home.Visible("QuickAddButton"))
    End Sub

    <Fact>
    Public Sub ComposeButtonAddsTheOpenMailFromTheFirstOwnAddress()
        Settings("OutputTo=1", "QANewMsg=0")
        Dim mail = DirectCast(App.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
        mail.Subject = "New offer" : mail.To = "carl@example.com"
        mail.Display()
        Assert.Empty(Dialogs(Sub() Compose.Press("QuickAddButtonY1")))
        Assert.Equal(CommandLine, Started())
        Dim written = File.ReadAllText(Xml)
        Assert.Equal("EMailOutActivity", Value(written, "DoWhat"))
        Assert.Equal("carl@example.com", Value(written, "From"))
        App.ActiveInspector().Close(0)
    End Sub

    <Fact>
    Public Sub SettingsFormBrowsesSavesHelpsAndExits()
        Settings()
        Dim steps = New Queue(Of String)(New String() {"cmdBrowseExe", "cmdBrowseWExe", "cmdBrowseIni", "cmdBrowseIni2", "cmdBrowseIni3", "cmdBrowseIni4", "cmdBrowseIni5", "cmdHelp", "cmdSave", "cmdExit2"})
        Dim form As QA_VSTO_2010.frmIniTab2 = Nothing
        Dim picked = New Dictionary(Of String, String) From {{"cmdBrowseExe", "C:\R\Results.Exe"}, {"cmdBrowseWExe", "C:\R\ResultsQuickAdd.Exe"}}
        Dim pick As String = Nothing
        Dim busy As Boolean = False, exitLeftOpen As Boolean = False
        Dim shown = Dialogs(Sub() Home.Press("ConfigButton"),
            Function(f)
                If TypeOf f Is QA_VSTO_2010.frmIniTab2 Then
                    Dim ini = DirectCast(f, QA_VSTO_2010.frmIniTab2)
                    form = ini
                    If busy Then Return True
                    If steps.Count = 0 Then exitLeftOpen = True : f.Close() : Return True
                    Dim nextStep = steps.Dequeue()
                    pick = If(picked.ContainsKey(nextStep), picked(nextStep), "C:\R\" & nextStep & ".ini")
                    busy = True
                    Try
                        Click(DirectCast(f.GetType().GetProperty(nextStep).GetValue(f), Button))
                    Finally
                        busy = False
                    End Try
                    Return True
                End If
                If f.GetType().Name.Contains("FileDialog") OrElse f.Text.StartsWith("Select/Identify") Then
                    form.dlgConfigOpen.FileName = pick
                    f.Close()
                    Return True
                End If
                Return False
            End Function)
        Assert.Equal(New String() {"QAVSTO2010 | Help form needed", "Results QuickAdd | Settings saved!"}, shown)
        Dim saved = File.ReadAllText(SharedIni)
        Assert.Contains("ResExeFile=C:\R\Results.Exe", saved)
        Assert.Contains("ResExeWebFile=C:\R\ResultsQuickAdd.Exe", saved)
        Assert.Contains("ResIniFile=C:\R\cmdBrowseIni.ini", saved)
        Assert.Contains("ResIniFile5=C:\R\cmdBrowseIni5.ini", saved)
        Assert.Contains("ResPWa=60787691789326", saved)
        Assert.False(File.Exists(UserIni))
        Assert.False(exitLeftOpen)
    End Sub

    <Fact>
    Public Sub SettingsBrowseTakesTheFilesPickedInTheFileDialog()
        Settings()
        Dim ini = Dir & "/Results.INI", exe = Dir & "/QuickAdd.exe"
        File.WriteAllText(ini, "") : File.WriteAllText(exe, "")
        ' Each step: a button of the form, then the names typed in the file dialog it opens and Open; an empty name is Cancel.
        Dim steps = New Queue(Of String)({"cmdBrowseIni|" & Dir & "/none.ini|" & ini, "cmdBrowseExe|" & exe, "cmdBrowseWExe|" & exe, "cmdBrowseExe|", "cmdSave"})
        Dim typed = New Queue(Of String)(), busy = False
        Dim shown = Dialogs(Sub() Home.Press("ConfigButton"),
            Function(f)
                If f.Text.StartsWith("Select/Identify") Then
                    If typed.Count = 0 Then Return True
                    Dim name = typed.Dequeue()
                    If name = "" Then Click(DirectCast(f.CancelButton, Button)) : Return True
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                    Click(DirectCast(f.AcceptButton, Button))
                    Return True
                End If
                If Not TypeOf f Is QA_VSTO_2010.frmIniTab2 Then Return False
                If busy Then Return True
                If steps.Count = 0 Then f.Close() : Return True
                Dim s = steps.Dequeue().Split("|"c)
                typed = New Queue(Of String)(s.Skip(1))
                busy = True
                Click(DirectCast(f.GetType().GetProperty(s(0)).GetValue(f), Button))
                busy = False
                Return True
            End Function)
        Assert.Equal(New String() {"Open | """ & Dir & "/none.ini"" does not exist. Please verify that you have entered the correct file name.", "Results QuickAdd | Settings saved!"}, shown)
        Dim boxes As String() = Nothing
        Dialogs(Sub() Home.Press("ConfigButton"),
            Function(f)
                Dim form = TryCast(f, QA_VSTO_2010.frmIniTab2)
                If form IsNot Nothing Then boxes = {form.txtResultsIni.Text, form.txtResultsExe.Text, form.txtResultsWebExe.Text} : f.Close()
                Return form IsNot Nothing
            End Function)
        Assert.Equal({ini, exe, exe}, boxes)
    End Sub

    <Fact>
    Public Sub RefusedSelectionsShowTheirMessageAndStartNothing()
        Settings("OutputTo=1")
        App.ActiveExplorer().ClearSelection()
        Assert.Equal(New String() {"QAVSTO2010 | No Contact record, EMail or Calendar Appointment have been selected to add into Results.  Please select an Outlook item to QuickAdd."},
            Dialogs(Sub() Home.Press("QuickAddButton")))
        [Select](Of Outlook.TaskItem)(Outlook.OlDefaultFolders.olFolderTasks, Sub(t) t.Subject = "Call back")
        Assert.Equal(New String() {"QAVSTO2010 | Results QuickAdd does not currently import Tasks into Results.  Please select an Appointment to Import into Results."},
            Dialogs(Sub() Home.Press("QuickAddButton")))
        ' The web output takes no calendar items.
        [Select](Of Outlook.AppointmentItem)(Outlook.OlDefaultFolders.olFolderCalendar, Sub(a) a.Subject = "Lunch")
        Assert.Equal(New String() {"QAVSTO2010 | ElriVia does not yet support Calendar transfer"}, Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.False(File.Exists(Xml))
        Assert.False(File.Exists(Args))

        Settings("ResExeFile=" & Win & "\missing\Results.Exe")
        Dim shown = Dialogs(Sub() Home.Press("QuickAddButton"))
        Assert.Single(shown)
        Assert.Contains("Can't find Results executable.  Please check your QuickAdd Configuration: " & Win & "\missing\Results.Exe", shown(0))
        Assert.Equal("AddCalAppointment", Value(File.ReadAllText(Xml), "DoWhat"))
    End Sub

    <Fact>
    Public Sub CancelledConfirmationWritesNothingAndOwnMailIsOutgoing()
        Settings("Confirm=0")
        [Select](Of Outlook.MailItem)(Outlook.OlDefaultFolders.olFolderInbox,
            Sub(m)
                m.Subject = "Hi" : m.SenderEmailAddress = "ann@example.com"
            End Sub)
        Dim asked = New List(Of String)()
        Dialogs(Sub() Home.Press("QuickAddButton"),
            Function(f)
                asked.Add(f.Text) : f.DialogResult = DialogResult.Cancel : f.Close() : Return True
            End Function)
        Assert.Equal(New String() {"Results -- QuickAdd Confirmation"}, asked)
        Assert.False(File.Exists(Xml))
        Assert.False(File.Exists(Args))

        ' A mail from one of the user's own addresses is outgoing: From is its first recipient.
        Settings()
        [Select](Of Outlook.MailItem)(Outlook.OlDefaultFolders.olFolderInbox,
            Sub(m)
                m.Subject = "Offer" : m.SenderEmailAddress = "me@example.com" : Dim sent = DateTime.Now : m.SentOn = sent : m.ReceivedTime = sent : m.Recipients.Add("Dan <dan@example.com>")
            End Sub)
        Assert.Empty(Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.Equal(CommandLine, Started())
        Assert.Equal("EMailOutActivity", Value(File.ReadAllText(Xml), "DoWhat"))
        Assert.Equal("dan@example.com", Value(File.ReadAllText(Xml), "From"))
    End Sub

    <Fact>
    Public Sub ASettingLongerThan199CharactersIsReadWhole()
        Dim service = "http://127.0.0.1:8080/" & New String("q"c, 230) & "/ResultsQuickAdd.asmx"
        Settings("WebService=" & service)
        [Select](Of Outlook.MailItem)(Outlook.OlDefaultFolders.olFolderInbox,
            Sub(m)
                m.Subject = "Hi" : m.SenderEmailAddress = "ann@example.com" : Dim sent = DateTime.Now : m.SentOn = sent : m.ReceivedTime = sent
            End Sub)
        Assert.Empty(Dialogs(Sub() Home.Press("QuickAddButton")))
        Assert.Equal(CommandLine, Started())
        Assert.Equal(service, Value(File.ReadAllText(Xml), "WebService"))
    End Sub

    <Fact>
    Public Sub ConflictingSettingsAreNotSaved()
        Settings()
        Dim busy As Boolean = False
        Dim shown = Dialogs(Sub() Home.Press("ConfigButton"),
            Function(f)
                If Not (TypeOf f Is QA_VSTO_2010.frmIniTab2) Then Return False
                Dim form = DirectCast(f, QA_VSTO_2010.frmIniTab2)
                If busy Then Return True
                busy = True
                form._opbNoActivity_0.Checked = True
                form._opbSaveMsg_1.Checked = True
                Click(form.cmdSave)
                form.Close()
                Return True
            End Function)
        Assert.Equal(New String() {"QuickAdd entry validation | Please answer either Yes to 'Create a Document', or No to 'Do Not create an Activity'"}, shown)
        Assert.False(File.Exists(SharedIni))
        Assert.True(File.Exists(UserIni))
    End Sub
End Class
