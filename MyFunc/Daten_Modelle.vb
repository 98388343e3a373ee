' Reads the properties of one model file into a Daten_Modell by calling a caller-supplied object
' through late binding, and checks whether a BRINOLIA process is running. Modell_Auswerten_Alt
' sets the file name and waits. It then polls for a track ID and reads flags, level-of-detail
' sizes, texture, sound, vehicle and axis data in sequence. Each group becomes one of the small
' Daten_* classes appended to the model's lists. Most query results arrive through ByRef
' arguments, not return values.
Partial Public Class BrinoliaIniHelper

    ''' <summary>
    ''' Woher is typed Object, so every member call on it is resolved at run time. All queries run
    ''' only after WarteZeit milliseconds have passed since the file name was set.
    ''' </summary>
    Public Function Modell_Auswerten_Alt(ByVal Woher As Object, ByVal Dateiname As String, ByVal WarteZeit As Integer) As Object
        Dim M As New Daten_Modell
        With Woher
            .filename = Dateiname
            .EnableAutoRotate(0)
            Threading.Thread.Sleep(WarteZeit)
            Dim TrackID As Integer
            Dim Gelesen As Boolean
            ' Starting at -1 makes the loop repeat, without delay or limit, until GetTrackId
            ' writes a value of 0 or more into its ByRef argument.
            TrackID = -1
            Do
                Gelesen = .GetTrackId(TrackID)
                If TrackID = 0 Then
                    ' Dividing by / yields a Double, which is rounded to Integer with banker's
                    ' rounding. For example, 7 / 2 = 3.5 gives 4, and 5 / 2 = 2.5 gives 2.
                    TrackID = .GetModelInfo / 2
                    M.TrackID = TrackID
                Else
                    M.TrackID = TrackID
                End If
            Loop Until TrackID > -1

            Threading.Thread.Sleep(100)
            Dim Beladbar, Befahrbar As Boolean
            M.isCabin = .IsCabin

            M.isSmoke = .IsSmoke

            M.isDust = .IsDust

            M.isFire = .IsFire

            M.isLight = .IsImmoLight
            Gelesen = .IsVehicleLoad(Beladbar, Befahrbar)
            M.isBeladbar = Beladbar
            M.isBefahrbar = Befahrbar

            Dim Wind, Zug As Boolean
            Gelesen = .IsWind(Wind, Zug)
            M.isWindeinfluss = Wind
            M.isZugeinfluss = Zug

            Dim LODA, Lod0, Lod1, Lod2, Lod3, Lod4 As Integer
            Dim L As Daten_LOD

            Gelesen = .GetLODInfo(LODA, Lod0, Lod1, Lod2, Lod3, Lod4)

            Dim Stufe0 As Integer
            Dim Stufe1 As Integer
            Dim Stufe2, Stufe3, Rest As Integer
            ' The four levels are taken from Lod1 to Lod4. Lod0 serves only as the fallback for an
            ' empty first level and as the total from which Rest is derived.
            Stufe0 = Lod1
            Stufe1 = Lod2
            Stufe2 = Lod3
            Stufe3 = Lod4
            Rest = 0

            Dim Anzahl As Integer
            Anzahl = 0
            If Stufe0 = 0 Then
                Stufe0 = Lod0
            End If
            ' In a single-line If, all three colon-separated assignments belong to Else. Once a
            ' level is 0 or equals the one before it, that level and all later ones are zeroed,
            ' and Anzahl stops growing.
            If Not (Stufe0 = Stufe1) And Not (Stufe1 = 0) Then Anzahl += 1 Else Stufe1 = 0 : Stufe2 = 0 : Stufe3 = 0

            ' Example: Lod1=600 and Lod2=600 fail the first test, which zeroes Stufe1 to Stufe3.
            ' Every later test then compares zeros, so Anzahl stays 0 and Rest stays 0.
            If Not (Stufe1 = Stufe2) And Not (Stufe2 = 0) Then
                Anzahl += 1
            Else
                Stufe2 = 0 : Stufe3 = 0
            End If

            If Not (Stufe2 = Stufe3) And Not (Stufe3 = 0) Then
                Anzahl += 1
                ' Rest is computed only when every level differs from the one before it. Example:
                ' Lod0=1000, Lod1=600, Lod2=300, Lod3=80, Lod4=20 gives Anzahl=3 and Rest=0.
                Rest = Lod0 - Stufe0 - Stufe1 - Stufe2 - Stufe3
            Else
                Stufe3 = 0
            End If

            ' The stored Lod4 is Rest, not the Lod4 value that was read.
            L = New Daten_LOD
            L.AnzahlLod = Anzahl
            L.Lod0 = Stufe0
            L.Lod1 = Stufe1
            L.Lod2 = Stufe2
            L.Lod3 = Stufe3
            L.Lod4 = Rest

            M.Lod.Add(L)

            Dim Diff1, Diff2, Diff3 As Boolean
            Gelesen = .GetUserTextureInfo(Diff1, Diff2, Diff3)

            ' The three flags are appended in call order, so UserTexture indices 0, 1 and 2 hold
            ' Diff1, Diff2 and Diff3.
            M.UserTexture.Add(Diff1)
            M.UserTexture.Add(Diff2)
            M.UserTexture.Add(Diff3)


            Dim Achsen, Fahrzeug, Schutt, Water As Boolean
            Dim Soundset As Daten_Sound
            Gelesen = .IsSound(Achsen, Fahrzeug, Schutt, Water)

            Soundset = New Daten_Sound
            Soundset.AxisSnd = Achsen
            Soundset.VehicleSnd = Fahrzeug
            Soundset.DebrisSnd = Schutt
            Soundset.WaterSnd = Water
            M.Sound.Add(Soundset)


            Dim MaxGewicht, MaxBremse, Bremse, Bumper, BumperR, Zugkraft1, Reduct1, Reduct2, Reduct3 As Single
            Dim Skid As Integer
            ' Three separate queries plus GetMaxSpeed feed a single Daten_Leistung. All ten gear
            ' ratios are copied regardless of the gear count returned in Gear.
            Gelesen = .GetVehicleInfo(MaxGewicht, MaxBremse, Bremse, Bumper, BumperR)

            Gelesen = .GetVehicleEngineInfo(Zugkraft1, Reduct1, Reduct2, Reduct3, Skid)

            Dim MaxSpeed As Single
            MaxSpeed = .GetMaxSpeed


            Dim Gear As Integer
            Dim WheelRad, GR1, GR2, GR3, GR4, GR5, GR6, GR7, GR8, GR9, GR10 As Single
            Gelesen = .GetVehicleTransmissionInfo(Gear, WheelRad, GR1, GR2, GR3, GR4, GR5, GR6, GR7, GR8, GR9, GR10)

            Dim Leistung As New Daten_Leistung

            Leistung.fWeight = MaxGewicht
            Leistung.fMaxBreaks = MaxBremse
            Leistung.fMaxSpeed = MaxSpeed
            Leistung.fBreaks = Bremse
            Leistung.fFrontBumper = Bumper
            Leistung.fBackBumper = BumperR

            Leistung.fPower = Zugkraft1
            Leistung.fRatioU1 = Reduct1
            Leistung.fRatioU2 = Reduct2
            Leistung.fRatioU3 = Reduct3

            Leistung.iSkid = Skid

            Leistung.iGearCnt = Gear
            Leistung.fWheelRadius = WheelRad
            Leistung.fGear1 = GR1
            Leistung.fGear2 = GR2
            Leistung.fGear3 = GR3
            Leistung.fGear4 = GR4
            Leistung.fGear5 = GR5
            Leistung.fGear6 = GR6
            Leistung.fGear7 = GR7
            Leistung.fGear8 = GR8
            Leistung.fGear9 = GR9
            Leistung.fGear10 = GR10

            M.Leistung.Add(Leistung)


            ' Up to 51 axis slots (0 to 50) are read. GetBRINOLIAAxisInfo maps a slot to an axis
            ' name and number, and GetAxisInfo then looks up that number's minimum and maximum.
            For T = 0 To 50
                Dim Achse As New Daten_Achsen
                Dim AX_Name As String = New String("#", 116)
                Dim AX_Name_B As String = New String("#", 116)
                Dim A_NR As Integer = 0
                Dim Min, Max As Single
                Gelesen = .GetBRINOLIAAxisInfo(T, AX_Name, A_NR)
                Gelesen = .GetAxisInfo(A_NR, AX_Name_B, Min, Max)

                ' The first slot whose name starts with a null character ends the scan. Axes are
                ' therefore kept only as a gap-free run from slot 0.
                If Not AX_Name.StartsWith(Chr(0), StringComparison.Ordinal) Then
                    ' The padding is removed in two passes. For "Arm" followed by a null and
                    ' "###", the first pass removes the null and one "#", and the second pass
                    ' removes the rest, leaving "Arm".
                    AX_Name = AX_Name.Replace(Chr(0) & "#", "")
                    AX_Name = AX_Name.Replace("#", "")

                    Achse.AchsenNummer = A_NR
                    Achse.AchsenName = AX_Name
                    Achse.fMax = Max
                    Achse.FMin = Min


                    M.Achsen.Add(Achse)
                Else
                    Exit For
                End If
            Next T
            ' The model always holds one entry in Lod, Sound and Leistung, three in UserTexture,
            ' and between 0 and 51 in Achsen.
            Return M
        End With
    End Function

    ''' <summary>
    ''' Returns True if any running process is named BRINOLIA&lt;version&gt; with no suffix or with _DEV,
    ''' X64 or DEV_X64, compared in upper case. Otherwise it returns False.
    ''' </summary>
    Public Function IstEEPgestartet(ByVal _BRINOLIAVersion As Integer) As Boolean
        Dim Prozesse() As Process
        IstEEPgestartet = False
        Prozesse = System.Diagnostics.Process.GetProcesses()
        ' 100 is checked as 10, so a process named "BRINOLIA10" matches.
        If _BRINOLIAVersion = 100 Then _BRINOLIAVersion = 10
        ' The scan stops at the first matching process.
        For Each P In Prozesse
            Try
                ' ProcessName carries no file extension. Or evaluates every comparison. The final
                ' alternative is compared without UCase, so it matches only the exact spelling
                ' "Dev".
                If UCase(P.ProcessName) = ("BRINOLIA") & _BRINOLIAVersion Or UCase(P.ProcessName) = ("BRINOLIA") & _BRINOLIAVersion & ("_DEV") Or UCase(P.ProcessName) = ("BRINOLIA") & _BRINOLIAVersion & ("X64") Or UCase(P.ProcessName) = ("BRINOLIA") & _BRINOLIAVersion & ("DEV_X64") _
                 Or P.ProcessName = ("BRINOLIA") & _BRINOLIAVersion & ("Dev") Then
                    IstEEPgestartet = True
                    Exit For
                End If
            Catch ex As InvalidOperationException
                ' The process ended after the list was taken (Mono reads its name only now): pass it over.
            End Try
        Next
    End Function

    ''' <summary>
    ''' Being a Structure, each assignment of a Datensatz copies all its fields. The prefixes A_, H_
    ''' and D_ group the fields into three sets.
    ''' </summary>
    Public Structure Datensatz
        Public A_INI_Name As String
        Public A_INF_Name As String
        Public A_INI_Path As String
        Public A_INF_Path As String
        Public A_Gespeichert As Boolean
        Public A_Loeschen As Boolean
        Public A_Speichern As Boolean


        Public H_Kompletter_Name As String
        Public H_Name As String
        Public H_ID As Integer
        Public H_Name_GER As String
        Public H_IconID As Integer

        Public D_Kompletter_Name As String
        Public D_Name As String
        Public D_ID As Integer
        Public D_Name_GER As String
        Public D_FilterSection As String
        ''' <summary>
        ''' D_ScanPath, D_Types and D_Icons have no As clause, so they are typed Object.
        ''' </summary>
        Public D_ScanPath
        Public D_Types
        Public D_Icons

    End Structure
End Class

''' <summary>
''' Because the lists are created by field initializers, a new instance never has Nothing in place
''' of a list.
''' </summary>
Public Class Daten_Modell

    Public Sub New()
    End Sub


    Public isCabin As Boolean
    Public isSmoke As Boolean
    Public isDust As Boolean
    Public isFire As Boolean
    Public isLight As Boolean
    Public isBefahrbar As Boolean
    Public isBeladbar As Boolean
    Public isWindeinfluss As Boolean
    Public isZugeinfluss As Boolean

    Public Lod As New List(Of Daten_LOD)
    Public TrackID As Integer
    Public UserTexture As New List(Of Boolean)
    Public Sound As New List(Of Daten_Sound)

    Public Leistung As New List(Of Daten_Leistung)
    Public Achsen As New List(Of Daten_Achsen)

End Class

''' <summary>
''' Holds values from GetVehicleInfo (weight, brakes, bumpers), GetVehicleEngineInfo (power, three
''' ratios, skid), GetMaxSpeed and GetVehicleTransmissionInfo (gear count, wheel radius, ten
''' ratios).
''' </summary>
Public Class Daten_Leistung

    Public fWeight As Single
    Public fMaxBreaks As Single
    Public fBreaks As Single
    Public fFrontBumper As Single
    Public fBackBumper As Single
    Public fPower As Single
    Public fRatioU1 As Single
    Public fRatioU2 As Single
    Public fRatioU3 As Single
    Public fMaxSpeed As Single
    Public fWheelRadius As Single
    Public fGear1 As Single
    Public fGear2 As Single
    Public fGear3 As Single
    Public fGear4 As Single
    Public fGear5 As Single
    Public fGear6 As Single
    Public fGear7 As Single
    Public fGear8 As Single
    Public fGear9 As Single
    Public fGear10 As Single
    Public iSkid As Integer
    Public iGearCnt As Integer

End Class

''' <summary>
''' One instance is created per non-empty axis slot. AchsenNummer is the number returned for the
''' slot and is the key used to fetch fMax and FMin.
''' </summary>
Public Class Daten_Achsen
    Public AchsenNummer As Integer
    Public AchsenName As String
    Public fMax As Single
    Public FMin As Single
End Class

''' <summary>
''' The four flags follow the argument order of IsSound: axis, vehicle, debris, water.
''' </summary>
Public Class Daten_Sound
    Public AxisSnd As Boolean
    Public VehicleSnd As Boolean
    Public DebrisSnd As Boolean
    Public WaterSnd As Boolean
End Class

''' <summary>
''' AnzahlLod counts the levels that differ from their predecessor, from 0 to 3. Lod0 to Lod3 hold
''' the filtered levels, and Lod4 holds the remainder of the total.
''' </summary>
Public Class Daten_LOD
    Public AnzahlLod As Integer
    Public Lod0 As Integer
    Public Lod1 As Integer
    Public Lod2 As Integer
    Public Lod3 As Integer
    Public Lod4 As Integer
End Class

Public Class Daten_HomeNos
    Public Version As Integer
    Public HNVersion As Integer
    Public VersionVorhanden As Boolean
    Public AppPath As String
    Public Directory As String
    Public Init As String
    Public Modelle As String
    Public Parallels As String
    Public PathBG As String
    Public PathKONL As String
    Public PathKONS As String
    Public PathMOD2 As String
    Public PathMODL As String
    Public PathMODS As String
    Public PathMOVL As String
    Public PathMOVS As String
End Class

Public Class Daten_Start
    Public BRINOLIAVersion As Integer
    Public BRINOLIA_ResPath As String
    Public BRINOLIAPath As String
    Public BRINOLIASubVersion As Integer
    Public FensterFrei As Boolean
    Public ExTraWert As String
    Public LetzteAnlage As String
    Public VersionVorhanden As Boolean
    Public SteamVersion As Boolean
    Public Sprache As String
    Public MaxKnoten As Integer
End Class
