''' <summary>
''' Checks calibration, which writes an offset to register 12h and puts register 2 back, and checks
''' the conversion of TMPOUT to degrees.
''' </summary>
Public Class TemperatureTests
    <Fact>
    Public Sub Calibrate_WritesTheOffsetAndRestoresRegisterTwo()
        Dim W As New Window()
        W.Main.txtCalibrationTemperature.Text = "30"
        Dim Values As String() = Window.Boxes(W.Main.PanelRegisters)
        Values(2) = "05"
        Values(20) = "80" ' TMPOUT, raw 128
        Window.SetBoxes(W.Main.PanelRegisters, Values)
        W.Main.CalibrateBtn.PerformClick()

        ' 1.82 x 30 + 109 - 128 = 35.6, written as 36 (24h)
        Assert.Equal(&H24, CInt(DriveBoard.Current.Registers(&H12)))
        ' The displayed temperature comes from raw 128: 128 x 140 / 255 - 60 = 10.27.
        Assert.Equal("10.27", W.Main.txtCurrentTemp.Text)
        Assert.Equal(5, CInt(DriveBoard.Current.Registers(2)))
        Assert.Equal("Temperature Sensor Calibration Complete." & vbCrLf, W.Main.txtSoftMesg.Text)
    End Sub

    <Fact>
    Public Sub ReadTemperature_ConvertsTmpout()
        Dim W As New Window()
        DriveBoard.Current.Registers(&H14) = 200
        W.Main.cmdReadBtn.PerformClick()

        ' 200 x 140 / 255 - 60 = 49.80
        Assert.Equal("49.8", W.Main.txtCurrentTemp.Text)
    End Sub
End Class
