' Stand-in for the host program's 3D model viewer control, which a caller of
' BrinoliaIniHelper.Modell_Auswerten_Alt hands in as Woher. It renders nothing: it answers the
' members that Modell_Auswerten_Alt calls from the model file it is given, a text file of its own
' plain format, one "Key=value" a line, lists separated by commas:
'   TrackId=3            ModelInfo=7              Cabin=1  Smoke=0  Dust=0  Fire=0  ImmoLight=1
'   VehicleLoad=1,0      Wind=1,0                 LOD=1000,600,300,80,20 (levels 0 to 4)
'   UserTexture=1,0,1    Sound=1,1,0,0            Vehicle=weight,max brakes,brakes,front,back bumper
'   Engine=power,ratio 1,ratio 2,ratio 3,skid     MaxSpeed=120
'   Transmission=gears,wheel radius,gear 1,...,gear 10
'   Axis=number,name,min,max   (one line an axis, in order)
' A missing key reads as 0.

Public Class Viewer
    Private ReadOnly Werte As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Achsen As New List(Of String())
    Private m_Dateiname As String

    ''' <summary>Setting the file name loads the model file.</summary>
    Public Property filename As String
        Get
            Return m_Dateiname
        End Get
        Set(ByVal Wert As String)
            m_Dateiname = Wert
            Werte.Clear()
            Achsen.Clear()
            For Each Zeile As String In IO.File.ReadAllLines(Wert)
                Dim Teile() As String = Zeile.Split({"="c}, 2)
                If Teile.Length < 2 Then Continue For
                If Teile(0).Trim().Equals("Axis", StringComparison.OrdinalIgnoreCase) Then
                    Achsen.Add(Teile(1).Split(","c))
                Else
                    Werte(Teile(0).Trim()) = Teile(1).Split(","c)
                End If
            Next
        End Set
    End Property

    Private Function Zahl(ByVal Schluessel As String, Optional ByVal Index As Integer = 0) As Single
        Dim Liste As String() = Nothing
        If Not Werte.TryGetValue(Schluessel, Liste) OrElse Index >= Liste.Length Then Return 0
        Return Single.Parse(Liste(Index).Trim(), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function Schalter(ByVal Schluessel As String, Optional ByVal Index As Integer = 0) As Boolean
        Return Zahl(Schluessel, Index) <> 0
    End Function

    ''' <summary>Turning the model on screen: nothing is rendered here.</summary>
    Public Sub EnableAutoRotate(ByVal Ein As Integer)
    End Sub

    Public Function GetTrackId(ByRef TrackId As Integer) As Boolean
        TrackId = CInt(Zahl("TrackId"))
        Return True
    End Function

    Public Function GetModelInfo() As Integer
        Return CInt(Zahl("ModelInfo"))
    End Function

    Public Function IsCabin() As Boolean
        Return Schalter("Cabin")
    End Function

    Public Function IsSmoke() As Boolean
        Return Schalter("Smoke")
    End Function

    Public Function IsDust() As Boolean
        Return Schalter("Dust")
    End Function

    Public Function IsFire() As Boolean
        Return Schalter("Fire")
    End Function

    Public Function IsImmoLight() As Boolean
        Return Schalter("ImmoLight")
    End Function

    Public Function IsVehicleLoad(ByRef Beladbar As Boolean, ByRef Befahrbar As Boolean) As Boolean
        Beladbar = Schalter("VehicleLoad", 0)
        Befahrbar = Schalter("VehicleLoad", 1)
        Return True
    End Function

    Public Function IsWind(ByRef Wind As Boolean, ByRef Zug As Boolean) As Boolean
        Wind = Schalter("Wind", 0)
        Zug = Schalter("Wind", 1)
        Return True
    End Function

    Public Function GetLODInfo(ByRef Anzahl As Integer, ByRef Lod0 As Integer, ByRef Lod1 As Integer, ByRef Lod2 As Integer, ByRef Lod3 As Integer, ByRef Lod4 As Integer) As Boolean
        Dim Stufen As String() = Nothing
        Anzahl = If(Werte.TryGetValue("LOD", Stufen), Stufen.Length, 0)
        Lod0 = CInt(Zahl("LOD", 0))
        Lod1 = CInt(Zahl("LOD", 1))
        Lod2 = CInt(Zahl("LOD", 2))
        Lod3 = CInt(Zahl("LOD", 3))
        Lod4 = CInt(Zahl("LOD", 4))
        Return True
    End Function

    Public Function GetUserTextureInfo(ByRef Textur1 As Boolean, ByRef Textur2 As Boolean, ByRef Textur3 As Boolean) As Boolean
        Textur1 = Schalter("UserTexture", 0)
        Textur2 = Schalter("UserTexture", 1)
        Textur3 = Schalter("UserTexture", 2)
        Return True
    End Function

    Public Function IsSound(ByRef Achse As Boolean, ByRef Fahrzeug As Boolean, ByRef Schutt As Boolean, ByRef Wasser As Boolean) As Boolean
        Achse = Schalter("Sound", 0)
        Fahrzeug = Schalter("Sound", 1)
        Schutt = Schalter("Sound", 2)
        Wasser = Schalter("Sound", 3)
        Return True
    End Function

    Public Function GetVehicleInfo(ByRef Gewicht As Single, ByRef MaxBremse As Single, ByRef Bremse As Single, ByRef Puffer As Single, ByRef PufferHinten As Single) As Boolean
        Gewicht = Zahl("Vehicle", 0)
        MaxBremse = Zahl("Vehicle", 1)
        Bremse = Zahl("Vehicle", 2)
        Puffer = Zahl("Vehicle", 3)
        PufferHinten = Zahl("Vehicle", 4)
        Return True
    End Function

    Public Function GetVehicleEngineInfo(ByRef Zugkraft As Single, ByRef Reduktion1 As Single, ByRef Reduktion2 As Single, ByRef Reduktion3 As Single, ByRef Schleudern As Integer) As Boolean
        Zugkraft = Zahl("Engine", 0)
        Reduktion1 = Zahl("Engine", 1)
        Reduktion2 = Zahl("Engine", 2)
        Reduktion3 = Zahl("Engine", 3)
        Schleudern = CInt(Zahl("Engine", 4))
        Return True
    End Function

    Public Function GetMaxSpeed() As Single
        Return Zahl("MaxSpeed")
    End Function

    Public Function GetVehicleTransmissionInfo(ByRef Gaenge As Integer, ByRef Radius As Single, ByRef G1 As Single, ByRef G2 As Single, ByRef G3 As Single, ByRef G4 As Single, ByRef G5 As Single, ByRef G6 As Single, ByRef G7 As Single, ByRef G8 As Single, ByRef G9 As Single, ByRef G10 As Single) As Boolean
        Gaenge = CInt(Zahl("Transmission", 0))
        Radius = Zahl("Transmission", 1)
        G1 = Zahl("Transmission", 2) : G2 = Zahl("Transmission", 3) : G3 = Zahl("Transmission", 4) : G4 = Zahl("Transmission", 5)
        G5 = Zahl("Transmission", 6) : G6 = Zahl("Transmission", 7) : G7 = Zahl("Transmission", 8) : G8 = Zahl("Transmission", 9)
        G9 = Zahl("Transmission", 10) : G10 = Zahl("Transmission", 11)
        Return True
    End Function

    ''' <summary>
    ''' Writes the axis name into the caller's buffer as a C string: the name, a closing Chr(0), the
    ''' rest of the buffer as it was; past the last axis the buffer starts with Chr(0).
    ''' </summary>
    Public Function GetBRINOLIAAxisInfo(ByVal Index As Integer, ByRef Name As String, ByRef Nummer As Integer) As Boolean
        Dim Text As String = If(Index < Achsen.Count, Achsen(Index)(1).Trim(), "")
        Name = Text & Chr(0) & Name.Substring(Math.Min(Name.Length, Text.Length + 1))
        Nummer = If(Index < Achsen.Count, CInt(Achsen(Index)(0)), 0)
        Return Index < Achsen.Count
    End Function

    Public Function GetAxisInfo(ByVal Nummer As Integer, ByRef Name As String, ByRef Min As Single, ByRef Max As Single) As Boolean
        For Each Achse As String() In Achsen
            If CInt(Achse(0)) = Nummer Then
                Name = Achse(1).Trim()
                Min = Single.Parse(Achse(2), Globalization.CultureInfo.InvariantCulture)
                Max = Single.Parse(Achse(3), Globalization.CultureInfo.InvariantCulture)
                Return True
            End If
        Next
        Return False
    End Function
End Class
