''' <summary>
''' Plain holder of three public string fields, each Nothing until a caller assigns it.
''' </summary>
Public Class Untertitel
    Public Video As String
    Public Was As String
    Public Wann As String
End Class
