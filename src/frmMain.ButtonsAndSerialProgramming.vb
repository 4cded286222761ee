' Reads and writes display-controller registers over SerialPort1 from the form's buttons, scroll
' bars and files. Each handler picks register numbers and helper routines from the DUT string, and
' a DUT value with no matching Case does nothing. The register, gamma and flip handlers check
' IsProductSelected, call DisableBtns, open the port only if it is closed, and call EnableBtns at
' the end; the scroll and BRT-read handlers use the shared AccessingSerialPort flag instead. Text
' box arrays hold register values that are read into, written from, or saved to and loaded from a
' per-DUT defaults file. The serial-programming routines send raw byte sequences that address,
' erase and load a bootloader.
Imports System.Threading
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Module Variables"


#End Region



#Region "Buttons and Events"
    ''' <summary>
    ''' Fills txtBoxFPGAArray(0) to (5) from the device; REV2 and 3D have empty Cases, so nothing is
    ''' read for them. For i = 0 a read is issued first and its result dropped, so only the second
    ''' read of register 0 reaches the text box.
    ''' </summary>
    Private Sub btnFPGARead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFPGARead.Click
        Dim i As Integer
        If IsProductSelected() = 0 Then Exit Sub
        DisableBtns()

        ' Comparing the Boolean IsOpen with 0 is true only when the port is closed; opening an
        ' already open SerialPort raises an exception.
        If SerialPort1.IsOpen = 0 Then
            SerialPort1.Open()
        End If

        For i = 0 To 5
            Select Case DUT
                Case "REV2"
                Case "3D"
                Case "VGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxFPGAArray(i).Text = ReadFPGARegister(i)
                Case "SXGA"
                    If i = 0 Then ReadFPGARegisterSXGA(i)
                    txtBoxFPGAArray(i).Text = ReadFPGARegisterSXGA(i)
                Case "WUXGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxFPGAArray(i).Text = ReadFPGARegister(i)
                Case "XGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxFPGAArray(i).Text = ReadFPGARegister(i)
            End Select
            ' DoEvents lets the form repaint and handle messages between registers, so other event
            ' handlers can run before the loop ends.
            Thread.Sleep(1)
            Application.DoEvents()
        Next

        EnableBtns()
    End Sub

    ''' <summary>
    ''' Converts each of the six FPGA text boxes with Hex2Dec and writes them for VGA and WUXGA
    ''' only; every other DUT loops without sending anything.
    ''' </summary>
    Private Sub btnFPGAWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFPGAWrite.Click
        Dim i As Integer

        If IsProductSelected() = 0 Then Exit Sub
        DisableBtns()

        If SerialPort1.IsOpen = 0 Then
            SerialPort1.Open()
        End If

        For i = 0 To 5
            Select Case DUT
                Case "REV2"
                Case "3D"
                Case "VGA"
                    WriteFPGARegister(i, Hex2Dec(txtBoxFPGAArray(i).Text))
                Case "SXGA"
                Case "WUXGA"
                    WriteFPGARegister(i, Hex2Dec(txtBoxFPGAArray(i).Text))
            End Select
            Thread.Sleep(1)
            Application.DoEvents()
        Next

        EnableBtns()
    End Sub
    ''' <summary>
    ''' Reads nine gamma registers into txtBoxGammaArray(0) to (8). For WUXGA, XGA and DSVGA,
    ''' ReadSystemGamma runs on every pass, so nine times per click.
    ''' </summary>
    Private Sub btnGammaRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGammaRead.Click
        Dim i As Integer
        If IsProductSelected() = 0 Then Exit Sub
        DisableBtns()

        If SerialPort1.IsOpen = 0 Then
            SerialPort1.Open()
        End If

        For i = 0 To 8
            Select Case DUT
                Case "REV2"
                Case "3D"
                Case "VGA"
                    If i = 0 Then ReadGammaRegister(i)
                    txtBoxGammaArray(i).Text = ReadGammaRegister(i)
                Case "SXGA"
                    If i = 0 Then ReadRegisterSXGA(i)
                    txtBoxGammaArray(i).Text = ReadGammaRegisterSXGA(i)
                Case "WUXGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxGammaArray(i).Text = ReadGammaRegister(i)
                    ReadSystemGamma()
                Case "XGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxGammaArray(i).Text = ReadGammaRegister(i)
                    ReadSystemGamma()
                Case "DSVGA"
                    If i = 0 Then ReadRegister(i)
                    txtBoxGammaArray(i).Text = ReadGammaRegister(i)
                    ReadSystemGamma()

            End Select
            Thread.Sleep(1)
            Application.DoEvents()
        Next

        EnableBtns()
    End Sub

    Private Sub btnGammaWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGammaWrite.Click
        Dim i As Integer
        Dim byteSelectedRegBank As Byte
        Dim byteSelectedRegAddress As Byte

        If IsProductSelected() = 0 Then Exit Sub

        DisableBtns()
        If SerialPort1.IsOpen = 0 Then
            SerialPort1.Open()
        End If

        ' Writes only gamma boxes 0 to 7, while the read handler fills boxes 0 to 8.
        For i = 0 To 7
            ' Splits the box value into a high byte (bank) and a low byte (address). Val("300")
            ' gives 300, so bank = Fix(300 / 256) = 1 and address = 300 - 256 = 44. Values above
            ' 65535 or below 0 make a CByte call overflow and throw.
            byteSelectedRegBank = CByte(Fix(Val(txtBoxGammaArray(i).Text) / 256))
            byteSelectedRegAddress = CByte(Val(txtBoxGammaArray(i).Text) - byteSelectedRegBank * 256)
            Select Case DUT
                Case "REV2"
                Case "3D"
                Case "VGA"
                    WriteGammaRegister(i, byteSelectedRegBank, byteSelectedRegAddress)
                    If i = 8 Then Thread.Sleep(100)
                Case "SXGA"
                Case "WUXGA"
                    WriteGammaRegister(i, byteSelectedRegBank, byteSelectedRegAddress)
                    If i = 8 Then Thread.Sleep(100)
                Case "DSVGA"
                    WriteGammaRegister(i, byteSelectedRegBank, byteSelectedRegAddress)
                    If i = 8 Then Thread.Sleep(100)
            End Select
            Thread.Sleep(1)
            Application.DoEvents()
        Next
        EnableBtns()
    End Sub
    ''' <summary>
    ''' Writes the system gamma and then calls btnUpdateLUT_Click directly, so the LUT update runs
    ''' right after the write. It runs without the IsProductSelected check or the button disabling
    ''' used elsewhere.
    ''' </summary>
    Private Sub btnSetSystemGamma_Click(sender As Object, e As EventArgs) Handles btnSetSystemGamma.Click
        If SerialPort1.IsOpen = 0 Then
            SerialPort1.Open()
        End If
        WriteSystemGamma()
        btnUpdateLUT_Click(0, Nothing)
    End Sub


    ''' <summary>
    ''' Acts only for REV2 and 3D; for every other DUT the click does nothing.
    ''' </summary>
    Private Sub btnPCVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsProductSelected() = 0 Then Exit Sub
        If DUT = "REV2" Or DUT = "3D" Then SetSVGAPCVideo()
    End Sub

    ''' <summary>
    ''' Sends the brightness slider value to the DUT's brightness register and shows the register
    ''' read-back in its txtBoxArray slot.
    ''' </summary>
    Private Sub scrlBRT2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrlBRT2.Scroll
        Dim lBRT As Integer

        ' EndScroll and ThumbTrack are ignored, so nothing is sent while the thumb is being
        ' dragged, only on discrete steps and when the thumb is released.
        If e.Type = ScrollEventType.EndScroll Then Exit Sub
        If e.Type = ScrollEventType.ThumbTrack Then Exit Sub
        ' The flag stops a second slider or BRT-read event from using the port while a transfer is
        ' in progress; DoEvents in other handlers could otherwise let one start.
        If AccessingSerialPort Then Exit Sub

        If IsProductSelected() = 0 Then Exit Sub
        lBRT = e.NewValue
        AccessingSerialPort = True
        Select Case DUT
            Case "REV2"
                ' REV2 and 3D take the brightness inverted: slider 55 sends 200.
                lBRT = 255 - lBRT
                SetVBHSVGA(lBRT)
            Case "3D"
                lBRT = 255 - lBRT
                SetVBHSVGA(lBRT)
            Case "VGA"
                ' The register number depends on the DUT (VGA 16, WUXGA and SXGA096 20, XGA 27,
                ' DSVGA 21); the read-back shows what the device holds, not just what was sent.
                WriteRegister(16, lBRT)
                txtBoxArray(16).Text = ReadRegister(16)
            Case "SXGA"
                WriteRegisterSXGA(16, lBRT)
                txtBoxArray(16).Text = ReadRegisterSXGA(16)
            Case "WUXGA"
                WriteRegister(20, lBRT)
                txtBoxArray(20).Text = ReadRegister(20)
            Case "XGA"
                WriteRegister(27, lBRT)
                txtBoxArray(27).Text = ReadRegister(27)
            Case "SXGA096"
                WriteRegister(20, lBRT)
                txtBoxArray(20).Text = ReadRegister(20)
            Case "DSVGA"
                WriteRegister(21, lBRT)
                txtBoxArray(21).Text = ReadRegister(21)
        End Select
        ' For REV2 and 3D this shows the inverted value that was sent, not the slider position.
        txtBRT2.Text = lBRT
        ' There is no Try/Finally, so an exception above leaves the flag True and later scroll and
        ' BRT-read events exit at once.
        AccessingSerialPort = False
    End Sub

    ''' <summary>
    ''' Same pattern as scrlBRT2 for VCOM, without inversion; VCOM sits one register below
    ''' brightness for every register-based DUT.
    ''' </summary>
    Private Sub scrlBRT1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrlBRT1.Scroll
        Dim lVCOM As Integer

        If e.Type = ScrollEventType.EndScroll Then Exit Sub
        If e.Type = ScrollEventType.ThumbTrack Then Exit Sub
        If AccessingSerialPort Then Exit Sub

        If IsProductSelected() = 0 Then Exit Sub

        lVCOM = e.NewValue
        AccessingSerialPort = True

        Select Case DUT
            Case "REV2"
                SetVCOMSVGA(lVCOM)
            Case "3D"
                SetVCOMSVGA(lVCOM)
            Case "VGA"
                WriteRegister(15, lVCOM)
                txtBoxArray(15).Text = ReadRegister(15)
            Case "SXGA"
                WriteRegisterSXGA(15, lVCOM)
                txtBoxArray(15).Text = ReadRegisterSXGA(15)
            Case "WUXGA"
                WriteRegister(19, lVCOM)
                txtBoxArray(19).Text = ReadRegister(19)
            Case "XGA"
                WriteRegister(26, lVCOM)
                txtBoxArray(26).Text = ReadRegister(26)
            Case "SXGA096"
                WriteRegister(19, lVCOM)
                txtBoxArray(19).Text = ReadRegister(19)
            Case "DSVGA"
                WriteRegister(20, lVCOM)
                txtBoxArray(20).Text = ReadRegister(20)
        End Select
        txtBRT1.Text = lVCOM
        AccessingSerialPort = False
    End Sub


    ''' <summary>
    ''' Loads VCOM and brightness from the device into the two sliders and text boxes. REV2 and 3D
    ''' get both values as strings from ReadBRTSVGA; the other DUTs read the two registers into
    ''' txtBoxArray and convert those texts.
    ''' </summary>
    Private Sub btnReadBRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadBRT.Click
        Dim HStr As String
        Dim LStr As String
        Dim lVCOM As Integer
        Dim lBRT As Integer
        If AccessingSerialPort Then
            Exit Sub
        End If


        If IsProductSelected() = 0 Then Exit Sub
        HStr = ""
        LStr = ""
        ' Set before any port access so slider events raised meanwhile return early.
        AccessingSerialPort = True

        Select Case DUT
            Case "REV2"
                ReadBRTSVGA(LStr, HStr)
                lVCOM = Hex2Dec(HStr)
                lBRT = Hex2Dec(LStr)

            Case "3D"
                ReadBRTSVGA(LStr, HStr)
                lVCOM = Hex2Dec(HStr)
                lBRT = Hex2Dec(LStr)
            Case "VGA"
                txtBoxArray(15).Text = ReadRegister(15)
                txtBoxArray(16).Text = ReadRegister(16)
                lVCOM = Hex2Dec(txtBoxArray(15).Text)
                lBRT = Hex2Dec(txtBoxArray(16).Text)
            Case "SXGA"
                txtBoxArray(15).Text = ReadRegisterSXGA(15)
                txtBoxArray(16).Text = ReadRegisterSXGA(16)
                lVCOM = Hex2Dec(txtBoxArray(15).Text)
                lBRT = Hex2Dec(txtBoxArray(16).Text)
            Case "WUXGA"
                txtBoxArray(19).Text = ReadRegister(19)
                txtBoxArray(20).Text = ReadRegister(20)
                lVCOM = Hex2Dec(txtBoxArray(19).Text)
                lBRT = Hex2Dec(txtBoxArray(20).Text)
            Case "SXGA096"
                txtBoxArray(19).Text = ReadRegister(19)
                txtBoxArray(20).Text = ReadRegister(20)
                lVCOM = Hex2Dec(txtBoxArray(19).Text)
                lBRT = Hex2Dec(txtBoxArray(20).Text)
            Case "XGA"
                txtBoxArray(26).Text = ReadRegister(26)
                txtBoxArray(27).Text = ReadRegister(27)
                lVCOM = Hex2Dec(txtBoxArray(26).Text)
                lBRT = Hex2Dec(txtBoxArray(27).Text)
            Case "DSVGA"
                txtBoxArray(20).Text = ReadRegister(20)
                txtBoxArray(21).Text = ReadRegister(21)
                lVCOM = Hex2Dec(txtBoxArray(20).Text)
                lBRT = Hex2Dec(txtBoxArray(21).Text)
        End Select
        ' Values go to the sliders only when VCOM is 0 to 179 and brightness is 0 to the DIMCTL
        ' slider's maximum (127). Any other reading leaves both sliders and both text boxes as they
        ' were, so an out-of-range Value is never assigned to a scroll bar.
        If lVCOM < 180 And lVCOM >= 0 And lBRT <= scrlBRT2.Maximum And lBRT >= 0 Then
            ' Assigning Value in code does not raise the Scroll event, so updating the sliders
            ' here does not write the values back to the device.
            scrlBRT1.Value = lVCOM
            If DUT = "REV2" Or DUT = "3D" Then
                ' Undoes the REV2/3D inversion: a device value of 200 puts the slider at 55. The
                ' range check above tests the raw value, before this inversion.
                scrlBRT2.Value = 255 - lBRT
            Else
                scrlBRT2.Value = lBRT
            End If
            txtBRT1.Text = lVCOM
            txtBRT2.Text = lBRT
        End If
        AccessingSerialPort = False

    End Sub

    ''' <summary>
    ''' Toggles the panel scan direction between two states. The state comes from the ScanDirection
    ''' variable, not from a read of the device, so a click always writes the state opposite to the
    ''' last one this form recorded.
    ''' </summary>
    Private Sub btnFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strArray() As String
        Dim n As Integer

        If IsProductSelected() = 0 Then Exit Sub
        DisableBtns()



        ReDim strArray(DUTRegistersCount)
        n = 0
        If ScanDirection = 0 Then
            ScanDirection = 1
            Select Case DUT
                Case "REV2"
                    ' REV2 and 3D need two registers (&HA and &H9) per direction, and the &HA
                    ' value also differs between the two products; each write overwrites
                    ' strArray(0).
                    strArray(n) = WriteRegisterSVGA(&HA, Hex2Dec("1C"))
                    strArray(n) = WriteRegisterSVGA(&H9, Hex2Dec("60"))
                Case "3D"
                    strArray(n) = WriteRegisterSVGA(&HA, Hex2Dec("1A"))
                    strArray(n) = WriteRegisterSVGA(&H9, Hex2Dec("60"))
                Case "VGA"
                    ' Register-based DUTs use register 2: value 03 for direction 1 and 00 for
                    ' direction 0.
                    strArray(n) = WriteRegister(2, Hex2Dec("03"))
                Case "SXGA"
                    strArray(n) = WriteRegisterSXGA(2, Hex2Dec("03"))
                Case "WUXGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("03"))
                Case "XGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("03"))
                Case "SXGA096"
                    strArray(n) = WriteRegister(2, Hex2Dec("03"))
                Case "DSVGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("03"))

            End Select
        Else
            ScanDirection = 0
            Select Case DUT
                Case "REV2"
                    strArray(n) = WriteRegisterSVGA(&HA, Hex2Dec("14"))
                    strArray(n) = WriteRegisterSVGA(&H9, Hex2Dec("40"))
                Case "3D"
                    strArray(n) = WriteRegisterSVGA(&HA, Hex2Dec("12"))
                    strArray(n) = WriteRegisterSVGA(&H9, Hex2Dec("40"))

                Case "VGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("00"))
                Case "SXGA"
                    strArray(n) = WriteRegisterSXGA(2, Hex2Dec("00"))
                Case "WUXGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("00"))
                Case "XGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("00"))
                Case "SXGA096"
                    strArray(n) = WriteRegister(2, Hex2Dec("00"))
                Case "DSVGA"
                    strArray(n) = WriteRegister(2, Hex2Dec("00"))

            End Select
        End If

        Thread.Sleep(1)
        Application.DoEvents()

        EnableBtns()
    End Sub

    ''' <summary>
    ''' Gives other code read access to the currently selected DUT string.
    ''' </summary>
    Public Function GetDUT() As String
        Return DUT
    End Function

    Private Sub radioSerialModeI2C_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stores the single-letter mode code, "I" here and "S" for SPI.
        DeviceSerialMode = "I"
    End Sub

    Private Sub radioSerialModeSPI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeviceSerialMode = "S"
    End Sub
    ''' <summary>
    ''' The folder checked is the application's startup folder itself, the same folder the defaults
    ''' files are saved in.
    ''' </summary>
    Private Sub CreateDefaultsFolder()
        Dim sFolder As String
        Dim oDir As DirectoryInfo
        sFolder = ""
        sFolder = Application.StartupPath & "\"
        oDir = New DirectoryInfo(sFolder)
        If oDir.Exists = 0 Then
            oDir.Create()
        End If
    End Sub


    ''' <summary>
    ''' Loads StartupPath\&lt;DUT&gt;.txt (for example VGA.txt) into txtBoxArray. If the file is
    ''' missing, the user is told and btnDefaults_Click runs instead.
    ''' </summary>
    Private Sub btnOpenDefaultsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Dim i As Integer
        Dim p3() As String 'array
        Dim FileName As String
        Dim s As String
        FileName = Application.StartupPath & "\" & DUT & ".txt"

        If File.Exists(FileName) = False Then
            MessageBox.Show("Defaults file does not exist. Save to file for a custom set of default values.")
            btnDefaults_Click(Nothing, Nothing)
        Else
            s = ""
            OpenDefaultsFile(FileName, s)
            ' The file is written with CrLf, so splitting on Cr leaves a leading Lf on every piece
            ' after the first, which Trim removes.
            p3 = s.Split(ControlChars.Cr)

            ' Reads DUTRegistersCount + 1 values; a file with fewer lines throws
            ' IndexOutOfRangeException, and extra lines are ignored.
            For i = 0 To DUTRegistersCount 'read the values and update textbox array
                txtBoxArray(i).Text = p3(i).Trim
                Thread.Sleep(1)
                Application.DoEvents()
            Next i
        End If
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, saves txtBoxArray(0) to (DUTRegistersCount) one per line to the
    ''' same file the open handler reads.
    ''' </summary>
    Private Sub btnWriteDefaultsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteFile.Click
        Dim FileName As String
        Dim Contents As String
        Dim i As Integer
        Dim s As DialogResult
        s = MessageBox.Show("Are you sure about changing default registers?", "Important Question", MessageBoxButtons.YesNo)

        If s = DialogResult.No Then
            Exit Sub
        End If
        FileName = ""
        FileName = Application.StartupPath & "\" & DUT & ".txt"

        Contents = ""
        For i = 0 To DUTRegistersCount
            Contents = Contents & txtBoxArray(i).Text & ControlChars.CrLf
            Thread.Sleep(1)
            Application.DoEvents()
        Next

        SaveDefaultsFile(FileName, Contents)
    End Sub


    ''' <summary>
    ''' Reinitializes the port at 38400 baud for SXGA and 9600 for every other DUT, using the DUT
    ''' selected at that moment. The port is left closed; the handlers reopen it when needed.
    ''' </summary>
    Private Sub cmbPort_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPort.SelectedIndexChanged
        If DUT = "SXGA" Then
            SerialPortInit(cmbPort.Text, "38400")
        Else
            SerialPortInit(cmbPort.Text, "9600")
        End If

        If SerialPort1.IsOpen = True Then
            SerialPort1.Close()
        End If
        EnableBtns()
    End Sub

