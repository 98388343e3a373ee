Partial Public Class Funktionen

#Region "IconNummerfestlegen"
    ''' <summary>
    ''' Maps an icon name, by its number prefix, to six entries: the icon number, layer 1, layer 2,
    ''' the usage value, a fifth value and a label from LTexte. Numbers are stored as their decimal
    ''' strings. An unmatched name gives only three entries of "0" and no label, so callers must
    ''' check Count before reading indexes 3 to 5.
    ''' </summary>
    Public Function IconIDfestlegen(ByVal _Name As String, ByVal LTexte As List(Of String)) As List(Of String)
        Dim _List As New List(Of String)
        ' Each prefix has "_0" after the number, so "_1_0" cannot match a name starting "_10_0",
        ' and branch order does not decide the result. A Nothing _Name throws before any branch is
        ' tested.
        If _Name.StartsWith("_1_0") Then
            _List.Add(1)    ' Schalldefinition 'S'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(0)    'Bit 0
            ' LTexte needs at least 96 entries for the branches up to "_99_0" and 142 for "_36_0".
            ' A shorter list throws ArgumentOutOfRangeException only when such a branch is taken.
            _List.Add(LTexte(83))
        ElseIf _Name.StartsWith("_2_0") Then
            _List.Add(2)
            _List.Add(1)   'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(5)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(84))
        ElseIf _Name.StartsWith("_3_0") Then
            ' Icons 1, 3 and 4 share label 83 and usage 1. Icons 3 and 4 differ from icon 1 in
            ' layer 2 and the fifth value.
            _List.Add(3)    ' 'halten
            _List.Add(1)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(1)    'halten
            _List.Add(LTexte(83))
        ElseIf _Name.StartsWith("_4_0") Then
            _List.Add(4)   ' 'alt
            _List.Add(1)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(2)    'alt
            _List.Add(LTexte(83))
        ElseIf _Name.StartsWith("_5_0") Then
            _List.Add(5)    'Spannungsversorgung 'E'
            _List.Add(1)    'Layer 1
            _List.Add(4)    ' Layer 2
            _List.Add(5)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(85))
        ElseIf _Name.StartsWith("_6_0") Then
            ' Icons 6 to 9 differ only in the first and fifth values (0, 3, 2, 1), so each of them
            ' keeps a distinct fifth value.
            _List.Add(6)    ' Elektroschalter 'v.23'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(0)    'aus
            _List.Add(LTexte(86))
        ElseIf _Name.StartsWith("_7_0") Then
            _List.Add(7)    ' Elektroschalter 'v.23'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(3)    'aus
            _List.Add(LTexte(86))
        ElseIf _Name.StartsWith("_8_0") Then
            _List.Add(8)    ' Elektroschalter 'v.23'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(2)    'aus
            _List.Add(LTexte(86))
        ElseIf _Name.StartsWith("_9_0") Then
            _List.Add(9)    ' Elektroschalter 'v.23'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(1)    'aus
            _List.Add(LTexte(86))
        ElseIf _Name.StartsWith("_10_0") Then
            _List.Add(10)    'Licht  'L'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_11_0") Then
            _List.Add(11)    'Licht  'L'
            _List.Add(1)    'Layer 1
            ' Icon 11 is the only light icon with layer 2 set to 0.
            _List.Add(0)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_12_0") Then
            ' Icons 12 to 21 all use layers 2 and 3 and label 88. Their pairs of usage and fifth
            ' value are all different: usage 1 with 3, 0, 1, 2; usage 2 with 2, 1, 3, 0; usage 3
            ' with 1, 0.
            _List.Add(12)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(3)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_13_0") Then
            _List.Add(13)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_14_0") Then
            _List.Add(14)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_15_0") Then
            _List.Add(15)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(2)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_16_0") Then
            _List.Add(16)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(2)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_17_0") Then
            _List.Add(17)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_18_0") Then
            _List.Add(18)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(3)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_19_0") Then
            _List.Add(19)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_20_0") Then
            _List.Add(20)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_21_0") Then
            _List.Add(21)    ' Signal 'SI'
            _List.Add(2)    'Layer 1
            _List.Add(3)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(88))
        ElseIf _Name.StartsWith("_22_0") Then
            ' Icons 22 to 25 pair usage 4 with label 89 and usage 5 with label 90, each with a
            ' fifth value of 0 or 1.
            _List.Add(22)    ' Fahrweg 'FW'
            _List.Add(2)    'Layer 1
            _List.Add(4)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(89))
        ElseIf _Name.StartsWith("_23_0") Then
            _List.Add(23)    ' Fahrweg 'FW'
            _List.Add(2)    'Layer 1
            _List.Add(4)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(89))
        ElseIf _Name.StartsWith("_24_0") Then
            _List.Add(24)    ' Fahrweg 'FW'
            _List.Add(2)    'Layer 1
            _List.Add(4)    ' Layer 2
            _List.Add(5)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(90))
        ElseIf _Name.StartsWith("_25_0") Then
            _List.Add(25)    ' Fahrweg 'FW'
            _List.Add(2)    'Layer 1
            _List.Add(4)    ' Layer 2
            _List.Add(5)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(90))
        ElseIf _Name.StartsWith("_26_0") Then
            ' Icons 26 to 31 have layer 1 set to 3 and layer 2 set to 0. Usages 1, 2 and 3 go with
            ' labels 91, 92 and 93.
            _List.Add(26)    ' 'A'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(91))
        ElseIf _Name.StartsWith("_27_0") Then
            _List.Add(27)    ' 'A'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(91))
        ElseIf _Name.StartsWith("_28_0") Then
            _List.Add(28)    ' 'C'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(92))
        ElseIf _Name.StartsWith("_29_0") Then
            _List.Add(29)    ' 'C'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(2)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(92))
        ElseIf _Name.StartsWith("_30_0") Then
            _List.Add(30)    ' 'D'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(93))
        ElseIf _Name.StartsWith("_31_0") Then
            _List.Add(31)    ' 'D'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(3)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(93))
        ElseIf _Name.StartsWith("_32_0") Then
            ' Icons 32 to 35 reuse label 87 and the layers of icon 10, but with usage 4 and fifth
            ' values 0 to 3.
            _List.Add(32)    ' 'D'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_33_0") Then
            _List.Add(33)    ' 'D'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(1)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_34_0") Then
            _List.Add(34)    ' 'D'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(2)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_35_0") Then
            _List.Add(35)    ' 'D'
            _List.Add(1)    'Layer 1
            _List.Add(2)    ' Layer 2
            _List.Add(4)    'nutzbar
            _List.Add(3)    'Bit 0
            _List.Add(LTexte(87))
        ElseIf _Name.StartsWith("_36_0") Then
            _List.Add(36)    ' 'D'
            _List.Add(4)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(1)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(141))


        ElseIf _Name.StartsWith("_96_0") Then
            ' Numbers 37 to 95 have no branch and fall to the three-entry default. Icons 96 to 99
            ' carry usage 0 and layer 2 of 0; they differ in layer 1 (4, 1, 2, 3), and icon 99
            ' also in its label.
            _List.Add(96)    ' 'D'
            _List.Add(4)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(0)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(94))
        ElseIf _Name.StartsWith("_97_0") Then
            _List.Add(97)    ' 'D'
            _List.Add(1)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(0)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(94))
        ElseIf _Name.StartsWith("_98_0") Then
            _List.Add(98)    ' 'D'
            _List.Add(2)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(0)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(94))
        ElseIf _Name.StartsWith("_99_0") Then
            _List.Add(99)    ' 'D'
            _List.Add(3)    'Layer 1
            _List.Add(0)    ' Layer 2
            _List.Add(0)    'nutzbar
            _List.Add(0)    'Bit 0
            _List.Add(LTexte(95))


        Else
            ' This result has only three entries, with no usage, fifth value or label.
            _List.Add(0)
            _List.Add(0)    'Layer 1
            _List.Add(0)    ' Layer 2
        End If
        Return _List


    End Function

#End Region

End Class
