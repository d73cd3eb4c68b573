Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' Starts the program's own MainForm as its start does, in the program folder (Application.StartupPath,
''' where the test host lives), and answers the dialogs it shows, one queued answer per dialog. A dialog
''' with no answer queued is cancelled and recorded, so a test fails instead of hanging.
''' </summary>
Public Module Programa

    Public ReadOnly Carpeta As String = Application.StartupPath
    Public ReadOnly Creados As String() = {"Divisions.csv", "IOTA.csv", "QSL_management.txt", "SimpleLog_Settings.xml", "UserFilters.txt", "Flags", "Logs"}
    Private ReadOnly Respuestas As New Queue(Of Action(Of Form))
    Public ReadOnly Inesperados As New List(Of String)
    Public ReadOnly Vistos As New List(Of String)
    Private WithEvents Reloj As Timer

    ''' <summary>
    ''' A fresh program folder with the shipped data files, then the program's start.
    ''' </summary>
    Public Function Iniciar(Optional ajustes As Action(Of UserSettings) = Nothing) As MainForm
        Limpiar()
        For Each nombre In Creados.Take(3)
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, nombre), Path.Combine(Carpeta, nombre), True)
        Next
        If ajustes IsNot Nothing Then
            AppSettings = New UserSettings
            ajustes(AppSettings)
            GuardarUserSettings()
        End If
        Return Arrancar()
    End Function

    ''' <summary>
    ''' The start again, on the files the earlier run left.
    ''' </summary>
    Public Function Arrancar() As MainForm
        If Reloj Is Nothing Then Reloj = New Timer With {.Interval = 50}
        Reloj.Start()
        Dim principal = Global.SimpleLog.My.MyProject.Forms.MainForm
        principal.Show()
        Application.DoEvents()
        Return principal
    End Function

    ''' <summary>
    ''' Closes the window without its unsaved-changes question and clears the program folder.
    ''' </summary>
    Public Sub Cerrar(principal As MainForm)
        OpenLog = ""
        principal.Close()
        Global.SimpleLog.My.MyProject.Forms.MainForm = Nothing
        For Each abierto In Application.OpenForms.Cast(Of Form)().ToList()
            abierto.Dispose()
        Next
    End Sub

    Public Sub Limpiar()
        Respuestas.Clear()
        Inesperados.Clear()
        Vistos.Clear()
        OpenLog = "" : OpenLogPath = "" : CurrentFilter = ""
        For Each nombre In Creados
            Dim ruta = Path.Combine(Carpeta, nombre)
            If File.Exists(ruta) Then File.Delete(ruta)
            If Directory.Exists(ruta) Then Directory.Delete(ruta, True)
        Next
        ' Mono's file dialog reopens the last folder it showed, which may be this one, or else
        ' the desktop folder; a missing one stops it with a message.
        Directory.CreateDirectory(Path.Combine(Carpeta, "Logs"))
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    Public Sub Responder(ParamArray acciones As Action(Of Form)())
        For Each accion In acciones
            Respuestas.Enqueue(accion)
        Next
    End Sub

    Public Sub ComprobarRespondido()
        Assert.Empty(Inesperados)
        Assert.Empty(Respuestas)
    End Sub

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        Dim dialogo = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialogo Is Nothing OrElse Equals(dialogo.Tag, "respondido") Then Exit Sub
        dialogo.Tag = "respondido"
        Vistos.Add(dialogo.Text)
        If Respuestas.Count = 0 Then
            Inesperados.Add(dialogo.Text)
            dialogo.DialogResult = DialogResult.Cancel
        Else
            ' Answered from the message loop, not from the tick, so that a dialog the answer opens
            ' is seen by a later tick.
            Dim accion = Respuestas.Dequeue()
            dialogo.BeginInvoke(Sub() accion(dialogo))
        End If
    End Sub

    ''' <summary>
    ''' A message box answered with the given button.
    ''' </summary>
    Public Function Boton(resultado As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = resultado
    End Function

    ''' <summary>
    ''' An InputBox answered with the text.
    ''' </summary>
    Public Function Texto(valor As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox)().First().Text = valor
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' An open or save file dialog answered with the path.
    ''' </summary>
    Public Function Archivo(ruta As String) As Action(Of Form)
        Return Sub(f)
                   ' Mono's dialog draws thumbnails of a folder's images on a thread that a closing
                   ' dialog waits for; they are let finish first.
                   For i = 1 To 20
                       Application.DoEvents()
                       Threading.Thread.Sleep(25)
                   Next
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Calls one of the form's own event handlers, as the event would.
    ''' </summary>
    Public Sub Disparar(formulario As Form, manejador As String, emisor As Object, e As EventArgs)
        formulario.GetType().GetMethod(manejador, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(formulario, {emisor, e})
    End Sub

    ''' <summary>
    ''' A log in a new temporary folder: the header of a new log, then one line per QSO, each given as
    ''' "COLUMN=value" pairs separated by "|".
    ''' </summary>
    Public Function CrearLog(nombre As String, ParamArray qsos As String()) As String
        Dim cabecera = "DATE-TIME;QRZ;QRG;MODE;RSrx;RStx;NAME;DIV;DIVISION;CONT;F;N;IOTA;IOTA NAME;QSL;QSL STATUS;QSL TYPE;NOTES;QSL FRONT;QSL BACK;MY CALL;MY QTH;GRID;PRGRX;PRGTX;MANAGER;PO BOX;CP;CITY;PROVINCE;COUNTRY (POSTAL);EMAIL;IWI;WAP;WAR;QSL TX DATE;QSL RX DATE;VALID"
        Dim columnas = cabecera.Split(";"c).ToList()
        Dim lineas As New List(Of String) From {cabecera}
        For Each qso In qsos
            Dim valores(columnas.Count - 1) As String
            For Each par In qso.Split("|"c)
                valores(columnas.IndexOf(par.Split("="c)(0))) = par.Split("="c)(1)
            Next
            lineas.Add(String.Join(";", valores))
        Next
        Dim ruta = Path.Combine(CarpetaTemporal(), nombre & ".slf")
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

    Public Function CarpetaTemporal() As String
        Dim ruta = Path.Combine(Path.GetTempPath(), "simplelog-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    Public Function Tabla(principal As MainForm) As DataTable
        Return CType(principal.DataGridLog.DataSource, DataTable)
    End Function

End Module

''' <summary>
''' Every test class shares the program folder; the last one out leaves it as it found it.
''' </summary>
<CollectionDefinition("Programa")>
Public Class ColeccionPrograma
    Implements ICollectionFixture(Of CarpetaLimpia)
End Class

Public Class CarpetaLimpia
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
        IO.Directory.Delete(IO.Path.Combine(Carpeta, "Logs"), True)
    End Sub
End Class
