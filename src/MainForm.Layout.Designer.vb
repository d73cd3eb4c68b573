Partial Class MainForm
    Inherits Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle8 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim Resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MainForm))
        DataGridLog = New DataGridView()
        QSL_Front_Image = New PictureBox()
        Menu_General = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        OpenLogToolStripMenuItem = New ToolStripMenuItem()
        SaveCurrentLogToolStripMenuItem = New ToolStripMenuItem()
        SaveLogToolStripMenuItem = New ToolStripMenuItem()
        CreateNewLogToolStripMenuItem = New ToolStripMenuItem()
        CloseLogToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem7 = New ToolStripSeparator()
        ImportLogToolStripMenuItem = New ToolStripMenuItem()
        FromATLoggeratlToolStripMenuItem = New ToolStripMenuItem()
        From11dxnetCSVExportToolStripMenuItem = New ToolStripMenuItem()
        FromYaLogCSVExportToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripSeparator()
        FromWSJTCBwsjtcblogToolStripMenuItem = New ToolStripMenuItem()
        FromWSJTCBForceUpdateToolStripMenuItem = New ToolStripMenuItem()
        ExportLogToolStripMenuItem = New ToolStripMenuItem()
        CommaseparatedValuesCSVToolStripMenuItem = New ToolStripMenuItem()
        CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        BackupsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripSeparator()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        FilterToolStripMenuItem = New ToolStripMenuItem()
        FilterToolStripMenuItem1 = New ToolStripMenuItem()
        SaveFilterToolStripMenuItem = New ToolStripMenuItem()
        SavedFiltersToolStripMenuItem = New ToolStripMenuItem()
        DeleteFiltersToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripSeparator()
        ReloadToolStripMenuItem = New ToolStripMenuItem()
        SettingsToolStripMenuItem = New ToolStripMenuItem()
        GeneralToolStripMenuItem = New ToolStripMenuItem()
        FontToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem6 = New ToolStripSeparator()
        StatisticsToolStripMenuItem = New ToolStripMenuItem()
        GroupBox_QSL = New GroupBox()
        Label_QSO_Details_Notes = New TextBox()
        Label_QSO_Details_QRG_Mode = New Label()
        Label_QSO_Details_Date_Time = New Label()
        Label_QSO_Details_DIV = New Label()
        Label_QSO_Details_QRZ = New Label()
        CheckBox_add_QSOs = New CheckBox()
        Button_exit = New Button()
        Button_reload = New Button()
        Button_Filter = New Button()
        Button_close = New Button()
        Button_Save = New Button()
        Button_Open = New Button()
        Label_stats = New Label()
        LinkLabel_SimpleLog = New LinkLabel()
        PictureBox_log0 = New PictureBox()
        QSL_Rear_Image = New PictureBox()
        PictureBox_Flag = New PictureBox()
        Label_loading = New Label()
        StatusStrip1 = New StatusStrip()
        Status_text = New ToolStripStatusLabel()
        CType(DataGridLog, ComponentModel.ISupportInitialize).BeginInit()
        CType(QSL_Front_Image, ComponentModel.ISupportInitialize).BeginInit()
        Menu_General.SuspendLayout()
        GroupBox_QSL.SuspendLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).BeginInit()
        CType(QSL_Rear_Image, ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox_Flag, ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' DataGridLog
        ' 
        DataGridLog.AllowUserToOrderColumns = True
        DataGridLog.BackgroundColor = SystemColors.InactiveCaption
        DataGridLog.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle8.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = SystemColors.Control
        DataGridViewCellStyle8.Font = New Font("Calibri", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle8.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = DataGridViewTriState.True
        DataGridLog.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        DataGridLog.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = SystemColors.Window
        DataGridViewCellStyle9.Font = New Font("Calibri", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle9.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = DataGridViewTriState.False
        DataGridLog.DefaultCellStyle = DataGridViewCellStyle9
        DataGridLog.Location = New Point(9, 28)
        DataGridLog.Name = "DataGridLog"
        DataGridLog.RowHeadersWidth = 51
        DataGridLog.Size = New Size(1472, 604)
        DataGridLog.TabIndex = 1
        ' 
        ' QSL_Front_Image
        ' 
        QSL_Front_Image.BackColor = SystemColors.ControlLightLight
        QSL_Front_Image.BorderStyle = BorderStyle.FixedSingle
        QSL_Front_Image.Location = New Point(345, 19)
        QSL_Front_Image.Name = "QSL_Front_Image"
        QSL_Front_Image.Size = New Size(299, 188)
        QSL_Front_Image.SizeMode = PictureBoxSizeMode.Zoom
        QSL_Front_Image.TabIndex = 6
        QSL_Front_Image.TabStop = False
        ' 
        ' Menu_General
        ' 
        Menu_General.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Menu_General.ImageScalingSize = New Size(20, 20)
        Menu_General.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, FilterToolStripMenuItem, SettingsToolStripMenuItem, StatisticsToolStripMenuItem})
        Menu_General.Location = New Point(0, 0)
        Menu_General.Name = "Menu_General"
        Menu_General.Size = New Size(1488, 25)
        Menu_General.TabIndex = 7
        Menu_General.Text = "MenuStrip1"
        ' 
        ' FileToolStripMenuItem
        ' 
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {OpenLogToolStripMenuItem, SaveCurrentLogToolStripMenuItem, SaveLogToolStripMenuItem, CreateNewLogToolStripMenuItem, CloseLogToolStripMenuItem, ToolStripMenuItem7, ImportLogToolStripMenuItem, ExportLogToolStripMenuItem, ToolStripMenuItem1, BackupsToolStripMenuItem, ToolStripMenuItem3, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(39, 21)
        FileToolStripMenuItem.Text = "&File"
        ' 
        ' OpenLogToolStripMenuItem
        ' 
        OpenLogToolStripMenuItem.Name = "OpenLogToolStripMenuItem"
        OpenLogToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.O, Keys)
        OpenLogToolStripMenuItem.Size = New Size(218, 22)
        OpenLogToolStripMenuItem.Text = "&Open Log"
        ' 
        ' SaveCurrentLogToolStripMenuItem
        ' 
        SaveCurrentLogToolStripMenuItem.Name = "SaveCurrentLogToolStripMenuItem"
        SaveCurrentLogToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.S, Keys)
        SaveCurrentLogToolStripMenuItem.Size = New Size(218, 22)
        SaveCurrentLogToolStripMenuItem.Text = "&Save current Log"
        ' 
        ' SaveLogToolStripMenuItem
        ' 
        SaveLogToolStripMenuItem.Name = "SaveLogToolStripMenuItem"
        SaveLogToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.A, Keys)
        SaveLogToolStripMenuItem.Size = New Size(218, 22)
        SaveLogToolStripMenuItem.Text = "Save Log &As"
        ' 
        ' CreateNewLogToolStripMenuItem
        ' 
        CreateNewLogToolStripMenuItem.Name = "CreateNewLogToolStripMenuItem"
        CreateNewLogToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.N, Keys)
        CreateNewLogToolStripMenuItem.Size = New Size(218, 22)
        CreateNewLogToolStripMenuItem.Text = "Create ne&w Log"
        ' 
        ' CloseLogToolStripMenuItem
        ' 
        CloseLogToolStripMenuItem.Name = "CloseLogToolStripMenuItem"
        CloseLogToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.L, Keys)
        CloseLogToolStripMenuItem.Size = New Size(218, 22)
        CloseLogToolStripMenuItem.Text = "Close &Log"
        ' 
        ' ToolStripMenuItem7
        ' 
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(215, 6)
        ' 
        ' ImportLogToolStripMenuItem
        ' 
        ImportLogToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {FromATLoggeratlToolStripMenuItem, From11dxnetCSVExportToolStripMenuItem, FromYaLogCSVExportToolStripMenuItem, ToolStripMenuItem5, FromWSJTCBwsjtcblogToolStripMenuItem, FromWSJTCBForceUpdateToolStripMenuItem})
        ImportLogToolStripMenuItem.Name = "ImportLogToolStripMenuItem"
        ImportLogToolStripMenuItem.Size = New Size(218, 22)
        ImportLogToolStripMenuItem.Text = "&Import Log"
        ' 
        ' FromATLoggeratlToolStripMenuItem
        ' 
        FromATLoggeratlToolStripMenuItem.Name = "FromATLoggeratlToolStripMenuItem"
        FromATLoggeratlToolStripMenuItem.Size = New Size(250, 22)
        FromATLoggeratlToolStripMenuItem.Text = "From ATLogger (*.atl)"
        ' 
        ' From11dxnetCSVExportToolStripMenuItem
        ' 
        From11dxnetCSVExportToolStripMenuItem.Name = "From11dxnetCSVExportToolStripMenuItem"
        From11dxnetCSVExportToolStripMenuItem.Size = New Size(250, 22)
        From11dxnetCSVExportToolStripMenuItem.Text = "From 11dx.net (CSV export)"
        ' 
        ' FromYaLogCSVExportToolStripMenuItem
        ' 
        FromYaLogCSVExportToolStripMenuItem.Name = "FromYaLogCSVExportToolStripMenuItem"
        FromYaLogCSVExportToolStripMenuItem.Size = New Size(250, 22)
        FromYaLogCSVExportToolStripMenuItem.Text = "From yaLog (CSV export)"
        ' 
        ' ToolStripMenuItem5
        ' 
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(247, 6)
        ' 
        ' FromWSJTCBwsjtcblogToolStripMenuItem
        ' 
        FromWSJTCBwsjtcblogToolStripMenuItem.Name = "FromWSJTCBwsjtcblogToolStripMenuItem"
        FromWSJTCBwsjtcblogToolStripMenuItem.Size = New Size(250, 22)
        FromWSJTCBwsjtcblogToolStripMenuItem.Text = "From WSJT-CB (wsjtcb.log)"
        ' 
        ' FromWSJTCBForceUpdateToolStripMenuItem
        ' 
        FromWSJTCBForceUpdateToolStripMenuItem.Name = "FromWSJTCBForceUpdateToolStripMenuItem"
        FromWSJTCBForceUpdateToolStripMenuItem.Size = New Size(250, 22)
        FromWSJTCBForceUpdateToolStripMenuItem.Text = "From WSJT-CB (Force update)"
        ' 
        ' ExportLogToolStripMenuItem
        ' 
        ExportLogToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {CommaseparatedValuesCSVToolStripMenuItem, CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem})
        ExportLogToolStripMenuItem.Name = "ExportLogToolStripMenuItem"
        ExportLogToolStripMenuItem.Size = New Size(218, 22)
        ExportLogToolStripMenuItem.Text = "Ex&port Log"
        ' 
        ' CommaseparatedValuesCSVToolStripMenuItem
        ' 
        CommaseparatedValuesCSVToolStripMenuItem.Name = "CommaseparatedValuesCSVToolStripMenuItem"
        CommaseparatedValuesCSVToolStripMenuItem.Size = New Size(410, 22)
        CommaseparatedValuesCSVToolStripMenuItem.Text = "Comma-separated values (CSV) - Export Complete Log"
        ' 
        ' CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem
        ' 
        CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem.Name = "CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem"
        CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem.Size = New Size(410, 22)
        CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem.Text = "Comma-separated values (CSV) - Export Filtered Records"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(215, 6)
        ' 
        ' BackupsToolStripMenuItem
        ' 
        BackupsToolStripMenuItem.Name = "BackupsToolStripMenuItem"
        BackupsToolStripMenuItem.Size = New Size(218, 22)
        BackupsToolStripMenuItem.Text = "&Backups Management"
        ' 
        ' ToolStripMenuItem3
        ' 
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(215, 6)
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.X, Keys)
        ExitToolStripMenuItem.Size = New Size(218, 22)
        ExitToolStripMenuItem.Text = "E&xit"
        ' 
        ' FilterToolStripMenuItem
        ' 
        FilterToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {FilterToolStripMenuItem1, SaveFilterToolStripMenuItem, SavedFiltersToolStripMenuItem, DeleteFiltersToolStripMenuItem, ToolStripMenuItem2, ReloadToolStripMenuItem})
        FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        FilterToolStripMenuItem.Size = New Size(48, 21)
        FilterToolStripMenuItem.Text = "F&ilter"
        ' 
        ' FilterToolStripMenuItem1
        ' 
        FilterToolStripMenuItem1.Name = "FilterToolStripMenuItem1"
        FilterToolStripMenuItem1.ShortcutKeys = CType(Keys.Control Or Keys.F, Keys)
        FilterToolStripMenuItem1.Size = New Size(204, 22)
        FilterToolStripMenuItem1.Text = "Add a &Filter"
        ' 
        ' SaveFilterToolStripMenuItem
        ' 
        SaveFilterToolStripMenuItem.Name = "SaveFilterToolStripMenuItem"
        SaveFilterToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.E, Keys)
        SaveFilterToolStripMenuItem.Size = New Size(204, 22)
        SaveFilterToolStripMenuItem.Text = "Save Filter"
        ' 
        ' SavedFiltersToolStripMenuItem
        ' 
        SavedFiltersToolStripMenuItem.Name = "SavedFiltersToolStripMenuItem"
        SavedFiltersToolStripMenuItem.Size = New Size(204, 22)
        SavedFiltersToolStripMenuItem.Text = "Saved Filters"
        ' 
        ' DeleteFiltersToolStripMenuItem
        ' 
        DeleteFiltersToolStripMenuItem.Name = "DeleteFiltersToolStripMenuItem"
        DeleteFiltersToolStripMenuItem.Size = New Size(204, 22)
        DeleteFiltersToolStripMenuItem.Text = "Delete Filters"
        ' 
        ' ToolStripMenuItem2
        ' 
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(201, 6)
        ' 
        ' ReloadToolStripMenuItem
        ' 
        ReloadToolStripMenuItem.Name = "ReloadToolStripMenuItem"
        ReloadToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.R, Keys)
        ReloadToolStripMenuItem.Size = New Size(204, 22)
        ReloadToolStripMenuItem.Text = "Clea&r all filters"
        ' 
        ' SettingsToolStripMenuItem
        ' 
        SettingsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {GeneralToolStripMenuItem, FontToolStripMenuItem, ToolStripMenuItem6})
        SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        SettingsToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.T, Keys)
        SettingsToolStripMenuItem.Size = New Size(66, 21)
        SettingsToolStripMenuItem.Text = "&Settings"
        ' 
        ' GeneralToolStripMenuItem
        ' 
        GeneralToolStripMenuItem.Name = "GeneralToolStripMenuItem"
        GeneralToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.G, Keys)
        GeneralToolStripMenuItem.Size = New Size(167, 22)
        GeneralToolStripMenuItem.Text = "&General"
        ' 
        ' FontToolStripMenuItem
        ' 
        FontToolStripMenuItem.Name = "FontToolStripMenuItem"
        FontToolStripMenuItem.ShortcutKeys = CType(Keys.Control Or Keys.T, Keys)
        FontToolStripMenuItem.Size = New Size(167, 22)
        FontToolStripMenuItem.Text = "&Font"
        ' 
        ' ToolStripMenuItem6
        ' 
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(164, 6)
        ' 
        ' StatisticsToolStripMenuItem
        ' 
        StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem"
        StatisticsToolStripMenuItem.Size = New Size(63, 21)
        StatisticsToolStripMenuItem.Text = "A&wards"
        ' 
        ' GroupBox_QSL
        ' 
        GroupBox_QSL.Controls.Add(Label_QSO_Details_Notes)
        GroupBox_QSL.Controls.Add(Label_QSO_Details_QRG_Mode)
        GroupBox_QSL.Controls.Add(Label_QSO_Details_Date_Time)
        GroupBox_QSL.Controls.Add(Label_QSO_Details_DIV)
        GroupBox_QSL.Controls.Add(Label_QSO_Details_QRZ)
        GroupBox_QSL.Controls.Add(CheckBox_add_QSOs)
        GroupBox_QSL.Controls.Add(Button_exit)
        GroupBox_QSL.Controls.Add(Button_reload)
        GroupBox_QSL.Controls.Add(Button_Filter)
        GroupBox_QSL.Controls.Add(Button_close)
        GroupBox_QSL.Controls.Add(Button_Save)
        GroupBox_QSL.Controls.Add(Button_Open)
        GroupBox_QSL.Controls.Add(Label_stats)
        GroupBox_QSL.Controls.Add(LinkLabel_SimpleLog)
        GroupBox_QSL.Controls.Add(PictureBox_log0)
        GroupBox_QSL.Controls.Add(QSL_Rear_Image)
        GroupBox_QSL.Controls.Add(QSL_Front_Image)
        GroupBox_QSL.Controls.Add(PictureBox_Flag)
        GroupBox_QSL.Location = New Point(9, 638)
        GroupBox_QSL.Name = "GroupBox_QSL"
        GroupBox_QSL.Size = New Size(1214, 214)
        GroupBox_QSL.TabIndex = 8
        GroupBox_QSL.TabStop = False
        GroupBox_QSL.Text = "QSO Details"
        ' 
        ' Label_QSO_Details_Notes
        ' 
        Label_QSO_Details_Notes.BackColor = Color.White
        Label_QSO_Details_Notes.BorderStyle = BorderStyle.FixedSingle
        Label_QSO_Details_Notes.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label_QSO_Details_Notes.Location = New Point(8, 131)
        Label_QSO_Details_Notes.Multiline = True
        Label_QSO_Details_Notes.Name = "Label_QSO_Details_Notes"
        Label_QSO_Details_Notes.ReadOnly = True
        Label_QSO_Details_Notes.ScrollBars = ScrollBars.Vertical
        Label_QSO_Details_Notes.Size = New Size(332, 75)
        Label_QSO_Details_Notes.TabIndex = 27
        ' 
        ' Label_QSO_Details_QRG_Mode
        ' 
        Label_QSO_Details_QRG_Mode.AutoEllipsis = True
        Label_QSO_Details_QRG_Mode.BackColor = SystemColors.Control
        Label_QSO_Details_QRG_Mode.BorderStyle = BorderStyle.FixedSingle
        Label_QSO_Details_QRG_Mode.FlatStyle = FlatStyle.Flat
        Label_QSO_Details_QRG_Mode.Font = New Font("Segoe UI Semibold", 12F, FontStyle.Bold)
        Label_QSO_Details_QRG_Mode.ForeColor = Color.DarkBlue
        Label_QSO_Details_QRG_Mode.Location = New Point(222, 97)
        Label_QSO_Details_QRG_Mode.Name = "Label_QSO_Details_QRG_Mode"
        Label_QSO_Details_QRG_Mode.Size = New Size(117, 33)
        Label_QSO_Details_QRG_Mode.TabIndex = 26
        Label_QSO_Details_QRG_Mode.Text = "QRG Mode"
        Label_QSO_Details_QRG_Mode.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label_QSO_Details_Date_Time
        ' 
        Label_QSO_Details_Date_Time.AutoEllipsis = True
        Label_QSO_Details_Date_Time.BackColor = SystemColors.Control
        Label_QSO_Details_Date_Time.BorderStyle = BorderStyle.FixedSingle
        Label_QSO_Details_Date_Time.FlatStyle = FlatStyle.Flat
        Label_QSO_Details_Date_Time.Font = New Font("Segoe UI Semibold", 12F, FontStyle.Bold)
        Label_QSO_Details_Date_Time.ForeColor = Color.DarkBlue
        Label_QSO_Details_Date_Time.Location = New Point(8, 97)
        Label_QSO_Details_Date_Time.Name = "Label_QSO_Details_Date_Time"
        Label_QSO_Details_Date_Time.Size = New Size(213, 33)
        Label_QSO_Details_Date_Time.TabIndex = 25
        Label_QSO_Details_Date_Time.Text = "Date Time"
        Label_QSO_Details_Date_Time.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label_QSO_Details_DIV
        ' 
        Label_QSO_Details_DIV.AutoEllipsis = True
        Label_QSO_Details_DIV.BackColor = SystemColors.Control
        Label_QSO_Details_DIV.BorderStyle = BorderStyle.FixedSingle
        Label_QSO_Details_DIV.FlatStyle = FlatStyle.Flat
        Label_QSO_Details_DIV.Font = New Font("Segoe UI Semibold", 12F, FontStyle.Bold)
        Label_QSO_Details_DIV.ForeColor = Color.DarkBlue
        Label_QSO_Details_DIV.Location = New Point(8, 63)
        Label_QSO_Details_DIV.Name = "Label_QSO_Details_DIV"
        Label_QSO_Details_DIV.Size = New Size(331, 33)
        Label_QSO_Details_DIV.TabIndex = 23
        Label_QSO_Details_DIV.Text = "Division"
        Label_QSO_Details_DIV.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label_QSO_Details_QRZ
        ' 
        Label_QSO_Details_QRZ.AutoEllipsis = True
        Label_QSO_Details_QRZ.BackColor = SystemColors.ButtonHighlight
        Label_QSO_Details_QRZ.BorderStyle = BorderStyle.FixedSingle
        Label_QSO_Details_QRZ.FlatStyle = FlatStyle.Flat
        Label_QSO_Details_QRZ.Font = New Font("Consolas", 24F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_QSO_Details_QRZ.ForeColor = Color.Crimson
        Label_QSO_Details_QRZ.Location = New Point(8, 19)
        Label_QSO_Details_QRZ.Name = "Label_QSO_Details_QRZ"
        Label_QSO_Details_QRZ.Size = New Size(260, 43)
        Label_QSO_Details_QRZ.TabIndex = 21
        Label_QSO_Details_QRZ.Text = "QRZ"
        Label_QSO_Details_QRZ.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' CheckBox_add_QSOs
        ' 
        CheckBox_add_QSOs.AutoSize = True
        CheckBox_add_QSOs.Font = New Font("Segoe UI Semibold", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        CheckBox_add_QSOs.ForeColor = Color.SeaGreen
        CheckBox_add_QSOs.Location = New Point(1006, 133)
        CheckBox_add_QSOs.Name = "CheckBox_add_QSOs"
        CheckBox_add_QSOs.Size = New Size(155, 24)
        CheckBox_add_QSOs.TabIndex = 20
        CheckBox_add_QSOs.Text = "Enable QSOs entry"
        CheckBox_add_QSOs.UseVisualStyleBackColor = True
        ' 
        ' Button_exit
        ' 
        Button_exit.Font = New Font("Wingdings", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_exit.ForeColor = Color.Red
        Button_exit.Location = New Point(1165, 19)
        Button_exit.Name = "Button_exit"
        Button_exit.Size = New Size(40, 40)
        Button_exit.TabIndex = 19
        Button_exit.Text = ChrW(&HF078)
        Button_exit.UseVisualStyleBackColor = True
        ' 
        ' Button_reload
        ' 
        Button_reload.Font = New Font("Wingdings 3", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_reload.Location = New Point(1123, 19)
        Button_reload.Name = "Button_reload"
        Button_reload.Size = New Size(40, 40)
        Button_reload.TabIndex = 18
        Button_reload.Text = ChrW(&HF051)
        Button_reload.UseVisualStyleBackColor = True
        ' 
        ' Button_Filter
        ' 
        Button_Filter.Font = New Font("Webdings", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_Filter.Location = New Point(1081, 19)
        Button_Filter.Name = "Button_Filter"
        Button_Filter.Size = New Size(40, 40)
        Button_Filter.TabIndex = 17
        Button_Filter.Text = ChrW(&HF04C)
        Button_Filter.UseVisualStyleBackColor = True
        ' 
        ' Button_close
        ' 
        Button_close.Font = New Font("Webdings", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_close.Location = New Point(1039, 19)
        Button_close.Name = "Button_close"
        Button_close.Size = New Size(40, 40)
        Button_close.TabIndex = 16
        Button_close.Text = ChrW(&HF078)
        Button_close.UseVisualStyleBackColor = True
        ' 
        ' Button_Save
        ' 
        Button_Save.Font = New Font("Wingdings", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_Save.Location = New Point(997, 19)
        Button_Save.Name = "Button_Save"
        Button_Save.Size = New Size(40, 40)
        Button_Save.TabIndex = 15
        Button_Save.Text = ChrW(&HF03C)
        Button_Save.UseVisualStyleBackColor = True
        ' 
        ' Button_Open
        ' 
        Button_Open.Font = New Font("Wingdings", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(2))
        Button_Open.Location = New Point(955, 19)
        Button_Open.Name = "Button_Open"
        Button_Open.Size = New Size(40, 40)
        Button_Open.TabIndex = 14
        Button_Open.Text = ChrW(&HF031)
        Button_Open.UseVisualStyleBackColor = True
        ' 
        ' Label_stats
        ' 
        Label_stats.AutoEllipsis = True
        Label_stats.Font = New Font("Segoe UI Semibold", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_stats.ForeColor = Color.Crimson
        Label_stats.Location = New Point(955, 63)
        Label_stats.Name = "Label_stats"
        Label_stats.Size = New Size(247, 63)
        Label_stats.TabIndex = 13
        Label_stats.Text = "Stats"
        Label_stats.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LinkLabel_SimpleLog
        ' 
        LinkLabel_SimpleLog.AutoSize = True
        LinkLabel_SimpleLog.Font = New Font("Consolas", 9.75F, FontStyle.Italic, GraphicsUnit.Point, CByte(0))
        LinkLabel_SimpleLog.Location = New Point(1006, 192)
        LinkLabel_SimpleLog.Name = "LinkLabel_SimpleLog"
        LinkLabel_SimpleLog.Size = New Size(196, 15)
        LinkLabel_SimpleLog.TabIndex = 12
        LinkLabel_SimpleLog.TabStop = True
        LinkLabel_SimpleLog.Text = "SimpleLog by 30XX000 Sample"
        ' 
        ' PictureBox_log0
        ' 
        PictureBox_log0.BackgroundImageLayout = ImageLayout.None
        PictureBox_log0.Image = CType(Resources.GetObject("PictureBox_log0.Image"), Image)
        PictureBox_log0.Location = New Point(955, 163)
        PictureBox_log0.Name = "PictureBox_log0"
        PictureBox_log0.Size = New Size(45, 44)
        PictureBox_log0.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox_log0.TabIndex = 8
        PictureBox_log0.TabStop = False
        ' 
        ' QSL_Rear_Image
        ' 
        QSL_Rear_Image.BackColor = SystemColors.ControlLightLight
        QSL_Rear_Image.BorderStyle = BorderStyle.FixedSingle
        QSL_Rear_Image.Location = New Point(650, 19)
        QSL_Rear_Image.Name = "QSL_Rear_Image"
        QSL_Rear_Image.Size = New Size(299, 188)
        QSL_Rear_Image.SizeMode = PictureBoxSizeMode.Zoom
        QSL_Rear_Image.TabIndex = 7
        QSL_Rear_Image.TabStop = False
        ' 
        ' PictureBox_Flag
        ' 
        PictureBox_Flag.BackColor = SystemColors.Control
        PictureBox_Flag.BorderStyle = BorderStyle.FixedSingle
        PictureBox_Flag.Location = New Point(268, 19)
        PictureBox_Flag.Name = "PictureBox_Flag"
        PictureBox_Flag.Size = New Size(71, 43)
        PictureBox_Flag.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox_Flag.TabIndex = 22
        PictureBox_Flag.TabStop = False
        ' 
        ' Label_loading
        ' 
        Label_loading.AutoSize = True
        Label_loading.Font = New Font("Segoe UI Semibold", 48F, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CByte(0))
        Label_loading.ForeColor = Color.Red
        Label_loading.Location = New Point(26, 42)
        Label_loading.Name = "Label_loading"
        Label_loading.Size = New Size(368, 86)
        Label_loading.TabIndex = 9
        Label_loading.Text = "LOADING..."
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.ImageScalingSize = New Size(20, 20)
        StatusStrip1.Items.AddRange(New ToolStripItem() {Status_text})
        StatusStrip1.Location = New Point(0, 855)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(1488, 22)
        StatusStrip1.TabIndex = 10
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' Status_text
        ' 
        Status_text.Name = "Status_text"
        Status_text.Size = New Size(98, 17)
        Status_text.Text = "SimpleLog Status"
        ' 
        ' MainForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1488, 877)
        Controls.Add(StatusStrip1)
        Controls.Add(GroupBox_QSL)
        Controls.Add(DataGridLog)
        Controls.Add(Menu_General)
        Controls.Add(Label_loading)
        Icon = CType(Resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = Menu_General
        Name = "MainForm"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SimpleLog"
        CType(DataGridLog, ComponentModel.ISupportInitialize).EndInit()
        CType(QSL_Front_Image, ComponentModel.ISupportInitialize).EndInit()
        Menu_General.ResumeLayout(False)
        Menu_General.PerformLayout()
        GroupBox_QSL.ResumeLayout(False)
        GroupBox_QSL.PerformLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).EndInit()
        CType(QSL_Rear_Image, ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox_Flag, ComponentModel.ISupportInitialize).EndInit()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
