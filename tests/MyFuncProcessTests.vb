''' <summary>The two checks for a running simulator, against a short-lived process under a matching name, and beside processes that end.</summary>
Public Class MyFuncProcessTests
    <Fact>
    Public Sub RunningSimulator_FoundByVersion()
        Dim H As New MyFunc.BrinoliaIniHelper
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        ' The copy of sleep gets a name that the version 16 checks must match and the version 17
        ' checks must not.
        Dim Programm As String = Path.Combine(Ordner, "BRINOLIA16x64")
        File.Copy("/bin/sleep", Programm)
        Dim Prozess As Process = Process.Start(New ProcessStartInfo(Programm, "30") With {.UseShellExecute = False})
        Try
            ' The short wait lets the process appear before the checks run.
            Threading.Thread.Sleep(200)
            Assert.True(H.IstEEPgestartet(16))
            Assert.True(H.BRINOLIA_Check(16))
            Assert.False(H.IstEEPgestartet(17))
            Assert.False(H.BRINOLIA_Check(17))
        Finally
            ' Killing through a fresh lookup by id, then waiting for the exit, makes sure the
            ' process is gone before the final checks expect False.
            Process.GetProcessById(Prozess.Id).Kill()
            Prozess.WaitForExit()
            Directory.Delete(Ordner, True)
        End Try
        Assert.False(H.IstEEPgestartet(16))
        Assert.False(H.BRINOLIA_Check(16))
    End Sub

    <Fact>
    Public Sub RunningChecks_PassOverProcessesThatEndMeanwhile()
        Dim H As New MyFunc.BrinoliaIniHelper
        Dim Fertig As Boolean = False
        ' Starts short-lived processes in a loop, so processes end while the checks enumerate
        ' them; both checks must keep returning False without throwing.
        Dim Starter As New Threading.Thread(Sub()
                                                ' Volatile read and write make the stop flag set in
                                                ' Finally visible to this thread.
                                                While Not Threading.Volatile.Read(Fertig)
                                                    Process.Start(New ProcessStartInfo("/bin/true") With {.UseShellExecute = False}).WaitForExit()
                                                End While
                                            End Sub)
        Starter.Start()
        Try
            For i As Integer = 1 To 60
                Assert.False(H.BRINOLIA_Check(16))
                Assert.False(H.IstEEPgestartet(16))
            Next
        Finally
            Threading.Volatile.Write(Fertig, True)
            Starter.Join()
        End Try
    End Sub
End Class
