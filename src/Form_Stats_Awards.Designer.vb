<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Stats_Awards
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
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_Stats_Awards))
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        DataGrid_Award_Details = New DataGridView()
        StatusStrip_awards = New StatusStrip()
        ToolStripStatusLabel_Awards = New ToolStripStatusLabel()
        Panel_Top_Form_Awards = New Panel()
        Label_doble_click_to_surf_detail = New Label()
        Label_QSL_Type = New Label()
        ComboBox_QSL_Type = New ComboBox()
        Label_doble_click_to_surf = New Label()
        Button_reload = New Button()
        Button_exit = New Button()
        TextBox_quick_search = New TextBox()
        Label_quick_search = New Label()
        Label_loading = New Label()
        PictureBox_log0 = New PictureBox()
        DataGrid_Award_Summary = New DataGridView()
        Label_select_award = New Label()
        ComboBox_award = New ComboBox()
        ColorDialog1 = New ColorDialog()
        FolderBrowserDialog1 = New FolderBrowserDialog()
        CType(DataGrid_Award_Details, ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip_awards.SuspendLayout()
        Panel_Top_Form_Awards.SuspendLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGrid_Award_Summary, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' DataGrid_Award_Details
        ' 
        DataGrid_Award_Details.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGrid_Award_Details.BackgroundColor = SystemColors.InactiveCaption
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = SystemColors.Control
        DataGridViewCellStyle1.Font = New Font("Consolas", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle1.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.True
        DataGrid_Award_Details.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        DataGrid_Award_Details.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = SystemColors.Window
        DataGridViewCellStyle2.Font = New Font("Consolas", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle2.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = DataGridViewTriState.False
        DataGrid_Award_Details.DefaultCellStyle = DataGridViewCellStyle2
        DataGrid_Award_Details.Location = New Point(12, 274)
        DataGrid_Award_Details.Name = "DataGrid_Award_Details"
        DataGrid_Award_Details.Size = New Size(1357, 410)
        DataGrid_Award_Details.TabIndex = 2
        ' 
        ' StatusStrip_awards
        ' 
        StatusStrip_awards.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel_Awards})
        StatusStrip_awards.Location = New Point(0, 698)
        StatusStrip_awards.Name = "StatusStrip_awards"
        StatusStrip_awards.Size = New Size(1381, 22)
        StatusStrip_awards.TabIndex = 6
        StatusStrip_awards.Text = "StatusStrip1"
        ' 
        ' ToolStripStatusLabel_Awards
        ' 
        ToolStripStatusLabel_Awards.Name = "ToolStripStatusLabel_Awards"
        ToolStripStatusLabel_Awards.Size = New Size(10, 17)
        ToolStripStatusLabel_Awards.Text = " "
        ' 
        ' Panel_Top_Form_Awards
        ' 
        Panel_Top_Form_Awards.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Panel_Top_Form_Awards.Controls.Add(Label_doble_click_to_surf_detail)
        Panel_Top_Form_Awards.Controls.Add(Label_QSL_Type)
        Panel_Top_Form_Awards.Controls.Add(ComboBox_QSL_Type)
        Panel_Top_Form_Awards.Controls.Add(Label_doble_click_to_surf)
        Panel_Top_Form_Awards.Controls.Add(Button_reload)
        Panel_Top_Form_Awards.Controls.Add(Button_exit)
        Panel_Top_Form_Awards.Controls.Add(TextBox_quick_search)
        Panel_Top_Form_Awards.Controls.Add(Label_quick_search)
        Panel_Top_Form_Awards.Controls.Add(Label_loading)
        Panel_Top_Form_Awards.Controls.Add(PictureBox_log0)
        Panel_Top_Form_Awards.Controls.Add(DataGrid_Award_Summary)
        Panel_Top_Form_Awards.Controls.Add(Label_select_award)
        Panel_Top_Form_Awards.Controls.Add(ComboBox_award)
        Panel_Top_Form_Awards.Location = New Point(0, 0)
        Panel_Top_Form_Awards.Name = "Panel_Top_Form_Awards"
        Panel_Top_Form_Awards.Size = New Size(1381, 268)
        Panel_Top_Form_Awards.TabIndex = 7
        ' 
        ' Label_doble_click_to_surf_detail
        ' 
        Label_doble_click_to_surf_detail.AutoSize = True
        Label_doble_click_to_surf_detail.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_doble_click_to_surf_detail.ForeColor = Color.Firebrick
        Label_doble_click_to_surf_detail.Location = New Point(12, 38)
        Label_doble_click_to_surf_detail.Name = "Label_doble_click_to_surf_detail"
        Label_doble_click_to_surf_detail.Size = New Size(253, 17)
        Label_doble_click_to_surf_detail.TabIndex = 24
        Label_doble_click_to_surf_detail.Text = "Double-click a value to filter the details"
        ' 
        ' Label_QSL_Type
        ' 
        Label_QSL_Type.AutoSize = True
        Label_QSL_Type.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        Label_QSL_Type.Location = New Point(389, 13)
        Label_QSL_Type.Name = "Label_QSL_Type"
        Label_QSL_Type.Size = New Size(63, 17)
        Label_QSL_Type.TabIndex = 23
        Label_QSL_Type.Text = "QSL Type"
        ' 
        ' ComboBox_QSL_Type
        ' 
        ComboBox_QSL_Type.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_QSL_Type.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        ComboBox_QSL_Type.FormattingEnabled = True
        ComboBox_QSL_Type.Items.AddRange(New Object() {"All QSLs", "Paper QSLs", "eQSL", "Others"})
        ComboBox_QSL_Type.Location = New Point(458, 9)
        ComboBox_QSL_Type.Name = "ComboBox_QSL_Type"
        ComboBox_QSL_Type.Size = New Size(170, 25)
        ComboBox_QSL_Type.TabIndex = 22
        ' 
        ' Label_doble_click_to_surf
        ' 
        Label_doble_click_to_surf.AutoSize = True
        Label_doble_click_to_surf.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_doble_click_to_surf.ForeColor = Color.Firebrick
        Label_doble_click_to_surf.Location = New Point(429, 246)
        Label_doble_click_to_surf.Name = "Label_doble_click_to_surf"
        Label_doble_click_to_surf.Size = New Size(266, 17)
        Label_doble_click_to_surf.TabIndex = 21
        Label_doble_click_to_surf.Text = "Double-click a value to filter the Logbook"
        ' 
        ' Button_reload
        ' 
        Button_reload.Anchor = AnchorStyles.Right
        Button_reload.Font = New Font("Segoe Fluent Icons", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button_reload.Location = New Point(1286, 216)
        Button_reload.Name = "Button_reload"
        Button_reload.Size = New Size(40, 40)
        Button_reload.TabIndex = 19
        Button_reload.Text = ChrW(&HE14A)
        Button_reload.UseVisualStyleBackColor = True
        ' 
        ' Button_exit
        ' 
        Button_exit.Anchor = AnchorStyles.Right
        Button_exit.Font = New Font("Segoe Fluent Icons", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button_exit.ForeColor = Color.Red
        Button_exit.Location = New Point(1329, 216)
        Button_exit.Name = "Button_exit"
        Button_exit.Size = New Size(40, 40)
        Button_exit.TabIndex = 20
        Button_exit.Text = ChrW(&HE2B4)
        Button_exit.UseVisualStyleBackColor = True
        ' 
        ' TextBox_quick_search
        ' 
        TextBox_quick_search.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CByte(0))
        TextBox_quick_search.ForeColor = SystemColors.WindowFrame
        TextBox_quick_search.Location = New Point(106, 241)
        TextBox_quick_search.Name = "TextBox_quick_search"
        TextBox_quick_search.Size = New Size(277, 25)
        TextBox_quick_search.TabIndex = 13
        TextBox_quick_search.Text = "Type here to search..."
        ' 
        ' Label_quick_search
        ' 
        Label_quick_search.AutoSize = True
        Label_quick_search.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        Label_quick_search.Location = New Point(15, 245)
        Label_quick_search.Name = "Label_quick_search"
        Label_quick_search.Size = New Size(85, 17)
        Label_quick_search.TabIndex = 12
        Label_quick_search.Text = "Quick search"
        ' 
        ' Label_loading
        ' 
        Label_loading.AutoSize = True
        Label_loading.Font = New Font("Segoe UI", 24F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label_loading.Location = New Point(690, 73)
        Label_loading.Name = "Label_loading"
        Label_loading.Size = New Size(29, 45)
        Label_loading.TabIndex = 11
        Label_loading.Text = " "
        ' 
        ' PictureBox_log0
        ' 
        PictureBox_log0.Anchor = AnchorStyles.Right
        PictureBox_log0.BackgroundImageLayout = ImageLayout.None
        PictureBox_log0.Image = CType(resources.GetObject("PictureBox_log0.Image"), Image)
        PictureBox_log0.Location = New Point(1324, 27)
        PictureBox_log0.Name = "PictureBox_log0"
        PictureBox_log0.Size = New Size(45, 44)
        PictureBox_log0.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox_log0.TabIndex = 9
        PictureBox_log0.TabStop = False
        ' 
        ' DataGrid_Award_Summary
        ' 
        DataGrid_Award_Summary.AllowUserToAddRows = False
        DataGrid_Award_Summary.AllowUserToDeleteRows = False
        DataGrid_Award_Summary.AllowUserToOrderColumns = True
        DataGrid_Award_Summary.BackgroundColor = SystemColors.Control
        DataGrid_Award_Summary.BorderStyle = BorderStyle.None
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = SystemColors.Control
        DataGridViewCellStyle3.Font = New Font("Consolas", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle3.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.True
        DataGrid_Award_Summary.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        DataGrid_Award_Summary.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = SystemColors.Window
        DataGridViewCellStyle4.Font = New Font("Consolas", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle4.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = DataGridViewTriState.False
        DataGrid_Award_Summary.DefaultCellStyle = DataGridViewCellStyle4
        DataGrid_Award_Summary.Location = New Point(12, 61)
        DataGrid_Award_Summary.Name = "DataGrid_Award_Summary"
        DataGrid_Award_Summary.Size = New Size(644, 171)
        DataGrid_Award_Summary.TabIndex = 10
        ' 
        ' Label_select_award
        ' 
        Label_select_award.AutoSize = True
        Label_select_award.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        Label_select_award.Location = New Point(13, 13)
        Label_select_award.Name = "Label_select_award"
        Label_select_award.Size = New Size(86, 17)
        Label_select_award.TabIndex = 7
        Label_select_award.Text = "Select Award"
        ' 
        ' ComboBox_award
        ' 
        ComboBox_award.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox_award.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        ComboBox_award.FormattingEnabled = True
        ComboBox_award.Items.AddRange(New Object() {"Divisions (DXCC)", "IOTA (Islands On The Air)"})
        ComboBox_award.Location = New Point(114, 9)
        ComboBox_award.Name = "ComboBox_award"
        ComboBox_award.Size = New Size(223, 25)
        ComboBox_award.TabIndex = 6
        ' 
        ' ColorDialog1
        ' 
        ' 
        ' Form_Stats_Awards
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1381, 720)
        Controls.Add(Panel_Top_Form_Awards)
        Controls.Add(StatusStrip_awards)
        Controls.Add(DataGrid_Award_Details)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form_Stats_Awards"
        StartPosition = FormStartPosition.CenterParent
        Text = "SimpleLog"
        CType(DataGrid_Award_Details, ComponentModel.ISupportInitialize).EndInit()
        StatusStrip_awards.ResumeLayout(False)
        StatusStrip_awards.PerformLayout()
        Panel_Top_Form_Awards.ResumeLayout(False)
        Panel_Top_Form_Awards.PerformLayout()
        CType(PictureBox_log0, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGrid_Award_Summary, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents DataGrid_Award_Details As DataGridView
    Friend WithEvents StatusStrip_awards As StatusStrip
    Friend WithEvents Panel_Top_Form_Awards As Panel
    Friend WithEvents Label_select_award As Label
    Friend WithEvents ComboBox_award As ComboBox
    Friend WithEvents DataGrid_Award_Summary As DataGridView
    Friend WithEvents Label_loading As Label
    Friend WithEvents PictureBox_log0 As PictureBox
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents TextBox_quick_search As TextBox
    Friend WithEvents Label_quick_search As Label
    Friend WithEvents Button_exit As Button
    Friend WithEvents Button_reload As Button
    Friend WithEvents ToolStripStatusLabel_Awards As ToolStripStatusLabel
    Friend WithEvents Label_doble_click_to_surf As Label
    Friend WithEvents Label_QSL_Type As Label
    Friend WithEvents ComboBox_QSL_Type As ComboBox
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents Label_doble_click_to_surf_detail As Label
End Class
