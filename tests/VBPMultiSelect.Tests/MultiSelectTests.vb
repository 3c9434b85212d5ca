Imports System
Imports System.Linq
Imports System.Windows.Forms
Imports VBP_MultiSelect
Imports Xunit

' The dual-list picker on a shown form, driven through its own buttons.
Public Class MultiSelectTests
    Private Shared Function Shown(ByRef form As Form) As ctlMultiSelect
        Dim ctl = New ctlMultiSelect With {.ShowSortButtons = True} ' as the host form sets it
        form = New Form()
        form.Controls.Add(ctl)
        form.Show()
        Return ctl
    End Function

    Private Shared Sub Click(ctl As ctlMultiSelect, button As String)
        DirectCast(ctl.Controls(button), Button).PerformClick()
    End Sub

    Private Shared Sub [Select](ctl As ctlMultiSelect, list As String, ParamArray indexes As Integer())
        Dim lv = DirectCast(ctl.Controls(list), ListView)
        For Each item As ListViewItem In lv.Items : item.Selected = indexes.Contains(item.Index) : Next
    End Sub

    Private Shared Function Right(ctl As ctlMultiSelect) As String
        Return String.Join(",", Enumerable.Range(1, Convert.ToInt32(ctl.RightListCount)).Select(Function(i) ctl.RightList(i)))
    End Function

    <Fact>
    Public Sub ButtonsMoveEntriesBetweenAndWithinTheListsRaisingChange()
        Dim form As Form = Nothing
        Dim ctl = Shown(form)
        Dim changes As Integer = 0
        AddHandler ctl.Change, Sub() changes += 1
        For Each s In {"A", "B", "C", "D"} : ctl.AddItemLeftBox(s, -1, s.ToLower()) : Next

        [Select](ctl, "lstLeft", 1, 3)
        Click(ctl, "cmdAdd")
        Assert.Equal("B,D", Right(ctl))
        Assert.Equal("d", ctl.RightItemData(2))
        Click(ctl, "cmdAddAll")
        Assert.Equal("B,D,A,C", Right(ctl))
        Assert.Equal(0, Convert.ToInt32(ctl.LeftListCount))

        [Select](ctl, "lstRight", 2)
        Click(ctl, "cmdMoveUp")
        Assert.Equal("B,A,D,C", Right(ctl))
        Click(ctl, "cmdMoveDown")
        Assert.Equal("B,D,A,C", Right(ctl))
        Click(ctl, "cmdMoveTop")
        Assert.Equal("A,B,D,C", Right(ctl))
        Click(ctl, "cmdMoveBottom")
        Assert.Equal("B,D,C,A", Right(ctl))

        [Select](ctl, "lstRight", 0)
        Click(ctl, "cmdRemove")
        Assert.Equal("D,C,A", Right(ctl))
        Assert.Equal("B", ctl.LeftList(1))
        Click(ctl, "cmdRemoveAll")
        Assert.Equal(0, Convert.ToInt32(ctl.RightListCount))
        Assert.Equal(4, Convert.ToInt32(ctl.LeftListCount))
        Assert.Equal(8, changes)
        form.Close()
    End Sub

    <Fact>
    Public Sub MovesNeedASelectionAndTheLastEntryStays()
        Dim form As Form = Nothing
        Dim ctl = Shown(form)
        Dim changes As Integer = 0
        AddHandler ctl.Change, Sub() changes += 1
        ctl.AddItemRightBox("X")
        ctl.AddItemRightBox("Y")
        Click(ctl, "cmdMoveUp")
        Click(ctl, "cmdMoveTop")
        Assert.Equal(0, changes)
        [Select](ctl, "lstRight", 1)
        Click(ctl, "cmdMoveDown")
        Assert.Equal("X,Y", Right(ctl))
        Assert.Equal(1, changes)
        form.Close()
    End Sub

    <Fact>
    Public Sub EntryTextIsSplitIntoColumnsUpToCols()
        Dim form As Form = Nothing
        Dim ctl = Shown(form)
        ctl.Cols = 2
        ctl.AddItemLeftBox("A|B|C")
        ctl.AddItemLeftBox("solo")
        ctl.LeftListCol = 2
        Assert.Equal("B", ctl.LeftList(1))
        Dim lv = DirectCast(ctl.Controls("lstLeft"), ListView)
        Assert.Equal(2, lv.Items(0).SubItems.Count)
        Assert.Equal(1, lv.Items(1).SubItems.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub MovedEntriesKeepTheirColumns()
        Dim form As Form = Nothing
        Dim ctl = Shown(form)
        ctl.Cols = 2
        ctl.AddItemLeftBox("A|1")
        ctl.AddItemLeftBox("B|2")
        ctl.LeftListCol = 2
        ctl.RightListCol = 2
        [Select](ctl, "lstLeft", 1)
        Click(ctl, "cmdAdd")
        Assert.Equal("2", ctl.RightList(1))
        [Select](ctl, "lstRight", 0)
        Click(ctl, "cmdRemove")
        Assert.Equal("1,2", String.Join(",", ctl.LeftList(1), ctl.LeftList(2)))
        form.Close()
    End Sub
End Class
