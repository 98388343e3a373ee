''' <summary>
''' Plain holder of four public strings and one integer; strings start as Nothing and the integer as
''' 0.
''' </summary>
Public Class Daten_Datei
    Public Beschreibung As String
    Public DateiName As String
    Public Abschnitt As String
    Public NText As String
    Public WarteZeit As Integer
End Class
