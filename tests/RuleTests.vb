''' <summary>
''' Checks that Hex2Dec accepts padded, lowercase and negative hex, and returns zero otherwise.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub Hex2Dec_ReadsHexDigitsAndGivesZeroWithoutThem()
        Assert.Equal({255, 10, 4131, 65535, -100, 0, 0}, {"FF", " 0a", "1023", "FFFF", Hex(-100), "", "NA"}.Select(Function(t) Hex2Dec(t)))
    End Sub
End Class
