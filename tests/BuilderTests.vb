Imports System.Windows.Forms

Public Class BuilderBitTests
    Private ReadOnly F As New Builder.Funktionen

    <Fact>
    Public Sub TestBit_ReadsOneBit()
        ' 6 is binary 110: bit 1 is set, bit 0 is not.
        Assert.True(F.TestBit(6, 1))
        Assert.False(F.TestBit(6, 0))
    End Sub

    <Fact>
    Public Sub BitSetzen_SetsAndClearsTheTwoPositions_DropsBitsAbove17()
        ' 5 (101) with bit 1 set becomes 7 (111), and clearing it again gives 5; in the third case
        ' bit 18 is lost, leaving bit 0 plus the newly set bit 3, which is 9.
        Assert.Equal(7, F.BitSetzen(5, 1, 1, 1))
        Assert.Equal(5, F.BitSetzen(7, 1, 1, 0))
        Assert.Equal(1 + 8, F.BitSetzen((1 << 18) + 1, 3, 3, 1))
    End Sub

    <Fact>
    Public Sub BitSetzen_Wenn_Dann_HighPartAndLowBits()
        ' The second argument sets the part above the low 16 bits and replaces what was there: 0
        ' gives 65536, 1 gives 131072 even though 65536 was already set, and -16 leaves only the
        ' low bits.
        Assert.Equal(65541, F.BitSetzen_Wenn_Dann(5, 0))
        Assert.Equal(131072 + 3, F.BitSetzen_Wenn_Dann(3 + 65536, 1))
        Assert.Equal(5, F.BitSetzen_Wenn_Dann(5, -16))
    End Sub

    <Fact>
    Public Sub BitArrayAuswerten_ReadsARangeAsNumber()
        ' 44 is 101100, so bits 2 to 4 read 011, which is 3; a negative end is taken by its size,
        ' and a start above the end yields 0.
        Assert.Equal(3, F.BitArrayAuswerten(44, 2, 4))
        Assert.Equal(3, F.BitArrayAuswerten(44, 2, -4))
        Assert.Equal(0, F.BitArrayAuswerten(44, 4, 2))
    End Sub

    <Fact>
    Public Sub BitSetzenNeu_WritesTheCheckStateIntoTheRange()
        Dim Box As New CheckBox With {.ThreeState = True, .CheckState = CheckState.Indeterminate}
        ' An indeterminate box writes 2 (binary 10) into bits 2 to 3, so 0xFF loses bit 2 and
        ' becomes 0xFB; an unchecked box writes 0, turning 0x1FF into 0x1F3 with the end given as
        ' -3.
        Dim Neu As Integer = F.BitSetzenNeu(&HFF, 2, 3, Box)
        Assert.Equal(&HFB, Neu)
        Assert.Equal(2, F.BitArrayAuswerten(Neu, 2, 3))
        Box.CheckState = CheckState.Unchecked
        Assert.Equal(&H1F3, F.BitSetzenNeu(&H1FF, 2, -3, Box))
    End Sub

    <Fact>
    Public Sub IconIDfestlegen_KnownAndUnknownName()
        Dim Texte As New List(Of String)
        ' The list needs 142 entries because a known name returns an entry of this list as its
        ' last value, index 141 for _36_0; an unknown name gives just three zeros.
        For i As Integer = 0 To 141
            Texte.Add("T" & i)
        Next
        Assert.Equal(New String() {"12", "2", "3", "1", "3", "T88"}, F.IconIDfestlegen("_12_0.gif", Texte).ToArray())
        Assert.Equal(New String() {"36", "4", "0", "1", "0", "T141"}, F.IconIDfestlegen("_36_0", Texte).ToArray())
        Assert.Equal(New String() {"0", "0", "0"}, F.IconIDfestlegen("_50_0", Texte).ToArray())
    End Sub
End Class

Public Class BuilderWindowTests
    <Fact>
    Public Sub HWND_FindsAWindowByItsPosition_InWindowsOrder()
        Dim F As New Builder.Funktionen
        Dim Form As New Form
        Dim A As New Button, B As New Panel With {.Left = 100}, C As New Button With {.Left = 300}
        Dim B1 As New Button, B2 As New Button With {.Top = 30}, B3 As New Button With {.Top = 60}
        B.Controls.AddRange({B1, B2, B3})
        Form.Controls.AddRange({A, B, C})
        ' Showing the form and pumping its messages creates the child windows before HWND searches
        ' them.
        Form.Show()
        Application.DoEvents()
        Try
            ' As Windows' FindWindowEx gives them: Controls(0) first, each as the control's own Handle.
            Assert.Equal(B.Handle, F.HWND(2, 0, 0, 0, Form.Handle, False))
            Assert.Equal(C.Handle, F.HWND(3, 0, 0, 0, Form.Handle, False))
            ' The second argument picks a child inside the chosen window: inside panel B, 2 gives
            ' B2 and 1 gives B1.
            Assert.Equal(B2.Handle, F.HWND(2, 2, 0, 0, Form.Handle, False))
            Assert.Equal(B1.Handle, F.HWND(2, 1, 0, 0, Form.Handle, False))
            Assert.Equal(B3.Handle, F.HWND(9, 2, 3, 0, Form.Handle, True))
            ' Past the last child FindWindowEx gives 0, and the next step starts again at the first.
            Assert.Equal(A.Handle, F.HWND(5, 0, 0, 0, Form.Handle, False))
            Assert.Equal(A.Handle, F.HWND(1, 0, 0, 0, Form.Handle, False))
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the form open.
            Form.Close()
        End Try
    End Sub
End Class
