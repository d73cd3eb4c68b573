Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Shared routines of the program: settings, reference data, log files, filters, QSL cards and
''' imports. The forms call these with the grid they work on.
''' </summary>
Public Module SimpleLogCodeModule

    ''' <summary>
    ''' Passed to ImportarWSJT. Manual reports a missing log with a message and reads every QSO in
    ''' the file. Startup stays silent, and it reads only QSOs newer than the stored date-time. It
    ''' skips the file entirely when the file's size equals the size stored at the last import.
    ''' </summary>
    Public Enum WSJTImportMode
        Manual
        Startup
    End Enum

    ''' <summary>
    ''' Imports, backups and the defaults of new QSOs all read this shared instance.
    ''' CargarUserSettings replaces it with a new object, so code must read through this field
    ''' rather than keep an earlier reference.
    ''' </summary>
    Public AppSettings As New UserSettings

#Region "Settings"

    ''' <summary>
    ''' The settings file sits beside the executable, so each install keeps its own settings. The
    ''' path is rebuilt on every call.
    ''' </summary>
    Private Function RutaSettings() As String
        Return Path.Combine(Application.StartupPath, "SimpleLog_Settings.xml")
    End Function

    ''' <summary>
    ''' A missing file leaves the defaults of a new UserSettings.
    ''' </summary>
    Public Sub CargarUserSettings()
        ' This reset comes first so that a missing file leaves the defaults in place. If
        ' Deserialize throws, the assignment inside the Try never completes, so AppSettings keeps
        ' these fresh defaults.
        AppSettings = New UserSettings
        If Not File.Exists(RutaSettings()) Then Exit Sub
        Try
            Using lector As New StreamReader(RutaSettings(), Encoding.UTF8)
                AppSettings = CType(New XmlSerializer(GetType(UserSettings)).Deserialize(lector), UserSettings)
            End Using
        Catch ex As Exception
            MessageBox.Show("Cannot read the settings file: " & ex.Message, "Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub GuardarUserSettings()
        Try
            ' Passing False for append overwrites the file, so each save holds only the current
            ' AppSettings.
            Using escritor As New StreamWriter(RutaSettings(), False, Encoding.UTF8)
                Call New XmlSerializer(GetType(UserSettings)).Serialize(escritor, AppSettings)
            End Using
        Catch ex As Exception
            MessageBox.Show("Cannot save the settings file: " & ex.Message, "Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "Reference data"

    ''' <summary>
    ''' Divisions.csv: DIV;DIVISION;CONT after a header line.
    ''' </summary>
    Public Sub CargarDivisionsDesdeCSV(ruta As String)
        ' All three collections are cleared before the existence check, so a missing file leaves
        ' no divisions rather than the previous ones. DivisionIndex is keyed by the number as text
        ' and DivisionStatsIndex by the integer. Both hold the same Division object, so statistics
        ' written through one are seen through the other.
        Divisions.Clear()
        DivisionIndex.Clear()
        DivisionStatsIndex.Clear()
        If Not File.Exists(ruta) Then Exit Sub

        ' Skip(1) drops the header. Fields are split on semicolons with no quoting, so a field
        ' cannot itself contain a semicolon.
        For Each linea In File.ReadAllLines(ruta, Encoding.UTF8).Skip(1)
            Dim partes = linea.Split(";"c)
            Dim numero As Integer
            ' Blank lines, lines with fewer than three fields and lines with a non-numeric first
            ' field are skipped silently. Fields after the third are ignored.
            If partes.Length < 3 OrElse Not Integer.TryParse(partes(0).Trim, numero) Then Continue For

            Dim div As New Division With {.Div_Number = numero, .DivisionName = partes(1).Trim, .Continent = partes(2).Trim}
            Divisions.Add(div)
            ' The indexer assignment overwrites, so a repeated number keeps the later row in both
            ' indexes, while Divisions holds both rows.
            DivisionIndex(numero.ToString()) = div
            DivisionStatsIndex(numero) = div
        Next
    End Sub

    ''' <summary>
    ''' IOTA.csv: IOTA;IOTA NAME after a header line.
    ''' </summary>
    Public Sub CargarIOTAsDesdeCSV(ruta As String)
        IOTAs.Clear()
        IOTAIndex.Clear()
        If Not File.Exists(ruta) Then Exit Sub

        For Each linea In File.ReadAllLines(ruta, Encoding.UTF8).Skip(1)
            ' The split stops at two parts, so the name may contain semicolons:
            ' "AB-001;North;South" gives reference "AB-001" and name "North;South".
            Dim partes = linea.Split({";"c}, 2)
            If partes.Length < 2 OrElse partes(0).Trim = "" Then Continue For

            ' References are stored upper-case and become the index keys. A repeated reference
            ' overwrites the earlier one in IOTAIndex, but both rows stay in IOTAs.
            Dim iota As New IOTA With {.IOTA_REF = partes(0).Trim.ToUpperInvariant, .IOTA_NAME = partes(1).Trim}
            IOTAs.Add(iota)
            IOTAIndex(iota.IOTA_REF) = iota
        Next
    End Sub

    ''' <summary>
    ''' The leading digits of the call: "30ZZ999" gives 30, "714CT01" gives 714; 0 without any.
    ''' </summary>
    Public Function GetDivisionFromQRZ(qrz As String) As Integer
        Dim numero As Integer = 0
        ' The pattern is anchored at the start, so digits later in the call are ignored. With no
        ' leading digits the match value is "", TryParse fails and numero is set to 0. A run of
        ' digits too long for Integer also gives 0. A Nothing call is treated as "".
        Integer.TryParse(Regex.Match(If(qrz, "").Trim, "^\d+").Value, numero)
        Return numero
    End Function

    Public Function BuscarDivisionPorNumero(numero As Integer) As Division
        Dim div As Division = Nothing
        ' TryGetValue leaves div as Nothing for an unknown number, so callers get Nothing instead
        ' of an exception. The 0 from GetDivisionFromQRZ finds a division only if the CSV has one
        ' numbered 0.
        DivisionIndex.TryGetValue(numero.ToString(), div)
        Return div
    End Function

    Public Function BuscarIOTAPorCodigo(codigo As String) As IOTA
        Dim iota As IOTA = Nothing
        ' The code is only trimmed before the lookup. CargarIOTAsDesdeCSV stored the keys
        ' upper-cased.
        IOTAIndex.TryGetValue(If(codigo, "").Trim, iota)
        Return iota
    End Function

