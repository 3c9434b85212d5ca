Imports System.Windows.Forms
Imports Results
Imports Xunit

' Help > Product Activation... behind the licence check: the stand-in licence file accepts no key, so the licence stays a demo.
Public Class ActivationTests
    <Fact>
    Public Sub Product_activation_shows_the_codes_and_refuses_made_up_keys()
        Dim main = Desk.Start()
        Dim got As New List(Of String)
        Try
            Desk.Run(Sub() main.Show())
            Dim ribbon = main.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of MenuStrip)()).Single()
            Dim tab = ribbon.Items.OfType(Of ToolStripMenuItem)().Single(Function(t) t.Text = "Help")
            Dim item = tab.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Product Activation...")
            Desk.Seen.Clear()
            Desk.Run(AddressOf item.PerformClick, Function(f)
                Dim a = TryCast(f, ActivationForm)
                If a Is Nothing OrElse got.Count > 0 Then Return a IsNot Nothing
                Dim pages = Function() String.Join(",", a.SSTab_Activation.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
                got.AddRange({pages(), a.lblCodeEntry.Text})
                a.BeginInvoke(New Action(Sub()
                    Try
                        a.cmdGetCode2.PerformClick()
                        got.Add(a.lblComputerID.Text)
                        a.cmdValidRegKey.PerformClick()
                        a.txtRegKey1.Controls.OfType(Of TextBox)().Single().Text = "48213"
                        a.txtRegKey2.Controls.OfType(Of TextBox)().Single().Text = "907"
                        a.cmdValidRegKey.PerformClick()
                        got.AddRange({pages(), a.cmdOK.Text})
                        Dim closing = False
                        AddHandler a.FormClosing, Sub() closing = True
                        a.cmdOK.PerformClick()
                        got.Add(closing.ToString())
                    Finally
                        a.Close()
                    End Try
                End Sub))
                Return True
            End Function)
            Assert.Equal({"Phone Activation", Str(Program.LFileMain.TCSessionCode), Str(Program.LFileMain.CPCompNo), "Phone Activation", "Close", "True"}, got)
            Assert.True(Program.Sys.LIC_IsDemo)
            ' The one message is Reg Key 1's: the made-up keys and Close show none.
            Dim others = Desk.Seen.Where(Function(s) Not s.StartsWith("ActivationForm")).ToList()
            Assert.True(others.Count = 1 AndAlso others(0).Contains("Please Enter a Valid Reg Key 1!"), String.Join("; ", Desk.Seen))
        Finally
            DataCentreTests.Close(main)
        End Try
    End Sub
End Class
