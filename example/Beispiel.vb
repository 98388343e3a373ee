''' <summary>
''' A caller of both libraries: reads the entries and the icon of a catalogue INF file with
''' MyFunc, and gives the icon's attributes, labelled from a language file, with Builder.
''' </summary>
Module Beispiel
    Sub Main()
        Dim Ordner As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Katalog As String = IO.Path.Combine(Ordner, "Signale.inf")
        Dim Helfer As New MyFunc.BrinoliaIniHelper
        Dim Funktionen As New Builder.Funktionen

        ' The header's name, the entries' names, then the prefix of the entries' sections.
        Dim Eintraege As List(Of String) = Helfer.INF_Lesen(Katalog, "GER")
        Dim Praefix As String = Eintraege(Eintraege.Count - 1)
        Console.WriteLine("Katalog: " & Eintraege(0))
        For i As Integer = 1 To Eintraege.Count - 2
            Console.WriteLine("  " & Praefix & Format(i, "00") & ": " & Eintraege(i))
        Next

        Dim Texte As List(Of String) = Funktionen.Language_Datei_Lesen(IO.Path.Combine(Ordner, "GER.lng"))
        Dim Symbol As List(Of String) = Funktionen.IconIDfestlegen("_" & Helfer.INF_Icon_Lesen(Katalog, "") & "_0", Texte)
        Console.WriteLine("Symbol " & Symbol(0) & ": Ebene 1 = " & Symbol(1) & ", Ebene 2 = " & Symbol(2) &
                          ", nutzbar = " & Symbol(3) & ", Bit = " & Symbol(4) & ", " & Symbol(5))
    End Sub
End Module
