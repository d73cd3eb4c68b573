' Main window of a contact log editor, built around the DataGridLog grid where each row is one
' contact. On load it reads the division and IOTA reference tables and user settings, optionally
' opens a default log and imports an external log file, then builds the menus and applies the
' entry toggle. After that, keyboard shortcuts and cell validation keep the derived columns (DIV,
' DIVISION, COUNTRY (POSTAL), CONT, IOTA NAME, QSL STATUS) in step with the column the user edits.
' The fields below hold state for date-time colouring, flag images and delete confirmation.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class MainForm
    Inherits Form

    Dim _dateTimeSortedActive As Boolean = False
    ''' <summary>
    ''' Maps an integer key to a row background colour; the two fields after it supply white and a
    ''' light grey (235, 235, 235) to alternate between.
    ''' </summary>
    Dim _dateTimeDayColors As New Dictionary(Of Integer, Color)()
    Dim _dateTimeColorA As Color = Color.White
    Dim _dateTimeColorB As Color = Color.FromArgb(235, 235, 235)
    ''' <summary>
    ''' Keys are compared ignoring case, so "es" and "ES" share one cached image.
    ''' </summary>
    Dim _flagCache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)
    Dim _flagFolder As String = ""
    Dim deleteConfirmInProgress As Boolean = False
    Dim deleteConfirmed As Boolean = False
    ''' <summary>
    ''' Intercepts keys only while the grid has focus and a current cell; everything else goes to
    ''' the base handler unchanged.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If DataGridLog.Focused OrElse DataGridLog.ContainsFocus Then
            If DataGridLog.CurrentCell IsNot Nothing Then
                Dim currentColumnName As String = DataGridLog.Columns(DataGridLog.CurrentCell.ColumnIndex).Name
                Dim currentRow As DataGridViewRow = DataGridLog.CurrentRow
                ' Enter normally becomes Tab, so entry moves across the row instead of down; in
                ' QRZ with QuickLog on, Enter keeps its default grid behaviour.
                If keyData = Keys.Enter Then
                    If currentColumnName = "QRZ" AndAlso AppSettings.QuickLog Then
                        Return MyBase.ProcessCmdKey(msg, keyData)
                    Else
                        SendKeys.Send("{TAB}")
                        ' Returning True swallows the original Enter so it is not handled twice.
                        Return True
                    End If
                ElseIf keyData = Keys.Y Then
                    ' In any other column Y is not intercepted and is typed as a normal character.
                    If currentColumnName = "QSL" OrElse currentColumnName = "VALID" Then
                        DataGridLog.CurrentCell.Value = "YES"
                        If currentColumnName = "QSL" Then
                            ' Reads back the value just written, because the current cell is the
                            ' QSL cell of this row; a null cell counts as "".
                            Dim qslCell As String = If(currentRow.Cells("QSL").Value, "").ToString()
                            Dim qslTxCell As String = If(currentRow.Cells("QSL TX DATE").Value, "").ToString()
                            Dim qslRxCell As String = If(currentRow.Cells("QSL RX DATE").Value, "").ToString()
                            Dim divNumber As Integer = 0
                            ' A DIV that does not parse leaves divNumber at 0 before the status is
                            ' worked out.
                            Integer.TryParse(If(currentRow.Cells("DIV").Value, "").ToString(), divNumber)
                            currentRow.Cells("QSL STATUS").Value = QSLStatusCalculate(qslCell, qslTxCell, qslRxCell, divNumber)
                        End If
                        Return True
                    End If
                ElseIf keyData = Keys.N Then
                    If currentColumnName = "QSL" OrElse currentColumnName = "VALID" Then
                        DataGridLog.CurrentCell.Value = "NO"
                        If currentColumnName = "QSL" Then
                            Dim qslCell As String = If(currentRow.Cells("QSL").Value, "").ToString()
                            Dim qslTxCell As String = If(currentRow.Cells("QSL TX DATE").Value, "").ToString()
                            Dim qslRxCell As String = If(currentRow.Cells("QSL RX DATE").Value, "").ToString()
                            Dim divNumber As Integer = 0
                            Integer.TryParse(If(currentRow.Cells("DIV").Value, "").ToString(), divNumber)
                            currentRow.Cells("QSL STATUS").Value = QSLStatusCalculate(qslCell, qslTxCell, qslRxCell, divNumber)
                        End If
                        Return True
                    End If
                End If
            End If
        End If
        ' Reached for every key not consumed above, including Y and N outside the QSL and VALID
        ' columns.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    Public Sub New()
        ' Llamada requerida por el diseñador
        InitializeComponent()

        ' Set after InitializeComponent so the designer's own scaling mode is overridden.
        Me.AutoScaleMode = AutoScaleMode.Dpi

    End Sub

    ''' <summary>
    ''' Checked, the grid takes new, edited and deleted rows; unchecked, it is read-only.
    ''' </summary>
    Public Sub Enable_Disable_QSOs_Entry()
        Dim activo As Boolean = CheckBox_add_QSOs.Checked
        DataGridLog.ReadOnly = Not activo
        DataGridLog.AllowUserToAddRows = activo
        DataGridLog.AllowUserToDeleteRows = activo
        ' Applied after the grid-wide setting so column F stays locked whether entry is on or off.
        If DataGridLog.Columns.Contains("F") Then DataGridLog.Columns("F").ReadOnly = True
    End Sub

    Private Sub Button_OpenLog_Click(sender As Object, e As EventArgs)
        ' The empty path argument is passed through unchanged to AbrirCSVEnGrid.
        AbrirCSVEnGrid(DataGridLog, "")
        DataGridLog.Columns(0).DefaultCellStyle.Format = "YYYY/MM/DD HH:MM"
        ' Scrolls to the last row so the newest contacts show; the guard skips an empty grid, and
        ' with one row the index is 0.
        If DataGridLog.RowCount > 0 Then
            DataGridLog.FirstDisplayedScrollingRowIndex = DataGridLog.RowCount - 1
        End If
    End Sub

    Private Sub Button_Filter_Click(sender As Object, e As EventArgs)
        Dim colName As String = InputBox("Column to filter in:", "Column name", "")
        Dim value As String = InputBox("Value to filter:", "Vale", "")
        ' An empty value aborts the filter; the column name itself is not checked here.
        If value <> "" Then
            FiltrarDataGrid(DataGridLog, value, colName)
            DataGridLog.Columns(0).DefaultCellStyle.Format = "YYYY/MM/DD HH:MM"
            If DataGridLog.RowCount > 0 Then
                DataGridLog.FirstDisplayedScrollingRowIndex = DataGridLog.RowCount - 1
            End If
        End If
    End Sub

    Private Sub Button_Reload_Click(sender As Object, e As EventArgs)
        QuitarFiltroDataGrid(DataGridLog)
        If DataGridLog.RowCount > 0 Then
            DataGridLog.FirstDisplayedScrollingRowIndex = DataGridLog.RowCount - 1
        End If
    End Sub

    Private Sub Button_Save_Log_Click(sender As Object, e As EventArgs)
        SaveLogAs(DataGridLog, "", False)
    End Sub

    Private Sub Button_Exit_Click(sender As Object, e As EventArgs)
        ' Cancel leaves before anything is saved or closed; Yes saves first; No skips saving but
        ' still asks for confirmation.
        Dim question As DialogResult = MessageBox.Show("¿Do you want to save changes before exit?", "Save changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If question = DialogResult.Cancel Then
            Exit Sub
        End If
        If question = DialogResult.Yes Then
            SaveLogAs(DataGridLog, "", False)
        End If
        Dim confirmExit As DialogResult = MessageBox.Show("Are you sure you want to exit SimpleLog??", "Confirm Exti", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If confirmExit = DialogResult.No Then
            Exit Sub
        End If

        Me.Close()
    End Sub
    Private Sub DataGridLog_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridLog.CellValidating
        ' Runs before the edit is committed, so the typed text exists only in newValue and not yet
        ' in the cell.
        Dim newValue As String = e.FormattedValue.ToString()
        Dim divNumber As Integer
        ' Parsed once for the DIV branch; text such as "abc" leaves 0, which that branch maps to
        ' UNKNOW and "-".
        Integer.TryParse(newValue, divNumber)
        ' The row comes from the grid's current cell, not from the event arguments.
        Dim rowEditing As DataGridViewRow = DataGridLog.Rows(DataGridLog.CurrentCell.RowIndex)
        If DataGridLog.Columns(e.ColumnIndex).Name = "DATE-TIME" Then
            ' Requires four, two and two digits split by slashes, one space, then hours:minutes; a
            ' value with seconds or without the space fails and keeps the cell in edit mode.
            If Not Regex.IsMatch(newValue, "^\d{4}/\d{2}/\d{2} \d{2}:\d{2}$") Then
                MessageBox.Show("Wrong date format. Use: yyyy/MM/dd HH:mm")
                e.Cancel = True
            End If
        End If
        If DataGridLog.Columns(e.ColumnIndex).Name = "QRZ" Then
            ' Blank or whitespace-only input is refused before any derived cell is touched.
            If String.IsNullOrWhiteSpace(newValue) Then
                e.Cancel = True
                MessageBox.Show("QRZ cannot be empty", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            If newValue <> "" Then
                ' DIV is derived from the callsign, and the division, country and continent follow
                ' from it.
                Dim divNumberNew As Integer = GetDivisionFromQRZ(newValue)
                rowEditing.Cells("DIV").Value = divNumberNew
                Dim newDivision As Division = BuscarDivisionPorNumero(divNumberNew)
                If newDivision IsNot Nothing Then
                    rowEditing.Cells("DIVISION").Value = newDivision.DivisionName
                    rowEditing.Cells("COUNTRY (POSTAL)").Value = newDivision.DivisionName
                    rowEditing.Cells("CONT").Value = newDivision.Continent
                Else
                    ' COUNTRY (POSTAL) is left as it was when no division matches.
                    rowEditing.Cells("DIVISION").Value = "UNKNOW"
                    rowEditing.Cells("CONT").Value = "-"
                End If
            End If
            ' Fills NAME from other rows only when it is empty or DBNull, so a typed name is never
            ' overwritten.
            If CStr(If(IsDBNull(rowEditing.Cells("NAME").Value), "", rowEditing.Cells("NAME").Value)) = "" Then
                rowEditing.Cells("NAME").Value = ObtenerNombrePorQRZEnDatos(DataGridLog, newValue)
            End If
            ' Repaints the row so the derived cells show at once, while the edit is still pending.
            DataGridLog.InvalidateRow(rowEditing.Index)
        End If
        If DataGridLog.Columns(e.ColumnIndex).Name = "DIV" Then
            If divNumber <> 0 Then
                Dim newDivision As Division = BuscarDivisionPorNumero(divNumber)
                If newDivision IsNot Nothing Then
                    rowEditing.Cells("DIVISION").Value = newDivision.DivisionName
                    rowEditing.Cells("COUNTRY (POSTAL)").Value = newDivision.DivisionName
                    rowEditing.Cells("CONT").Value = newDivision.Continent
                Else
                    rowEditing.Cells("DIVISION").Value = "UNKNOW"
                    rowEditing.Cells("CONT").Value = "-"
                End If
            Else
                rowEditing.Cells("DIVISION").Value = "UNKNOW"
                rowEditing.Cells("CONT").Value = "-"
            End If
            DataGridLog.InvalidateRow(rowEditing.Index)
        End If
        ' An empty code clears the IOTA name; a code not found in the table gives UNKNOW.
        If DataGridLog.Columns(e.ColumnIndex).Name = "IOTA" Then
            If newValue <> "" Then
                Dim newIOTA As IOTA = BuscarIOTAPorCodigo(newValue)
                If newIOTA IsNot Nothing Then
                    rowEditing.Cells("IOTA NAME").Value = newIOTA.IOTA_NAME
                Else
                    rowEditing.Cells("IOTA NAME").Value = "UNKNOW"
                End If
            Else
                rowEditing.Cells("IOTA NAME").Value = ""
            End If
        End If
        If DataGridLog.Columns(e.ColumnIndex).Name = "QSL RX DATE" Or DataGridLog.Columns(e.ColumnIndex).Name = "QSL TX DATE" Then
            ' An empty date is allowed and clears the field; anything else must be four, two and
            ' two digits split by slashes, with no time part.
            If Not Regex.IsMatch(newValue, "^\d{4}/\d{2}/\d{2}$") And newValue <> "" Then
                MessageBox.Show("Wrong date format. Use: yyyy/MM/dd")
                e.Cancel = True
                Return
            End If

            ' Empty cells become "" and a DIV that does not parse leaves divNumberQSL at 0 before
            ' the status is recalculated. The date being edited is still only in newValue.
            Dim qslCell As String = If(rowEditing.Cells("QSL").Value, "").ToString().Trim()
            ' For the column being edited, newValue is used in place of the cell value, so the
            ' status reflects the date just typed.
            Dim qslTxCell As String = If(DataGridLog.Columns(e.ColumnIndex).Name = "QSL TX DATE", newValue, If(rowEditing.Cells("QSL TX DATE").Value, "").ToString()).Trim()
            Dim qslRxCell As String = If(DataGridLog.Columns(e.ColumnIndex).Name = "QSL RX DATE", newValue, If(rowEditing.Cells("QSL RX DATE").Value, "").ToString()).Trim()
            Dim divNumberQSL As Integer = 0
            Integer.TryParse(rowEditing.Cells("DIV").Value?.ToString(), divNumberQSL)
            rowEditing.Cells("QSL STATUS").Value = QSLStatusCalculate(qslCell, qslTxCell, qslRxCell, divNumberQSL)
        End If

    End Sub

    ''' <summary>
    ''' Draws a centred placeholder when the grid is empty or holds only the new-row line; with a
    ''' 1000-pixel-wide grid and 600-pixel text, x is 200.
    ''' </summary>
    Private Sub DataGridLog_Paint(sender As Object, e As PaintEventArgs) Handles DataGridLog.Paint
        If DataGridLog.Rows.Count = 0 OrElse (DataGridLog.Rows.Count = 1 AndAlso DataGridLog.Rows(0).IsNewRow) Then
            Dim message As String = "SimpleLog by 30ZZ999 Operator"
            ' Using disposes the font after each paint.
            Using font As New Font("Consolas", 40, FontStyle.Bold Or FontStyle.Italic)
                Dim sizeText As SizeF = e.Graphics.MeasureString(message, font)
                Dim x As Single = (DataGridLog.Width - sizeText.Width) / 2
                Dim y As Single = (DataGridLog.Height - sizeText.Height) / 2
                e.Graphics.DrawString(message, font, Brushes.DarkSlateGray, x, y)
            End Using
        End If
    End Sub


    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridLog.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox_QSL.Anchor = AnchorStyles.Bottom
        CargarDivisionsDesdeCSV(Path.Combine(Application.StartupPath, "Divisions.csv"))
        CargarIOTAsDesdeCSV(Path.Combine(Application.StartupPath, "IOTA.csv"))
        ' Settings must be loaded before the AppSettings checks below read them.
        CargarUserSettings()
        If AppSettings.DefaultLogToOpen <> "" Then
            AbrirDefaultCSVEnGrid(DataGridLog)
        End If
        If AppSettings.WSJTPath <> "" AndAlso AppSettings.WSJTAutoImportOnStartup Then
            ' A missing file only shows a warning; nothing is imported and startup continues.
            If File.Exists(AppSettings.WSJTPath) Then
                ImportarWSJT(DataGridLog, AppSettings.WSJTPath, WSJTImportMode.Startup)
            Else
                MessageBox.Show(
        "The WSJT-CB log file configured in Settings could not be found:" & vbCrLf & vbCrLf &
        AppSettings.WSJTPath & vbCrLf & vbCrLf &
        "Automatic WSJT import has been disabled for this session." & vbCrLf &
        "Please verify the configured path.",
        "WSJT-CB",
        MessageBoxButtons.OK,
        MessageBoxIcon.Warning
    )
            End If
        End If

        DataGridLog.ShowCellToolTips = True
        ActivarDoubleBuffer(DataGridLog)
        ' Only the folder path is set here; images are not loaded at this point.
        _flagFolder = Path.Combine(Application.StartupPath, "Flags")
        Dim menuPath As String = Path.Combine(Application.StartupPath, "QSL_management.txt")
        CargarMenuDesdeArchivo(Menu_General, DataGridLog, menuPath)
        AñadirMenuAbout(Menu_General)
        InicializarMenuColumnasPersonalizadas()
        ' Enable_Disable_QSOs_Entry is then called directly, so the grid's edit state matches the
        ' checkbox whether or not setting Checked raises an event.
        CheckBox_add_QSOs.Checked = AppSettings.Add_QSOs_enabled_startup
        Enable_Disable_QSOs_Entry()
    End Sub


End Class
