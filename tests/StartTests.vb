Imports System.Drawing

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests run one at a time because they share the board, the defaults file and the single
''' Window whose timer answers message boxes.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_ShowsVgaWithItsDefaults()
        ' With no defaults file, the start shows the missing-file message and keeps the built-in
        ' values.
        IO.File.Delete(Window.DefaultsFile)
        ' Leaving the port unchosen makes the port prompt the second expected message.
        Dim W As New Window(choosePort:=False)

        Assert.EndsWith("VGA Drive Board Software", W.Main.Text.Trim())
        Assert.Equal({"Defaults file does not exist. Save to file for a custom set of default values.",
                      "Please select a Comm Port."}, W.Messages)
        Assert.Equal(Color.LawnGreen, W.Main.btnProdVGA.BackColor)
        Dim Names As String() = Window.Labels(W.Main.PanelRegisters)
        Dim Values As String() = Window.Boxes(W.Main.PanelRegisters)
        Assert.Equal(48, Values.Length)
        Assert.Equal("0Ch: VCMCTL", Names(12))
        Assert.Equal("10h: DIMCTL", Names(16))
        Assert.Equal("2Fh: HIDDEN", Names(47))
        ' Registers 0Ch and 10h keep their built-in defaults.
        Assert.Equal({"3D", "64"}, {Values(12), Values(16)})
        Assert.Equal({"01", "122", "161", "191", "242", "328", "458", "670", "1023"}, Window.Boxes(W.Main.PanelGamma))
        Assert.Equal("00h: STAT", Window.Labels(W.Main.PanelFPGA)(0))
        Assert.Equal("06h: LUTUPDAT", Window.Labels(W.Main.PanelFPGA)(6))
        Assert.Equal(8, Window.Boxes(W.Main.PanelVGN).Length)
    End Sub

    <Fact>
    Public Sub SelectProduct_SecondClickKeepsTheLabels()
        Dim W As New Window()
        W.Main.btnProdVGA.PerformClick()
        Window.Pump()
        Dim Once As String() = Window.Labels(W.Main.PanelRegisters)
        ' A second click on the already selected product must not add or change register labels.
        W.Main.btnProdVGA.PerformClick()
        Window.Pump()

        Assert.Equal(Once, Window.Labels(W.Main.PanelRegisters))
        Assert.Equal("1Fh: RSV", Once(31))
        ' The register boxes keep their values across the repeated click.
        Assert.Equal("3D", Window.Boxes(W.Main.PanelRegisters)(12))
    End Sub
End Class
