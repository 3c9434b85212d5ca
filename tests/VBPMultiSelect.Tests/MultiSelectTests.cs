using System;
using System.Linq;
using System.Windows.Forms;
using VBP_MultiSelect;
using Xunit;

// The dual-list picker on a shown form, driven through its own buttons.
public class MultiSelectTests
{
    static ctlMultiSelect Shown(out Form form)
    {
        var ctl = new ctlMultiSelect { ShowSortButtons = true }; // as the host form sets it
        form = new Form();
        form.Controls.Add(ctl);
        form.Show();
        return ctl;
    }

    static void Click(ctlMultiSelect ctl, string button) => ((Button)ctl.Controls[button]).PerformClick();

    static void Select(ctlMultiSelect ctl, string list, params int[] indexes)
    {
        var lv = (ListView)ctl.Controls[list];
        foreach (ListViewItem item in lv.Items) item.Selected = indexes.Contains(item.Index);
    }

    static string Right(ctlMultiSelect ctl) =>
        string.Join(",", Enumerable.Range(1, Convert.ToInt32(ctl.RightListCount)).Select(i => ctl.get_RightList(i)));

    [Fact]
    public void ButtonsMoveEntriesBetweenAndWithinTheListsRaisingChange()
    {
        var ctl = Shown(out var form);
        int changes = 0;
        ctl.Change += () => changes++;
        foreach (var s in new[] { "A", "B", "C", "D" }) ctl.AddItemLeftBox(s, -1, s.ToLower());

        Select(ctl, "lstLeft", 1, 3);
        Click(ctl, "cmdAdd");
        Assert.Equal("B,D", Right(ctl));
        Assert.Equal("d", ctl.get_RightItemData(2));
        Click(ctl, "cmdAddAll");
        Assert.Equal("B,D,A,C", Right(ctl));
        Assert.Equal(0, Convert.ToInt32(ctl.LeftListCount));

        Select(ctl, "lstRight", 2);
        Click(ctl, "cmdMoveUp");
        Assert.Equal("B,A,D,C", Right(ctl));
        Click(ctl, "cmdMoveDown");
        Assert.Equal("B,D,A,C", Right(ctl));
        Click(ctl, "cmdMoveTop");
        Assert.Equal("A,B,D,C", Right(ctl));
        Click(ctl, "cmdMoveBottom");
        Assert.Equal("B,D,C,A", Right(ctl));

        Select(ctl, "lstRight", 0);
        Click(ctl, "cmdRemove");
        Assert.Equal("D,C,A", Right(ctl));
        Assert.Equal("B", ctl.get_LeftList(1));
        Click(ctl, "cmdRemoveAll");
        Assert.Equal(0, Convert.ToInt32(ctl.RightListCount));
        Assert.Equal(4, Convert.ToInt32(ctl.LeftListCount));
        Assert.Equal(8, changes);
        form.Close();
    }

    [Fact]
    public void MovesNeedASelectionAndTheLastEntryStays()
    {
        var ctl = Shown(out var form);
        int changes = 0;
        ctl.Change += () => changes++;
        ctl.AddItemRightBox("X");
        ctl.AddItemRightBox("Y");
        Click(ctl, "cmdMoveUp");
        Click(ctl, "cmdMoveTop");
        Assert.Equal(0, changes);
        Select(ctl, "lstRight", 1);
        Click(ctl, "cmdMoveDown");
        Assert.Equal("X,Y", Right(ctl));
        Assert.Equal(1, changes);
        form.Close();
    }

    [Fact]
    public void EntryTextIsSplitIntoColumnsUpToCols()
    {
        var ctl = Shown(out var form);
        ctl.Cols = 2;
        ctl.AddItemLeftBox("A|B|C");
        ctl.AddItemLeftBox("solo");
        ctl.LeftListCol = 2;
        Assert.Equal("B", ctl.get_LeftList(1));
        var lv = (ListView)ctl.Controls["lstLeft"];
        Assert.Equal(2, lv.Items[0].SubItems.Count);
        Assert.Equal(1, lv.Items[1].SubItems.Count);
        form.Close();
    }
}
