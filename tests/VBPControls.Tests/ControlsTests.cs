using System;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using VBP_Controls;
using Xunit;

public class ControlsTests
{
    [Fact]
    public void MaskedTextBoxTakesMaskCharactersPadsWithFillCharAndCasesText()
    {
        var t = new ctlTextBox();
        t.UseFillChar = true;
        t.Mask = "##-UU";
        var plain = new ctlTextBox { FocusSelect = true, CaseStyle = ctlTextBox.CaseStyleType.ProperCase };
        using (UI.Host(t, plain))
        {
            var box = UI.Get<TextBox>(t, "txtTextBox");
            box.Focus();
            Application.DoEvents();
            Assert.Equal("__-__", t.TextRaw);
            t.SelStart = 0;
            UI.Type(box, "1x2ab");
            Assert.Equal("12-AB", t.TextRaw);
            Assert.Equal(5, t.MaxLength);

            plain.Text = "bill of sale";
            Assert.Equal("Bill of Sale", plain.Text);
            UI.Get<TextBox>(plain, "txtTextBox").Focus();
            Application.DoEvents();
            Assert.Equal(0, plain.SelStart);
            Assert.Equal(12, plain.SelLength);
        }
    }

    [Fact]
    public void UnmaskedBoxWithFillCharStopsAtMaxLength()
    {
        var t = new ctlTextBox { UseFillChar = true, MaxLength = 4 };
        using (UI.Host(t))
        {
            var box = UI.Get<TextBox>(t, "txtTextBox");
            box.Focus();
            Application.DoEvents();
            t.SelStart = 0;
            UI.Type(box, "ab");
            Assert.Equal("ab__", t.TextRaw);
            Assert.Equal("ab", t.Text);
        }
    }

    [Fact]
    public void FillCharTextBoxPadsTypedTextToMaxLength()
    {
        var t = new clsTextBox { UseFillChar = true, MaxLength = 4 };
        using (UI.Host(t))
        {
            t.Focus();
            Application.DoEvents();
            t.SelStart = 0;
            UI.Type(t, "ab");
            Assert.Equal("ab__", t.TextRaw);
            Assert.Equal(2, t.SelStart);
        }
    }

    [Fact]
    public void DateBoxTakesTypedDateSpinsAndDropsDown()
    {
        var d = new ctlDateBox { ShowCentury = true };
        using (UI.Host(d))
        {
            var inner = UI.Get<ctlTextBox>(d, "txtTextBox");
            var box = UI.Get<TextBox>(inner, "txtTextBox");
            box.Focus();
            Application.DoEvents();
            UI.Type(box, "12252023");
            Assert.Equal(new DateTime(2023, 12, 25), d.Value);

            inner.SelStart = 0;
            UI.Key(box, Keys.Up);   // month 12 steps round to 01
            Assert.Equal(new DateTime(2023, 1, 25), d.Value);

            UI.Get<DateTimePicker>(d, "cmdDropDown").Value = new DateTime(2020, 2, 29);
            Assert.Equal("02/29/2020", d.Text);

            d.Value = new DateTime();
            Assert.Equal(new DateTime(), d.Value);
            d.Text = "no date";
            Assert.Equal(new DateTime(), d.Value);
        }
    }

    [Fact]
    public void DateBoxPutsTheDayFirstWhereTheLocaleDoes()
    {
        var culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("en-GB");
        try
        {
            var d = new ctlDateBox { ShowCentury = true };
            d.Value = new DateTime(2023, 12, 25);
            Assert.Equal("25/12/2023", d.Text);
        }
        finally { Thread.CurrentThread.CurrentCulture = culture; }
    }

    [Fact]
    public void NumericBoxSpinsByStepAndStopsAtMaxValue()
    {
        var n = new ctlDoubleBox { Spin = clsControls.SpinType.Right_Spin, SpinChange = 2.5, MinValue = 1, MaxValue = 6 };
        using (UI.Host(n))
        {
            var spin = UI.Get<NumericUpDown>(n, "txtNumericBox");
            Assert.True(spin.Visible);
            spin.UpButton();
            Assert.Equal(2.5, n.Value);
            spin.UpButton(); spin.UpButton();
            Assert.Equal(6, n.Value);

            n.Spin = clsControls.SpinType.No_Spin;
            Assert.True(UI.Get<TextBox>(n, "txtTextBox").Visible);
            n.Text = "3.25";
            n.Text = "abc";
            Assert.Equal(3.25, n.Value);
        }
    }

    [Fact]
    public void MemoKeepsPlainTextOrRtfAndAlignsFromItsBar()
    {
        var m = new ctlMemo();
        using (UI.Host(m))
        {
            m.Text = "hello";
            Assert.Equal("hello", m.Text);
            m.UseRTF = true;
            var rtf = m.Text;
            Assert.StartsWith("{\\rtf", rtf);
            m.Text = "";
            m.Text = rtf;
            Assert.Equal("hello", UI.Get<RichTextBox>(m, "rtfMemo").Text.TrimEnd());
            UI.Get<ToolStripButton>(m, "cmdCenterAlign").PerformClick();
            Assert.Equal(HorizontalAlignment.Center, UI.Get<RichTextBox>(m, "rtfMemo").SelectionAlignment);
        }
    }

    static ctlComboBox Colours()
    {
        var c = new ctlComboBox();
        c.Clear();
        c.ColDelim = "|";
        c.Cols = 2;
        c.AddItem("Red|R");
        c.AddItem("Green|G");
        c.AddItem("Blue|B");
        c.ValueCol = 1;
        return c;
    }

    [Fact]
    public void ComboHoldsRowsBindsTheValueColumnAndShowsTheFirstInLookupMode()
    {
        var c = Colours();
        using (UI.Host(c))
        {
            Assert.Equal(3, c.ListCount);
            Assert.Equal("B", c.List(2));
            c.set_Value(false, "G");
            Assert.Equal(1, c.ListIndex);
            Assert.Equal("Green", c.ColText(0));

            c.FromLookup = true;
            c.set_Value(false, "B");
            Assert.Equal("B", c.get_Value(false));
            Assert.Equal("Blue", c.get_Text(true));
            c.set_Value(true, "Red");
            Assert.Equal("R", c.get_Value(false));
        }
    }

    [Fact]
    public void ComboWithoutAMatchKeepsTheTextAndNoRow()
    {
        var c = Colours();
        using (UI.Host(c))
        {
            c.set_Value(false, "G");
            c.set_Value(false, "X");
            Assert.Equal(-1, c.ListIndex);
            Assert.Equal("", c.ColText(0));
            c.ListIndex = 7;
            Assert.Equal(-1, c.ListIndex);
        }
    }

    [Fact]
    public void EventsCarryTheControlsUniqueID()
    {
        var seen = new System.Collections.Generic.List<object>();
        var t = new ctlTextBox { UniqueID = "txt" };
        var n = new ctlDoubleBox { UniqueID = 2, Spin = clsControls.SpinType.Left_Spin };
        var m = new ctlMemo { UniqueID = 3.5 };
        var c = Colours();
        c.UniqueID = "cbo";
        using (UI.Host(t, n, m, c))
        {
            t.Change += id => seen.Add(id);
            n.Change += id => seen.Add(id);
            m.Change += id => seen.Add(id);
            c.DropDownChange += id => seen.Add(id);
            t.Text = "a";
            UI.Get<NumericUpDown>(n, "txtNumericBox").UpButton();
            m.Text = "b";
            c.ListIndex = 0;
        }
        Assert.Equal(new object[] { "txt", 2, 3.5, "cbo" }, System.Linq.Enumerable.Distinct(seen));
    }
}