#End Region

#Region "Main window helpers"

    Public Sub MostrarEstado(texto As String, colorTexto As Color?)
        ' This writes through the default instance of MainForm, whichever form calls it.
        MainForm.Status_text.Text = texto
        ' Nothing for the colour restores the system control-text colour.
        MainForm.Status_text.ForeColor = If(colorTexto, SystemColors.ControlText)
    End Sub

    Public Sub ActivarDoubleBuffer(dgv As DataGridView)
        ' DoubleBuffered is a protected member of Control, so it is set by reflection with a
        ' NonPublic Instance lookup. Buffering reduces flicker while the grid repaints during
        ' scrolling.
        GetType(DataGridView).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dgv, True, Nothing)
    End Sub

    Public Sub AjustarAlturaFilas(dgv As DataGridView)
        ' Only the displayed rows are measured, so the cost does not grow with the size of the
        ' log. Rows scrolled into view later are not resized by this call.
        dgv.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
    End Sub

    Public Sub AñadirMenuAbout(menu As MenuStrip)
        Dim itemAbout As New ToolStripMenuItem("About")
        ' Each click shows the default instance of Form_About modally.
        AddHandler itemAbout.Click, Sub() Form_About.ShowDialog()
        menu.Items.Add(itemAbout)
    End Sub

#End Region

