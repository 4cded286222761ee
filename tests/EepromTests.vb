''' <summary>
''' Checks that the EEPROM Read and Write buttons move the serial number, the 48 register bytes,
''' lot, wafer, gamma points and date between the form and the board's EEPROM at fixed addresses.
''' Each test presets or inspects DriveBoard.Current directly. That board lives for the program's
''' whole life, so values left by earlier tests persist unless a test overwrites them.
''' </summary>
Public Class EepromTests
    ''' <summary>
    ''' Writes each character's code at consecutive addresses starting from address, so Store(54,
    ''' "AB1234") fills bytes 54 to 59.
    ''' </summary>
    Private Shared Sub Store(ByVal address As Integer, ByVal text As String)
        For i As Integer = 0 To text.Length - 1
            DriveBoard.Current.EEPROM(address + i) = CByte(AscW(text(i)))
        Next
    End Sub

    <Fact>
    Public Sub Read_ShowsLotWaferSerialAndRegistersFromTheEeprom()
        Dim W As New Window()
        Store(0, "S7788")
        ' Bytes 5 to 52 hold the 48 registers, and each gets its own address as its value, so
        ' address 17 reads as 11h in the messages checked below.
        For i As Integer = 5 To 52
            DriveBoard.Current.EEPROM(i) = CByte(i)
        Next
        Store(54, "AB1234")
        Store(60, "W042")
        DriveBoard.Current.EEPROM(130) = 12
        DriveBoard.Current.EEPROM(131) = 15
        W.Main.btnReadEEPROM.PerformClick()

        ' Only the six characters at 54 are stored, and the lot box is expected to show them after
        ' "L1".
        Assert.Equal({"L1AB1234", "W042", "S7788"}, {W.Main.txtNumLot.Text, W.Main.txtNumWafer.Text, W.Main.txtNumSerial.Text})
        Assert.Equal(Enumerable.Range(5, 48).Select(Function(i) i.ToString("X2")), Window.Boxes(W.Main.PanelRegisters))
        Assert.Contains("0 SN:S" & vbCrLf, W.Main.Msgs.Text)
        Assert.Contains("17 :VCMCTL :11" & vbCrLf, W.Main.Msgs.Text)
        Assert.Contains("130 Month:12" & vbCrLf & "131 DAY:15" & vbCrLf, W.Main.Msgs.Text)
        Assert.Equal(2, W.Messages.Count)
    End Sub

    <Fact>
    Public Sub Read_OfABlankEeprom_SaysTheDeviceHasAnIssue()
        Dim W As New Window()
        ' Every byte is reset because the board keeps whatever earlier tests wrote to it.
        For i As Integer = 0 To 255
            DriveBoard.Current.EEPROM(i) = &HFF
        Next
        W.Main.btnReadEEPROM.PerformClick()

        Assert.Equal("Serial communication or device Issue, Confirm a good device is plugged in, then Check cables", W.Messages.Last())
        Assert.True(W.Main.btnReadEEPROM.Enabled)
    End Sub

    <Fact>
    Public Sub Write_StoresSerialRegistersLotWaferGammaAndDate()
        Dim W As New Window()
        W.Main.txtNumLot.Text = "L1CD5678"
        W.Main.txtNumWafer.Text = "W777"
        W.Main.txtNumSerial.Text = "Q1234"
        Window.SetBoxes(W.Main.PanelRegisters, Enumerable.Range(0, 48).Select(Function(i) (i + 100).ToString("X2")).ToArray())
        Window.SetBoxes(W.Main.PanelGamma, "1023", "0122")
        Dim Today As Date = Date.Today
        W.Main.btnEEPROMWrite.PerformClick()

        Dim Stored As Byte() = DriveBoard.Current.EEPROM
        Assert.Equal("Q1234", Text.Encoding.ASCII.GetString(Stored, 0, 5))
        Assert.Equal(Enumerable.Range(100, 48).Select(Function(i) CByte(i)), Stored.Skip(5).Take(48))
        Assert.Equal("CD5678W777", Text.Encoding.ASCII.GetString(Stored, 54, 10))
        Assert.Equal(Enumerable.Range(100, 16).Select(Function(i) CByte(i)), Stored.Skip(64).Take(16))
        ' Each gamma box is read as hex text and split into two bytes, so "1023" becomes 10h 23h
        ' and "0122" becomes 01h 22h.
        Assert.Equal(New Byte() {&H10, &H23, &H1, &H22}, Stored.Skip(97).Take(4))
        Assert.Equal(New Byte() {CByte(Today.Month), CByte(Today.Day), CByte(Today.Year \ 100), CByte(Today.Year Mod 100)}, Stored.Skip(130).Take(4))
        Assert.True(W.Main.btnEEPROMWrite.Enabled)

        ' A board that never answers: the write stops at the first unanswered frame.
        Window.ClickUnplugged(W.Main.btnEEPROMWrite)
        Assert.True(W.Main.btnEEPROMWrite.Enabled)
    End Sub
End Class
