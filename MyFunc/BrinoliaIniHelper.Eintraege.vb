' Reads and writes Windows profile files (INI and INF) through GetPrivateProfileString and
' WritePrivateProfileString and hands the results back as strings or lists of strings. For
' category INF files, the first line is taken as the header section. Its trailing digits are cut
' off to form a prefix, and subsections are that prefix plus a number. So a header "Autos_00"
' written by HeaderSchreiben leads to subsections "Autos_01", "Autos_02" and so on. A TreeOrder
' list in a separate INI records INF file names in append order. Model data comes from the INI
' beside a .3DM file, reached by swapping the extension.
Partial Public Class BrinoliaIniHelper

    ''' <summary>
    ''' Returns the Name_Ger value from the FileInfo section of the INI that belongs to a .3DM model
    ''' path, or an empty string when the key or the file is missing.
    ''' </summary>
    Private Function IniModellLesen(ByVal Pfad As String) As String

        Dim RetVal As String
        Dim Länge As Integer
        ' 1024 spaces act as the output buffer that the API fills; values longer than the buffer
        ' come back shortened, and Left with the returned count cuts off the padding.
        RetVal = New String(Chr(32), 1024)
        Länge = 0

        ' UCase comes first because Replace compares case-sensitively, so ".3dm" in any letter
        ' case becomes ".INI"; Windows paths ignore case, so the uppercased path still opens the
        ' file.
        Pfad = Replace(UCase(Pfad), ".3DM", ".INI")

        Länge = GetPrivateProfileString("FileInfo", "Name_Ger", vbNullString, RetVal, RetVal.Length, Pfad)
        Return Left(RetVal, Länge)

    End Function

    ''' <summary>
    ''' Returns the header's German name, joined with "-#-" and the subsection prefix when a first
    ''' subsection exists. Example: first line "[Autos_00]" gives prefix "Autos_"; if Autos_01 has a
    ''' Name_Ger, the result is the header name &amp; "-#-Autos_", otherwise just the header name.
    ''' </summary>
    Public Function HeaderLesen(ByVal Suchpfad As String) As String
        Dim RetVal As String
        Dim Länge As Integer
        Dim Rueckgabe As String = ""
        Dim Abschnitt As String
        Dim ZusammenFügen As String = "-#-"
        Dim Kategorie As String
        Dim Unterkategorie(30) As String
        Dim HauptName As String
        Abschnitt = ""

        Dim reader As New System.IO.StreamReader(Suchpfad)

        ' Only the first line is read, and it must be the header section because the prefix is
        ' derived from it.
        Kategorie = reader.ReadLine  '***** Erste Zeile lesen
        Kategorie = Replace(Kategorie, "[", "")
        Kategorie = Replace(Kategorie, "]", "")
        reader.Close()
        reader.Dispose()

        RetVal = New String(Chr(32), 1024)
        Länge = 0

        Länge = GetPrivateProfileString(Kategorie, "Name_GER", vbNullString, RetVal, RetVal.Length, Suchpfad)
        HauptName = Left(RetVal, Länge)
        Länge = Kategorie.Length
        ' Drops the two-digit suffix; a first line shorter than two characters after the brackets
        ' are removed makes Left throw.
        Kategorie = Left(Kategorie, Länge - 2)

        Dim Nummer As String
        ' Up to thirty subsections are read, but only Unterkategorie(0) decides the result below,
        ' and the loop does not stop at a gap.
        For i As Integer = 1 To 30
            Nummer = Format(i, "00")
            Abschnitt = Kategorie & Nummer
            Länge = GetPrivateProfileString(Abschnitt, "Name_Ger", vbNullString, RetVal, RetVal.Length, Suchpfad)
            Unterkategorie(i - 1) = Left(RetVal, Länge)
        Next

        If Not Unterkategorie(0) = "" Then
            Rueckgabe = HauptName & ZusammenFügen & Kategorie
        Else
            Rueckgabe = HauptName
        End If

        Return Rueckgabe
    End Function

    ''' <summary>
    ''' Level 1 overwrites the header name (prefix &amp; "00") and returns an empty string. Level 2
    ''' renames every subsection whose current name equals AlterWert and returns the last one
    ''' renamed. Any other level changes nothing and returns an empty string.
    ''' </summary>
    Public Function INF_Eintrag_Aendern(ByVal INF_DateiPfad As String, ByVal INF_Datei As String, ByVal NeuerWert As String, ByVal IniEbene As Integer, ByVal AlterWert As String, ByVal Sprache As String) As String

        Dim reader As New System.IO.StreamReader(INF_DateiPfad)
        Dim Kategorie As String = reader.ReadLine
        Dim Länge As Integer
        Dim GefundeneSection As String
        Dim RetVal As String

        Kategorie = Replace(Kategorie, "[", "")
        Kategorie = Replace(Kategorie, "]", "")

        reader.Close()
        reader.Dispose()

        Länge = Kategorie.Length
        ' Same prefix rule as HeaderLesen: the last two characters of the bracket-free first line
        ' are removed.
        Kategorie = Left(Kategorie, Länge - 2)
        GefundeneSection = ""
        RetVal = New String(Chr(32), 1024)
        Länge = 0

        If IniEbene = 1 Then 'Schreiben in die Hauptebene Erster Eintrag "00"
            Dim Hauptebene As String = Format(0, "00")
            Dim Hauptebene1 As String = Kategorie & Hauptebene
            ' Any Sprache other than exactly "de-DE" selects the English key.
            If Sprache = "de-DE" Then
                ' Values are written inside double quotes; GetPrivateProfileString removes
                ' surrounding quotes on read, so the comparison with AlterWert in level 2 sees the
                ' bare text.
                WritePrivateProfileString(Hauptebene1, "Name_GER", """" & NeuerWert & """", INF_DateiPfad)
            Else
                WritePrivateProfileString(Hauptebene1, "Name_ENG", """" & NeuerWert & """", INF_DateiPfad)
            End If
        End If

        If IniEbene = 2 Then 'Schreiben in die 2te Ebene

            ' Scans prefix01 through prefix300, where Format gives "100" and up past 99, without
            ' stopping. Every match is renamed. An empty AlterWert matches each section lacking
            ' the key, and each of those then gets the key written.
            For i As Integer = 1 To 300
                Dim Unterebene As String = Format(i, "00")
                Dim Unterebene1 As String = Kategorie & Unterebene
                Dim Ermittelter_Wert As String
                If Sprache = "de-DE" Then
                    Länge = GetPrivateProfileString(Unterebene1, "Name_GER", vbNullString, RetVal, RetVal.Length, INF_DateiPfad)
                Else
                    Länge = GetPrivateProfileString(Unterebene1, "Name_ENG", vbNullString, RetVal, RetVal.Length, INF_DateiPfad)
                End If
                Ermittelter_Wert = Left(RetVal, Länge)


                'Abfrage bei gefundenem Wert
                If Ermittelter_Wert = AlterWert Then
                    If Sprache = "de-DE" Then
                        WritePrivateProfileString(Unterebene1, "Name_GER", """" & NeuerWert & """", INF_DateiPfad)
                    Else
                        WritePrivateProfileString(Unterebene1, "Name_ENG", """" & NeuerWert & """", INF_DateiPfad)
                    End If
                    ' Overwritten on each match, so the last renamed section is the one returned.
                    GefundeneSection = Unterebene1
                End If
            Next
        End If


        Return GefundeneSection

    End Function
    ''' <summary>
    ''' Section name is INF_Datei without ".inf" plus "_00", e.g. "Autos.inf" becomes "Autos_00".
    ''' Replace is case-sensitive, so "Autos.INF" would give "Autos.INF_00". All four language names
    ''' get the same quoted HauptKategorie, and Icon is set to 3.
    ''' </summary>
    Public Sub HeaderSchreiben(ByVal INF_Datei As String, ByVal INF_DateiPfad As String, ByVal HauptKategorie As String)

        Dim SuchSchlüssel As String
        Dim SectionName As String

        SectionName = Replace(INF_Datei, ".inf", "") & "_00"
        SuchSchlüssel = "Name_ENG"
        WritePrivateProfileString(SectionName, SuchSchlüssel, """" & HauptKategorie & """", INF_DateiPfad)

        SectionName = Replace(INF_Datei, ".inf", "") & "_00"
        SuchSchlüssel = "Name_GER"
        WritePrivateProfileString(SectionName, SuchSchlüssel, """" & HauptKategorie & """", INF_DateiPfad)

        SectionName = Replace(INF_Datei, ".inf", "") & "_00"
        SuchSchlüssel = "Name_FRA"
        WritePrivateProfileString(SectionName, SuchSchlüssel, """" & HauptKategorie & """", INF_DateiPfad)

        SectionName = Replace(INF_Datei, ".inf", "") & "_00"
        SuchSchlüssel = "Name_POL"
        WritePrivateProfileString(SectionName, SuchSchlüssel, """" & HauptKategorie & """", INF_DateiPfad)
        SectionName = Replace(INF_Datei, ".inf", "") & "_00"
        SuchSchlüssel = "Icon"
        WritePrivateProfileString(SectionName, SuchSchlüssel, 3, INF_DateiPfad)


    End Sub

    ''' <summary>
    ''' Appends INF_Datei to TreeOrder after the highest used FileNN key. Example: File00 and File02
    ''' set, File01 empty, gives LetzteNummer 2 and new key File03. With no entries, -1 + 1 gives
    ''' File00. Gaps are never refilled.
    ''' </summary>
    Public Sub INI_Schreiben(ByVal INI_Datei As String, ByVal INF_Datei As String, ByVal INI_DateiPfad As String)

        Dim Eintrag As String
        Dim Länge As Integer
        Dim LetzteNummer As Integer
        Dim RetVal As String = New String(Chr(32), 1024)
        Länge = 0

        LetzteNummer = -1
        Dim Nummer As String
        Dim SuchName As String
        For i As Integer = 0 To 300
            Nummer = Format(i, "00")
            SuchName = "File" & Nummer
            Länge = GetPrivateProfileString("TreeOrder", SuchName, vbNullString, RetVal, RetVal.Length, INI_DateiPfad)
            Eintrag = Left(RetVal, Länge)

            If Eintrag <> "" Then
                ' Nummer holds text such as "05"; assigning it to the Integer converts it to 5.
                LetzteNummer = Nummer
            End If

        Next
        WritePrivateProfileString("TreeOrder", "File" & Format(LetzteNummer + 1, "00"), """" & INF_Datei & """", INI_DateiPfad)

    End Sub
    ''' <summary>
    ''' Fills the first free slot among prefix01 to prefix30 (free meaning Name_GER is empty or
    ''' missing) and returns that section name. All four language names get UnterKategorie and
    ''' FilterSection points to the section itself. If all thirty slots are taken, nothing is
    ''' written and the Name_GER text of the thirtieth section is returned.
    ''' </summary>
    Public Function EintragSchreibenNeu(ByVal INF_DateiPfad As String, ByVal INF_Datei As String, ByVal UnterKategorie As String, ByVal ScanPath1 As String, ByVal ScanPath2 As String, ByVal ScanPath3 As String, ByVal ScanPath4 As String, ByVal ScanPath5 As String, ByVal ScanPath6 As String)
        Dim GefundeneUnterkategorie As String
        Dim reader As New System.IO.StreamReader(INF_DateiPfad)
        Dim Kategorie As String = reader.ReadLine
        Dim Länge As Integer

        Kategorie = Replace(Kategorie, "[", "")
        Kategorie = Replace(Kategorie, "]", "")

        reader.Close()
        reader.Dispose()

        Länge = Kategorie.Length
        Kategorie = Left(Kategorie, Länge - 2)

        GefundeneUnterkategorie = ""
        Dim RetVal As String

        RetVal = New String(Chr(32), 1024)
        Länge = 0


        For i As Integer = 1 To 30
            Dim UnterEbene As String
            Dim UnterEbene1 As String

            UnterEbene = Format(i, "00")
            UnterEbene1 = Kategorie & UnterEbene
            Länge = GetPrivateProfileString(UnterEbene1, "Name_GER", vbNullString, RetVal, RetVal.Length, INF_DateiPfad)
            GefundeneUnterkategorie = Left(RetVal, Länge)

            If GefundeneUnterkategorie = "" Then ' Neue UnterKategorie anlegen

                WritePrivateProfileString(UnterEbene1, "Name_ENG", """" & UnterKategorie & """", INF_DateiPfad)
                WritePrivateProfileString(UnterEbene1, "Name_GER", """" & UnterKategorie & """", INF_DateiPfad)
                WritePrivateProfileString(UnterEbene1, "Name_FRA", """" & UnterKategorie & """", INF_DateiPfad)
                WritePrivateProfileString(UnterEbene1, "Name_POL", """" & UnterKategorie & """", INF_DateiPfad)
                WritePrivateProfileString(UnterEbene1, "FilterSection", """" & UnterEbene1 & """", INF_DateiPfad)
                GefundeneUnterkategorie = UnterEbene1
                ' Each ScanPath key is written only for a non-empty argument, so unused paths
                ' leave no key behind.
                If Not ScanPath1 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath1", """" & ScanPath1 & """", INF_DateiPfad)
                End If
                If Not ScanPath2 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath2", """" & ScanPath2 & """", INF_DateiPfad)
                End If
                If Not ScanPath3 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath3", """" & ScanPath3 & """", INF_DateiPfad)
                End If
                If Not ScanPath4 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath4", """" & ScanPath4 & """", INF_DateiPfad)
                End If
                If Not ScanPath5 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath5", """" & ScanPath5 & """", INF_DateiPfad)

                End If

                If Not ScanPath6 = "" Then
                    WritePrivateProfileString(UnterEbene1, "ScanPath6", """" & ScanPath6 & """", INF_DateiPfad)
                End If

                WritePrivateProfileString(UnterEbene1, "Types", 24, INF_DateiPfad)

                ' Leaving here ensures one call creates at most one subsection.
                Exit For

            End If
        Next
        Return GefundeneUnterkategorie
    End Function

    ''' <summary>
    ''' Sums the character codes of Test and returns the sum as text, e.g. "AB" gives 65 + 66 =
    ''' "131", and an empty string gives "0"; different strings with equal sums give equal results.
    ''' </summary>
    Public Function GetAsci(ByVal Test As String) As String
        Dim Summe As Integer = 0
        For i As Integer = 1 To Len(Test)
            Summe += Asc(Mid(Test, i, 1))
        Next
        Return Summe
    End Function

    ''' <summary>
    ''' Returns a flat list in which each section whose header starts with "[Cate" contributes its
    ''' trailing number first, then its file entries. Callers tell numbers from entries only by
    ''' position. A missing file gives an empty list.
    ''' </summary>
    Public Function INI_Neue_Modelle_Lesen(ByVal Suchpfad As String) As List(Of String)

        Dim Ergebnis As New List(Of String)

        If IO.File.Exists(Suchpfad) Then 'Vorhandene INI vorhanden
            Dim RetVal As String
            Dim SuchName As String = ""
            Dim Zeile As String
            Dim Categorien As List(Of String)
            Dim reader As New System.IO.StreamReader(Suchpfad)
            Categorien = New List(Of String)

            ' Collects section names from the raw lines, since the profile API is only used below
            ' for single keys.
            While reader.Peek >= 0
                Zeile = reader.ReadLine
                If Zeile.StartsWith("[Cate") Then
                    Zeile = Zeile.Replace("[", "")
                    Zeile = Zeile.Replace("]", "")
                    Categorien.Add(Zeile)
                End If
            End While
            reader.Close()

            For Each Kategorie As String In Categorien

                Dim Zahl1, Zahl2 As String
                Zahl1 = Nothing : Zahl2 = Nothing

                ' Keeps up to the last two characters when numeric. Example: "Category12" gives
                ' "12", and "Category7" gives "7" because "y" is not numeric. A name with no
                ' trailing digit adds Nothing to the list.
                If IsNumeric(Mid(Kategorie, Kategorie.Length, 1)) Then Zahl1 = Mid(Kategorie, Kategorie.Length, 1)
                If IsNumeric(Mid(Kategorie, Kategorie.Length - 1, 1)) Then Zahl2 = Mid(Kategorie, Kategorie.Length - 1, 1) Else Zahl2 = Nothing

                If Zahl2 = Nothing Then Zahl1 = Zahl1 Else Zahl1 = Zahl2 & Zahl1

                Ergebnis.Add(Zahl1)

                RetVal = New String(Chr(32), 1024)
                Dim Länge As Integer = 0
                Dim Nummer As String = ""
                ' Keys here use four digits (File0001). Reading ends at the first missing or empty
                ' key, so entries after a gap are not returned.
                For i As Integer = 1 To 3000
                    Nummer = Format(i, "0000")
                    SuchName = "File" & Nummer
                    Länge = GetPrivateProfileString(Kategorie, SuchName, vbNullString, RetVal, RetVal.Length, Suchpfad)
                    If Länge > 0 Then
                        Ergebnis.Add(Left(RetVal, Länge))
                    Else
                        Exit For
                    End If

                Next
            Next


        End If
        Return Ergebnis

    End Function
    ''' <summary>
    ''' Always returns ten entries in a fixed order: name, description, PDF document, country, model
    ''' creator, original creator, generation, deployment start, deployment end, and icon. Missing
    ''' keys give empty strings, so callers can index by position.
    ''' </summary>
    Public Function INI_Modell_Lesen(ByVal Pfad As String) As List(Of String)
        Dim L_Ergebnis As New List(Of String)
        Dim RetVal As String
        Dim Länge As Integer
        RetVal = New String(Chr(32), 1024)
        Länge = 0

        Pfad = Replace(UCase(Pfad), ".3DM", ".INI")
        If System.IO.File.Exists(Pfad) Then

            Länge = GetPrivateProfileString("FileInfo", "Name_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Description_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))
            Länge = GetPrivateProfileString("FileInfo", "PdfDoc_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))
            Länge = GetPrivateProfileString("FileInfo", "Country", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Creator_Model", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Creator_Original", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Generation", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Deployment_Start", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Deployment_End", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Icon", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))
        Else


            ' When no INI sits beside the model, the same keys are read under \RESOURCEN.UNP\
            ' instead of \RESOURCEN\. That path is not checked, so a missing file there yields ten
            ' empty strings.
            Pfad = UCase(Pfad)
            Pfad = Replace(Pfad, "\RESOURCEN\", "\RESOURCEN.UNP\")
            Länge = GetPrivateProfileString("FileInfo", "Name_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Description_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))
            Länge = GetPrivateProfileString("FileInfo", "PdfDoc_GER", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))
            Länge = GetPrivateProfileString("FileInfo", "Country", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Creator_Model", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Creator_Original", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Generation", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Deployment_Start", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Deployment_End", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

            Länge = GetPrivateProfileString("FileInfo", "Icon", vbNullString, RetVal, RetVal.Length, Pfad)
            L_Ergebnis.Add(Left(RetVal, Länge))

        End If

        Return L_Ergebnis

    End Function
    ''' <summary>
    ''' Reads Name from prefix001, prefix002 and so on, where the prefix is the bracket-free first
    ''' line minus its last three characters, e.g. "[Kon_001]" gives "Kon_". It stops at the first
    ''' missing or empty Name.
    ''' </summary>
    Public Function KonLesen(ByVal Suchpfad As String) As List(Of String)
        Dim RetVal As String
        Dim Länge As Integer
        RetVal = New String(Chr(32), 1024)
        Länge = 0

        Dim L_Ergebnis As New List(Of String)
        Dim reader As New System.IO.StreamReader(Suchpfad)
        Dim Kategorie As String = reader.ReadLine  '***** Erste Zeile lesen
        reader.Close()
        reader.Dispose()

        Kategorie = Replace(Kategorie, "[", "")
        Kategorie = Replace(Kategorie, "]", "")
        ' A first line shorter than three characters after the brackets are removed makes Left
        ' throw.
        Kategorie = Left(Kategorie, Kategorie.Length - 3) 'Kürzen der Suchzahlen



        For i As Integer = 1 To 3000
            Dim Nummer As String
            Dim Abschnitt As String
            ' Past 999, Format yields four digits, e.g. "Kon_1000".
            Nummer = Format(i, "000")
            Abschnitt = Kategorie & Nummer
            Länge = GetPrivateProfileString(Abschnitt, "Name", vbNullString, RetVal, RetVal.Length, Suchpfad)
            If Länge > 0 Then
                L_Ergebnis.Add(Left(RetVal, Länge))
            Else
                Exit For
            End If

        Next

        Return L_Ergebnis

    End Function
    ''' <summary>
    ''' Returns 23 entries for section Ueberschrift: Name_GER, FilterSection and Types, then
    ''' ScanPath1 to ScanPath20. Missing keys give empty strings, so ScanPath n always sits at index
    ''' n + 2.
    ''' </summary>
    Public Function ScanPath(ByVal SuchDatei As String, ByVal Ueberschrift As String) As List(Of String)
        Dim L_Ergebnis As New List(Of String)
        Dim RetVal As String
        Dim Länge As Integer

        RetVal = New String(Chr(32), 1024)
        Länge = 0
        Dim Schluessel As String = ""
        Länge = GetPrivateProfileString(Ueberschrift, "Name_GER", vbNullString, RetVal, RetVal.Length, SuchDatei)
        L_Ergebnis.Add(Left(RetVal, Länge))


        Länge = GetPrivateProfileString(Ueberschrift, "FilterSection", vbNullString, RetVal, RetVal.Length, SuchDatei)
        L_Ergebnis.Add(Left(RetVal, Länge))

        Länge = GetPrivateProfileString(Ueberschrift, "Types", vbNullString, RetVal, RetVal.Length, SuchDatei)
        L_Ergebnis.Add(Left(RetVal, Länge))
        For i As Integer = 1 To 20
            Schluessel = "ScanPath" & i
            Länge = GetPrivateProfileString(Ueberschrift, Schluessel, vbNullString, RetVal, RetVal.Length, SuchDatei)
            L_Ergebnis.Add(Left(RetVal, Länge))
        Next


        Return L_Ergebnis
    End Function
    ''' <summary>
    ''' Collects MovAxis1_GER to MovAxis100_GER from FileInfo as "number-#-text", e.g. key
    ''' MovAxis3_GER gives "3-#-" plus its value. Missing keys are skipped without ending the scan,
    ''' so the leading number keeps the original axis index.
    ''' </summary>
    Public Function INI_Modell_Achse_Lesen(ByVal Suchpfad As String) As List(Of String)
        Suchpfad = UCase(Suchpfad)
        Suchpfad = Replace(Suchpfad, ".3DM", ".INI")
        Dim L_ergebnis As New List(Of String)
        Dim Schluessel As String
        Dim RetVal As String
        Dim Länge As Integer
        Schluessel = ""
        RetVal = New String(Chr(32), 1024)
        Länge = 0
        Dim rest As String
        For i As Integer = 1 To 100
            Schluessel = "MovAxis" & i & "_GER"
            Länge = GetPrivateProfileString("FileInfo", Schluessel, vbNullString, RetVal, RetVal.Length, Suchpfad)
            If Länge > 0 Then
                rest = Left(RetVal, Länge)
                L_ergebnis.Add(i & "-#-" & rest)
            End If
        Next
        Return L_ergebnis
    End Function
    ''' <summary>
    ''' Writes Wert unquoted to key Achse in FileInfo of Datei exactly as passed, with no .3DM to
    ''' .INI swap. For INI_Modell_Achse_Lesen to find the value, Datei must be the INI path and
    ''' Achse must have the form MovAxis&lt;n&gt;_GER.
    ''' </summary>
    Public Sub INI_Modell_Achse_Schreiben(ByVal Datei As String, ByVal Achse As String, ByVal Wert As String)
        WritePrivateProfileString("FileInfo", Achse, Wert, Datei)
    End Sub


End Class
