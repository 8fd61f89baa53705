Imports System.Reflection
Imports C1.Win.C1TrueDBGrid
Imports Xunit

''' <summary>Each job of Form1, driven through its controls as a user drives them.</summary>
Public Class Form1Tests

    ' A click on row (or on the header, for -1) of a grid, as the mouse gives it.
    Private Shared Sub ClickRow(grid As C1TrueDBGrid, row As Integer)
        ' The stub grid's only child is its DataGridView, so mouse input goes to that control. The
        ' stub forwards its MouseDown to the grid that the form listens on.
        Dim view = CType(grid.Controls(0), DataGridView)
        ' For -1 the press lands 3 pixels into the column header band, which RowContaining reports
        ' as -1. Otherwise it lands 3 pixels below the row's top edge, so the row must be on
        ' screen, because an undisplayed row gives an empty rectangle.
        Dim y = If(row < 0, 3, view.GetRowDisplayRectangle(row, False).Top + 3)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 80, y, 0)
        ' OnMouseDown and OnMouseUp are protected, so they are reached through reflection. The
        ' call dispatches to DataGridView's overrides, which do the grid's own hit testing as a
        ' real press and release would.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view, {press})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view, {press})
    End Sub

    Private Shared Sub ClickHeader(grid As C1TrueDBGrid, column As Integer)
        Dim view = CType(grid.Controls(0), DataGridView)
        ' Row -1 at offsets 3,3 marks a click inside the header cell of the column. The stub sorts
        ' on ColumnHeaderMouseClick, and a second click on the same column reverses the order.
        Dim click As New DataGridViewCellMouseEventArgs(column, -1, 3, 3, New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view, {click})
    End Sub

    Private Shared Sub Tick(form As Form1, ParamArray fields As String())
        ' Clicking the button rebuilds the drop-down's CheckedListBox from the items' Selected
        ' flags, so it must come before the list is read.
        form.C1MultiSelect1.PerformClick()
        Dim list = CType(CType(form.C1MultiSelect1.ContextMenuStrip.Items(0), ToolStripControlHost).Control, CheckedListBox)
        For Each field In fields
            ' A field that is not in the list gives -1, and SetItemChecked then throws, so only
            ' fields the multi-select offers may be passed.
            Dim index = list.Items.IndexOf(field)
            ' Each call flips the tick and raises ItemCheck, so the stub updates the item and
            ' raises SelectionChanged. Ticking UNIT, VALUE and then UNIT again leaves only VALUE,
            ' as TickedFieldsSelectOutputColumns checks.
            list.SetItemChecked(index, Not list.GetItemChecked(index))
        Next
    End Sub

    ' The SN and COUNTRY of the output rows that are shown.
    Private Shared Function Shown(form As Form1) As String()
        Dim grid = form.C1TrueDBGrid3
        ' RowCount counts only the rows left by the column filters, and the Visible test then
        ' drops the rows the form hides. Each kept row reads as its SN, a space and its COUNTRY,
        ' such as "0101 France".
        Return Enumerable.Range(0, grid.RowCount).Where(Function(i) grid.Splits(0).Rows(i).Visible) _
            .Select(Function(i) $"{grid(i, "SN")} {grid(i, "COUNTRY")}").ToArray()
    End Function

    Private Shared Function Search(form As Form1, allAvailable As Boolean, chapters As Integer(), nations As Integer()) As String()
        ' Both buttons are set, so the mode does not depend on which one was checked before.
        form.RadioButton1.Checked = allAvailable
        form.RadioButton2.Checked = Not allAvailable
        ' Clicks toggle, so a row picked in an earlier call is unpicked if it is clicked again.
        ' Callers rely on this to clear earlier picks.
        For Each row In chapters
            ClickRow(form.C1TrueDBGrid1, row)
        Next
        For Each row In nations
            ClickRow(form.C1TrueDBGrid2, row)
        Next
        form.Button1.PerformClick()
        Return Shown(form)
    End Function

    <Fact>
    Public Sub StartFillsTheGridsFromTheDataFiles()
        Using form As New Form1
            form.Show()
            ' Three chapters, four nations, nine output rows and four rows in DBGrid1 are present
            ' before any search.
            Assert.Equal(3, form.C1TrueDBGrid1.RowCount)
            Assert.Equal(4, form.C1TrueDBGrid2.RowCount)
            Assert.Equal(9, form.C1TrueDBGrid3.RowCount)
            Assert.Equal(4, form.DBGrid1.RowCount)
            Assert.Equal("France", form.C1TrueDBGrid2.Columns("COUNTRY").CellText(1))
            Dim columns = form.C1TrueDBGrid2.Splits(0).DisplayColumns
            ' Of the nations grid's four columns, only the third is shown.
            Assert.Equal({False, False, True, False}, columns.Select(Function(c) c.Visible).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClicksToggleRowsWithoutCtrlAndTheHeaderChangesNothing()
        Using form As New Form1
            form.Show()
            For Each grid In {form.C1TrueDBGrid1, form.C1TrueDBGrid2, form.DBGrid1}
                ' The clicks on rows 0, 2, 1 and 0 leave row 0 off and rows 2 and 1 on, and the
                ' header click at -1 is ignored. That leaves {2, 1} in the order they were picked.
                ' The DataGridView itself keeps no selected cells, so only SelectedRows marks
                ' them.
                ClickRow(grid, 0)
                ClickRow(grid, 2)
                ClickRow(grid, 1)
                ClickRow(grid, 0)
                ClickRow(grid, -1)
                Assert.Equal({2, 1}, grid.SelectedRows.ToArray())
                Assert.Equal(0, CType(grid.Controls(0), DataGridView).SelectedCells.Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AllAvailableSearchFiltersByNationsChaptersOrBoth()
        Using form As New Form1
            form.Show()
            Assert.Equal(9, Search(form, True, {}, {}).Length)
            Assert.Equal({"0101 France", "0102 France", "0102 France", "8401 France"}, Search(form, True, {}, {1}))
            ' Nation 1 is still picked from the search above. Clicking it again unpicks it, so the
            ' next search uses chapter 2 alone.
            ClickRow(form.C1TrueDBGrid2, 1)
            Assert.Equal({"8401 France", "8401 Japan"}, Search(form, True, {2}, {}))
            Assert.Equal({"0101 France", "0101 Germany", "0102 France", "0102 France"}, Search(form, True, {2, 0}, {1, 2}))
        End Using
    End Sub

    <Fact>
    Public Sub MatchingSearchKeepsSnsUnderTwoNationsAndOffersTheFields()
        Using form As New Form1
            form.Show()
            Assert.Equal({"0101 France", "0101 Germany", "0201 Germany", "0201 Cote d'Ivoire", "8401 France", "8401 Japan"}, Search(form, False, {}, {}))
            Assert.Equal({"8401 France", "8401 Japan"}, Search(form, False, {2}, {}))
            ' This unpicks chapter 2 from the previous search, leaving only nations 1 and 2 for
            ' the next one.
            ClickRow(form.C1TrueDBGrid1, 2)
            Assert.Equal({"0101 France", "0101 Germany"}, Search(form, False, {}, {1, 2}))
            ' Two rows are shown but six remain in the grid, so the nation pick hides rows rather
            ' than removing them from RowCount.
            Assert.Equal(6, form.C1TrueDBGrid3.RowCount)
            Assert.Equal({"0201 Germany", "0201 Cote d'Ivoire"}, Search(form, False, {1}, {0}))
            Assert.Equal({"SN", "COUNTRY", "UNIT", "VALUE"}, form.C1MultiSelect1.Items.Select(Function(i) i.Value))
        End Using
    End Sub

    <Fact>
    Public Sub TickedFieldsSelectOutputColumns()
        Using form As New Form1
            form.Show()
            Search(form, True, {0}, {})
            Tick(form, "UNIT", "VALUE")
            Assert.Equal({"UNIT", "VALUE"}, form.C1TrueDBGrid3.SelectedCols.Select(Function(c) c.Caption))
            Tick(form, "UNIT")
            Assert.Equal({"VALUE"}, form.C1TrueDBGrid3.SelectedCols.Select(Function(c) c.Caption))
        End Using
    End Sub

    <Fact>
    Public Sub FilterKeepsRepeatedValuesThenTheModesSnRule()
        Using form As New Form1
            form.Show()
            Search(form, False, {}, {0, 1, 2})
            Tick(form, "UNIT")
            form.Button2.PerformClick()
            Assert.Equal({"0101 France", "0101 Germany"}, Shown(form))
            Assert.Equal("6", form.TextBox1.Text)
            Search(form, False, {0}, {0, 1, 2, 3})
            Tick(form, "UNIT")
            form.Button2.PerformClick()
            Assert.Equal("0", form.TextBox1.Text)
        End Using
        ' A fresh form is used, so no picks or ticks carry over from the searches above.
        Using form As New Form1
            form.Show()
            Search(form, True, {0}, {})
            Tick(form, "COUNTRY")
            form.Button2.PerformClick()
            Assert.Equal({"0102 France", "0102 France"}, Shown(form))
            Assert.Equal("3", form.TextBox1.Text)
            Tick(form, "COUNTRY", "VALUE")
            form.Button2.PerformClick()
            Assert.Equal({"0102 France", "0102 France"}, Shown(form))
            Search(form, True, {1, 2}, {})
            Tick(form, "UNIT")
            form.Button2.PerformClick()
            Assert.Equal({"0101 France", "0101 Germany", "0102 France", "0102 France", "8401 France", "8401 Japan"}, Shown(form))
        End Using
    End Sub

    <Fact>
    Public Sub SortReordersAndReappliesTheModesSnRule()
        Using form As New Form1
            form.Show()
            Search(form, True, {0, 1}, {})
            ClickHeader(form.C1TrueDBGrid3, 1)
            ' Sorting on column 1, COUNTRY, ascending by text puts Cote d'Ivoire first. LINQ's
            ' OrderBy is stable, so rows of one country keep their earlier order, as 0101 and then
            ' 0201 do under Germany.
            Assert.Equal("Cote d'Ivoire", form.C1TrueDBGrid3(0, "COUNTRY"))
            Assert.Equal({"0201 Cote d'Ivoire", "0101 France", "0102 France", "0102 France", "0101 Germany", "0201 Germany"}, Shown(form))
            Search(form, False, {}, {1, 2})
            ClickHeader(form.C1TrueDBGrid3, 1)
            Assert.Equal({"0101 France", "0101 Germany"}, Shown(form))
        End Using
    End Sub

    <Fact>
    Public Sub HighlightDrawsRowsMatchingAnotherInThePickedFields()
        Using form As New Form1
            form.Show()
            Dim view = CType(form.C1TrueDBGrid3.Controls(0), DataGridView)
            ' The whole grid is rendered to a bitmap and a pixel is read 2 pixels inside column 0
            ' of the row, so the check sees the back colour the formatting events actually drew.
            ' The row must be on screen, because an undisplayed cell gives an empty rectangle.
            Dim colour = Function(row As Integer)
                             Dim bitmap As New Bitmap(view.Width, view.Height)
                             view.DrawToBitmap(bitmap, New Rectangle(0, 0, view.Width, view.Height))
                             Dim cell = view.GetCellDisplayRectangle(0, row, False)
                             Return bitmap.GetPixel(cell.Left + 2, cell.Top + 2).ToArgb()
                         End Function
            form.Button3.PerformClick()
            ' With nothing picked in DBGrid1, the highlight leaves row 0 in its normal colour.
            Assert.NotEqual(Color.DarkGreen.ToArgb(), colour(0))
            ClickRow(form.DBGrid1, 2)
            form.Button3.PerformClick()
            Assert.Equal(Color.DarkGreen.ToArgb(), colour(0))
            Assert.NotEqual(Color.DarkGreen.ToArgb(), colour(5))
        End Using
    End Sub

End Class
