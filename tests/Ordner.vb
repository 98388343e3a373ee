''' <summary>
''' A fresh folder for one test's files, at the root of the file system: its whole path is upper
''' case, since several methods upper-case a whole path (Windows ignores case), and absolute, since
''' MONO_IOMAP takes backslashes only in absolute paths.
''' </summary>
Public MustInherit Class MitOrdner
    Implements IDisposable
    Protected ReadOnly Ordner As String = "/T" & Guid.NewGuid().ToString("N").ToUpperInvariant()

    Public Sub New()
        Directory.CreateDirectory(Ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Ordner, True)
    End Sub

    ''' <summary>Writes the lines to Ordner\Name and gives back its path, with backslashes as the code writes them.</summary>
    Protected Function Datei(Name As String, ParamArray Zeilen() As String) As String
        Dim Pfad As String = Path.Combine(Ordner, Name.Replace("\", "/"))
        Directory.CreateDirectory(Path.GetDirectoryName(Pfad))
        File.WriteAllLines(Pfad, Zeilen)
        Return Ordner & "\" & Name
    End Function
End Class