#Region "Log files"

    ''' <summary>
    ''' Commits the edit in progress and returns the log's table, or Nothing with no log bound.
    ''' </summary>
    Private Function TerminarEdicion(dgv As DataGridView) As DataTable
        ' A grid bound to anything other than a DataTable gives Nothing, and callers treat that as
        ' "no log open".
        Dim dt = TryCast(dgv.DataSource, DataTable)
        If dt Is Nothing Then Return Nothing
        ' EndEdit pushes the cell editor's text into the row. EndCurrentEdit then commits the
        ' pending row edit into the DataTable. Without both steps, GetChanges and the writers
        ' would miss the value the user was typing.
        dgv.EndEdit()
        dgv.BindingContext(dt).EndCurrentEdit()
        Return dt
    End Function

    ''' <summary>
    ''' With ruta "" a file is asked for. Every column is read as text.
    ''' </summary>
    Public Sub AbrirCSVEnGrid(dgv As DataGridView, ruta As String)
        If ruta = "" Then
            Using ofd As New OpenFileDialog()
                ofd.Title = "Open log"
                ofd.Filter = "SimpleLog files (*.slf)|*.slf|All files (*.*)|*.*"
                ' Cancelling exits before Loading_log or the grid is touched.
                If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
                ruta = ofd.FileName
            End Using
        End If

        ' Loading_log stays raised for the whole load and is cleared in Finally even if reading
        ' throws. The exception still reaches the caller; AbrirDefaultCSVEnGrid catches it.
        Loading_log = True
        Try
            Dim lineas = File.ReadAllLines(ruta, Encoding.UTF8)
            Dim dt As New DataTable
            ' The first line names the columns. Every column is typed String, so values are kept
            ' exactly as written in the file. A header that repeats a name makes Columns.Add
            ' throw.
            For Each nombre In lineas(0).Split(";"c)
                dt.Columns.Add(nombre.Trim, GetType(String))
            Next
            For Each linea In lineas.Skip(1)
                If linea.Trim = "" Then Continue For
                ' Take drops fields beyond the header's count. A line with fewer fields leaves the
                ' remaining columns null, because Rows.Add fills only the values it is given.
                dt.Rows.Add(linea.Split(";"c).Take(dt.Columns.Count).ToArray())
            Next
            ' Every loaded row is marked Unchanged. Until the user edits, GetChanges returns
            ' Nothing and ConfirmarCambiosPendientes does not ask about the file just opened.
            dt.AcceptChanges()

            dgv.DataSource = dt
            OpenLog = Path.GetFileNameWithoutExtension(ruta)
            OpenLogPath = ruta
            ' The new table's view has no RowFilter, so the stored filter is cleared to match.
            CurrentFilter = ""
            dgv.FindForm().Text = "SimpleLog - " & OpenLog
            MostrarEstado(dt.Rows.Count & " QSOs loaded", Nothing)
            ' Division statistics are rebuilt from the whole table before the summary label reads
            ' them.
            ActualizarEstadisticasDivisionesDesdeDataTable(dt)
            MostrarResumenDivisiones()
        Finally
            Loading_log = False
        End Try
        ' This runs after Finally and is reached only when the load succeeded. It selects the
        ' newest record.
        IrAlUltimoRegistro(dgv)
    End Sub

    Public Sub AbrirDefaultCSVEnGrid(dgv As DataGridView)
        ' A missing file, or an empty setting, exits without any message. Other failures are shown
        ' as a warning.
        If Not File.Exists(AppSettings.DefaultLogToOpen) Then Exit Sub
        Try
            AbrirCSVEnGrid(dgv, AppSettings.DefaultLogToOpen)
        Catch ex As Exception
            MessageBox.Show("Cannot open the default log: " & ex.Message, "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' formato "CSV" separates with commas and quotes where needed; otherwise the log's
    ''' semicolons, which a value may not hold.
    ''' </summary>
    Private Sub EscribirLog(dt As DataTable, ruta As String, formato As String, soloFiltrados As Boolean)
        Dim sep As String = If(formato = "CSV", ",", ";")
        ' With the ";" separator, semicolons inside a value become commas, so "a;b" is saved as
        ' "a,b" and cannot split a record. With ",", a value holding a comma, quote, CR or LF is
        ' wrapped in quotes and its inner quotes are doubled: He said "hi" becomes "He said
        ' ""hi""". DBNull converts to "".
        Dim campo = Function(valor As Object) As String
                        Dim texto As String = Convert.ToString(valor)
                        If sep = ";" Then Return texto.Replace(";", ",")
                        If texto.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return texto
                        Return """" & texto.Replace("""", """""") & """"
                    End Function
        ' With soloFiltrados the rows come from DefaultView, which follows the current RowFilter
        ' and sort and leaves out deleted rows by default. Otherwise every row not marked Deleted
        ' is taken in table order, since reading ItemArray on a deleted row throws.
        Dim filas As IEnumerable(Of DataRow) = If(soloFiltrados,
            dt.DefaultView.Cast(Of DataRowView)().Select(Function(v) v.Row),
            dt.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted))

        Dim contenido As New StringBuilder
        ' The header passes through the same quoting as the values.
        contenido.AppendLine(String.Join(sep, dt.Columns.Cast(Of DataColumn)().Select(Function(c) campo(c.ColumnName))))
        For Each fila In filas
            contenido.AppendLine(String.Join(sep, fila.ItemArray.Select(campo)))
        Next
        ' Encoding.UTF8 writes a byte-order mark. File.ReadAllLines in AbrirCSVEnGrid skips it
        ' when reading the file back.
        File.WriteAllText(ruta, contenido.ToString(), Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Writes the whole log back to OpenLogPath. tipo "SLF" (the explicit save) also leaves a
    ''' timestamped copy in the backup folder when backups are enabled.
    ''' </summary>
    Public Sub SaveCurrentOpenLog(dgv As DataGridView, formato As String, soloFiltrados As Boolean, tipo As String)
        Dim dt = TerminarEdicion(dgv)
        ' This exits silently when no table is bound or the log has no path.
        If dt Is Nothing OrElse OpenLogPath = "" Then Exit Sub

        Try
            EscribirLog(dt, OpenLogPath, formato, soloFiltrados)
            ' AcceptChanges runs only after a successful write. It clears the change tracking that
            ' ConfirmarCambiosPendientes tests. If EscribirLog throws, the changes still count as
            ' unsaved.
            dt.AcceptChanges()
            MostrarEstado(String.Format("{0} saved ({1} QSOs)", OpenLog, dt.Rows.Count), Nothing)

            ' A backup needs tipo "SLF", backups enabled in the settings, and an existing backup
            ' root. The subfolder for this log is created on demand.
            If tipo = "SLF" AndAlso AppSettings.EnableBackups AndAlso Directory.Exists(AppSettings.BackupFolder) Then
                Dim carpeta As String = Path.Combine(AppSettings.BackupFolder, OpenLog)
                Directory.CreateDirectory(carpeta)
                ' The stamp is precise to the second. Overwrite True makes a second save within
                ' the same second replace the earlier copy.
                File.Copy(OpenLogPath, Path.Combine(carpeta, OpenLog & "_" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".slf"), True)
                ' The stamp sorts as text, so the newest come first by name.
                For Each viejo In New DirectoryInfo(carpeta).GetFiles(OpenLog & "_*.slf").OrderByDescending(Function(f) f.Name).Skip(AppSettings.MaxBackups)
                    ' Skip(MaxBackups) keeps that many of the newest copies. For example,
                    ' MaxBackups 5 with 7 copies deletes the 2 oldest. With MaxBackups 0 every
                    ' copy is removed, including the one just made.
                    viejo.Delete()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Cannot save the log: " & ex.Message, "Save Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' formato "" saves the log under a new name, which becomes the open log; "CSV" exports the
    ''' whole log or, with soloFiltrados, the records the filter shows.
    ''' </summary>
    Public Sub SaveLogAs(dgv As DataGridView, formato As String, soloFiltrados As Boolean)
        Dim dt = TerminarEdicion(dgv)
        If dt Is Nothing Then Exit Sub

        Using sfd As New SaveFileDialog()
            ' Only "CSV" exports. Any other formato saves a semicolon log with the .slf filter.
            If formato = "CSV" Then
                sfd.Title = "Export log"
                sfd.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
                sfd.FileName = OpenLog & ".csv"
            Else
                sfd.Title = "Save log as"
                sfd.Filter = "SimpleLog files (*.slf)|*.slf|All files (*.*)|*.*"
                sfd.FileName = OpenLog & ".slf"
            End If
            If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                EscribirLog(dt, sfd.FileName, formato, soloFiltrados)
                If formato = "CSV" Then
                    MostrarEstado("Log exported: " & sfd.FileName, Nothing)
                Else
                    ' Only a save that is not "CSV" switches the open log to the new path and
                    ' accepts the changes. An export leaves OpenLogPath and the change tracking
                    ' untouched, so the log still counts as changed.
                    dt.AcceptChanges()
                    OpenLog = Path.GetFileNameWithoutExtension(sfd.FileName)
                    OpenLogPath = sfd.FileName
                    dgv.FindForm().Text = "SimpleLog - " & OpenLog
                    MostrarEstado(String.Format("{0} saved ({1} QSOs)", OpenLog, dt.Rows.Count), Nothing)
                End If
            Catch ex As Exception
                MessageBox.Show("Cannot save the log: " & ex.Message, "Save Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Asks Yes/No/Cancel when the open log has unsaved changes; Yes saves. False means Cancel.
    ''' </summary>
    Private Function ConfirmarCambiosPendientes(dgv As DataGridView, titulo As String) As Boolean
        Dim dt = TerminarEdicion(dgv)
        ' This returns True with no table, no open log name, or no pending changes, so closing and
        ' exiting go ahead without asking.
        If dt Is Nothing OrElse OpenLog = "" OrElse dt.GetChanges() Is Nothing Then Return True

        Select Case MessageBox.Show("The log " & OpenLog & " has unsaved changes." & vbCrLf & "Do you want to save them?",
                                    titulo, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Cancel
                Return False
            Case DialogResult.Yes
                ' This saves as a semicolon log to the open path, with tipo "SLF" so a backup is
                ' made when enabled. Answering No falls through to True without saving.
                SaveCurrentOpenLog(dgv, "", False, "SLF")
        End Select
        Return True
    End Function

    Public Sub CerrarLog(form As Form, dgv As DataGridView, ByRef cancel As Boolean)
        ' cancel is ByRef so the caller's closing code can stop. It is set only when the user
        ' picks Cancel.
        If Not ConfirmarCambiosPendientes(dgv, "Close Log") Then
            cancel = True
            Exit Sub
        End If

        dgv.DataSource = Nothing
        OpenLog = ""
        OpenLogPath = ""
        CurrentFilter = ""

        ' form must be a MainForm; CType throws for any other form.
        Dim principal = CType(form, MainForm)
        principal.Label_QSO_Details_QRZ.Text = ""
        principal.Label_QSO_Details_DIV.Text = ""
        principal.Label_QSO_Details_Date_Time.Text = ""
        principal.Label_QSO_Details_QRG_Mode.Text = ""
        principal.Label_QSO_Details_Notes.Text = ""
        principal.Label_stats.Text = ""
        ' The images are disposed, not just detached, which releases their memory.
        LiberarImagen(principal.QSL_Front_Image)
        LiberarImagen(principal.QSL_Rear_Image)
        LiberarImagen(principal.PictureBox_Flag)
        MostrarEstado("Log closed", Nothing)
    End Sub

    Public Sub GestionarSalida(form As Form, dgv As DataGridView, ByRef cancel As Boolean)
        ' This only ever sets cancel to True, so a value the caller already set is kept.
        If Not ConfirmarCambiosPendientes(dgv, "Exit") Then cancel = True
    End Sub

    Public Sub IrAlUltimoRegistro(dgv As DataGridView)
        ' With AllowUserToAddRows, the grid's last row is the empty new-row placeholder, so 2 is
        ' subtracted. For example, 10 records show 11 rows and ultima is 9.
        Dim ultima As Integer = dgv.Rows.Count - If(dgv.AllowUserToAddRows, 2, 1)
        Dim columna = dgv.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
        ' CurrentCell must be a visible cell. The method exits for an empty grid or when every
        ' column is hidden.
        If ultima < 0 OrElse columna Is Nothing Then Exit Sub

        dgv.ClearSelection()
        dgv.CurrentCell = dgv.Rows(ultima).Cells(columna.Index)
        dgv.Rows(ultima).Selected = True
        ' The selected row is scrolled to the top of the view.
        dgv.FirstDisplayedScrollingRowIndex = ultima
    End Sub

    ''' <summary>
    ''' Marks each division worked and confirmed as the Awards window's division detail does, from
    ''' the same CrearDetalleDivisiones over all QSL types.
    ''' </summary>
    Public Sub ActualizarEstadisticasDivisionesDesdeDataTable(dt As DataTable)
        ' Every division is cleared first, so a division no longer in the log drops back to blank.
        For Each div In DivisionStatsIndex.Values
            div.Worked = "" : div.Worked_Date = "" : div.Worked_Call = ""
            div.Confirmed = "" : div.Confirmed_Date = "" : div.Confirmed_Call = ""
        Next

        For Each fila As DataRow In CrearDetalleDivisiones(dt, "All QSLs").Rows
            Dim div As Division = Nothing
            ' CInt converts the Div value. A detail row whose number is not a loaded division is
            ' skipped.
            If Not DivisionStatsIndex.TryGetValue(CInt(fila("Div")), div) Then Continue For
            div.Worked = fila("WKD").ToString() : div.Worked_Date = fila("WKD date").ToString() : div.Worked_Call = fila("WKD QRZ").ToString()
            div.Confirmed = fila("CNF").ToString() : div.Confirmed_Date = fila("CNF date").ToString() : div.Confirmed_Call = fila("CNF QRZ").ToString()
        Next
    End Sub

    Public Sub MostrarResumenDivisiones()
        ' The counts match "YES" exactly and case-sensitively. The total is the number of distinct
        ' division numbers, because DivisionStatsIndex holds one entry per number.
        Dim trabajadas As Integer = Enumerable.Count(DivisionStatsIndex.Values, Function(d) d.Worked = "YES")
        Dim confirmadas As Integer = Enumerable.Count(DivisionStatsIndex.Values, Function(d) d.Confirmed = "YES")
        MainForm.Label_stats.Text = String.Format("Divisions worked: {0}  confirmed: {1}  (of {2})", trabajadas, confirmadas, DivisionStatsIndex.Count)
    End Sub

#End Region

#Region "Filters"

    ''' <summary>
    ''' Turns a value of the prompt's syntax (BLANK, NO BLANK, text, *text*, NO text, NO *text*)
    ''' into a RowFilter condition on the column.
    ''' </summary>
    Private Function CondicionFiltro(columna As String, valor As String) As String
        ' The brackets let names with spaces or hyphens, such as "DATE-TIME", work in RowFilter
        ' expressions.
        Dim col As String = "[" & columna & "]"
        ' BLANK matches both DBNull and the empty string; NO BLANK requires neither.
        If valor = "BLANK" Then Return String.Format("({0} IS NULL OR {0} = '')", col)
        If valor = "NO BLANK" Then Return String.Format("({0} IS NOT NULL AND {0} <> '')", col)

        ' Only "NO " followed by more text negates. FiltrarDataGrid passes the value trimmed, so
        ' "NO" alone is compared as plain text. For example, "NO *AB*" is negated and becomes
        ' "*AB*".
        Dim negado As Boolean = valor.StartsWith("NO ") AndAlso valor.Length > 3
        If negado Then valor = valor.Substring(3).Trim

        Dim condicion As String
        ' More than two characters are needed, so "*" and "**" are compared as exact values.
        ' "*AB*" becomes a contains-test: LIKE '*AB*'.
        If valor.Length > 2 AndAlso valor.StartsWith("*") AndAlso valor.EndsWith("*") Then
            ' Wildcard characters inside the text are matched literally.
            Dim texto As String = EscaparComodinesLike(valor.Substring(1, valor.Length - 2))
            ' The bracket escaping never touches quotes, so doubling the quotes afterwards gives
            ' the same result in either order.
            condicion = String.Format("{0} LIKE '*{1}*'", col, texto.Replace("'", "''"))
        Else
            ' Equality follows the DataTable's CaseSensitive setting, which is False by default.
            condicion = String.Format("{0} = '{1}'", col, valor.Replace("'", "''"))
        End If

        ' IS NULL is tested separately so that null cells are kept by a negated condition.
        If negado Then Return String.Format("({0} IS NULL OR NOT ({1}))", col, condicion)
        Return condicion
    End Function

    ''' <summary>
    ''' LIKE reads [, ], * and % as pattern characters; in brackets each stands for itself.
    ''' </summary>
    Public Function EscaparComodinesLike(texto As String) As String
        ' $0 is the whole match, so "50%" becomes "50[%]" and "[x]" becomes "[[]x[]]".
        Return Regex.Replace(texto, "[\[\]*%]", "[$0]")
    End Function

    ''' <summary>
    ''' Adds one condition to the filter in force.
    ''' </summary>
    Public Sub FiltrarDataGrid(dgv As DataGridView, valor As String, columna As String)
        Dim dt = TryCast(dgv.DataSource, DataTable)
        ' A blank value adds nothing to the filter.
        If dt Is Nothing OrElse valor.Trim = "" Then Exit Sub

        ' Contains ignores case, and the column's own name is then taken from the collection. So
        ' "qrz" builds its condition on "QRZ".
        If Not dt.Columns.Contains(columna) Then
            MessageBox.Show("The column " & columna & " does not exist in the log.", "Filter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim condicion As String = CondicionFiltro(dt.Columns(columna).ColumnName, valor.Trim)
        ' Conditions build up with AND. Filtering by A, then B, then C gives "((A) AND B) AND C".
        AplicarFiltro(dt, If(CurrentFilter = "", condicion, "(" & CurrentFilter & ") AND " & condicion))
    End Sub

    ''' <summary>
    ''' Makes the filter the one in force and shows the records it leaves.
    ''' </summary>
    Public Sub AplicarFiltro(dt As DataTable, filtro As String)
        ' CurrentFilter holds the expression that FiltrarDataGrid extends and GuardarFiltroActual
        ' saves.
        CurrentFilter = filtro
        dt.DefaultView.RowFilter = filtro
        ' DefaultView.Count is the number of rows the filter leaves visible.
        MostrarEstado(String.Format("{0} QSOs loaded (Filter: {1})", dt.DefaultView.Count, CurrentFilter), Nothing)
    End Sub

    Public Sub QuitarFiltroDataGrid(dgv As DataGridView)
        Dim dt = TryCast(dgv.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub
        CurrentFilter = ""
        dt.DefaultView.RowFilter = ""
        MostrarEstado(dt.DefaultView.Count & " QSOs loaded", Nothing)
    End Sub

    ''' <summary>
    ''' Appends "name;filter" to UserFilters.txt, which the Saved and Delete Filters menus read.
    ''' </summary>
    Public Sub GuardarFiltroActual()
        If CurrentFilter = "" Then
            MessageBox.Show("No filter is applied.", "Save Filter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' InputBox returns "" on Cancel, which exits. Semicolons in the name become commas because
        ' the first ";" on each line separates the name from the filter. The filter itself may
        ' contain semicolons, since readers split each line into only two parts.
        Dim nombre As String = InputBox("Name of the filter:", "Save Filter").Replace(";", ",").Trim
        If nombre = "" Then Exit Sub

        ' AppendAllLines creates the file if it is missing. A repeated name is appended as another
        ' line.
        File.AppendAllLines(Path.Combine(Application.StartupPath, "UserFilters.txt"), {nombre & ";" & CurrentFilter}, Encoding.UTF8)
        MostrarEstado("Filter saved: " & nombre, Nothing)
    End Sub

    ''' <summary>
    ''' The stored value, not the symbol CellFormatting shows.
    ''' </summary>
    Public Function ObtenerValorCelda(dgv As DataGridView, celda As DataGridViewCell) As String
        ' For a bound grid, Value is the underlying data before formatting. A null value gives "".
        Return Convert.ToString(celda.Value).Trim
    End Function

    ''' <summary>
    ''' Adds a "QSL Management" menu with one item per "name;filter" line of the file.
    ''' </summary>
    Public Sub CargarMenuDesdeArchivo(menu As MenuStrip, dgv As DataGridView, ruta As String)
        ' A missing file adds no menu at all.
        If Not File.Exists(ruta) Then Exit Sub

        Dim menuQSL As New ToolStripMenuItem("QSL Management")
        For Each linea In File.ReadAllLines(ruta, Encoding.UTF8)
            ' The split stops at two parts so the filter keeps any semicolons. Lines without ";"
            ' are skipped.
            Dim partes = linea.Split({";"c}, 2)
            If partes.Length < 2 Then Continue For

            ' filtro is declared inside the loop, so each handler's closure captures its own
            ' filter.
            Dim filtro As String = partes(1).Trim
            Dim item As New ToolStripMenuItem(partes(0).Trim)
            ' The handler reads DataSource when clicked, so it acts on whichever log is open then.
            ' It replaces the current filter rather than adding to it.
            AddHandler item.Click, Sub()
                                       Dim dt = TryCast(dgv.DataSource, DataTable)
                                       If dt IsNot Nothing Then AplicarFiltro(dt, filtro)
                                   End Sub
            menuQSL.DropDownItems.Add(item)
        Next
        menu.Items.Add(menuQSL)
    End Sub

#End Region

#Region "QSO entry and QSL cards"

    ''' <summary>
    ''' "" unless QSL is YES; CONFIRMED once received; TO SEND before sending; OVERDUE when sent
    ''' over a year ago; PENDING otherwise.
    ''' </summary>
    Public Function QSLStatusCalculate(qsl As String, fechaTx As String, fechaRx As String, division As Integer) As String
        ' QSL "YES" is matched ignoring case. The checks run in order: a received date wins over a
        ' sent date.
        If If(qsl, "").Trim.ToUpperInvariant <> "YES" Then Return ""
        If If(fechaRx, "").Trim <> "" Then Return "CONFIRMED"
        If If(fechaTx, "").Trim = "" Then Return "TO SEND"

        Dim enviada As Date
        ' The sent date must be yyyy/MM/dd. A date in any other form falls through to PENDING. The
        ' comparison is strict, so a card sent exactly one year ago is still PENDING.
        If Date.TryParseExact(fechaTx.Trim, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, enviada) AndAlso enviada.AddYears(1) < Date.Today Then
            Return "OVERDUE"
        End If
        Return "PENDING"
    End Function

    Public Function ObtenerNombrePorQRZEnDatos(dgv As DataGridView, qrz As String) As String
        Dim dt = TryCast(dgv.DataSource, DataTable)
        ' This returns "" unless a table is bound and it has both a QRZ and a NAME column.
        If dt Is Nothing OrElse Not dt.Columns.Contains("QRZ") OrElse Not dt.Columns.Contains("NAME") Then Return ""

        For Each fila As DataRow In dt.Rows
            If fila.RowState = DataRowState.Deleted Then Continue For
            ' Calls are compared ignoring case and surrounding spaces. The first non-empty name in
            ' table order is returned.
            If String.Equals(Convert.ToString(fila("QRZ")).Trim, qrz.Trim, StringComparison.OrdinalIgnoreCase) AndAlso Convert.ToString(fila("NAME")).Trim <> "" Then
                Return Convert.ToString(fila("NAME")).Trim
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Shows carpeta\archivo through a copy, so the file stays free to move or delete.
    ''' </summary>
    Public Sub CargarImagen(pb As PictureBox, carpeta As String, archivo As String)
        ' The previous image is released first, so the box ends up empty whenever the new file
        ' cannot be shown.
        LiberarImagen(pb)
        If String.IsNullOrWhiteSpace(carpeta) OrElse String.IsNullOrWhiteSpace(archivo) Then Exit Sub

        Dim ruta As String = Path.Combine(carpeta, archivo)
        If Not File.Exists(ruta) Then Exit Sub
        ' Image.FromStream needs its stream open for the image's lifetime. Copying into a new
        ' Bitmap lets both the stream and the loaded image be disposed here, which releases the
        ' file.
        Using fs As New FileStream(ruta, FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(fs)
            pb.Image = New Bitmap(img)
        End Using
    End Sub

    Public Sub LiberarImagen(pb As PictureBox)
        ' The image is detached before Dispose so the PictureBox never paints a disposed image.
        Dim img As Image = pb.Image
        pb.Image = Nothing
        If img IsNot Nothing Then img.Dispose()
    End Sub

    Public Function SeleccionarImagenDesdeCarpeta(carpeta As String) As String
        Using ofd As New OpenFileDialog()
            ofd.Title = "Select QSL image"
            ofd.Filter = "Images (*.jpg;*.jpeg;*.png;*.bmp;*.gif)|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All files (*.*)|*.*"
            ' When the folder does not exist, the dialog opens in its own default location.
            If Directory.Exists(carpeta) Then ofd.InitialDirectory = carpeta
            If ofd.ShowDialog() = DialogResult.OK Then Return ofd.FileName
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' "COPY" or "MOVE" for a card from outside the QSL folder; "" cancels.
    ''' </summary>
    Public Function PreguntarAccionImagenQSL(ruta As String) As String
        Select Case MessageBox.Show("The image is outside the QSL folder:" & vbCrLf & ruta & vbCrLf & vbCrLf &
                                    "YES = Copy it into the QSL folder" & vbCrLf &
                                    "NO = Move it into the QSL folder" & vbCrLf &
                                    "CANCEL = Abort",
                                    "QSL image", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return "COPY"
            Case DialogResult.No
                Return "MOVE"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Copies or moves the card into the QSL folder as CALL_yyyyMMdd_HHmm_Side.ext and returns
    ''' that name, or "" on failure.
    ''' </summary>
    Public Function ProcesarImagenQSL(accion As String, ruta As String, indicativo As String, lado As String, fecha As Date) As String
        Try
            ' Slashes and backslashes in the call become hyphens so they are not read as path
            ' separators; "30ZZ/P" becomes "30ZZ-P". The time is kept to the minute. The source
            ' file's extension is kept.
            Dim nombre As String = String.Format("{0}_{1:yyyyMMdd_HHmm}_{2}{3}", indicativo.Replace("/", "-").Replace("\", "-"), fecha, lado, Path.GetExtension(ruta))
            Dim destino As String = Path.Combine(AppSettings.DefaultQSLsFolder, nombre)
            Directory.CreateDirectory(AppSettings.DefaultQSLsFolder)
            ' An existing target is deleted first, because File.Move and this File.Copy overload
            ' throw when the target exists. A second card for the same call, side and minute
            ' replaces the first.
            If File.Exists(destino) Then File.Delete(destino)
            ' Any accion other than "MOVE" copies the file.
            If accion = "MOVE" Then
                File.Move(ruta, destino)
            Else
                File.Copy(ruta, destino)
            End If
            Return nombre
        Catch
            ' Any failure, whether bad path, locked file or missing folder, returns "". Callers
            ' treat "" as failure.
            Return ""
        End Try
    End Function

#End Region

#Region "Imports"

    ''' <summary>
    ''' Adds a QSO made of the given fields, then what the program derives for a new entry: the
    ''' division from the call, the settings' defaults, VALID YES and the QSL status.
    ''' </summary>
    Private Sub AñadirQSO(dt As DataTable, campos As Dictionary(Of String, String))
        Dim fila As DataRow = dt.NewRow()
        ' poner ignores columns the log does not have. siVacio True writes only into a blank cell.
        ' Semicolons become commas so a value cannot break the log's format.
        Dim poner = Sub(columna As String, valor As String, siVacio As Boolean)
                        If Not dt.Columns.Contains(columna) Then Exit Sub
                        If siVacio AndAlso Convert.ToString(fila(columna)).Trim <> "" Then Exit Sub
                        fila(columna) = valor.Replace(";", ",")
                    End Sub

        ' The imported fields go in first, so the defaults below only fill what the import left
        ' blank.
        For Each par In campos
            poner(par.Key, par.Value, False)
        Next

        ' The call is trimmed and upper-cased and written back, so the division lookup and the
        ' stored value agree.
        Dim qrz As String = Convert.ToString(If(dt.Columns.Contains("QRZ"), fila("QRZ"), "")).Trim.ToUpperInvariant
        poner("QRZ", qrz, False)
        Dim numero As Integer = GetDivisionFromQRZ(qrz)
        Dim div As Division = BuscarDivisionPorNumero(numero)
        ' DIV is written even as "0" for a call without leading digits. DIVISION and CONT
        ' overwrite imported values. COUNTRY (POSTAL) is filled only when it is blank.
        poner("DIV", numero.ToString(), False)
        poner("DIVISION", If(div Is Nothing, "UNKNOW", div.DivisionName), False)
        poner("CONT", If(div Is Nothing, "-", div.Continent), False)
        If div IsNot Nothing Then poner("COUNTRY (POSTAL)", div.DivisionName, True)

        poner("MY CALL", AppSettings.MyCall, True)
        poner("QRG", AppSettings.DefaultQRG, True)
        poner("MODE", AppSettings.DefaultMode, True)
        poner("RStx", AppSettings.RSTx, True)
        poner("RSrx", AppSettings.RSRx, True)
        poner("QSL", AppSettings.QSL, True)
        poner("QSL TYPE", AppSettings.QSLType, True)
        poner("MY QTH", AppSettings.MyQTH, True)
        poner("GRID", AppSettings.MyGrid, True)
        poner("VALID", "YES", True)
        ' The status is computed from whatever QSL now holds, with no sent or received dates. So
        ' "YES" gives "TO SEND" and any other value gives "".
        If dt.Columns.Contains("QSL") Then poner("QSL STATUS", QSLStatusCalculate(Convert.ToString(fila("QSL")), "", "", numero), True)

        ' Rows.Add leaves the row Added, so an import counts as an unsaved change until the log is
        ' saved.
        dt.Rows.Add(fila)
    End Sub

    ''' <summary>
    ''' The log's table, or Nothing with a message (Manual) or silently (Startup) when no log is open.
    ''' </summary>
    Private Function TablaParaImportar(dgv As DataGridView, avisar As Boolean) As DataTable
        Dim dt = TerminarEdicion(dgv)
        ' Both a bound table and an open log name are required.
        If dt IsNot Nothing AndAlso OpenLog <> "" Then Return dt
        If avisar Then MessageBox.Show("Open a log before importing QSOs.", "Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return Nothing
    End Function

    Private Sub TerminarImportacion(dgv As DataGridView, dt As DataTable, cantidad As Integer, origen As String)
        ' Statistics are rebuilt over the whole table, old and imported rows together.
        ActualizarEstadisticasDivisionesDesdeDataTable(dt)
        MostrarResumenDivisiones()
        MostrarEstado(String.Format("{0} QSOs imported from {1}", cantidad, origen), Nothing)
        IrAlUltimoRegistro(dgv)
    End Sub

    ''' <summary>
    ''' The QSOs of a wsjtcb.log: date on, time on, date off, time off, call, grid, MHz, mode,
    ''' report sent, report received, then optional power, comments and name.
    ''' </summary>
    Private Function LeerQSOsWSJT(ruta As String) As List(Of (Fecha As Date, Campos As String()))
        Dim qsos As New List(Of (Fecha As Date, Campos As String()))
        For Each linea In File.ReadAllLines(ruta)
            ' Fields are split on commas with no quote handling.
            Dim campos = linea.Split(","c).Select(Function(c) c.Trim).ToArray()
            Dim fecha As Date
            ' A line needs at least 10 fields and a date and time, with or without seconds, that
            ' parse from the first two fields. Any other line is dropped silently.
            If campos.Length >= 10 AndAlso Date.TryParseExact(campos(0) & " " & campos(1), {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm"}, CultureInfo.InvariantCulture, DateTimeStyles.None, fecha) Then
                qsos.Add((fecha, campos))
            End If
        Next
        Return qsos
    End Function

    ''' <summary>
    ''' The date-time of the file's last QSO as yyyy-MM-dd HH:mm:ss, or "" with none.
    ''' </summary>
    Public Function GetLastWSJTDateTime(ruta As String) As String
        Return UltimaFechaWSJT(LeerQSOsWSJT(ruta))
    End Function

    Private Function UltimaFechaWSJT(qsos As List(Of (Fecha As Date, Campos As String()))) As String
        If qsos.Count = 0 Then Return ""
        ' Max is used instead of the last line, so lines out of order still give the newest QSO.
        Return qsos.Max(Function(q) q.Fecha).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Manual takes every QSO of the file; Startup only those after WSJTLastQSODateTime, and
    ''' nothing when the file has not changed size since the last import.
    ''' </summary>
    Public Sub ImportarWSJT(dgv As DataGridView, ruta As String, modo As WSJTImportMode)
        Dim dt = TablaParaImportar(dgv, modo = WSJTImportMode.Manual)
        If dt Is Nothing Then Exit Sub

        Try
            ' A missing file makes FileInfo.Length throw. The Catch then shows the warning, in
            ' Startup mode as well.
            Dim tamaño As Long = New FileInfo(ruta).Length
            If modo = WSJTImportMode.Startup AndAlso tamaño = AppSettings.WSJTLastFileSize Then Exit Sub

            Dim desde As Date = Date.MinValue
            If modo = WSJTImportMode.Startup Then
                ' A failed parse leaves desde at Date.MinValue. So an empty stored value makes
                ' Startup import every QSO in the file.
                Date.TryParseExact(AppSettings.WSJTLastQSODateTime, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, desde)
            End If

            Dim qsos = LeerQSOsWSJT(ruta)
            ' The test is strictly after, so the QSO at exactly the stored second is not imported
            ' again.
            Dim nuevos = qsos.Where(Function(q) q.Fecha > desde).ToList()
            For Each qso In nuevos
                Dim c = qso.Campos
                Dim campos As New Dictionary(Of String, String) From {
                    {"DATE-TIME", qso.Fecha.ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture)},
                    {"QRZ", c(4)}, {"MODE", c(7)}, {"RStx", c(8)}, {"RSrx", c(9)}}
                Dim mhz As Decimal
                ' Megahertz are turned into kilohertz and padded to five digits: "27.555" gives
                ' "27555", and "7.074" gives "07074". Math.Round on a Decimal rounds halves to
                ' even. A frequency that cannot be parsed leaves QRG to the default.
                If Decimal.TryParse(c(6), NumberStyles.Float, CultureInfo.InvariantCulture, mhz) Then campos("QRG") = Math.Round(mhz * 1000).ToString("00000")
                ' Field 11 is the comment and field 12 the name. Field 10, the power, is not read.
                If c.Length > 11 Then campos("NOTES") = c(11)
                If c.Length > 12 Then campos("NAME") = c(12)
                AñadirQSO(dt, campos)
            Next

            ' The stored date-time comes from every QSO in the file, not only the new ones.
            Dim ultima As String = UltimaFechaWSJT(qsos)
            If ultima <> "" Then AppSettings.WSJTLastQSODateTime = ultima
            ' The size and date-time are saved at once, so the next startup compares against this
            ' import.
            AppSettings.WSJTLastFileSize = tamaño
            GuardarUserSettings()
            TerminarImportacion(dgv, dt, nuevos.Count, "WSJT-CB")
        Catch ex As Exception
            MessageBox.Show("Cannot import the WSJT-CB log: " & ex.Message, "WSJT-CB", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a delimited text (";", "," or tab, the one the header holds most) whose header names
    ''' its columns, and appends each line as a QSO. Columns match the log's by name, and CALL,
    ''' FREQ, DATE with TIME, RST SENT, RST RCVD and COMMENT match QRZ, QRG, DATE-TIME, RStx,
    ''' RSrx and NOTES.
    ''' </summary>
    Private Sub ImportarTextoDelimitado(dgv As DataGridView, origen As String, filtro As String)
        Dim dt = TablaParaImportar(dgv, True)
        If dt Is Nothing Then Exit Sub

        Dim ruta As String
        Using ofd As New OpenFileDialog()
            ofd.Title = "Import from " & origen
            ofd.Filter = filtro
            If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
            ruta = ofd.FileName
        End Using

        Dim sinonimos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"CALL", "QRZ"}, {"CALLSIGN", "QRZ"}, {"FREQ", "QRG"}, {"FREQUENCY", "QRG"},
            {"RST SENT", "RStx"}, {"RST_SENT", "RStx"}, {"RST RCVD", "RSrx"}, {"RST_RCVD", "RSrx"},
            {"COMMENT", "NOTES"}, {"COMMENTS", "NOTES"}}
        Try
            Dim cabecera As String = File.ReadLines(ruta).FirstOrDefault()
            ' The candidate that splits the header into the most pieces wins. Ties keep the
            ' earlier candidate, because OrderByDescending is stable, so ";" beats "," when they
            ' split the header equally. A missing header gives ";".
            Dim separador As String = {";", ",", vbTab}.OrderByDescending(Function(s) If(cabecera, "").Split(s(0)).Length).First()
            Dim cantidad As Integer = 0

            Using lector As New TextFieldParser(ruta, Encoding.UTF8)
                lector.SetDelimiters(separador)
                ' Quoted fields may contain the separator.
                lector.HasFieldsEnclosedInQuotes = True
                Dim nombres = lector.ReadFields().Select(Function(n) n.Trim).ToArray()

                While Not lector.EndOfData
                    Dim valores = lector.ReadFields()
                    ' Blank lines and lines that return Nothing are skipped and not counted.
                    If valores Is Nothing OrElse valores.All(Function(v) v.Trim = "") Then Continue While

                    Dim campos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    ' Only positions present in both the header and the line are taken. Extra
                    ' values are ignored, and missing ones leave their columns out.
                    For i As Integer = 0 To Math.Min(nombres.Length, valores.Length) - 1
                        ' Names without a synonym pass unchanged. If two header names map to the
                        ' same column, the later one wins.
                        Dim columna As String = If(sinonimos.ContainsKey(nombres(i)), sinonimos(nombres(i)), nombres(i))
                        campos(columna) = valores(i).Trim
                    Next
                    If campos.ContainsKey("DATE") Then
                        Dim fecha As Date
                        Dim texto As String = campos("DATE") & If(campos.ContainsKey("TIME"), " " & campos("TIME"), "")
                        ' DATE and TIME are joined and parsed with the invariant culture. On
                        ' success the value takes the log's yyyy/MM/dd HH:mm form; otherwise the
                        ' raw text is kept.
                        campos("DATE-TIME") = If(Date.TryParse(texto, CultureInfo.InvariantCulture, DateTimeStyles.None, fecha), fecha.ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture), texto)
                    End If

                    ' Only keys the log has are kept, and each is renamed to the log's exact
                    ' column name. A header "qrz" thus fills "QRZ". DATE and TIME pass through
                    ' only if the log has such columns.
                    AñadirQSO(dt, campos.Where(Function(p) dt.Columns.Contains(p.Key)).ToDictionary(Function(p) dt.Columns(p.Key).ColumnName, Function(p) p.Value))
                    cantidad += 1
                End While
            End Using

            ' This runs only if every line was read. After a failure partway through, the rows
            ' already added stay in the table.
            TerminarImportacion(dgv, dt, cantidad, origen)
        Catch ex As Exception
            MessageBox.Show("Cannot import the file: " & ex.Message, "Import", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub ImportarATLAlLogActual(dgv As DataGridView)
        ' Each of these three entry points runs the same delimited import, with its own label and
        ' file filter.
        ImportarTextoDelimitado(dgv, "ATLogger", "ATLogger files (*.atl)|*.atl|All files (*.*)|*.*")
    End Sub

    Public Sub Importar11DXNetAlLogActual(dgv As DataGridView)
        ImportarTextoDelimitado(dgv, "11dx.net", "CSV files (*.csv)|*.csv|All files (*.*)|*.*")
    End Sub

    Public Sub ImportarYaLogAlLogActual(dgv As DataGridView)
        ImportarTextoDelimitado(dgv, "yaLog", "CSV files (*.csv)|*.csv|All files (*.*)|*.*")
    End Sub

#End Region

#Region "Awards"

    Public Function GetColumnIndex(dt As DataTable, nombre As String) As Integer
        ' IndexOf returns -1 for an absent name. GetDataRowString treats -1 as "".
        Return dt.Columns.IndexOf(nombre)
    End Function

    Public Function GetDataRowString(fila As DataRow, indice As Integer) As String
        ' A missing column or DBNull both give "".
        If indice < 0 OrElse fila.IsNull(indice) Then Return ""
        Return fila(indice).ToString()
    End Function

#End Region

End Module
