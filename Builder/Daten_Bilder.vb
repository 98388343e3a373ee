' Holds one image entry: its bitmap plus name, icon number, layer, group, position and tooltip.
Imports System.Drawing

Public Class Daten_Bilder
    Public Name As String
    Public IconID As Integer
    Public Layer As Integer
    Public Bild As Bitmap
    Public AnzahlBeleuchtung As Integer
    Public Gruppe As Integer
    Public Position As Integer
    Public ToolTip As String

  
End Class
