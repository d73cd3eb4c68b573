' Handles the main form's log grid: it opens, creates and closes semicolon-separated log files,
' imports logs from other programs, and reopens backups and saved filters. Cell painting draws a
' flag image chosen by each row's DIV value, with images cached in _flagCache. When the grid is
' sorted by DATE-TIME, _dateTimeDayColors maps row indices to alternating day colors, and it is
' rebuilt after every sort. Row deletion uses the deleteConfirmInProgress and deleteConfirmed
' flags, which the Delete key resets, so a multi-row delete asks only once. Validating or deleting
' a row refreshes the DIV statistics from the bound DataTable unless Loading_log is set.
Imports System.Globalization
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "DataGridLog"

    Private Sub DataGridLog_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridLog.CellToolTipTextNeeded

        ' Header cells and row headers report -1, so only real data cells get a tooltip.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim cell = DataGridLog.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' A Nothing value becomes an empty string, so measuring and ToString never see a null.
        Dim cellText = (If(cell.Value, "")).ToString()

        ' Measure the text with the grid font
        Dim requiredSize = TextRenderer.MeasureText(cellText, DataGridLog.Font)

        ' Available width of the cell
        Dim availableWidth = cell.Size.Width

        ' The full text appears as a tooltip only when it would be clipped; for example, a
        ' 140-pixel string in a 100-pixel cell gets one, and a 60-pixel string does not.
        If requiredSize.Width > availableWidth Then
            e.ToolTipText = cellText
        Else
            ' An empty string clears any tooltip left over from an earlier hover.
            e.ToolTipText = ""
        End If

    End Sub

#End Region

