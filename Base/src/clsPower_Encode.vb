''' <summary>
''' Turns a padded, shifted string back into plain text. Strip_The_Pad drops the pad characters and
''' reverses what remains, then hands the result to New_Decode_Str, which undoes a per-character
''' shift keyed by the first character.
''' </summary>
Public Class clsPower_Encode

    Public Shared Function Strip_The_Pad(ByVal pcPassString As String) As String
        Dim lcDecodedString As String = ""
        Dim lcTempString As String = ""
        Dim lnStrLoop As Integer
        ' For inputs of 18 or more characters, the odd positions 1 to 17 and the last nine
        ' characters are skipped. An input of nine characters or fewer gives an empty result.
        For lnStrLoop = 1 To Len(pcPassString) - 9
            If lnStrLoop <= 9 Then
                lcTempString += Chr(Asc(Mid(pcPassString, lnStrLoop * 2, 1)) - 1)
            Else
                lcTempString += Chr(Asc(Mid(pcPassString, lnStrLoop + 9, 1)))
            End If
        Next
        lcDecodedString = StrReverse(lcTempString)
        Strip_The_Pad = New_Decode_Str(lcDecodedString)
    End Function

    Private Shared Function New_Decode_Str(ByVal pcPassString As String) As String
        Dim lcDecodedString As String = ""
        Dim lnStrLoop As Integer
        Dim lnPasswordLen As Integer
        Dim lnOffset As Integer

        If pcPassString = "" Then
            Return (lcDecodedString)
        End If


        lnOffset = Asc(Left(pcPassString, 1)) - 70
        pcPassString = Mid(pcPassString, 2)
        lnPasswordLen = Len(pcPassString)

        For lnStrLoop = 1 To lnPasswordLen
            ' For example, with five characters after the first, an offset of 2 and position 3,
            ' the code drops by 5+3+1+2 = 11.
            lcDecodedString = lcDecodedString & Chr(Asc(Mid(pcPassString, lnStrLoop, 1)) _
                                  - (lnPasswordLen + (lnStrLoop Mod 10) + 1 + lnOffset))
        Next
        Return (lcDecodedString)
    End Function

End Class
