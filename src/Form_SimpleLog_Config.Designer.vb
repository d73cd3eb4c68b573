<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_SimpleLog_Config
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_SimpleLog_Config))
        TextBox_YourCall = New TextBox()
        Label_Call = New Label()
        GroupBox_defaut_values = New GroupBox()
        GroupBox1 = New GroupBox()
        Label_MyGRID = New Label()
        TextBox_MyGRID = New TextBox()
        Label_MyQTH = New Label()
        TextBox_MyQTH = New TextBox()
        ComboBox_QSL_Type = New ComboBox()
        Label_QSL_Type = New Label()
        ComboBox_QSL = New ComboBox()
        Label_QSL = New Label()
        Label_RStx = New Label()
        TextBox_RStx = New TextBox()
        Label_RSrx = New Label()
        TextBox_RSrx = New TextBox()
        Label_Mode = New Label()
        TextBox_Mode = New TextBox()
        Label_QRG = New Label()
        TextBox_QRG = New TextBox()
        GroupBox_OtherSetups = New GroupBox()
        Button_Clear_QSLImagesFolder = New Button()
        Button_Select_QSLImagesFolder = New Button()
        Label_DefaultQSLImagesFolder = New Label()
        TextBox_QSLImagesFolder = New TextBox()
        Button_Clear_LogOpenOnStart = New Button()
        Button_Select_LogOpenOnStart = New Button()
        Label_DefaultLogToOpenOnStart = New Label()
        TextBox_DefaultLogToOpenOnStart = New TextBox()
        PictureBox_log0 = New PictureBox()
        Button_Save_and_Close = New Button()
        Button_Close_no_save = New Button()
        GroupBox_WSJT_CB = New GroupBox()
        Label1 = New Label()
        CheckBox_AutoImport_QSO_WSJT_CB_Start = New CheckBox()
        Button_Clear_WSJT_CB_Folder = New Button()
        Button_Select_WSJT_CB_Folder = New Button()
        Label_WSJT_CB_Folder = New Label()
        TextBox_WSJT_CB_Folder = New TextBox()
        GroupBox_Backup_Settings = New GroupBox()
        Button_clear_backup_folder = New Button()
        Button_select_backup_folder = New Button()
        Label_backup_folder = New Label()
        TextBox_backup_folder = New TextBox()
        Label_backup = New Label()
        ComboBox_NumBackups = New ComboBox()
        CheckBox_Backup = New CheckBox()
        LinkLabel_SimpleLog = New LinkLabel()
        GroupBox_QuickLog = New GroupBox()
        CheckBox_QuickLog = New CheckBox()
        GroupBox_add_QSOs_enabled = New GroupBox()
        CheckBox_add_QSOs_enabled = New CheckBox()
        GroupBox_defaut_values.SuspendLayout()
        GroupBox_OtherSetups.SuspendLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox_WSJT_CB.SuspendLayout()
        GroupBox_Backup_Settings.SuspendLayout()
        GroupBox_QuickLog.SuspendLayout()
        GroupBox_add_QSOs_enabled.SuspendLayout()
        SuspendLayout()
        ' 
        ' TextBox_YourCall
        ' 
        TextBox_YourCall.Font = New Font("Consolas", 21.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        TextBox_YourCall.ForeColor = Color.FromArgb(CByte(192), CByte(0), CByte(0))
        TextBox_YourCall.Location = New Point(121, 22)
        TextBox_YourCall.Name = "TextBox_YourCall"
        TextBox_YourCall.Size = New Size(220, 41)
        TextBox_YourCall.TabIndex = 0
        TextBox_YourCall.Text = "99ZZ001"
        TextBox_YourCall.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label_Call
        ' 
        Label_Call.AutoSize = True
        Label_Call.Font = New Font("Segoe UI", 15.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_Call.Location = New Point(12, 24)
        Label_Call.Name = "Label_Call"
        Label_Call.Size = New Size(97, 30)
        Label_Call.TabIndex = 1
        Label_Call.Text = "Your call"
        ' 
        ' GroupBox_defaut_values
        ' 
        GroupBox_defaut_values.Controls.Add(GroupBox1)
        GroupBox_defaut_values.Controls.Add(Label_MyGRID)
        GroupBox_defaut_values.Controls.Add(TextBox_MyGRID)
        GroupBox_defaut_values.Controls.Add(Label_MyQTH)
        GroupBox_defaut_values.Controls.Add(TextBox_MyQTH)
        GroupBox_defaut_values.Controls.Add(ComboBox_QSL_Type)
        GroupBox_defaut_values.Controls.Add(Label_QSL_Type)
        GroupBox_defaut_values.Controls.Add(ComboBox_QSL)
        GroupBox_defaut_values.Controls.Add(Label_QSL)
        GroupBox_defaut_values.Controls.Add(Label_RStx)
        GroupBox_defaut_values.Controls.Add(TextBox_RStx)
        GroupBox_defaut_values.Controls.Add(Label_RSrx)
        GroupBox_defaut_values.Controls.Add(TextBox_RSrx)
        GroupBox_defaut_values.Controls.Add(Label_Mode)
        GroupBox_defaut_values.Controls.Add(TextBox_Mode)
        GroupBox_defaut_values.Controls.Add(Label_QRG)
        GroupBox_defaut_values.Controls.Add(TextBox_QRG)
        GroupBox_defaut_values.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        GroupBox_defaut_values.Location = New Point(12, 90)
        GroupBox_defaut_values.Name = "GroupBox_defaut_values"
        GroupBox_defaut_values.Size = New Size(329, 292)
        GroupBox_defaut_values.TabIndex = 2
        GroupBox_defaut_values.TabStop = False
        GroupBox_defaut_values.Text = "Defaul values when adding a QSO"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox1.Location = New Point(0, 298)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(329, 87)
        GroupBox1.TabIndex = 16
        GroupBox1.TabStop = False
        GroupBox1.Text = "Backup Settings"
        ' 
        ' Label_MyGRID
        ' 
        Label_MyGRID.AutoSize = True
        Label_MyGRID.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_MyGRID.Location = New Point(16, 252)
        Label_MyGRID.Name = "Label_MyGRID"
        Label_MyGRID.Size = New Size(61, 17)
        Label_MyGRID.TabIndex = 17
        Label_MyGRID.Text = "My GRID"
        ' 
        ' TextBox_MyGRID
        ' 
        TextBox_MyGRID.Font = New Font("Consolas", 11.25F)
        TextBox_MyGRID.Location = New Point(109, 249)
        TextBox_MyGRID.Name = "TextBox_MyGRID"
        TextBox_MyGRID.Size = New Size(205, 25)
        TextBox_MyGRID.TabIndex = 16
        TextBox_MyGRID.Text = "AA00AA"
        TextBox_MyGRID.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label_MyQTH
        ' 
        Label_MyQTH.AutoSize = True
        Label_MyQTH.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_MyQTH.Location = New Point(16, 214)
        Label_MyQTH.Name = "Label_MyQTH"
        Label_MyQTH.Size = New Size(57, 17)
        Label_MyQTH.TabIndex = 15
        Label_MyQTH.Text = "My QTH"
        ' 
        ' TextBox_MyQTH
        ' 
        TextBox_MyQTH.Font = New Font("Consolas", 11.25F)
        TextBox_MyQTH.Location = New Point(109, 211)
        TextBox_MyQTH.Name = "TextBox_MyQTH"
        TextBox_MyQTH.Size = New Size(205, 25)
        TextBox_MyQTH.TabIndex = 14
        TextBox_MyQTH.Text = "SAMPLE TOWN [XX]"
        TextBox_MyQTH.TextAlign = HorizontalAlignment.Center
        ' 
        ' ComboBox_QSL_Type
        ' 
        ComboBox_QSL_Type.Font = New Font("Consolas", 11.25F)
        ComboBox_QSL_Type.FormattingEnabled = True
        ComboBox_QSL_Type.Items.AddRange(New Object() {"PAPER", "eQSL", "OTHER"})
        ComboBox_QSL_Type.Location = New Point(109, 173)
        ComboBox_QSL_Type.Name = "ComboBox_QSL_Type"
        ComboBox_QSL_Type.Size = New Size(119, 26)
        ComboBox_QSL_Type.TabIndex = 13
        ' 
        ' Label_QSL_Type
        ' 
        Label_QSL_Type.AutoSize = True
        Label_QSL_Type.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_QSL_Type.Location = New Point(16, 176)
        Label_QSL_Type.Name = "Label_QSL_Type"
        Label_QSL_Type.Size = New Size(63, 17)
        Label_QSL_Type.TabIndex = 12
        Label_QSL_Type.Text = "QSL Type"
        ' 
        ' ComboBox_QSL
        ' 
        ComboBox_QSL.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_QSL.Font = New Font("Consolas", 11.25F)
        ComboBox_QSL.FormattingEnabled = True
        ComboBox_QSL.Items.AddRange(New Object() {"YES", "NO"})
        ComboBox_QSL.Location = New Point(109, 136)
        ComboBox_QSL.Name = "ComboBox_QSL"
        ComboBox_QSL.Size = New Size(119, 26)
        ComboBox_QSL.TabIndex = 11
        ' 
        ' Label_QSL
        ' 
        Label_QSL.AutoSize = True
        Label_QSL.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_QSL.Location = New Point(16, 139)
        Label_QSL.Name = "Label_QSL"
        Label_QSL.Size = New Size(31, 17)
        Label_QSL.TabIndex = 10
        Label_QSL.Text = "QSL"
        ' 
        ' Label_RStx
        ' 
        Label_RStx.AutoSize = True
        Label_RStx.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_RStx.Location = New Point(161, 102)
        Label_RStx.Name = "Label_RStx"
        Label_RStx.Size = New Size(35, 17)
        Label_RStx.TabIndex = 9
        Label_RStx.Text = "RStx"
        ' 
        ' TextBox_RStx
        ' 
        TextBox_RStx.Font = New Font("Consolas", 11.25F)
        TextBox_RStx.Location = New Point(211, 99)
        TextBox_RStx.Name = "TextBox_RStx"
        TextBox_RStx.Size = New Size(46, 25)
        TextBox_RStx.TabIndex = 8
        TextBox_RStx.Text = "59"
        TextBox_RStx.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label_RSrx
        ' 
        Label_RSrx.AutoSize = True
        Label_RSrx.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_RSrx.Location = New Point(16, 102)
        Label_RSrx.Name = "Label_RSrx"
        Label_RSrx.Size = New Size(35, 17)
        Label_RSrx.TabIndex = 7
        Label_RSrx.Text = "RSrx"
        ' 
        ' TextBox_RSrx
        ' 
        TextBox_RSrx.Font = New Font("Consolas", 11.25F)
        TextBox_RSrx.Location = New Point(109, 99)
        TextBox_RSrx.Name = "TextBox_RSrx"
        TextBox_RSrx.Size = New Size(46, 25)
        TextBox_RSrx.TabIndex = 6
        TextBox_RSrx.Text = "59"
        TextBox_RSrx.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label_Mode
        ' 
        Label_Mode.AutoSize = True
        Label_Mode.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_Mode.Location = New Point(16, 65)
        Label_Mode.Name = "Label_Mode"
        Label_Mode.Size = New Size(43, 17)
        Label_Mode.TabIndex = 5
        Label_Mode.Text = "Mode"
        ' 
        ' TextBox_Mode
        ' 
        TextBox_Mode.Font = New Font("Consolas", 11.25F)
        TextBox_Mode.Location = New Point(109, 62)
        TextBox_Mode.Name = "TextBox_Mode"
        TextBox_Mode.Size = New Size(148, 25)
        TextBox_Mode.TabIndex = 4
        TextBox_Mode.Text = "USB"
        TextBox_Mode.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label_QRG
        ' 
        Label_QRG.AutoSize = True
        Label_QRG.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_QRG.Location = New Point(16, 30)
        Label_QRG.Name = "Label_QRG"
        Label_QRG.Size = New Size(35, 17)
        Label_QRG.TabIndex = 3
        Label_QRG.Text = "QRG"
        ' 
        ' TextBox_QRG
        ' 
        TextBox_QRG.Font = New Font("Consolas", 11.25F)
        TextBox_QRG.Location = New Point(109, 27)
        TextBox_QRG.MaxLength = 5
        TextBox_QRG.Name = "TextBox_QRG"
        TextBox_QRG.Size = New Size(148, 25)
        TextBox_QRG.TabIndex = 2
        TextBox_QRG.Text = "27500"
        TextBox_QRG.TextAlign = HorizontalAlignment.Center
        ' 
        ' GroupBox_OtherSetups
        ' 
        GroupBox_OtherSetups.Controls.Add(Button_Clear_QSLImagesFolder)
        GroupBox_OtherSetups.Controls.Add(Button_Select_QSLImagesFolder)
        GroupBox_OtherSetups.Controls.Add(Label_DefaultQSLImagesFolder)
        GroupBox_OtherSetups.Controls.Add(TextBox_QSLImagesFolder)
        GroupBox_OtherSetups.Controls.Add(Button_Clear_LogOpenOnStart)
        GroupBox_OtherSetups.Controls.Add(Button_Select_LogOpenOnStart)
        GroupBox_OtherSetups.Controls.Add(Label_DefaultLogToOpenOnStart)
        GroupBox_OtherSetups.Controls.Add(TextBox_DefaultLogToOpenOnStart)
        GroupBox_OtherSetups.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox_OtherSetups.Location = New Point(348, 7)
        GroupBox_OtherSetups.Name = "GroupBox_OtherSetups"
        GroupBox_OtherSetups.Size = New Size(438, 206)
        GroupBox_OtherSetups.TabIndex = 3
        GroupBox_OtherSetups.TabStop = False
        GroupBox_OtherSetups.Text = "Other setup values"
        ' 
        ' Button_Clear_QSLImagesFolder
        ' 
        Button_Clear_QSLImagesFolder.Location = New Point(96, 169)
        Button_Clear_QSLImagesFolder.Name = "Button_Clear_QSLImagesFolder"
        Button_Clear_QSLImagesFolder.Size = New Size(75, 25)
        Button_Clear_QSLImagesFolder.TabIndex = 11
        Button_Clear_QSLImagesFolder.Text = "Clear"
        Button_Clear_QSLImagesFolder.UseVisualStyleBackColor = True
        ' 
        ' Button_Select_QSLImagesFolder
        ' 
        Button_Select_QSLImagesFolder.Location = New Point(15, 169)
        Button_Select_QSLImagesFolder.Name = "Button_Select_QSLImagesFolder"
        Button_Select_QSLImagesFolder.Size = New Size(75, 25)
        Button_Select_QSLImagesFolder.TabIndex = 10
        Button_Select_QSLImagesFolder.Text = "Select"
        Button_Select_QSLImagesFolder.UseVisualStyleBackColor = True
        ' 
        ' Label_DefaultQSLImagesFolder
        ' 
        Label_DefaultQSLImagesFolder.AutoSize = True
        Label_DefaultQSLImagesFolder.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_DefaultQSLImagesFolder.Location = New Point(15, 112)
        Label_DefaultQSLImagesFolder.Name = "Label_DefaultQSLImagesFolder"
        Label_DefaultQSLImagesFolder.Size = New Size(118, 17)
        Label_DefaultQSLImagesFolder.TabIndex = 9
        Label_DefaultQSLImagesFolder.Text = "QSL Images folder"
        ' 
        ' TextBox_QSLImagesFolder
        ' 
        TextBox_QSLImagesFolder.BorderStyle = BorderStyle.FixedSingle
        TextBox_QSLImagesFolder.Enabled = False
        TextBox_QSLImagesFolder.Font = New Font("Consolas", 11.25F)
        TextBox_QSLImagesFolder.Location = New Point(15, 135)
        TextBox_QSLImagesFolder.Name = "TextBox_QSLImagesFolder"
        TextBox_QSLImagesFolder.Size = New Size(411, 25)
        TextBox_QSLImagesFolder.TabIndex = 8
        ' 
        ' Button_Clear_LogOpenOnStart
        ' 
        Button_Clear_LogOpenOnStart.Location = New Point(96, 79)
        Button_Clear_LogOpenOnStart.Name = "Button_Clear_LogOpenOnStart"
        Button_Clear_LogOpenOnStart.Size = New Size(75, 25)
        Button_Clear_LogOpenOnStart.TabIndex = 7
        Button_Clear_LogOpenOnStart.Text = "Clear"
        Button_Clear_LogOpenOnStart.UseVisualStyleBackColor = True
        ' 
        ' Button_Select_LogOpenOnStart
        ' 
        Button_Select_LogOpenOnStart.Location = New Point(15, 79)
        Button_Select_LogOpenOnStart.Name = "Button_Select_LogOpenOnStart"
        Button_Select_LogOpenOnStart.Size = New Size(75, 25)
        Button_Select_LogOpenOnStart.TabIndex = 6
        Button_Select_LogOpenOnStart.Text = "Select"
        Button_Select_LogOpenOnStart.UseVisualStyleBackColor = True
        ' 
        ' Label_DefaultLogToOpenOnStart
        ' 
        Label_DefaultLogToOpenOnStart.AutoSize = True
        Label_DefaultLogToOpenOnStart.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_DefaultLogToOpenOnStart.Location = New Point(15, 25)
        Label_DefaultLogToOpenOnStart.Name = "Label_DefaultLogToOpenOnStart"
        Label_DefaultLogToOpenOnStart.Size = New Size(181, 17)
        Label_DefaultLogToOpenOnStart.TabIndex = 5
        Label_DefaultLogToOpenOnStart.Text = "Default Log to open on start"
        ' 
        ' TextBox_DefaultLogToOpenOnStart
        ' 
        TextBox_DefaultLogToOpenOnStart.BorderStyle = BorderStyle.FixedSingle
        TextBox_DefaultLogToOpenOnStart.Enabled = False
        TextBox_DefaultLogToOpenOnStart.Font = New Font("Consolas", 11.25F)
        TextBox_DefaultLogToOpenOnStart.Location = New Point(15, 48)
        TextBox_DefaultLogToOpenOnStart.Name = "TextBox_DefaultLogToOpenOnStart"
        TextBox_DefaultLogToOpenOnStart.Size = New Size(411, 25)
        TextBox_DefaultLogToOpenOnStart.TabIndex = 4
        ' 
        ' PictureBox_log0
        ' 
        PictureBox_log0.Image = CType(resources.GetObject("PictureBox_log0.Image"), Image)
        PictureBox_log0.Location = New Point(33, 520)
        PictureBox_log0.Name = "PictureBox_log0"
        PictureBox_log0.Size = New Size(38, 37)
        PictureBox_log0.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox_log0.TabIndex = 4
        PictureBox_log0.TabStop = False
        ' 
        ' Button_Save_and_Close
        ' 
        Button_Save_and_Close.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        Button_Save_and_Close.Location = New Point(348, 544)
        Button_Save_and_Close.Name = "Button_Save_and_Close"
        Button_Save_and_Close.Size = New Size(216, 25)
        Button_Save_and_Close.TabIndex = 11
        Button_Save_and_Close.Text = "Save settings an close"
        Button_Save_and_Close.UseVisualStyleBackColor = True
        ' 
        ' Button_Close_no_save
        ' 
        Button_Close_no_save.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        Button_Close_no_save.Location = New Point(569, 544)
        Button_Close_no_save.Name = "Button_Close_no_save"
        Button_Close_no_save.Size = New Size(216, 25)
        Button_Close_no_save.TabIndex = 12
        Button_Close_no_save.Text = "Close without save"
        Button_Close_no_save.UseVisualStyleBackColor = True
        ' 
        ' GroupBox_WSJT_CB
        ' 
        GroupBox_WSJT_CB.Controls.Add(Label1)
        GroupBox_WSJT_CB.Controls.Add(CheckBox_AutoImport_QSO_WSJT_CB_Start)
        GroupBox_WSJT_CB.Controls.Add(Button_Clear_WSJT_CB_Folder)
        GroupBox_WSJT_CB.Controls.Add(Button_Select_WSJT_CB_Folder)
        GroupBox_WSJT_CB.Controls.Add(Label_WSJT_CB_Folder)
        GroupBox_WSJT_CB.Controls.Add(TextBox_WSJT_CB_Folder)
        GroupBox_WSJT_CB.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox_WSJT_CB.Location = New Point(348, 219)
        GroupBox_WSJT_CB.Name = "GroupBox_WSJT_CB"
        GroupBox_WSJT_CB.Size = New Size(438, 163)
        GroupBox_WSJT_CB.TabIndex = 13
        GroupBox_WSJT_CB.TabStop = False
        GroupBox_WSJT_CB.Text = "WSJT-CB (by 99ZZ002 Operator) Interface"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.ForeColor = Color.Red
        Label1.Location = New Point(28, 133)
        Label1.Name = "Label1"
        Label1.Size = New Size(287, 17)
        Label1.TabIndex = 9
        Label1.Text = " (Only if a default log open on star is selected)"
        ' 
        ' CheckBox_AutoImport_QSO_WSJT_CB_Start
        ' 
        CheckBox_AutoImport_QSO_WSJT_CB_Start.AutoSize = True
        CheckBox_AutoImport_QSO_WSJT_CB_Start.Location = New Point(19, 112)
        CheckBox_AutoImport_QSO_WSJT_CB_Start.Name = "CheckBox_AutoImport_QSO_WSJT_CB_Start"
        CheckBox_AutoImport_QSO_WSJT_CB_Start.Size = New Size(343, 21)
        CheckBox_AutoImport_QSO_WSJT_CB_Start.TabIndex = 8
        CheckBox_AutoImport_QSO_WSJT_CB_Start.Text = "Check and import new QSOs from WSJT-CB on start"
        CheckBox_AutoImport_QSO_WSJT_CB_Start.UseVisualStyleBackColor = True
        ' 
        ' Button_Clear_WSJT_CB_Folder
        ' 
        Button_Clear_WSJT_CB_Folder.Location = New Point(96, 79)
        Button_Clear_WSJT_CB_Folder.Name = "Button_Clear_WSJT_CB_Folder"
        Button_Clear_WSJT_CB_Folder.Size = New Size(75, 25)
        Button_Clear_WSJT_CB_Folder.TabIndex = 7
        Button_Clear_WSJT_CB_Folder.Text = "Clear"
        Button_Clear_WSJT_CB_Folder.UseVisualStyleBackColor = True
        ' 
        ' Button_Select_WSJT_CB_Folder
        ' 
        Button_Select_WSJT_CB_Folder.Location = New Point(15, 79)
        Button_Select_WSJT_CB_Folder.Name = "Button_Select_WSJT_CB_Folder"
        Button_Select_WSJT_CB_Folder.Size = New Size(75, 25)
        Button_Select_WSJT_CB_Folder.TabIndex = 6
        Button_Select_WSJT_CB_Folder.Text = "Select"
        Button_Select_WSJT_CB_Folder.UseVisualStyleBackColor = True
        ' 
        ' Label_WSJT_CB_Folder
        ' 
        Label_WSJT_CB_Folder.AutoSize = True
        Label_WSJT_CB_Folder.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_WSJT_CB_Folder.Location = New Point(15, 25)
        Label_WSJT_CB_Folder.Name = "Label_WSJT_CB_Folder"
        Label_WSJT_CB_Folder.Size = New Size(243, 17)
        Label_WSJT_CB_Folder.TabIndex = 5
        Label_WSJT_CB_Folder.Text = "WSJT-CB App logbook (File: wsjtcb.log)"
        ' 
        ' TextBox_WSJT_CB_Folder
        ' 
        TextBox_WSJT_CB_Folder.BorderStyle = BorderStyle.FixedSingle
        TextBox_WSJT_CB_Folder.Enabled = False
        TextBox_WSJT_CB_Folder.Font = New Font("Consolas", 11.25F)
        TextBox_WSJT_CB_Folder.Location = New Point(15, 48)
        TextBox_WSJT_CB_Folder.Name = "TextBox_WSJT_CB_Folder"
        TextBox_WSJT_CB_Folder.Size = New Size(411, 25)
        TextBox_WSJT_CB_Folder.TabIndex = 4
        ' 
        ' GroupBox_Backup_Settings
        ' 
        GroupBox_Backup_Settings.Controls.Add(Button_clear_backup_folder)
        GroupBox_Backup_Settings.Controls.Add(Button_select_backup_folder)
        GroupBox_Backup_Settings.Controls.Add(Label_backup_folder)
        GroupBox_Backup_Settings.Controls.Add(TextBox_backup_folder)
        GroupBox_Backup_Settings.Controls.Add(Label_backup)
        GroupBox_Backup_Settings.Controls.Add(ComboBox_NumBackups)
        GroupBox_Backup_Settings.Controls.Add(CheckBox_Backup)
        GroupBox_Backup_Settings.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox_Backup_Settings.Location = New Point(348, 388)
        GroupBox_Backup_Settings.Name = "GroupBox_Backup_Settings"
        GroupBox_Backup_Settings.Size = New Size(438, 150)
        GroupBox_Backup_Settings.TabIndex = 14
        GroupBox_Backup_Settings.TabStop = False
        GroupBox_Backup_Settings.Text = "Backup Settings"
        ' 
        ' Button_clear_backup_folder
        ' 
        Button_clear_backup_folder.Location = New Point(96, 115)
        Button_clear_backup_folder.Name = "Button_clear_backup_folder"
        Button_clear_backup_folder.Size = New Size(75, 25)
        Button_clear_backup_folder.TabIndex = 14
        Button_clear_backup_folder.Text = "Clear"
        Button_clear_backup_folder.UseVisualStyleBackColor = True
        ' 
        ' Button_select_backup_folder
        ' 
        Button_select_backup_folder.Location = New Point(15, 115)
        Button_select_backup_folder.Name = "Button_select_backup_folder"
        Button_select_backup_folder.Size = New Size(75, 25)
        Button_select_backup_folder.TabIndex = 13
        Button_select_backup_folder.Text = "Select"
        Button_select_backup_folder.UseVisualStyleBackColor = True
        ' 
        ' Label_backup_folder
        ' 
        Label_backup_folder.AutoSize = True
        Label_backup_folder.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_backup_folder.Location = New Point(15, 61)
        Label_backup_folder.Name = "Label_backup_folder"
        Label_backup_folder.Size = New Size(157, 17)
        Label_backup_folder.TabIndex = 12
        Label_backup_folder.Text = "Logbooks Backup Folder"
        ' 
        ' TextBox_backup_folder
        ' 
        TextBox_backup_folder.BorderStyle = BorderStyle.FixedSingle
        TextBox_backup_folder.Enabled = False
        TextBox_backup_folder.Font = New Font("Consolas", 11.25F)
        TextBox_backup_folder.Location = New Point(15, 84)
        TextBox_backup_folder.Name = "TextBox_backup_folder"
        TextBox_backup_folder.Size = New Size(411, 25)
        TextBox_backup_folder.TabIndex = 11
        ' 
        ' Label_backup
        ' 
        Label_backup.AutoSize = True
        Label_backup.ForeColor = Color.Red
        Label_backup.Location = New Point(255, 32)
        Label_backup.Name = "Label_backup"
        Label_backup.Size = New Size(128, 17)
        Label_backup.TabIndex = 10
        Label_backup.Text = "Number of backups"
        ' 
        ' ComboBox_NumBackups
        ' 
        ComboBox_NumBackups.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_NumBackups.FormattingEnabled = True
        ComboBox_NumBackups.Items.AddRange(New Object() {"1", "5", "10", "15", "20", "25"})
        ComboBox_NumBackups.Location = New Point(386, 29)
        ComboBox_NumBackups.Name = "ComboBox_NumBackups"
        ComboBox_NumBackups.Size = New Size(40, 25)
        ComboBox_NumBackups.TabIndex = 10
        ' 
        ' CheckBox_Backup
        ' 
        CheckBox_Backup.AutoSize = True
        CheckBox_Backup.Location = New Point(19, 31)
        CheckBox_Backup.Name = "CheckBox_Backup"
        CheckBox_Backup.Size = New Size(186, 21)
        CheckBox_Backup.TabIndex = 9
        CheckBox_Backup.Text = "Enable automatic backups"
        CheckBox_Backup.UseVisualStyleBackColor = True
        ' 
        ' LinkLabel_SimpleLog
        ' 
        LinkLabel_SimpleLog.AutoSize = True
        LinkLabel_SimpleLog.Font = New Font("Consolas", 9.75F, FontStyle.Italic, GraphicsUnit.Point, CByte(0))
        LinkLabel_SimpleLog.Location = New Point(100, 532)
        LinkLabel_SimpleLog.Name = "LinkLabel_SimpleLog"
        LinkLabel_SimpleLog.Size = New Size(196, 15)
        LinkLabel_SimpleLog.TabIndex = 15
        LinkLabel_SimpleLog.TabStop = True
        LinkLabel_SimpleLog.Text = "SimpleLog by 99ZZ001 Sample"
        ' 
        ' GroupBox_QuickLog
        ' 
        GroupBox_QuickLog.Controls.Add(CheckBox_QuickLog)
        GroupBox_QuickLog.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox_QuickLog.Location = New Point(12, 387)
        GroupBox_QuickLog.Name = "GroupBox_QuickLog"
        GroupBox_QuickLog.Size = New Size(330, 55)
        GroupBox_QuickLog.TabIndex = 16
        GroupBox_QuickLog.TabStop = False
        GroupBox_QuickLog.Text = "QuickLog Enabled"
        ' 
        ' CheckBox_QuickLog
        ' 
        CheckBox_QuickLog.AutoSize = True
        CheckBox_QuickLog.Location = New Point(16, 25)
        CheckBox_QuickLog.Name = "CheckBox_QuickLog"
        CheckBox_QuickLog.Size = New Size(254, 21)
        CheckBox_QuickLog.TabIndex = 10
        CheckBox_QuickLog.Text = "QuickLog Enabled (QRZ+Enter to log)"
        CheckBox_QuickLog.UseVisualStyleBackColor = True
        ' 
        ' GroupBox_add_QSOs_enabled
        ' 
        GroupBox_add_QSOs_enabled.Controls.Add(CheckBox_add_QSOs_enabled)
        GroupBox_add_QSOs_enabled.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        GroupBox_add_QSOs_enabled.Location = New Point(12, 449)
        GroupBox_add_QSOs_enabled.Name = "GroupBox_add_QSOs_enabled"
        GroupBox_add_QSOs_enabled.Size = New Size(330, 55)
        GroupBox_add_QSOs_enabled.TabIndex = 17
        GroupBox_add_QSOs_enabled.TabStop = False
        GroupBox_add_QSOs_enabled.Text = "Add QSOs"
        ' 
        ' CheckBox_add_QSOs_enabled
        ' 
        CheckBox_add_QSOs_enabled.AutoSize = True
        CheckBox_add_QSOs_enabled.Location = New Point(16, 25)
        CheckBox_add_QSOs_enabled.Name = "CheckBox_add_QSOs_enabled"
        CheckBox_add_QSOs_enabled.Size = New Size(199, 21)
        CheckBox_add_QSOs_enabled.TabIndex = 10
        CheckBox_add_QSOs_enabled.Text = "Enable QSO entry at startup"
        CheckBox_add_QSOs_enabled.UseVisualStyleBackColor = True
        ' 
        ' Form_SimpleLog_Config
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(797, 580)
        Controls.Add(GroupBox_add_QSOs_enabled)
        Controls.Add(GroupBox_QuickLog)
        Controls.Add(LinkLabel_SimpleLog)
        Controls.Add(GroupBox_Backup_Settings)
        Controls.Add(GroupBox_WSJT_CB)
        Controls.Add(Button_Close_no_save)
        Controls.Add(Button_Save_and_Close)
        Controls.Add(PictureBox_log0)
        Controls.Add(GroupBox_OtherSetups)
        Controls.Add(GroupBox_defaut_values)
        Controls.Add(Label_Call)
        Controls.Add(TextBox_YourCall)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "Form_SimpleLog_Config"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SimpleLog Config"
        GroupBox_defaut_values.ResumeLayout(False)
        GroupBox_defaut_values.PerformLayout()
        GroupBox_OtherSetups.ResumeLayout(False)
        GroupBox_OtherSetups.PerformLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).EndInit()
        GroupBox_WSJT_CB.ResumeLayout(False)
        GroupBox_WSJT_CB.PerformLayout()
        GroupBox_Backup_Settings.ResumeLayout(False)
        GroupBox_Backup_Settings.PerformLayout()
        GroupBox_QuickLog.ResumeLayout(False)
        GroupBox_QuickLog.PerformLayout()
        GroupBox_add_QSOs_enabled.ResumeLayout(False)
        GroupBox_add_QSOs_enabled.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents TextBox_YourCall As TextBox
    Friend WithEvents Label_Call As Label
    Friend WithEvents GroupBox_defaut_values As GroupBox
    Friend WithEvents Label_QRG As Label
    Friend WithEvents TextBox_QRG As TextBox
    Friend WithEvents Label_Mode As Label
    Friend WithEvents TextBox_Mode As TextBox
    Friend WithEvents Label_RStx As Label
    Friend WithEvents TextBox_RStx As TextBox
    Friend WithEvents Label_RSrx As Label
    Friend WithEvents TextBox_RSrx As TextBox
    Friend WithEvents ComboBox_QSL As ComboBox
    Friend WithEvents Label_QSL As Label
    Friend WithEvents ComboBox_QSL_Type As ComboBox
    Friend WithEvents Label_QSL_Type As Label
    Friend WithEvents Label_MyQTH As Label
    Friend WithEvents TextBox_MyQTH As TextBox
    Friend WithEvents Label_MyGRID As Label
    Friend WithEvents TextBox_MyGRID As TextBox
    Friend WithEvents GroupBox_OtherSetups As GroupBox
    Friend WithEvents Label_DefaultLogToOpenOnStart As Label
    Friend WithEvents TextBox_DefaultLogToOpenOnStart As TextBox
    Friend WithEvents Button_Select_LogOpenOnStart As Button
    Friend WithEvents Button_Clear_LogOpenOnStart As Button
    Friend WithEvents Button_Clear_QSLImagesFolder As Button
    Friend WithEvents Button_Select_QSLImagesFolder As Button
    Friend WithEvents Label_DefaultQSLImagesFolder As Label
    Friend WithEvents TextBox_QSLImagesFolder As TextBox
    Friend WithEvents PictureBox_log0 As PictureBox
    Friend WithEvents Button_Save_and_Close As Button
    Friend WithEvents Button_Close_no_save As Button
    Friend WithEvents GroupBox_WSJT_CB As GroupBox
    Friend WithEvents Button_Clear_WSJT_CB_Folder As Button
    Friend WithEvents Button_Select_WSJT_CB_Folder As Button
    Friend WithEvents Label_WSJT_CB_Folder As Label
    Friend WithEvents TextBox_WSJT_CB_Folder As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBox_AutoImport_QSO_WSJT_CB_Start As CheckBox
    Friend WithEvents GroupBox_Backup_Settings As GroupBox
    Friend WithEvents ComboBox_NumBackups As ComboBox
    Friend WithEvents CheckBox_Backup As CheckBox
    Friend WithEvents Label_backup As Label
    Friend WithEvents LinkLabel_SimpleLog As LinkLabel
    Friend WithEvents Button_clear_backup_folder As Button
    Friend WithEvents Button_select_backup_folder As Button
    Friend WithEvents Label_backup_folder As Label
    Friend WithEvents TextBox_backup_folder As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox_QuickLog As GroupBox
    Friend WithEvents CheckBox_QuickLog As CheckBox
    Friend WithEvents GroupBox_add_QSOs_enabled As GroupBox
    Friend WithEvents CheckBox_add_QSOs_enabled As CheckBox
End Class
