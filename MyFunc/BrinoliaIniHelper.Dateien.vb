' Reads and writes INI- and INF-style resource description files through the Windows
' profile-string functions, and checks resource folders, running processes and a SQLite model
' database. Most readers open a file's first line to get its bracketed header section and strip
' the brackets. Where numbered sections follow, they cut the header's numeric suffix to get a
' prefix, then probe prefix01, prefix02 and onward until a lookup comes back empty. Paths are
' often probed in two places: the given folder and a sibling with ".unp" appended. When both
' exist, the ".unp" copy wins. Values are always read through a 1024-character space-filled buffer
' and cut to the length the call returns, so a missing key gives "".
Imports System.IO

Partial Public Class BrinoliaIniHelper

#Region "FUNKTIONEN / SUBS Datei"

    ''' <summary>
    ''' Returns the path of Signal_unsichtbar.3dm for versions below 13 and of dummy.3dm for 13 and
    ''' above, or Nothing if neither location has it. The ".unp" test runs second, so with Pfad
    ''' "C:\Res" and both "C:\Res\Signale\Signale\dummy.3dm" and
    ''' "C:\Res.unp\Signale\Signale\dummy.3dm" present, the ".unp" path is returned.
    ''' </summary>
    Public Function DummyErmitteln(ByVal Pfad As String, ByVal _BRINOLIAVersion As Integer) As String
        Dim Rueckgabe As String = Nothing

        If _BRINOLIAVersion < 13 Then
            If System.IO.File.Exists(Pfad & "\Signale\Signale\Signal_unsichtbar.3dm") Then
                Rueckgabe = Pfad & "\Signale\Signale\Signal_unsichtbar.3dm"
            End If
            If System.IO.File.Exists(Pfad & ".unp\Signale\Signale\Signal_unsichtbar.3dm") Then
                Rueckgabe = Pfad & ".unp\Signale\Signale\Signal_unsichtbar.3dm"
            End If
        End If
        ' The two version ranges do not overlap, so only one of the two blocks runs for any
        ' version.
        If _BRINOLIAVersion > 12 Then
            If System.IO.File.Exists(Pfad & "\Signale\Signale\dummy.3dm") Then
                Rueckgabe = Pfad & "\Signale\Signale\dummy.3dm"
            End If
            If System.IO.File.Exists(Pfad & ".unp\Signale\Signale\dummy.3dm") Then
                Rueckgabe = Pfad & ".unp\Signale\Signale\dummy.3dm"
            End If
        End If

        Return Rueckgabe


    End Function
    ''' <summary>
    ''' Makes the same probe as the version-13-and-above branch of DummyErmitteln, without a version
    ''' test, and returns Nothing when neither file exists.
    ''' </summary>
    Public Function DummyErmitteln_Ueber_12(ByVal Pfad As String) As String
        Dim Rueckgabe As String = Nothing

        If System.IO.File.Exists(Pfad & "\Signale\Signale\dummy.3dm") Then
            Rueckgabe = Pfad & "\Signale\Signale\dummy.3dm"
        End If
        If System.IO.File.Exists(Pfad & ".unp\Signale\Signale\dummy.3dm") Then
            Rueckgabe = Pfad & ".unp\Signale\Signale\dummy.3dm"
        End If

        Return Rueckgabe


    End Function
    ''' <summary>
    ''' Reports True when the marker model for the version exists in either the ".unp" folder or in
    ''' Pfad itself. Below version 15 the marker is DAMPFLOK89.3dm; from 15 on it is 61-001.3dm.
    ''' </summary>
    Public Function ResourcenEntpakt(ByVal Pfad As String, ByVal _BRINOLIAVersion As Integer) As Boolean
        Dim Rueckgabe As Boolean = False
        If _BRINOLIAVersion < 15 Then
            If System.IO.File.Exists(Pfad & ".unp\Rollmaterial\Schiene\Lokomotiven\DAMPFLOK89.3dm") Then
                Rueckgabe = True
            End If
            ' The plain folder is checked only when the ".unp" copy was missing, so one hit is
            ' enough for True.
            If Not Rueckgabe Then
                If System.IO.File.Exists(Pfad & "\Rollmaterial\Schiene\Lokomotiven\DAMPFLOK89.3dm") Then
                    Rueckgabe = True
                End If
            End If
        End If
        If _BRINOLIAVersion > 14 Then
            If System.IO.File.Exists(Pfad & ".unp\Rollmaterial\Schiene\Lokomotiven\61-001.3dm") Then
                Rueckgabe = True
            End If
            If Not Rueckgabe Then
                If System.IO.File.Exists(Pfad & "\Rollmaterial\Schiene\Lokomotiven\61-001.3dm") Then
                    Rueckgabe = True
                End If
            End If
        End If


        Return Rueckgabe
    End Function
    ''' <summary>
    ''' Collects the TreeOrder entries File00 to File50 from Suchpfad\index.ini, keeping their
    ''' original case. Empty entries are dropped, and so are EMPTYLINE.INF and SOURCES.INF in any
    ''' case. Gaps do not stop the scan, so File07 is still read when File03 is missing.
    ''' </summary>
    Public Function INI_Einlesen(ByVal Suchpfad As String, ByVal Index1 As Integer, ByVal Version As Integer) As List(Of String)
        Dim Nummer As String
        Dim Rueckgabeliste As New List(Of String)
        Dim Result As Integer
        Dim strBuffer As New String(" "c, 1024)
        Dim Schlüssel As String
        Dim INIDatei As String = ""
        Dim EintragGross As String
        ' A missing folder skips everything and gives an empty list, without even the INI path.
        If My.Computer.FileSystem.DirectoryExists(Suchpfad) Then
            INIDatei = Suchpfad & "\index.ini"
            For Index As Integer = 0 To 50
                ' Format with "00" pads to two digits, so Index 5 yields key "File05".
                Nummer = Format(Index, "00")
                Schlüssel = "File" & Nummer

                Result = GetPrivateProfileString("TreeOrder", Schlüssel, Nothing, strBuffer, strBuffer.Length, INIDatei)
                ' The API returns the number of characters copied, so Left cuts the value out of
                ' the space-filled buffer; a missing key returns 0 and gives "".
                EintragGross = UCase(Microsoft.VisualBasic.Left(strBuffer, Result))
                If EintragGross <> "EMPTYLINE.INF" And EintragGross <> "SOURCES.INF" And EintragGross <> "" Then
                    Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Result))
                End If
            Next
            ' The INI path is appended as the list's last element, after all kept entries.
            Rueckgabeliste.Add(INIDatei)
        End If
        Return Rueckgabeliste
    End Function
    ''' <summary>
    ''' Passing Nothing as the value makes WritePrivateProfileString delete just this key from the
    ''' section.
    ''' </summary>
    Public Sub EintragLoeschen(ByVal sSection As String, ByVal sKeyName As String, ByVal sIniFile As String)

        WritePrivateProfileString(sSection, sKeyName, Nothing, sIniFile)

    End Sub
    ''' <summary>
    ''' Passing Nothing as the key name makes WritePrivateProfileString remove the whole section
    ''' with all its keys.
    ''' </summary>
    Public Sub AbschnittLoeschen(ByVal sSection As String, ByVal sIniFile As String)

        WritePrivateProfileString(sSection, Nothing, Nothing, sIniFile)

    End Sub
    ''' <summary>
    ''' Reads six FileInfo keys from the INI beside a model file and joins them with "-##-",
    ''' appending the INI path as a seventh field. Missing keys still leave empty fields between
    ''' separators, so a split always gives seven parts.
    ''' </summary>
    Public Function IniModellLesen_Beschreibung(ByVal Pfad As String) As String
        Dim Trenner As String = "-##-"
        Dim result As Integer
        Dim Arr(5) As String

        Dim strBuffer As New String(" "c, 1024)
        ' Uppercasing first lets the replace match ".3dm" in any case. The path used and returned
        ' is therefore the uppercase INI path, e.g. "c:\res\lok.3dm" becomes "C:\RES\LOK.INI".
        Pfad = Replace(UCase(Pfad), ".3DM", ".INI")
        result = GetPrivateProfileString("FileInfo", "Name_GER", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(0) = Microsoft.VisualBasic.Left(strBuffer, result)
        result = GetPrivateProfileString("FileInfo", "Description_GER", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(1) = Microsoft.VisualBasic.Left(strBuffer, result)
        result = GetPrivateProfileString("FileInfo", "PdfDoc_GER", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(2) = Microsoft.VisualBasic.Left(strBuffer, result)
        result = GetPrivateProfileString("FileInfo", "Creator_Model", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(3) = Microsoft.VisualBasic.Left(strBuffer, result)
        result = GetPrivateProfileString("FileInfo", "Deployment_Start", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(4) = Microsoft.VisualBasic.Left(strBuffer, result)
        result = GetPrivateProfileString("FileInfo", "Deployment_End", Nothing, strBuffer, strBuffer.Length, Pfad)
        Arr(5) = Microsoft.VisualBasic.Left(strBuffer, result)
        Return Arr(0) & Trenner & Arr(1) & Trenner & Arr(2) & Trenner & Arr(3) & Trenner & Arr(4) & Trenner & Arr(5) & Trenner & Pfad
    End Function

    ''' <summary>
    ''' Writes one key into section Key_Name of SuchPfad. Text values (Zahl False) are wrapped in
    ''' double quotes; numbers are written bare. The API's return value is stored but not checked.
    ''' </summary>
    Public Sub INF_Schreiben_Einzeln_Wert(ByVal SuchPfad As String, ByVal Key_Name As String, ByVal Eintrag_Name As String, ByVal Eintrag_Wert As String, ByVal Zahl As Boolean)
        Dim ErgebniszahlGesamt As Integer
        Dim Wert As String
        If Zahl Then
            ErgebniszahlGesamt = WritePrivateProfileString(Key_Name, Eintrag_Name, Eintrag_Wert, SuchPfad)
        Else
            ' The profile reader drops one pair of surrounding quotes, so a value written as "abc"
            ' reads back as abc, with any leading or trailing spaces kept.
            Wert = """" & Eintrag_Wert & """"
            ErgebniszahlGesamt = WritePrivateProfileString(Key_Name, Eintrag_Name, Wert, SuchPfad)
        End If
    End Sub
    ''' <summary>
    ''' Finds the first free numbered section and fills it as a new subcategory. With header
    ''' "[ABC_01]" the prefix is "ABC_", and ABC_01, ABC_02 and so on are probed until one lacks
    ''' Name_GER. That section gets the same quoted name under all four language keys, a
    ''' FilterSection naming itself and, if given, Types. Its name is returned, or "" when sections
    ''' 1 to 3000 are all taken.
    ''' </summary>
    Public Function INF_Eintrag_Schreiben(ByVal INF_Datei_Pfad As String, ByVal INF_Datei As String, ByVal UnterKategorie As String, ByVal _TypeWert As String) As Object
        Dim reader As New IO.StreamReader(INF_Datei_Pfad)
        Dim Kategorie As String = Replace(reader.ReadLine, "[", "")
        Dim Name As String

        Dim result As Integer
        reader.Close()
        reader.Dispose()
        Kategorie = Replace(Kategorie, "]", "")
        ' Cutting the last two characters assumes the header section name ends in a two-digit
        ' number.
        Kategorie = Microsoft.VisualBasic.Left(Kategorie, Kategorie.Length - 2)
        Dim Rueckgabewert As String = ""

        Dim Schluessel As String
        Dim Abschnitt As String
        Dim strBuffer As New String(" "c, 1024)
        ' Numbering starts at 1 here, so a section numbered 00 is never probed or reused.
        For index As Integer = 1 To 3000
            Schluessel = Format(index, "00")
            Abschnitt = Kategorie & Schluessel

            result = GetPrivateProfileString(Abschnitt, "Name_GER", Nothing, strBuffer, strBuffer.Length, INF_Datei_Pfad)
            Name = Microsoft.VisualBasic.Left(strBuffer, result)
            If Name <> "" Then

            Else
                result = WritePrivateProfileString(Abschnitt, "Name_ENG", """" & UnterKategorie & """", INF_Datei_Pfad)
                result = WritePrivateProfileString(Abschnitt, "Name_GER", """" & UnterKategorie & """", INF_Datei_Pfad)
                result = WritePrivateProfileString(Abschnitt, "Name_FRA", """" & UnterKategorie & """", INF_Datei_Pfad)
                result = WritePrivateProfileString(Abschnitt, "Name_POL", """" & UnterKategorie & """", INF_Datei_Pfad)
                result = WritePrivateProfileString(Abschnitt, "FilterSection", """" & Abschnitt & """", INF_Datei_Pfad)
                If _TypeWert <> "" Then
                    result = WritePrivateProfileString(Abschnitt, "Types", _TypeWert, INF_Datei_Pfad)
                End If
                Rueckgabewert = Abschnitt
                Exit For
            End If
        Next
        Return Rueckgabewert
    End Function

    ''' <summary>
    ''' True if a process name starts with "BRINOLIA" followed by Version, e.g. "BRINOLIA16". On a 64-bit OS a
    ''' name must also contain "x64" to count.
    ''' </summary>
    Public Function BRINOLIA_Check(ByVal Version As Integer) As Boolean
        Dim Prozesse As System.Diagnostics.Process()
        Prozesse = System.Diagnostics.Process.GetProcesses
        Dim Rueckgabe As Boolean = False
        ' Every process is checked without stopping early, so the result is True if any one name
        ' matches. The 64-bit test is made afresh for each process.
        For Each Proz As System.Diagnostics.Process In Prozesse
            Try
                If Not Environment.Is64BitOperatingSystem Then
                    If Proz.ProcessName.StartsWith("BRINOLIA") Then
                        If Proz.ProcessName.StartsWith("BRINOLIA" & Version) Then
                            Rueckgabe = True
                        End If
                    End If
                End If
                If Environment.Is64BitOperatingSystem Then
                    If Proz.ProcessName.StartsWith("BRINOLIA") And Proz.ProcessName.Contains("x64") Then
                        If Proz.ProcessName.StartsWith("BRINOLIA" & Version) Then
                            Rueckgabe = True
                        End If
                    End If
                End If
            Catch ex As InvalidOperationException
                ' The process ended after the list was taken (Mono reads its name only now): pass it over.
            End Try
        Next
        Return Rueckgabe
    End Function
    ''' <summary>
    ''' Replaces the ScanPath list of the numbered section whose FilterSection equals FilterSection.
    ''' The search runs over sections prefix00 to prefix99, with the prefix cut from the header as
    ''' elsewhere.
    ''' </summary>
    Public Sub INF_ScanPath_Aktualisieren(ByVal INF_Datei_Pfad As String, ByVal Liste As List(Of String), ByVal FilterSection As String)
        Dim reader As System.IO.StreamReader
        Dim Kategorie As String
        Dim result As Integer
        Dim strBuffer As New String(" "c, 1024)
        reader = New IO.StreamReader(INF_Datei_Pfad)
        Kategorie = Replace(reader.ReadLine, "[", "")
        Kategorie = Replace(Kategorie, "]", "")
        reader.Close()
        reader.Dispose()
        Kategorie = Microsoft.VisualBasic.Left(Kategorie, Kategorie.Length - 2)
        Dim FilterBereich As String = ""
        Dim Abschnitt As String = ""
        Dim Schluessel As String
        For index As Integer = 0 To 99
            Schluessel = Format(index, "00")

            Abschnitt = Kategorie & Schluessel

            result = GetPrivateProfileString(Abschnitt, "FilterSection", Nothing, strBuffer, strBuffer.Length, INF_Datei_Pfad)
            FilterBereich = Microsoft.VisualBasic.Left(strBuffer, result)
            ' FilterSection values are stored quoted but read back without quotes, so the argument
            ' must be given unquoted to match.
            If FilterBereich = FilterSection Then
                Exit For
            End If
        Next
        ' Liste must contain a "LEER" entry or hold at least 100 items. Entries are written as
        ' ScanPath1, ScanPath2 and on, the list position plus one being the key number.
        For Index As Integer = 0 To 99
            If Liste(Index) = "LEER" Then
                Exit For
            End If
            ' Each key is deleted before it is written. Keys numbered beyond the new list length
            ' are left as they were.
            EintragLoeschen(FilterBereich, "ScanPath" & Index + 1, INF_Datei_Pfad)
            result = WritePrivateProfileString(FilterBereich, "ScanPath" & Index + 1, Liste(Index), INF_Datei_Pfad)
        Next
    End Sub

    ''' <summary>
    ''' Stores Inhalt quoted as Description_GER in the FileInfo section of the model's INI, the key
    ''' IniModellLesen_Beschreibung reads back. It returns "Ok" whatever the write result.
    ''' </summary>
    Public Function IniModellSchreiben_Beschreibung(ByVal INF_DateiPfad As String, ByVal Inhalt As String) As Object
        INF_DateiPfad = Replace(UCase(INF_DateiPfad), ".3DM", ".INI")
        Dim EintragsName As String = "Description_GER"
        Dim result As Integer
        result = WritePrivateProfileString("FileInfo", EintragsName, """" & Inhalt & """", INF_DateiPfad)
        Return "Ok"
    End Function
    ''' <summary>
    ''' Returns "CDIn" or "CDOut" for paths ending that way. For an existing file it instead returns
    ''' the Icon key of the header section named on its first line, which is "" when the key is
    ''' missing.
    ''' </summary>
    Public Function INF_Icon_Lesen(ByVal Suchpfad As String, ByVal UeberschriftEintrag As String) As String
        Dim Rueckgabe As String = ""
        Dim Kategorie As String = ""
        If Suchpfad.EndsWith("CDIn") Then
            Rueckgabe = "CDIn"
        End If
        If Suchpfad.EndsWith("CDOut") Then
            Rueckgabe = "CDOut"
        End If
        ' The header is used as read, without cutting any numeric suffix, so Icon comes from the
        ' header section itself.
        If System.IO.File.Exists(Suchpfad) Then
            Dim reader As New IO.StreamReader(Suchpfad)
            Kategorie = Replace(reader.ReadLine, "[", "")
            Kategorie = Replace(Kategorie, "]", "")
            reader.Close()
            reader.Dispose()
            Dim strBuffer As New String(" "c, 1024)
            Dim Ergebniszahl As Integer = 0
            Ergebniszahl = GetPrivateProfileString(Kategorie, "Icon", Nothing, strBuffer, strBuffer.Length, Suchpfad)
            Rueckgabe = Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl)
        End If
        Return Rueckgabe
    End Function
    ''' <summary>
    ''' Moves a model file and its INI from a ".unp" path to the same path without ".unp", e.g.
    ''' "C:\Res.unp\Lok\A.3dm" to "C:\RES\LOK\A.3DM". It returns whether the target model existed
    ''' beforehand. The INI is always moved or overwritten; the model is moved only when the
    ''' target's creation time is older.
    ''' </summary>
    Public Function DateiVerschieben(ByVal DateiUNP As String) As Boolean
        ' Replace is case-sensitive by default, so the path is uppercased to find ".unp" in any
        ' case; every occurrence is removed.
        Dim DateiAlt As String = Replace(UCase(DateiUNP), ".UNP", "")
        Dim Rueckgabe As Boolean = False
        Dim DateiAlt_Zeit As Date
        Dim DateiUNP_Zeit As Date
        If System.IO.File.Exists(DateiAlt) Then
            Rueckgabe = True
        Else
            Rueckgabe = False
        End If
        DateiUNP_Zeit = System.IO.File.GetCreationTime(DateiUNP)
        ' For a missing file GetCreationTime returns a fixed earliest file time instead of
        ' throwing. A missing target is therefore always older, and the model gets moved.
        DateiAlt_Zeit = IO.File.GetCreationTime(DateiAlt)
        Dim IniUNP As String = Replace(UCase(DateiUNP), ".3DM", ".INI")
        Dim iniAlt As String = Replace(UCase(DateiAlt), ".3DM", ".INI")
        ' Both branches carry out the same steps, so Rueckgabe only decides the return value.
        If Rueckgabe Then

            If Not System.IO.File.Exists(iniAlt) Then
                ' File.Move throws when the target exists, hence the copy-with-overwrite followed
                ' by delete in the other branch.
                System.IO.File.Move(IniUNP, iniAlt)
            Else
                System.IO.File.Copy(IniUNP, iniAlt, True)
                System.IO.File.Delete(IniUNP)
            End If
            ' Only a newer source replaces the model; an older or equally old source model stays
            ' at its ".unp" path.
            If DateiAlt_Zeit < DateiUNP_Zeit Then

                If Not System.IO.File.Exists(DateiAlt) Then
                    System.IO.File.Move(DateiUNP, DateiAlt)
                Else
                    System.IO.File.Copy(DateiUNP, DateiAlt, True)
                    System.IO.File.Delete(DateiUNP)
                End If
            End If
        Else

            If Not System.IO.File.Exists(iniAlt) Then
                System.IO.File.Move(IniUNP, iniAlt)
            Else
                System.IO.File.Copy(IniUNP, iniAlt, True)
                System.IO.File.Delete(IniUNP)
            End If
            If DateiAlt_Zeit < DateiUNP_Zeit Then

                If Not System.IO.File.Exists(DateiAlt) Then
                    System.IO.File.Move(DateiUNP, DateiAlt)
                Else
                    System.IO.File.Copy(DateiUNP, DateiAlt, True)
                    System.IO.File.Delete(DateiUNP)
                End If
            End If
        End If
        Return Rueckgabe
    End Function
    ''' <summary>
    ''' Builds a name list from an INF file. It starts with a "CDIn"/"CDOut" marker for such paths,
    ''' then adds the header section's name and the names of the numbered sections in order, and
    ''' ends with the section prefix. Sprache "GER" selects Name_GER; any other value selects
    ''' Name_ENG.
    ''' </summary>
    Public Function INF_Lesen(ByVal Suchpfad As String, ByVal Sprache As String) As List(Of String)

        Dim Rueckgabeliste As New List(Of String)
        Dim Ergebniszahl As Integer

        Dim strBuffer As New String(" "c, 1024)

        Dim Kategorie As String = ""
        If Suchpfad.EndsWith("CDIn") Then
            Rueckgabeliste.Add("CDIn")
        End If
        If Suchpfad.EndsWith("CDOut") Then
            Rueckgabeliste.Add("CDOut")
        End If

        ' A path that is not an existing file yields only the marker, or an empty list.
        If System.IO.File.Exists(Suchpfad) Then
            Dim Schluessel As String = ""

            Dim reader As New IO.StreamReader(Suchpfad)
            Kategorie = Replace(reader.ReadLine, "[", "")
            Kategorie = Replace(Kategorie, "]", "")
            reader.Close()
            reader.Dispose()
            If Sprache = "GER" Then
                Ergebniszahl = GetPrivateProfileString(Kategorie, "Name_GER", Nothing, strBuffer, strBuffer.Length, Suchpfad)
            Else
                Ergebniszahl = GetPrivateProfileString(Kategorie, "Name_ENG", Nothing, strBuffer, strBuffer.Length, Suchpfad)
            End If


            Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl))
            Dim Läng As Integer = Kategorie.Length
            ' creator_model.inf and creator_original.inf use three-digit section numbers and a
            ' plain Name key, so their prefix loses three characters. Header "[CR_001]" gives
            ' prefix "CR_" and sections CR_001, CR_002 and on. Contains is case-sensitive, so
            ' these names must appear in lowercase in the path.
            If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                Kategorie = Microsoft.VisualBasic.Left(Kategorie, Läng - 3)
            Else
                Kategorie = Microsoft.VisualBasic.Left(Kategorie, Läng - 2)
            End If
            Dim Abschnitt As String
            For index As Integer = 1 To 3000
                If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                    Schluessel = Format(index, "000")
                Else
                    Schluessel = Format(index, "00")
                End If

                Abschnitt = Kategorie & Schluessel
                If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                    Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                Else
                    If Sprache = "GER" Then
                        Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name_GER", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                    Else
                        Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name_ENG", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                    End If
                End If
                ' The first missing name ends the scan, so a gap hides all later sections. The
                ' bare prefix is then added as the final element.
                If Ergebniszahl > 0 Then
                    Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl))
                Else
                    Rueckgabeliste.Add(Kategorie)
                    Exit For
                End If
            Next
        End If
        Return Rueckgabeliste
    End Function
    ''' <summary>
    ''' Runs the same scan as INF_Lesen, but after the optional marker it also returns the full
    ''' header name and its first two "_"-separated parts. For example, "[ABC_01]" adds "ABC_01",
    ''' "ABC" and "01". The header must contain "_", otherwise Teiler(1) is out of range.
    ''' </summary>
    Public Function INF_Lesen_Komplett(ByVal Suchpfad As String, ByVal Sprache As String) As List(Of String)

        Dim Rueckgabeliste As New List(Of String)
        Dim Ergebniszahl As Integer

        Dim strBuffer As New String(" "c, 1024)

        Dim Kategorie As String = ""
        If Suchpfad.EndsWith("CDIn") Then
            Rueckgabeliste.Add("CDIn")
        End If
        If Suchpfad.EndsWith("CDOut") Then
            Rueckgabeliste.Add("CDOut")
        End If

        If System.IO.File.Exists(Suchpfad) Then
            Dim Schluessel As String = ""
            Dim Abschnitt As String = ""
            Dim reader As New IO.StreamReader(Suchpfad)
            Kategorie = Replace(reader.ReadLine, "[", "")
            Kategorie = Replace(Kategorie, "]", "")
            Dim Teiler() As String
            Teiler = Split(Kategorie, "_")

            reader.Close()
            reader.Dispose()
            Rueckgabeliste.Add(Kategorie)
            Rueckgabeliste.Add(Teiler(0))
            Rueckgabeliste.Add(Teiler(1))

            If Sprache = "GER" Then
                Ergebniszahl = GetPrivateProfileString(Kategorie, "Name_GER", Nothing, strBuffer, strBuffer.Length, Suchpfad)
            Else
                Ergebniszahl = GetPrivateProfileString(Kategorie, "Name_ENG", Nothing, strBuffer, strBuffer.Length, Suchpfad)
            End If


            Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl))
            Dim Läng As Integer = Kategorie.Length
            If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                Kategorie = Microsoft.VisualBasic.Left(Kategorie, Läng - 3)
            Else
                Kategorie = Microsoft.VisualBasic.Left(Kategorie, Läng - 2)
            End If
            For index As Integer = 1 To 3000
                If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                    Schluessel = Format(index, "000")
                Else
                    Schluessel = Format(index, "00")
                End If

                Abschnitt = Kategorie & Schluessel
                If Suchpfad.Contains("creator_model.inf") Or Suchpfad.Contains("creator_original.inf") Then
                    Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                Else
                    ' For numbered sections, German names are chosen only when Sprache is "de-DE".
                    If Sprache = "de-DE" Then
                        Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name_GER", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                    Else
                        Ergebniszahl = GetPrivateProfileString(Abschnitt, "Name_ENG", Nothing, strBuffer, strBuffer.Length, Suchpfad)
                    End If
                End If
                If Ergebniszahl > 0 Then
                    Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl))
                Else
                    Rueckgabeliste.Add(Kategorie)
                    Exit For
                End If
            Next
        End If
        Return Rueckgabeliste
    End Function
    ''' <summary>
    ''' Reads values from an INF file in one of three modes. With Header it returns only the header
    ''' name, its part up to and including the last "_", and the rest. Otherwise the section is
    ''' Key_Name plus the two-digit Schluessel_Nr, e.g. "ABC_" and 3 give "ABC_03".
    ''' </summary>
    Public Function INF_Lesen_Einzelnen_Wert(ByVal Suchpfad As String, ByVal Schluessel_Nr As Integer, ByVal Key_Name As String, ByVal Eintrag_Name As String, ByVal Header As Boolean) As List(Of String)

        Dim Rueckgabeliste As New List(Of String)

        Dim strBuffer As New String(" "c, 1024)
        Dim Ergebniszahl As Integer = 0

        Dim Kategorie As String = ""


        If System.IO.File.Exists(Suchpfad) Then
            Dim Schluessel As String = ""

            If Header Then
                Dim Praefix, Rest As String
                Dim Reader As New IO.StreamReader(Suchpfad)
                Kategorie = Replace(Reader.ReadLine, "[", "")
                Kategorie = Replace(Kategorie, "]", "")
                Reader.Close()
                Reader.Dispose()
                Dim Position As Integer
                ' InStrRev is 1-based and returns 0 when there is no "_", so Praefix is then ""
                ' and Rest is the whole header.
                Position = InStrRev(Kategorie, "_")
                Praefix = Microsoft.VisualBasic.Left(Kategorie, Position)
                Rest = Mid(Kategorie, Position + 1)
                Rueckgabeliste.Add(Kategorie)
                Rueckgabeliste.Add(Praefix)
                Rueckgabeliste.Add(Rest)


                Return Rueckgabeliste
            End If

            Schluessel = Format(Schluessel_Nr, "00")

            ' Any entry name containing "ScanPath" switches to the numbered-key mode below, so the
            ' caller passes the bare "ScanPath" stem.
            If Not Eintrag_Name.Contains("ScanPath") Then
                Dim Abschnitt As String = Key_Name & Schluessel
                Ergebniszahl = GetPrivateProfileString(Abschnitt, Eintrag_Name, Nothing, strBuffer, strBuffer.Length, Suchpfad)

                ' A plain value is split at commas. VB Split on an empty string returns one empty
                ' element, so a missing key yields a list with a single "" rather than an empty
                ' list.
                Dim Teiler() As String = Split(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl), ",")
                For Each Zeile As String In Teiler
                    Rueckgabeliste.Add(Zeile)
                Next
            Else

                ' ScanPath1 to ScanPath30 are all tried; missing ones are skipped rather than
                ' ending the scan.
                For Index As Integer = 1 To 30
                    Dim Abschnitt As String = Key_Name & Schluessel
                    Dim Eintrag As String = Eintrag_Name & Index
                    Ergebniszahl = GetPrivateProfileString(Abschnitt, Eintrag, Nothing, strBuffer, strBuffer.Length, Suchpfad)
                    If Ergebniszahl > 0 Then
                        Rueckgabeliste.Add(Microsoft.VisualBasic.Left(strBuffer, Ergebniszahl))
                    End If
                Next
            End If

        End If
        Return Rueckgabeliste
    End Function

    ''' <summary>
    ''' Decodes Base64 text to bytes and turns them into a string with the system default encoding.
    ''' Input that is not valid Base64 throws FormatException.
    ''' </summary>
    Public Function FromBase64(sText As String) As String
        Dim bByte() As Byte
        Dim sReturn As String
        bByte = System.Convert.FromBase64String(sText)
        sReturn = System.Text.Encoding.Default.GetString(bByte)
        FromBase64 = sReturn
    End Function
    ''' <summary>
    ''' Goes through the DB_KAT table of Categories\Models.db and handles rows whose name or path
    ''' contains either character tested. For "_HD(GK3)" entries it corrects the path, and for all
    ''' such rows it refreshes the stored name from the model's INI.
    ''' </summary>
    Public Sub UmlauteUmbenennen(ByVal Categories As String, ByVal ResourcenPfad As String)

        Dim db_connection As New System.Data.SQLite.SQLiteConnection
        Dim db_command As New System.Data.SQLite.SQLiteCommand
        db_connection.ConnectionString = "Data Source=" & Categories & "\Models.db" & ";useutf16encoding = True"
        db_connection.Open()
        db_command = db_connection.CreateCommand
        db_command.CommandText = "SELECT sName, sPath FROM DB_KAT "
        ' All rows are read into a list and the reader is closed before the loop, because the same
        ' command and connection are reused for the updates.
        Dim db_Reader As System.Data.SQLite.SQLiteDataReader = db_command.ExecuteReader()

        Dim Daten As New List(Of String)
        While db_Reader.Read()
            Daten.Add(db_Reader(0).ToString & "--##--" & db_Reader(1).ToString)
        End While
        db_Reader.Close()
        For Each Zeile As String In Daten
            If Zeile.Contains("�") Or Zeile.Contains("°") Then
                Dim Teile As String() = Split(Zeile, "--##--")
                Dim ModellName As String = Nothing
                ' For names containing "_HD(GK3)", sPath is rewritten with the character replaced,
                ' and sbPfad is then set to the uppercase INI form of the path from before the
                ' replacement. The second update matches on the new path, so it must follow the
                ' first.
                If Teile(0).Contains("_HD(GK3)") Then
                    Dim Original_Dateiname As String = Teile(1)
                    Dim DateinamenNeuIni As String = Replace(UCase(Teile(1)), ".3DM", ".INI")
                    Teile(1) = Replace(Teile(1), "�", "ü")

                    If System.IO.File.Exists(ResourcenPfad & Teile(1)) Then
                        ModellName = IniModellLesen(ResourcenPfad & Teile(1))
                    End If
                    If System.IO.File.Exists(ResourcenPfad & ".unp" & Teile(1)) Then
                        ModellName = IniModellLesen(ResourcenPfad & ".unp" & Teile(1))
                    End If

                    ' SQLite LIKE ignores ASCII case and treats "_" and "%" in the path as
                    ' wildcards, so a row can match a path that differs in those places.
                    db_command.CommandText = "UPDATE DB_KAT SET sPath = @Wert WHERE sPath LIKE @Pfad"
                    db_command.Parameters.Clear()
                    db_command.Parameters.AddWithValue("@Wert", Teile(1))
                    db_command.Parameters.AddWithValue("@Pfad", Original_Dateiname)
                    db_command.ExecuteNonQuery()
                    db_command.CommandText = "UPDATE DB_KAT SET sbPfad = @Wert WHERE sPath LIKE @Pfad"
                    db_command.Parameters.Clear()
                    db_command.Parameters.AddWithValue("@Wert", DateinamenNeuIni)
                    db_command.Parameters.AddWithValue("@Pfad", Teile(1))
                    db_command.ExecuteNonQuery()
                End If
                ' The ".unp" copy is read last and so wins when both exist; the result of
                ' IniModellLesen becomes the candidate name.
                If System.IO.File.Exists(ResourcenPfad & Teile(1)) Then
                    ModellName = IniModellLesen(ResourcenPfad & Teile(1))
                End If
                If System.IO.File.Exists(ResourcenPfad & ".unp" & Teile(1)) Then
                    ModellName = IniModellLesen(ResourcenPfad & ".unp" & Teile(1))
                End If

                ' VB compares a string with Nothing as with "", so an empty result also skips the
                ' name update.
                If ModellName <> Nothing Then
                    db_command.CommandText = "UPDATE DB_KAT SET sName = @Wert WHERE sPath LIKE @Pfad"
                    db_command.Parameters.Clear()
                    db_command.Parameters.AddWithValue("@Wert", ModellName)
                    db_command.Parameters.AddWithValue("@Pfad", Teile(1))
                    db_command.ExecuteNonQuery()
                End If
            End If
        Next
        ' The connection is closed only after every update, and the command and connection are
        ' then disposed.
        db_connection.Close()
        db_command.Dispose()
        db_connection.Dispose()

    End Sub
#End Region

End Class
