''' <summary>
''' Holds one reference's name, continent, and worked and confirmed details (each with a date and
''' call) as string properties, all starting as empty strings rather than Nothing.
''' </summary>
Public Class IOTAStats
    Public Property IOTA_REF As String = ""
    Public Property IOTA_NAME As String = ""
    Public Property Continent As String = ""
    Public Property Worked As String = ""
    Public Property Worked_Date As String = ""
    Public Property Worked_Call As String = ""
    Public Property Confirmed As String = ""
    Public Property Confirmed_Date As String = ""
    Public Property Confirmed_Call As String = ""
End Class
