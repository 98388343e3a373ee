''' <summary>Reading a model through the viewer that the caller hands in.</summary>
Public Class MyFuncModelTests
    Implements IDisposable
    Private ReadOnly H As New MyFunc.BrinoliaIniHelper
    ''' <summary>
    ''' GetTempFileName creates an empty file, which each test overwrites and Dispose removes.
    ''' </summary>
    Private ReadOnly Modell As String = Path.GetTempFileName()

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Modell)
    End Sub

    Private Function Auswerten(ParamArray Zeilen() As String) As MyFunc.Daten_Modell
        File.WriteAllLines(Modell, Zeilen)
        ' Each call writes the given lines as the model file and reads it back through a new
        ' viewer, with 0 as the third argument.
        Return CType(H.Modell_Auswerten_Alt(New ModelViewer.Viewer, Modell, 0), MyFunc.Daten_Modell)
    End Function

    <Fact>
    Public Sub ModelWithAxesAndLodLevels()
        Dim M As MyFunc.Daten_Modell = Auswerten("TrackId=3", "Cabin=1", "VehicleLoad=0,1", "Wind=1,0", "LOD=1000,600,300,80,20",
            "UserTexture=1,0,1", "Sound=1,0,0,1", "Vehicle=52.5,30,20,1.5,1.2", "Engine=300,1.1,1.2,1.3,4", "MaxSpeed=120",
            "Transmission=2,0.5,3.5,1.8", "Axis=1,Tuer,0,90", "Axis=4,Kran,-10,45")
        Assert.Equal(3, M.TrackID)
        Assert.True(M.isCabin)
        Assert.False(M.isSmoke)
        Assert.False(M.isBeladbar)
        Assert.True(M.isBefahrbar)
        Assert.True(M.isWindeinfluss)
        Dim L As MyFunc.Daten_LOD = M.Lod.Single()
        ' From LOD=1000,600,300,80,20 the levels start at 600, the count reads 3, and Lod4 stays
        ' 0.
        Assert.Equal({3, 600, 300, 80, 20, 0}, {L.AnzahlLod, L.Lod0, L.Lod1, L.Lod2, L.Lod3, L.Lod4})
        Assert.Equal({True, False, True}, M.UserTexture.ToArray())
        Assert.True(M.Sound.Single().AxisSnd And M.Sound.Single().WaterSnd And Not M.Sound.Single().VehicleSnd)
        Dim Leistung As MyFunc.Daten_Leistung = M.Leistung.Single()
        ' The fields are taken by position: Vehicle's first, second and fifth values, Engine's
        ' first, fourth and fifth (iSkid), and Transmission's first (iGearCnt), second and fourth.
        Assert.Equal({52.5F, 30.0F, 1.2F, 300.0F, 1.3F, 120.0F, 0.5F, 1.8F}, {Leistung.fWeight, Leistung.fMaxBreaks, Leistung.fBackBumper, Leistung.fPower, Leistung.fRatioU3, Leistung.fMaxSpeed, Leistung.fWheelRadius, Leistung.fGear2})
        Assert.Equal({4, 2}, {Leistung.iSkid, Leistung.iGearCnt})
        Assert.Equal({"1 Tuer 0 90", "4 Kran -10 45"}, M.Achsen.Select(Function(A) $"{A.AchsenNummer} {A.AchsenName} {A.FMin} {A.fMax}").ToArray())
    End Sub

    <Fact>
    Public Sub TrackIdZero_ComesFromTheModelInfo_AndEqualLevelsAreDropped()
        Dim M As MyFunc.Daten_Modell = Auswerten("TrackId=0", "ModelInfo=7", "LOD=500,0,0,0,0")
        ' TrackId=0 makes the track id come from ModelInfo: 7 gives 4.
        Assert.Equal(4, M.TrackID)
        Dim L As MyFunc.Daten_LOD = M.Lod.Single()
        ' Here the single value stays as Lod0 and the count is 0.
        Assert.Equal({0, 500, 0, 0, 0, 0}, {L.AnzahlLod, L.Lod0, L.Lod1, L.Lod2, L.Lod3, L.Lod4})
        ' A level of 0 ends the levels, even after a nonzero one.
        L = Auswerten("LOD=1000,600,300,0,20").Lod.Single()
        Assert.Equal({1, 600, 300, 0, 0, 0}, {L.AnzahlLod, L.Lod0, L.Lod1, L.Lod2, L.Lod3, L.Lod4})
        Assert.Empty(M.Achsen)
    End Sub
End Class
