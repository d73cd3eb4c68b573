' Wires the main log grid and its menus: opening, saving and closing a CSV log, filtering rows,
' styling cells and editing QSO fields in place. Entering a row pushes its QSL image names, flag,
' callsign and details into the panel below the grid. Double-clicks and single clicks on
' particular columns toggle YES/NO flags, stamp or clear QSL dates and attach QSL images. Several
' handlers treat a non-empty OpenLog field as meaning a log is loaded, and all of them depend on
' fixed column names such as QRZ, DIV, QSL, QSL STATUS, QSL FRONT and QSL BACK. QSL STATUS is
' recomputed through QSLStatusCalculate after the QSL flag or a QSL image changes, and when an
' edit begins on a row whose status is blank.
Imports System.ComponentModel
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ' ---------------------------------------------------------
    ' Muestra la imagen QSL + Label_QSO_Details_QRZ + diplomas del registro seleccionado
    ' ---------------------------------------------------------
    Private Sub DataGridLog_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridLog.RowEnter

        ' Every field of the panel is refreshed from the entered row in order; if a step throws,
        ' for instance on a missing column, the labels not yet reached keep their old text and the
        ' Catch clears both QSL pictures.
        Try

            'No lanzar eventos si se selecciona la fila (-1)
            If e.RowIndex < 0 Then Return

            ' ---------------- Obtener la fila actual ----------------
            Dim fila As DataGridViewRow = DataGridLog.Rows(e.RowIndex)

            ' ---------------- QSL FRONT ----------------
            Dim rutaQSLFront As String = fila.Cells("QSL FRONT").Value?.ToString()

            ' Nombre del archivo de imagen desde la columna "QSL FRONT"
            CargarImagen(QSL_Front_Image, AppSettings.DefaultQSLsFolder, rutaQSLFront)

            ' ---------------- QSL BACK ----------------
            Dim rutaQSLBack As String = fila.Cells("QSL BACK").Value?.ToString()

            ' Nombre del archivo de imagen desde la columna "QSL BACK"
            CargarImagen(QSL_Rear_Image, AppSettings.DefaultQSLsFolder, rutaQSLBack)

            ' ---------------- Label_QSO_Details_QRZ ----------------
            Label_QSO_Details_QRZ.Text = fila.Cells("QRZ").Value?.ToString()


            ' --------------- BANDERA -------------------------
            CargarImagen(PictureBox_Flag, _flagFolder, fila.Cells("DIV").Value?.ToString() & ".png")

            ' ---------------- DIVISION ----------------
            Label_QSO_Details_DIV.Text = fila.Cells("DIVISION").Value?.ToString()

            ' ---------------- NOTES ----------------
            Label_QSO_Details_Notes.Text = fila.Cells("NOTES").Value?.ToString()


            ' ---------------- DATE-TIME ----------------
            Label_QSO_Details_Date_Time.Text = fila.Cells("DATE-TIME").Value?.ToString()

            ' ---------------- QRG - MODE ----------------
            Dim qrg = fila.Cells("QRG").Value?.ToString()
            Dim modo = fila.Cells("MODE").Value?.ToString()
            ' The two parts are joined with a space, so 7.100 and SSB show as "7.100 SSB"; a
            ' missing value still leaves the separating space at the start or end.
            Label_QSO_Details_QRG_Mode.Text = qrg & " " & modo

        Catch

            ' Clearing both pictures keeps the panel from showing the previous row's QSL images
            ' after a failure.
            LiberarImagen(QSL_Front_Image)
            LiberarImagen(QSL_Rear_Image)

        End Try

    End Sub

    ' ---------------------------------------------------------
    ' Menú General | Open Log
    ' ---------------------------------------------------------
    Private Sub OpenLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLogToolStripMenuItem.Click
        ' When a log is already loaded it is closed first; the open is abandoned if the close
        ' throws or reports cancellation.
        If OpenLog <> "" Then
            Dim cancelado As Boolean = False
            Try
                ' cancelado is checked after the call, so the close routine decides whether
                ' opening continues.
                CerrarLog(Me, DataGridLog, cancelado)
                If cancelado Then Exit Sub
            Catch ex As Exception
                MessageBox.Show("Error while closing current log: " & ex.Message, "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If

        Try

            ' The grid is filled first; the column format and the scroll below only apply once
            ' rows exist.
            AbrirCSVEnGrid(DataGridLog, "")

            If DataGridLog IsNot Nothing AndAlso DataGridLog.RowCount > 0 Then
                If DataGridLog.Columns.Contains("DATE-TIME") Then
                    ' This changes only how the value is displayed, not the stored text, and it
                    ' matches the yyyy/MM/dd HH:mm text that CellBeginEdit writes for new rows.
                    DataGridLog.Columns("DATE-TIME").DefaultCellStyle.Format = "yyyy/MM/dd HH:mm"
                End If
                ' Scrolls the grid so that its last row is the first one displayed, bringing the
                ' end of the log into view.
                DataGridLog.FirstDisplayedScrollingRowIndex = DataGridLog.RowCount - 1
            End If

        Catch ex As Exception
            MessageBox.Show("Error opening log: " & ex.Message, "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ' ---------------------------------------------------------
    ' Menú General | Save Log
    ' ---------------------------------------------------------
    Private Sub SaveLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveLogToolStripMenuItem.Click
        ' Sends the grid to the save-as routine with a False flag; unlike Save Current Log, this
        ' handler does not first check OpenLog.
        SaveLogAs(DataGridLog, "", False)
    End Sub

    ' ---------------------------------------------------------
    ' Menú General | Exit
    ' ---------------------------------------------------------
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close raises FormClosing, so the exit handling in MainForm_Closing still runs when the
        ' menu is used.
        Me.Close()
    End Sub

    ' ---------------------------------------------------------
    ' Menú FIlter | Filter 
    ' ---------------------------------------------------------
    Private Sub FilterToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles FilterToolStripMenuItem1.Click

        ' Filtering is offered only while a log is loaded.
        If OpenLog = "" Then Exit Sub

        ' The column is typed by name; InputBox returns an empty string on cancel, so cancelling
        ' ends the filter.
        Dim columnaFiltro As String = InputBox("Column to filter in:", "Column name")
        If columnaFiltro = "" Then Exit Sub

        ' The prompt lists the value syntax the filter routine accepts; the typed text, prefixes
        ' and asterisks included, is passed on unchanged.
        Dim valorFiltro As String = InputBox(
        "Value to filter:" & vbCrLf & vbCrLf &
        "BLANK → empty values" & vbCrLf &
        "NO BLANK → not empty values" & vbCrLf & vbCrLf &
        "text → exact match" & vbCrLf &
        "*text* → contains text" & vbCrLf & vbCrLf &
        "NO text → not equal to text" & vbCrLf &
        "NO *text* → does not contain text",
        "Value")

        ' An empty or cancelled value box applies no filter.
        If valorFiltro <> "" Then
            FiltrarDataGrid(DataGridLog, valorFiltro, columnaFiltro)
        End If

    End Sub

    ' ---------------------------------------------------------
    ' Menu FIlter | Remove filter 
    ' ---------------------------------------------------------
    Private Sub ReloadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReloadToolStripMenuItem.Click

        If OpenLog = "" Then Exit Sub

        ' Removes the filter applied by FiltrarDataGrid; as with filtering, nothing happens
        ' without an open log.
        QuitarFiltroDataGrid(DataGridLog)

    End Sub

    ' ---------------------------------------------------------
    ' Configuration | Font
    ' ---------------------------------------------------------
    Private Sub FontToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FontToolStripMenuItem.Click

        Using fontDialog As New FontDialog()
            ' The dialog starts from the grid's current font, and the colour and effects options
            ' are hidden, so only family, size and style can change.
            fontDialog.Font = DataGridLog.Font
            fontDialog.ShowColor = False
            fontDialog.ShowEffects = False

            If fontDialog.ShowDialog() = DialogResult.OK Then

                ' Cambiar la fuente general de la grilla
                DataGridLog.Font = fontDialog.Font

                ' Cambiar la fuente de las celdas
                DataGridLog.DefaultCellStyle.Font = fontDialog.Font

                ' Cambiar la fuente de los encabezados
                ' (asegúrate de que la propiedad EnableHeadersVisualStyles sea False)
                DataGridLog.EnableHeadersVisualStyles = False
                ' Headers get a bold copy of the chosen font, so they stay distinct from cell text
                ' at any size.
                DataGridLog.ColumnHeadersDefaultCellStyle.Font = New Font(fontDialog.Font, FontStyle.Bold)

            End If
        End Using

    End Sub

    ' ---------------------------------------------------------------
    ' Menu General | Save Current Log
    ' ---------------------------------------------------------------
    Private Sub SaveCurrentLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCurrentLogToolStripMenuItem.Click
        ' Saves the loaded log in place with the SLF tag; with no log open the menu item does
        ' nothing.
        If OpenLog <> "" Then SaveCurrentOpenLog(DataGridLog, "", False, "SLF")
    End Sub

    ' ---------------------------------------------------------
    ' Construye un filtro usando el valor de la celda con clic derecho
    ' ---------------------------------------------------------
    Private Sub DataGridLog_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridLog.CellMouseDown
        ' Only right clicks on data cells act here; other buttons fall through, so normal
        ' selection and editing are unaffected.
        Try

            ' No hacer nada si se hizo click en encabezado
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim dgv = CType(sender, DataGridView)
            Dim cell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)

            ' The column name decides both which column is filtered and whether the value is
            ' wrapped below.
            Dim nombreColumna As String = dgv.Columns(e.ColumnIndex).Name

            ' Verificar clic derecho
            If e.Button = MouseButtons.Right Then

                ' Obtener el valor real de la celda
                Dim valorCelda As String = ObtenerValorCelda(dgv, cell)

                ' No continuar si está vacío
                If String.IsNullOrWhiteSpace(valorCelda) Then Exit Sub

                ' Values outside DIV are wrapped as *value*, the contains form of the filter
                ' syntax, so right clicking EA in QRZ matches every callsign containing EA; DIV
                ' keeps the exact form, so 28 does not also match 281.
                If nombreColumna <> "DIV" Then valorCelda = "*" & valorCelda & "*"

                'Preguntar
                Dim respuesta As DialogResult = MessageBox.Show("Filter the log by the value:" & vbCrLf & valorCelda & vbCrLf & "On column: " & nombreColumna & "?",
                                        "Log filter",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Question)

                If respuesta = DialogResult.Yes Then
                    ' After filtering, the grid jumps to its last record so the active row is one
                    ' of the filtered ones.
                    FiltrarDataGrid(dgv, valorCelda, nombreColumna)
                    IrAlUltimoRegistro(dgv)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Error applying filter: " & ex.Message,
                        "Error",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
        End Try
    End Sub

    ' ---------------------------------------------------------
    ' Open app configuration form
    ' ---------------------------------------------------------

    Private Sub GeneralToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneralToolStripMenuItem.Click
        ' Shown modally, so the main form waits until the configuration window closes.
        Form_SimpleLog_Config.ShowDialog()
    End Sub

    ' ---------------------------------------------------------
    ' Cuando se hace doble clic en una celda:
    ' ---------------------------------------------------------
    Private Sub DataGridLog_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridLog.CellDoubleClick
        ' Three kinds of column react to a double click: VALID and QSL toggle between YES and NO,
        ' and QSL FRONT or QSL BACK attach an image; any other column returns unchanged.
        Try
            ' Evitar clics en encabezados
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim fila As DataGridViewRow = DataGridLog.Rows(e.RowIndex)
            Dim celda As DataGridViewCell = fila.Cells(e.ColumnIndex)
            Dim nombreColumna As String = DataGridLog.Columns(e.ColumnIndex).Name

            'Validar registro (VALID)
            If nombreColumna = "VALID" Then

                Dim valor As String = If(celda.Value IsNot Nothing, celda.Value.ToString(), "")

                ' Anything other than YES, including an empty cell or NO, becomes YES, so a blank
                ' cell turns into YES on the first double click.
                If valor = "YES" Then
                    celda.Value = "NO"
                Else
                    celda.Value = "YES"
                End If

                ' Exiting here keeps a VALID toggle away from the QSL status recalculation at the
                ' end.
                Exit Sub
            End If

            ' =============================
            ' Seleccionar QSL 
            ' =============================
            If nombreColumna = "QSL" Then

                Dim valor As String = If(celda.Value IsNot Nothing, celda.Value.ToString(), "")

                ' Alternar YES / NO
                If valor = "YES" Then
                    celda.Value = "NO"
                Else
                    celda.Value = "YES"
                End If

                ' Si QSL pasó a NO, limpiar los datos de QSL
                If valor = "YES" Then

                    ' valor still holds the value from before the toggle, so this branch runs when
                    ' QSL went from YES to NO and wipes type, both dates and status together.
                    fila.Cells("QSL TYPE").Value = ""
                    fila.Cells("QSL RX DATE").Value = ""
                    fila.Cells("QSL TX DATE").Value = ""
                    fila.Cells("QSL STATUS").Value = ""

                Else

                    ' Obtener datos actuales
                    Dim qslPolicy As String = If(fila.Cells("QSL").Value, "").ToString()
                    ' The QSL cell was just set to YES, so the policy passed to the calculation
                    ' here is always YES.
                    Dim qslTxDate As String = If(fila.Cells("QSL TX DATE").Value, "").ToString()
                    Dim qslRxDate As String = If(fila.Cells("QSL RX DATE").Value, "").ToString()

                    Dim division As Integer = 0
                    ' A DIV that is empty or not an integer leaves division at 0 for the status
                    ' calculation.
                    Integer.TryParse(If(fila.Cells("DIV").Value, "").ToString(), division)

                    fila.Cells("QSL STATUS").Value = QSLStatusCalculate(qslPolicy, qslTxDate, qslRxDate, division)

                End If

                ' Leaving here skips the shared status recalculation at the end, which this branch
                ' has already done for itself.
                Exit Sub
            End If

            ' =============================
            ' Seleccionar imagen QSL
            ' solo si corresponde a QSL FRONT o QSL BACK
            ' =============================
            If nombreColumna <> "QSL FRONT" AndAlso nombreColumna <> "QSL BACK" Then Exit Sub

            ' The side label, Front or Rear, is handed to ProcesarImagenQSL together with the
            ' callsign and QSO date.
            Dim QSLSide As String = "Front"

            If nombreColumna = "QSL BACK" Then
                QSLSide = "Rear"
            End If

            Dim rutaSeleccionada As String = ""

            ' =============================
            ' Seleccionar imagen
            ' =============================
            Try
                ' An empty result is treated below as a cancelled choice, which leads to the offer
                ' to remove the current image instead.
                rutaSeleccionada = SeleccionarImagenDesdeCarpeta(AppSettings.DefaultQSLsFolder)
            Catch ex As Exception
                MessageBox.Show("Error selecting image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' A failure while choosing leaves the cell and the pictures as they were.
                Exit Sub
            End Try

            ' Si se seleccionó una imagen
            If Not String.IsNullOrEmpty(rutaSeleccionada) Then

                ' =============================
                'Confirmar acción según origen
                ' =============================

                Dim nuevoValor As String = ""

                ' Trailing slashes are trimmed because GetDirectoryName returns no trailing
                ' separator; folder C:\QSL\ and a chosen C:\QSL\a.jpg then compare as C:\QSL
                ' against C:\QSL.
                Dim carpeta As String = AppSettings.DefaultQSLsFolder.Trim()

                ' ================================
                ' Imagen NO desde carpeta operativa
                ' ================================
                ' Only a file directly in the QSL folder stays where it is; one from a subfolder, or
                ' from a folder whose name only starts the same, is copied or moved into it.
                If Not String.Equals(Path.GetDirectoryName(rutaSeleccionada), carpeta.TrimEnd("\"c, "/"c), StringComparison.OrdinalIgnoreCase) Then

                    Dim respuesta As String = PreguntarAccionImagenQSL(rutaSeleccionada)

                    ' An empty answer aborts and leaves the cell unchanged.
                    If respuesta = "" Then Exit Sub

                    ' Obtener callsign (QRZ) para renombrado
                    Dim indicativo As String = If(fila.Cells("QRZ").Value, "").ToString().Trim()

                    Dim fechaQSO As Date
                    ' A DATE-TIME that does not parse falls back to the current local time, so the
                    ' image can still be processed.
                    If Not Date.TryParse(If(fila.Cells("DATE-TIME").Value, "").ToString(), fechaQSO) Then fechaQSO = Date.Now

                    ' The result is the text stored in the cell; an empty result is treated as a
                    ' failure, and nothing is written.
                    nuevoValor = ProcesarImagenQSL(respuesta, rutaSeleccionada, indicativo, QSLSide, fechaQSO)

                    If nuevoValor = "" Then
                        MessageBox.Show("Unable to process image.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                Else

                    ' A file directly in the QSL folder is stored as a bare file name. RowEnter
                    ' and the image double-click handlers rebuild the full path by combining it
                    ' with DefaultQSLsFolder.
                    nuevoValor = Path.GetFileName(rutaSeleccionada)

                End If

                ' =============================
                ' Actualizar celda
                ' =============================
                celda.Value = nuevoValor

                ' Cargar imagen en control
                If nombreColumna = "QSL FRONT" Then
                    ' Only the front image offers to stamp the received date; attaching a back
                    ' image never changes the dates.
                    CargarImagen(QSL_Front_Image, AppSettings.DefaultQSLsFolder, nuevoValor)

                    ' VALIDACIÓN: Autoseleccionar fecha de recibida si está en blanco
                    If If(fila.Cells("QSL RX DATE").Value, "").ToString().Trim() = "" Then

                        Dim respuesta As DialogResult = MessageBox.Show("Do you want to update the QSL Received date to today?",
                                                                    "Confirm action",
                                                                    MessageBoxButtons.YesNo,
                                                                    MessageBoxIcon.Question)

                        If respuesta = DialogResult.Yes Then
                            ' Local date in yyyy/MM/dd, the same form that CellClick stamps into
                            ' the QSL date columns.
                            fila.Cells("QSL RX DATE").Value = Date.Now.ToString("yyyy/MM/dd")
                        End If

                    End If

                Else
                    ' A back image only refreshes the rear picture.
                    CargarImagen(QSL_Rear_Image, AppSettings.DefaultQSLsFolder, nuevoValor)
                End If

            Else
                ' Si la selección fue cancelada, ofrecer quitar la QSL actual
                If (celda.Value IsNot Nothing AndAlso celda.Value.ToString() <> "") Then
                    ' No is the default button, so pressing Enter keeps the current image.
                    Dim respuesta As DialogResult = MessageBox.Show("A QSL is currently selected. Do you want to remove it?",
                                                                "Confirm action",
                                                                MessageBoxButtons.YesNo,
                                                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    If respuesta = DialogResult.Yes Then
                        celda.Value = ""
                        ' EndEdit commits the cleared value so that a pending edit does not
                        ' overwrite it.
                        DataGridLog.EndEdit()
                    End If

                End If
            End If

            'Calcular estado QSL
            Try
                ' Runs after both the attach and the remove paths, because the RX date may have
                ' just been stamped; errors here are swallowed, so a failed status update does not
                ' undo the image change.
                Dim politicaQSL As String = If(fila.Cells("QSL").Value, "").ToString()
                Dim fechaTxQSL As String = If(fila.Cells("QSL TX DATE").Value, "").ToString()
                Dim fechaRxQSL As String = If(fila.Cells("QSL RX DATE").Value, "").ToString()

                Dim division As Integer = 0
                ' As above, a DIV that does not parse gives division 0.
                Integer.TryParse(If(fila.Cells("DIV").Value, "").ToString(), division)

                fila.Cells("QSL STATUS").Value = QSLStatusCalculate(politicaQSL, fechaTxQSL, fechaRxQSL, division)

            Catch
            End Try

        Catch ex As Exception
            MessageBox.Show("Error processing double click: " & ex.Message,
                        "Error",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
        End Try
    End Sub

    ' ---------------------------------------------------------
    ' CellFormattig formats the DataGrid Log cells
    ' ---------------------------------------------------------
    Private Sub DataGridLog_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridLog.CellFormatting

        ' Header rows are skipped. Each block below styles one column by name, and a change to
        ' e.Value only alters what is drawn, not the stored cell value.
        If e.RowIndex < 0 Then Exit Sub

        Dim colName As String = DataGridLog.Columns(e.ColumnIndex).Name

        ' --- DATE-TIME column with alternating day colors ---
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso colName = "DATE-TIME" Then
            ' Day colours are looked up by row index and used only while the DATE-TIME sort flag
            ' is set; in every other case the cell falls back to white.
            If _dateTimeSortedActive AndAlso _dateTimeDayColors.ContainsKey(e.RowIndex) Then
                e.CellStyle.BackColor = _dateTimeDayColors(e.RowIndex)
                e.CellStyle.ForeColor = Color.Black
            Else
                e.CellStyle.BackColor = Color.White
                e.CellStyle.ForeColor = Color.Black
            End If
        End If

        ' QSL STATUS column styling
        If colName = "QSL STATUS" Then
            ' The value is trimmed and upper-cased, so "confirmed " matches too; the stored text
            ' stays as written while the cell shows a symbol, and unknown values get a plain white
            ' cell.
            Select Case If(e.Value, "").ToString().Trim().ToUpper()
                Case "CONFIRMED"
                    e.Value = "✔"
                    e.CellStyle.BackColor = Color.DarkGreen
                    e.CellStyle.ForeColor = Color.White
                Case "PENDING"
                    e.Value = "⚠"
                    e.CellStyle.BackColor = Color.LightYellow
                    e.CellStyle.ForeColor = Color.Black
                Case "TO SEND"
                    e.Value = "✉"
                    e.CellStyle.BackColor = Color.LightSalmon
                    e.CellStyle.ForeColor = Color.Black
                Case "OVERDUE"
                    e.Value = "✖"
                    e.CellStyle.BackColor = Color.LightCoral
                    e.CellStyle.ForeColor = Color.Black
                Case Else
                    e.CellStyle.BackColor = Color.White
                    e.CellStyle.ForeColor = Color.Black
            End Select
        End If

        ' Ícono 🖼 para valores en QSL FRONT y QSL BACK
        If colName = "QSL FRONT" OrElse colName = "QSL BACK" Then
            ' Any non-empty file name is drawn as a picture symbol in dark blue and an empty one
            ' as a grey box, so the file name itself is never shown in these columns.
            Dim val As String = If(e.Value, "").ToString().Trim()
            If val <> "" Then
                e.Value = "🖼"
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                e.CellStyle.ForeColor = Color.DarkBlue
            Else
                e.Value = "⬜"
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                e.CellStyle.ForeColor = Color.LightGray
            End If
        End If

        ' Highlight any non-empty value in "N" column
        If colName = "N" Then
            ' Any non-empty N value is centred on yellow-green, while empty cells get light grey.
            Dim val As String = If(e.Value, "").ToString().Trim()
            If val <> "" Then
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                e.CellStyle.BackColor = Color.GreenYellow
            Else
                e.CellStyle.BackColor = Color.FromArgb(220, 220, 220) ' gris claro
            End If
        End If

        ' QSL and VALID column styling
        If colName = "QSL" Or colName = "VALID" Then
            ' Only an explicit NO greys the cell; YES and empty values keep the default
            ' background.
            If If(e.Value, "").ToString().Trim.ToUpper = "NO" Then e.CellStyle.BackColor = Color.LightGray
        End If

        ' Iota name styling
        If colName = "IOTA NAME" Then
            ' Any IOTA name text left after trimming turns the cell light blue.
            If If(e.Value, "").ToString().Trim.ToUpper <> "" Then e.CellStyle.BackColor = Color.LightBlue
        End If


    End Sub

    ' ---------------------------------------------------------
    ' Adjusts the DataGrid Log after data binding
    ' ---------------------------------------------------------    
    Private Sub DataGridLog_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridLog.DataBindingComplete

        ' --- Ajuste automático de altura de filas ---
        AjustarAlturaFilas(DataGridLog)

        ' --- Configuración columna "F" ---
        If DataGridLog.Columns.Contains("F") Then
            ' This runs after every data binding, so the F column settings are reapplied each time
            ' the grid is rebound; the column is optional and is only adjusted when present.
            DataGridLog.Columns("F").ReadOnly = True
            DataGridLog.Columns("F").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridLog.Columns("F").Width = 35
        End If

    End Sub

    ' ---------------------------------------------------------
    ' Prepares the fields if DATE-TIME or QRZ fields are selected
    ' ---------------------------------------------------------    
    Private Sub DataGridLog_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridLog.CellBeginEdit

        ' Starting an edit in DATE-TIME or QRZ fills each blank field of that row with a default,
        ' while fields that already hold text are left as they are.
        If e.RowIndex < 0 Then Exit Sub

        ' Columnas de interés
        Dim colName As String = DataGridLog.Columns(e.ColumnIndex).Name

        'Solo columnas DATE-TIME y QRZ
        If colName <> "DATE-TIME" And colName <> "QRZ" Then Exit Sub

        If colName = "DATE-TIME" Or colName = "QRZ" Then

            ' ================================
            ' DATE-TIME (Fecha Y Horario)
            ' ================================
            Dim cCelda As DataGridViewCell = DataGridLog.Rows(e.RowIndex).Cells("DATE-TIME")
            If cCelda.Value Is Nothing OrElse cCelda.Value.ToString().Trim() = "" Then
                ' UTC time in yyyy/MM/dd HH:mm, the display format set when a log is opened; the
                ' QSL date columns use local dates instead.
                cCelda.Value = Date.UtcNow.ToString("yyyy/MM/dd HH:mm")
            End If

            ' ================================
            'MY CALL
            ' ================================
            Dim celda As DataGridViewCell = DataGridLog.Rows(e.RowIndex).Cells("MY CALL")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.MyCall
            End If

            ' ================================
            'QRG
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("QRG")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.DefaultQRG
            End If

            ' ================================
            'MODE
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("MODE")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.DefaultMode
            End If

            ' ================================
            ' RSTx
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("RStx")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.RSTx
            End If

            ' ================================
            ' RSrx
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("RSrx")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.RSRx
            End If

            ' ================================
            ' QSL
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("QSL")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                ' QSL is filled before the status is calculated below, so the status of a new row
                ' uses the QSL default from settings.
                celda.Value = AppSettings.QSL
            End If

            ' ================================
            ' QSL TYPE
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("QSL TYPE")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.QSLType
            End If

            ' ================================
            ' MY QTH
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("MY QTH")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.MyQTH
            End If

            ' ================================
            ' GRID
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("GRID")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                celda.Value = AppSettings.MyGrid
            End If

            ' ================================
            ' VALID
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("VALID")
            If celda.Value Is Nothing OrElse celda.Value.ToString().Trim() = "" Then
                ' A new row starts as valid.
                celda.Value = "YES"
            End If

            ' ================================
            ' QSL STATUS
            ' ================================
            celda = DataGridLog.Rows(e.RowIndex).Cells("QSL STATUS")

            Dim fila As DataGridViewRow = DataGridLog.Rows(e.RowIndex)

            ' Si ya tenía un valor, dejarlo tal cual
            If (If(celda.Value, "").ToString().Trim() = "") Then

                Dim division As Integer = 0
                Integer.TryParse(If(fila.Cells("DIV").Value, "").ToString(), division)
                ' Computed only when the status is blank, from the QSL value (possibly just
                ' defaulted), both QSL dates and DIV, which becomes 0 when it is not an integer.
                celda.Value = QSLStatusCalculate(If(fila.Cells("QSL").Value, "").ToString(), If(fila.Cells("QSL TX DATE").Value, "").ToString(), If(fila.Cells("QSL RX DATE").Value, "").ToString(), division)

            End If


        End If

    End Sub

    ' ---------------------------------------------------------
    ' Close Event
    ' ---------------------------------------------------------    
    Private Sub MainForm_Closing(sender As Object, e As CancelEventArgs) Handles Me.FormClosing

        ' e.Cancel is handed to the exit routine, which decides whether the window may close.
        GestionarSalida(Me, DataGridLog, e.Cancel)

    End Sub


    ' ---------------------------------------------------------
    ' Muestra la imagen frontal QSL en el visor predeterminado
    ' ---------------------------------------------------------
    Private Sub QSL_Front_Image_DoubleClick(sender As Object, e As EventArgs) Handles QSL_Front_Image.DoubleClick
        Try
            If DataGridLog.CurrentRow Is Nothing Then Exit Sub

            ' Obtener el nombre del archivo desde la columna "QSL FRONT"
            Dim QSLFrontImage As String = DataGridLog.CurrentRow.Cells("QSL FRONT").Value?.ToString()

            ' A blank cell means there is no image, so nothing opens.
            If String.IsNullOrWhiteSpace(QSLFrontImage) Then Exit Sub

            ' Armar la ruta completa
            Dim rutaImagen As String = Path.Combine(AppSettings.DefaultQSLsFolder, QSLFrontImage)

            ' Path.Combine returns the cell value unchanged when it is already a rooted path, so
            ' bare names and full paths both resolve; a missing file is ignored without a message,
            ' and UseShellExecute hands an existing one to the system's default viewer.
            If File.Exists(rutaImagen) Then
                ' Abrir con la app de imágenes predeterminada
                Process.Start(New ProcessStartInfo(rutaImagen) With {.UseShellExecute = True})
            End If

        Catch ex As Exception
            MessageBox.Show("Cannot open the image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ' ---------------------------------------------------------
    ' Muestra la imagen trasera QSL en el visor predeterminado
    ' ---------------------------------------------------------
    Private Sub QSL_Rear_Image_DoubleClick(sender As Object, e As EventArgs) Handles QSL_Rear_Image.DoubleClick
        Try
            If DataGridLog.CurrentRow Is Nothing Then Exit Sub

            ' Obtener el nombre del archivo desde la columna "QSL BACK"
            Dim QSLBackImage As String = DataGridLog.CurrentRow.Cells("QSL BACK").Value?.ToString()

            ' Same lookup as for the front image, but using the QSL BACK cell.
            If String.IsNullOrWhiteSpace(QSLBackImage) Then Exit Sub

            ' Armar la ruta completa
            Dim rutaImagen As String = Path.Combine(AppSettings.DefaultQSLsFolder, QSLBackImage)

            ' As for the front, a missing file opens nothing and shows no message.
            If File.Exists(rutaImagen) Then
                ' Abrir con la app de imágenes predeterminada
                Process.Start(New ProcessStartInfo(rutaImagen) With {.UseShellExecute = True})
            End If

        Catch ex As Exception
            MessageBox.Show("Cannot open the image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ' ---------------------------------------------------------
    ' Toggle TX/RX dates with a single click
    ' ---------------------------------------------------------    
    Private Sub DataGridLog_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridLog.CellClick

        ' Ejecutar solo cuando se hace click dentro de una celda (no encabezado)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim cell = DataGridLog.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Only the two QSL date columns react to a single click; all other cells keep normal click
        ' behaviour.
        Dim nombreColumna As String = DataGridLog.Columns(e.ColumnIndex).Name

        ' =====================
        ' Fecha recibido y enviado
        ' VALIDACIÓN: Autoseleccionar fecha de enviado o recibido si está en blanco
        ' =====================
        If nombreColumna = "QSL TX DATE" OrElse nombreColumna = "QSL RX DATE" Then

            ' Si está vacío, escribir fecha de hoy
            If String.IsNullOrEmpty(cell.Value?.ToString().Trim()) Then
                ' Whitespace-only text counts as empty because it is trimmed before the test; the
                ' stamp is today's local date, unlike the UTC default used for DATE-TIME.
                cell.Value = Date.Now.ToString("yyyy/MM/dd")

            ElseIf cell.Value IsNot Nothing Then
                ' Si tiene un valor, preguntar antes de borrar
                Dim respuesta As DialogResult = MessageBox.Show("Do you want to remove the current date?",
                                                            "Confirm action",
                                                            MessageBoxButtons.YesNo,
                                                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                ' Yes is the default button here, so Enter clears the date, and EndEdit commits
                ' the empty value.
                If respuesta = DialogResult.Yes Then
                    cell.Value = ""
                    DataGridLog.EndEdit()
                End If
            End If

            ' This handler does not recompute QSL STATUS after a date is stamped or cleared.
            Exit Sub
        End If

    End Sub

    ' ---------------------------------------------------------
    ' Maneja el redimensionado 
    ' ---------------------------------------------------------
    Private Sub MainForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Example: ClientSize.Height 700, GroupBox 200, StatusStrip 22 (altoBarraEstado 32) and Menu 24
        ' give a grid height of 700-200-32-24-10 = 434 and a GroupBox top of 468.
        Dim altoBarraEstado As Integer = StatusStrip1.Height + 10

        ' Ajustar DataGridLog para que ocupe el espacio disponible hasta el StatusStrip
        DataGridLog.Height = Me.ClientSize.Height - GroupBox_QSL.Height - altoBarraEstado - Menu_General.Height - 10

        ' Ubicar GroupBox_QSL en el espacio inferior
        GroupBox_QSL.Top = Me.ClientSize.Height - GroupBox_QSL.Height - altoBarraEstado
        ' The QSL box is pinned to the left margin, and only its top moves with the window height;
        ' afterwards the grid is sent to its last record so the active row stays visible after the
        ' resize.
        GroupBox_QSL.Left = 10

        'Rutina para dejar el registro activo
        IrAlUltimoRegistro(DataGridLog)

    End Sub

    ' ---------------------------------------------------------
    ' pinta de color gris el área debajo de la ultima fila del DataGrid
    ' ---------------------------------------------------------
    Private Sub DataGridLog_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridLog.RowPostPaint
        ' Only the last row's paint fills the strip below it, from that row's bottom edge to the
        ' grid's bottom across the full grid width.
        Dim dgv As DataGridView = CType(sender, DataGridView)

        ' Solo pintar si es la última fila
        If e.RowIndex = dgv.Rows.Count - 1 Then
            ' Área debajo de la última fila
            Dim bounds As New Rectangle(0, e.RowBounds.Bottom, dgv.Width, dgv.Height - e.RowBounds.Bottom)
            ' The brush is disposed after each fill because this runs on every repaint of the last
            ' row.
            Using brocha As New SolidBrush(Color.FromArgb(240, 240, 240))
                e.Graphics.FillRectangle(brocha, bounds)
            End Using
        End If


    End Sub

End Class
