<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataGridLog As DataGridView
    Friend WithEvents QSL_Front_Image As PictureBox
    Friend WithEvents Menu_General As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FilterToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ReloadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FontToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox_QSL As GroupBox
    Friend WithEvents SaveCurrentLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QSL_Rear_Image As PictureBox
    Friend WithEvents GeneralToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label_loading As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents Status_text As ToolStripStatusLabel
    Friend WithEvents CloseLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PictureBox_log0 As PictureBox
    Friend WithEvents LinkLabel_SimpleLog As LinkLabel
    Friend WithEvents ImportLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromATLoggeratlToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents From11dxnetCSVExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateNewLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents FromWSJTCBwsjtcblogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label_stats As Label
    Friend WithEvents BackupsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button_Save As Button
    Friend WithEvents Button_Open As Button
    Friend WithEvents Button_Filter As Button
    Friend WithEvents Button_close As Button
    Friend WithEvents Button_reload As Button
    Friend WithEvents Button_exit As Button
    Friend WithEvents FromWSJTCBForceUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveFilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SavedFiltersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteFiltersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckBox_add_QSOs As CheckBox
    Friend WithEvents StatisticsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromYaLogCSVExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents Label_QSO_Details_QRZ As Label
    Friend WithEvents PictureBox_Flag As PictureBox
    Friend WithEvents Label_QSO_Details_DIV As Label
    Friend WithEvents Label_QSO_Details_Date_Time As Label
    Friend WithEvents Label_QSO_Details_QRG_Mode As Label
    Friend WithEvents Label_QSO_Details_Notes As TextBox
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents ExportLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommaseparatedValuesCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator

    Private lblLoading As Label
    Private ToolStripMenuItem_CustomColumns As ToolStripMenuItem
    Private ToolStripMenuItem_CreateCustomColumn As ToolStripMenuItem
    Private ToolStripMenuItem_DeleteCustomColumn As ToolStripMenuItem
End Class
