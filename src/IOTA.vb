''' <summary>
''' Plain data record pairing an IOTA reference with its name.
''' </summary>
Public Class IOTA
    Public Property IOTA_REF As String
    Public Property IOTA_NAME As String
End Class