#End Region


#Region "Serial Programming"
    Private Sub setAddress(ByVal I As Long)
        Dim temp As String
        Dim hm1 As Byte
        Dim ha As Byte
        Dim la As Byte
        Dim WriteBuff(1) As Byte

        temp = Hex(I)
        Do While Len(temp) < 6
            temp = "0" & temp
        Loop

        With SerialPort1
            hm1 = 0
            ' Both buffers are cleared first so leftover bytes are not sent or read with this
            ' command.
            SerialPort1.DiscardOutBuffer()
            SerialPort1.DiscardInBuffer()
            If I > 255 Then
                ha = CByte(Fix(I / 256))
                I = I - ha * 256
            Else
                ha = 0
            End If
            If I > 0 Then
                la = CByte(I)
            Else
                la = 0
            End If

            WriteBuff(0) = hm1

            SerialPort1.Write(WriteBuff, 0, 1)

            WriteBuff(0) = ha

            SerialPort1.Write(WriteBuff, 0, 1)

            WriteBuff(0) = la
            SerialPort1.Write(WriteBuff, 0, 1)

            WriteBuff(0) = &H40

            SerialPort1.Write(WriteBuff, 0, 1)

            Msgs.Text = "Address: " & temp

        End With
    End Sub

    ''' <summary>
    ''' Connects to the bootloader and stops with a message if that fails. Otherwise it sends a
    ''' 4-byte block header [x, high, low, 0] for each 64-byte step from 0 to &amp;H100 (five
    ''' headers: 0, 64, 128, 192, 256). It waits 200 ms per step and reads nothing back.
    ''' </summary>
    Private Sub ReadFlash()
        Dim tempb As Boolean
        Dim tempd As Boolean
        Dim temphm As String
        Dim addr As Long
        Dim countr As Integer
        Dim temp2 As String
        Dim numbers(1) As Byte
        Dim x As Byte
        Dim ah As Byte
        Dim al As Byte
        Dim BlockData(3) As Byte 'holds block address and data to write
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        tempb = ConnectToBootloader()
        Application.DoEvents()
        If tempb = False Then
            MsgBox("You must be connected to the bootloader first")
            Exit Sub
        End If
        MEM_START = &H0
        MEM_END = &H100

        temp2 = Nothing
        SerialPort1.DiscardInBuffer()

        countr = 0

        For addr = MEM_START To MEM_END Step 64
            If countr = 0 Then
                countr = 16
            End If
            tempd = True
            If tempd Then
                With SerialPort1
                    temp2 = Nothing
                    temphm = Hex(addr)
                    Do While Len(temphm) < 6
                        temphm = "0" & temphm
                    Loop
                    x = 0
                    ah = 0
                    al = 0
                    If addr > 65535 Then
                        addr = addr - 65535
                        x = 1
                    Else
                        If addr > 255 Then
                            ' Splits the address into bytes: addr 256 gives ah = 1 and al = 0.
                            ah = CByte(Fix(addr / 256))
                            al = CByte(addr - ah * 256)
                        Else
                            al = CByte(addr)
                        End If
                    End If
                    BlockData(0) = x

                    BlockData(1) = ah

                    BlockData(2) = al
                    BlockData(3) = 0

                    SerialPort1.Write(BlockData, 0, 4)
                    Thread.Sleep(100)
                    Msgs.Text = "Address: " & temphm & vbCrLf
                    Application.DoEvents()
                    Thread.Sleep(100)

                End With
            End If
            countr = countr - 1

        Next

    End Sub

    ''' <summary>
    ''' Erases the flash in 1024-byte blocks, then installs a 64-byte-per-block bootloader from
    ''' Btldr. The ordering matters: erase all blocks, set up the EEPROM bootloader, wait one
    ''' second, clear the buffers, then stream the bootloader bytes.
    ''' </summary>
    Private Sub eraseFlash()
        Dim I As Long
        Dim adr As Long
        Dim counter As Integer
        Dim temphm As String
        Dim temp2 As String
        Dim addr As Long
        Dim WriteBuff(1) As Byte
        Dim x As Byte, ahm As Byte, al As Byte
        Dim BlockData(3) As Byte 'holds block address and data to write

        MEM_START = &H0
        MEM_END = &H7E00

        SerialPort1.DiscardInBuffer()

        x = 0
        counter = 0
        ' With MEM_END = &H7E00 the last start address is 30 * 1024 = &H7800, so 31 blocks are
        ' erased.
        For adr = MEM_START To MEM_END - 1024 Step 1024
            With SerialPort1

                temphm = Hex(adr)
                Do While Len(temphm) < 6
                    temphm = "0" & temphm
                Loop
                ahm = 0
                al = 0
                If adr > 65535 Then
                    x = 25
                    addr = adr - 65536
                    ' ahm is the 1024-byte block index; since every adr is a multiple of 1024, al
                    ' is always 0. adr = 2048 sends 40 02 00 00.
                    ahm = CByte(Fix(addr / 1024))
                    al = CByte(addr - ahm * 1024)
                Else
                    If adr > 1023 Then
                        ahm = CByte(Fix(adr / 1024))
                        addr = adr - ahm * 1024
                        al = CByte(addr)
                    Else
                        al = CByte(adr)
                    End If
                End If
                BlockData(0) = &H40

                BlockData(1) = ahm
                BlockData(2) = al
                BlockData(3) = 0

                Thread.Sleep(60)
                SerialPort1.Write(BlockData, 0, 4)
                Thread.Sleep(300)

                ' After a 300 ms wait, the first header byte (&H40) is sent again on its own.
                SerialPort1.Write(BlockData, 0, 1)


                Msgs.Text = "Erasing 1024 bytes at Address: " & temphm & vbCrLf

                Application.DoEvents()
                Thread.Sleep(100)

            End With

        Next

        SetEEPROMbtldr() 'sets up a 64 byte bootloader
        Thread.Sleep(1000)


        SerialPort1.DiscardOutBuffer()
        SerialPort1.DiscardInBuffer()

        ' Runs for I = 0 and I = 64, so Btldr must hold at least 128 entries (indices 0 to 127).
        For I = 0 To 64 Step 64

            With SerialPort1
                temp2 = Nothing
                temphm = Hex(I)
                Do While Len(temphm) < 6
                    temphm = "0" & temphm
                Loop
                If I > 255 Then
                    ahm = CByte(Fix(I / 256))
                    addr = I - ahm * 256
                    al = CByte(addr)
                Else
                    ahm = 0
                    al = CByte(I)
                End If
                ' Header [0, high, low, &H40] precedes the 64 data bytes; I = 64 sends 00 00 40
                ' 40.
                BlockData(0) = 0
                BlockData(1) = ahm
                BlockData(2) = al
                BlockData(3) = &H40

                SerialPort1.Write(BlockData, 0, 4)

                Thread.Sleep(160)
                Msgs.Text = "loading Bootloader at Address: " & temphm & vbCrLf

                ' Sends the block one byte at a time from Btldr(I) to Btldr(I + 63); x is a Byte,
                ' and 0 to 63 stays within its range.
                For x = 0 To 63
                    WriteBuff(0) = Btldr(I + x)
                    SerialPort1.Write(WriteBuff, 0, 1)
                Next x
                Application.DoEvents()
                Thread.Sleep(60)
                Thread.Sleep(60)
            End With
        Next
    End Sub

#End Region

End Class
