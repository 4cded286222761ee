Public Class RegisterTests
    <Fact>
    Public Sub ChoosePort_ShowsPortAndBaudRateAndEnablesButtons()
        Dim W As New Window(choosePort:=False)
        Assert.False(W.Main.btnReadRegisters.Enabled)
        W.Main.cmbPort.SelectedIndex = 0
        Window.Pump()

        Assert.Equal("COM1", W.Main.txtCurrentComPort.Text)
        Assert.Equal("9600", W.Main.txtCurrentBaudRate.Text)
        Assert.True(W.Main.btnReadRegisters.Enabled)
        Assert.True(W.Main.btnEEPROMWrite.Enabled)
    End Sub

    <Fact>
    Public Sub ReadRegisters_ShowsTheBoardsRegistersThenBrightness()
        Dim W As New Window()
        For i As Integer = 0 To 47
            DriveBoard.Current.Registers(i) = CByte(i * 5 + 1)
        Next
        W.Main.btnReadRegisters.PerformClick()

        Assert.Equal(Enumerable.Range(0, 48).Select(Function(i) (i * 5 + 1).ToString("X2")), Window.Boxes(W.Main.PanelRegisters))
        Assert.Equal({"76", "81"}, {W.Main.txtBRT1.Text, W.Main.txtBRT2.Text})
        Assert.Equal(81, W.Main.scrlBRT2.Value)
        Assert.True(W.Main.btnReadRegisters.Enabled)
    End Sub

    <Fact>
    Public Sub WriteRegisters_PutsTheBoxesIntoTheBoard()
        Dim W As New Window()
        Dim Values As String() = Enumerable.Range(0, 48).Select(Function(i) (200 - i * 3).ToString("X2")).ToArray()
        Window.SetBoxes(W.Main.PanelRegisters, Values)
        W.Main.btnWriteRegisters.PerformClick()

        Assert.Equal(Values, DriveBoard.Current.Registers.Take(48).Select(Function(r) r.ToString("X2")))
    End Sub
End Class
