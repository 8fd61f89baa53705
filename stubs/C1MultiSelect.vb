' Stand-in for ComponentOne's C1MultiSelect, which no package registry serves here. It is written
' from what Form1 calls: a button whose drop-down list ticks items, showing the ticked values.
Namespace C1.Win.Input

    Public Class C1MultiSelect
        Inherits Button

        Private WithEvents list As New CheckedListBox With {.CheckOnClick = True}

        Public Event SelectionChanged As EventHandler

        Public ReadOnly Property Items As C1CheckListItemCollection
        Public Property TagWrap As Boolean

        Public Sub New()
            Items = New C1CheckListItemCollection(Me)
            ContextMenuStrip = New ContextMenuStrip
            ContextMenuStrip.Items.Add(New ToolStripControlHost(list) With {.AutoSize = False})
        End Sub

        Public ReadOnly Property SelectedItems As List(Of C1CheckListItem)
            Get
                Return Items.FindAll(Function(item) item.Selected)
            End Get
        End Property

        Public ReadOnly Property SelectedValues As List(Of Object)
            Get
                Return SelectedItems.ConvertAll(Function(item) item.Value)
            End Get
        End Property

        ''' <summary>Opens the drop-down list, a line for each item, ticked as the item is.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            list.Items.Clear()
            For Each item In Items
                list.Items.Add(item.Value, item.Selected)
            Next
            ContextMenuStrip.Show(Me, 0, Height)
            ContextMenuStrip.Items(0).Size = New Size(Width, list.ItemHeight * Items.Count + 6)
        End Sub

        Private Sub List_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles list.ItemCheck
            If Items(e.Index).Selected = (e.NewValue = CheckState.Checked) Then Return
            Items(e.Index).Selected = e.NewValue = CheckState.Checked
            Text = String.Join(", ", SelectedValues)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class C1CheckListItemCollection
        Inherits List(Of C1CheckListItem)

        Private ReadOnly owner As C1MultiSelect

        Friend Sub New(owner As C1MultiSelect)
            Me.owner = owner
        End Sub

        ''' <summary>Removes every item, so that nothing is shown as ticked.</summary>
        Public Shadows Sub Clear()
            MyBase.Clear()
            owner.Text = ""
        End Sub

        ''' <summary>Adds an unticked item that holds value.</summary>
        Public Overloads Sub Add(value As Object)
            MyBase.Add(New C1CheckListItem With {.Value = value})
        End Sub
    End Class

    Public Class C1CheckListItem
        Public Property Value As Object
        Public Property Selected As Boolean
    End Class

End Namespace
