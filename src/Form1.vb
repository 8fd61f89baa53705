' Runs a search form over XML data. On load it reads the chapter, nation, record and field lists
' from XML files beside the executable into DataSets, and binds the first table of each to a grid.
' Rows in the chapter, nation and field grids are picked by click toggles. The search button turns
' the picked chapters and nations into a DataView row filter over record data reloaded from disk,
' and shows the result in the output grid. In the second search mode, output rows are then hidden
' unless their SN also appears with a different COUNTRY; the Filter button and the sort handler
' reapply such visibility rules, and the highlight button stores field names that FetchRowStyle
' uses to colour rows whose values repeat.
Imports System.IO
Imports System.Text

Public Class Form1
    Public fsLinkCHPT As FileStream
    Public dtsetLinkCHPT As DataSet = New DataSet
    Public fsLinkCTRY As FileStream
    Public dtsetLinkCTRY As DataSet = New DataSet
    Public fsLinkAOP5 As FileStream
    Public dtsetLinkAOP5 As DataSet = New DataSet
    Public fsLinkdata As FileStream
    ''' <summary>
    ''' Cleared and refilled from aop5d.xml by every search, so each filter runs over the full file
    ''' contents and not over an earlier filtered result.
    ''' </summary>
    Public dtsetLinkdata As DataSet = New DataSet
    Public fsLinkF As FileStream
    Public dtsetLinkF As DataSet = New DataSet
    ''' <summary>
    ''' Quoted, comma-separated field names such as 'SN','COUNTRY', written by Button3_Click and
    ''' split again in C1TrueDBGrid3_FetchRowStyle; it is Nothing until Button3 is first clicked.
    ''' </summary>
    Public highlightFields As String
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' FileMode.Open throws if the file is not in the startup folder. Clear comes before
        ' ReadXml so that reading again does not add to earlier rows, and the stream is closed as
        ' soon as the data is read.
        fsLinkCHPT = New FileStream(Application.StartupPath & "\Chapters.xml", FileMode.Open)
        dtsetLinkCHPT.Clear()
        dtsetLinkCHPT.ReadXml(fsLinkCHPT)
        fsLinkCHPT.Close()
        C1TrueDBGrid1.DataSource = dtsetLinkCHPT.Tables(0)

        fsLinkCTRY = New FileStream(Application.StartupPath & "\Nations.xml", FileMode.Open)
        dtsetLinkCTRY.Clear()
        dtsetLinkCTRY.ReadXml(fsLinkCTRY)
        fsLinkCTRY.Close()
        Dim dtCTRY As DataTable = dtsetLinkCTRY.Tables(0)
        C1TrueDBGrid2.DataSource = dtCTRY
        ' Hides the first, second and fourth display columns of the nation grid; the COUNTRY
        ' column read by the search is looked up by name, so hiding does not affect it.
        C1TrueDBGrid2.Splits(0).DisplayColumns(0).Visible = False
        C1TrueDBGrid2.Splits(0).DisplayColumns(1).Visible = False
        C1TrueDBGrid2.Splits(0).DisplayColumns(3).Visible = False

        'OUtput Grid

        fsLinkdata = New FileStream(Application.StartupPath & "\aop5d.xml", FileMode.Open)
        dtsetLinkdata.Clear()
        dtsetLinkdata.ReadXml(fsLinkdata)
        fsLinkdata.Close()
        ' The output grid starts unfiltered; its column captions are later used as column names in
        ' row filters, so they must match the DataTable column names.
        Dim dtdata As DataTable = dtsetLinkdata.Tables(0)
        C1TrueDBGrid3.DataSource = dtdata
        fsLinkF = New FileStream(Application.StartupPath & "\Fields.xml", FileMode.Open)
        dtsetLinkF.Clear()
        dtsetLinkF.ReadXml(fsLinkF)
        fsLinkF.Close()
        ' The first column of this table supplies the field names that Button3_Click collects for
        ' highlighting.
        DBGrid1.DataSource = dtsetLinkF.Tables(0)


    End Sub

  
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        If RadioButton2.Checked = True Then

            Dim mysql = ""
            If C1TrueDBGrid1.SelectedRows.Count = 0 Then
                For i = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("SCOUNTRY").Caption & "]='" & C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i)).Replace("'", "''") & "' OR"
                Next
            Else
                For i = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    For k = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                        mysql = mysql & "[" & C1TrueDBGrid3.Columns("SCOUNTRY").Caption & "]='" & C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i)).Replace("'", "''") & "' AND [" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(k)).Replace("'", "''") & "%' OR"
                    Next
                Next
            End If

            mysql = mysql.Remove(mysql.Length - 3, 3)
            Console.WriteLine(mysql)
            fsLinkdata = New FileStream(Application.StartupPath & "\aop5d.xml", FileMode.Open)
            dtsetLinkdata.Clear()
            dtsetLinkdata.ReadXml(fsLinkdata)
            fsLinkdata.Close()
            Dim dtdata As DataTable = dtsetLinkdata.Tables(0)

            Dim requestedView As New DataView(dtdata)
            requestedView.RowFilter = mysql
            C1TrueDBGrid3.DataSource = requestedView

        End If



        If RadioButton1.Checked = True Then
            Dim mysql = ""
            If C1TrueDBGrid2.SelectedRows.Count = 0 Then
                For i = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(i)).Replace("'", "''") & "%' OR"
                Next
            ElseIf C1TrueDBGrid1.SelectedRows.Count = 0 Then
                For i = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("SCOUNTRY").Caption & "]='" & C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i)).Replace("'", "''") & "' OR"
                Next

            Else
                For i = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    For k = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                        mysql = mysql & "[" & C1TrueDBGrid3.Columns("SCOUNTRY").Caption & "]='" & C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i)).Replace("'", "''") & "' OR [" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(k)).Replace("'", "''") & "%' OR"
                    Next
                Next
            End If
            mysql = mysql.Remove(mysql.Length - 3, 3)
            Console.WriteLine(mysql)
            fsLinkdata = New FileStream(Application.StartupPath & "\aop5d.xml", FileMode.Open)
            dtsetLinkdata.Clear()
            dtsetLinkdata.ReadXml(fsLinkdata)
            fsLinkdata.Close()
            Dim dtdata As DataTable = dtsetLinkdata.Tables(0)

            Dim requestedView As New DataView(dtdata)
            requestedView.RowFilter = mysql
            C1TrueDBGrid3.DataSource = requestedView
        End If
    End Sub

    Private Sub C1MultiSelect1_SelectionChanged(sender As Object, e As EventArgs) Handles C1MultiSelect1.SelectionChanged
        ' Rebuilds the output grid's selected columns from scratch on each change, adding the
        ' column named by each selected item's Value.
        C1TrueDBGrid3.SelectedCols.Clear()
        For i = 0 To C1MultiSelect1.Items.Count - 1
            If C1MultiSelect1.Items(i).Selected Then
                C1TrueDBGrid3.SelectedCols.Add(C1TrueDBGrid3.Columns(C1MultiSelect1.Items(i).Value.ToString))
            End If
        Next

    End Sub

    Private Sub C1TrueDBGrid1_SelChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.SelChange
        ' Cancels the grid's own selection change so that rows are picked only by the toggling in
        ' the MouseDown handler below, and a click does not clear earlier picks.
        e.Cancel = True
    End Sub

    Private Sub C1TrueDBGrid1_MouseDown(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseDown
        ' RowContaining returns -1 when the click is not on a row, such as on a header or empty
        ' space.
        Dim rowIndex As Integer = C1TrueDBGrid1.RowContaining(e.Y)

        If rowIndex <> -1 Then
            ' IndexOf gives the position within the SelectedRows list, not the row number, so
            ' RemoveAt takes that position.
            Dim SelectedRowIndex As Integer = C1TrueDBGrid1.SelectedRows.IndexOf(rowIndex)

            If SelectedRowIndex <> -1 Then
                C1TrueDBGrid1.SelectedRows.RemoveAt(SelectedRowIndex)
            Else
                C1TrueDBGrid1.SelectedRows.Add(rowIndex)
            End If
        End If

    End Sub

    Private Sub C1TrueDBGrid2_MouseDown(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid2.MouseDown
        Dim rowIndex As Integer = C1TrueDBGrid2.RowContaining(e.Y)

        If rowIndex <> -1 Then
            ' Same toggle as in the chapter grid: clicking a picked row unpicks it, and clicking
            ' any other row adds it to the picks.
            Dim SelectedRowIndex As Integer = C1TrueDBGrid2.SelectedRows.IndexOf(rowIndex)
            If SelectedRowIndex <> -1 Then
                C1TrueDBGrid2.SelectedRows.RemoveAt(SelectedRowIndex)
            Else
                C1TrueDBGrid2.SelectedRows.Add(rowIndex)
            End If

        End If


    End Sub

    Private Sub C1TrueDBGrid2_SelChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid2.SelChange
        ' Blocks the grid's built-in selection so the toggle in MouseDown decides which nations
        ' are picked.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Applies duplicate filters to the output grid, using the columns chosen in C1MultiSelect1,
    ''' which Button1_Click_1 fills.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim myDupl As String = ""
        Dim i As Integer

        ' Collects every SN in the current rows as "a,b,c,"; in the second mode this becomes the
        ' SN column's multi-value filter.
        For i = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
            myDupl = myDupl + C1TrueDBGrid3.Columns("SN").CellValue(i) + ","
        Next
        C1TrueDBGrid3.Refresh()

        ' One pass per chosen column; each pass replaces that column's filter text and recomputes
        ' row visibility.
        For f = 0 To C1MultiSelect1.SelectedItems.Count - 1
            Dim filter As String = C1MultiSelect1.SelectedValues(f)
            Dim sb As New StringBuilder
            sb.Append("")
            For xi = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                ' Compares each row only with later rows and stops at the first equal value. For
                ' values A,B,A,C,B this yields "A,B,", since C has no later match.
                For j = xi + 1 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                    If C1TrueDBGrid3(xi, filter) = C1TrueDBGrid3(j, filter) Then
                        ' Wrapping both sides in commas matches whole tokens only: ",A,B," is
                        ' checked for ",A," so a value A is not found inside AB.
                        If Not ("," & sb.ToString).Contains("," & C1TrueDBGrid3(xi, filter).ToString & ",") Then
                            sb.Append(C1TrueDBGrid3(xi, filter) + ",")
                        End If
                        Exit For
                    End If
                Next
            Next
            C1TrueDBGrid3.Columns(filter).FilterMultiSelect = True
            C1TrueDBGrid3.Columns(filter).FilterSeparator = ","c
            ' With the separator set to a comma, the column shows only rows whose value is one of
            ' the listed repeats. The trailing comma is cut off; when no value repeats, the
            ' filter text is empty and the column is not filtered.
            C1TrueDBGrid3.Columns(filter).FilterText = sb.ToString.TrimEnd(","c)
            Dim Repeated As Boolean = True
            If RadioButton2.Checked = True Then
                C1TrueDBGrid3.Columns("SN").FilterMultiSelect = True
                C1TrueDBGrid3.Columns("SN").FilterSeparator = ","c
                ' Restricts the SN column to the SN values that were listed before any filter in
                ' this pass was applied.
                C1TrueDBGrid3.Columns("SN").FilterText = myDupl.TrimEnd(","c)
                For mi = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                    Repeated = False
                    For j = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                        If mi <> j Then
                            ' In the second mode a row stays visible only if another row has the
                            ' same SN and a different COUNTRY. Two rows 0101/FR and 0101/DE stay,
                            ' but 0101/FR twice are both hidden.
                            If C1TrueDBGrid3.Columns("SN").CellValue(mi) = C1TrueDBGrid3.Columns("SN").CellValue(j) AndAlso C1TrueDBGrid3.Columns("COUNTRY").CellValue(mi) <> C1TrueDBGrid3.Columns("COUNTRY").CellValue(j) Then
                                Repeated = True
                                Exit For
                            End If
                        End If
                    Next
                    ' Visibility is set by row position in split 0, so it holds for the current
                    ' order only; AfterSort recomputes it.
                    C1TrueDBGrid3.Splits(0).Rows(mi).Visible = Repeated
                Next
            Else
                For i1 = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                    Repeated = False
                    For j1 = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                        If i1 <> j1 Then
                            ' In the first mode any other row with the same SN keeps the row
                            ' visible, whatever its country.
                            If C1TrueDBGrid3.Columns("SN").CellValue(i1) = C1TrueDBGrid3.Columns("SN").CellValue(j1) Then
                                Repeated = True
                                Exit For
                            End If
                        End If
                    Next
                    C1TrueDBGrid3.Splits(0).Rows(i1).Visible = Repeated
                Next
            End If
        Next

        ' Shows the grid's RowCount after filtering.
        TextBox1.Text = C1TrueDBGrid3.RowCount

    End Sub

    Private Sub C1TrueDBGrid3_AfterSort(sender As Object, e As C1.Win.C1TrueDBGrid.FilterEventArgs) Handles C1TrueDBGrid3.AfterSort

        Dim Repeated As Boolean = True
        ' Visibility is set by row position, so it is recomputed against the new order after each
        ' sort, by the rule of the search mode that is checked, as the Filter button does.
        For i = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
            Repeated = False
            For j = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                If i <> j Then
                    ' With RadioButton1 checked, OrElse skips the country test, so a shared SN
                    ' alone keeps the row. Otherwise the countries must also differ, which is the
                    ' same rule the Filter button uses for each mode.
                    If C1TrueDBGrid3.Columns("SN").CellValue(i) = C1TrueDBGrid3.Columns("SN").CellValue(j) AndAlso (RadioButton1.Checked OrElse C1TrueDBGrid3.Columns("COUNTRY").CellValue(i) <> C1TrueDBGrid3.Columns("COUNTRY").CellValue(j)) Then
                        Repeated = True
                        Exit For
                    End If
                End If
            Next
            C1TrueDBGrid3.Splits(0).Rows(i).Visible = Repeated
        Next


    End Sub

    ''' <summary>
    ''' Search button: builds a DataView RowFilter from the picked chapters and nations, binds it to
    ''' the output grid, and then lists the grid's columns in C1MultiSelect1 for the Filter button.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click


        If RadioButton1.Checked = True Then
            Dim mysql = ""
            ' Chapters alone give prefix matches on SN, nations alone give exact COUNTRY matches,
            ' and both give one term for each nation–chapter pair.
            If C1TrueDBGrid2.SelectedRows.Count = 0 Then
                For i As Integer = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                    ' Each chapter becomes a prefix test: picking 01 and 02 gives "[SN] LIKE'01%'
                    ' OR[SN] LIKE'02%' OR" before the trailing OR is removed. Doubled single
                    ' quotes keep a quote inside a value from ending the literal.
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(i)).Replace("'", "''") & "%' OR"
                Next
            ElseIf C1TrueDBGrid1.SelectedRows.Count = 0 Then
                For i As Integer = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    Dim valCountry As String = C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i))
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("COUNTRY").Caption & "]='" & valCountry.Replace("'", "''") & "' OR"
                Next
            Else
                For i As Integer = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    Dim valCountry As String = C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i))
                    For k As Integer = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                        ' AND binds tighter than OR in DataView expressions, so "A AND B OR C AND
                        ' D" matches either pair. Two nations and three chapters give six terms.
                        mysql = mysql & "[" & C1TrueDBGrid3.Columns("COUNTRY").Caption & "]='" & valCountry.Replace("'", "''") & "' AND [" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(k)).Replace("'", "''") & "%' OR"
                    Next
                Next


            End If
            ' Each term ends in " OR", so the last three characters are cut off: "[COUNTRY]='FR'
            ' OR" becomes "[COUNTRY]='FR'". With nothing selected in either grid the string stays
            ' empty and every record is shown.
            If mysql <> "" Then mysql = mysql.Remove(mysql.Length - 3, 3)
            Console.WriteLine(mysql)
            fsLinkdata = New FileStream(Application.StartupPath & "\aop5d.xml", FileMode.Open)
            dtsetLinkdata.Clear()
            dtsetLinkdata.ReadXml(fsLinkdata)
            fsLinkdata.Close()
            Dim dtdata As DataTable = dtsetLinkdata.Tables(0)

            Dim requestedView As New DataView(dtdata)
            ' RowFilter takes DataColumn expression syntax, not SQL sent to a database. A caption
            ' that is not a column name makes this assignment throw.
            requestedView.RowFilter = mysql
            C1TrueDBGrid3.DataSource = requestedView
        End If
        If RadioButton2.Checked = True Then
            Dim mysql = ""
            ' Same three cases as the first mode, tested in the opposite order; when both grids
            ' have picks, each term is again a nation AND chapter pair.
            If C1TrueDBGrid1.SelectedRows.Count = 0 Then
                For i As Integer = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    Dim valCountry As String = C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i))
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("COUNTRY").Caption & "]='" & valCountry.Replace("'", "''") & "' OR"
                Next
            ElseIf C1TrueDBGrid2.SelectedRows.Count = 0 Then
                For i As Integer = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                    mysql = mysql & "[" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(i)).Replace("'", "''") & "%' OR"
                Next
            Else
                For i As Integer = 0 To C1TrueDBGrid2.SelectedRows.Count - 1
                    For k As Integer = 0 To C1TrueDBGrid1.SelectedRows.Count - 1
                        Dim valCountry As String = C1TrueDBGrid2.Columns("COUNTRY").CellText(C1TrueDBGrid2.SelectedRows(i))
                        mysql = mysql & "[" & C1TrueDBGrid3.Columns("COUNTRY").Caption & "]='" & valCountry.Replace("'", "''") & "' AND [" & C1TrueDBGrid3.Columns("SN").Caption & "] LIKE'" & C1TrueDBGrid1.Columns("CHPT").CellText(C1TrueDBGrid1.SelectedRows(k)).Replace("'", "''") & "%' OR"
                    Next
                Next


            End If


            ' With nothing selected the string stays empty and every record is matched.
            If mysql <> "" Then mysql = mysql.Remove(mysql.Length - 3, 3)
            Console.WriteLine(mysql)
            fsLinkdata = New FileStream(Application.StartupPath & "\aop5d.xml", FileMode.Open)
            dtsetLinkdata.Clear()
            dtsetLinkdata.ReadXml(fsLinkdata)
            fsLinkdata.Close()
            Dim dtdata As DataTable = dtsetLinkdata.Tables(0)

            Dim requestedView As New DataView(dtdata)
            requestedView.RowFilter = mysql
            C1TrueDBGrid3.DataSource = requestedView
            ' After rebinding, rows are hidden unless another row shares their SN with a different
            ' COUNTRY, the same rule the Filter button applies in this mode. Every row is compared
            ' with every other, so the work grows with the square of the row count.
            Dim Repeated As Boolean = True
            For i = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                Repeated = False
                For j = 0 To C1TrueDBGrid3.Splits(0).Rows.Count - 1
                    If i <> j Then
                        If C1TrueDBGrid3.Columns("SN").CellValue(i) = C1TrueDBGrid3.Columns("SN").CellValue(j) AndAlso C1TrueDBGrid3.Columns("COUNTRY").CellValue(i) <> C1TrueDBGrid3.Columns("COUNTRY").CellValue(j) Then
                            Repeated = True
                            Exit For
                        End If
                    End If
                Next
                C1TrueDBGrid3.Splits(0).Rows(i).Visible = Repeated
            Next
        End If
        ' Refills the column list from the output grid's display columns after each search, so the
        ' Filter button and column selection use the columns that are bound now.
        C1MultiSelect1.Items.Clear()
        For i = 0 To C1TrueDBGrid3.Splits(0).DisplayColumns.Count - 1
            C1MultiSelect1.Items.Add(C1TrueDBGrid3.Splits(0).DisplayColumns(i).Name)
        Next i
        C1MultiSelect1.TagWrap = True
    End Sub

    ''' <summary>
    ''' Stores the field names picked in DBGrid1 for highlighting, then asks the output grid to
    ''' style its rows again.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        highlightFields = ""
        Dim Count As Integer
        ' SelectedRows yields row indexes, and CellText reads the field name from the first column
        ' of each of those rows.
        For Each item In DBGrid1.SelectedRows

            If Count > 0 Then
                highlightFields &= ",'" & DBGrid1.Columns(0).CellText(item) & "'"
            Else
                highlightFields = "'" & DBGrid1.Columns(0).CellText(item) & "'"
            End If
            Count += 1
            If highlightFields.StartsWith(",") Then
                highlightFields = highlightFields.Substring(1, highlightFields.Length - 1)
            End If
        Next
        C1TrueDBGrid3.Refresh()
        ' FetchRowStyles must be True for the grid to raise FetchRowStyle, which does the
        ' highlighting.
        C1TrueDBGrid3.FetchRowStyles = True

    End Sub

    ''' <summary>
    ''' Paints a row dark green with white text when another row in the focused split has the same
    ''' values in all highlighted fields.
    ''' </summary>
    Private Sub C1TrueDBGrid3_FetchRowStyle(sender As Object, e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles C1TrueDBGrid3.FetchRowStyle
        Try
            ' Before Button3 runs, highlightFields is Nothing and Count throws. The empty Catch
            ' swallows this and any unknown field name, so rows keep their default style.
            If (highlightFields.Count > 0) Then
                Dim Repeated As Boolean = False
                Dim rowKey As String = ""
                ' The key is the highlighted fields' values joined in order, with the quotes
                ' trimmed from each name. For SN 0101 and COUNTRY FR the key is "0101FR".
                For Each item In highlightFields.Split(","c)
                    rowKey += C1TrueDBGrid3(e.Row, item.Trim("'"c)).ToString
                Next
                ' Every row is compared with the one being styled, and the row skips comparing
                ' with itself, so the work for each styled row grows with the row count.
                For row = 0 To C1TrueDBGrid3.FocusedSplit.Rows.Count - 1
                    Dim otherKey As String = ""
                    For Each item In highlightFields.Split(","c)
                        otherKey += C1TrueDBGrid3(row, item.Trim("'"c)).ToString
                    Next

                    ' After the first match, Repeated stays True and later rows are only keyed,
                    ' not compared.
                    If Not Repeated Then
                        If e.Row = row Then
                        Else
                            If rowKey = otherKey Then
                                Repeated = True
                            End If
                        End If
                    End If

                Next

                If Repeated Then
                    e.CellStyle.BackColor = Color.DarkGreen
                    e.CellStyle.ForeColor = Color.White
                End If
            Else

            End If


        Catch

        End Try
    End Sub

    Private Sub C1TrueDBGrid2_Click(sender As Object, e As EventArgs) Handles C1TrueDBGrid2.Click

    End Sub

    Private Sub DBGrid1_MouseDown(sender As Object, e As MouseEventArgs) Handles DBGrid1.MouseDown
        Dim rowIndex As Integer = DBGrid1.RowContaining(e.Y)

        If rowIndex <> -1 Then
            ' Toggles the clicked field row in or out of the picks, in the same way as the chapter
            ' and nation grids.
            Dim SelectedRowIndex As Integer = DBGrid1.SelectedRows.IndexOf(rowIndex)
            If SelectedRowIndex <> -1 Then
                DBGrid1.SelectedRows.RemoveAt(SelectedRowIndex)
            Else
                DBGrid1.SelectedRows.Add(rowIndex)
            End If

        End If

    End Sub

    Private Sub DBGrid1_SelChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles DBGrid1.SelChange
        ' Cancels the grid's own selection change so that field picks come only from the MouseDown
        ' toggle.
        e.Cancel = True
    End Sub

End Class
