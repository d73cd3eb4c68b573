''' <summary>
''' Plain settings container covering station identity, QSO defaults, WSJT import options, backup
''' options and startup flags; every string property starts empty rather than Nothing.
''' </summary>
Public Class UserSettings

    Public Property MyCall As String = ""
    Public Property DefaultQRG As String = ""
    Public Property DefaultMode As String = ""
    Public Property RSTx As String = ""
    Public Property RSRx As String = ""
    Public Property QSL As String = ""
    Public Property QSLType As String = ""
    Public Property MyQTH As String = ""
    Public Property MyGrid As String = ""
    Public Property DefaultLogToOpen As String = ""
    Public Property DefaultQSLsFolder As String = ""

    Public Property WSJTPath As String = ""
    ''' <summary>
    ''' Off by default, as are backups, quick logging and adding QSOs at startup.
    ''' </summary>
    Public Property WSJTAutoImportOnStartup As Boolean = False
    Public Property WSJTLastFileSize As Long = 0
    Public Property WSJTLastQSODateTime As String = ""

    Public Property EnableBackups As Boolean = False
    ''' <summary>
    ''' Defaults to ten; nothing in this class limits the value.
    ''' </summary>
    Public Property MaxBackups As Integer = 10
    Public Property BackupFolder As String = ""

    Public Property QuickLog As Boolean = False
    Public Property Add_QSOs_enabled_startup As Boolean = False

End Class
