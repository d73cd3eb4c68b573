''' <summary>
''' Holds one division's number, name and continent, and its worked and confirmed status, each with
''' a date and call, all as strings.
''' </summary>
Public Class Division
    Public Property Div_Number As Integer
    Public Property DivisionName As String
    Public Property Continent As String
    Public Property Worked As String
    Public Property Worked_Date As String
    Public Property Worked_Call As String
    Public Property Confirmed As String
    Public Property Confirmed_Date As String
    Public Property Confirmed_Call As String
End Class
