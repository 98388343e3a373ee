Public Class Funktionen
#Region "Deklarations"
    Private Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowTitle As String) As IntPtr
    ''' <summary>
    ''' Passing Nothing for class and title makes FindWindowEx match any child, so HWND picks
    ''' windows by position only.
    ''' </summary>
    Private Declare Auto Function FindWindowEx Lib "user32.dll" (ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowTitle As String) As IntPtr
    ''' <summary>
    ''' This is the ANSI entry point. The return value is the number of characters copied, without
    ''' the terminating null, so callers cut the buffer to that length.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpSchlüsselName As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer
#End Region
#Region "Window handle"


    ''' <summary>
    ''' Ermittelt das Handle(hwnd) eines Fensters(max. 4 Ebenen)
    ''' </summary>
    ''' <param name="Ebene1">Anzahl zu übergehende Fenster(Ebene1)</param>
    ''' <param name="Ebene2">Anzahl zu übergehende Fenster(Ebene2)</param>
    ''' <param name="Ebene3">Anzahl zu übergehende Fenster(Ebene3)</param>
    ''' <param name="Ebene4">Anzahl zu übergehende Fenster(Ebene4)</param>
    ''' <param name="_hwnd">Handle(temp.)</param>
    Public Function HWND(ByVal Ebene1 As Integer, ByVal Ebene2 As Integer, ByVal Ebene3 As Integer, ByVal Ebene4 As Integer, ByVal _hwnd As IntPtr, ByVal _FensterFrei As Boolean) As IntPtr
        ' 24.08.08

        'Unterfenster: findet immer nur das erste jedes Levels.
        'Sollen die Unterfenster durchgegangen werden, dann werden die Nachbarwindows ermittelt(hwndN), ....
        'Es werden maximal 4 Ebenen bearbeitet bzw. werden beachtet.
        Dim ui As Integer
        Dim uii As Integer
        Dim uiii As Integer
        Dim uiv As Integer
        Dim hwndErgebnis As IntPtr
        Dim hwndN As IntPtr
        Dim hwndNN As IntPtr
        Dim hwndNNN As IntPtr
        Dim hwndNNNN As IntPtr
        'Wenn Fenster frei ist, dann wird das Level 1 angezeigt.
        If _FensterFrei Then
            ' A free window has one level fewer. Each position moves up one level and level 4 is
            ' dropped, so at most three levels are followed.
            Ebene1 = Ebene2
            Ebene2 = Ebene3
            Ebene3 = Ebene4
            Ebene4 = 0
        End If

        ' Start before the first child: the first call, with a zero childAfter, gives the first
        ' child, and each later call with the previous handle as childAfter moves to the next
        ' sibling, so after k steps hwndN is child k. Example: Ebene1 = 3 gives the third child.
        ' A zero _hwnd searches the desktop's top-level windows.
        hwndN = IntPtr.Zero
        ' Fenster finden; Nachbarn der Fenster der gleichen Ebene suchen(gleicher Rang)
        For ui = 1 To Ebene1
            ' A zero handle returned for a missing sibling makes the next call start again at the
            ' first child.
            hwndN = FindWindowEx(_hwnd, hwndN, Nothing, Nothing)
            'Unterfenster 1. Ebene
            hwndErgebnis = hwndN
            'Unterfenster 2. Ebene
            If Ebene2 > 0 And ui = Ebene1 Then
                hwndNN = IntPtr.Zero
                'mit jedem _Fenster so verfahren:  -> Unterfenster X. Ebene
                For uii = 1 To Ebene2
                    hwndNN = FindWindowEx(hwndN, hwndNN, Nothing, Nothing)
                    hwndErgebnis = hwndNN
                    '3. Ebene
                    If Ebene3 > 0 And uii = Ebene2 Then
                        hwndNNN = IntPtr.Zero
                        For uiii = 1 To Ebene3
                            hwndNNN = FindWindowEx(hwndNN, hwndNNN, Nothing, Nothing)
                            hwndErgebnis = hwndNNN
                            '4. Ebene
                            If Ebene4 > 0 And uiii = Ebene3 Then
                                hwndNNNN = IntPtr.Zero
                                For uiv = 1 To Ebene4
                                    hwndNNNN = FindWindowEx(hwndNNN, hwndNNNN, Nothing, Nothing)
                                    hwndErgebnis = hwndNNNN
                                Next uiv
                            End If
                        Next uiii
                    End If
                Next uii
            End If
        Next ui
        HWND = hwndErgebnis
    End Function

#End Region

#Region "Bitkonvertierungs_Funktionen"
    ''' <summary>
    ''' Prüft im übergebenen Wert das Bit(BitNumber}
    ''' </summary>
    ''' <param name="Value">Dezimalwert</param>
    ''' <param name="BitNumber">Bitnummer(0-32)</param>
    Public Function TestBit(ByVal Value As Integer, ByVal BitNumber As Integer) As Boolean

        'Wurde 2 Bittest 11.04.10
        Dim Mask As Integer = 1 << BitNumber 'Calculate our flag
        ' The shift count is taken modulo 32, so BitNumber 32 tests bit 0 again. Example: Value 6
        ' with BitNumber 1 gives True.
        Return (Value And Mask) <> 0         'Test the value & return

    End Function

    ''' <summary>
    ''' Reads the catalogue order from Categories\Static_Structures\index.ini under _BRINOLIAResPath and
    ''' probes each listed file. If the directory is absent, nothing is read.
    ''' </summary>
    Public Function TreeLesen(ByVal _BRINOLIAResPath As String) As List(Of Daten_Tree)
        'Betreiber: zur Anzeige der Strassen_Objekte

        'Fall INI nicht vorhanden, Bauwerke_Tree.ini muss über BRINOLIA8 erstellt sein.
        '02.09.2010
        Dim Liste As New List(Of Daten_Tree)

        Dim TreeData As New Daten_Tree
        Dim TreePath As String 'Verzeichnis
        TreePath = _BRINOLIAResPath & "\Categories\Static_Structures"

        Dim GefundeneTreeDateien As New List(Of String)
        Dim DateiPfad As String = ""
        'Suche nach "Tree_"
        '02.09.10: zu häufiger Zugriff auf die INI, lesen in ein Array, Array auswerten.
        If My.Computer.FileSystem.DirectoryExists(TreePath) Then
            Dim _Laenge As Integer
            Dim _Zeile As String
            Dim _Schluessel As String
            Dim _Nummer As String
            Dim _EintragGross As String

            DateiPfad = (TreePath & "\index.ini")
            ' All keys from File00 to File300 are tried, with no stop at a gap. Format gives two
            ' digits up to 99 and three from 100 on.
            For si As Integer = 0 To 300
                _Zeile = New String(" ", 1024)
                _Laenge = 0
                _Nummer = Format(si, "00")
                _Schluessel = "File" & _Nummer
                ' Passing Nothing as the default makes a missing key return length 0, which gives
                ' an empty entry that the filter below drops. Values longer than 1023 characters
                ' are cut to the buffer.
                _Laenge = GetPrivateProfileString("TreeOrder", _Schluessel, Nothing, _Zeile, _Zeile.Length, DateiPfad)
                _EintragGross = UCase(Microsoft.VisualBasic.Left(_Zeile, _Laenge))
                ' The filter compares through UCase, so it ignores case, but names are stored with
                ' their original case.
                If _EintragGross <> "EMPTYLINE.INF" And _EintragGross <> "SOURCES.INF" And _EintragGross <> "" Then
                    GefundeneTreeDateien.Add(Microsoft.VisualBasic.Left(_Zeile, _Laenge))
                End If

            Next si
        End If
        Dim cdinVorhanden As Boolean = False
        For Each Datei As String In GefundeneTreeDateien
            'merken Rubrik
            Dim AktuelleRubrikStr As String = ""
            Dim dPos As Integer
            Dim RubrikNr As String = ""

            ' Only the exact, case-sensitive name CDIn is flagged, and it is never opened as a
            ' file.
            If Datei = "CDIn" Then
                cdinVorhanden = True
            Else
                ' Only the first line is read, to get the section name. A listed file that is
                ' absent makes the constructor throw.
                TreeData = New Daten_Tree
                TreeData.Datei = Datei
                Liste.Add(TreeData)
                Dim _Reader As System.IO.StreamReader = New System.IO.StreamReader(TreePath & "\" & Datei)
                AktuelleRubrikStr = Replace(_Reader.ReadLine, "[", "")
                AktuelleRubrikStr = Replace(AktuelleRubrikStr, "]", "")

                _Reader.Close()

                ' Keep the section name up to and including its last underscore. Example:
                ' "[Bank_03]" gives "Bank_", so the probes below read Bank_00, Bank_01 and so on.
                ' Without an underscore the prefix is empty and the sections are just "00", "01".
                dPos = InStrRev(AktuelleRubrikStr, "_")
                AktuelleRubrikStr = Microsoft.VisualBasic.Left(AktuelleRubrikStr, dPos)
                ' Sections are probed in order, and the first one without a Name_GER value ends
                ' the scan, so numbering must run without gaps from 00.
                For ii As Integer = 0 To 300
                    Dim _zeile2 As String = New String(" ", 1024)
                    Dim _laenge2 As Integer = 0
                    RubrikNr = Format(ii, "00")
                    Dim _abschnitt As String = AktuelleRubrikStr & RubrikNr
                    _laenge2 = GetPrivateProfileString(_abschnitt, "Name_GER", Nothing, _zeile2, _zeile2.Length, TreePath & "\" & Datei)
                    Dim _eintragstr As String = Microsoft.VisualBasic.Left(_zeile2, _laenge2)

                    If _eintragstr = "" Then
                        Exit For
                    End If
                    Dim Details As New Daten_Tree_Details
                    Details.Name = _eintragstr
                    Details.FilterSection = Lesen(_abschnitt, "FilterSection", TreePath & "\" & Datei)
                    Details.Icons = Lesen(_abschnitt, "Icon", TreePath & "\" & Datei)
                    Details.Types = Lesen(_abschnitt, "Types", TreePath & "\" & Datei)
                    For sp As Integer = 1 To 300
                        Dim _ScanPath As String = Lesen(_abschnitt, "ScanPath" & sp, TreePath & "\" & Datei)
                        If _ScanPath = "" Then Exit For
                        Details.ScanPath.Add(_ScanPath)
                    Next sp
                    TreeData.Inhalt.Add(Details)

                Next ii
            End If

        Next
        Return Liste

    End Function

    ''' <summary>
    ''' _Element is read late bound through its checkstate member, so it must expose one or the call
    ''' throws at run time.
    ''' </summary>
    Public Function BitSetzenNeu(ByVal _Ursprung As Integer, ByVal _Bit1 As Integer, ByVal _Bit2 As Integer, ByVal _Element As Object) As Integer

        ' 3.03.10
        ' BitSetzen: Wert(_Ursprung) an Stellen von _Bit1 bis _Bit2 anhand vom Item_Wert(_Element) mit UND setzen
        ' Liste umstellen und bitweise auswerten(bi)
        ' Bit_List mit Array werden.

        'Bitliste: darin wird nun nach und nach ein gesetztes Bit auf 1 gesetzt.
        Dim _checkstate As Integer = _Element.checkstate
        Dim BitList(40) As Byte
        Dim bi As Integer = 0

        For bi = 0 To 40
            If (_Ursprung And 2 ^ bi) <> 0 Then BitList(bi) = 1 Else BitList(bi) = 0
        Next bi

        If _Bit2 < 0 Then _Bit2 = _Bit2 * -1 'Wert muss positiv sein

        'Checkstate als Zahl in die Stellen _Bit1 bis _Bit2 schreiben, die übrigen Bits bleiben
        For bi = _Bit1 To _Bit2
            BitList(bi) = (_checkstate >> (bi - _Bit1)) And 1
        Next bi
        Dim _Ergebnis As Integer = 0
        For bi = 0 To 31
            If BitList(bi) = 1 Then _Ergebnis = _Ergebnis Or (1 << bi)
        Next bi
        Return _Ergebnis

    End Function
    ''' <summary>
    ''' Sets only the two positions _Bit1 and _Bit2 of _Ursprung to _Wert and returns the rebuilt
    ''' value. Positions between them are left as they were. Example: _Ursprung 5, _Bit1 = _Bit2 =
    ''' 1, _Wert 1 gives 7.
    ''' </summary>
    Public Function BitSetzen(ByVal _Ursprung As Integer, ByVal _Bit1 As Integer, ByVal _Bit2 As Integer, ByVal _Wert As Integer) As Integer

        ' 1.03.10
        ' BitSetzen: Wert(_Ursprung) an Stellen von _Bit1 bis _Bit2 anhand vom Item_Wert(_Element) mit UND setzen

        'Bitliste: Darin wird nun abhängig vom Wert das entsprechende Bit auf 1 gesetzt werden.
        Dim _Ergebnis As Integer = 0
        ' Only bits 0 to 17 are rebuilt (values 1 to 131072). Higher bits of _Ursprung are dropped
        ' from the result, and a _Bit1 or _Bit2 above 17 throws IndexOutOfRangeException.
        Dim DezWertMax As Integer = 17
        Dim DezWerte(DezWertMax) As Integer
        Dim Ew As Integer = 1

        Dim Ax1 As Integer = 0
        For Ax1 = 0 To DezWertMax
            DezWerte(Ax1) = Ew
            Ew *= 2
        Next Ax1

        Dim BitList(DezWertMax) As Byte

        'Umrechnung in die Bitliste
        Dim bi As Integer = 0
        'Faktor 2 hoch bi, führt zu einem falschen Wert, ein Wert kann nur _aus_ der Bitliste errechnet werden.
        'Bitliste aufbauen
        For bi = 0 To DezWertMax
            If (_Ursprung And 2 ^ bi) <> 0 Then BitList(bi) = 1 Else BitList(bi) = 0
        Next bi
        'Wert übernehmen
        BitList(_Bit1) = _Wert
        BitList(_Bit2) = _Wert
        Ew = 0
        ' Only a stored 1 adds its power of two, so any other _Wert clears the bit. A _Wert
        ' outside 0 to 255 already fails the Byte conversion.
        For Each zahl As Byte In BitList
            If zahl = 1 Then
                _Ergebnis += DezWerte(Ew) 'Ergebnis erweitern
            End If
            Ew += 1
        Next zahl

        Return _Ergebnis

    End Function
    ''' <summary>
    ''' Builds 2 ^ (_Dann + 16) and adds the low 16 bits of _Wenn. Example: _Wenn 5 with _Dann 0
    ''' gives 65536 + 5 = 65541.
    ''' </summary>
    Public Function BitSetzen_Wenn_Dann(ByVal _Wenn As Integer, ByVal _Dann As Integer) As Integer

        '19.05.2010
        ' BitSetzen: Wert(_Ursprung) an Stellen von _Bit1 bis _Bit2 anhand vom Item_Wert(_Element) mit UND setzen
        Dim _Ergebnis As Integer = 0
        Dim Ew As Integer = 1
        Dim Wert As Boolean

        Dim DanachNr As Integer
        Dim DanachW As Integer = 1

        ' With _Dann of 15 or more the Integer doubling overflows and throws OverflowException.
        ' With _Dann below -15 the loop does not run and no high part is set.
        For DanachNr = 0 To _Dann + 15
            DanachW = DanachW * 2
            _Ergebnis = DanachW
        Next DanachNr


        For Ax1 As Integer = 0 To 15
            Wert = TestBit(_Wenn, Ax1)
            If Wert = True Then _Ergebnis += Ew
            Ew *= 2
        Next Ax1
        Return _Ergebnis

    End Function
    ''' <summary>
    ''' Extracts positions _Bit1 to _Bit2 of _Wert, both inclusive, as a number whose bit 0 is
    ''' _Bit1. Example: _Wert 44 (bits 2, 3, 5), _Bit1 2, _Bit2 4 gives 3.
    ''' </summary>
    Public Function BitArrayAuswerten(ByVal _Wert As Integer, ByVal _Bit1 As Integer, ByVal _Bit2 As Integer) As Integer

        ' 31.12.09"11.05.2010
        ' BitArrayAuswerten: Wert(_Ursprung) an Stellen von _Bit1 bis _Bit2 anhand vom Item_Wert(_Element) mit UND setzen

        Dim BitList(40) As Byte
        Dim bi As Integer = 0
        Dim _BitNeu As Long
        Dim pos As Integer
        Dim _Rueckgabe As Integer = 0

        ' The And with a Double power widens _Wert to Long, so for a negative _Wert positions 32
        ' to 40 read as 1.
        For bi = 0 To 40
            If (_Wert And 2 ^ bi) <> 0 Then
                BitList(bi) = 1
            Else
                BitList(bi) = 0
            End If
        Next bi

        ' A negative upper bound is used as its magnitude. A _Bit1 greater than _Bit2 returns 0,
        ' and a bound outside 0 to 40 throws IndexOutOfRangeException.
        If _Bit2 < 0 Then _Bit2 = _Bit2 * -1 'Wert muss positiv sein
        _BitNeu = 0
        pos = 0

        For bi = _Bit1 To _Bit2
            pos += 1
            If BitList(bi) = 1 Then
                If pos = 1 Then _BitNeu = 2 ^ 0
                If pos = 2 Then _BitNeu = 2 ^ 1
                If pos = 3 Then _BitNeu = 2 ^ 2
                If pos = 4 Then _BitNeu = 2 ^ 3
                If pos = 5 Then _BitNeu = 2 ^ 4
                If pos = 6 Then _BitNeu = 2 ^ 5
                If pos = 7 Then _BitNeu = 2 ^ 6
                If pos = 8 Then _BitNeu = 2 ^ 7
                If pos = 9 Then _BitNeu = 2 ^ 8
                If pos = 10 Then _BitNeu = 2 ^ 9
                If pos = 11 Then _BitNeu = 2 ^ 10
                If pos = 12 Then _BitNeu = 2 ^ 11
                If pos = 13 Then _BitNeu = 2 ^ 12
                If pos = 14 Then _BitNeu = 2 ^ 13
                If pos = 15 Then _BitNeu = 2 ^ 14
                If pos = 16 Then _BitNeu = 2 ^ 15
                If pos = 17 Then _BitNeu = 2 ^ 16
                If pos = 18 Then _BitNeu = 2 ^ 17
                If pos = 19 Then _BitNeu = 2 ^ 18
                If pos = 20 Then _BitNeu = 2 ^ 19
                If pos = 21 Then _BitNeu = 2 ^ 20
                If pos = 22 Then _BitNeu = 2 ^ 21
                If pos = 23 Then _BitNeu = 2 ^ 22
                If pos = 24 Then _BitNeu = 2 ^ 23
                If pos = 25 Then _BitNeu = 2 ^ 24
                If pos = 26 Then _BitNeu = 2 ^ 25
                If pos = 27 Then _BitNeu = 2 ^ 26
                If pos = 28 Then _BitNeu = 2 ^ 27
                If pos = 29 Then _BitNeu = 2 ^ 28
                If pos = 30 Then _BitNeu = 2 ^ 29
                If pos = 31 Then _BitNeu = 2 ^ 30
                If pos = 32 Then _BitNeu = 2 ^ 31
                ' A set bit at the 32nd position of the range adds 2^31, which does not fit in
                ' Integer and makes CInt throw.
                _Rueckgabe = CInt(_Rueckgabe + _BitNeu)

            End If
        Next bi

        Return _Rueckgabe

    End Function

#End Region

#Region "Switchfunktion: sx2(Texture)"
    ' Wert aus der Config(Switches.INI) funkTextur auslesen und eintragen
    Public Function Switch_Datei_Lesen(ByVal _FileName As String, ByVal _ID As String) As List(Of String)
        Dim _Liste As New List(Of String)
        Dim schalter As String
        ' Always returns four entries, keys A to D of section SW_<_ID> in that order. A missing
        ' key gives an empty string, so each list index stays tied to its key.
        For D As Integer = 1 To 4
            schalter = ""
            Select Case D
                Case 1 : schalter = Lesen("SW_" & _ID, "A", _FileName)
                Case 2 : schalter = Lesen("SW_" & _ID, "B", _FileName)
                Case 3 : schalter = Lesen("SW_" & _ID, "C", _FileName)
                Case 4 : schalter = Lesen("SW_" & _ID, "D", _FileName)
            End Select
            _Liste.Add(schalter)
        Next
        Return _Liste
    End Function

#End Region

#Region "Language_Datei_Lesen"
    ''' <summary>
    ''' Reads keys M0 to M9, M10 to M99, M100 onward from section Text without zero padding, and
    ''' stops at the first missing or empty key. List index n therefore holds the text of key Mn.
    ''' </summary>
    Public Function Language_Datei_Lesen(ByVal _FileName) As List(Of String)
        Dim _Liste As New List(Of String)
        Dim _Index As String = ""
        Dim _Text As String

        For L As Integer = 0 To 1000
            If L = 99 Then _Index = ""
            If L < 1000 Then _Index = Format(L, "000")
            If L < 100 Then _Index = Format(L, "00")
            If L < 10 Then _Index = Format(L, "0")
            _Text = Lesen("Text", "M" & _Index, _FileName)
            If _Text = "" Then Exit For
            _Liste.Add(_Text)
        Next
        Return _Liste
    End Function
#End Region

#Region "Ini Datei schreiben und lesen"

    Public Function Lesen(ByRef _AppName As String, ByVal _Schluessel As String, ByVal _Datei As String) As String

        Lesen = ""
        Dim Laenge As Integer
        Dim Ergeb As String = New String(" ", 1024)

        ' Returns an empty string when the file, section or key is missing, because no default is
        ' passed and the copied length is then 0. Results are cut to 1023 characters by the
        ' buffer.
        Laenge = GetPrivateProfileString(_AppName, _Schluessel, Nothing, Ergeb, Ergeb.Length, _Datei)  ' Ini probieren
        'INI lesen END

        Lesen = Microsoft.VisualBasic.Left(Ergeb, Laenge)
    End Function
#End Region
End Class
