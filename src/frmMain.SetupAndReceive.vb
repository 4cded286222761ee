' Builds the form's register grids at startup and talks to the device over SerialPort1 using
' 9-byte command frames. Each Setup routine creates labels and text boxes in code, placing them in
' columns that wrap once the running top position passes 420, and stores them in shared arrays.
' Later code reads and writes those arrays by index. A read sends a frame, sets RxString to empty,
' and pumps Application.DoEvents while the DataReceived handler turns the reply bytes into hex
' text in RxString. SerialTransmissionFlag and ExpectedByteCount are shared between the reader and
' that handler.
Imports System.IO.Ports
Imports System.Threading
Imports VGA_SW.modFPGA
Imports VGA_SW.modDefaultRegisters

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' End stops the whole process at once, so no other form or cleanup code runs after the main
    ''' form closes.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FormClosed
        End
    End Sub
    ''' <summary>
    ''' Startup order matters: the Setup routines create the control arrays that SetLUT and the read
    ''' handlers index into, so they must run before SetLUT.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 877
        DisableBtns()
        PollAvailableSerialPorts()

        ' Showing the form first, together with the DoEvents calls in the Setup loops, lets the
        ' window paint while the controls are added one by one.
        Me.Show()

        SetupRegistersControls()
        SetupGammaRegistersControls()
        SetupFPGARegistersControls()
        SetupVGNRegistersControls()

        SerialTransmissionFlag = False

        DUT = "VGA"
        CreateDefaultsFolder()
        ' SetLUT comes last because it writes into txtBoxGammaArray, which exists only after
        ' SetupGammaRegistersControls has run.
        SetProdVGA()
        SetLUT()
    End Sub
    ''' <summary>
    ''' Does nothing unless a product is selected; otherwise it copies DefaultLUT entries 0 to 8
    ''' into the nine gamma text boxes.
    ''' </summary>
    Private Sub SetLUT()
        If IsProductSelected() = False Then Exit Sub
        SetDefaultLUT(0)
        Dim i As Integer
        For i = 0 To 8
            txtBoxGammaArray(i).Text = DefaultLUT(i)
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Fills a 50-character buffer through the two-argument GetUserName call and keeps only the
    ''' text before the first null character, so that call must write a terminator inside the
    ''' buffer.
    ''' </summary>
    Private Function GetUserName() As String
        Dim sBuffer As String
        Dim lSize As Integer
        sBuffer = New String(" "c, 50)
        lSize = 50
        GetUserName(sBuffer, lSize)
        GetUserName = sBuffer.Substring(0, sBuffer.IndexOf(CChar(vbNullChar)))
    End Function
    ''' <summary>
    ''' Replaces the combo list with the port names found now, and stores the same array in myPort.
    ''' </summary>
    Private Sub PollAvailableSerialPorts()
        cmbPort.Items.Clear()
        myPort = IO.Ports.SerialPort.GetPortNames() ' Polls all available ports

        ' With no ports the array is empty, UBound gives -1 and the loop does not run.
        For i = 0 To UBound(myPort)
            cmbPort.Items.Add(myPort(i))
        Next
    End Sub
    ''' <summary>
    ''' Fixes the frame format at 8 data bits, no parity and one stop bit; BaudRate arrives as text
    ''' and is converted implicitly to the integer property.
    ''' </summary>
    Private Sub SerialPortInit(ByVal PortNum As String, ByVal BaudRate As String)
        SerialPort1.PortName = PortNum
        SerialPort1.BaudRate = BaudRate
        SerialPort1.Parity = Parity.None
        SerialPort1.StopBits = StopBits.One
        SerialPort1.DataBits = 8
        ' If Open throws, the two display boxes keep their old values, because they are set only
        ' after a successful open.
        SerialPort1.Open()

        txtCurrentComPort.Text = PortNum
        txtCurrentBaudRate.Text = BaudRate
    End Sub
    Private Sub ClearRegisterNames()
        ' Every label of the panel is reset, 0 to RegistersCount (47 after setup).
        For i = 0 To RegistersCount
            lblArray(i).Text = ""
            ' Same naming as the setup routine: 10 gives "0Ah: " and 47 gives "2Fh: ", and the
            ' leading zero keeps every name two digits long.
            If (i < 16) Then
                lblArray(i).Text = "0" & i.ToString("X") & "h: "
            Else
                lblArray(i).Text = "" & i.ToString("X") & "h: "
            End If
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Creates 48 labels and 48 text boxes (indices 0 to 47). Each label is 20 high and starts at
    ''' top 8, so after n labels k is 8+20n; this first passes 420 at n=21, which puts labels 0 to
    ''' 20 in the first column, 21 to 41 at left 120, and 42 to 47 at left 240.
    ''' </summary>
    Private Sub SetupRegistersControls()
        RegistersCount = 47
        Dim i, j As Integer
        j = 0 : Dim k = 8
        ReDim lblArray(RegistersCount)
        For i = 0 To RegistersCount
            lblArray(i) = New Label
            lblArray(i).BorderStyle = BorderStyle.Fixed3D
            lblArray(i).Width = 90 : lblArray(i).Height = 20
            If (i < 16) Then
                lblArray(i).Text = "0" & i.ToString("X") & "h: "
            Else
                lblArray(i).Text = "" & i.ToString("X") & "h: "
            End If
            ' The test runs before a control is placed, so the control that would start below 420
            ' moves to the top of the next column.
            If k > 420 Then
                k = 8
                j = j + lblArray(i).Width + 30
            End If
            lblArray(i).Top = k : lblArray(i).Left = j : k = k + lblArray(i).Height
            PanelRegisters.Controls.Add(lblArray(i))
            Application.DoEvents()
        Next
        ' Text boxes start at left 90, next to the 90-wide labels. k advances by the Height each
        ' box reports after it is sized, so their column breaks follow that height rather than the
        ' labels' 20.
        j = 90 : k = 8
        ReDim txtBoxArray(RegistersCount)
        For i = 0 To RegistersCount
            txtBoxArray(i) = New TextBox
            txtBoxArray(i).Width = 25 : txtBoxArray(i).Height = 24 : txtBoxArray(i).BackColor = Drawing.Color.Aqua : txtBoxArray(i).Text = "00"
            If k > 420 Then
                k = 8
                j = j + txtBoxArray(i).Width + 95
            End If
            txtBoxArray(i).Top = k : txtBoxArray(i).Left = j : k = k + txtBoxArray(i).Height
            PanelRegisters.Controls.Add(txtBoxArray(i))
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Names the first seven FPGA registers and builds eight label and text box pairs (0 to 7),
    ''' using labels 99 wide with the register name after the hex address.
    ''' </summary>
    Private Sub SetupFPGARegistersControls()


        FPGA(0) = "STAT"
        FPGA(1) = "VIDMODE"
        FPGA(2) = "STARTX"
        FPGA(3) = "LUTADDR"
        FPGA(4) = "LUTDATAL"
        FPGA(5) = "LUTDATAH"
        FPGA(6) = "LUTUPDAT"

        Dim i, j As Integer
        Dim ControlsCount As Integer = 7
        j = 0 : Dim k = 8
        ReDim lblFPGAArray(ControlsCount)
        For i = 0 To ControlsCount
            lblFPGAArray(i) = New Label
            lblFPGAArray(i).BorderStyle = BorderStyle.Fixed3D
            lblFPGAArray(i).Width = 99 : lblFPGAArray(i).Height = 20
            ' i only runs from 0 to 7 here, so every label takes the zero-padded form with its
            ' FPGA name.
            If (i < 16) Then
                lblFPGAArray(i).Text = "0" & i.ToString("X") & "h: " & FPGA(i)
            Else
                lblFPGAArray(i).Text = "" & i.ToString("X") & "h: "
            End If
            If k > 420 Then
                k = 8
                j = j + lblFPGAArray(i).Width + 30
            End If
            lblFPGAArray(i).Top = k : lblFPGAArray(i).Left = j : k = k + lblFPGAArray(i).Height
            PanelFPGA.Controls.Add(lblFPGAArray(i))
            Application.DoEvents()
        Next
        ' Boxes start at left 99, directly beside the 99-wide labels.
        j = 99 : k = 8
        ReDim txtBoxFPGAArray(ControlsCount)
        For i = 0 To ControlsCount
            txtBoxFPGAArray(i) = New TextBox
            txtBoxFPGAArray(i).Width = 25 : txtBoxFPGAArray(i).Height = 24 : txtBoxFPGAArray(i).Text = "00"
            If k > 420 Then
                k = 8
                j = j + txtBoxFPGAArray(i).Width + 95
            End If
            txtBoxFPGAArray(i).Top = k : txtBoxFPGAArray(i).Left = j : k = k + txtBoxFPGAArray(i).Height
            PanelFPGA.Controls.Add(txtBoxFPGAArray(i))
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Builds nine gamma entries (0 to 8), labelled with a bare hex digit; these are the boxes that
    ''' SetLUT fills.
    ''' </summary>
    Private Sub SetupGammaRegistersControls()

        Dim i, j As Integer
        Dim ControlsCount As Integer = 8
        j = 0 : Dim k = 8
        ReDim lblGammaArray(ControlsCount)
        For i = 0 To ControlsCount
            lblGammaArray(i) = New Label
            lblGammaArray(i).BorderStyle = BorderStyle.Fixed3D
            lblGammaArray(i).Width = 90 : lblGammaArray(i).Height = 20
            lblGammaArray(i).Text = "" & i.ToString("X") & ""
            If k > 420 Then
                k = 8
                j = j + lblGammaArray(i).Width + 30
            End If
            lblGammaArray(i).Top = k : lblGammaArray(i).Left = j : k = k + lblGammaArray(i).Height
            PanelGamma.Controls.Add(lblGammaArray(i))
            Application.DoEvents()
        Next
        j = 90 : k = 8
        ReDim txtBoxGammaArray(ControlsCount)
        For i = 0 To ControlsCount
            txtBoxGammaArray(i) = New TextBox
            txtBoxGammaArray(i).Width = 35 : txtBoxGammaArray(i).Height = 24 : txtBoxGammaArray(i).Text = "00"
            If k > 420 Then
                k = 8
                j = j + txtBoxGammaArray(i).Width + 95
            End If
            txtBoxGammaArray(i).Top = k : txtBoxGammaArray(i).Left = j : k = k + txtBoxGammaArray(i).Height
            PanelGamma.Controls.Add(txtBoxGammaArray(i))

            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' The arrays have room for indices 0 to 8, but only 0 to 7 are created, which matches the
    ''' eight registers read by btnVGNRead_Click.
    ''' </summary>
    Private Sub SetupVGNRegistersControls()
        Dim i, j As Integer
        j = 0 : Dim k = 8
        Dim ControlsCount As Integer = 8
        ReDim lblVGNArray(ControlsCount)
        For i = 0 To ControlsCount - 1
            lblVGNArray(i) = New Label
            lblVGNArray(i).BorderStyle = BorderStyle.Fixed3D
            lblVGNArray(i).Width = 60 : lblVGNArray(i).Height = 20
            If (i < 16) Then
                lblVGNArray(i).Text = "0" & i.ToString("X") & "h: "
            Else
                lblVGNArray(i).Text = "" & i.ToString("X") & "h: "
            End If
            If k > 420 Then
                k = 8
                j = j + lblVGNArray(i).Width + 30
            End If
            lblVGNArray(i).Top = k : lblVGNArray(i).Left = j : k = k + lblVGNArray(i).Height
            PanelVGN.Controls.Add(lblVGNArray(i))
            Application.DoEvents()
        Next
        j = 65 : k = 8
        ReDim txtBoxVGNArray(ControlsCount)
        For i = 0 To ControlsCount - 1
            txtBoxVGNArray(i) = New TextBox
            txtBoxVGNArray(i).Width = 55 : txtBoxVGNArray(i).Height = 24 : txtBoxVGNArray(i).Text = "00"
            If k > 420 Then
                k = 8
                j = j + txtBoxVGNArray(i).Width + 65
            End If
            txtBoxVGNArray(i).Top = k : txtBoxVGNArray(i).Left = j : k = k + txtBoxVGNArray(i).Height
            PanelVGN.Controls.Add(txtBoxVGNArray(i))
            Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' For each VGN index 0 to 7, it writes the index to register 0Ah, waits 30 ms and reads the
    ''' value back into the matching box. Buttons stay disabled until the whole loop ends.
    ''' </summary>
    Private Sub btnVGNRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVGNRead.Click
        If IsProductSelected() = False Then Exit Sub
        DisableBtns()
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim Reply As String
        txtBoxVGNArray(0).Text = "0"

        Reply = WriteRegister(&HA, 0) 'VGN OFF DURING READ
        For i = 0 To 7
            Reply = WriteRegister(&HA, i)
            Thread.Sleep(30)
            Application.DoEvents()
            ' At index 0 the register is read twice, and only the second reply is kept.
            If (i = 0) Then
                Reply = ReadVGNRegister(i)
            End If
            Reply = ReadVGNRegister(i)
            ' Val turns an empty reply (busy or bad address) into 0.
            txtBoxVGNArray(i).Text = Val(Reply)
            Thread.Sleep(1)
            Application.DoEvents()
        Next
        EnableBtns()
    End Sub
    ''' <summary>
    ''' Sends a read frame for RegAddr and waits for a reply ending in bytes 0A 0D, then returns the
    ''' 16-bit value from reply bytes 2 (high) and 3 (low). Returns "" at once while another
    ''' transfer is running or when the address is outside 0 to 255.
    ''' </summary>
    Private Function ReadVGNRegister(ByVal RegAddr As Integer) As String
        If SerialTransmissionFlag = True Then Return ("")
        If RegAddr > 255 Or RegAddr < 0 Then ' dont enter any Regsters if this address is not valid
            Return ("")
        End If
        ' This flag blocks a second read from starting while DoEvents is pumping. It is cleared
        ' on the return paths below.
        SerialTransmissionFlag = True
        ' The DataReceived handler ignores the buffer until at least this many bytes are waiting,
        ' so a reply is converted only once it is complete.
        ExpectedByteCount = 7
        Dim MyByteArray(9) As Byte
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        ' The frame is 9 bytes: three fixed leading bytes, the address, three zero bytes, then 0Ah
        ' and 0Dh. The array has ten slots, but only the first nine are sent.
        MyByteArray(0) = &H43
        MyByteArray(1) = &H41
        MyByteArray(2) = &H4F
        MyByteArray(3) = RegAddr
        MyByteArray(4) = &H0
        MyByteArray(5) = &H0
        MyByteArray(6) = &H0
        MyByteArray(7) = &HA
        MyByteArray(8) = &HD
        ' Cleared before sending, so a "0A 0D" left from an earlier reply cannot end the wait
        ' early.
        RxString = ""
        SerialPort1.Write(MyByteArray, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        ' DoEvents lets the DataReceived handler fill RxString. The loop stops once the reply text
        ' holds "0A 0D", or with "FF" when none has come by the third tick.
        While Not RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While
        Dim TempCharArray As Char()
        Dim TempCharArray2 As Char()
        Dim RegContentHiByte As String
        Dim RegContentLoByte As String
        Dim RegContent As String

        ' Each byte fills three characters ("XX "), so index 6 is byte 2 and index 9 is byte 3.
        ' For the text "43 41 01 2C 0A 0D ", the high part is "01" and the low part is "2C", and
        ' the result is low + high*256.
        TempCharArray = RxString.ToCharArray(6, 2)
        TempCharArray2 = RxString.ToCharArray(9, 2)
        RegContentHiByte = New String(TempCharArray)
        RegContentLoByte = New String(TempCharArray2)
        RegContent = Hex2Dec(RegContentLoByte) + Hex2Dec(RegContentHiByte) * 256
        SerialTransmissionFlag = False
        Return (RegContent)
    End Function
    ''' <summary>
    ''' Runs on a worker thread of the serial port. It waits until ExpectedByteCount bytes are
    ''' buffered, then reads every byte waiting and publishes them as uppercase hex text.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim intReceiveSize As Integer = SerialPort1.BytesToRead()

        ' Returning early leaves the bytes in the port buffer, so they are read together with
        ' later bytes when the event fires again.
        If intReceiveSize < ExpectedByteCount Then Exit Sub
        Dim bytReceived(intReceiveSize - 1) As Byte
        SerialPort1.Read(bytReceived, 0, intReceiveSize)
        Dim sb As New System.Text.StringBuilder(bytReceived.Length * 4)
        Dim b As Byte
        For Each b In bytReceived
            ' Each byte becomes two hex digits and a space: 10 gives "0A ", so a whole reply reads
            ' like "43 41 01 2C 0A 0D ".
            sb.Append(Convert.ToString(b, 16).PadLeft(2, "0"c).PadRight(3, " "c))
            Application.DoEvents()
        Next
        ' The box is updated before RxString is set, so the polling loop sees the new text only
        ' after it has been displayed.
        ReceivedText(sb.ToString().ToUpper())
        RxString = sb.ToString().ToUpper()
    End Sub

    ''' <summary>
    ''' Writes to rtbReceived directly with no marshalling, so it must be called on the thread that
    ''' created the box.
    ''' </summary>
    Private Sub ReceivedByte(ByVal text As String)
        Me.rtbReceived.Text = text
    End Sub
    ' Thread-safe delegate ....
    Private Delegate Sub SetTextCallback(ByVal [text] As String)

    Private Sub ReceivedText(ByVal [text] As String)
        ' InvokeRequired compares the thread ID of the called to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.rtbReceived.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf ReceivedText)
            ' Invoke waits until the UI thread has run the callback, and on that thread
            ' InvokeRequired is false, so the call takes the direct branch.
            Me.Invoke(d, New Object() {[text]}) ' Call itself.
        Else
            rtbReceived.Text = [text]
        End If
    End Sub


    ''' <summary>
    ''' SerialPort refuses a new PortName while open, so the choice is applied only when the port is
    ''' closed.
    ''' </summary>
    Private Sub cmbPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If SerialPort1.IsOpen = False Then
            SerialPort1.PortName = cmbPort.Text
        Else
            MsgBox("Valid only if port is Closed", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Reads device addresses 0 to 141 one at a time and spreads them over the serial number, the
    ''' 48 register boxes, lot, wafer and the message log by address range.
    ''' </summary>
    Private Sub btnReadEEPROM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReadEEPROM.Click
        If IsProductSelected() = False Then Exit Sub
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        ' Clearing both buffers drops stale bytes so they cannot be taken as the first reply.
        SerialPort1.DiscardInBuffer()
        SerialPort1.DiscardOutBuffer()

        ' Disables the buttons but keeps gbx2 usable during the read.
        DisableBtns() : gbx2.Enabled = True
        Dim Verify As Char
        Dim result As String
        Dim i As Integer
        i = 0

        txtBoxArray(0).Text = "00" : txtBoxArray(1).Text = "00" : txtBoxArray(2).Text = "00"
        txtNumLot.Text = "L1" : txtNumWafer.Text = "" : txtNumSerial.Text = ""
        For i = 0 To 141
            result = ReadOLEDSerial(i)
            ' Address 0 is read a second time, and that reply is converted to a character.
            If (i = 0) Then
                Verify = Chr(ReadOLEDSerial(i))
            End If

            If (i < 5) Then
                result = (Chr(CInt(result)))
                txtNumSerial.Text += result
                Msgs.Text = Msgs.Text & i & " SN:" & result & vbCrLf
            End If
            If (i > 4 And i < 53) Then
                ' The numeric reply is shown as two hex digits: 10 becomes "A", then "0A".
                ' Addresses 5 to 52 map to boxes 0 to 47.
                result = Hex(result)
                If Len(result) = 1 Then result = "0" & result
                txtBoxArray(i - 5).Text = result
                txtBoxChangeBackColor(i - 5)
                Msgs.Text = Msgs.Text & i & " :" & DefaultRegNames(i - 5) & " :" & result & vbCrLf
            End If
            ' Addresses 53 and 96 match no range and are read but not shown. Lot characters are
            ' added after the preset "L1".
            If (i > 53 And i < 60) Then
                txtNumLot.Text += Chr(result)
                Msgs.Text = Msgs.Text & i & " LOT:" & Chr(result) & vbCrLf
            End If
            If (i > 59 And i < 64) Then
                txtNumWafer.Text += Chr(result)
                Msgs.Text = Msgs.Text & i & " WAFER:" & Chr(result) & vbCrLf
            End If
            If (i > 63 And i < 96) Then
                Msgs.Text = Msgs.Text & i & " VGN:" & Hex(result) & vbCrLf
            End If
            If (i > 96 And i < 115) Then
                Msgs.Text = Msgs.Text & i & " GAMMA:" & Hex(result) & vbCrLf
            End If
            If (i > 114 And i < 130) Then
                Msgs.Text = Msgs.Text & i & " : " & Hex(result) & vbCrLf
            End If
            If (i = 130) Then
                Msgs.Text = Msgs.Text & i & " Month:" & result & vbCrLf
            End If
            If (i = 131) Then
                Msgs.Text = Msgs.Text & i & " DAY:" & result & vbCrLf
            End If
            If (i = 132) Then
                Msgs.Text = Msgs.Text & i & " YEAR:" & result & vbCrLf
            End If
            If (i = 133) Then
                Msgs.Text = Msgs.Text & i & " YEAR:" & result & vbCrLf
            End If
            If (i > 133 And i < 136) Then
                Msgs.Text = Msgs.Text & i & " SLOPE:" & Hex2Dec(result) & vbCrLf
            End If
            If (i > 135 And i < 138) Then
                Msgs.Text = Msgs.Text & i & " INTERCEPT:" & Hex2Dec(result) & vbCrLf
            End If

            ' Boxes 0 to 2 start at "00" and are filled at addresses 5, 6 and 7, so this abort can
            ' first fire once address 7 has been read and all three read "FF".
            If (txtBoxArray(0).Text = "FF" And txtBoxArray(1).Text = "FF" And txtBoxArray(2).Text = "FF") Then
                MessageBox.Show("Serial communication or device Issue, Confirm a good device is plugged in, then Check cables")
                EnableBtns()

                Exit Sub
            End If
            Thread.Sleep(1)
            Application.DoEvents()
        Next
        ' Reached only when all 142 addresses have been read without the "FF" abort.
        ScanDirection = 0 : FlagFailCodeEntered = False : EnableBtns() : ResetPtr()

    End Sub
    ''' <summary>
    ''' Each field is checked on its own against lengths 6, 4 and 5, so one call can show up to
    ''' three messages.
    ''' </summary>
    Private Sub checkValidSerialInfo()
        If txtNumLot.Text.Length <> 6 Then MessageBox.Show("Lot # is incorrect, return unit to displaycheck station")
        If txtNumWafer.Text.Length <> 4 Then MessageBox.Show("Wafer # is incorrect, return unit to displaycheck station")
        If txtNumSerial.Text.Length <> 5 Then MessageBox.Show("Serial # is incorrect, return unit to displaycheck station")
    End Sub
    ''' <summary>
    ''' Colors the box from the current lastcolor value (false gives Aqua, true gives GreenYellow).
    ''' </summary>
    Private Sub txtBoxChangeBackColor(ByVal i As Integer)
        If (lastcolor = False) Then
            txtBoxArray(i).BackColor = Color.Aqua
        ElseIf (lastcolor = True) Then
            txtBoxArray(i).BackColor = Color.GreenYellow
        End If
        ' lastcolor flips only when the index is 57, and only after that box has been colored with
        ' the old value.
        If (i = 57) Then
            If (lastcolor = False) Then
                lastcolor = True
            Else : lastcolor = False
            End If
        End If


    End Sub
End Class
