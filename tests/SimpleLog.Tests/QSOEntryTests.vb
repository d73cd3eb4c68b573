Imports System.IO

''' <summary>
''' QSO entry, QSL status and QSL card images in the grid.
''' </summary>
<Collection("Programa")>
Public Class QSOEntryTests
    Implements IDisposable

    Private ReadOnly tarjetas As String = CarpetaTemporal()
    ''' <summary>
    ''' Field initializers run in order at construction, so each test gets a fresh program start
    ''' before the log is created and loaded; these settings are the defaults a new QSO takes, and
    ''' Add_QSOs_enabled_startup leaves the grid editable.
    ''' </summary>
    Private ReadOnly principal As MainForm = Iniciar(Sub(a)
                                                         a.MyCall = "30ZZ999" : a.DefaultQRG = "27555" : a.DefaultMode = "USB"
                                                         a.RSTx = "59" : a.RSRx = "57" : a.QSL = "YES" : a.QSLType = "PAPER"
                                                         a.MyQTH = "Barcelona" : a.MyGrid = "JN11" : a.DefaultQSLsFolder = tarjetas
                                                         a.Add_QSOs_enabled_startup = True
                                                     End Sub)
    ''' <summary>
    ''' Row 0 is 714XY1 with NAME Pere and QSL YES; row 1 is 13AT01 with QSL NO and no confirmation.
    ''' </summary>
    Private ReadOnly rutaLog As String = CrearLog("Entry",
        "DATE-TIME=2024/05/01 10:00|QRZ=714XY1|DIV=714|NAME=Pere|QSL=YES|QSL STATUS=TO SEND|VALID=YES",
        "DATE-TIME=2024/05/02 11:00|QRZ=13AT01|DIV=13|QSL=NO|VALID=YES")
    ''' <summary>
    ''' Declared after principal, so the form already exists when this initializer runs.
    ''' </summary>
    Private ReadOnly grid As DataGridView = principal.DataGridLog

    Public Sub New()
        ' The log is loaded straight into the grid, with no file dialog to answer.
        AbrirCSVEnGrid(grid, rutaLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(principal)
    End Sub

    Private Function Celda(fila As Integer, columna As String) As String
        ' Convert.ToString turns an empty cell into "", so comparisons with "" work.
        Return Convert.ToString(grid.Rows(fila).Cells(columna).Value)
    End Function

    ''' <summary>
    ''' Types a value into a cell as a user does: select, edit, type, leave. Returns the row edited:
    ''' Mono's grid may move the edit of the new row one row down.
    ''' </summary>
    Private Function Escribir(fila As Integer, columna As String, valor As String) As Integer
        grid.CurrentCell = grid.Rows(fila).Cells(columna)
        grid.BeginEdit(True)
        grid.EditingControl.Text = valor
        grid.EndEdit()
        ' The caller must use this row, not the one it asked for, in later edits.
        Return grid.CurrentCell.RowIndex
    End Function

    <Fact>
    Public Sub QSOEntry_TheCheckboxMakesTheGridEditableOrReadOnly()
        Assert.True(principal.CheckBox_add_QSOs.Checked)
        Assert.False(grid.ReadOnly)
        Assert.True(grid.AllowUserToAddRows)
        Assert.True(grid.AllowUserToDeleteRows)
        ' Unchecking reverses all three grid settings at once.
        principal.CheckBox_add_QSOs.Checked = False
        Assert.True(grid.ReadOnly)
        Assert.False(grid.AllowUserToAddRows)
        Assert.False(grid.AllowUserToDeleteRows)
    End Sub

    <Fact>
    Public Sub NewQSO_TakesTheDefaultsAndTheCallFillsDivisionAndName()
        ' Row 2 is the new-row line after the two loaded QSOs; NAME Pere is found only in row 0,
        ' the earlier QSO with the same call, and DIV, DIVISION and CONT come from the call.
        Dim fila = Escribir(2, "QRZ", "714XY1")
        Dim esperado As New Dictionary(Of String, String) From {
            {"MY CALL", "30ZZ999"}, {"QRG", "27555"}, {"MODE", "USB"}, {"RStx", "59"}, {"RSrx", "57"}, {"QSL", "YES"},
            {"QSL TYPE", "PAPER"}, {"QSL STATUS", "TO SEND"}, {"MY QTH", "Barcelona"}, {"GRID", "JN11"}, {"VALID", "YES"}, {"DIV", "714"},
            {"DIVISION", "Catalonia"}, {"COUNTRY (POSTAL)", "Catalonia"}, {"CONT", "EU"}, {"NAME", "Pere"}}
        Assert.Equal(esperado, esperado.ToDictionary(Function(p) p.Key, Function(p) Celda(fila, p.Key)))
        ' The date-time of a new QSO is filled in the log's "yyyy/MM/dd HH:mm" form.
        Assert.Matches("^\d{4}/\d{2}/\d{2} \d{2}:\d{2}$", Celda(fila, "DATE-TIME"))

        Escribir(fila, "IOTA", "EU-004")
        Assert.Equal("Balearic Islands", Celda(fila, "IOTA NAME"))
        Escribir(fila, "DIV", "302")
        Assert.Equal("Russia (Asiatic)", Celda(fila, "DIVISION"))
        ' A call with no known division replaces the earlier lookup: "UNKNOW" and "-" for the
        ' continent.
        Escribir(fila, "QRZ", "999AB1")
        Assert.Equal("UNKNOW", Celda(fila, "DIVISION"))
        Assert.Equal("-", Celda(fila, "CONT"))

        ' Leaving the new row commits it to the table before saving.
        grid.CurrentCell = grid.Rows(1).Cells("QRZ")
        principal.SaveCurrentLogToolStripMenuItem.PerformClick()
        ' Columns in file order: QRZ, QRG, MODE, RSrx 57, RStx 59, NAME, then DIV 999 taken from
        ' the new call.
        Assert.Contains(";999AB1;27555;USB;57;59;Pere;999;UNKNOW;-;", File.ReadAllText(rutaLog))
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub QSOEntry_RefusesAnEmptyCallAndMalformedDates()
        ' Two refusals, two messages: the first titled "Validation", the second with no title.
        Responder(Boton(DialogResult.OK), Boton(DialogResult.OK))
        Escribir(0, "QRZ", "")
        ' CancelEdit puts back the old value after a refusal, so row 0 keeps its call.
        grid.CancelEdit()
        Escribir(0, "DATE-TIME", "2024-05-01")
        grid.CancelEdit()
        Assert.Equal({"Validation", ""}, Vistos)
        Assert.Equal("714XY1", Celda(0, "QRZ"))
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub QSLStatus_FollowsQSLAndTheSentAndReceivedDates()
        ' Only a QSL of YES, in any case, gives a status; a received date wins, and a sent date
        ' between 11 and 13 months ago decides PENDING against OVERDUE.
        Assert.Equal("", QSLStatusCalculate("NO", "2024/01/01", "2024/02/01", 714))
        Assert.Equal("CONFIRMED", QSLStatusCalculate("YES", "", "2024/02/01", 714))
        Assert.Equal("TO SEND", QSLStatusCalculate("yes", "", "", 714))
        Assert.Equal("PENDING", QSLStatusCalculate("YES", Date.Today.AddMonths(-11).ToString("yyyy/MM/dd"), "", 714))
        Assert.Equal("OVERDUE", QSLStatusCalculate("YES", Date.Today.AddMonths(-13).ToString("yyyy/MM/dd"), "", 714))
    End Sub

    <Fact>
    Public Sub QSLStatus_FollowsTheDatesAsTheyAreTypedAndTheStatsCountTheConfirmation()
        ' Row 0 already has QSL YES, so each typed date recomputes its status at once.
        Escribir(0, "QSL TX DATE", Date.Today.AddMonths(-13).ToString("yyyy/MM/dd"))
        Assert.Equal("OVERDUE", Celda(0, "QSL STATUS"))
        Escribir(0, "QSL TX DATE", Date.Today.AddMonths(-1).ToString("yyyy/MM/dd"))
        Assert.Equal("PENDING", Celda(0, "QSL STATUS"))
        Escribir(0, "QSL RX DATE", Date.Today.ToString("yyyy/MM/dd"))
        Assert.Equal("CONFIRMED", Celda(0, "QSL STATUS"))

        ' Windows raises RowValidated on leaving the row; Mono's grid does not, so it is raised here.
        Disparar(principal, "DataGridLog_RowValidated", grid, New DataGridViewCellEventArgs(0, 0))
        ' Row 0 is now confirmed by its received date, giving one confirmed division of the two
        ' worked.
        Assert.Equal("Divisions worked: 2  confirmed: 1  (of 7)", principal.Label_stats.Text)
    End Sub

    <Fact>
    Public Sub QSL_DoubleClickSetsQSLAndClickingAnEmptySentDateWritesToday()
        ' Row 1 had QSL NO; the double-click sets YES, and with no dates its status is TO SEND.
        Disparar(principal, "DataGridLog_CellDoubleClick", grid, New DataGridViewCellEventArgs(grid.Columns("QSL").Index, 1))
        Assert.Equal("YES", Celda(1, "QSL"))
        Assert.Equal("TO SEND", Celda(1, "QSL STATUS"))

        Dim hoy = Date.Now.ToString("yyyy/MM/dd")
        ' Clicking an empty sent-date cell writes today without typing.
        Disparar(principal, "DataGridLog_CellClick", grid, New DataGridViewCellEventArgs(grid.Columns("QSL TX DATE").Index, 1))
        Assert.Equal(hoy, Celda(1, "QSL TX DATE"))
        ' Mono validates a cell only after an edit: the date is confirmed by typing it.
        Escribir(1, "QSL TX DATE", hoy)
        Assert.Equal("PENDING", Celda(1, "QSL STATUS"))

        ' A double-click on VALID turns YES into NO.
        Disparar(principal, "DataGridLog_CellDoubleClick", grid, New DataGridViewCellEventArgs(grid.Columns("VALID").Index, 1))
        Assert.Equal("NO", Celda(1, "VALID"))
    End Sub

    <Fact>
    Public Sub DeleteRows_AsksFirstAndTheStatsFollow()
        ' Mono's grid deletes on the Delete key without its events, so they are raised here as
        ' Windows raises them: UserDeletingRow, then, once the row is gone, UserDeletedRow.
        Dim fila = grid.Rows(1)
        Dim pregunta As New DataGridViewRowCancelEventArgs(fila)
        Responder(Boton(DialogResult.No))
        Disparar(principal, "DataGridLog_UserDeletingRow", grid, pregunta)
        ' The No answer cancels the deletion through the event arguments.
        Assert.True(pregunta.Cancel)
        ' Delete was released while the question was shown, so the grid saw no key up; the next
        ' press of Delete starts a new deletion. No row is selected: Mono's grid would delete it
        ' without its events.
        grid.ClearSelection()
        ' OnKeyDown is protected, so it is reached by reflection.
        grid.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New KeyEventArgs(Keys.Delete)})

        pregunta = New DataGridViewRowCancelEventArgs(fila)
        Responder(Boton(DialogResult.Yes))
        Disparar(principal, "DataGridLog_UserDeletingRow", grid, pregunta)
        Assert.False(pregunta.Cancel)
        ' Removing the table row stands in for the grid's own deletion before UserDeletedRow.
        Tabla(principal).Rows(1).Delete()
        Disparar(principal, "DataGridLog_UserDeletedRow", grid, New DataGridViewRowEventArgs(grid.Rows(0)))
        ' Only 714 is left, and its row has no received date, so nothing is confirmed.
        Assert.Equal("Divisions worked: 1  confirmed: 0  (of 7)", principal.Label_stats.Text)
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub QSLCard_FromOutsideIsCopiedUnderANewNameAndFromTheFolderKeptByName()
        ' A card outside the QSL folder; a copy of it named back.png is put inside the folder.
        Dim carta = Path.Combine(CarpetaTemporal(), "scan.png")
        Using imagen As New Bitmap(40, 25)
            imagen.Save(carta, Imaging.ImageFormat.Png)
        End Using
        File.Copy(carta, Path.Combine(tarjetas, "back.png"))

        ' The file, then two Yes answers to the two questions that follow.
        Responder(Archivo(carta), Boton(DialogResult.Yes), Boton(DialogResult.Yes))
        Disparar(principal, "DataGridLog_CellDoubleClick", grid, New DataGridViewCellEventArgs(grid.Columns("QSL FRONT").Index, 0))
        ' The copy is named from call, QSO date and time and the card side.
        Assert.Equal("714XY1_20240501_1000_Front.png", Celda(0, "QSL FRONT"))
        Assert.True(File.Exists(Path.Combine(tarjetas, Celda(0, "QSL FRONT"))))
        ' The picked file is copied, not moved.
        Assert.True(File.Exists(carta))
        Assert.NotNull(principal.QSL_Front_Image.Image)
        ' Attaching a front card writes today as received date, which makes the QSO CONFIRMED.
        Assert.Equal(Date.Now.ToString("yyyy/MM/dd"), Celda(0, "QSL RX DATE"))
        Assert.Equal("CONFIRMED", Celda(0, "QSL STATUS"))

        ' Only the file is answered: a card already in the folder is used by its name, with no
        ' question.
        Responder(Archivo(Path.Combine(tarjetas, "back.png")))
        Disparar(principal, "DataGridLog_CellDoubleClick", grid, New DataGridViewCellEventArgs(grid.Columns("QSL BACK").Index, 0))
        Assert.Equal("back.png", Celda(0, "QSL BACK"))
        Assert.NotNull(principal.QSL_Rear_Image.Image)

        ' A card in a subfolder of the QSL folder is outside it: it is copied in, as from elsewhere.
        Dim subcarpeta = Directory.CreateDirectory(Path.Combine(tarjetas, "old")).FullName
        File.Copy(carta, Path.Combine(subcarpeta, "back.png"))
        Responder(Archivo(Path.Combine(subcarpeta, "back.png")), Boton(DialogResult.Yes))
        Disparar(principal, "DataGridLog_CellDoubleClick", grid, New DataGridViewCellEventArgs(grid.Columns("QSL BACK").Index, 0))
        Assert.Equal("714XY1_20240501_1000_Rear.png", Celda(0, "QSL BACK"))
        Assert.True(File.Exists(Path.Combine(tarjetas, Celda(0, "QSL BACK"))))
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub SelectingARow_FillsTheDetailsPanelWithItsFlag()
        ' Flags live in the program folder, one image per division; only division 13 gets one.
        Directory.CreateDirectory(Path.Combine(Carpeta, "Flags"))
        Using imagen As New Bitmap(30, 20)
            imagen.Save(Path.Combine(Carpeta, "Flags", "13.png"), Imaging.ImageFormat.Png)
        End Using
        grid.CurrentCell = grid.Rows(0).Cells("QRZ")
        ' Row 0 is division 714, which has no flag file, so no image is shown.
        Assert.Null(principal.PictureBox_Flag.Image)
        grid.CurrentCell = grid.Rows(1).Cells("QRZ")
        Assert.Equal("13AT01", principal.Label_QSO_Details_QRZ.Text)
        Assert.Equal("2024/05/02 11:00", principal.Label_QSO_Details_Date_Time.Text)
        Assert.NotNull(principal.PictureBox_Flag.Image)
    End Sub

End Class
