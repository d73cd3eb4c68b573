Imports System.IO

''' <summary>
''' WSJT-CB, ATLogger, 11dx.net and yaLog QSOs join the open log.
''' </summary>
<Collection("Programa")>
Public Class ImportTests
    Implements IDisposable

    Private principal As MainForm
    ''' <summary>
    ''' A one-QSO log in its own temporary folder, opened at start through DefaultLogToOpen in
    ''' Iniciar, so imported QSOs begin at row 1 and the existing 13AT01 stays at row 0.
    ''' </summary>
    Private ReadOnly rutaLog As String = CrearLog("Imports", "DATE-TIME=2024/04/01 09:00|QRZ=13AT01|DIV=13|VALID=YES")
    Private ReadOnly wsjt As String = Path.Combine(CarpetaTemporal(), "wsjtcb.log")

    Public Sub New()
        ' The two QSOs differ on purpose: the first has notes and name and a lower-case call
        ' ("714xy1", expected back as "714XY1"), the second stops after the reports; 27.555000 is
        ' expected as QRG "27555" and "2024-05-01,10:00:00" as "2024/05/01 10:00".
        File.WriteAllLines(wsjt, {
            "2024-05-01,10:00:00,2024-05-01,10:01:00,714xy1,JN11,27.555000,FT8,-10,-12,4,nice signal,Pere",
            "2024-05-02,11:30:00,2024-05-02,11:31:00,999ZZ1,JN12,27.565000,FT8,-05,-07"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(principal)
    End Sub

    ''' <summary>
    ''' The fixed settings are applied before the test's own, so a test can override them; MyCall
    ''' and QSL = "YES" are what the imported rows show as MY CALL, VALID and QSL STATUS "TO SEND".
    ''' </summary>
    Private Function Iniciar(Optional ajustes As Action(Of UserSettings) = Nothing) As MainForm
        principal = Programa.Iniciar(Sub(a)
                                         a.DefaultLogToOpen = rutaLog
                                         a.MyCall = "30ZZ999"
                                         a.QSL = "YES"
                                         If ajustes IsNot Nothing Then ajustes(a)
                                     End Sub)
        Return principal
    End Function

    Private Function Llamadas() As String()
        ' QRZ of every row in table order, so an assertion checks both which QSOs are present and
        ' their order.
        Return Tabla(principal).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("QRZ"))).ToArray()
    End Function

    <Fact>
    Public Sub WSJT_ManualImportAddsEveryQSOOfTheFile()
        Iniciar()
        ' The file answer is queued before the click, because the dialog is modal and only the
        ' timer in Programa can answer it.
        Responder(Archivo(wsjt))
        principal.FromWSJTCBwsjtcblogToolStripMenuItem.PerformClick()
        Assert.Equal({"13AT01", "714XY1", "999ZZ1"}, Llamadas())
        Dim fila = Tabla(principal).Rows(1)
        Dim esperado As New Dictionary(Of String, String) From {
            {"DATE-TIME", "2024/05/01 10:00"}, {"QRG", "27555"}, {"MODE", "FT8"}, {"RStx", "-10"}, {"RSrx", "-12"},
            {"NOTES", "nice signal"}, {"NAME", "Pere"}, {"DIV", "714"}, {"DIVISION", "Catalonia"}, {"CONT", "EU"},
            {"MY CALL", "30ZZ999"}, {"VALID", "YES"}, {"QSL STATUS", "TO SEND"}}
        ' The expected dictionary is rebuilt from the row with the same keys, so a failure reports
        ' every differing column at once.
        Assert.Equal(esperado, esperado.ToDictionary(Function(p) p.Key, Function(p) CStr(fila(p.Key))))
        ' 999ZZ1 matches no division, so the import writes "UNKNOW" rather than leaving the cell
        ' empty.
        Assert.Equal("UNKNOW", Tabla(principal).Rows(2)("DIVISION"))
        Assert.Equal("2 QSOs imported from WSJT-CB", principal.Status_text.Text)
        ' Reloading from disk proves the mark was saved, not only set in memory; it is the start
        ' time of the last line of the file.
        CargarUserSettings()
        Assert.Equal("2024-05-02 11:30:00", AppSettings.WSJTLastQSODateTime)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub WSJTSelect_YesImportsAllAndKeepsTheFile_NoOnlyRemembersWhereItEnds()
        Iniciar()
        Dim ajustes = Global.SimpleLog.My.MyProject.Forms.Form_SimpleLog_Config
        ajustes.Show()
        ajustes.TextBox_QRG.Text = "27555"
        ' One answer per dialog, in the order they appear: OK on the first message, the file path,
        ' then Yes to import every QSO of the file.
        Responder(Boton(DialogResult.OK), Archivo(wsjt), Boton(DialogResult.Yes))
        ajustes.Button_Select_WSJT_CB_Folder.PerformClick()
        Assert.Equal(wsjt, AppSettings.WSJTPath)
        ' The existing QSO plus both lines of the file.
        Assert.Equal(3, Tabla(principal).Rows.Count)

        ' Reloading the unsaved log drops the two imported rows, and clearing the mark shows that
        ' the No branch sets it again.
        AbrirCSVEnGrid(principal.DataGridLog, rutaLog)
        AppSettings.WSJTLastQSODateTime = ""
        ' With No nothing is imported, but the mark still moves to the file's last QSO; the final
        ' OK answers the message that follows.
        Responder(Boton(DialogResult.OK), Archivo(wsjt), Boton(DialogResult.No), Boton(DialogResult.OK))
        ajustes.Button_Select_WSJT_CB_Folder.PerformClick()
        Assert.Equal(1, Tabla(principal).Rows.Count)
        CargarUserSettings()
        Assert.Equal(wsjt, AppSettings.WSJTPath)
        Assert.Equal("2024-05-02 11:30:00", AppSettings.WSJTLastQSODateTime)
        ajustes.Close()
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub WSJT_StartAndForceUpdateImportOnlyTheQSOsAddedSinceTheLastImport()
        ' The mark equals the first QSO's time, so only 999ZZ1 lies after it.
        Dim marca As Action(Of UserSettings) = Sub(a)
                                                   a.WSJTPath = wsjt
                                                   a.WSJTLastQSODateTime = "2024-05-01 10:00:00"
                                               End Sub
        Iniciar(marca)
        ' Without WSJTAutoImportOnStartup the start imports nothing, though path and mark are set.
        Assert.Equal(1, Tabla(principal).Rows.Count)
        ' Iniciar clears the program folder and shows a new main window, so the first one is
        ' closed before starting again.
        Cerrar(principal)

        Iniciar(Sub(a)
                    marca(a)
                    a.WSJTAutoImportOnStartup = True
                End Sub)
        ' 714XY1, whose time equals the mark, is left out: only QSOs strictly after the mark are
        ' taken.
        Assert.Equal({"13AT01", "999ZZ1"}, Llamadas())

        principal.FromWSJTCBForceUpdateToolStripMenuItem.PerformClick()
        ' A forced update with nothing newer than the mark adds no row.
        Assert.Equal(2, Tabla(principal).Rows.Count)
        File.AppendAllLines(wsjt, {"2024-05-03,08:00:00,2024-05-03,08:01:00,302RA1,NO01,27.555,FT8,-01,-02"})
        principal.FromWSJTCBForceUpdateToolStripMenuItem.PerformClick()
        Assert.Equal({"13AT01", "999ZZ1", "302RA1"}, Llamadas())

        ' With the file gone the update shows one message titled "WSJT-CB", answered with OK, and
        ' no other dialog.
        File.Delete(wsjt)
        Responder(Boton(DialogResult.OK))
        principal.FromWSJTCBForceUpdateToolStripMenuItem.PerformClick()
        Assert.Equal({"WSJT-CB"}, Vistos)
        ComprobarRespondido()
    End Sub

    ''' <summary>
    ''' The three formats differ in separator (semicolon, comma with a quoted call, tab) and date
    ''' style, yet each must give the same row.
    ''' </summary>
    <Theory>
    <InlineData("ATLogger", "Call;Date;Time;Freq;Mode;Name", "14AT22;2024-06-01;18:05;27.555;SSB;Ana")>
    <InlineData("11dx.net", "QRZ,DATE,TIME,QRG,MODE,NAME", """14AT22"",2024-06-01,18:05,27.555,SSB,Ana")>
    <InlineData("yaLog", "CALLSIGN" & vbTab & "DATE" & vbTab & "TIME" & vbTab & "FREQUENCY" & vbTab & "MODE" & vbTab & "NAME", "14AT22" & vbTab & "2024/06/01" & vbTab & "18:05" & vbTab & "27.555" & vbTab & "SSB" & vbTab & "Ana")>
    Public Sub OtherLoggers_AppendTheQSOsOfTheirFile(origen As String, cabecera As String, linea As String)
        Iniciar()
        Dim ruta = Path.Combine(CarpetaTemporal(), "export.txt")
        File.WriteAllLines(ruta, {cabecera, linea})
        ' The import submenu item is found by its text, which holds the logger's name.
        Dim menu = principal.ImportLogToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.Contains(origen))
        Responder(Archivo(ruta))
        menu.PerformClick()
        Dim fila = Tabla(principal).Rows(1)
        ' DIV "14" comes from the call's prefix; unlike the WSJT-CB import, QRG is kept as
        ' written, and VALID and MY CALL come from the settings.
        Assert.Equal({"14AT22", "2024/06/01 18:05", "27.555", "SSB", "Ana", "14", "YES", "30ZZ999"},
                     {"QRZ", "DATE-TIME", "QRG", "MODE", "NAME", "DIV", "VALID", "MY CALL"}.Select(Function(c) CStr(fila(c))).ToArray())
        Assert.Equal("1 QSOs imported from " & origen, principal.Status_text.Text)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub Import_WithNoLogOpenSaysSoAndChangesNothing()
        ' The module's Iniciar with no settings, so no log is open.
        principal = Programa.Iniciar()
        Responder(Boton(DialogResult.OK))
        ImportarWSJT(principal.DataGridLog, wsjt, WSJTImportMode.Manual)
        ImportarWSJT(principal.DataGridLog, wsjt, WSJTImportMode.Startup)
        ' Only the manual import shows a message, titled "Import"; the startup import stays
        ' silent, or its dialog would appear here too.
        Assert.Equal({"Import"}, Vistos)
        Assert.Null(principal.DataGridLog.DataSource)
        ' No import means no mark is stored.
        Assert.Equal("", AppSettings.WSJTLastQSODateTime)
        ComprobarRespondido()
    End Sub

End Class
