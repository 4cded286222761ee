Module modFPGA

    ''' <summary>
    ''' The value of hex text, read as Val reads "&amp;H" text: blanks are skipped and digits taken
    ''' up to the first other character, so "1023" gives 4131, "FFFF" 65535, and "", "NA" or "XX" 0.
    ''' Eight digits fill the Integer, so "FFFFFF9C", which Hex gives for -100, is -100 again.
    ''' </summary>
    Public Function Hex2Dec(ByVal HexStr As String) As Integer
        Dim Value As Long = 0
        For Each c As Char In HexStr
            If c = " "c Then Continue For
            Dim Digit As Integer = "0123456789ABCDEF".IndexOf(Char.ToUpper(c))
            If Digit < 0 Then Exit For
            Value = Value * 16 + Digit
        Next
        If Value > Integer.MaxValue Then Value -= &H100000000L
        Return CInt(Value)
    End Function

End Module
