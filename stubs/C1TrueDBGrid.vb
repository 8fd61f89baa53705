' Stand-in for ComponentOne's C1TrueDBGrid, which no package registry serves here. It is written
' from what Form1 calls, on a Windows Forms DataGridView, and holds only those members.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    Public Class C1TrueDBGrid
        Inherits UserControl
        Implements ISupportInitialize

        Private WithEvents grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Private view As DataView
        Private viewRows As New List(Of DataRowView)
        Private sortColumn As String
        Private sortDescending As Boolean
        Private restoring As Boolean
        Private ownSelection As New List(Of DataGridViewCell)
        Private fetchStyles As Boolean

        Public Event SelChange(sender As Object, e As CancelEventArgs)
        Public Event AfterSort(sender As Object, e As FilterEventArgs)
        Public Event FetchRowStyle(sender As Object, e As FetchRowStyleEventArgs)

        Public Property Caption As String
        Public Property GroupByCaption As String
        ''' <summary>
        ''' Only stored in this stub. The real grid restores its saved column and split layout from
        ''' this string, while setting it here lays nothing out.
        ''' </summary>
        Public Property PropBag As String
        Public Property UseCompatibleTextRendering As Boolean
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
        Public ReadOnly Property Columns As New C1DataColumnCollection
        Public ReadOnly Property Splits As Split() = {New Split}
        Public ReadOnly Property SelectedRows As New SelectedCollection(Of Integer)(grid)
        Public ReadOnly Property SelectedCols As New SelectedCollection(Of C1DataColumn)(grid)

        Public Sub New()
            Controls.Add(grid)
        End Sub

        Public ReadOnly Property FocusedSplit As Split
            Get
                Return Splits(0)
            End Get
        End Property

        ''' <summary>Takes a DataTable or a DataView and shows its rows afresh.</summary>
        Public WriteOnly Property DataSource As Object
            Set(value As Object)
                ' The property is write-only here and takes only a DataTable or DataView; any
                ' other source fails the cast. The real grid's DataSource can be read back and
                ' binds other list sources too.
                view = If(TypeOf value Is DataTable, CType(value, DataTable).DefaultView, CType(value, DataView))
                sortColumn = Nothing
                SelectedRows.Clear()
                SelectedCols.Clear()
                Columns.Clear()
                Splits(0).DisplayColumns.Clear()
                grid.Rows.Clear()
                grid.Columns.Clear()
                For Each dataColumn As DataColumn In view.Table.Columns
                    Dim index = grid.Columns.Add(dataColumn.ColumnName, dataColumn.ColumnName)
                    grid.Columns(index).SortMode = DataGridViewColumnSortMode.Programmatic
                    Columns.Add(New C1DataColumn(Me, dataColumn.ColumnName))
                    Splits(0).DisplayColumns.Add(New C1DisplayColumn(grid.Columns(index)))
                Next
                Rebuild()
            End Set
        End Property

        Public Property FetchRowStyles As Boolean
            Get
                Return fetchStyles
            End Get
            Set(value As Boolean)
                fetchStyles = value
                grid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(row As Integer, column As String) As Object
            Get
                Return Columns(column).CellValue(row)
            End Get
        End Property

        ''' <summary>The rows left once the column filters are applied.</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return viewRows.Count
            End Get
        End Property

        ''' <summary>The row under the height y, or -1 over the headers or below the last row.</summary>
        Public Function RowContaining(y As Integer) As Integer
            Return grid.HitTest(grid.RowHeadersWidth \ 2, y).RowIndex
        End Function

        Friend Function CellValue(row As Integer, column As String) As Object
            Return viewRows(row)(column)
        End Function

        ''' <summary>Lays the bound view's rows out again through the column filters and the sort;
        ''' selected rows follow their records.</summary>
        Friend Sub Rebuild()
            Dim picked = SelectedRows.Select(Function(index) viewRows(index)).ToList()
            viewRows = view.Cast(Of DataRowView).Where(Function(r) Columns.All(Function(c) c.Shows(r))).ToList()
            If sortColumn IsNot Nothing Then
                ' Rows are ordered by the text of their values, so a number column puts 10 before
                ' 9. The real grid sorts through its data source and compares the column's typed
                ' values.
                Dim key As Func(Of DataRowView, String) = Function(r) r(sortColumn).ToString
                viewRows = If(sortDescending, viewRows.OrderByDescending(key), viewRows.OrderBy(key)).ToList()
            End If
            restoring = True
            grid.Rows.Clear()
            For Each r In viewRows
                grid.Rows.Add(r.Row.ItemArray)
            Next
            grid.ClearSelection()
            ownSelection.Clear()
            restoring = False
            Splits(0).Rows = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) New ViewRow(r)).ToList()
            SelectedRows.Clear()
            For Each r In picked.Where(Function(p) viewRows.Contains(p))
                SelectedRows.Add(viewRows.IndexOf(r))
            Next
        End Sub

        Private Sub Grid_SelectionChanged(sender As Object, e As EventArgs) Handles grid.SelectionChanged
            If restoring Then Return
            Dim args As New CancelEventArgs
            RaiseEvent SelChange(Me, args)
            If args.Cancel Then
                restoring = True
                grid.ClearSelection()
                For Each cell In ownSelection
                    cell.Selected = True
                Next
                restoring = False
            Else
                ownSelection = grid.SelectedCells.Cast(Of DataGridViewCell).ToList()
            End If
        End Sub

        Private Sub Grid_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grid.ColumnHeaderMouseClick
            Dim name = grid.Columns(e.ColumnIndex).Name
            sortDescending = name = sortColumn AndAlso Not sortDescending
            sortColumn = name
            Rebuild()
            RaiseEvent AfterSort(Me, New FilterEventArgs)
        End Sub

        Private Sub Grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grid.CellFormatting
            If e.RowIndex < 0 Then Return
            If SelectedRows.Contains(e.RowIndex) OrElse SelectedCols.Contains(Columns(e.ColumnIndex)) Then
                e.CellStyle.BackColor = SystemColors.Highlight
                e.CellStyle.ForeColor = SystemColors.HighlightText
            End If
            If fetchStyles Then RaiseEvent FetchRowStyle(Me, New FetchRowStyleEventArgs With {.Row = e.RowIndex, .CellStyle = e.CellStyle})
        End Sub

        Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles grid.MouseDown
            OnMouseDown(e)
        End Sub

        Private Sub Grid_Click(sender As Object, e As EventArgs) Handles grid.Click
            OnClick(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A column of the bound data, looked up by name or by index.</summary>
    Public Class C1DataColumnCollection
        Inherits KeyedCollection(Of String, C1DataColumn)

        Protected Overrides Function GetKeyForItem(column As C1DataColumn) As String
            Return column.Caption
        End Function
    End Class

    Public Class C1DataColumn
        Private ReadOnly owner As C1TrueDBGrid
        Private filter As String = ""

        Public ReadOnly Property Caption As String
        Public Property FilterMultiSelect As Boolean
        Public Property FilterSeparator As Char

        Friend Sub New(owner As C1TrueDBGrid, caption As String)
            Me.owner = owner
            Me.Caption = caption
        End Sub

        ''' <summary>Shows only the rows whose value is one of those the separator splits this into.</summary>
        Public Property FilterText As String
            Get
                Return filter
            End Get
            Set(value As String)
                filter = value
                owner.Rebuild()
            End Set
        End Property

        Public Function CellValue(row As Integer) As Object
            Return owner.CellValue(row, Caption)
        End Function

        Public Function CellText(row As Integer) As String
            Return CellValue(row).ToString
        End Function

        Friend Function Shows(row As DataRowView) As Boolean
            If filter = "" Then Return True
            Dim values = If(FilterMultiSelect, filter.Split(FilterSeparator), {filter})
            Return values.Contains(row(Caption).ToString)
        End Function
    End Class

    Public Class C1DisplayColumn
        Private ReadOnly column As DataGridViewColumn

        Friend Sub New(column As DataGridViewColumn)
            Me.column = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return column.Name
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return column.Visible
            End Get
            Set(value As Boolean)
                column.Visible = value
            End Set
        End Property
    End Class

    Public Class Split
        Public ReadOnly Property DisplayColumns As New List(Of C1DisplayColumn)
        Public Property Rows As New List(Of ViewRow)
    End Class

    ''' <summary>Selected rows or columns; the grid is drawn again when they change.</summary>
    Public Class SelectedCollection(Of T)
        Inherits Collection(Of T)
        Private ReadOnly grid As DataGridView

        Friend Sub New(grid As DataGridView)
            Me.grid = grid
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            grid.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            grid.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            grid.Invalidate()
        End Sub
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Enum MeasurementDeviceEnum
            Screen
        End Enum

        Public Property MeasurementDevice As MeasurementDeviceEnum
        Public Property MeasurementPrinterName As String
        Public Property PageSettings As Printing.PageSettings
    End Class

    Public Class CancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

    Public Class FilterEventArgs
        Inherits EventArgs
    End Class

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs
        Public Property Row As Integer
        Public Property CellStyle As DataGridViewCellStyle
    End Class

    Public Class ViewRow
        Private ReadOnly row As DataGridViewRow

        Friend Sub New(row As DataGridViewRow)
            Me.row = row
        End Sub

        Public Property Visible As Boolean
            Get
                Return row.Visible
            End Get
            Set(value As Boolean)
                row.Visible = value
            End Set
        End Property
    End Class

End Namespace
