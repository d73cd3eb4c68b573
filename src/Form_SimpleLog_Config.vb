' Edits the user settings in a dialog: Load copies each AppSettings value into a control, and Save
' and Close copies them back and calls GuardarUserSettings to persist them. Between those two
' points most handlers only change control contents: file and folder pickers fill text boxes, the
' QSL combo enables or clears the QSL type, and the frequency box is filtered and padded to five
' digits. Each picker has its own Static flag that stops it reopening while its dialog is up. The
' external log picker works differently: it writes WSJTPath straight into AppSettings and may
' start an import or save settings before the form closes.
Imports System.ComponentModel
Imports System.IO

Public Class Form_SimpleLog_Config

    Private Sub ComboBox_QSL_SelectedValueChanged(sender As Object, e As EventArgs) Handles ComboBox_QSL.SelectedValueChanged
        ' Choosing NO empties the QSL type as well as disabling it, so Save and Close stores an
        ' empty QSLType rather than a stale one; any other value re-enables the box without
        ' restoring an earlier type.
        If ComboBox_QSL.Text = "NO" Then
            ComboBox_QSL_Type.Text = ""
            ComboBox_QSL_Type.Enabled = False
        Else
            ComboBox_QSL_Type.Enabled = True
        End If
    End Sub

    Private Sub Button_Select_LogOpenOnStart_Click(sender As Object, e As EventArgs) Handles Button_Select_LogOpenOnStart.Click

        ' Static keeps the flag between clicks, so a second click while the dialog is open returns
        ' at once instead of opening another dialog; the Finally below clears it on every exit,
        ' including exceptions.
        Static abriendo As Boolean = False
        If abriendo Then Exit Sub
        abriendo = True

        Try
            Using dlg As New OpenFileDialog()
                dlg.Filter = "SimpleLog file (*.slf)|*.slf"
                dlg.Title = "Select default log"

                ' Si ya hay un log, preselecciona su carpeta y nombre
                If TextBox_DefaultLogToOpenOnStart.Text.Trim <> "" Then
                    Dim rutaActual As String = TextBox_DefaultLogToOpenOnStart.Text.Trim
                    ' Folder and name are preselected only when the stored path still points to an
                    ' existing file; otherwise the dialog opens at its default location.
                    If IO.File.Exists(rutaActual) Then
                        dlg.InitialDirectory = IO.Path.GetDirectoryName(rutaActual)
                        dlg.FileName = IO.Path.GetFileName(rutaActual)
                    End If
                End If

                If dlg.ShowDialog() = DialogResult.OK Then
                    ' Only the text box changes here; AppSettings.DefaultLogToOpen is updated when
                    ' Save and Close is clicked.
                    TextBox_DefaultLogToOpenOnStart.Text = dlg.FileName
                End If
            End Using
        Finally
            abriendo = False
        End Try
    End Sub

    Private Sub TextBox_QRG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox_QRG.KeyPress

        ' Solo admitir números y teclas especiales como borrar/retroceso
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox_QRG_Validating(sender As Object, e As CancelEventArgs) Handles TextBox_QRG.Validating
        Dim valor As Integer

        ' Both failure cases set e.Cancel, which keeps focus in the box until a valid value is
        ' entered. Example: "7074" parses to 7074, is in range and becomes "07074"; "0" and
        ' "123456" parse but fall outside 1 to 99999; "12a" or an empty box fails TryParse.
        If Not Integer.TryParse(TextBox_QRG.Text.Trim, valor) Then
            MessageBox.Show("Only numbers allowed (values between 1-99999).", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            TextBox_QRG.SelectAll()
        ElseIf valor < 1 OrElse valor > 99999 Then
            MessageBox.Show("Only numbers allowed (values between 1-99999).", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            TextBox_QRG.SelectAll()
        Else
            ' Padding to five digits gives every value that passes validation the same width
            ' before it is copied to DefaultQRG.
            TextBox_QRG.Text = valor.ToString("00000")
        End If
    End Sub

    Private Sub Button_Clear_LogOpenOnStart_Click(sender As Object, e As EventArgs) Handles Button_Clear_LogOpenOnStart.Click
        ' Clearing empties only the text box; AppSettings.DefaultLogToOpen becomes empty once Save
        ' and Close copies it across.
        TextBox_DefaultLogToOpenOnStart.Text = ""
    End Sub

    Private Sub Button_Select_QSLImagesFolder_Click(sender As Object, e As EventArgs) Handles Button_Select_QSLImagesFolder.Click

        ' Same reentrancy guard as the log picker, but with its own Static flag, so each picker is
        ' guarded separately.
        Static abriendo As Boolean = False
        If abriendo Then Exit Sub
        abriendo = True

        Try
            Using dlg As New FolderBrowserDialog()
                dlg.Description = "Select the folder containing the scanned QSLs."
                dlg.ShowNewFolderButton = True

                ' Si ya hay una carpeta seleccionada, intenta preseleccionarla
                If TextBox_QSLImagesFolder.Text.Trim <> "" Then
                    Dim rutaActual As String = TextBox_QSLImagesFolder.Text.Trim
                    ' A stored folder that no longer exists is ignored and the browser opens at
                    ' its default.
                    If IO.Directory.Exists(rutaActual) Then
                        dlg.SelectedPath = rutaActual
                    End If
                End If

                If dlg.ShowDialog() = DialogResult.OK Then
                    TextBox_QSLImagesFolder.Text = dlg.SelectedPath
                End If
            End Using
        Finally
            abriendo = False
        End Try
    End Sub

    Private Sub Button_Clear_QSLImagesFolder_Click(sender As Object, e As EventArgs) Handles Button_Clear_QSLImagesFolder.Click
        TextBox_QSLImagesFolder.Text = ""
    End Sub

    Private Sub Form_SimpleLog_Config_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each control receives the matching AppSettings value; Button_Save_and_Close_Click writes
        ' the same set back pair by pair, so a field added here needs a matching line there.
        TextBox_YourCall.Text = AppSettings.MyCall
        TextBox_QRG.Text = AppSettings.DefaultQRG
        TextBox_Mode.Text = AppSettings.DefaultMode
        TextBox_RSrx.Text = AppSettings.RSRx
        TextBox_RStx.Text = AppSettings.RSTx
        ComboBox_QSL.Text = AppSettings.QSL
        ComboBox_QSL_Type.Text = AppSettings.QSLType
        TextBox_MyQTH.Text = AppSettings.MyQTH
        TextBox_MyGRID.Text = AppSettings.MyGrid
        TextBox_DefaultLogToOpenOnStart.Text = AppSettings.DefaultLogToOpen
        TextBox_QSLImagesFolder.Text = AppSettings.DefaultQSLsFolder
        TextBox_WSJT_CB_Folder.Text = AppSettings.WSJTPath
        CheckBox_AutoImport_QSO_WSJT_CB_Start.Checked = AppSettings.WSJTAutoImportOnStartup
        ' Backups stay unchecked when no folder is stored, whatever EnableBackups says. The folder
        ' comes first, so that ticking the box finds it and shows no warning.
        If AppSettings.BackupFolder <> "" Then
            TextBox_backup_folder.Text = AppSettings.BackupFolder
            CheckBox_Backup.Checked = AppSettings.EnableBackups
        Else
            CheckBox_Backup.Checked = False
        End If
        ComboBox_NumBackups.Text = AppSettings.MaxBackups
        CheckBox_QuickLog.Checked = AppSettings.QuickLog
        CheckBox_add_QSOs_enabled.Checked = AppSettings.Add_QSOs_enabled_startup
    End Sub

    Private Sub Button_Save_and_Close_Click(sender As Object, e As EventArgs) Handles Button_Save_and_Close.Click

        AppSettings.MyCall = TextBox_YourCall.Text
        AppSettings.DefaultQRG = TextBox_QRG.Text
        AppSettings.DefaultMode = TextBox_Mode.Text
        AppSettings.RSRx = TextBox_RSrx.Text
        AppSettings.RSTx = TextBox_RStx.Text
        AppSettings.QSL = ComboBox_QSL.Text
        AppSettings.QSLType = ComboBox_QSL_Type.Text
        AppSettings.MyQTH = TextBox_MyQTH.Text
        AppSettings.MyGrid = TextBox_MyGRID.Text
        AppSettings.DefaultLogToOpen = TextBox_DefaultLogToOpenOnStart.Text
        AppSettings.DefaultQSLsFolder = TextBox_QSLImagesFolder.Text
        AppSettings.WSJTPath = TextBox_WSJT_CB_Folder.Text
        AppSettings.WSJTAutoImportOnStartup = CheckBox_AutoImport_QSO_WSJT_CB_Start.Checked
        AppSettings.BackupFolder = TextBox_backup_folder.Text
        ' Mirrors the rule in Load: with no folder entered, backups are stored as disabled even if
        ' the box was ticked.
        If AppSettings.BackupFolder <> "" Then
            AppSettings.EnableBackups = CheckBox_Backup.Checked
        Else
            AppSettings.EnableBackups = False
        End If
        AppSettings.MaxBackups = CInt(ComboBox_NumBackups.Text)
        AppSettings.QuickLog = CheckBox_QuickLog.Checked
        AppSettings.Add_QSOs_enabled_startup = CheckBox_add_QSOs_enabled.Checked

        ' Guardar los valores en el archivo de configuración
        GuardarUserSettings()

        ' Closing comes after GuardarUserSettings, so the settings are written before the form
        ' goes away.
        Me.Close()
    End Sub

    Private Sub Button_Close_no_save_Click(sender As Object, e As EventArgs) Handles Button_Close_no_save.Click
        ' Control values are discarded without being copied to AppSettings; a path chosen with the
        ' external log picker, however, has already been written to AppSettings.WSJTPath and stays
        ' there.
        Me.Close()
    End Sub

    Private Sub Button_Select_WSJT_CB_Folder_Click(sender As Object, e As EventArgs) Handles Button_Select_WSJT_CB_Folder.Click

        ' Same per-handler reentrancy flag; it is set before the explanatory message box, so that
        ' box is covered too.
        Static openingFolder = False
        If openingFolder Then Exit Sub
        openingFolder = True

        MessageBox.Show("To find the folder used by WSJT-CB to store its log file:" & vbCrLf & vbCrLf &
    "1. Open WSJT-CB." & vbCrLf &
    "2. Go to File > Open Log Folder." & vbCrLf &
    "3. Select the folder that opens here." & vbCrLf & vbCrLf &
    "SimpleLog will use the file 'wsjtcb.log' located in that folder.",
                    "WSJT-CB Log Location",
                    MessageBoxButtons.OK, MessageBoxIcon.Information)

        Try
            Using dlg As New OpenFileDialog()
                dlg.Filter = "WSJT-CB Log file (wsjtcb.log)|wsjtcb.log"
                dlg.Title = "Select wsjtcb.log log file at WSJT-CB Folder"

                If TextBox_WSJT_CB_Folder.Text.Trim <> "" Then
                    Dim rutaActual As String = TextBox_WSJT_CB_Folder.Text.Trim
                    ' Unlike the folder pickers, this value is a file path, so its directory and
                    ' file name both seed the dialog.
                    If IO.File.Exists(rutaActual) Then
                        dlg.InitialDirectory = IO.Path.GetDirectoryName(rutaActual)
                        dlg.FileName = IO.Path.GetFileName(rutaActual)
                    End If
                End If

                ' Returning here, or on Cancel below, still runs the Finally block, so the flag is
                ' cleared for the next click.
                If dlg.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                Dim rutaSeleccionada As String = dlg.FileName
                Dim resp As DialogResult = MessageBox.Show(
                                "What do you want to do?" & vbCrLf & vbCrLf &
                                "YES  = Import ALL existing QSOs now and continue monitoring for new ones (manual or automode)." & vbCrLf & vbCrLf &
                                "NO   = Do NOT import existing QSOs. Start monitoring from this moment (manual or automode)." & vbCrLf & vbCrLf &
                                "CANCEL = Abort operation.",
                                "WSJT-CB Import",
                                MessageBoxButtons.YesNoCancel,
                                MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button1)

                ' The choice comes after the file is picked; only Yes and No accept the path,
                ' setting both the text box and AppSettings.WSJTPath at once instead of waiting
                ' for Save and Close.
                Select Case resp
                    Case DialogResult.Yes
                        TextBox_WSJT_CB_Folder.Text = rutaSeleccionada               ' Acepta ruta
                        AppSettings.WSJTPath = rutaSeleccionada

                        ' The import targets the main form's grid in Manual mode; this branch does
                        ' not call GuardarUserSettings itself.
                        ImportarWSJT(MainForm.DataGridLog, rutaSeleccionada, SimpleLogCodeModule.WSJTImportMode.Manual)

                    Case DialogResult.No
                        TextBox_WSJT_CB_Folder.Text = rutaSeleccionada               ' Acepta ruta
                        AppSettings.WSJTPath = rutaSeleccionada
                        ' The No branch stores the time returned by GetLastWSJTDateTime for the
                        ' chosen file and saves settings immediately, so the path and that time
                        ' persist even if this form is later closed without saving.
                        AppSettings.WSJTLastQSODateTime = SimpleLogCodeModule.GetLastWSJTDateTime(rutaSeleccionada)

                        GuardarUserSettings()
                        MessageBox.Show("WSJT monitoring configured." & vbCrLf & vbCrLf &
                        "Existing QSOs have NOT been imported." & vbCrLf &
                        "Only QSOs added from now on will be imported.",
                        "WSJT-CB", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Case DialogResult.Cancel
                        ' En caso de cancelar no hace nada
                        Exit Sub
                End Select
            End Using
        Finally
            openingFolder = False
        End Try
    End Sub


    Private Sub Button_Clear_WSJT_CB_Folder_Click(sender As Object, e As EventArgs) Handles Button_Clear_WSJT_CB_Folder.Click
        TextBox_WSJT_CB_Folder.Text = ""
    End Sub

    Private Sub Button_select_backup_folder_Click(sender As Object, e As EventArgs) Handles Button_select_backup_folder.Click

        Static abriendo As Boolean = False
        If abriendo Then Exit Sub
        abriendo = True

        Try
            Using dlg As New FolderBrowserDialog()
                dlg.Description = "Select the folder where Logbook backup files will be saved."
                dlg.ShowNewFolderButton = True

                ' Si ya hay una carpeta seleccionada, intenta preseleccionarla
                If TextBox_backup_folder.Text.Trim <> "" Then
                    Dim rutaActual As String = TextBox_backup_folder.Text.Trim
                    If IO.Directory.Exists(rutaActual) Then
                        dlg.SelectedPath = rutaActual
                    End If
                End If

                If dlg.ShowDialog() = DialogResult.OK Then
                    ' Both paths are made absolute and stripped of trailing backslashes so they
                    ' compare alike. Example: with the program in C:\App, choosing C:\App\ becomes
                    ' C:\App and matches isAppFolder; C:\App\Backups starts with C:\App\ and is
                    ' rejected; C:\AppData does not start with C:\App\ because of the added
                    ' separator, so it is accepted.
                    Dim selectedPath As String = IO.Path.GetFullPath(dlg.SelectedPath).TrimEnd("\"c)
                    Dim appPath As String = IO.Path.GetFullPath(Application.StartupPath).TrimEnd("\"c)

                    Dim isAppFolder As Boolean = String.Equals(selectedPath, appPath, StringComparison.OrdinalIgnoreCase)
                    Dim isInsideAppFolder As Boolean = selectedPath.StartsWith(appPath & "\", StringComparison.OrdinalIgnoreCase)

                    If isAppFolder OrElse isInsideAppFolder Then
                        MessageBox.Show(
                            "For safety reasons, backup files must not be stored in the application folder or any of its subfolders." & vbCrLf & vbCrLf &
                            "Please select a different location, preferably on another drive, external disk, or a cloud-synchronized folder." & vbCrLf & vbCrLf &
                            "Keeping backups separate from the application helps prevent data loss caused by disk failures, accidental deletion, software issues, or system recovery operations.",
                            "Invalid Backup Location",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    ' The normalised path, not the raw dialog value, goes into the text box and
                    ' later into AppSettings.BackupFolder.
                    TextBox_backup_folder.Text = selectedPath
                End If
            End Using
        Finally
            abriendo = False
        End Try
    End Sub


    Private Sub Button_clear_backup_folder_Click(sender As Object, e As EventArgs) Handles Button_clear_backup_folder.Click
        TextBox_backup_folder.Text = ""
    End Sub

    Private Sub CheckBox_Backup_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Backup.CheckedChanged
        ' Ticking the box with no folder only shows this warning and leaves the box ticked; Save
        ' and Close then stores EnableBackups as False while the folder is empty.
        If CheckBox_Backup.Checked And TextBox_backup_folder.Text = "" Then
            MessageBox.Show("Please select a backup folder first.", "Backup Folder Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub LinkLabel_SimpleLog_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_SimpleLog.LinkClicked
        ' Form_About is shown modally, so this settings form waits until it is closed.
        Form_About.ShowDialog()
    End Sub
End Class
