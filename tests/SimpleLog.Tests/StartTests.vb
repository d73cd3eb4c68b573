''' <summary>
''' The start, the reference data, the settings and the About window.
''' </summary>
<Collection("Programa")>
Public Class StartTests

    <Fact>
    Public Sub Start_LoadsDataFilesMenusAndSettingsThatSurviveARestart()
        Dim principal = Iniciar()
        Try
            ' Menu captions are checked in order, with the ampersand marking each WinForms access
            ' key, and this order puts About last, which the About test relies on.
            Assert.Equal({"&File", "F&ilter", "&Settings", "A&wards", "QSL Management", "About"}, principal.Menu_General.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
            Assert.Equal("Catalonia", BuscarDivisionPorNumero(714).DivisionName)
            Assert.Equal("AS", BuscarDivisionPorNumero(302).Continent)
            ' The IOTA lookup is expected to match the lowercase code "af-014".
            Assert.Equal("Madeira", BuscarIOTAPorCodigo("af-014").IOTA_NAME)

            ' Settings > General: ticking backups with no folder warns, unticking does not...
            Dim ajustes = Global.SimpleLog.My.MyProject.Forms.Form_SimpleLog_Config
            ajustes.Show()
            Responder(Boton(DialogResult.OK))
            ajustes.CheckBox_Backup.Checked = True
            Assert.Equal({"Backup Folder Required"}, Vistos)
            ajustes.CheckBox_Backup.Checked = False
            ' With a folder filled in, ticking backups again must not bring up a second warning.
            ajustes.TextBox_backup_folder.Text = CarpetaTemporal()
            ajustes.CheckBox_Backup.Checked = True
            ' ...and a changed call sign and the backups are saved...
            ajustes.TextBox_YourCall.Text = "14AT101"
            ajustes.TextBox_QRG.Text = "27555"
            ajustes.Button_Save_and_Close.PerformClick()
            ' The main window is closed mid-test so that Arrancar starts it again and the settings
            ' are read back after a restart.
            Cerrar(principal)

            ' ...and shown again after a restart, with no warning.
            principal = Arrancar()
            Assert.Equal("14AT101", AppSettings.MyCall)
            ajustes = Global.SimpleLog.My.MyProject.Forms.Form_SimpleLog_Config
            ajustes.Show()
            Assert.Equal("14AT101", ajustes.TextBox_YourCall.Text)
            Assert.True(ajustes.CheckBox_Backup.Checked)
            ajustes.Close()
            ComprobarRespondido()
        Finally
            ' Finally closes the main window even when an assertion fails.
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub AboutMenu_OpensTheAboutWindow()
        Dim principal = Iniciar()
        Try
            Responder(Sub(f) f.Close())
            principal.Menu_General.Items.Cast(Of ToolStripItem)().Last().PerformClick()
            Assert.Equal({"About SimpleLog"}, Vistos)
            ComprobarRespondido()
        Finally
            Cerrar(principal)
        End Try
    End Sub

    <Fact>
    Public Sub DivisionFromCall_TakesTheLeadingDigits()
        ' Only the leading digits count, so "30ZZ999" gives 30, "714CT01" gives 714, and a call
        ' with none gives 0.
        Assert.Equal(30, GetDivisionFromQRZ("30ZZ999"))
        Assert.Equal(714, GetDivisionFromQRZ("714CT01"))
        Assert.Equal(0, GetDivisionFromQRZ("ZZ999"))
        ' An unknown IOTA code yields Nothing, not an error.
        Assert.Null(BuscarIOTAPorCodigo("XX-999"))
    End Sub

End Class
