Module modFPGA

    ''' <summary>
    ''' The value of hex text, read as Val reads "&amp;H" text: digits are taken up to the first
    ''' character that is no hex digit, so "1023" gives 4131, "FFFF" 65535, and "", "NA" or "XX" 0.
    ''' </summary>
    Public Function Hex2Dec(ByVal HexStr As String) As Integer
        Dim Value As Integer = 0
        For Each c As Char In HexStr
            Dim Digit As Integer = "0123456789ABCDEF".IndexOf(Char.ToUpper(c))
            If Digit < 0 Then Exit For
            Value = Value * 16 + Digit
        Next
        Return Value
    End Function

End Module
