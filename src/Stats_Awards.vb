''' <summary>
''' Builds award statistics for two grids, one pair for divisions and one for IOTA references, from
''' a QSO log DataTable. For each award it builds a detail table with one row per reference, holding
''' worked and confirmed flags and the first date and call for each. It also builds a per-continent
''' summary table of counts and percentages. Each public loader checks its inputs, builds the detail
''' data, derives the summary from that data, binds both tables and then styles the grids, so
''' styling must always follow binding. A log row counts only when VALID is YES and its QSL type
''' passes the shared type filter. Two more public routines narrow the bound detail view by status
''' or by text; each replaces the view's RowFilter and refreshes a record count.
''' </summary>
Module Stats_Awards

    ' Carga estadísticas de divisiones y llena los DataGridViews
    ' VERSION: resumen SIEMPRE calculado desde detalle completo (sin filtrar por checkbox)
    Public Sub CargarEstadisticasDivisiones(dgvSummary As DataGridView, dgvDetails As DataGridView, dtLog As DataTable, filtroQSLType As String)
        ' Detail is built before the summary because the summary counts the detail rows. Each grid
        ' is styled only after its DataSource is set, because styling walks the columns and rows
        ' that the binding creates. A missing grid or log leaves both grids untouched, and any
        ' exception is shown as a warning instead of propagating.
        Try
            ' Validar inputs/var
            If dgvSummary Is Nothing Then
                Exit Sub
            End If

            If dgvDetails Is Nothing Then
                Exit Sub
            End If

            If dtLog Is Nothing Then
                Exit Sub
            End If

            ' Detalle = base completa de divisiones + líneas del log
            Dim dtDetail As DataTable = CrearDetalleDivisiones(dtLog, filtroQSLType)

            ' Mostrar detalle
            dgvDetails.DataSource = dtDetail
            ' Column styles apply to the columns generated from dtDetail, so this call must follow
            ' the DataSource assignment.
            ConfigurarGridDetalle(dgvDetails)

            ' Resumen siempre calculado desde detalle completo
            Dim dtSummary As DataTable = CrearResumenDivisiones(dtDetail)

            ' Mostrar resumen
            dgvSummary.DataSource = dtSummary
            ' The summary grid is styled by its Metric labels, so this depends on the label texts
            ' written by CrearResumenDivisiones.
            ConfigurarGridResumen(dgvSummary)

            ' The count goes to the first open stats form; with none open, the label update is
            ' skipped. The view has no filter yet, so the count is every detail row, including
            ' rows added for divisions found only in the log.
            If Application.OpenForms.OfType(Of Form_Stats_Awards).Any Then
                Dim frm = Application.OpenForms.OfType(Of Form_Stats_Awards).First()
                frm.UpdateToolStripStatusLabel($"{dtDetail.DefaultView.Count} records")
            End If

        Catch ex As Exception
            MessageBox.Show("Cannot load division statistics: " & ex.Message, "Statistics", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Counts, per continent, how many detail rows are worked, confirmed, worked but not confirmed,
    ''' and not worked, then adds a TOTAL column and two percentage rows. Every cell is a String, so
    ''' counts and "x.x %" texts can share one column. A null table, or one lacking Cont, WKD or
    ''' CNF, yields an empty table with no columns. An exception midway returns whatever was built
    ''' so far.
    ''' </summary>
    Private Function CrearResumenDivisiones(dtDetails As DataTable) As DataTable
        ' Created outside the Try so the final Return always has a table to hand back, even after
        ' an exception.
        Dim dtSummary As New DataTable

        Try
            If dtDetails Is Nothing Then
                Return dtSummary
            End If

            If Not dtDetails.Columns.Contains("Cont") Then
                Return dtSummary
            End If

            If Not dtDetails.Columns.Contains("WKD") Then
                Return dtSummary
            End If

            If Not dtDetails.Columns.Contains("CNF") Then
                Return dtSummary
            End If

            ' Continent column names come from the detail rows themselves: trimmed, blank ones
            ' dropped, deduplicated ignoring case, and sorted. The "-" given to unknown divisions
            ' therefore becomes a column of its own.
            Dim continents As List(Of String) = (From r As DataRow In dtDetails.Rows
                                                 Where r.RowState <> DataRowState.Deleted
                                                 Select (If(r("Cont"), "").ToString.Trim)).Where(Function(c) c <> "").Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(Function(c) c).ToList()

            dtSummary.Columns.Add("Metric", GetType(String))

            For Each cont In continents
                dtSummary.Columns.Add(cont, GetType(String))
            Next

            dtSummary.Columns.Add("TOTAL", GetType(String))

            ' The ignore-case comparer matches the ignore-case Distinct above, so a row whose Cont
            ' differs only in case still lands in the counter of the column that was created.
            Dim dic As New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase)

            For Each cont In continents
                ' New Integer(4) gives five counters, indices 0 to 4, one per metric as listed
                ' below.
                dic(cont) = New Integer(4) {}
            Next

            ' dic(...)(0) = total divisiones
            ' dic(...)(1) = worked
            ' dic(...)(2) = confirmed
            ' dic(...)(3) = worked+no confirmed
            ' dic(...)(4) = no worked

            For Each r As DataRow In dtDetails.Rows
                If r.RowState = DataRowState.Deleted Then Continue For

                Dim cont As String = (If(r("Cont"), "")).ToString.Trim
                ' Rows with a blank Cont got no column, so they are skipped and appear neither in
                ' any continent column nor in TOTAL.
                If cont = "" OrElse Not dic.ContainsKey(cont) Then Continue For

                Dim wkd As String = (If(r("WKD"), "")).ToString.Trim.ToUpperInvariant
                Dim cnf As String = (If(r("CNF"), "")).ToString.Trim.ToUpperInvariant

                ' Index 0 counts every row, so for each continent Total = Worked + NO Worked. The
                ' detail builder sets CNF only on rows it has already marked worked, so Worked =
                ' Confirmed + Worked+NO Confirmed. For example, 10 rows with 6 worked and 4
                ' confirmed give 2 worked-not-confirmed and 4 not worked.
                dic(cont)(0) += 1

                If wkd = "YES" Then
                    dic(cont)(1) += 1
                End If

                If cnf = "YES" Then
                    dic(cont)(2) += 1
                End If

                If wkd = "YES" AndAlso cnf <> "YES" Then
                    dic(cont)(3) += 1
                End If

                If wkd <> "YES" Then
                    dic(cont)(4) += 1
                End If
            Next

            ' The seven rows share one schema and are filled column by column in the loop below.
            ' They are added in this order, which stays the display order because the summary grid
            ' disables sorting.
            Dim rowTotal As DataRow = dtSummary.NewRow()
            Dim rowWorked As DataRow = dtSummary.NewRow()
            Dim rowConfirmed As DataRow = dtSummary.NewRow()
            Dim rowWorkedNoConfirmed As DataRow = dtSummary.NewRow()
            Dim rowNoWorked As DataRow = dtSummary.NewRow()
            Dim rowWorkedPercent As DataRow = dtSummary.NewRow()
            Dim rowConfirmedPercent As DataRow = dtSummary.NewRow()

            rowTotal("Metric") = "Total"
            rowWorked("Metric") = "Worked"
            rowConfirmed("Metric") = "Confirmed"
            rowWorkedNoConfirmed("Metric") = "Worked+NO Confirmed"
            rowNoWorked("Metric") = "NO Worked"
            rowWorkedPercent("Metric") = "% Worked"
            rowConfirmedPercent("Metric") = "% Confirmed"

            Dim totalAll As Integer = 0
            Dim totalWorked As Integer = 0
            Dim totalConfirmed As Integer = 0
            Dim totalWorkedNoConfirmed As Integer = 0
            Dim totalNoWorked As Integer = 0

            For Each cont In continents
                Dim total As Integer = dic(cont)(0)
                Dim worked As Integer = dic(cont)(1)
                Dim confirmed As Integer = dic(cont)(2)
                Dim workedNoConfirmed As Integer = dic(cont)(3)
                Dim noWorked As Integer = dic(cont)(4)

                rowTotal(cont) = total.ToString
                rowWorked(cont) = worked.ToString
                rowConfirmed(cont) = confirmed.ToString
                rowWorkedNoConfirmed(cont) = workedNoConfirmed.ToString
                rowNoWorked(cont) = noWorked.ToString

                If total > 0 Then
                    ' Integer / Integer yields a Double in Visual Basic, so 3 worked of 8 gives
                    ' 0.375 * 100 = 37.5, written "37.5 %". The decimal separator follows the
                    ' current culture.
                    rowWorkedPercent(cont) = ((worked / total) * 100).ToString("0.0") & " %"
                    rowConfirmedPercent(cont) = ((confirmed / total) * 100).ToString("0.0") & " %"
                Else
                    ' A continent with no rows shows 0.0 % rather than dividing by zero.
                    rowWorkedPercent(cont) = "0.0 %"
                    rowConfirmedPercent(cont) = "0.0 %"
                End If

                ' TOTAL sums the per-continent counts, so rows skipped for a blank continent are
                ' not part of it.
                totalAll += total
                totalWorked += worked
                totalConfirmed += confirmed
                totalWorkedNoConfirmed += workedNoConfirmed
                totalNoWorked += noWorked
            Next

            rowTotal("TOTAL") = totalAll.ToString
            rowWorked("TOTAL") = totalWorked.ToString
            rowConfirmed("TOTAL") = totalConfirmed.ToString
            rowWorkedNoConfirmed("TOTAL") = totalWorkedNoConfirmed.ToString
            rowNoWorked("TOTAL") = totalNoWorked.ToString

            If totalAll > 0 Then
                ' TOTAL percentages come from the summed counts, not from averaging continent
                ' percentages. Continents at 3 of 8 and 1 of 2 give 4 of 10 = 40.0 %, not the 43.8
                ' % average of 37.5 and 50.0.
                rowWorkedPercent("TOTAL") = ((totalWorked / totalAll) * 100).ToString("0.0") & " %"
                rowConfirmedPercent("TOTAL") = ((totalConfirmed / totalAll) * 100).ToString("0.0") & " %"
            Else
                rowWorkedPercent("TOTAL") = "0.0 %"
                rowConfirmedPercent("TOTAL") = "0.0 %"
            End If

            ' Rows are appended only after every cell has been set.
            dtSummary.Rows.Add(rowTotal)
            dtSummary.Rows.Add(rowWorked)
            dtSummary.Rows.Add(rowConfirmed)
            dtSummary.Rows.Add(rowWorkedNoConfirmed)
            dtSummary.Rows.Add(rowNoWorked)
            dtSummary.Rows.Add(rowWorkedPercent)
            dtSummary.Rows.Add(rowConfirmedPercent)

        Catch
        End Try

        Return dtSummary
    End Function

    ''' <summary>
    ''' Builds one detail row per known division, sorted by number, then walks the log and marks
    ''' each row worked and confirmed from the first qualifying QSO. Divisions that appear in the
    ''' log but not in the index are appended afterwards, so they follow the sorted block. A null
    ''' log returns a table without columns. A log lacking VALID or QRZ returns the base rows with
    ''' every status blank.
    ''' </summary>
    Friend Function CrearDetalleDivisiones(dtLog As DataTable, filtroQSLType As String) As DataTable
        Dim dtDetail As New DataTable

        Try
            If dtLog Is Nothing Then
                Return dtDetail
            End If

            ' The summary, the grid styling, the coloring and the status filters all look these
            ' columns up by name.
            dtDetail.Columns.Add("Div", GetType(Integer))
            dtDetail.Columns.Add("Division", GetType(String))
            dtDetail.Columns.Add("Cont", GetType(String))
            dtDetail.Columns.Add("WKD", GetType(String))
            dtDetail.Columns.Add("WKD date", GetType(String))
            dtDetail.Columns.Add("WKD QRZ", GetType(String))
            dtDetail.Columns.Add("CNF", GetType(String))
            dtDetail.Columns.Add("CNF date", GetType(String))
            dtDetail.Columns.Add("CNF QRZ", GetType(String))

            ' Crear índice de filas por división
            Dim dicRows As New Dictionary(Of Integer, DataRow)

            ' Null entries in the index are dropped, and ordering by number fixes the order of the
            ' base rows.
            Dim divisiones As List(Of Division) = (From d In DivisionStatsIndex.Values
                                                   Where d IsNot Nothing
                                                   Order By d.Div_Number).ToList()

            For Each div In divisiones
                Dim row As DataRow = dtDetail.NewRow()

                row("Div") = div.Div_Number
                row("Division") = If(div.DivisionName, "")
                row("Cont") = If(div.Continent, "")

                ' Status cells start as empty strings rather than DBNull, so later reads and the
                ' "[WKD] = ''" filter see blank text.
                row("WKD") = ""
                row("WKD date") = ""
                row("WKD QRZ") = ""
                row("CNF") = ""
                row("CNF date") = ""
                row("CNF QRZ") = ""

                dtDetail.Rows.Add(row)

                ' If two divisions share a number, both get rows, but only the first is indexed.
                ' Only that first row can then be marked from the log.
                If Not dicRows.ContainsKey(div.Div_Number) Then
                    dicRows.Add(div.Div_Number, row)
                End If
            Next

            ' Localizar columnas del log
            Dim idxDiv As Integer = GetColumnIndex(dtLog, "DIV")
            ' A negative index means a missing column. DIV, DATE-TIME, QSL STATUS, QSL RX DATE and
            ' QSL TYPE are optional, and each use of them is guarded. VALID and QRZ are required
            ' below.
            Dim idxQRZ As Integer = GetColumnIndex(dtLog, "QRZ")
            Dim idxDateTime As Integer = GetColumnIndex(dtLog, "DATE-TIME")
            Dim idxValid As Integer = GetColumnIndex(dtLog, "VALID")
            Dim idxQSLStatus As Integer = GetColumnIndex(dtLog, "QSL STATUS")
            Dim idxQSLRxDate As Integer = GetColumnIndex(dtLog, "QSL RX DATE")
            Dim idxQSLType As Integer = GetColumnIndex(dtLog, "QSL TYPE")

            ' Si falta VALID o QRZ no pintamos nada más
            If idxValid < 0 OrElse idxQRZ < 0 Then
                Return dtDetail
            End If

            ' Recorrer log y marcar Worked / Confirmed por divisiones
            For Each rowLog As DataRow In dtLog.Rows
                ' Deleted rows are skipped because reading the current values of a deleted DataRow
                ' throws.
                If rowLog.RowState = DataRowState.Deleted Then Continue For

                Dim valid As String = GetDataRowString(rowLog, idxValid).Trim.ToUpperInvariant
                ' Only QSOs flagged YES count; the comparison ignores case and surrounding spaces.
                If valid <> "YES" Then Continue For

                Dim qslType As String = ""
                If idxQSLType >= 0 Then
                    ' Without a QSL TYPE column the type is empty. An empty type passes "All QSLs"
                    ' and any unrecognised filter, but fails the paper, eQSL and others choices.
                    qslType = GetDataRowString(rowLog, idxQSLType).Trim
                End If

                If Not CumpleFiltroQSLType(qslType, filtroQSLType) Then Continue For

                ' Upper-casing keeps the call stored in WKD QRZ and CNF QRZ in one consistent
                ' case.
                Dim qrz As String = GetDataRowString(rowLog, idxQRZ).Trim.ToUpperInvariant

                If qrz = "" Then Continue For

                ' Obtener número de división
                Dim divNum As Integer = 0

                If idxDiv >= 0 Then
                    ' A DIV cell that is missing, not numeric, zero or negative leaves divNum at
                    ' or below 0, which triggers the fallback below.
                    Integer.TryParse(GetDataRowString(rowLog, idxDiv), divNum)
                End If

                If divNum <= 0 Then
                    ' The division is derived from the call only when the log gives none. If the
                    ' result is still 0 or less, the QSO is dropped.
                    divNum = GetDivisionFromQRZ(qrz)
                End If

                ' Verificar que sea division válida
                If divNum <= 0 Then Continue For

                ' Si no existe en el índice (division invalida o no es SP)
                If Not dicRows.ContainsKey(divNum) Then
                    ' Crear nueva entrada en el detalle si no existe
                    Dim newRow As DataRow = dtDetail.NewRow()
                    ' The row is created the first time a number is seen, so later QSOs for the
                    ' same number find it in dicRows and add no duplicates.
                    newRow("Div") = divNum

                    Dim divInfo As Division = BuscarDivisionPorNumero(divNum)

                    If divInfo IsNot Nothing Then
                        newRow("Division") = If(divInfo.DivisionName, "")
                        newRow("Cont") = If(divInfo.Continent, "")
                    Else
                        ' When no Division is found for the number, the row is labelled UNKNOW
                        ' with continent "-", and the summary then shows "-" as a column.
                        newRow("Division") = "UNKNOW"
                        newRow("Cont") = "-"
                    End If

                    newRow("WKD") = ""
                    newRow("WKD date") = ""
                    newRow("WKD QRZ") = ""
                    newRow("CNF") = ""
                    newRow("CNF date") = ""
                    newRow("CNF QRZ") = ""

                    dtDetail.Rows.Add(newRow)
                    ' Indexing the new row keeps dicRows in step with dtDetail, so the lookup
                    ' below always finds a row.
                    dicRows.Add(divNum, newRow)
                End If

                Dim rowDetail As DataRow = dicRows(divNum)

                ' Marcar WORKED
                Dim wkd As String = (If(rowDetail("WKD"), "")).ToString.Trim.ToUpperInvariant

                ' Only the first qualifying QSO per division sets the date and the call, so both
                ' follow log row order, not the earliest date.
                If wkd <> "YES" Then
                    rowDetail("WKD") = "YES"
                    ' Without a DATE-TIME column the date stays blank, while WKD still becomes
                    ' YES.
                    If idxDateTime >= 0 Then rowDetail("WKD date") = SoloFecha(GetDataRowString(rowLog, idxDateTime))
                    rowDetail("WKD QRZ") = qrz
                End If

                ' Marcar CONFIRMED
                Dim qslStatus As String = ""

                If idxQSLStatus >= 0 Then
                    qslStatus = GetDataRowString(rowLog, idxQSLStatus).Trim.ToUpperInvariant
                End If

                ' A confirmed QSO has already marked its division worked earlier in this same
                ' iteration, so CNF YES never appears without WKD YES.
                If qslStatus = "CONFIRMED" Then
                    Dim cnf As String = (If(rowDetail("CNF"), "")).ToString.Trim.ToUpperInvariant

                    If cnf <> "YES" Then
                        rowDetail("CNF") = "YES"
                        ' As with worked, the first confirmed QSO in log order fills the date and
                        ' the call. With no QSL RX DATE column, the date stays blank.
                        If idxQSLRxDate >= 0 Then rowDetail("CNF date") = SoloFecha(GetDataRowString(rowLog, idxQSLRxDate))
                        rowDetail("CNF QRZ") = qrz
                    End If
                End If
            Next

        Catch
        End Try

        ' An exception during the log walk returns the rows marked up to that point.
        Return dtDetail
    End Function

    ''' <summary>
    ''' Reduces a date text to yyyy/MM/dd when DateTime.TryParse accepts it under the current
    ''' culture. Otherwise it returns the trimmed text cut to its first 10 characters, so an
    ''' unparsable 16-character value keeps 10 of them. Null or blank input gives "".
    ''' </summary>
    Private Function SoloFecha(valor As String) As String
        Try
            If String.IsNullOrWhiteSpace(valor) Then
                Return ""
            End If

            Dim fecha As DateTime

            If DateTime.TryParse(valor, fecha) Then
                Return fecha.ToString("yyyy/MM/dd")
            End If

            valor = valor.Trim

            If valor.Length >= 10 Then
                Return valor.Substring(0, 10)
            End If

            Return valor

        Catch
            ' Any failure yields a blank date cell rather than stopping the table build.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Styles a summary grid from either summary builder. It reads the bound columns and rows, so
    ''' it must run after DataSource is set.
    ''' </summary>
    Private Sub ConfigurarGridResumen(dgv As DataGridView)
        Try
            dgv.ReadOnly = True
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgv.MultiSelect = False
            ' AllCells sizing lets the continent columns fit their content, since their number
            ' depends on the data.
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            dgv.RowHeadersWidth = 25

            dgv.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            ' Todas las columnas centradas en encabezado y contenido
            For Each col As DataGridViewColumn In dgv.Columns
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            ' Primera columna a la izquierda y fija
            If dgv.Columns.Contains("Metric") Then
                ' Freezing keeps the Metric labels visible when scrolling across many continent
                ' columns. Left alignment sets the labels apart from the centered numbers.
                dgv.Columns("Metric").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgv.Columns("Metric").Frozen = True
            End If

            If dgv.Columns.Contains("TOTAL") Then
                ' The TOTAL column gets the same tint as the percentage rows tinted below.
                dgv.Columns("TOTAL").DefaultCellStyle.BackColor = Color.FromArgb(230, 240, 255)
            End If

            For Each row As DataGridViewRow In dgv.Rows
                If row.IsNewRow Then Continue For

                ' Matching in upper case ties this check to the "% Worked" and "% Confirmed"
                ' labels written by the summary builders; if those labels changed, the tint would
                ' no longer apply.
                Dim metric As String = (If(row.Cells("Metric").Value, "")).ToString.Trim.ToUpperInvariant

                If metric = "% WORKED" OrElse metric = "% CONFIRMED" Then
                    row.DefaultCellStyle.BackColor = Color.FromArgb(230, 240, 255)
                End If
            Next

            For Each col As DataGridViewColumn In dgv.Columns
                ' Sorting is disabled so the metric rows keep the order in which the builders
                ' added them.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            ' AutoSizeRowsMode governs later changes, while AutoResizeRows sizes the rows that
            ' already exist.
            dgv.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both detail tables. Each column is styled only if present, so the division table
    ''' (with Div) and the IOTA table (with IOTA) both pass through without failing on the column
    ''' they lack.
    ''' </summary>
    Private Sub ConfigurarGridDetalle(dgv As DataGridView)
        Try
            dgv.ReadOnly = True
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgv.MultiSelect = False
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            dgv.RowHeadersWidth = 25

            dgv.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            ' Todas las cabeceras centradas
            For Each col As DataGridViewColumn In dgv.Columns
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            ' Columnas de datos centradas
            If dgv.Columns.Contains("Div") Then
                dgv.Columns("Div").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgv.Columns("Div").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgv.Columns("Div").Width = 55
            End If

            If dgv.Columns.Contains("IOTA") Then
                dgv.Columns("IOTA").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgv.Columns("IOTA").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgv.Columns("IOTA").Width = 75
            End If

            If dgv.Columns.Contains("Cont") Then
                dgv.Columns("Cont").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("WKD") Then
                dgv.Columns("WKD").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("CNF") Then
                dgv.Columns("CNF").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("WKD date") Then
                dgv.Columns("WKD date").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("WKD QRZ") Then
                dgv.Columns("WKD QRZ").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("CNF date") Then
                dgv.Columns("CNF date").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            If dgv.Columns.Contains("CNF QRZ") Then
                dgv.Columns("CNF QRZ").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dgv.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tints each detail row by status: light green when worked and confirmed, LemonChiffon when
    ''' only worked, white otherwise. WKD and CNF are checked per row, and a missing column reads as
    ''' blank, so without WKD every row turns white.
    ''' </summary>
    Private Sub ColorearDetalleDivisiones(dgv As DataGridView)
        Try
            For Each row As DataGridViewRow In dgv.Rows
                If row.IsNewRow Then Continue For

                Dim wkd As String = ""
                Dim cnf As String = ""

                If dgv.Columns.Contains("WKD") Then
                    wkd = (If(row.Cells("WKD").Value, "")).ToString.Trim.ToUpperInvariant
                End If

                If dgv.Columns.Contains("CNF") Then
                    cnf = (If(row.Cells("CNF").Value, "")).ToString.Trim.ToUpperInvariant
                End If

                If wkd = "YES" AndAlso cnf = "YES" Then
                    row.DefaultCellStyle.BackColor = Color.FromArgb(220, 255, 220)
                ElseIf wkd = "YES" Then
                    row.DefaultCellStyle.BackColor = Color.LemonChiffon
                Else
                    row.DefaultCellStyle.BackColor = Color.White
                End If
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Seeds one IOTAStats per reference in the IOTAs list, keyed ignoring case by the trimmed
    ''' upper-case reference. The continent is the first two characters of the reference, so
    ''' "EU-005" gets "EU". A reference shorter than two characters gets no continent here.
    ''' </summary>
    Private Function CrearDiccionarioIOTAStats() As Dictionary(Of String, IOTAStats)
        Dim dic As New Dictionary(Of String, IOTAStats)(StringComparer.OrdinalIgnoreCase)

        Try
            For Each item As IOTA In IOTAs
                If item Is Nothing Then Continue For

                Dim iotaRef As String = (If(item.IOTA_REF, "")).Trim.ToUpperInvariant
                If iotaRef = "" Then Continue For

                Dim stats As New IOTAStats
                stats.IOTA_REF = iotaRef
                stats.IOTA_NAME = If(item.IOTA_NAME, "")

                If iotaRef.Length >= 2 Then
                    stats.Continent = iotaRef.Substring(0, 2).ToUpperInvariant
                End If

                ' Indexer assignment lets a repeated reference overwrite the earlier entry, where
                ' Add would throw on the duplicate key.
                dic(iotaRef) = stats
            Next
        Catch
        End Try

        Return dic
    End Function

    ''' <summary>
    ''' Marks dictionary entries as worked or confirmed from the log, changing the IOTAStats objects
    ''' in place, so the summary and detail built next read the same state. References not already
    ''' in the dictionary are ignored, unlike the division pass, which adds rows for them. A log
    ''' without an IOTA column leaves every entry untouched.
    ''' </summary>
    Private Sub ActualizarEstadisticasIOTADesdeDataTable(dt As DataTable, dicIOTA As Dictionary(Of String, IOTAStats), filtroQSLType As String)
        Try
            If dt Is Nothing Then Exit Sub
            If dicIOTA Is Nothing Then Exit Sub

            Dim idxIOTA As Integer = GetColumnIndex(dt, "IOTA")
            Dim idxQRZ As Integer = GetColumnIndex(dt, "QRZ")
            Dim idxDateTime As Integer = GetColumnIndex(dt, "DATE-TIME")
            Dim idxValid As Integer = GetColumnIndex(dt, "VALID")
            Dim idxQSLStatus As Integer = GetColumnIndex(dt, "QSL STATUS")
            Dim idxQSLRxDate As Integer = GetColumnIndex(dt, "QSL RX DATE")
            Dim idxQSLType As Integer = GetColumnIndex(dt, "QSL TYPE")

            If idxIOTA < 0 Then Exit Sub

            For Each r As DataRow In dt.Rows
                If r.RowState = DataRowState.Deleted Then Continue For

                ' The same admission rules as the division pass apply: a row counts only if VALID
                ' is YES and its QSL type passes the filter.
                Dim valid As String = GetDataRowString(r, idxValid).Trim.ToUpperInvariant
                If valid <> "YES" Then Continue For

                Dim qslType As String = ""
                If idxQSLType >= 0 Then qslType = GetDataRowString(r, idxQSLType).Trim

                If Not CumpleFiltroQSLType(qslType, filtroQSLType) Then Continue For

                Dim iotaRef As String = GetDataRowString(r, idxIOTA).Trim.ToUpperInvariant
                If iotaRef = "" Then Continue For

                ' References missing from the seeded list are skipped.
                If Not dicIOTA.ContainsKey(iotaRef) Then Continue For

                Dim stats As IOTAStats = dicIOTA(iotaRef)
                Dim qrz As String = GetDataRowString(r, idxQRZ).Trim.ToUpperInvariant

                stats.Worked = "YES"
                ' In Visual Basic a Nothing string equals "", so the first QSO fills the date and
                ' call whether these fields start as Nothing or empty, and later QSOs leave them
                ' alone. The raw DATE-TIME text is stored here and is only reduced by SoloFecha
                ' when the detail table is built.
                If stats.Worked_Date = "" Then stats.Worked_Date = GetDataRowString(r, idxDateTime)
                If stats.Worked_Call = "" Then stats.Worked_Call = qrz

                ' Confirmation is checked per QSO, so any qualifying confirmed QSO confirms the
                ' reference. Worked was set just above, so confirmed entries are always worked as
                ' well.
                If GetDataRowString(r, idxQSLStatus).Trim.ToUpperInvariant = "CONFIRMED" Then
                    stats.Confirmed = "YES"
                    If stats.Confirmed_Date = "" Then stats.Confirmed_Date = GetDataRowString(r, idxQSLRxDate)
                    If stats.Confirmed_Call = "" Then stats.Confirmed_Call = qrz
                End If
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same layout and arithmetic as CrearResumenDivisiones, but counts IOTAStats entries,
    ''' so every seeded reference adds to Total even if it was never worked. A null or empty
    ''' dictionary returns an empty table.
    ''' </summary>
    Private Function CrearResumenIOTA(dicIOTA As Dictionary(Of String, IOTAStats)) As DataTable
        Dim dtSummary As New DataTable

        Try
            If dicIOTA Is Nothing OrElse dicIOTA.Count = 0 Then
                Return dtSummary
            End If

            ' Continents are upper-cased before the default Distinct, so "eu" and "EU" merge
            ' without a special comparer.
            Dim continents As List(Of String) = (From i In dicIOTA.Values
                                                 Where i IsNot Nothing
                                                 Select If(i.Continent, "").Trim.ToUpperInvariant()).Where(Function(c) c <> "").Distinct.OrderBy(Function(c) c).ToList()

            dtSummary.Columns.Add("Metric", GetType(String))

            For Each cont In continents
                dtSummary.Columns.Add(cont, GetType(String))
            Next

            dtSummary.Columns.Add("TOTAL", GetType(String))

            Dim dic As New Dictionary(Of String, Integer())

            For Each cont In continents
                ' The slots are, in order: total, worked, confirmed, worked but not confirmed, and
                ' not worked.
                dic(cont) = {0, 0, 0, 0, 0}
            Next

            For Each stats In dicIOTA.Values
                If stats Is Nothing Then Continue For

                Dim cont As String = If(stats.Continent, "").Trim.ToUpperInvariant
                ' Entries with a blank continent have no column, so they are counted neither in a
                ' column nor in TOTAL.
                If cont = "" OrElse Not dic.ContainsKey(cont) Then Continue For

                Dim wkd As String = If(stats.Worked, "").Trim.ToUpperInvariant
                Dim cnf As String = If(stats.Confirmed, "").Trim.ToUpperInvariant

                dic(cont)(0) += 1

                If wkd = "YES" Then
                    dic(cont)(1) += 1
                End If

                If cnf = "YES" Then
                    dic(cont)(2) += 1
                End If

                If wkd = "YES" AndAlso cnf <> "YES" Then
                    dic(cont)(3) += 1
                End If

                If wkd <> "YES" Then
                    dic(cont)(4) += 1
                End If
            Next

            Dim rowTotal As DataRow = dtSummary.NewRow()
            Dim rowWorked As DataRow = dtSummary.NewRow()
            Dim rowConfirmed As DataRow = dtSummary.NewRow()
            Dim rowWorkedNoConfirmed As DataRow = dtSummary.NewRow()
            Dim rowNoWorked As DataRow = dtSummary.NewRow()
            Dim rowWorkedPercent As DataRow = dtSummary.NewRow()
            Dim rowConfirmedPercent As DataRow = dtSummary.NewRow()

            rowTotal("Metric") = "Total"
            rowWorked("Metric") = "Worked"
            rowConfirmed("Metric") = "Confirmed"
            rowWorkedNoConfirmed("Metric") = "Worked+NO Confirmed"
            rowNoWorked("Metric") = "NO Worked"
            rowWorkedPercent("Metric") = "% Worked"
            rowConfirmedPercent("Metric") = "% Confirmed"

            Dim totalAll As Integer = 0
            Dim totalWorked As Integer = 0
            Dim totalConfirmed As Integer = 0
            Dim totalWorkedNoConfirmed As Integer = 0
            Dim totalNoWorked As Integer = 0

            For Each cont In continents
                Dim total As Integer = dic(cont)(0)
                Dim worked As Integer = dic(cont)(1)
                Dim confirmed As Integer = dic(cont)(2)
                Dim workedNoConfirmed As Integer = dic(cont)(3)
                Dim noWorked As Integer = dic(cont)(4)

                rowTotal(cont) = total.ToString
                rowWorked(cont) = worked.ToString
                rowConfirmed(cont) = confirmed.ToString
                rowWorkedNoConfirmed(cont) = workedNoConfirmed.ToString
                rowNoWorked(cont) = noWorked.ToString

                If total > 0 Then
                    ' For example, 5 worked of 12 gives 41.666..., formatted as "41.7 %".
                    rowWorkedPercent(cont) = ((worked / total) * 100).ToString("0.0") & " %"
                    rowConfirmedPercent(cont) = ((confirmed / total) * 100).ToString("0.0") & " %"
                Else
                    rowWorkedPercent(cont) = "0.0 %"
                    rowConfirmedPercent(cont) = "0.0 %"
                End If

                totalAll += total
                totalWorked += worked
                totalConfirmed += confirmed
                totalWorkedNoConfirmed += workedNoConfirmed
                totalNoWorked += noWorked
            Next

            rowTotal("TOTAL") = totalAll.ToString
            rowWorked("TOTAL") = totalWorked.ToString
            rowConfirmed("TOTAL") = totalConfirmed.ToString
            rowWorkedNoConfirmed("TOTAL") = totalWorkedNoConfirmed.ToString
            rowNoWorked("TOTAL") = totalNoWorked.ToString

            If totalAll > 0 Then
                ' As in the division summary, these percentages come from the summed counts.
                rowWorkedPercent("TOTAL") = ((totalWorked / totalAll) * 100).ToString("0.0") & " %"
                rowConfirmedPercent("TOTAL") = ((totalConfirmed / totalAll) * 100).ToString("0.0") & " %"
            Else
                rowWorkedPercent("TOTAL") = "0.0 %"
                rowConfirmedPercent("TOTAL") = "0.0 %"
            End If

            dtSummary.Rows.Add(rowTotal)
            dtSummary.Rows.Add(rowWorked)
            dtSummary.Rows.Add(rowConfirmed)
            dtSummary.Rows.Add(rowWorkedNoConfirmed)
            dtSummary.Rows.Add(rowNoWorked)
            dtSummary.Rows.Add(rowWorkedPercent)
            dtSummary.Rows.Add(rowConfirmedPercent)

        Catch
        End Try

        Return dtSummary
    End Function

    ''' <summary>
    ''' Entry point for the IOTA award. The dictionary is seeded from the reference list, updated
    ''' from the log in one pass, and then read by both the summary and the detail. The detail is
    ''' colored last because row styles need the bound grid rows. If the list yields no entries,
    ''' both grids are unbound and nothing else runs.
    ''' </summary>
    Public Sub CargarEstadisticasIOTA(dgvSummary As DataGridView, dgvDetails As DataGridView, dtLog As DataTable, filtroQSLType As String)
        Try
            If dgvSummary Is Nothing Then Exit Sub
            If dgvDetails Is Nothing Then Exit Sub
            If dtLog Is Nothing Then Exit Sub

            Dim dicIOTA As Dictionary(Of String, IOTAStats) = CrearDiccionarioIOTAStats()

            If dicIOTA Is Nothing OrElse dicIOTA.Count = 0 Then
                ' Unbinding both grids stops data from an earlier load from staying on screen.
                dgvSummary.DataSource = Nothing
                dgvDetails.DataSource = Nothing
                Exit Sub
            End If

            ' Recorrer el DataTable una sola vez para actualizar el diccionario
            ActualizarEstadisticasIOTADesdeDataTable(dtLog, dicIOTA, filtroQSLType)

            ' Resumen siempre calculado desde detalle completo
            Dim dtSummary As DataTable = CrearResumenIOTA(dicIOTA)
            dgvSummary.DataSource = dtSummary
            ConfigurarGridResumen(dgvSummary)

            ' Detalle IOTA (todas las IOTAs del dicionario)
            Dim dtDetail As DataTable = CrearDetalleIOTA(dicIOTA, filtroQSLType)
            dgvDetails.DataSource = dtDetail
            ConfigurarGridDetalle(dgvDetails)

            If Application.OpenForms.OfType(Of Form_Stats_Awards).Any Then
                Dim frm = Application.OpenForms.OfType(Of Form_Stats_Awards).First()
                ' The new detail view has no filter, so this count is the number of references
                ' listed.
                frm.UpdateToolStripStatusLabel($"{dtDetail.DefaultView.Count} records")
            End If

            ' Unlike the division loader, this one colors the detail rows. It must run after
            ' binding and configuring, because it styles rows that exist only once the grid is
            ' bound.
            ColorearDetalleAward(dgvDetails)

        Catch ex As Exception
            MessageBox.Show("Cannot load IOTA statistics: " & ex.Message, "IOTA Statistics", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same color rules as ColorearDetalleDivisiones, but exits without painting anything
    ''' when WKD or CNF is absent.
    ''' </summary>
    Private Sub ColorearDetalleAward(dgv As DataGridView)
        Try
            If dgv Is Nothing Then Exit Sub
            If Not dgv.Columns.Contains("WKD") Then Exit Sub
            If Not dgv.Columns.Contains("CNF") Then Exit Sub

            For Each row As DataGridViewRow In dgv.Rows
                If row.IsNewRow Then Continue For

                Dim wkd As String = (If(row.Cells("WKD").Value, "")).ToString.Trim.ToUpperInvariant
                Dim cnf As String = (If(row.Cells("CNF").Value, "")).ToString.Trim.ToUpperInvariant

                If wkd = "YES" AndAlso cnf = "YES" Then
                    row.DefaultCellStyle.BackColor = Color.FromArgb(220, 255, 220)
                ElseIf wkd = "YES" Then
                    row.DefaultCellStyle.BackColor = Color.LemonChiffon
                Else
                    row.DefaultCellStyle.BackColor = Color.White
                End If
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Produces one row per reference in the dictionary, worked or not, ordered by reference. Dates
    ''' go through SoloFecha, so the raw DATE-TIME and QSL RX DATE texts display in the same form as
    ''' in the division detail.
    ''' </summary>
    Private Function CrearDetalleIOTA(dicIOTA As Dictionary(Of String, IOTAStats), filtroQSLType As String) As DataTable
        Dim dtDetail As New DataTable

        Try
            If dicIOTA Is Nothing OrElse dicIOTA.Count = 0 Then
                Return dtDetail
            End If

            dtDetail.Columns.Add("IOTA", GetType(String))
            dtDetail.Columns.Add("IOTA Name", GetType(String))
            dtDetail.Columns.Add("Cont", GetType(String))
            dtDetail.Columns.Add("WKD", GetType(String))
            dtDetail.Columns.Add("WKD date", GetType(String))
            dtDetail.Columns.Add("WKD QRZ", GetType(String))
            dtDetail.Columns.Add("CNF", GetType(String))
            dtDetail.Columns.Add("CNF date", GetType(String))
            dtDetail.Columns.Add("CNF QRZ", GetType(String))

            Dim ordered As List(Of IOTAStats) = (From i In dicIOTA.Values
                                                 Where i IsNot Nothing
                                                 Order By i.IOTA_REF).ToList()

            For Each stats In ordered
                Dim row As DataRow = dtDetail.NewRow()

                row("IOTA") = If(stats.IOTA_REF, "")
                row("IOTA Name") = If(stats.IOTA_NAME, "")
                row("Cont") = If(stats.Continent, "")
                row("WKD") = If(stats.Worked, "")
                row("WKD date") = SoloFecha(stats.Worked_Date)
                row("WKD QRZ") = If(stats.Worked_Call, "")
                row("CNF") = If(stats.Confirmed, "")
                row("CNF date") = SoloFecha(stats.Confirmed_Date)
                row("CNF QRZ") = If(stats.Confirmed_Call, "")

                dtDetail.Rows.Add(row)
            Next

        Catch
        End Try

        Return dtDetail
    End Function

    ''' <summary>
    ''' Applies one status choice to the bound table's DefaultView. It replaces any RowFilter set
    ''' earlier, including a text search from FiltrarTextoDetalle. An unrecognised choice keeps the
    ''' current filter, but the count is still refreshed. A grid not bound to a DataTable is left
    ''' alone.
    ''' </summary>
    Public Sub FiltrarDetalleAward(dgv As DataGridView, filtro As String)
        Try
            Dim dt As DataTable = TryCast(dgv.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            Select Case filtro
                Case "All"
                    dt.DefaultView.RowFilter = ""
                Case "Worked"
                    dt.DefaultView.RowFilter = "[WKD] = 'YES'"
                Case "Worked+Confirmed"
                    dt.DefaultView.RowFilter = "[WKD] = 'YES' AND [CNF] = 'YES'"
                Case "Worked+NO Confirmed"
                    ' A NULL CNF makes the <> comparison unknown, so IS NULL is tested separately.
                    ' The empty strings written by the builders also count as not confirmed,
                    ' matching the summary's Worked+NO Confirmed row.
                    dt.DefaultView.RowFilter = "[WKD] = 'YES' AND ([CNF] IS NULL OR [CNF] = '' OR [CNF] <> 'YES')"
                Case "NO Worked"
                    ' This is the complement of the Worked filter, so the Worked and NO Worked
                    ' counts add up to the All count.
                    dt.DefaultView.RowFilter = "[WKD] IS NULL OR [WKD] = '' OR [WKD] <> 'YES'"
            End Select

            If Application.OpenForms.OfType(Of Form_Stats_Awards).Any Then
                Dim frm = Application.OpenForms.OfType(Of Form_Stats_Awards).First()
                frm.UpdateToolStripStatusLabel($"{dt.DefaultView.Count} records")
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Searches the first two columns of the bound table: Div and Division in the division detail,
    ''' IOTA and IOTA Name in the IOTA detail. It replaces any status filter set by
    ''' FiltrarDetalleAward. The count is written to the label passed in, not to the form's label.
    ''' </summary>
    Public Sub FiltrarTextoDetalle(dgv As DataGridView, texto As String, lblStatus As ToolStripStatusLabel)
        Try
            Dim dt As DataTable = TryCast(dgv.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub

            texto = texto.Trim()
            ' The search box's placeholder text counts as no search and clears the filter.
            If texto = "Type here to search..." Then texto = ""
            ' Doubling quotes keeps an apostrophe in the search text from ending the RowFilter
            ' string literal.
            texto = texto.Replace("'", "''")
            ' Wildcard characters are matched literally.
            texto = EscaparComodinesLike(texto)

            If texto = "" Then
                dt.DefaultView.RowFilter = ""
            Else
                ' Filtrar siempre por la primera y segunda columna
                Dim col1 As String = dt.Columns(0).ColumnName
                ' This needs at least two columns. With fewer, the exception ends the call and the
                ' earlier filter stays in place.
                Dim col2 As String = dt.Columns(1).ColumnName

                ' Convert to System.String lets LIKE work on the Integer Div column, so typing
                ' "12" finds division numbers containing 12 as well as names containing it. %text%
                ' matches anywhere in the value.
                dt.DefaultView.RowFilter = $"Convert([{col1}], 'System.String') LIKE '%{texto}%' OR " &
                                           $"Convert([{col2}], 'System.String') LIKE '%{texto}%'"
            End If

            If lblStatus IsNot Nothing Then
                lblStatus.Text = $"{dt.DefaultView.Count} records"
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a log QSL type passes the chosen filter. Both values are compared trimmed
    ''' and upper-cased, so the filter "Paper QSLs" admits a type of "paper".
    ''' </summary>
    Private Function CumpleFiltroQSLType(qslType As String, filtro As String) As Boolean
        qslType = qslType.Trim.ToUpperInvariant()
        filtro = filtro.Trim.ToUpperInvariant()

        Select Case filtro
            Case "ALL QSLS"
                Return True
            Case "PAPER QSLS"
                Return (qslType = "PAPER")
            Case "EQSL"
                Return (qslType = "EQSL")
            Case "OTHERS"
                ' Others means any non-blank type other than PAPER and EQSL. A blank type
                ' therefore matches only All QSLs and unrecognised filters.
                Return (qslType <> "" AndAlso qslType <> "PAPER" AndAlso qslType <> "EQSL")
            Case Else
                ' An unrecognised filter text admits every QSO.
                Return True
        End Select
    End Function

End Module
