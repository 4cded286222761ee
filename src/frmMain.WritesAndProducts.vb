' Sends command frames over SerialPort1 to the device under test and configures the form for the
' chosen product. A transfer claims SerialTransmissionFlag, clears RxString, and writes its bytes.
' Most transfers then loop on Application.DoEvents until RxString contains "0A 0D" or
' _100msCounter, which tmr100ms_Tick raises, passes a limit. Reply digits are then cut from
' RxString at fixed offsets. DoEvents lets other handlers run during that wait, so the flag (and
' DisableBtns for the LUT update) keeps a second transfer from interleaving. Product selection
' sets DUT, and SetupProduct then sizes the register grid through DUTRegistersCount and loads
' default values and names.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Write register for LCOS2, SVGA, VGA, WUXGA, DSVGA
    Private Function WriteRegister(ByVal RegAddr As Integer, ByVal data As Integer) As String
        ' While the wait loop below pumps messages, another click can call back in here, so a set
        ' flag makes the call return "" without touching the port.
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (data > 255) Or (data < 0) Then Return ""
        ' These range checks keep the CType-to-Byte conversions below from throwing
        ' OverflowException. Out-of-range input returns "" and nothing is sent.
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        ' ExpectedByteCount is shared form state that each command sets before it sends. Nothing
        ' in this file reads it.
        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If
        ' Set once the port is open, so that a port that fails to open leaves no transfer running.
        SerialTransmissionFlag = True

        ' SerialBuff(9) holds ten bytes, but only the first nine are written. They are three
        ' command letters, address, data, two parameter bytes, then 10 and 13.
        Dim SerialBuff(9) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 67 ' C
        SerialBuff(1) = 87 ' W
        SerialBuff(2) = 79 ' O
        SerialBuff(3) = CType(RegAddr, Byte)
        SerialBuff(4) = CType(data, Byte)
        SerialBuff(5) = 0
        SerialBuff(6) = 0
        SerialBuff(7) = 10 'line feed
        SerialBuff(8) = 13

        ' RxString is cleared before the write, so the "0A 0D" test and the offsets below only see
        ' text that arrives after this frame.
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 9)
        Application.DoEvents()
        ' The counter is reset after the write. Since tmr100ms_Tick adds one per tick, "> 2" trips
        ' on the third tick after this point.
        _100msCounter = 0
        ' Ends once "0A 0D" is in RxString, or with "FF" when none has come by the third tick.
        ' DoEvents is what lets received data reach RxString while this loop runs.
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            ' Each pass yields 10 ms between DoEvents calls instead of polling continuously.
            System.Threading.Thread.Sleep(10)
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' Each received value takes three characters in RxString (the step of 3 used in
        ' ReadRegisterSVGA), so index 9 is the fourth value. RxString needs at least 11 characters
        ' here, or ToCharArray throws.
        RxStr = RxString.ToCharArray(9, 2)
        RxStr1 = New String(RxStr)
        WriteRegister = RxStr1
        SerialTransmissionFlag = False
    End Function

    'Write register for WXGA
    Private Function WriteRegisterXGA(ByVal RegAddr As Integer, ByVal data As Integer) As String
        If SerialTransmissionFlag Then Return ""

        'Check if data is within range
        If (data > 255) Or (data < 0) Then Return ""
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If

        Dim SerialBuff(9) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 67 ' C
        SerialBuff(1) = 87 ' W
        ' The frame matches WriteRegister except for the third letter '1' and slot 6, which
        ' carries 'S' instead of 0.
        SerialBuff(2) = 49 ' 1
        SerialBuff(3) = CType(RegAddr, Byte)
        SerialBuff(4) = CType(data, Byte)
        SerialBuff(5) = 0
        SerialBuff(6) = 83 'S
        SerialBuff(7) = 10 'line feed
        SerialBuff(8) = 13

        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        ' Unlike WriteRegister, this loop has no Sleep, so it calls DoEvents continuously until
        ' the marker or the third tick.
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' Takes the fourth value (index 9), which needs at least 11 received characters.
        RxStr = RxString.ToCharArray(9, 2)
        RxStr1 = New String(RxStr)
        WriteRegisterXGA = RxStr1
        SerialTransmissionFlag = False
    End Function

    'FPGA Read/Write
    Private Function WriteFPGARegister(ByVal RegAddr As Integer, ByVal data As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (data > 255) Or (data < 0) Then Return ""
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If

        Dim SerialBuff(9) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 67 ' C
        ' The middle letter 'H' is what sets this frame apart from WriteRegister's 'W'. Address
        ' and data slots are the same.
        SerialBuff(1) = 72 ' H
        SerialBuff(2) = 79 ' O
        SerialBuff(3) = CType(RegAddr, Byte)
        SerialBuff(4) = CType(data, Byte)
        SerialBuff(5) = 0
        SerialBuff(6) = 0
        SerialBuff(7) = 10 'line feed
        SerialBuff(8) = 13

        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            'This version of FPGA might not have any registered to write
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' Index 6 is the third value (6 / 3 = 2, zero-based), so this reply needs at least 8
        ' characters.
        RxStr = RxString.ToCharArray(6, 2)
        RxStr1 = New String(RxStr)
        WriteFPGARegister = RxStr1
        SerialTransmissionFlag = False
    End Function
    'Gamma Write
    Private Function WriteGammaRegister(ByVal RegAddr As Integer, ByVal data1 As Integer, ByVal data2 As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (data1 > 255) Then Return ""
        If (data2 > 255) Then Return ""

        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If

        Dim SerialBuff(9) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 67 ' C
        ' The 'K' 'F' frame carries two data bytes, in slots 4 and 5, where the single-byte writes
        ' put 0 in slot 5.
        SerialBuff(1) = 75 ' K
        SerialBuff(2) = 70 ' F
        SerialBuff(3) = CType(RegAddr, Byte)
        SerialBuff(4) = CType(data1, Byte)
        SerialBuff(5) = CType(data2, Byte)
        SerialBuff(6) = 0
        SerialBuff(7) = 10 'line feed
        SerialBuff(8) = 13

        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' Like WriteFPGARegister, the result is the third value in the reply.
        RxStr = RxString.ToCharArray(6, 2)
        RxStr1 = New String(RxStr)
        WriteGammaRegister = RxStr1
        SerialTransmissionFlag = False
    End Function

    'this will send the comand for setting BRT 1
    Private Sub SetVBHSVGA(ByVal VBH As Integer)
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ' No reply is parsed here. ExpectedByteCount is still set, as for every other command.
        ExpectedByteCount = 3

        Dim SerialBuff(1) As Byte

        SerialBuff(0) = 85 'U ' cmd. to set VBH
        ' The port is not opened here, so a closed SerialPort1 makes Write throw
        ' InvalidOperationException. The command byte and its value go out as two one-byte writes,
        ' 40 ms apart.
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(40)
        ' Callers must pass 0 to 255, since CType throws OverflowException outside that range and
        ' there is no range check.
        SerialBuff(0) = CType(VBH, Byte)
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        Application.DoEvents()
        ' The 100 ms pause stands in for a reply wait. The flag stays set through it, so no other
        ' transfer starts until it ends.
        Thread.Sleep(100)
        SerialTransmissionFlag = False
    End Sub

    'this will send the comand for setting BRT 2 on SVGA only.
    Private Sub SetVCOMSVGA(ByVal VCOM As Integer)
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte

        ' The sequence is the same as SetVBHSVGA: a one-byte command, 40 ms, then one value byte
        ' that must be 0 to 255.
        SerialBuff(0) = 67 'C ' cmd. to control VCOM for SVGA but not setup yet
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(40)
        SerialBuff(0) = CType(VCOM, Byte)
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        Application.DoEvents()
        Thread.Sleep(100)
        SerialTransmissionFlag = False
    End Sub

    'this will send cmd to switch to SVGA Composite.
    Private Sub SetSVGAComposite()
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte

        ' A single command byte with no parameter. The fixed sleeps that follow are the only wait,
        ' and no reply is read.
        SerialBuff(0) = 99 'c ' cmd to switch SVGA to Component video
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(40)
        Application.DoEvents()
        Thread.Sleep(100)
        SerialTransmissionFlag = False
    End Sub

    'this will send cmd to switch to SVGA PC Video.
    Private Sub SetSVGAPCVideo()
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte

        ' The same single-byte pattern as SetSVGAComposite, with a different command byte.
        SerialBuff(0) = 112 'p ' cmd to switch SVGA to PC video
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(40)
        Application.DoEvents()
        Thread.Sleep(100)
        SerialTransmissionFlag = False
    End Sub

    'this will read the BRT values for SVGA only.
    Private Sub ReadBRTSVGA(ByRef VBH As String, ByRef VCOM As String)
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ' The caller's ByRef strings change only if the "0A 0D" marker arrives.
        ExpectedByteCount = 4
        Dim SerialBuff(1) As Byte
        Dim RxStr(1) As Char

        'Should have opened this port already in main form
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If

        '53 S cmd to read both VBH and VCOM for SVGA
        SerialBuff(0) = 83
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        Application.DoEvents()

        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            ' This allows 36 ticks, far more than the register writes' 3.
            If _100msCounter > 35 Then
                ' On timeout, VBH and VCOM keep whatever the caller passed in.
                SerialTransmissionFlag = False
                Exit Sub
            End If
        End While

        'the characters Tx for VBH and VCOM start at 0 and at pos 3 incrementing
        Array.Resize(RxStr, 2)
        ' VBH is the first value (index 0) and VCOM the second (index 3), so at least 5 characters
        ' are needed.
        RxStr = RxString.ToCharArray(0, 2)
        VBH = New String(RxStr)
        RxStr = RxString.ToCharArray(3, 2)
        VCOM = New String(RxStr)

        SerialTransmissionFlag = False
    End Sub

    'this will read the firmware version from the SVGA only.
    Private Function ReadVersionSVGA() As String
        If SerialTransmissionFlag Then Return ""

        Dim Version As String

        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte
        Dim RxStr(1) As Char

        '56 V cmd to Version for SVGA
        SerialBuff(0) = 86
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)
        Application.DoEvents()

        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            ' A timeout returns "", the same result as a busy port, so callers cannot tell the two
            ' apart.
            If _100msCounter > 35 Then
                SerialTransmissionFlag = False
                Return ""
            End If
        End While

        Array.Resize(RxStr, 2)
        Version = ""
        If (RxString <> "") Then
            ' The version string is the first received value only: two characters at index 0.
            RxStr = RxString.ToCharArray(0, 2)
            Version = New String(RxStr)
        End If
        ReadVersionSVGA = Version
        SerialTransmissionFlag = False
    End Function

    'this will read the first 17 registers in SVGA only.
    Private Sub ReadRegisterSVGA()
        If SerialTransmissionFlag Then Exit Sub

        SerialTransmissionFlag = True
        ExpectedByteCount = 29
        Dim SerialBuff(1) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String, index As Integer

        '52 R cmd to read the first 17 registers for SVGA
        SerialBuff(0) = 82
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)
        Application.DoEvents()

        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            ' On timeout, every box from 0 to DUTRegistersCount is set to "XX" and recoloured, so
            ' stale values are not left on screen.
            If _100msCounter > 35 Then
                Dim i As Integer
                For i = 0 To DUTRegistersCount
                    txtBoxArray(i).Text = "XX"
                    txtBoxChangeBackColor(i)
                Next
                SerialTransmissionFlag = False
                Exit Sub
            End If
        End While

        Array.Resize(RxStr, 2)
        'Reg values start at 0 index and increments by 3
        index = 0
        Dim i1 As Integer
        ' The loop is inclusive, so it fills DUTRegistersCount + 1 boxes. Box i1 reads from index
        ' 3 * i1. For VGA (47), the last read is at 141, so RxString needs 143 characters.
        For i1 = 0 To DUTRegistersCount
            RxStr = RxString.ToCharArray(index, 2)
            RxStr1 = New String(RxStr)
            ' A received "FF" is shown as "00". Every other value is displayed as received.
            If (RxStr1 = "FF") Then
                RxStr1 = "00"
            End If
            txtBoxArray(i1).Text = RxStr1
            txtBoxChangeBackColor(i1)
            index = index + 3
            Application.DoEvents()
        Next
        SerialTransmissionFlag = False
    End Sub

    'SVGA register write
    Private Function WriteRegisterSVGA(ByVal RegAddr As Integer, ByVal data As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (data > 255) Or (data < 0) Then Return ""
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""

        '47 G 107 k – Add register address
        '68 D 104 h – Add data for address
        '57 W 87 W – Write the register
        Dim SerialBuff(2) As Byte
        Dim RxStr As String

        SerialTransmissionFlag = True

        ' The write takes three separate commands: 'G' with the address, 'D' with the data, then a
        ' bare 'W'. No reply is awaited.
        SerialBuff(0) = 71 'G ' cmd to Goto address
        SerialBuff(1) = CType(RegAddr, Byte)
        SerialPort1.Write(SerialBuff, 0, 2)

        SerialBuff(0) = 68 'D ' cmd to add data
        SerialBuff(1) = CType(data, Byte)
        SerialPort1.Write(SerialBuff, 0, 2)

        SerialBuff(0) = 87 'W ' cmd to write the register
        SerialPort1.Write(SerialBuff, 0, 1)

        Application.DoEvents()

        ' The function always returns "" after sending, so it gives callers no device status.
        RxStr = ""
        WriteRegisterSVGA = RxStr
        SerialTransmissionFlag = False
    End Function

    'SXGA register read
    Private Function ReadRegisterSXGA(ByVal RegAddr As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        ' The port is not opened here. 'O', then 'H' with the address, then 'r' are sent with 1 ms
        ' gaps.
        SerialBuff(0) = 79 ' O
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 72 ' H
        SerialBuff(1) = CType(RegAddr, Byte)
        SerialPort1.Write(SerialBuff, 0, 2)
        Thread.Sleep(1)
        SerialBuff(0) = 114 ' r
        ' RxString is cleared just before the final 'r', so text that arrived after the earlier
        ' bytes is dropped and only what follows 'r' is parsed.
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)

        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' The register value is the first two characters of the reply.
        RxStr = RxString.ToCharArray(0, 2)
        RxStr1 = New String(RxStr)
        ReadRegisterSXGA = RxStr1
        SerialTransmissionFlag = False
    End Function

    ''' <summary>
    ''' Reads a two-byte gamma value by sending F, O, H, the address and N one byte at a time. It
    ''' waits up to three ticks for "0A 0D" and returns the two reply values combined as a decimal
    ''' string, first value high.
    ''' </summary>
    Private Function ReadGammaRegisterSXGA(ByVal RegAddr As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 4
        'Returned 2 parameters.
        Dim SerialBuff(1) As Byte
        Dim RxStr1(1) As Char
        Dim RxStr2(1) As Char
        Dim RxStr11 As String
        Dim RxStr22 As String
        Dim RxStr3 As String

        SerialBuff(0) = 70 'F ' Command line for Gamma Read '
        'No success without adding time delay
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 79 ' O
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 72 ' H
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = CType(RegAddr, Byte) ' Register #
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 78 'N '
        ' Clearing RxString just before the last byte means only the reply to 'N' is kept.
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)

        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr1, 2)
        Array.Resize(RxStr2, 2)
        RxStr1 = RxString.ToCharArray(0, 2)
        RxStr2 = RxString.ToCharArray(3, 2)
        RxStr11 = New String(RxStr1)
        RxStr22 = New String(RxStr2)
        ' The first value is the high byte. If Hex2Dec gives 18 and 52, the result is "4660" (18 *
        ' 256 + 52).
        RxStr3 = CStr((Hex2Dec(RxStr11) * 256) + Hex2Dec(RxStr22))
        ReadGammaRegisterSXGA = RxStr3
        SerialTransmissionFlag = False
    End Function

    ''' <summary>
    ''' The same pattern as ReadRegisterSXGA, but the prefix is F, F, H, with each byte and the
    ''' address sent alone, 1 ms apart.
    ''' </summary>
    Private Function ReadFPGARegisterSXGA(ByVal RegAddr As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 70 ' F
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 70 ' F
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 72 ' H
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = CType(RegAddr, Byte)
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(1)
        SerialBuff(0) = 114 ' r
        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 1)

        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        End While

        Array.Resize(RxStr, 2)
        ' Only the first value (index 0) is returned.
        RxStr = RxString.ToCharArray(0, 2)
        RxStr1 = New String(RxStr)
        ReadFPGARegisterSXGA = RxStr1
        SerialTransmissionFlag = False
    End Function

    Private Function WriteRegisterSXGA(ByVal RegAddr As Integer, ByVal data As Integer) As String
        If SerialTransmissionFlag Then Return ""
        'Check if data is within range
        If (data > 255) Or (data < 0) Then Return ""
        If (RegAddr > 255) Or (RegAddr < 0) Then Return ""
        SerialTransmissionFlag = True
        ExpectedByteCount = 3
        Dim SerialBuff(1) As Byte


        ' The sequence is 'O', then 'H' with the address, 'J' with the data, then 'W', with 5 ms
        ' between writes. Nothing is read back, and the result is always "".
        SerialBuff(0) = 79 ' O
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(5)
        SerialBuff(0) = 72 ' H
        SerialBuff(1) = CType(RegAddr, Byte)
        SerialPort1.Write(SerialBuff, 0, 2)
        Thread.Sleep(5)
        SerialBuff(0) = 74 ' J
        SerialBuff(1) = CType(data, Byte)
        SerialPort1.Write(SerialBuff, 0, 2)
        Thread.Sleep(5)
        SerialBuff(0) = 87 ' W
        SerialPort1.Write(SerialBuff, 0, 1)
        Thread.Sleep(5)
        Application.DoEvents()
        WriteRegisterSXGA = ""
        SerialTransmissionFlag = False
    End Function

    ''' <summary>
    ''' LUT update: the frame is C U F with all parameters zero. It allows more than 60 ticks, the
    ''' longest wait in this file. EnableBtns and the flag reset run after "0A 0D" is received or
    ''' once that wait is over.
    ''' </summary>
    Private Sub btnUpdateLUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateLUT.Click
        If SerialTransmissionFlag Then Exit Sub

        If (IsProductSelected() = False) Then Exit Sub

        ' The buttons are disabled first because DoEvents in the wait loop would otherwise let
        ' them start other work mid-transfer. Both exit paths call EnableBtns.
        DisableBtns()
        ExpectedByteCount = 7
        ' The port is opened before the flag is set, matching WriteRegister.
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If
        SerialTransmissionFlag = True

        Dim SerialBuff(9) As Byte
        Dim RxStr(1) As Char
        Dim RxStr1 As String

        SerialBuff(0) = 67 ' C
        SerialBuff(1) = 85 ' U
        SerialBuff(2) = 70 ' F
        SerialBuff(3) = 0
        SerialBuff(4) = 0
        SerialBuff(5) = 0
        SerialBuff(6) = 0
        SerialBuff(7) = 10 'line feed
        SerialBuff(8) = 13

        RxString = ""
        SerialPort1.Write(SerialBuff, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        While Not (RxString.Contains("0A 0D") = True)
            Application.DoEvents()
            If (_100msCounter > 60) Then
                SerialTransmissionFlag = False
                EnableBtns()
                Return
            End If

        End While

        Array.Resize(RxStr, 2)
        ' The third reply value is extracted, but this handler does not use it.
        RxStr = RxString.ToCharArray(6, 2)
        RxStr1 = New String(RxStr)
        EnableBtns()
        SerialTransmissionFlag = False
    End Sub

    ''' <summary>
    ''' Sends C R O, a 5 and five zero characters through Write(String), so the port's Encoding
    ''' applies. No line-feed pair is sent, no reply is awaited, and the port is not opened first.
    ''' </summary>
    Private Sub btnSendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialTransmissionFlag Then Exit Sub
        SerialTransmissionFlag = True
        Dim SerialBuff(8) As Char
        SerialBuff(0) = "C"c
        SerialBuff(1) = "R"c
        SerialBuff(2) = "O"c
        SerialBuff(3) = Chr(5)
        SerialBuff(4) = Chr(0)
        SerialBuff(5) = Chr(0)
        SerialBuff(6) = Chr(0)
        SerialBuff(7) = Chr(0)
        SerialBuff(8) = Chr(0)
        Dim SerialBuffs As String = New String(SerialBuff)
        SerialPort1.Write(SerialBuffs)
        SerialTransmissionFlag = False
    End Sub

    ''' <summary>
    ''' SetupProduct runs before the port check, so the product is set up even with no port chosen.
    ''' The message and Exit Sub only end the handler.
    ''' </summary>
    Private Sub btnProdWUXGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdWUXGA.Click
        DUT = "WUXGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub


    Private Sub btnProdVGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdVGA.Click
        DUT = "VGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Repeats btnProdVGA_Click without the event arguments, for callers in code.
    ''' </summary>
    Private Sub SetProdVGA()
        DUT = "VGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Repeats btnProdWUXGA_Click without the event arguments.
    ''' </summary>
    Private Sub setProdWUXGA()
        DUT = "WUXGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Repeats btnProdDSVGA_Click without the event arguments.
    ''' </summary>
    Private Sub setProdDSVGA()
        DUT = "DSVGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    Private Sub btnProdXGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdXGA.Click
        DUT = "XGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    Private Sub btnProdDSVGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdDSVGA.Click
        DUT = "DSVGA"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    Private Sub btnProdSXGA096_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdSXGA096.Click
        DUT = "SXGA096"
        SetupProduct()
        If (cmbPort.Text = "") Then
            MessageBox.Show("Please select a Comm Port.")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Every product button is reset to the default Control colour, so SetupProduct can mark only
    ''' the selected one in LawnGreen.
    ''' </summary>
    Private Sub SetupControlsForTesting()
        btnReadEEPROM.Enabled = True
        btnProdRev2.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProd3D.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdVGA.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdSXGA.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdWUXGA.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdXGA.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdSXGA096.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        btnProdDSVGA.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
    End Sub

    Private Sub SetupProduct()
        SetupControlsForTesting()
        'close the port so you can have successfull check sum
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If
        If (DUT = "XGA") Then
            btnProdXGA.BackColor = System.Drawing.Color.LawnGreen
            ExpectedByteCount = 7
            btnReadEEPROM.Text = "Setup"
            ' DUTRegistersCount is the highest index, not a count. The loops run 0 To it, so XGA
            ' (60) fills 61 boxes.
            DUTRegistersCount = 60
            cmbNumWafer.Visible = False
            txtNumWafer.Visible = True
            scrlBRT1.Minimum = 0
            scrlBRT1.Maximum = 180
            scrlBRT2.Minimum = 0
            scrlBRT2.Maximum = 127
            lblScrll1.Text = "IDRF"
            lblScrl2.Text = "DIMCTL"
        ElseIf (DUT = "SXGA096") Then
            btnProdSXGA096.BackColor = System.Drawing.Color.LawnGreen
            ExpectedByteCount = 7
            btnReadEEPROM.Text = "Setup"
            DUTRegistersCount = 68
            cmbNumWafer.Visible = False
            txtNumWafer.Visible = True

            scrlBRT1.Minimum = 0
            scrlBRT1.Maximum = 180
            scrlBRT2.Minimum = 0
            scrlBRT2.Maximum = 127
            lblScrll1.Text = "IDRF"
            lblScrl2.Text = "DIMCTL"
        ElseIf (DUT = "DSVGA") Then
            btnProdDSVGA.BackColor = System.Drawing.Color.LawnGreen
            ExpectedByteCount = 7
            btnReadEEPROM.Text = "Read"
            DUTRegistersCount = 59
            cmbNumWafer.Visible = False
            txtNumWafer.Visible = True
            scrlBRT1.Minimum = 0
            scrlBRT1.Maximum = 180
            scrlBRT2.Minimum = 0
            scrlBRT2.Maximum = 127
            lblScrll1.Text = "IDRF"
            lblScrl2.Text = "DIMCTL"
        ElseIf (DUT = "WUXGA") Then
            btnProdWUXGA.BackColor = System.Drawing.Color.LawnGreen
            ExpectedByteCount = 7
            btnReadEEPROM.Text = "Read"
            DUTRegistersCount = 57
            cmbNumWafer.Visible = False
            txtNumWafer.Visible = True
            scrlBRT1.Minimum = 0
            scrlBRT1.Maximum = 180
            scrlBRT2.Minimum = 0
            scrlBRT2.Maximum = 127
            lblScrll1.Text = "IDRF"
            lblScrl2.Text = "DIMCTL"
        ElseIf (DUT = "VGA") Then
            btnProdVGA.BackColor = System.Drawing.Color.LawnGreen
            ExpectedByteCount = 7
            btnReadEEPROM.Text = "Read"
            DUTRegistersCount = 47
            cmbNumWafer.Visible = False
            txtNumWafer.Visible = True
            scrlBRT1.Minimum = 0
            scrlBRT1.Maximum = 180
            scrlBRT2.Minimum = 0
            scrlBRT2.Maximum = 127
            lblScrll1.Text = "IDRF"
            lblScrl2.Text = "DIMCTL"
        End If
        ' A DUT that matches no branch keeps the previous DUTRegistersCount and highlights no
        ' button. The steps below still run.
        ClearRegisterNames()
        modDefaultRegisters.ClearDefaultRegValues()
        Dim regcnt As Integer
        ' The boxes are filled after ClearDefaultRegValues and before SetDefaultRegistersNames, so
        ' they take whatever DefaultRegs holds at that point.
        For regcnt = 0 To DUTRegistersCount
            txtBoxArray(regcnt).Text = DefaultRegs(regcnt)
            txtBoxArray(regcnt).BackColor = System.Drawing.Color.GreenYellow
            Application.DoEvents()
        Next regcnt
        SetDefaultRegistersNames(DUT)
        ' SetupRegNames appends with &=, so it depends on ClearRegisterNames having run first.
        SetupRegNames()
        ' The handler is called directly with Nothing for sender and e, so it must not use either
        ' argument.
        btnOpenDefaultsFile_Click(Nothing, Nothing)
        ScanDirection = 0
    End Sub

    Private Sub EnableBtns()
        ' This list covers more controls than DisableBtns, including every product button, so it
        ' re-enables anything left disabled.
        btnReadRegisters.Enabled = True
        btnWriteRegisters.Enabled = True
        btnProdXGA.Enabled = True
        btnProdWUXGA.Enabled = True
        btnProdSXGA.Enabled = True
        btnProd3D.Enabled = True
        btnProdVGA.Enabled = True
        btnProdRev2.Enabled = True
        btnProdSXGA096.Enabled = True
        btnProdDSVGA.Enabled = True
        btnReadEEPROM.Enabled = True
        LoadDefaultGamma.Enabled = True
        A2DReadbtn.Enabled = True
        gbx2.Enabled = True
        CalibrateBtn.Enabled = True
        cmdReadBtn.Enabled = True
        btnReadBRT.Enabled = True
        btnOpenFile.Enabled = True
        btnWriteFile.Enabled = True
        btnVGNRead.Enabled = True
        btnUpdateLUT.Enabled = True
        btnGammaRead.Enabled = True
        btnFPGARead.Enabled = True
        btnGammaWrite.Enabled = True
        btnFPGAWrite.Enabled = True
        btnSetSystemGamma.Enabled = True
        btnFPGARead.Enabled = True
        btnFPGAWrite.Enabled = True
        btnGammaRead.Enabled = True
        btnFPGAWrite.Enabled = True
        btnGammaRead.Enabled = True
        btnUpdateLUT.Enabled = True
        scrlBRT1.Enabled = True
        scrlBRT2.Enabled = True
    End Sub

    Private Sub DisableBtns()
        'disable most of the  buttons
        btnReadRegisters.Enabled = False
        btnWriteRegisters.Enabled = False
        btnProdDSVGA.Enabled = False
        btnReadEEPROM.Enabled = False
        CalibrateBtn.Enabled = False
        cmdReadBtn.Enabled = False
        gbx2.Enabled = False
        btnWriteRegisters.Enabled = False
        btnProdXGA.Enabled = False
        btnReadEEPROM.Enabled = False
        A2DReadbtn.Enabled = False
        btnSetSystemGamma.Enabled = False

        btnUpdateLUT.Enabled = False
        LoadDefaultGamma.Enabled = False
        btnReadBRT.Enabled = False
        btnOpenFile.Enabled = False
        btnWriteFile.Enabled = False
        btnVGNRead.Enabled = False
        btnUpdateLUT.Enabled = False
        btnGammaRead.Enabled = False
        btnGammaWrite.Enabled = False
        btnSetSystemGamma.Enabled = False
        btnFPGARead.Enabled = False
        btnFPGAWrite.Enabled = False
        btnGammaRead.Enabled = False
        btnUpdateLUT.Enabled = False
        scrlBRT1.Enabled = False
        scrlBRT2.Enabled = False
    End Sub

    'Force to enable buttons if in dead state
    Private Sub btnForceEnableBtns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only the buttons are restored. SerialTransmissionFlag is not cleared, so a flag left set
        ' still blocks transfers.
        EnableBtns()
    End Sub

    'This  Function return boolean to check if product selected.
    Private Function IsProductSelected() As Boolean
        ' DUT is "" until a product is chosen. The message box is shown here, so callers only need
        ' to exit.
        If (DUT = "") Then
            MessageBox.Show("Select Product to be Tested.")
            Return False
        End If

        Return True
    End Function

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (IsProductSelected() = False) Then Exit Sub
        ' Unlike SetupProduct, this refills the boxes from the values SetDefaultRegisterValues
        ' produces and leaves their colours alone.
        SetDefaultRegisterValues(DUT)
        Dim i As Integer
        For i = 0 To DUTRegistersCount
            txtBoxArray(i).Text = DefaultRegs(i)
            Application.DoEvents()
        Next i

    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsProductSelected() = False Then Exit Sub
        DisableBtns()
        ' EnableBtns re-enables more than DisableBtns turned off, so this also enables the product
        ' buttons.
        txtNumSerial.Text = ""
        EnableBtns()
    End Sub

    Private Sub SetupRegNames()
        If IsProductSelected() = False Then Exit Sub
        Dim regcnt As Integer
        For regcnt = 0 To DUTRegistersCount
            ' The names are appended, not assigned. Running this twice without clearing the labels
            ' doubles each name.
            lblArray(regcnt).Text &= DefaultRegNames(regcnt)
            Application.DoEvents()
        Next regcnt
    End Sub

    Private Sub tmr100ms_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr100ms.Tick
        ' The counter stops at 1000, well above the largest timeout tested (> 60). The timer only
        ' ticks when messages are pumped, which is why every wait loop calls DoEvents.
        If (_100msCounter < 1000) Then
            _100msCounter += 1
            Application.DoEvents()
        End If
    End Sub


End Class
