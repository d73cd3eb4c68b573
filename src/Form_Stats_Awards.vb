''' <summary>
''' Shows award statistics for the log held in MainForm.DataGridLog, using a summary grid and a
''' detail grid that CargarEstadisticasDivisiones or CargarEstadisticasIOTA fill, chosen by the
''' award combo box and given the QSL type text. Shown triggers the first load by calling the award
''' handler directly, and a change of QSL type reloads the same award. Double-clicking a summary
''' cell sets a RowFilter on the detail grid's own DataTable, while double-clicking a detail cell
''' filters the main log's table and brings the main form forward. The quick-search box keeps a
''' placeholder text, and Escape and the reload button clear the detail filter.
''' </summary>
Public Class Form_Stats_Awards

    ' Load data into the summary and detail grids based on the selected award
    Private Sub ComboBox_award_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_award.SelectedIndexChanged

        ' The grids are hidden and DoEvents is called so the loading label gets painted before the
        ' load runs on the UI thread; without DoEvents the label would only appear after the work
        ' was done.
        DataGrid_Award_Summary.Visible = False
        DataGrid_Award_Details.Visible = False
        Label_loading.Visible = True
        Label_loading.ForeColor = Color.DarkRed
        Label_loading.Text = "Loading data..."
        Application.DoEvents()

        ' Awards are matched by exact combo text, and a missing log table skips the load; in both
        ' cases the grids are still made visible again below.
        If ComboBox_award.Text = "Divisions (DXCC)" Then
            Dim dt As DataTable = TryCast(MainForm.DataGridLog.DataSource, DataTable)
            If dt IsNot Nothing Then
                CargarEstadisticasDivisiones(DataGrid_Award_Summary, DataGrid_Award_Details, dt, ComboBox_QSL_Type.Text)
            End If

        ElseIf ComboBox_award.Text = "IOTA (Islands On The Air)" Then
            Dim dt As DataTable = TryCast(MainForm.DataGridLog.DataSource, DataTable)
            If dt IsNot Nothing Then
                CargarEstadisticasIOTA(DataGrid_Award_Summary, DataGrid_Award_Details, dt, ComboBox_QSL_Type.Text)
            End If

        End If

        Label_loading.Visible = False
        DataGrid_Award_Summary.Visible = True
        DataGrid_Award_Details.Visible = True
        ' The load above used whatever QSL type was selected before this reset.
        ComboBox_QSL_Type.Text = "All QSLs"
    End Sub

    ''' <summary>
    ''' Public so code outside this form can write the status strip; the summary double-click uses
    ''' it for its record count.
    ''' </summary>
    Public Sub UpdateToolStripStatusLabel(Status_text As String)
        Me.ToolStripStatusLabel_Awards.Text = Status_text
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell, so each row's colour is set again from its WKD and CNF values
    ''' each time one of its cells is painted.
    ''' </summary>
    Private Sub DataGrid_Award_Details_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGrid_Award_Details.CellFormatting

        ' Header cells arrive with a negative index. While a new table is bound, Mono's grid formats
        ' rows before it has made the CNF column, so such a row is left to the next paint.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not DataGrid_Award_Details.Columns.Contains("CNF") Then Exit Sub

        Dim row = DataGrid_Award_Details.Rows(e.RowIndex)

        ' valores crudos
        Dim wkd As String = If(row.Cells("WKD").Value, "").ToString().Trim().ToUpperInvariant()
        Dim cnf As String = If(row.Cells("CNF").Value, "").ToString().Trim().ToUpperInvariant()

        ' Values are compared after trimming and uppercasing, so " yes " counts as "YES"; for
        ' example WKD "yes" with a null CNF becomes "YES" and "", giving the yellow worked-only
        ' colour.
        If wkd = "YES" AndAlso cnf = "YES" Then
            row.DefaultCellStyle.BackColor = Color.FromArgb(220, 255, 220) ' verde claro
        ElseIf wkd = "YES" Then
            row.DefaultCellStyle.BackColor = Color.LemonChiffon ' amarillo
        Else
            row.DefaultCellStyle.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Using Shown rather than Load means the form is already on screen when the loading label is
    ''' displayed.
    ''' </summary>
    Private Sub Form_Stats_Awards_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Simulate SelectedIndexChanged to load initial data
        ComboBox_award_SelectedIndexChanged(ComboBox_award, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' The placeholder is recognised only by its exact text, so a user who typed the same words
    ''' would also have them cleared.
    ''' </summary>
    Private Sub TextBox_quick_search_Enter(sender As Object, e As EventArgs) Handles TextBox_quick_search.Enter
        If TextBox_quick_search.Text = "Type here to search..." Then
            TextBox_quick_search.Text = ""
            TextBox_quick_search.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text is replaced by the placeholder in a greyed colour.
    ''' </summary>
    Private Sub TextBox_quick_search_Leave(sender As Object, e As EventArgs) Handles TextBox_quick_search.Leave
        If String.IsNullOrWhiteSpace(TextBox_quick_search.Text) Then
            TextBox_quick_search.Text = "Type here to search..."
            TextBox_quick_search.ForeColor = SystemColors.WindowFrame
        End If
    End Sub

    ''' <summary>
    ''' Every text change is passed to FiltrarTextoDetalle, including those made by the placeholder
    ''' handlers, Escape and reload.
    ''' </summary>
    Private Sub TextBox_quick_search_TextChanged(sender As Object, e As EventArgs) Handles TextBox_quick_search.TextChanged
        FiltrarTextoDetalle(DataGrid_Award_Details, TextBox_quick_search.Text, ToolStripStatusLabel_Awards)
    End Sub

    Private Sub TextBox_quick_search_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_quick_search.KeyDown

        ' Escape empties the box, which raises TextChanged, and then clears the bound table's
        ' RowFilter explicitly and shows the full row count.
        If e.KeyCode = Keys.Escape Then
            ' clear filter
            TextBox_quick_search.Text = ""

            ' get binded DataTable
            Dim dt As DataTable = TryCast(DataGrid_Award_Details.DataSource, DataTable)

            If dt IsNot Nothing Then
                dt.DefaultView.RowFilter = ""  ' quitar el filtro
                Me.ToolStripStatusLabel_Awards.Text = $"{dt.DefaultView.Count} records"
            End If

            ' Removing focus fires Leave, which puts the placeholder back into the now empty box.
            Me.ActiveControl = Nothing
            ' Stops the Escape key from being passed on to the text box.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Button_exit_Click(sender As Object, e As EventArgs) Handles Button_exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is recomputed here: the detail filter is cleared, and the search box and QSL type
    ''' text are reset.
    ''' </summary>
    Private Sub Button_reload_Click(sender As Object, e As EventArgs) Handles Button_reload.Click
        ' Recupera o DataTable do DataGridView
        Dim dt As DataTable = TryCast(DataGrid_Award_Details.DataSource, DataTable)

        If dt IsNot Nothing Then
            ' Remove the filter to show all records
            dt.DefaultView.RowFilter = ""
            Me.ToolStripStatusLabel_Awards.Text = $"{dt.DefaultView.Count} records"
        End If

        TextBox_quick_search.Text = "Type here to search..."
        TextBox_quick_search.ForeColor = SystemColors.WindowFrame
        ComboBox_QSL_Type.Text = "All QSLs"
    End Sub

    Private Sub DataGrid_Award_Summary_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid_Award_Summary.CellDoubleClick
        ' Handles double-click on summary grid to filter details
        Try
            ' A negative row index is the header row.
            If e.RowIndex < 0 Then Exit Sub

            Dim label As String = If(DataGrid_Award_Summary.Rows(e.RowIndex).Cells(0).Value, "").ToString().Trim()

            ' Rows whose label begins with "%" are never used for filtering.
            If label.StartsWith("%") Then Exit Sub

            Dim Continent As String

            ' Determine the continent based on the clicked cell
            If e.ColumnIndex = 0 Then
                Continent = "TOTAL"
            ElseIf e.ColumnIndex = DataGrid_Award_Summary.Columns.Count - 1 Then
                Continent = "TOTAL"
            Else
                Continent = DataGrid_Award_Summary.Columns(e.ColumnIndex).HeaderText.Trim().ToUpperInvariant()
            End If

            Dim dt As DataTable = TryCast(DataGrid_Award_Details.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            Dim filter As String = ""

            ' Labels must match exactly; any other label leaves the current filter untouched.
            Select Case label
                Case "Total"
                    ' "Total" in an all-continents column leaves the filter empty, which clears
                    ' any earlier filter.
                    If Continent <> "TOTAL" Then
                        filter = $"[Cont] = '{Continent}'"
                    End If

                Case "Worked"
                    filter = "[WKD] = 'YES'"
                    If Continent <> "TOTAL" Then filter &= $" AND [Cont] = '{Continent}'"

                Case "Confirmed"
                    filter = "[CNF] = 'YES'"
                    If Continent <> "TOTAL" Then filter &= $" AND [Cont] = '{Continent}'"

                Case "Worked+NO Confirmed"
                    ' Null comparisons never match in a DataView expression, so missing and empty
                    ' CNF values are listed explicitly.
                    filter = "[WKD] = 'YES' AND ([CNF] IS NULL OR [CNF] = '' OR [CNF] <> 'YES')"
                    If Continent <> "TOTAL" Then filter &= $" AND [Cont] = '{Continent}'"

                Case "NO Worked"
                    filter = "[WKD] IS NULL OR [WKD] = '' OR [WKD] <> 'YES'"
                    ' The parentheses are needed because AND binds tighter than OR; without them
                    ' the continent test would apply only to the last alternative.
                    If Continent <> "TOTAL" Then filter = "(" & filter & ")" & $" AND [Cont] = '{Continent}'"

                Case Else
                    Exit Sub
            End Select

            ' The grid is bound to this table's DefaultView, so the filter changes the visible
            ' detail rows at once.
            dt.DefaultView.RowFilter = filter
            UpdateToolStripStatusLabel($"{dt.DefaultView.Count} records")

        Catch ex As Exception
            ' A filter that cannot be parsed, such as a continent header that contains a quote,
            ' ends up here as a warning.
            MessageBox.Show(ex.Message, "Award Filter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the main log, not this form, by the value of the clicked detail cell.
    ''' </summary>
    Private Sub DataGrid_Award_Details_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid_Award_Details.CellDoubleClick
        Try
            If e.RowIndex < 0 Then Exit Sub
            If e.ColumnIndex < 0 Then Exit Sub

            ' Determine the header name of the clicked column
            Dim headerName As String = DataGrid_Award_Details.Columns(e.ColumnIndex).Name

            ' Value of the clicked cell
            Dim value As String = If(DataGrid_Award_Details.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString().Trim()

            ' Empty cells do nothing.
            If value = "" Then Exit Sub

            Dim dt As DataTable = TryCast(MainForm.DataGridLog.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            ' --- Get the WKD status of the row (uses value unformatted) ---
            Dim wkdStatus As String = ""
            ' WKD is read from the raw cell value, not the displayed text, and is treated as empty
            ' when the column is absent.
            If DataGrid_Award_Details.Columns.Contains("WKD") Then
                wkdStatus = If(DataGrid_Award_Details.Rows(e.RowIndex).Cells("WKD").Value, "").ToString().Trim().ToUpperInvariant()
            End If

            ' --- Do not allow filtering if it is DIV or IOTA and WKD is not YES ---
            If (headerName = "Div" OrElse headerName = "IOTA") Then
                ' Div and IOTA cells act only on rows that are worked.
                If wkdStatus <> "YES" Then Exit Sub
                ' If WKD = YES, it goes ahead with the filter
            End If

            ' --- Select the filter according to the headerName ---
            Select Case headerName
                Case "Div"
                    ' Single quotes are doubled for the expression literal, so O'X becomes 'O''X';
                    ' Div, IOTA and Cont filters also require VALID='YES'.
                    dt.DefaultView.RowFilter = $"[DIV] = '{value.Replace("'", "''")}' AND VALID='YES'"
                    MostrarEstado(dt.DefaultView.Count & " QSOs loaded", Nothing)
                Case "IOTA"
                    dt.DefaultView.RowFilter = $"[IOTA] = '{value.Replace("'", "''")}' AND VALID='YES'"
                    MostrarEstado(dt.DefaultView.Count & " QSOs loaded", Nothing)
                ' Cells in either QRZ column are matched against the QRZ column with no VALID
                ' test.
                Case "WKD QRZ", "CNF QRZ"    ' here we use the QRZ column to filter
                    dt.DefaultView.RowFilter = $"[QRZ] = '{value.Replace("'", "''")}'"
                    MostrarEstado(dt.DefaultView.Count & " QSOs loaded", Nothing)
                Case "Cont"
                    dt.DefaultView.RowFilter = $"[CONT] = '{value.Replace("'", "''")}' AND VALID='YES'"
                    MostrarEstado(dt.DefaultView.Count & " QSOs loaded", Nothing)
                ' Any other column leaves the log unfiltered and does not activate the main form.
                Case Else
                    Exit Sub
            End Select

            ' Show the main form
            MainForm.Activate()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Award Filter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the current award's statistics with the newly chosen QSL type.
    ''' </summary>
    Private Sub ComboBox_QSL_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_QSL_Type.SelectedIndexChanged
        ' Handles change in QSL Type selection

        Try
            Dim dt As DataTable = TryCast(MainForm.DataGridLog.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            ' The award text is trimmed here, unlike the exact comparison in the award handler.
            Select Case ComboBox_award.Text.Trim()
                Case "Divisions (DXCC)"
                    CargarEstadisticasDivisiones(DataGrid_Award_Summary, DataGrid_Award_Details, dt, ComboBox_QSL_Type.Text)
                Case "IOTA (Islands On The Air)"
                    CargarEstadisticasIOTA(DataGrid_Award_Summary, DataGrid_Award_Details, dt, ComboBox_QSL_Type.Text)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Errors in this handler are discarded without a message, unlike in the double-click handlers.
    ''' </summary>
    Private Sub Form_Stats_Awards_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sincronizar la fuente del grid de detalle con el DataGridLog del MainForm
        DataGrid_Award_Details.Font = MainForm.DataGridLog.Font
        DataGrid_Award_Details.DefaultCellStyle.Font = MainForm.DataGridLog.DefaultCellStyle.Font
        ' Header visual styles must be off, or the bold header font set next would be ignored.
        DataGrid_Award_Details.EnableHeadersVisualStyles = False
        DataGrid_Award_Details.ColumnHeadersDefaultCellStyle.Font = New Font(MainForm.DataGridLog.Font, FontStyle.Bold)
    End Sub

End Class
