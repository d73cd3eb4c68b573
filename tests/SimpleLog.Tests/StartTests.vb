''' <summary>
''' Issue 2: the start, the reference data, the settings and the About window.
''' </summary>
<Collection("Programa")>
Public Class StartTests

    <Fact>
    Public Sub Start_LoadsDataFilesMenusAndSettingsThatSurviveARestart()
        Dim principal = Iniciar()
        Try
            Assert.Equal({"&File", "F&ilter", "&Settings", "A&wards", "QSL Management", "About"}, principal.Menu_General.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
            Assert.Equal("Catalonia", BuscarDivisionPorNumero(714).DivisionName)
            Assert.Equal("AS", BuscarDivisionPorNumero(302).Continent)
            Assert.Equal("Madeira", BuscarIOTAPorCodigo("af-014").IOTA_NAME)

            ' Settings > General: a changed call sign is saved...
            Dim ajustes = Global.SimpleLog.My.MyProject.Forms.Form_SimpleLog_Config
            ajustes.Show()
            ajustes.TextBox_YourCall.Text = "14AT101"
            ajustes.TextBox_QRG.Text = "27555"
            ajustes.Button_Save_and_Close.PerformClick()
            Cerrar(principal)

            ' ...and shown again after a restart.
            principal = Arrancar()
            Assert.Equal("14AT101", AppSettings.MyCall)
            ajustes = Global.SimpleLog.My.MyProject.Forms.Form_SimpleLog_Config
            ajustes.Show()
            Assert.Equal("14AT101", ajustes.TextBox_YourCall.Text)
            ajustes.Close()
            ComprobarRespondido()
        Finally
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
        Assert.Equal(30, GetDivisionFromQRZ("30ZZ999"))
        Assert.Equal(714, GetDivisionFromQRZ("714CT01"))
        Assert.Equal(0, GetDivisionFromQRZ("ZZ999"))
        Assert.Null(BuscarIOTAPorCodigo("XX-999"))
    End Sub

End Class
