Public Class BootLoaderTests
    Private Shared Function TempFile(ByVal extension As String, ByVal ParamArray lines As String()) As String
        Dim Name As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & extension)
        IO.File.WriteAllLines(Name, lines)
        Return Name
    End Function

    <Fact>
    Public Sub FirmwareVersion_ShowsTheVersionByteAsHighDotLow()
        Dim W As New Window()
        W.Main.FWverBtn.PerformClick()

        Assert.Equal("1.0", W.Main.FWver.Text)

        ' EEPROM Read, clicked while the version is awaited, finds the port busy and reads nothing.
        ' Whether the version then shows depends on how long that click takes (the wait gives up
        ' after the third tick), so only the next clicks are checked.
        Dim Click As New Timer With {.Interval = 10}
        AddHandler Click.Tick, Sub()
                                   Click.Stop()
                                   W.Main.btnReadEEPROM.PerformClick()
                               End Sub
        Click.Start()
        W.Main.FWverBtn.PerformClick()

        ' A board that never answers leaves the box as it was, and the next click is served.
        Window.ClickUnplugged(W.Main.FWverBtn)
        W.Main.FWver.Text = ""
        W.Main.FWverBtn.PerformClick()
        Assert.Equal("1.0", W.Main.FWver.Text)
    End Sub

    <Fact>
    Public Sub Program_WritesEachBlockThatHoldsDataIntoFlash()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage3)
        Dim HexFile As String = TempFile(".hex", ":04010000DEADBEEFC3", ":0101400000BE", ":020000040001F9", ":021200007788ED", ":00000001FF")
        W.HexFile = HexFile
        W.Main.Program.PerformClick()

        Assert.Equal(HexFile, W.Main.ProgramFileTextBox.Text)
        Assert.EndsWith("Write OK Finished." & vbCrLf, W.Main.Msgs.Text)
        Assert.Equal(New Byte() {&HDE, &HAD, &HBE, &HEF, &HFF}, DriveBoard.Current.Flash.Skip(&H100).Take(5))
        ' The next block, 140h, begins with 00: each block sends the 64 bytes its header announces.
        Assert.Equal(New Byte() {&H0, &HFF}, DriveBoard.Current.Flash.Skip(&H140).Take(2))
        Assert.Equal(New Byte() {&H77, &H88, &HFF}, DriveBoard.Current.Flash.Skip(&H11200).Take(3))

        ' Cancel in the dialog programs nothing.
        DriveBoard.Current.Flash(&H100) = &HFF
        W.HexFile = ""
        W.Main.Program.PerformClick()
        Assert.Equal(&HFF, CInt(DriveBoard.Current.Flash(&H100)))
    End Sub

    <Fact>
    Public Sub Program_WithoutAPort_AsksForOne()
        Dim W As New Window(choosePort:=False)
        W.ShowTab(W.Main.TabPage3)
        W.Main.Program.PerformClick()
        Window.Pump()

        Assert.Equal("Select a Comm Port First.", W.Messages.Last())
    End Sub

    <Fact>
    Public Sub Program_OfAFileThatIsNotHex_SaysInvalidFile()
        Dim W As New Window()
        W.ShowTab(W.Main.TabPage3)
        W.HexFile = TempFile(".txt", ":04010000DEADBEEFC3")
        W.Main.Program.PerformClick()
        Window.Pump()

        Assert.Equal("Invalid file", W.Messages.Last())
        Assert.Equal("", W.Main.ProgramFileTextBox.Text)
    End Sub

    <Fact>
    Public Sub LoadHexFile_PlacesDataRecordsAfterTheExtendedAddressAndStopsAtALineWithoutColon()
        Dim W As New Window(choosePort:=False)
        W.Main.LoadHexFile(TempFile(".hex", ":0201000012347F", ":018000004239", ":020000040030CA", ":0100000055AA", ":020000040001F9", ":02000200ABCD84", "0103000055A7", ":0103100066A7"))

        Assert.Equal(New Byte() {&H12, &H34}, W.Main.mem.Skip(&H100).Take(2))
        Assert.Equal(&H42, CInt(W.Main.mem(&H8000)))
        Assert.Equal(New Byte() {&HAB, &HCD}, W.Main.mem.Skip(&H10002).Take(2))
        Assert.Equal("Error loading hex file", W.Messages.Last())
        ' Nothing of the record at 300000h, nor of the lines after the one without ':', in the
        ' 131071 bytes that LoadHexFile fills.
        Assert.Equal(5, W.Main.mem.Take(131071).Count(Function(B) B <> 255))
    End Sub
End Class
