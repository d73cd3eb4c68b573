Imports System.IO

''' <summary>
''' Open, create, save, backups, save as, export, close and exit, from the main window.
''' </summary>
<Collection("Programa")>
Public Class LogFileTests
    Implements IDisposable

    Private principal As MainForm
    ''' <summary>
    ''' Two valid QSOs in divisions 714 and 13, only the first confirmed, and one marked VALID=NO;
    ''' the comma inside NOTES is there for the CSV export.
    ''' </summary>
    Private ReadOnly rutaLog As String = CrearLog("Test1",
        "DATE-TIME=2024/05/01 10:00|QRZ=714CT01|DIV=714|VALID=YES|QSL=YES|QSL STATUS=CONFIRMED|QSL RX DATE=2024/06/01|NOTES=first, nice",
        "DATE-TIME=2024/05/02 11:00|QRZ=13AT01|DIV=13|VALID=YES|QSL=YES|QSL STATUS=PENDING",
        "DATE-TIME=2024/05/03 12:00|QRZ=1XX01|DIV=1|VALID=NO")

    ''' <summary>
    ''' The file answer is queued before the click that opens the modal dialog.
    ''' </summary>
    Private Sub Abrir()
        Responder(Archivo(rutaLog))
        principal.OpenLogToolStripMenuItem.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(principal)
    End Sub

    <Fact>
    Public Sub OpenLog_LoadsTheGridTitleStatusStatsAndSelectsTheLastRecord()
        principal = Iniciar()
        Abrir()
        Assert.Equal(3, Tabla(principal).Rows.Count)
        Assert.Equal("SimpleLog - Test1", principal.Text)
        Assert.Equal("3 QSOs loaded", principal.Status_text.Text)
        ' 1XX01 is VALID=NO and is not counted as worked; only 714 has QSL STATUS CONFIRMED.
        Assert.Equal("Divisions worked: 2  confirmed: 1  (of 7)", principal.Label_stats.Text)
        ' The last row, index 2, is selected, and the details panel shows its call.
        Assert.Equal(2, principal.DataGridLog.CurrentCell.RowIndex)
        Assert.Equal("1XX01", principal.Label_QSO_Details_QRZ.Text)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub DefaultLog_OpensAtStart()
        principal = Iniciar(Sub(a) a.DefaultLogToOpen = rutaLog)
        ' OpenLog holds the log's name without folder or extension.
        Assert.Equal("Test1", OpenLog)
        Assert.Equal(3, Tabla(principal).Rows.Count)
    End Sub

    <Fact>
    Public Sub CreateNewLog_WritesTheHeaderAndOpensIt()
        principal = Iniciar()
        ' No extension is given; the program adds ".slf", which is the file read below.
        Dim ruta = Path.Combine(CarpetaTemporal(), "Fresh")
        Responder(Archivo(ruta))
        principal.CreateNewLogToolStripMenuItem.PerformClick()
        Assert.StartsWith("DATE-TIME;QRZ;QRG;", File.ReadAllText(ruta & ".slf"))
        Assert.Equal("Fresh", OpenLog)
        ' 38 is the number of columns in the header CrearLog writes for a new log.
        Assert.Equal(38, Tabla(principal).Columns.Count)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub SaveCurrentLog_WritesTheLogAndKeepsTheNewestBackups()
        Dim copias = CarpetaTemporal()
        principal = Iniciar(Sub(a)
                                ' Backups go to a temporary folder and at most two are kept.
                                a.EnableBackups = True
                                a.BackupFolder = copias
                                a.MaxBackups = 2
                            End Sub)
        Abrir()
        ' Backups of a log sit in a subfolder named after it, each file stamped yyyyMMdd_HHmmss,
        ' so sorting names sorts by age.
        Directory.CreateDirectory(Path.Combine(copias, "Test1"))
        File.WriteAllText(Path.Combine(copias, "Test1", "Test1_20200101_000000.slf"), "old")
        File.WriteAllText(Path.Combine(copias, "Test1", "Test1_20210101_000000.slf"), "newer")
        ' An edit to row 1 makes the save, and so the new backup, differ from both older files.
        Tabla(principal).Rows(1)("NAME") = "Hans"

        principal.SaveCurrentLogToolStripMenuItem.PerformClick()

        Dim lineas = File.ReadAllLines(rutaLog)
        Assert.Equal(4, lineas.Length)
        Assert.Contains(";Hans;", lineas(2))
        Dim guardadas = Directory.GetFiles(Path.Combine(copias, "Test1")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        ' Of the 2020, 2021 and new backups, the oldest is deleted to respect MaxBackups = 2.
        Assert.Equal(2, guardadas.Length)
        Assert.Equal("Test1_20210101_000000.slf", guardadas(0))
        ' The new backup sorts last and holds exactly what was just saved.
        Assert.Equal(File.ReadAllText(rutaLog), File.ReadAllText(Path.Combine(copias, "Test1", guardadas(1))))

        ' File > Backups Management lists them newest first and opens the chosen one.
        principal.FileToolStripMenuItem.ShowDropDown()
        principal.FileToolStripMenuItem.HideDropDown()
        ' The first submenu is the one for Test1, and its first item is the newest backup,
        ' guardadas(1).
        Dim menuLog = CType(principal.BackupsToolStripMenuItem.DropDownItems(0), ToolStripMenuItem)
        Assert.Equal("Test1", menuLog.Text)
        Responder(Boton(DialogResult.Yes))
        menuLog.DropDownItems(0).PerformClick()
        ' The backup file itself becomes the open log, and it carries the edit.
        Assert.Equal(Path.Combine(copias, "Test1", guardadas(1)), OpenLogPath)
        Assert.Equal("Hans", Tabla(principal).Rows(1)("NAME"))
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub SaveLogAs_WritesANewFileThatBecomesTheOpenLog()
        principal = Iniciar()
        Abrir()
        Dim ruta = Path.Combine(CarpetaTemporal(), "Copy.slf")
        Responder(Archivo(ruta))
        principal.SaveLogToolStripMenuItem.PerformClick()
        ' The new file has the same lines as the log it was saved from.
        Assert.Equal(File.ReadAllLines(rutaLog), File.ReadAllLines(ruta))
        Assert.Equal("Copy", OpenLog)
        Assert.Equal("SimpleLog - Copy", principal.Text)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub ExportLog_WritesCsvOfTheWholeLogOrOfTheFilteredRecords()
        principal = Iniciar()
        Abrir()
        ' The filter keeps the two VALID=YES rows, 714CT01 and 13AT01.
        FiltrarDataGrid(principal.DataGridLog, "YES", "VALID")
        Dim completo = Path.Combine(CarpetaTemporal(), "all.csv")
        Dim filtrado = Path.Combine(CarpetaTemporal(), "valid.csv")
        ' One file answer for each of the two export clicks, in that order.
        Responder(Archivo(completo), Archivo(filtrado))
        principal.CommaseparatedValuesCSVToolStripMenuItem.PerformClick()
        principal.CommaseparatedValuesCSVExportFilteredRecordsToolStripMenuItem.PerformClick()

        Dim lineas = File.ReadAllLines(completo)
        ' The full export ignores the filter: header plus all three QSOs.
        Assert.Equal(4, lineas.Length)
        Assert.StartsWith("DATE-TIME,QRZ,QRG,", lineas(0))
        ' A value containing a comma is quoted so it stays one field.
        Assert.Contains(",""first, nice"",", lineas(1))
        Assert.Equal({"714CT01", "13AT01"}, File.ReadAllLines(filtrado).Skip(1).Select(Function(l) l.Split(","c)(1)).ToArray())
        ' Exporting leaves the open log as it was.
        Assert.Equal("Test1", OpenLog)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub CloseLog_AsksOnUnsavedChangesAndCancelKeepsTheLog()
        principal = Iniciar()
        Abrir()
        Tabla(principal).Rows(0)("NAME") = "Jordi"
        ' The edit above leaves unsaved changes, so closing asks; Cancel keeps the log and its
        ' grid.
        Responder(Boton(DialogResult.Cancel))
        principal.CloseLogToolStripMenuItem.PerformClick()
        Assert.Equal("Test1", OpenLog)
        Assert.NotNull(principal.DataGridLog.DataSource)

        ' No closes without saving, which is why the edit never reaches the file.
        Responder(Boton(DialogResult.No))
        principal.Button_close.PerformClick()
        Assert.Equal("", OpenLog)
        Assert.Null(principal.DataGridLog.DataSource)
        Assert.Equal("SimpleLog", principal.Text)
        Assert.DoesNotContain("Jordi", File.ReadAllText(rutaLog))
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub Exit_AsksOnUnsavedChangesAndYesSavesBeforeClosing()
        principal = Iniciar()
        Abrir()
        Tabla(principal).Rows(0)("NAME") = "Jordi"
        ' Cancel on the unsaved-changes question stops the exit and the window stays.
        Responder(Boton(DialogResult.Cancel))
        principal.ExitToolStripMenuItem.PerformClick()
        Assert.False(principal.IsDisposed)

        ' Yes saves first, then the window closes and is disposed.
        Responder(Boton(DialogResult.Yes))
        principal.Button_exit.PerformClick()
        Assert.True(principal.IsDisposed)
        Assert.Contains(";Jordi;", File.ReadAllText(rutaLog))
        ComprobarRespondido()
    End Sub

End Class
