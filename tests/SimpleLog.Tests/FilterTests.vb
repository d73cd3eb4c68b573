Imports System.IO

''' <summary>
''' Filters, saved filters, the QSL Management menu and custom columns.
''' </summary>
<Collection("Programa")>
Public Class FilterTests
    Implements IDisposable

    Private ReadOnly principal As MainForm = Iniciar()
    ''' <summary>
    ''' The path is kept because the saved-filter test reopens it in a new form and the
    ''' custom-column test reads its header line.
    ''' </summary>
    Private ReadOnly rutaLog As String = CrearLog("Filters",
        "QRZ=714CT01|DIV=714|QSL=YES|QSL STATUS=CONFIRMED|QSL RX DATE=2024/06/01|VALID=YES|NAME=Jordi",
        "QRZ=13AT01|DIV=13|QSL=YES|QSL STATUS=PENDING|QSL TX DATE=2024/05/10|VALID=YES",
        "QRZ=13AT02|DIV=13|QSL=YES|QSL STATUS=TO SEND|VALID=NO",
        "QRZ=1XX01|DIV=1|QSL=YES|QSL STATUS=OVERDUE|QSL TX DATE=2020/01/01|VALID=YES|NAME=D'Angelo")

    Public Sub New()
        AbrirCSVEnGrid(principal.DataGridLog, rutaLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(principal)
    End Sub

    ''' <summary>
    ''' This reads the DefaultView, so it lists only rows passing the current RowFilter, in view
    ''' order.
    ''' </summary>
    Private Function Visibles() As String()
        Return Tabla(principal).DefaultView.Cast(Of DataRowView)().Select(Function(v) CStr(v("QRZ"))).ToArray()
    End Function

    <Fact>
    Public Sub AddFilter_EachFilterNarrowsTheOneInForce()
        ' The answers are queued in dialog order, column first and then value. "*AT*" matches
        ' 13AT01 and 13AT02.
        Responder(Texto("QRZ"), Texto("*AT*"))
        principal.FilterToolStripMenuItem1.PerformClick()
        Assert.Equal({"13AT01", "13AT02"}, Visibles())

        Responder(Texto("VALID"), Texto("YES"))
        ' A second filter is ANDed with the one in force, and the status text shows the combined
        ' expression.
        principal.Button_Filter.PerformClick()
        Assert.Equal({"13AT01"}, Visibles())
        Assert.Equal("1 QSOs loaded (Filter: ([QRZ] LIKE '*AT*') AND [VALID] = 'YES')", principal.Status_text.Text)

        ' An empty value filters nothing; an unknown column says so and changes nothing.
        Responder(Texto("QRZ"), Texto(""), Texto("CALLSIGN"), Texto("X"), Boton(DialogResult.OK))
        ' The first click takes QRZ and an empty value. The second takes CALLSIGN, X and the OK on
        ' the message.
        principal.FilterToolStripMenuItem1.PerformClick()
        principal.FilterToolStripMenuItem1.PerformClick()
        Assert.Equal({"13AT01"}, Visibles())
        Assert.Equal("Filter", Vistos.Last())

        ' Reload drops every filter, giving back all four rows.
        principal.ReloadToolStripMenuItem.PerformClick()
        Assert.Equal(4, Visibles().Length)
        Assert.Equal("4 QSOs loaded", principal.Status_text.Text)
        ComprobarRespondido()
    End Sub

    <Theory>
    <InlineData("NAME", "BLANK", "13AT01 13AT02")>
    <InlineData("NAME", "NO BLANK", "714CT01 1XX01")>
    <InlineData("NAME", "D'Angelo", "1XX01")>
    <InlineData("NAME", "NO d'angelo", "714CT01 13AT01 13AT02")>
    <InlineData("QSL STATUS", "NO *SEND*", "714CT01 13AT01 1XX01")>
    <InlineData("NAME", "*[*", "")>
    Public Sub FilterValue_FollowsThePromptSyntax(columna As String, valor As String, esperados As String)
        ' The cases show the syntax. BLANK matches empty values and NO negates. Matching ignores
        ' case, since "NO d'angelo" drops D'Angelo. A quote in the value works, and "*[*" gives no
        ' rows rather than an error.
        FiltrarDataGrid(principal.DataGridLog, valor, columna)
        Assert.Equal(esperados, String.Join(" ", Visibles()))
    End Sub

    <Fact>
    Public Sub RightClick_FiltersByTheStoredCellValueOrAsksAValueForTheColumn()
        Dim grid = principal.DataGridLog
        Dim columna = grid.Columns("QSL STATUS").Index
        Responder(Boton(DialogResult.Yes))
        ' Right-clicking the QSL STATUS cell of row 1 (13AT01) and answering Yes filters with a
        ' LIKE on that stored value.
        Disparar(principal, "DataGridLog_CellMouseDown", grid, New DataGridViewCellMouseEventArgs(columna, 1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        Assert.Equal({"Log filter"}, Vistos)
        Assert.Equal({"13AT01"}, Visibles())
        Assert.Equal("[QSL STATUS] LIKE '*PENDING*'", CurrentFilter)

        principal.Button_reload.PerformClick()
        Responder(Texto("NO BLANK"))
        ' A row index of -1 is a header click, which asks for a value. "NO BLANK" on QSL TX DATE
        ' keeps the two QSOs that have a TX date.
        Disparar(principal, "DataGridLog_ColumnHeaderMouseClick", grid, New DataGridViewCellMouseEventArgs(grid.Columns("QSL TX DATE").Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        Assert.Equal({"13AT01", "1XX01"}, Visibles())
        ComprobarRespondido()
    End Sub

    <Fact>
    Public Sub SavedFilter_SurvivesARestartAndDeleteFiltersRemovesIt()
        FiltrarDataGrid(principal.DataGridLog, "YES", "VALID")
        Responder(Texto("Valid only"))
        principal.SaveFilterToolStripMenuItem.PerformClick()
        ' Saved filters are stored one per line as name;expression, so this line adds a second
        ' entry by hand.
        File.AppendAllLines(Path.Combine(Carpeta, "UserFilters.txt"), {"Other;[DIV] = '13'"})
        ' The first form is closed so that a fresh one reads the filter file at start.
        Cerrar(principal)

        Dim nuevo = Arrancar()
        AbrirCSVEnGrid(nuevo.DataGridLog, rutaLog)
        ' Opening the Filter menu fills the saved-filter submenus. The last item applies the VALID
        ' filter, as the three VALID=YES QSOs show.
        nuevo.FilterToolStripMenuItem.ShowDropDown()
        nuevo.FilterToolStripMenuItem.HideDropDown()
        ' With QSO entry on, the grid's new row is no QSO and is not counted.
        nuevo.CheckBox_add_QSOs.Checked = True
        nuevo.SavedFiltersToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Last().PerformClick()
        Assert.Equal({"714CT01", "13AT01", "1XX01"}, Tabla(nuevo).DefaultView.Cast(Of DataRowView)().Select(Function(v) CStr(v("QRZ"))).ToArray())
        ' StartsWith is used because the status may carry more text after the count.
        Assert.StartsWith("3 QSOs loaded", nuevo.Status_text.Text)

        Responder(Boton(DialogResult.Yes))
        nuevo.DeleteFiltersToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Last().PerformClick()
        ' Deleting removes only that filter's line, so the hand-added entry stays.
        Assert.Equal({"Other;[DIV] = '13'"}, File.ReadAllLines(Path.Combine(Carpeta, "UserFilters.txt")))
        nuevo.FilterToolStripMenuItem.ShowDropDown()
        nuevo.FilterToolStripMenuItem.HideDropDown()
        Assert.Equal({"Other"}, nuevo.DeleteFiltersToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        ComprobarRespondido()
        Cerrar(nuevo)
    End Sub

    <Fact>
    Public Sub QSLManagementMenu_ShowsTheRecordsOfEachStatus()
        Dim menuQSL = principal.Menu_General.Items.Cast(Of ToolStripMenuItem)().First(Function(i) i.Text = "QSL Management")
        Dim vistos As New List(Of String)
        ' Each item replaces the filter rather than narrowing it: TO SEND, PENDING, OVERDUE and
        ' CONFIRMED each leave one QSO here.
        For Each item As ToolStripItem In menuQSL.DropDownItems
            item.PerformClick()
            vistos.Add(String.Join(" ", Visibles()))
        Next
        Assert.Equal({"13AT02", "13AT01", "1XX01", "714CT01"}, vistos)
    End Sub

    <Fact>
    Public Sub CustomColumns_CreateKeepsTheColumnThroughSaveAndDeleteNeedsTheTypedName()
        ' The last Settings item is the custom-column submenu. Item 0 creates a column and item 2
        ' deletes one.
        Dim columnas = CType(principal.SettingsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Last(), ToolStripMenuItem)
        Dim crear = columnas.DropDownItems(0)
        Dim borrar = CType(columnas.DropDownItems(2), ToolStripMenuItem)
        ' Built at the start, before any log: a submenu with no entry would never open.
        Assert.Equal({"No log loaded"}, borrar.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())

        ' "bad-name" is refused with a message and no column is made. "power" becomes USR_POWER
        ' and is written to the file's header.
        Responder(Texto("bad-name"), Boton(DialogResult.OK))
        crear.PerformClick()
        Responder(Texto("power"), Boton(DialogResult.OK), Boton(DialogResult.Yes))
        crear.PerformClick()
        Assert.EndsWith(";VALID;USR_POWER", File.ReadLines(rutaLog).First())
        Assert.Equal(1, Tabla(principal).Columns.Cast(Of DataColumn)().Count(Function(c) c.ColumnName.StartsWith("USR_")))

        ' The log is reopened so the delete menu lists columns read back from the file.
        AbrirCSVEnGrid(principal.DataGridLog, rutaLog)
        Disparar(principal, "DeleteCustomColumn_DropDownOpening", borrar, EventArgs.Empty)
        Dim item = borrar.DropDownItems(0)
        Assert.Equal("USR_POWER", item.Text)
        ' A mistyped name leaves the column in place. The lowercase name is accepted, so the check
        ' ignores case, and the final Yes removes the column from the file.
        Responder(Boton(DialogResult.Yes), Texto("USR_POWR"), Boton(DialogResult.OK))
        item.PerformClick()
        Assert.True(Tabla(principal).Columns.Contains("USR_POWER"))
        Responder(Boton(DialogResult.Yes), Texto("usr_power"), Boton(DialogResult.OK), Boton(DialogResult.Yes))
        item.PerformClick()
        Assert.EndsWith(";VALID", File.ReadLines(rutaLog).First())
        ComprobarRespondido()
    End Sub

End Class
