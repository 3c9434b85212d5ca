Imports System
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports VBP_Controls
Imports Xunit

Public Class ControlsTests
    <Fact>
    Public Sub MaskedTextBoxTakesMaskCharactersPadsWithFillCharAndCasesText()
        Dim t = New ctlTextBox()
        t.UseFillChar = True
        t.Mask = "##-UU"
        Dim plain = New ctlTextBox With {.FocusSelect = True, .CaseStyle = ctlTextBox.CaseStyleType.ProperCase}
        Using UI.Host(t, plain)
            Dim box = UI.Get(Of TextBox)(t, "txtTextBox")
            box.Focus()
            Application.DoEvents()
            Assert.Equal("__-__", t.TextRaw)
            t.SelStart = 0
            UI.Type(box, "1x2ab")
            Assert.Equal("12-AB", t.TextRaw)
            Assert.Equal(5, t.MaxLength)
            t.SelStart = 3 : t.SelLength = 2
            UI.Type(box, Chr(8))
            Assert.Equal("12-__", t.TextRaw)
            Assert.Equal(3, t.SelStart)

            plain.Text = "bill of sale"
            Assert.Equal("Bill of Sale", plain.Text)
            UI.Get(Of TextBox)(plain, "txtTextBox").Focus()
            Application.DoEvents()
            Assert.Equal(0, plain.SelStart)
            Assert.Equal(12, plain.SelLength)
        End Using
    End Sub

    <Fact>
    Public Sub UnmaskedBoxWithFillCharStopsAtMaxLength()
        Dim t = New ctlTextBox With {.UseFillChar = True, .MaxLength = 4}
        Using UI.Host(t)
            Dim box = UI.Get(Of TextBox)(t, "txtTextBox")
            box.Focus()
            Application.DoEvents()
            t.SelStart = 0
            UI.Type(box, "ab")
            Assert.Equal("ab__", t.TextRaw)
            Assert.Equal("ab", t.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FillCharTextBoxPadsTypedTextToMaxLength()
        Dim t = New clsTextBox With {.UseFillChar = True, .MaxLength = 4}
        Using UI.Host(t)
            t.Focus()
            Application.DoEvents()
            t.SelStart = 0
            UI.Type(t, "ab")
            Assert.Equal("ab__", t.TextRaw)
            Assert.Equal(2, t.SelStart)
        End Using
    End Sub

    <Fact>
    Public Sub MaskedFillCharTextBoxBackspaceBlanksTheSelectionOnly()
        Dim t = New clsTextBox With {.UseFillChar = True, .Mask = "##-##"}
        Using UI.Host(t)
            t.Focus()
            Application.DoEvents()
            t.SelStart = 0
            UI.Type(t, "1234")
            Assert.Equal("12-34", t.TextRaw)
            t.SelStart = 3 : t.SelLength = 2
            UI.Type(t, Chr(8))
            Assert.Equal("12-__", t.TextRaw)
            UI.Type(t, "m-")
            Assert.Equal("12--_", t.TextRaw)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleBoxKeepsEveryTypedDigit()
        Dim d = New clsDoubleBox()
        Using UI.Host(d)
            d.Focus()
            d.SelectAll()
            UI.Keys(d, "12x.5")
            Assert.Equal("12.5", d.Text)
            Assert.Equal(12.5, d.Value)
        End Using
    End Sub

    <Fact>
    Public Sub DateBoxTakesTypedDateSpinsAndDropsDown()
        Dim d = New ctlDateBox With {.ShowCentury = True}
        Using UI.Host(d)
            Dim inner = UI.Get(Of ctlTextBox)(d, "txtTextBox")
            Dim box = UI.Get(Of TextBox)(inner, "txtTextBox")
            box.Focus()
            Application.DoEvents()
            UI.Type(box, "12252023")
            Assert.Equal(New DateTime(2023, 12, 25), d.Value)

            inner.SelStart = 0
            UI.Key(box, Keys.Up)   ' month 12 steps round to 01
            Assert.Equal(New DateTime(2023, 1, 25), d.Value)

            UI.Get(Of DateTimePicker)(d, "cmdDropDown").Value = New DateTime(2020, 2, 29)
            Assert.Equal("02/29/2020", d.Text)

            d.Value = New DateTime()
            Assert.Equal(New DateTime(), d.Value)
            d.Text = "no date"
            Assert.Equal(New DateTime(), d.Value)
        End Using
    End Sub

    <Fact>
    Public Sub DateBoxKeepsATimeInTwentyFourHourFormat()
        Dim d = New ctlDateBox With {.ShowCentury = True, .ShowTime = True, .HourFormat = ctlDateBox.HourFormatType.Format24Hour, .UseAMPM = False}
        Using UI.Host(d)
            d.Value = New DateTime(2023, 12, 25, 14, 30, 0)
            Assert.Equal(New DateTime(2023, 12, 25, 14, 30, 0), d.Value)
        End Using
    End Sub

    <Fact>
    Public Sub DateBoxPutsTheDayFirstWhereTheLocaleDoes()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Dim d = New ctlDateBox With {.ShowCentury = True}
            d.Value = New DateTime(2023, 12, 25)
            Assert.Equal("25/12/2023", d.Text)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub NumericBoxSpinsByStepAndStopsAtMaxValue()
        Dim n = New ctlDoubleBox With {.Spin = clsControls.SpinType.Right_Spin, .SpinChange = 2.5, .MinValue = 1, .MaxValue = 6}
        Using UI.Host(n)
            Dim spin = UI.Get(Of NumericUpDown)(n, "txtNumericBox")
            Assert.True(spin.Visible)
            spin.UpButton()
            Assert.Equal(2.5, n.Value)
            spin.UpButton() : spin.UpButton()
            Assert.Equal(6, n.Value)

            n.Spin = clsControls.SpinType.No_Spin
            Assert.True(UI.Get(Of TextBox)(n, "txtTextBox").Visible)
            n.Text = "3.25"
            n.Text = "abc"
            Assert.Equal(3.25, n.Value)
        End Using
    End Sub

    <Fact>
    Public Sub MemoKeepsPlainTextOrRtfAndAlignsFromItsBar()
        Dim m = New ctlMemo()
        Using UI.Host(m)
            m.Text = "hello"
            Assert.Equal("hello", m.Text)
            m.UseRTF = True
            Dim rtf = m.Text
            Assert.StartsWith("{\rtf", rtf)
            m.Text = ""
            m.Text = rtf
            Assert.Equal("hello", UI.Get(Of RichTextBox)(m, "rtfMemo").Text.TrimEnd())
            UI.Get(Of ToolStripButton)(m, "cmdCenterAlign").PerformClick()
            Assert.Equal(HorizontalAlignment.Center, UI.Get(Of RichTextBox)(m, "rtfMemo").SelectionAlignment)
        End Using
    End Sub

    Private Shared Function Colours() As ctlComboBox
        Dim c = New ctlComboBox()
        c.Clear()
        c.ColDelim = "|"
        c.Cols = 2
        c.AddItem("Red|R")
        c.AddItem("Green|G")
        c.AddItem("Blue|B")
        c.ValueCol = 1
        Return c
    End Function

    <Fact>
    Public Sub ComboHoldsRowsBindsTheValueColumnAndShowsTheFirstInLookupMode()
        Dim c = Colours()
        Using UI.Host(c)
            Assert.Equal(3, c.ListCount)
            Assert.Equal("B", c.List(2))
            c.Value(False) = "G"
            Assert.Equal(1, c.ListIndex)
            Assert.Equal("Green", c.ColText(0))

            c.FromLookup = True
            c.Value(False) = "B"
            Assert.Equal("B", c.Value(False))
            Assert.Equal("Blue", c.Text(True))
            c.Value(True) = "Red"
            Assert.Equal("R", c.Value(False))
        End Using
    End Sub

    <Fact>
    Public Sub ComboWithoutAMatchKeepsTheTextAndNoRow()
        Dim c = Colours()
        Using UI.Host(c)
            c.Value(False) = "G"
            c.Value(False) = "X"
            Assert.Equal(-1, c.ListIndex)
            Assert.Equal("", c.ColText(0))
            c.ListIndex = 7
            Assert.Equal(-1, c.ListIndex)
        End Using
    End Sub

    <Fact>
    Public Sub EventsCarryTheControlsUniqueID()
        Dim seen = New System.Collections.Generic.List(Of Object)()
        Dim t = New ctlTextBox With {.UniqueID = "txt"}
        Dim n = New ctlDoubleBox With {.UniqueID = 2, .Spin = clsControls.SpinType.Left_Spin}
        Dim m = New ctlMemo With {.UniqueID = 3.5}
        Dim c = Colours()
        c.UniqueID = "cbo"
        Using UI.Host(t, n, m, c)
            AddHandler t.Change, Sub(id) seen.Add(id)
            AddHandler n.Change, Sub(id) seen.Add(id)
            AddHandler m.Change, Sub(id) seen.Add(id)
            AddHandler c.DropDownChange, Sub(id) seen.Add(id)
            t.Text = "a"
            UI.Get(Of NumericUpDown)(n, "txtNumericBox").UpButton()
            m.Text = "b"
            c.ListIndex = 0
        End Using
        Assert.Equal(New Object() {"txt", 2, 3.5, "cbo"}, System.Linq.Enumerable.Distinct(seen))
    End Sub
End Class
