Imports Microsoft.Win32

''' <summary>
''' Reading an installation's settings from the registry, one test for each reading path. Each test
''' writes the keys that its version reads and removes them again.
''' </summary>
Public Class MyFuncRegistryTests
    Implements IDisposable
    Private ReadOnly H As New MyFunc.BrinoliaIniHelper
    ''' <summary>
    ''' A fixed profile name under HKEY_USERS, removed with its subtree in Dispose.
    ''' </summary>
    Private Const Profil As String = "S-1-5-21-TEST"
    Private ReadOnly Geschrieben As New List(Of RegistryKey)
    ''' <summary>
    ''' A fresh program folder per test; the version 13 test later puts an exe into it.
    ''' </summary>
    Private ReadOnly Programm As String = Path.Combine(Path.GetTempPath(), "T" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Programm)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' False lets the delete pass when a test wrote no such key.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Trend", False)
        Registry.Users.DeleteSubKeyTree(Profil, False)
        Directory.Delete(Programm, True)
    End Sub

    ''' <summary>
    ''' Werte holds names and values in turn, so it needs an even length; Integer values are stored
    ''' as DWORDs and strings as strings.
    ''' </summary>
    Private Sub Schreiben(Basis As RegistryKey, Pfad As String, ParamArray Werte() As Object)
        Using Schluessel As RegistryKey = Basis.CreateSubKey(Pfad)
            For i As Integer = 0 To Werte.Length - 1 Step 2
                Schluessel.SetValue(CStr(Werte(i)), Werte(i + 1))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UpToVersion9_MachineKey_WithSubVersionOffset()
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\BRINOLIA 8.00\EEXP", "Directory", Programm, "ResBase", Programm & "\Res",
                  "LastAnl", "Anlage.anl", "CtrlWindow", "1", "Scan", "2", "Version", 524293)
        Dim Daten As MyFunc.Daten_Start = H.StartNeu(8)
        Assert.True(Daten.VersionVorhanden)
        Assert.Equal(Programm, Daten.BRINOLIAPath)
        ' The resource path is built from Directory plus \Resourcen, not taken from ResBase.
        Assert.Equal(Programm & "\Resourcen", Daten.BRINOLIA_ResPath)
        Assert.Equal("Anlage.anl", Daten.LetzteAnlage)
        Assert.True(Daten.FensterFrei)
        Assert.Equal("2", Daten.ExTraWert)
        Assert.Equal(2, Daten.BRINOLIASubVersion)
        ' Starten joins Directory, ResBase, the Version value less 8 × 65536 (524293 gives 5), the
        ' window flag and Scan with --##--.
        Assert.Equal(Programm & "--##--" & Programm & "\Res--##--5--##--True--##--2", H.Starten(8))
    End Sub

    <Fact>
    Public Sub Version10_MixesItsKeyWithThe12Key()
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\BRINOLIA 10.00\EEXP", "Directory", Programm, "ResBase", Programm & "\Res",
                  "LastAnl", "Zehn.anl", "CtrlWindow", "0", "Scan", "1", "Version", 655362, "MaxRasterpunkte", 5000)
        ' Language and Steam come from the 12.00 key, but LastAnl still comes from the 10.00 key.
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\BRINOLIA 12.00\EEXP", "Language", "GER", "Steam", "1", "LastAnl", "Zwoelf.anl")
        Dim Daten As MyFunc.Daten_Start = H.StartNeu(10)
        Assert.True(Daten.VersionVorhanden)
        Assert.Equal("GER", Daten.Sprache)
        Assert.True(Daten.SteamVersion)
        Assert.Equal("Zehn.anl", Daten.LetzteAnlage)
        Assert.False(Daten.FensterFrei)
        ' MaxRasterpunkte arrives as MaxKnoten, and 655362 is 10 × 65536 + 2.
        Assert.Equal(5000, Daten.MaxKnoten)
        Assert.Equal(2, Daten.BRINOLIASubVersion)
        Assert.Equal(Programm & "--##--" & Programm & "\Res--##--2--##--False--##--1--##--Zehn.anl", H.Starten(10))
        ' Starten's 100 reads the same key, with the resource folder derived from Directory.
        Assert.Equal(Programm & "--##--" & Programm & "\Resourcen--##--2--##--False--##----##--Zehn.anl", H.Starten(100))
    End Sub

    <Fact>
    Public Sub FromVersion11_UserProfile_AndTheProgramFile()
        ' The machine key holds only Directory and the language settings; everything else must
        ' come from the user profile key.
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\BRINOLIA 13.00\EEXP", "Directory", Programm, "Language", "ENG", "Steam", "False", "LastAnl", "Maschine.anl")
        Schreiben(Registry.Users, Profil & "\Software\Trend\BRINOLIA 13.00\EEXP", "LastAnl", "Benutzer.anl", "CtrlWindow", "1", "Scan", "3",
                  "Version", 851970, "MaxRasterpunkte", 800)
        Dim Daten As MyFunc.Daten_Start = H.StartNeu(13)
        ' The version counts as present only once BRINOLIA13.exe exists in Directory.
        Assert.False(Daten.VersionVorhanden)
        Assert.Equal("ENG", Daten.Sprache)
        Assert.Equal("Benutzer.anl", Daten.LetzteAnlage)
        Assert.True(Daten.FensterFrei)
        Assert.Equal("3", Daten.ExTraWert)
        Assert.Equal(2, Daten.BRINOLIASubVersion)
        Assert.Equal(800, Daten.MaxKnoten)
        File.WriteAllText(Path.Combine(Programm, "BRINOLIA13.exe"), "")
        Assert.True(H.StartNeu(13).VersionVorhanden)
        ' For version 13 the fourth field is the raw CtrlWindow value 1, not True, and 851970 is
        ' 13 × 65536 + 2.
        Assert.Equal(Programm & "--##--" & Programm & "\Resourcen--##--2--##--1--##--3--##--Benutzer.anl", H.Starten(13))
        ' Each version subtracts its own offset: 917506 is 14 x 65536 + 2.
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\BRINOLIA 14.00\EEXP", "Directory", Programm)
        Schreiben(Registry.Users, Profil & "\Software\Trend\BRINOLIA 14.00\EEXP", "LastAnl", "Vierzehn.anl", "CtrlWindow", "0", "Scan", "1", "Version", 917506)
        Assert.Equal(Programm & "--##--" & Programm & "\Resourcen--##--2--##--0--##--1--##--Vierzehn.anl", H.Starten(14))
    End Sub

    <Fact>
    Public Sub EisenbahnNow_10000()
        ' The directory ends in /, and the resource path appends Resourcen to it without a second
        ' separator.
        Schreiben(Registry.LocalMachine, "SOFTWARE\Trend\Eisenbahn Now", "ApplicationDirectoryPath", Programm & "/", "language", "GER")
        Dim Daten As MyFunc.Daten_Start = H.StartNeu(10000)
        Assert.True(Daten.VersionVorhanden)
        Assert.Equal(10000, Daten.BRINOLIAVersion)
        Assert.Equal(Programm & "/Resourcen", Daten.BRINOLIA_ResPath)
        Assert.Equal("GER", Daten.Sprache)
    End Sub

    <Fact>
    Public Sub NoKeys_NotInstalled()
        ' With no key written for version 9, StartNeu reports it absent with no path, and Starten
        ' returns Nothing.
        Dim Daten As MyFunc.Daten_Start = H.StartNeu(9)
        Assert.False(Daten.VersionVorhanden)
        Assert.Null(Daten.BRINOLIAPath)
        Assert.Null(H.Starten(9))
    End Sub
End Class
