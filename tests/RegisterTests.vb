''' <summary>
''' Drives the main window's register controls against the simulated board in DriveBoard.Current and
''' checks both sides. Registers 15 and 16 back the two brightness sliders, so their values appear
''' in three places: the board, the hex register boxes and the decimal text beside each slider.
''' Tests that write the defaults file delete it in Finally so that later tests start without it.
''' </summary>
Public Class RegisterTests
    <Fact>
    Public Sub ChoosePort_ShowsPortAndBaudRateAndEnablesButtons()
        ' Without a chosen port the board buttons stay disabled; Pump lets the selection's events
        ' run before the checks.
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
        ' Register i gets i*5+1, so registers 15 and 16 hold 76 and 81, which the brightness boxes
        ' must show in decimal.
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
        ' The values run from C8 (200) down to 3B (59), each one a valid byte.
        Dim Values As String() = Enumerable.Range(0, 48).Select(Function(i) (200 - i * 3).ToString("X2")).ToArray()
        Window.SetBoxes(W.Main.PanelRegisters, Values)
        W.Main.btnWriteRegisters.PerformClick()

        Assert.Equal(Values, DriveBoard.Current.Registers.Take(48).Select(Function(r) r.ToString("X2")))

        ' A board that never answers: each write times out, and the buttons come back.
        Window.ClickUnplugged(W.Main.btnWriteRegisters)
        Assert.True(W.Main.btnWriteRegisters.Enabled)
    End Sub

    <Fact>
    Public Sub ReadBrightness_MovesSlidersToIdrfAndDimctl()
        Dim W As New Window()
        DriveBoard.Current.Registers(15) = 150
        DriveBoard.Current.Registers(16) = 20
        W.Main.btnReadBRT.PerformClick()

        Assert.Equal({150, 20}, {W.Main.scrlBRT1.Value, W.Main.scrlBRT2.Value})
        ' The register boxes show the same two values in hex: 150 is 96h and 20 is 14h.
        Assert.Equal({"96", "14"}, Window.Boxes(W.Main.PanelRegisters).Skip(15).Take(2))
        Assert.Equal({"150", "20"}, {W.Main.txtBRT1.Text, W.Main.txtBRT2.Text})

        ' A DIMCTL past its slider's maximum (127) leaves the sliders and the boxes beside them.
        DriveBoard.Current.Registers(15) = 60
        DriveBoard.Current.Registers(16) = 200
        W.Main.btnReadBRT.PerformClick()

        Assert.Equal({"3C", "C8"}, Window.Boxes(W.Main.PanelRegisters).Skip(15).Take(2))
        Assert.Equal({150, 20}, {W.Main.scrlBRT1.Value, W.Main.scrlBRT2.Value})
        Assert.Equal({"150", "20"}, {W.Main.txtBRT1.Text, W.Main.txtBRT2.Text})
    End Sub

    <Fact>
    Public Sub SetBrightness_WritesTheSlidersValue()
        Dim W As New Window()
        W.Main.scrlBRT1.Value = 40
        W.Main.scrlBRT2.Value = 90
        ' One small step raises the sliders from 40 to 41 and from 90 to 91, and those values are
        ' written to registers 15 and 16.
        Window.SmallIncrement(W.Main.scrlBRT1)
        Window.SmallIncrement(W.Main.scrlBRT2)

        Assert.Equal({41, 91}, DriveBoard.Current.Registers.Skip(15).Take(2).Select(Function(r) CInt(r)))
        ' 41 and 91 appear as 29h and 5Bh in the boxes, and in decimal beside the sliders.
        Assert.Equal({"29", "5B"}, Window.Boxes(W.Main.PanelRegisters).Skip(15).Take(2))
        Assert.Equal({"41", "91"}, {W.Main.txtBRT1.Text, W.Main.txtBRT2.Text})
    End Sub

    <Fact>
    Public Sub LoadDefaults_TakesTheBoxesFromTheDefaultsFile()
        Dim W As New Window()
        Dim Values As String() = Enumerable.Range(0, 48).Select(Function(i) (i + 16).ToString("X2")).ToArray()
        ' One value per line, the same layout StoreDefaults_Yes reads back with ReadAllLines.
        IO.File.WriteAllText(Window.DefaultsFile, String.Join(vbCrLf, Values) & vbCrLf)
        Try
            W.Main.btnOpenFile.PerformClick()
        Finally
            IO.File.Delete(Window.DefaultsFile)
        End Try

        Assert.Equal(Values, Window.Boxes(W.Main.PanelRegisters))
        ' Messages holds every box answered since the window was created, not only the boxes from
        ' this click.
        Assert.Equal(2, W.Messages.Count)
    End Sub

    <Fact>
    Public Sub StoreDefaults_Yes_WritesOneBoxALine()
        Dim W As New Window()
        Dim Values As String() = Enumerable.Range(0, 48).Select(Function(i) (i * 2).ToString("X2")).ToArray()
        Window.SetBoxes(W.Main.PanelRegisters, Values)
        Try
            W.Main.btnWriteFile.PerformClick()
            Assert.Equal(Values, IO.File.ReadAllLines(Window.DefaultsFile))
        Finally
            IO.File.Delete(Window.DefaultsFile)
        End Try
        Assert.Equal("Are you sure about changing default registers?", W.Messages.Last())
    End Sub

    <Fact>
    Public Sub StoreDefaults_No_WritesNothing()
        ' Removes any leftover file, so that its absence afterwards is due to the No answer.
        IO.File.Delete(Window.DefaultsFile)
        Dim W As New Window()
        W.Reply = "No"
        W.Main.btnWriteFile.PerformClick()

        Assert.Equal("Are you sure about changing default registers?", W.Messages.Last())
        Assert.False(IO.File.Exists(Window.DefaultsFile))
    End Sub
End Class
