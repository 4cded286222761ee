''' <summary>
''' Drives the FPGA, gamma, system-gamma, LUT and A2D buttons on the second tab against
''' DriveBoard.Current, and compares the board's memories with the panel boxes. Several tests then
''' click with the board unplugged. They show that the form gives up, keeps its buttons enabled and
''' serves the next click.
''' </summary>
Public Class GammaTests
    <Fact>
    Public Sub FpgaRead_ShowsTheBoardsFpgaRegisters()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        For i As Integer = 0 To 5
            ' i * 40 + 7 gives distinct bytes, for example 47 for i = 1, which is shown as 2F.
            DriveBoard.Current.FPGA(i) = CByte(i * 40 + 7)
        Next
        W.Main.btnFPGARead.PerformClick()

        Assert.Equal({"07", "2F", "57", "7F", "A7", "CF"}, Window.Boxes(W.Main.PanelFPGA).Take(6))

        ' A board that never answers: each read times out as "FF".
        Window.ClickUnplugged(W.Main.btnFPGARead)
        Assert.Equal(Enumerable.Repeat("FF", 6), Window.Boxes(W.Main.PanelFPGA).Take(6))
        Assert.True(W.Main.btnFPGARead.Enabled)
    End Sub

    <Fact>
    Public Sub FpgaWrite_PutsTheBoxesIntoTheBoard()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        Window.SetBoxes(W.Main.PanelFPGA, "11", "22", "A3", "44", "5E", "FF")
        W.Main.btnFPGAWrite.PerformClick()

        ' Each box is read as hex, so "A3" reaches the board as A3h.
        Assert.Equal(New Byte() {&H11, &H22, &HA3, &H44, &H5E, &HFF}, DriveBoard.Current.FPGA.Take(6))
    End Sub

    <Fact>
    Public Sub GammaRead_ShowsTheBoardsGammaPointsInDecimal()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        For i As Integer = 0 To 8
            ' Values up to 8003 need both bytes of the answer, which come low byte first, then
            ' high byte.
            DriveBoard.Current.Gamma(i) = i * 1000 + 3
        Next
        W.Main.btnGammaRead.PerformClick()

        Assert.Equal(Enumerable.Range(0, 9).Select(Function(i) CStr(i * 1000 + 3)), Window.Boxes(W.Main.PanelGamma))
    End Sub

    <Fact>
    Public Sub GammaWrite_PutsPointsZeroToSevenIntoTheBoard()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        ' Cleared first so that the last assertion shows point 8, boxed as 999, is not written.
        DriveBoard.Current.Gamma(8) = 0
        Window.SetBoxes(W.Main.PanelGamma, "5", "300", "700", "1000", "2000", "4095", "65535", "256", "999")
        W.Main.btnGammaWrite.PerformClick()

        Assert.Equal({5, 300, 700, 1000, 2000, 4095, 65535, 256, 0}, DriveBoard.Current.Gamma.Take(9))
    End Sub

    <Fact>
    Public Sub UpdateLut_IsAnsweredAndEnablesTheButtonsAgain()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        W.Main.btnUpdateLUT.PerformClick()

        ' This frame is answered with zeros, and the answer is shown byte by byte in hex, each
        ' byte followed by a space.
        Assert.Equal("00 00 00 00 00 0A 0D ", W.Main.rtbReceived.Text)
        Assert.True(W.Main.btnGammaRead.Enabled)
        Assert.True(W.Main.btnUpdateLUT.Enabled)

        ' Unanswered, it gives up with the buttons enabled, and the next update is served.
        Window.ClickUnplugged(W.Main.btnUpdateLUT)
        Assert.True(W.Main.btnGammaRead.Enabled)
        W.Main.rtbReceived.Text = ""
        W.Main.btnUpdateLUT.PerformClick()
        Assert.Equal("00 00 00 00 00 0A 0D ", W.Main.rtbReceived.Text)
    End Sub

    <Fact>
    Public Sub SetSystemGamma_StoresItTimesHundredThenUpdatesTheLut()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        W.Main.txtSystemGamma.Text = "2.2"
        W.Main.btnSetSystemGamma.PerformClick()

        ' 2.2 times 100 is 220, which fits in the single SystemGamma byte.
        Assert.Equal(220, CInt(DriveBoard.Current.SystemGamma))
        Assert.True(W.Main.btnGammaRead.Enabled)
    End Sub

    <Fact>
    Public Sub DefaultGamma_FillsTheDefaultPoints()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        ' Filling every box with 9 first proves that each box was replaced.
        Window.SetBoxes(W.Main.PanelGamma, "9", "9", "9", "9", "9", "9", "9", "9", "9")
        W.Main.LoadDefaultGamma.PerformClick()

        Assert.Equal({"01", "122", "161", "191", "242", "328", "458", "670", "1023"}, Window.Boxes(W.Main.PanelGamma))
    End Sub

    <Fact>
    Public Sub VgnRead_ShowsTheA2DReadingOfEachGammaTap()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage2)
        For i As Integer = 0 To 7
            ' The board's A2D reads the gamma point selected by register 0Ah, so the form must set
            ' that register before each read, and the last one selected is 7.
            DriveBoard.Current.Gamma(i) = 300 * i + 44
        Next
        W.Main.btnVGNRead.PerformClick()

        ' 300 * 7 + 44 = 2144 also needs the high byte, which this answer sends first.
        Assert.Equal(Enumerable.Range(0, 8).Select(Function(i) CStr(300 * i + 44)), Window.Boxes(W.Main.PanelVGN))
        Assert.Equal(7, CInt(DriveBoard.Current.Registers(&HA)))

        ' A board that never answers: each read times out, and the boxes show Val("FF"), 0.
        Window.ClickUnplugged(W.Main.btnVGNRead)
        Assert.Equal(Enumerable.Repeat("0", 8), Window.Boxes(W.Main.PanelVGN))
        Assert.True(W.Main.btnVGNRead.Enabled)
    End Sub

    <Fact>
    Public Sub ReadA2D_ShowsTheReadingInDecimal()
        Dim W As New Window()
        DriveBoard.Current.Registers(&HA) = 3
        DriveBoard.Current.Gamma(3) = 777
        ' Register 0Ah = 3 selects Gamma(3), which is 777.
        W.Main.A2DReadbtn.PerformClick()

        Assert.Equal("777", W.Main.A2Ddata.Text)

        ' A board that never answers leaves the box as it was, and the next click is served.
        Window.ClickUnplugged(W.Main.A2DReadbtn)
        ' A new value shows that the box gets a fresh reading rather than keeping the earlier one.
        DriveBoard.Current.Gamma(3) = 778
        W.Main.A2DReadbtn.PerformClick()
        Assert.Equal("778", W.Main.A2Ddata.Text)
    End Sub
End Class