#Region "Log Handling"

    Private Sub CloseLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseLogToolStripMenuItem.Click
        ' An empty OpenLog means no log is loaded, so there is nothing to close.
        If OpenLog <> "" Then
            Dim Cancel As Boolean = False

            ' CerrarLog sets Cancel to True when the user keeps the log open, and the window title
            ' is then left as it is.
            Call CerrarLog(Me, DataGridLog, Cancel)
            If Cancel = False Then
                Me.Text = "SimpleLog"
            End If
        End If
    End Sub

    Private Sub LinkLabel_SimpleLog_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Diagnostics.Process.Start(New ProcessStartInfo With {
            .FileName = "https://www.author.example",
            .UseShellExecute = True
        })
    End Sub

    Private Sub DataGridLog_Sorted(sender As Object, e As EventArgs) Handles DataGridLog.Sorted

        ' Reset DATE-TIME coloring state when sorting changes
        _dateTimeSortedActive = False
        ' The colors are keyed by row index, and a sort changes which row sits at each index, so
        ' the old map cannot be reused.
        _dateTimeDayColors.Clear()

        ' Enable day-based coloring only when DATE-TIME is the current sort column
        If DataGridLog.SortedColumn IsNot Nothing AndAlso
           DataGridLog.SortedColumn.Name = "DATE-TIME" Then
            _dateTimeSortedActive = True
            ' Day coloring is rebuilt only for a DATE-TIME sort; after sorting by any other column
            ' the map stays empty.
            RecalcularColoresDateTimePorDia()
        End If

        ' Invalidate forces a repaint, so the new colors, or their removal, show at once.
        DataGridLog.Invalidate()

    End Sub

    ''' <summary>
    ''' Walks the rows in display order and gives each parseable DATE-TIME one of two colors,
    ''' switching color whenever the calendar day differs from the previous dated row. For example,
    ''' rows on days D1, D1, D2, D1 get A, A, B, A: only neighbouring rows are compared, so a day
    ''' that comes back later is not recognised as the same.
    ''' </summary>
    Public Sub RecalcularColoresDateTimePorDia()

        _dateTimeDayColors.Clear()

        If DataGridLog IsNot Nothing AndAlso DataGridLog.Columns.Contains("DATE-TIME") Then
            Dim previousDate As Date? = Nothing
            Dim alternateColor As Boolean = False

            For Each row As DataGridViewRow In DataGridLog.Rows
                ' The new-row placeholder has no data and gets no entry.
                If row.IsNewRow Then Continue For

                ' The cell text is trimmed and must match the grid's display format exactly.
                Dim rawValue = (If(row.Cells("DATE-TIME").Value, "")).ToString().Trim()

                ' Empty DATE-TIME → always white, do not break the color sequence
                If rawValue = "" Then
                    _dateTimeDayColors(row.Index) = Color.White
                    Continue For
                End If

                Dim dt As Date
                If Date.TryParseExact(rawValue, "yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture, DateTimeStyles.None, dt) Then

                    Dim currentDate = dt.Date

                    ' The first dated row sets the reference day, and it keeps color A.
                    If Not previousDate.HasValue Then
                        previousDate = currentDate
                    ElseIf currentDate <> previousDate.Value Then
                        alternateColor = Not alternateColor
                        previousDate = currentDate
                    End If

                    ' Blank or unparseable rows fall through to White without touching
                    ' previousDate or alternateColor, so they leave the day sequence unbroken.
                    _dateTimeDayColors(row.Index) = If(alternateColor,
                                                       _dateTimeColorB,
                                                       _dateTimeColorA)

                Else
                    ' Text that does not match "yyyy/MM/dd HH:mm" (seconds added, or a different
                    ' separator) is treated like a blank cell.
                    _dateTimeDayColors(row.Index) = Color.White
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Looks up the flag for a DIV value as &lt;_flagFolder&gt;\&lt;value&gt;.png, trimming the
    ''' value first. A found bitmap, a missing file and a failed load are all stored in _flagCache,
    ''' so each trimmed value touches the disk at most once until the cache is cleared.
    ''' </summary>
    Public Function ObtenerImagenDivision(divValue As String) As Image

        If String.IsNullOrWhiteSpace(divValue) Then Return Nothing

        divValue = divValue.Trim()

        ' Cache hit
        If _flagCache.ContainsKey(divValue) Then
            ' A cached Nothing also counts as a hit here, because ContainsKey is true, so a
            ' missing flag is not looked for again.
            Return _flagCache(divValue)
        End If

        Dim filename = Path.Combine(_flagFolder, divValue & ".png")

        If Not File.Exists(filename) Then
            ' Avoid repeated disk checks for missing flags
            _flagCache(divValue) = Nothing
            Return Nothing
        End If

        Try
            ' Image.FromFile keeps the file locked until the image is disposed. Copying it into a
            ' new Bitmap and disposing the original frees the file, while the copy stays alive in
            ' the cache.
            Using tmp = Image.FromFile(filename)
                Dim bmp As New Bitmap(tmp)
                _flagCache(divValue) = bmp
                Return bmp
            End Using
        Catch
            ' Unreadable or corrupt images are cached as Nothing, like missing ones.
            _flagCache(divValue) = Nothing
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Draws each row's flag in column "F" in place of the cell's own content. Both "F" and "DIV"
    ''' must exist; otherwise default painting runs for every cell.
    ''' </summary>
    Private Sub DataGridLog_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridLog.CellPainting

        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If Not DataGridLog.Columns.Contains("F") OrElse Not DataGridLog.Columns.Contains("DIV") Then Exit Sub

        ' In column "F" paint the flag for the DIV value of the row
        If DataGridLog.Columns(e.ColumnIndex).Name <> "F" Then Exit Sub

        Dim row = DataGridLog.Rows(e.RowIndex)
        ' The new-row placeholder is painted by the grid as usual.
        If row.IsNewRow Then Exit Sub

        ' Get DIV value from the DataGridView
        Dim divValue = (If(row.Cells("DIV").Value, "")).ToString().Trim()

        ' Draw normal cell background
        e.PaintBackground(e.CellBounds, True)

        ' Obtain flag image from DIV using cache
        Dim img As Image = ObtenerImagenDivision(divValue)

        ' With no image, only the background and border are drawn, so the cell shows blank.
        If img IsNot Nothing Then
            ' Margin inside the cell
            Dim cellMargin = 3
            ' Rectangle where the image will be drawn
            Dim rc = New Rectangle(
    e.CellBounds.X + cellMargin,
    e.CellBounds.Y + cellMargin,
    e.CellBounds.Width - cellMargin * 2,
    e.CellBounds.Height - cellMargin * 2
)

            ' Calculate size to preserve aspect ratio and avoid distortion
            Dim imgW As Integer = img.Width
            ' The image is fitted into the cell minus a 3-pixel margin on each side and keeps its
            ' shape. For example, a 30x20 flag in a 40x20 cell gives a 34x14 frame; the image
            ' ratio 1.5 is below the frame ratio of about 2.43, so the height limits it: rh = 14,
            ' rw = CInt(14 * 1.5) = 21.
            Dim imgH As Integer = img.Height
            ' Integer operands with / give a Double in VB, so the ratios are not truncated.
            Dim imgRatio = imgW / imgH
            Dim rcRatio = rc.Width / rc.Height
            Dim rw, rh As Integer

            If imgRatio > rcRatio Then
                ' The image is wider than the cell
                rw = rc.Width
                rh = CInt(rw / imgRatio)
            Else
                ' The image is taller than the cell
                rh = rc.Height
                rw = CInt(rh * imgRatio)
            End If

            ' Center the image inside the available frame
            Dim rx = rc.X + (rc.Width - rw) \ 2
            Dim ry = rc.Y + (rc.Height - rh) \ 2
            ' Draw the image keeping the aspect ratio
            e.Graphics.DrawImage(img, rx, ry, rw, rh)
        End If
        ' Draw borders at the end
        e.Paint(e.CellBounds, DataGridViewPaintParts.Border)
        ' Handled stops the grid from drawing the cell's value over the flag.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Imports an ATL log into whichever log is currently loaded in the grid.
    ''' </summary>
    Private Sub FromATLoggeratlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromATLoggeratlToolStripMenuItem.Click
        Call ImportarATLAlLogActual(DataGridLog)
    End Sub

    ''' <summary>
    ''' Imports an 11dxnet CSV export into the current log in the same way.
    ''' </summary>
    Private Sub From11dxnetCSVExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles From11dxnetCSVExportToolStripMenuItem.Click
        Call Importar11DXNetAlLogActual(DataGridLog)
    End Sub

    ''' <summary>
    ''' Closes the current log, asks where to save the new one, writes a file that holds only the
    ''' header, and then opens that file through the normal load path.
    ''' </summary>
    Private Sub CreateNewLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateNewLogToolStripMenuItem.Click

        ' Close current log if any
        If OpenLog <> "" Then
            Dim Cancel As Boolean = False
            Try
                ' A failure while closing stops the process, so a half-closed log is never
                ' replaced.
                Call CerrarLog(Me, DataGridLog, Cancel)
                If Cancel Then
                    ' User chose to keep current log open
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("Error while closing current log: " & ex.Message, "Create New Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If

        Dim defaultLogsFolder As String = Path.Combine(Application.StartupPath, "Logs")

        If Not Directory.Exists(defaultLogsFolder) Then
            ' The default Logs folder beside the executable is created on first use, so the dialog
            ' can start there.
            Directory.CreateDirectory(defaultLogsFolder)
        End If

        Dim save As New SaveFileDialog()
        save.Title = "Create new log"
        save.InitialDirectory = defaultLogsFolder
        save.Filter = "SimpleLog files (*.slf)|*.slf|All files (*.*)|*.*"
        save.FileName = "NewLog.slf"

        If save.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim selectedLogPath = save.FileName

        ' Saving with "All files" can drop the extension; .slf is added so the file still matches
        ' the log filter.
        If Not selectedLogPath.EndsWith(".slf", StringComparison.OrdinalIgnoreCase) Then
            selectedLogPath &= ".slf"
        End If

        ' Create an empty log file with the standard header
        Try

            ' The header fixes the column names, in this order, that the grid, painting and
            ' editing code look up by name, such as DATE-TIME, DIV and F. Its separator is ';',
            ' which is why typed semicolons are replaced while editing.
            Dim logHeader As String = "DATE-TIME;QRZ;QRG;MODE;RSrx;RStx;NAME;DIV;DIVISION;CONT;F;N;IOTA;IOTA NAME;QSL;QSL STATUS;QSL TYPE;NOTES;QSL FRONT;QSL BACK;MY CALL;MY QTH;GRID;PRGRX;PRGTX;MANAGER;PO BOX;CP;CITY;PROVINCE;COUNTRY (POSTAL);EMAIL;IWI;WAP;WAR;QSL TX DATE;QSL RX DATE;VALID"
            ' Encoding.UTF8 in WriteAllText also writes a byte-order mark at the start of the
            ' file.
            IO.File.WriteAllText(selectedLogPath, logHeader & Environment.NewLine, System.Text.Encoding.UTF8)

        Catch ex As Exception
            MessageBox.Show("Error creating new log file: " & ex.Message, "Create New Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' Open the newly created log as the new current log
        Try
            AbrirCSVEnGrid(DataGridLog, selectedLogPath)
            ' Make sure DATE-TIME column uses the new display format for the new log
            If DataGridLog IsNot Nothing AndAlso DataGridLog.Columns.Contains("DATE-TIME") Then
                ' Sets the DATE-TIME display format to the same pattern the day-coloring parser
                ' expects.
                DataGridLog.Columns("DATE-TIME").DefaultCellStyle.Format = "yyyy/MM/dd HH:mm"
            End If
        Catch ex As Exception
            MessageBox.Show("Error opening new log: " & ex.Message, "Create New Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' The grid raises this event once for each row being deleted. Only the first one in a deletion
    ''' shows the question; later rows follow that answer through deleteConfirmed until the Delete
    ''' key resets both flags.
    ''' </summary>
    Private Sub DataGridLog_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridLog.UserDeletingRow

        Dim senderGrid = CType(sender, DataGridView)
        If senderGrid Is Nothing Then Exit Sub

        If deleteConfirmInProgress Then
            ' already handling the deletion: cancel unless confirmed
            If Not deleteConfirmed Then
                e.Cancel = True
            End If
            ' Rows after the first are deleted only if the first was confirmed, and are silently
            ' cancelled otherwise.
            Exit Sub
        End If

        ' first event
        deleteConfirmInProgress = True

        ' count the selected records
        Dim counter = senderGrid.SelectedRows.Count
        If counter = 0 Then
            ' With no full rows selected the grid still deletes the current row, so the question
            ' counts at least one.
            counter = 1
        End If

        Dim mens As String
        If counter = 1 Then
            mens = "Are you sure you want to delete the selected record?"
        Else
            mens = "Are you sure you want to delete the " & counter & " selected records?"
        End If

        ' Button2 makes "No" the default, so pressing Enter does not delete.
        Dim result = MessageBox.Show(mens, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        deleteConfirmed = (result = DialogResult.Yes)
        If Not deleteConfirmed Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs once per row the grid has removed, so the statistics no longer count it.
    ''' </summary>
    Private Sub DataGridLog_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridLog.UserDeletedRow

        ' Recalculate DIV statistics from the DataTable.
        ' Respect Loading_log: do not refresh during bulk load.
        If Not Loading_log Then
            ' Statistics are rebuilt only when the grid is bound to a DataTable; another data
            ' source leaves them as they were.
            Dim dt = TryCast(DataGridLog.DataSource, DataTable)
            If dt IsNot Nothing Then
                ActualizarEstadisticasDivisionesDesdeDataTable(dt)
                MostrarResumenDivisiones()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Releasing Delete ends the deletion, and pressing it starts a new one, so the next deletion
    ''' asks again. The press is needed too: a key released while the question is shown reaches the
    ''' message box, not the grid.
    ''' </summary>
    Private Sub DataGridLog_KeyDownOrUp(sender As Object, e As KeyEventArgs) Handles DataGridLog.KeyUp, DataGridLog.KeyDown
        ' reset flags when the key is pressed or released, before or after a deletion
        If e.KeyCode = Keys.Delete Then
            ' Resetting on both press and release makes sure no confirmation state carries over
            ' into the next deletion.
            deleteConfirmInProgress = False
            deleteConfirmed = False
        End If
    End Sub

    ''' <summary>
    ''' Sets up the editing TextBox for the cell that is about to be edited. The grid reuses one
    ''' editing control across cells, so every branch re-applies its settings instead of relying on
    ''' what the last cell left behind.
    ''' </summary>
    Private Sub DataGridLog_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridLog.EditingControlShowing

        If DataGridLog.CurrentCell Is Nothing Then Return

        Dim columnName As String =
        DataGridLog.Columns(DataGridLog.CurrentCell.ColumnIndex).Name

        ' These free-text columns get suggestions drawn from the values already in the log.
        If columnName = "MY QTH" Or
           columnName = "QRZ" Or
           columnName = "MODE" Or
           columnName = "NAME" Or
           columnName = "IOTA" Or
           columnName = "MY CALL" Or
           columnName = "GRID" Or
           columnName = "GRID DETAIL" Or
           columnName = "COUNTRY (POSTAL)" Or
           columnName = "QSL TYPE" Then

            Dim editBox = TryCast(e.Control, TextBox)
            If editBox IsNot Nothing Then

                ' avoid multiple subscriptions
                RemoveHandler editBox.KeyPress, AddressOf DataGridLogTextBox_KeyPress
                ' Removing the handler before adding it leaves exactly one subscription on the
                ' reused control, however many cells are edited.
                AddHandler editBox.KeyPress, AddressOf DataGridLogTextBox_KeyPress

                ' The suggestion list is rebuilt from every row on each edit, so a value typed
                ' into the log a moment ago is offered right away.
                Dim uniqueValues As New AutoCompleteStringCollection()

                For Each row As DataGridViewRow In DataGridLog.Rows
                    If Not row.IsNewRow Then
                        Dim val As String = ""
                        If row.Cells(columnName).Value IsNot Nothing Then
                            val = row.Cells(columnName).Value.ToString().Trim()
                        End If

                        ' Blank values and duplicates are skipped, compared after trimming.
                        If val <> "" AndAlso Not uniqueValues.Contains(val) Then
                            uniqueValues.Add(val)
                        End If
                    End If
                Next

                editBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                editBox.AutoCompleteSource = AutoCompleteSource.CustomSource
                editBox.AutoCompleteCustomSource = uniqueValues
            End If

        Else

            ' If the editing column is not one of the above, disable AutoComplete and restore default behaviour

            Dim editBox = TryCast(e.Control, TextBox)
            If editBox IsNot Nothing Then

                ' avoid multiple subscriptions
                RemoveHandler editBox.KeyPress, AddressOf DataGridLogTextBox_KeyPress
                ' The semicolon filter applies to every column, including those without
                ' suggestions.
                AddHandler editBox.KeyPress, AddressOf DataGridLogTextBox_KeyPress

                editBox.AutoCompleteMode = AutoCompleteMode.None
                editBox.AutoCompleteSource = AutoCompleteSource.None
                ' Suggestions are cleared because the reused TextBox would otherwise keep the
                ' previous column's list.
                editBox.AutoCompleteCustomSource = Nothing
            End If

        End If

    End Sub

    Private Sub DataGridLogTextBox_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Prevent storing semicolons in the grid; automatically replace with comma
        If e.KeyChar = ";"c Then
            e.KeyChar = ","c
        End If
    End Sub

    ''' <summary>
    ''' A right-click on a column header asks for a filter pattern for that column; a left-click
    ''' keeps the grid's normal sort behaviour.
    ''' </summary>
    Private Sub DataGridLog_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridLog.ColumnHeaderMouseClick

        If e.Button <> MouseButtons.Right Then Return

        Dim senderGrid = CType(sender, DataGridView)
        If senderGrid Is Nothing Then Return

        Dim columnIndex As Integer = e.ColumnIndex
        If columnIndex < 0 Then Return

        Dim columnName As String = senderGrid.Columns(columnIndex).Name

        Dim filterValue As String = InputBox(
        "Filter column: " & columnName & vbCrLf & vbCrLf &
        "BLANK → empty values" & vbCrLf &
        "NO BLANK → not empty values" & vbCrLf & vbCrLf &
        "text → exact match" & vbCrLf &
        "*text* → contains text" & vbCrLf & vbCrLf &
        "NO text → not equal to text" & vbCrLf &
        "NO *text* → does not contain text",
        "Filter " & columnName)

        ' Cancel or empty input leaves the current filter unchanged.
        If filterValue Is Nothing Then Return   ' user canceled
        If filterValue.Trim() = "" Then Return ' no value entered, do not filter

        ' Apply filtering
        FiltrarDataGrid(senderGrid, filterValue.Trim(), columnName)

    End Sub

    ''' <summary>
    ''' Leaving an edited row recalculates the DIV statistics from the whole bound DataTable, not
    ''' just the edited row.
    ''' </summary>
    Private Sub DataGridLog_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridLog.RowValidated
        ' After editing and leaving a row (validated), refresh DIV statistics
        ' Respect the Loading_log flag to avoid refreshing during bulk load.
        If Not Loading_log Then
            Dim dt = TryCast(DataGridLog.DataSource, DataTable)
            If dt IsNot Nothing Then
                ActualizarEstadisticasDivisionesDesdeDataTable(dt)
                MostrarResumenDivisiones()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Lets the user pick a WSJT log file and imports it in Manual mode. Errors from the dialog or
    ''' from the import are shown as a warning.
    ''' </summary>
    Private Sub FromWSJTCBwsjtcblogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromWSJTCBwsjtcblogToolStripMenuItem.Click
        Try
            Using ofd As New OpenFileDialog()
                ofd.Title = "Select WSJT log file"
                ofd.Filter = "WSJT log (*.log)|*.log|All files (*.*)|*.*"
                ofd.CheckFileExists = True
                ofd.CheckPathExists = True
                ofd.Multiselect = False

                If ofd.ShowDialog() <> DialogResult.OK Then
                    ' User cancelled: simply do nothing
                    Exit Sub
                End If

                ImportarWSJT(DataGridLog, ofd.FileName, WSJTImportMode.Manual)
            End Using
        Catch ex As Exception
            MessageBox.Show("Error selecting WSJT log file: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Handles backup menu entries whose Tag holds the full path of a backup file. A file that no
    ''' longer exists is skipped without any message.
    ''' </summary>
    Private Sub BackupMenuItem_Click(sender As Object, e As EventArgs)
        ' Open the selected backup as the current log
        Try
            Dim filePath = CType(sender, ToolStripMenuItem).Tag.ToString()

            If Not File.Exists(filePath) Then
                Exit Sub
            End If

            If MessageBox.Show("Open this backup?" & vbCrLf & vbCrLf & filePath,
                       "Open backup",
                       MessageBoxButtons.YesNo,
                       MessageBoxIcon.Question) <> DialogResult.Yes Then

                Exit Sub
            End If

            ' The backup loads through the same routine as a normal log file.
            AbrirCSVEnGrid(DataGridLog, filePath)

        Catch ex As Exception
            MessageBox.Show("Error opening backup:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

#Region "Toolstrip buttons"

    ''' <summary>
    ''' Each toolbar button calls the matching menu handler and passes the menu item as sender, so
    ''' both routes share one code path.
    ''' </summary>
    Private Sub Button_Open_Click(sender As Object, e As EventArgs) Handles Button_Open.Click
        OpenLogToolStripMenuItem_Click(OpenLogToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub Button_Save_Click(sender As Object, e As EventArgs) Handles Button_Save.Click
        SaveCurrentLogToolStripMenuItem_Click(SaveCurrentLogToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub Button_close_Click(sender As Object, e As EventArgs) Handles Button_close.Click
        CloseLogToolStripMenuItem_Click(CloseLogToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub Button_Filter_Click_1(sender As Object, e As EventArgs) Handles Button_Filter.Click
        FilterToolStripMenuItem1_Click(FilterToolStripMenuItem1, EventArgs.Empty)
    End Sub

    Private Sub Button_reload_Click_1(sender As Object, e As EventArgs) Handles Button_reload.Click
        ReloadToolStripMenuItem_Click(ReloadToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub Button_exit_Click_1(sender As Object, e As EventArgs) Handles Button_exit.Click
        ExitToolStripMenuItem_Click(ExitToolStripMenuItem, EventArgs.Empty)
    End Sub


#End Region

    Private Sub DataGridLog_BackgroundImageChanged(sender As Object, e As EventArgs) Handles DataGridLog.BackgroundImageChanged

    End Sub

    ''' <summary>
    ''' Imports the WSJT log whose path is set in settings, using Startup mode instead of Manual. An
    ''' empty path exits silently; a missing file only shows a warning.
    ''' </summary>
    Private Sub FromWSJTCBForceUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromWSJTCBForceUpdateToolStripMenuItem.Click

        ' Only import if WSJTPath is defined and the file exists
        If AppSettings.WSJTPath = "" Then
            ' No path configured: silently exit without showing a message
            Exit Sub
        End If


        If File.Exists(AppSettings.WSJTPath) Then
            ImportarWSJT(DataGridLog, AppSettings.WSJTPath, WSJTImportMode.Startup)
            Exit Sub
        Else
            MessageBox.Show(
                "The WSJT-CB log file configured in Settings could not be found:" & vbCrLf & vbCrLf &
                AppSettings.WSJTPath & vbCrLf & vbCrLf &
                "Automatic WSJT import has been disabled for this session." & vbCrLf &
                "Please verify the configured path.",
                "WSJT-CB",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Shown is raised only the first time the form is displayed, so the about screen appears once
    ''' at startup.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        MostrarAbout()
    End Sub

    Private Sub LinkLabel_SimpleLog_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_SimpleLog.LinkClicked
        Form_About.ShowDialog()
    End Sub

    Private Sub SaveFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveFilterToolStripMenuItem.Click
        Call GuardarFiltroActual()
    End Sub

    ''' <summary>
    ''' Handles saved-filter menu entries whose Tag holds the filter text. The filter is applied to
    ''' the bound DataTable, and nothing happens when the grid has none.
    ''' </summary>
    Private Sub SavedFilter_Click(sender As Object, e As EventArgs)
        Try
            Dim item = CType(sender, ToolStripMenuItem)
            Dim filtro As String = item.Tag.ToString()

            Dim dt = TryCast(DataGridLog.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            AplicarFiltro(dt, filtro)

        Catch ex As Exception
            MessageBox.Show("Cannot apply filter: " & ex.Message, "Saved Filters", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DeleteFilter_Click(sender As Object, e As EventArgs)
        Try
            Dim item = CType(sender, ToolStripMenuItem)
            Dim filtro As String = item.Tag.ToString()

            ' "No" is the default button, so pressing Enter keeps the filter.
            If MessageBox.Show(String.Format("Do you want to delete the filter:{0}{1}{2}", vbCrLf, vbCrLf, filtro), "Delete Filter", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Exit Sub
            End If

            ' Saved filters live one per line in UserFilters.txt beside the executable, and the
            ' first ';'-separated field of each line is compared with the Tag.
            Dim filtersPath = Path.Combine(Application.StartupPath, "UserFilters.txt")
            If Not File.Exists(filtersPath) Then Exit Sub

            ' The Tag holds the filter's name: every line saved under that name is removed, including
            ' duplicates.
            Dim lines = File.ReadAllLines(filtersPath).Where(Function(x) x.Split(";"c)(0).Trim <> filtro)
            ' ReadAllLines has already read the whole file, so rewriting the same path from the
            ' filtered lines is possible.
            File.WriteAllLines(filtersPath, lines, System.Text.Encoding.UTF8)

        Catch ex As Exception
            MessageBox.Show("Cannot delete filter: " & ex.Message, "Delete Filter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
