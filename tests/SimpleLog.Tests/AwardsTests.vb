''' <summary>
''' The Awards window's division and IOTA statistics from the open log.
''' </summary>
<Collection("Programa")>
Public Class AwardsTests
    Implements IDisposable

    Private ReadOnly principal As MainForm = Iniciar()
    Private premios As Form_Stats_Awards

    Public Sub New()
        ' The log has four QSOs: one PAPER QSL confirmed with an RX date, one EQSL pending, one
        ' with VALID=NO, and one with an empty DIV that still carries an IOTA reference.
        AbrirCSVEnGrid(principal.DataGridLog, CrearLog("Awards",
            "DATE-TIME=2024/05/01 10:00|QRZ=714CT01|DIV=714|VALID=YES|QSL STATUS=CONFIRMED|QSL RX DATE=2024/06/01|QSL TYPE=PAPER|IOTA=EU-004",
            "DATE-TIME=2024/05/02 10:00|QRZ=13AT01|DIV=13|VALID=YES|QSL STATUS=PENDING|QSL TYPE=EQSL|IOTA=EU-005",
            "DATE-TIME=2024/05/03 10:00|QRZ=302RA1|DIV=302|VALID=NO|QSL STATUS=CONFIRMED|QSL TYPE=PAPER",
            "DATE-TIME=2024/05/04 10:00|QRZ=2US01|DIV=|VALID=YES|QSL STATUS=CONFIRMED|QSL TYPE=EQSL|IOTA=OC-001"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(principal)
    End Sub

    ''' <summary>
    ''' Index 0 selects divisions and index 1 selects IOTA, as the tests use them. Single throws if
    ''' the menu opened no awards window or more than one.
    ''' </summary>
    Private Sub AbrirPremio(indice As Integer)
        principal.StatisticsToolStripMenuItem.PerformClick()
        premios = Application.OpenForms.OfType(Of Form_Stats_Awards)().Single()
        premios.ComboBox_award.SelectedIndex = indice
    End Sub

    ''' <summary>
    ''' The summary's row for the metric, as "column=value" pairs.
    ''' </summary>
    Private Function Resumen(metrica As String) As String
        ' The first column holds the metric name and is skipped, so a row reads like "AS=1 EU=5
        ' NA=1 TOTAL=7". Single throws if the metric is missing or repeated.
        Dim dt = CType(premios.DataGrid_Award_Summary.DataSource, DataTable)
        Dim fila = dt.Rows.Cast(Of DataRow)().Single(Function(r) CStr(r("Metric")) = metrica)
        Return String.Join(" ", dt.Columns.Cast(Of DataColumn)().Skip(1).Select(Function(c) c.ColumnName & "=" & CStr(fila(c))))
    End Function

    Private Function Detalle() As DataView
        ' This returns the DefaultView so that a quick-search row filter shows in Count.
        Return CType(premios.DataGrid_Award_Details.DataSource, DataTable).DefaultView
    End Function

    <Fact>
    Public Sub Divisions_SummaryAndDetailCountTheValidQSOsAndASecondClickKeepsOneWindow()
        AbrirPremio(0)
        ' The rows derive from each other. For EU, NO Worked is 5−2=3, Worked+NO Confirmed is
        ' 2−1=1, and % Worked is 2/5=40.0 %. For TOTAL, % Worked is 3/7=42.9 %.
        Assert.Equal("AS=1 EU=5 NA=1 TOTAL=7", Resumen("Total"))
        Assert.Equal("AS=0 EU=2 NA=1 TOTAL=3", Resumen("Worked"))
        Assert.Equal("AS=0 EU=1 NA=1 TOTAL=2", Resumen("Confirmed"))
        Assert.Equal("AS=0 EU=1 NA=0 TOTAL=1", Resumen("Worked+NO Confirmed"))
        Assert.Equal("AS=1 EU=3 NA=0 TOTAL=4", Resumen("NO Worked"))
        Assert.Equal("AS=0.0 % EU=40.0 % NA=100.0 % TOTAL=42.9 %", Resumen("% Worked"))
        ' The detail for division 714 takes its dates from the QSO's DATE-TIME and QSL RX DATE
        ' fields.
        Dim catalonia = Detalle().Cast(Of DataRowView)().Single(Function(v) CInt(v("Div")) = 714)
        Assert.Equal({"YES", "2024/05/01", "714CT01", "YES", "2024/06/01"}, {"WKD", "WKD date", "WKD QRZ", "CNF", "CNF date"}.Select(Function(c) CStr(catalonia(c))).ToArray())

        ' A second click must reuse the open window rather than add another.
        principal.StatisticsToolStripMenuItem.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_Stats_Awards)())
    End Sub

    <Fact>
    Public Sub Awards_OpensNothingWithoutALog()
        CerrarLog(principal, principal.DataGridLog, False)
        principal.StatisticsToolStripMenuItem.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of Form_Stats_Awards)())
    End Sub

    <Fact>
    Public Sub IOTA_CountsTheReferencesWorkedAndConfirmed()
        AbrirPremio(1)
        ' The QSO with an empty DIV still counts as OC worked through IOTA=OC-001. EU-004 is
        ' confirmed and EU-005 is pending, which gives EU Confirmed=1.
        Assert.Equal("AF=2 EU=4 OC=1 TOTAL=7", Resumen("Total"))
        Assert.Equal("AF=0 EU=2 OC=1 TOTAL=3", Resumen("Worked"))
        Assert.Equal("AF=0 EU=1 OC=1 TOTAL=2", Resumen("Confirmed"))
    End Sub

    <Fact>
    Public Sub QSLTypeAndQuickSearch_NarrowWhatCountsAndWhatTheDetailShows()
        AbrirPremio(0)
        ' Mono raises the combo's event outside the call, where the default MainForm is another
        ' instance; the handler is called here as Windows calls it.
        premios.ComboBox_QSL_Type.Text = "Paper QSLs"
        Disparar(premios, "ComboBox_QSL_Type_SelectedIndexChanged", premios.ComboBox_QSL_Type, EventArgs.Empty)
        ' Of the two PAPER QSOs, only one counts as worked.
        Assert.Equal("AS=0 EU=1 NA=0 TOTAL=1", Resumen("Worked"))

        premios.TextBox_quick_search.Text = "Catalonia"
        ' The detail narrows as soon as the text is set, with no key pressed. Escape brings back
        ' all seven division rows.
        Assert.Equal(1, Detalle().Count)
        Disparar(premios, "TextBox_quick_search_KeyDown", premios.TextBox_quick_search, New KeyEventArgs(Keys.Escape))
        Assert.Equal(7, Detalle().Count)

        premios.TextBox_quick_search.Text = "Germany"
        ' Reload resets the QSL type and drops the search, even with "Germany" still in the box.
        premios.Button_reload.PerformClick()
        Assert.Equal("All QSLs", premios.ComboBox_QSL_Type.Text)
        Assert.Equal(7, Detalle().Count)
    End Sub

    <Fact>
    Public Sub DoubleClicks_FilterTheDetailFromTheSummaryAndTheMainLogFromTheDetail()
        AbrirPremio(0)
        Dim gridResumen = premios.DataGrid_Award_Summary
        ' Row 1 is taken as the Worked row, so the detail keeps only the two EU divisions worked.
        Disparar(premios, "DataGrid_Award_Summary_CellDoubleClick", gridResumen, New DataGridViewCellEventArgs(gridResumen.Columns("EU").Index, 1))
        Assert.Equal({714, 13}, Detalle().Cast(Of DataRowView)().Select(Function(v) CInt(v("Div"))).OrderByDescending(Function(d) d).ToArray())

        Dim gridDetalle = premios.DataGrid_Award_Details
        ' The grid row is looked up by its Div cell because the detail's row order is not assumed.
        Dim fila = gridDetalle.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("Div").Value) = 13).Index
        Disparar(premios, "DataGrid_Award_Details_CellDoubleClick", gridDetalle, New DataGridViewCellEventArgs(gridDetalle.Columns("Div").Index, fila))
        ' Double-clicking a detail row filters the main log to that division's QSO and updates the
        ' status count.
        Assert.Equal({"13AT01"}, Tabla(principal).DefaultView.Cast(Of DataRowView)().Select(Function(v) CStr(v("QRZ"))).ToArray())
        Assert.Equal("1 QSOs loaded", principal.Status_text.Text)
    End Sub

End Class
