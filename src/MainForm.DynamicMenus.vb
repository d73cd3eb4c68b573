' Builds several menus of the main form at run time and handles their clicks. The Filter and File
' menus are rebuilt from disk each time they open: saved filters come from UserFilters.txt beside
' the executable, and backups come from the subfolders of the configured backup folder. Each
' item's Tag carries what its click handler needs. The Custom Columns menu is created once under
' Settings and lets the user add or remove USR_ text columns of the DataTable bound to
' DataGridLog, offering to save the log after each change. The remaining handlers open the
' statistics window, start imports and exports, toggle QSO entry and show the About form.
Imports System.Data
Imports System.IO
Imports System.Globalization


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both submenus are emptied and refilled on every opening, so edits to UserFilters.txt show up
    ''' without a restart. Each non-blank line is read as a name and a WHERE clause, and the items
    ''' are sorted by name ignoring case. Each block has its own Try, so a failure while filling the
    ''' first submenu still lets the second be built.
    ''' </summary>
    Private Sub FilterToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles FilterToolStripMenuItem.DropDownOpening
        Try
            SavedFiltersToolStripMenuItem.DropDownItems.Clear()

            Dim filePath As String = System.IO.Path.Combine(Application.StartupPath, "UserFilters.txt")

            ' Exit Try, not Exit Sub: the delete submenu below must still be cleared.
            If Not System.IO.File.Exists(filePath) Then Exit Try

            Dim lines = System.IO.File.ReadAllLines(filePath).
                    Where(Function(l) Not String.IsNullOrWhiteSpace(l)).
                    OrderBy(Function(l) l.Split(";"c)(0).Trim.ToUpperInvariant)

            For Each line In lines
                ' A count of 2 splits only at the first semicolon, so the clause may itself hold
                ' semicolons: A;B;C gives name A and clause B;C. A line with no semicolon yields
                ' one part and is skipped.
                Dim parts = line.Split({";"c}, 2)
                If parts.Length >= 2 Then
                    Dim filterName As String = parts(0).Trim
                    Dim sqlWhere As String = parts(1).Trim

                    Dim mnuItem As New ToolStripMenuItem(filterName)
                    mnuItem.Tag = sqlWhere ' Guardar la cláusula WHERE como Tag
                    ' SavedFilter_Click reads the clause back from Tag; the items are created anew
                    ' on each opening, so each gets its handler exactly once.
                    AddHandler mnuItem.Click, AddressOf SavedFilter_Click
                    SavedFiltersToolStripMenuItem.DropDownItems.Add(mnuItem)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Cannot load saved filters: " & ex.Message, "Saved Filters", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' --- Construir el submenú dinámico ---
        Try
            DeleteFiltersToolStripMenuItem.DropDownItems.Clear()

            Dim filePath As String = System.IO.Path.Combine(Application.StartupPath, "UserFilters.txt")

            ' Exit Sub is enough here because nothing follows this block.
            If Not System.IO.File.Exists(filePath) Then Exit Sub

            Dim lines = System.IO.File.ReadAllLines(filePath).
                    Where(Function(l) Not String.IsNullOrWhiteSpace(l)).
                    OrderBy(Function(l) l.Split(";"c)(0).Trim.ToUpperInvariant)

            For Each line In lines
                Dim parts = line.Split({";"c}, 2)
                If parts.Length >= 2 Then
                    Dim filterName As String = parts(0).Trim

                    Dim mnuItem As New ToolStripMenuItem(filterName)
                    ' Here Tag holds the filter name rather than the clause, for
                    ' DeleteFilter_Click to use.
                    mnuItem.Tag = filterName
                    AddHandler mnuItem.Click, AddressOf DeleteFilter_Click
                    DeleteFiltersToolStripMenuItem.DropDownItems.Add(mnuItem)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Cannot load delete filters menu: " & ex.Message, "Delete Filters", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub FileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Rebuilds the Backups submenu on every opening: one item per subfolder of
    ''' AppSettings.BackupFolder, sorted by folder name, each listing that folder's .slf files. A
    ''' blank or missing backup folder leaves the submenu empty, and a folder with no subfolders
    ''' gets a single placeholder item.
    ''' </summary>
    Private Sub FileToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        Try
            BackupsToolStripMenuItem.DropDownItems.Clear()

            If String.IsNullOrWhiteSpace(AppSettings.BackupFolder) Then Exit Sub
            If Not Directory.Exists(AppSettings.BackupFolder) Then Exit Sub

            Dim logDirs = Directory.GetDirectories(AppSettings.BackupFolder)

            If logDirs.Length = 0 Then
                BackupsToolStripMenuItem.DropDownItems.Add("(No backups available)")
                Exit Sub
            End If

            For Each logDir In logDirs.OrderBy(Function(x) Path.GetFileName(x))

                Dim logName = Path.GetFileName(logDir)
                Dim logMenu As New ToolStripMenuItem(logName)

                ' Files are ordered by name descending; with the timestamp pattern below, whose
                ' fields run from year down to seconds, this puts the newest backup first.
                Dim files = New DirectoryInfo(logDir).GetFiles("*.slf").OrderByDescending(Function(f) f.Name)

                For Each f In files
                    Dim displayDate As String

                    Try
                        ' The name is expected as the log name, one separator character, then
                        ' yyyyMMdd_HHmmss. A shorter name makes Substring throw and any other
                        ' pattern makes ParseExact throw; both land in the Catch, which shows the
                        ' raw file name instead.
                        Dim raw As String = Path.GetFileNameWithoutExtension(f.Name).Substring(logName.Length + 1)
                        Dim dt As DateTime = DateTime.ParseExact(raw, "yyyyMMdd_HHmmss", CultureInfo.InvariantCulture)
                        ' The slashes in this format stand for the current culture's date
                        ' separator, so the shown text can vary by locale.
                        displayDate = $"[{logName}] {dt:yyyy/MM/dd HH:mm:ss}"
                    Catch
                        displayDate = f.Name   ' fallback si el nombre no es correcto
                    End Try

                    Dim backupMenu As New ToolStripMenuItem(displayDate)
                    ' BackupMenuItem_Click receives the full path of the chosen backup through
                    ' Tag.
                    backupMenu.Tag = f.FullName
                    AddHandler backupMenu.Click, AddressOf BackupMenuItem_Click

                    logMenu.DropDownItems.Add(backupMenu)
                Next

                ' Si no hay backups dentro del log
                If logMenu.DropDownItems.Count = 0 Then
                    ' This placeholder and the one for a folder with no subfolders get no click
                    ' handler, so clicking them does nothing.
                    logMenu.DropDownItems.Add("(Empty)")
                End If

                BackupsToolStripMenuItem.DropDownItems.Add(logMenu)
            Next

        Catch ex As Exception
            MessageBox.Show("Error building backup menu:" & vbCrLf & ex.Message,
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Stores the new state in AppSettings.Add_QSOs_enabled_startup, updates the entry controls and
    ''' colours, then invalidates the grid so it repaints with the result.
    ''' </summary>
    Private Sub CheckBox_add_QSOs_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_add_QSOs.CheckedChanged
        Try
            AppSettings.Add_QSOs_enabled_startup = CheckBox_add_QSOs.Checked
            Enable_Disable_QSOs_Entry()
            RecalcularColoresDateTimePorDia()
            DataGridLog.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Cannot change QSOs entry mode: " & ex.Message, "QSOs Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    Private Sub StatisticsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatisticsToolStripMenuItem.Click
        ' Runs only with a log open. At most one statistics window is kept: if one is already
        ' open, the first one found is brought to the front and no new one is made.
        If OpenLog <> "" Then
            For Each frm As Form_Stats_Awards In Application.OpenForms.OfType(Of Form_Stats_Awards)()
                frm.Activate()
                Exit Sub
            Next

            Dim form_stat As New Form_Stats_Awards()
            form_stat.Show()
        End If
    End Sub
    Private Sub FromYaLogCSVExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromYaLogCSVExportToolStripMenuItem.Click

        ImportarYaLogAlLogActual(DataGridLog)

    End Sub

    ''' <summary>
    ''' The Nothing check makes this run once; later calls add no second Custom Columns menu under
    ''' Settings.
    ''' </summary>
    Private Sub InicializarMenuColumnasPersonalizadas()

        If ToolStripMenuItem_CustomColumns Is Nothing Then

            ToolStripMenuItem_CustomColumns = New ToolStripMenuItem("Custom Columns")

            ToolStripMenuItem_CreateCustomColumn = New ToolStripMenuItem("Create Custom Column")
            AddHandler ToolStripMenuItem_CreateCustomColumn.Click, AddressOf CreateCustomColumn_Click

            ToolStripMenuItem_DeleteCustomColumn = New ToolStripMenuItem("Delete Custom Column")
            ' The delete list is filled on opening so it always matches the columns of the table
            ' loaded at that moment. It is filled once here too: a menu item with no items never opens.
            AddHandler ToolStripMenuItem_DeleteCustomColumn.DropDownOpening, AddressOf DeleteCustomColumn_DropDownOpening
            ReconstruirMenuEliminarColumnasUsuario()

            ToolStripMenuItem_CustomColumns.DropDownItems.Add(ToolStripMenuItem_CreateCustomColumn)
            ToolStripMenuItem_CustomColumns.DropDownItems.Add(New ToolStripSeparator())
            ToolStripMenuItem_CustomColumns.DropDownItems.Add(ToolStripMenuItem_DeleteCustomColumn)

            SettingsToolStripMenuItem.DropDownItems.Add(ToolStripMenuItem_CustomColumns)

        End If

    End Sub

    ''' <summary>
    ''' Adds a text column to the DataTable bound to DataGridLog; with no such table there is
    ''' nothing to change and the user is told so.
    ''' </summary>
    Private Sub CreateCustomColumn_Click(sender As Object, e As EventArgs)

        Dim tabla As DataTable = TryCast(DataGridLog.DataSource, DataTable)

        If tabla Is Nothing Then
            MessageBox.Show("No log is currently loaded.", "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim input As String = InputBox(
        "Enter the custom column name." & Environment.NewLine &
        "Examples: USR_POWER, USR_RIG, USR_OPERATOR" & Environment.NewLine & Environment.NewLine &
        "If you type POWER, it will be created as USR_POWER.",
        "Create Custom Column")

        If String.IsNullOrWhiteSpace(input) Then Exit Sub

        ' Normalising before validating repairs lower case, spaces and a missing prefix, while any
        ' other character is left for the check below to reject.
        Dim nombreColumna As String = NormalizarNombreColumnaUsuario(input)

        If Not EsNombreColumnaUsuarioValido(nombreColumna) Then
            MessageBox.Show("Invalid custom column name." & Environment.NewLine & Environment.NewLine &
                        "The name must start with USR_ and can only contain letters, numbers and underscores.",
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Checking first gives a plain message instead of the DuplicateNameException that
        ' Columns.Add raises for a name already in the table.
        If tabla.Columns.Contains(nombreColumna) Then
            MessageBox.Show("The column already exists: " & nombreColumna, "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' Rows already in the table get DBNull in the new column.
            tabla.Columns.Add(nombreColumna, GetType(String))

            ' The grid column is looked up rather than assumed; only when it is present is it
            ' styled and left editable for values typed by hand.
            If DataGridLog.Columns.Contains(nombreColumna) Then
                Dim col As DataGridViewColumn = DataGridLog.Columns(nombreColumna)
                col.HeaderText = nombreColumna
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.ReadOnly = False   ' Entrada manual
            End If


            DataGridLog.Refresh()
            MessageBox.Show("Custom column created: " & nombreColumna,
"Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Saving is offered, not forced: answering No leaves the new structure only in memory.
            Dim resp As DialogResult = MessageBox.Show(
            "You have modified the log structure." & Environment.NewLine &
            "It is recommended to save the log at this moment." &
                Environment.NewLine & Environment.NewLine &
            "Do you want to save the log now?",
            "Custom Columns",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Information)

            If resp = DialogResult.Yes Then
                SaveCurrentOpenLog(DataGridLog, "", False, "")
            End If


        Catch ex As Exception
            MessageBox.Show("Error creating custom column: " & ex.Message,
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilding on every opening keeps the list in step with whatever table is bound at that
    ''' moment.
    ''' </summary>
    Private Sub DeleteCustomColumn_DropDownOpening(sender As Object, e As EventArgs)
        ReconstruirMenuEliminarColumnasUsuario()
    End Sub
    ''' <summary>
    ''' Always leaves at least one item in the submenu: a disabled placeholder when no table is
    ''' bound or no USR_ column exists, otherwise one item per such column.
    ''' </summary>
    Private Sub ReconstruirMenuEliminarColumnasUsuario()

        ToolStripMenuItem_DeleteCustomColumn.DropDownItems.Clear()

        Dim tabla As DataTable = TryCast(DataGridLog.DataSource, DataTable)

        If tabla Is Nothing Then
            Dim noLogItem As New ToolStripMenuItem("No log loaded")
            noLogItem.Enabled = False
            ToolStripMenuItem_DeleteCustomColumn.DropDownItems.Add(noLogItem)
            Exit Sub
        End If

        Dim listaUSR As New List(Of String)

        For Each col As DataColumn In tabla.Columns
            ' The prefix test ignores case, so a column such as usr_rig in a loaded log is listed
            ' too, although this file itself only creates upper-case names.
            If col.ColumnName.StartsWith("USR_", StringComparison.OrdinalIgnoreCase) Then
                listaUSR.Add(col.ColumnName)
            End If
        Next

        ' The default string sort lists the columns alphabetically.
        listaUSR.Sort()

        If listaUSR.Count = 0 Then
            Dim noneItem As New ToolStripMenuItem("No custom columns found")
            noneItem.Enabled = False
            ToolStripMenuItem_DeleteCustomColumn.DropDownItems.Add(noneItem)
            Exit Sub
        End If

        For Each nombreColumna In listaUSR

            Dim itemColumna As New ToolStripMenuItem(nombreColumna)
            ' The Tag carries the column name to DeleteCustomColumnItem_Click.
            itemColumna.Tag = nombreColumna
            AddHandler itemColumna.Click, AddressOf DeleteCustomColumnItem_Click

            ToolStripMenuItem_DeleteCustomColumn.DropDownItems.Add(itemColumna)

        Next

    End Sub
    ''' <summary>
    ''' Removes the column named in the clicked item's Tag after two confirmations. Because the
    ''' table may have changed since the menu was built, it checks again that a table is bound and
    ''' that the column still exists, and refuses any name without the USR_ prefix.
    ''' </summary>
    Private Sub DeleteCustomColumnItem_Click(sender As Object, e As EventArgs)

        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

        If menuItem Is Nothing OrElse menuItem.Tag Is Nothing Then Exit Sub

        Dim nombreColumna As String = menuItem.Tag.ToString()
        Dim tabla As DataTable = TryCast(DataGridLog.DataSource, DataTable)

        If tabla Is Nothing Then Exit Sub

        If Not tabla.Columns.Contains(nombreColumna) Then
            MessageBox.Show("The column no longer exists: " & nombreColumna,
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Not nombreColumna.StartsWith("USR_", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Only custom columns starting with USR_ can be deleted.",
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Button2 makes No the default, so pressing Enter does not delete.
        Dim confirmacion As DialogResult = MessageBox.Show(
            "You are about to delete this custom column:" & Environment.NewLine & Environment.NewLine &
            nombreColumna & Environment.NewLine & Environment.NewLine &
            "All data stored in this column will be permanently removed from the current log." &
                Environment.NewLine & Environment.NewLine &
            "Do you want to continue?",
            "Delete Custom Column",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning,
            MessageBoxDefaultButton.Button2)

        If confirmacion <> DialogResult.Yes Then Exit Sub

        Dim respuesta As String = InputBox(
            "To confirm deletion, type the full column name:" & Environment.NewLine &
            Environment.NewLine &
            nombreColumna,
            "Confirm Custom Column Deletion")

        ' The typed text is trimmed and compared without regard to case. Cancelling InputBox
        ' returns an empty string, which never equals a USR_ name, so that also ends here as a
        ' cancellation.
        If Not respuesta.Trim().ToUpperInvariant() = nombreColumna.ToUpperInvariant() Then
            MessageBox.Show("Column deletion cancelled. The confirmation text did not match.",
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' Remove throws if something in the table still depends on the column, such as an
            ' expression or a constraint; the Catch reports it.
            tabla.Columns.Remove(nombreColumna)


            DataGridLog.Refresh()
            MessageBox.Show("Custom column deleted: " & nombreColumna, "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim resp As DialogResult = MessageBox.Show(
            "You have modified the log structure." & Environment.NewLine &
            "It is recommended to save the log at this moment." &
                Environment.NewLine & Environment.NewLine &
            "Do you want to save the log now?",
            "Custom Columns",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Information)

            If resp = DialogResult.Yes Then
                SaveCurrentOpenLog(DataGridLog, "", False, "")
            End If
        Catch ex As Exception
            MessageBox.Show("Error deleting custom column: " & ex.Message,
                        "Custom Columns", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Turns user input into a column name: Nothing becomes empty, then the text is trimmed,
    ''' upper-cased, has spaces turned into underscores and gets USR_ prepended when absent.
    ''' Example: " my rig " becomes MY_RIG, then USR_MY_RIG; usr_power becomes USR_POWER with no
    ''' second prefix. Empty input stays empty, which the validator rejects.
    ''' </summary>
    Private Function NormalizarNombreColumnaUsuario(nombre As String) As String

        Dim normalizado As String = If(nombre, "").Trim().ToUpperInvariant()
        normalizado = normalizado.Replace(" ", "_")

        If normalizado <> "" AndAlso Not normalizado.StartsWith("USR_") Then
            normalizado = "USR_" & normalizado
        End If

        Return normalizado

    End Function
    ''' <summary>
    ''' Accepts a name only if, after trimming and upper-casing, it starts with USR_, has at least
    ''' one more character (USR_ alone fails the length test) and holds only letters, digits and
    ''' underscores. Char.IsLetterOrDigit accepts any Unicode letter or digit, not only ASCII ones.
    ''' </summary>
    Private Function EsNombreColumnaUsuarioValido(nombre As String) As Boolean

        If String.IsNullOrWhiteSpace(nombre) Then Return False

        nombre = nombre.Trim().ToUpperInvariant()

        If Not nombre.StartsWith("USR_") Then Return False
        If nombre.Length <= 4 Then Return False

        For Each c As Char In nombre
            If Not Char.IsLetterOrDigit(c) AndAlso c <> "_"c Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Both CSV exports need an open log and differ only in the last argument passed to SaveLogAs.
    ''' </summary>
    Private Sub CommaseparatedValuesCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommaseparatedValuesCSVToolStripMenuItem.Click

        If OpenLog <> "" Then SaveLogAs(DataGridLog, "CSV", False)

    End Sub

    Private Sub CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem.Click

        If OpenLog <> "" Then
            SaveLogAs(DataGridLog, "CSV", True)
        End If

    End Sub

    ''' <summary>
    ''' Shows the About form without blocking: as an Async Sub it returns to its caller at the
    ''' Await, the message loop keeps running for the 3000 ms, and then the form is closed.
    ''' </summary>
    Private Async Sub MostrarAbout()
        Dim frmAbout As New Form_About()
        frmAbout.Show()
        Await Task.Delay(3000)
        frmAbout.Close()
    End Sub


End Class
