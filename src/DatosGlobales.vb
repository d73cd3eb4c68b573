''' <summary>
''' Shared, application-wide state: divisions and IOTA entries kept as lists plus lookup
''' dictionaries, and details of the currently open log.
''' </summary>
Public Module DatosGlobales


    Public Divisions As New List(Of Division)

    ''' <summary>
    ''' Keys compare ignoring letter case.
    ''' </summary>
    Public DivisionIndex As New Dictionary(Of String, Division)(StringComparer.OrdinalIgnoreCase)
    Public DivisionStatsIndex As New Dictionary(Of Integer, Division)

    Public OpenLog As String = ""
    Public OpenLogPath As String = ""
    Public CurrentFilter As String = ""
    Public Loading_log As Boolean = False

    Public CurrentLog_LastSaveDate As Date?

    Public IOTAs As New List(Of IOTA)
    Public IOTAIndex As New Dictionary(Of String, IOTA)(StringComparer.OrdinalIgnoreCase)

End Module
