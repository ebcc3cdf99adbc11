''' <summary>
''' The TIU's unlock rule: H2 gives a seed of four characters, H3 takes the password made from it.
''' </summary>
Public Class class_TIUPassword

    ''' <summary>
    ''' Each seed character gives two hex digits: its code times 7, plus 13 times its position,
    ''' exclusive-or &amp;H5A, kept to one byte. For example "0000" gives "0A07302D".
    ''' </summary>
    Public Function CalculatePassword(ByVal seed As String) As String
        Dim password As String = ""
        Dim i As Integer

        For i = 0 To seed.Length - 1
            password &= Hex(((Asc(seed.Chars(i)) * 7 + i * 13) Xor &H5A) And &HFF).PadLeft(2, "0"c)
        Next i

        Return password
    End Function

End Class
