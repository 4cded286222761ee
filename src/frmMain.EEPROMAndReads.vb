' Exchanges fixed-form commands with a device over SerialPort1 to write its EEPROM, read and write
' its registers, and move values between the device and the form's text boxes. Each exchange
' follows the same steps: it clears RxString, writes the command, resets _100msCounter, and calls
' Application.DoEvents in a loop until the reply text contains "0A 0D" or the counter passes its
' limit. The reply text and the counter therefore change only in handlers that run during those
' DoEvents calls. The read routines, ResetPtr and the system-gamma routines return at once if
' SerialTransmissionFlag is set; otherwise they set it and clear it again on each later exit, and
' on timeout CheckSerialResponseTime both clears it and supplies "FF". The button handlers disable
' the buttons and loop over registers 0 to DUTRegistersCount inclusive, choosing the routine by
' DUT, then re-enable the buttons.
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the EEPROM one byte per command, in this order: two opening page-buffer commands, the
    ''' serial number, setup data, lot and wafer numbers, test and gamma bytes, nine 16-bit values
    ''' split into byte pairs, and the date, followed by two closing page-buffer commands. Each data
    ''' command is a 9-byte frame whose byte 3 is the EEPROM address and byte 4 the data, ending in
    ''' 10 and &amp;HD. A timeout on any command leaves the sub at once, skips every later command,
    ''' and reports nothing to the caller.
    ''' </summary>
    Private Sub EEPROMWrite()

        Dim result_High As Byte
        Dim result_Low As Byte
        Dim i As Byte
        Dim j As Byte
        Dim val As Long
        Dim WriteBuffer(9) As Byte

        If SerialPort1.IsOpen = False Then SerialPort1.Open()

        'EEPROM page size of 8 bytes, write back to back 8 byte, total required 112
        'Clear the Page Buffer
        For i = 0 To 1
            ' The opening page-buffer command is sent twice, and each send must be answered before
            ' the next; its address and data bytes are zero.
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H70
            WriteBuffer(2) = &H31
            WriteBuffer(3) = 0
            WriteBuffer(4) = 0
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            ' Clearing RxString before each write means the "0A 0D" test below can only match text
            ' that arrives after this command, not a reply left over from the previous one.
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            ' The counter is zeroed only after the write and the first DoEvents, so the time spent
            ' sending is not counted against the three-tick limit.
            _100msCounter = 0
            ' Each EEPROM wait ends once the reply end is seen; when none has come by the third
            ' tick, the write stops there.
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
            ' Only the page-buffer commands get this extra 30 ms pause after their reply; the
            ' per-byte writes go straight on to the next command.
            Thread.Sleep(30)
        Next i

        'Read to write b0-b4 - Serial Number
        For i = 0 To 4
            ' Address i (0 to 4) takes character i+1 of txtNumSerial because Mid is 1-based. The
            ' text must hold at least five characters, since Mid returns an empty string past the
            ' end and Asc of an empty string raises an error.
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            WriteBuffer(4) = Asc(Mid(txtNumSerial.Text, i + 1, 1))
            WriteBuffer(5) = 0
            ' Byte 6 is &H49 only in the serial-number writes; every other data write below sends
            ' 0 there.
            WriteBuffer(6) = &H49
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write b5-b52 - Setup Data
        For i = 5 To 52
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            ' Address i takes the hex text of box i−5, so address 5 reads txtBoxArray(0) and
            ' address 52 reads txtBoxArray(47). Hex2Dec turns that text into the data byte.
            WriteBuffer(4) = Hex2Dec(txtBoxArray(i - 5).Text)
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write b54-b59 - Lotnumber
        For i = 54 To 59
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            ' The character offset depends on whether the lot text starts with "L". With "L",
            ' address 54 takes character 3 and address 59 takes character 8, so the text needs
            ' eight characters. Without it, 54 takes character 1 and 59 takes character 6, so six
            ' characters are needed.
            If Mid(txtNumLot.Text, 1, 1) = "L" Then
                WriteBuffer(4) = Asc(Mid(txtNumLot.Text, (i - 51), 1)) 'additional 2 bytes of setup data between serialnumber and lotnumber
            Else
                WriteBuffer(4) = Asc(Mid(txtNumLot.Text, (i - 53), 1))
            End If
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write B60-63 - Waferno.
        For i = 60 To 63
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            ' Address 60 takes character 1 of txtNumWafer and address 63 takes character 4, so the
            ' text needs at least four characters.
            WriteBuffer(4) = Asc(Mid(txtNumWafer.Text, i - 59, 1))
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write B64-79 - Test Data
        For i = 64 To 79
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            ' Address i takes box i−64, so address 64 reads txtBoxArray(0) and address 79 reads
            ' txtBoxArray(15).
            WriteBuffer(4) = Hex2Dec(txtBoxArray(i - 64).Text)
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write B80-95 - Gamma1 - 15
        For i = 80 To 95
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            ' Address i takes box i−80, so address 80 reads txtBoxArray(0) and address 95 reads
            ' txtBoxArray(15).
            WriteBuffer(4) = Hex2Dec(txtBoxArray(i - 80).Text)
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'Read to write B97-114 - R and Y L255 and L191
        j = 0
        ' i runs 97, 99, …, 113, which is nine passes because 115 is past 114, while j runs 0 to
        ' 8. Value j is stored high byte first at address i and low byte next at i+1, covering
        ' addresses 97 to 114.
        For i = 97 To 114 Step 2
            val = Hex2Dec(txtBoxGammaArray(j).Text)
            ' Fix truncates before the result is stored in a Byte. Without it, assigning a Double
            ' rounds; for example, &H12FF / 256 = 18.996 would become 19 instead of 18.
            result_High = Fix(val / &H100)
            ' The low byte is the remainder. For val = &H1234 (4660), the high byte is Fix(18.2) =
            ' 18 (&H12) and the low byte is 4660 − 4608 = 52 (&H34). val must stay within 0 to
            ' 65535, or the high byte will not fit in a Byte.
            result_Low = val - (result_High * &H100)
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i 'as there are 5 bytes from beginning
            WriteBuffer(4) = result_High
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop

            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H57
            WriteBuffer(2) = &H31
            WriteBuffer(3) = i + 1 'the low byte follows the high byte
            WriteBuffer(4) = result_Low
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop

            ' j moves to the next gamma box once per address pair, keeping it in step with i,
            ' which advances by 2.
            j = j + 1
        Next i

        '******B130 - month, B131 - day, B132-B133 - year*********
        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H57
        WriteBuffer(2) = &H31
        WriteBuffer(3) = 130 'b*D*R
        ' The month of the system date, 1 to 12, is stored as a plain number at address 130.
        WriteBuffer(4) = Month(Today())
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Thread.Sleep(1)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then Exit Sub
        Loop

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H57
        WriteBuffer(2) = &H31
        WriteBuffer(3) = 131 'b*D*R
        ' The day of the month, 1 to 31, is stored at address 131.
        WriteBuffer(4) = DateAndTime.Day(Today())
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Thread.Sleep(1)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then Exit Sub
        Loop

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H57
        WriteBuffer(2) = &H31
        WriteBuffer(3) = 132 'b*D*R
        ' The year is turned into text and its first two digits are taken. Storing that text in
        ' the byte converts it as a decimal number, so the byte holds the two-digit value itself,
        ' not hex digits.
        WriteBuffer(4) = Strings.Left(Year(Today()), 2)
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Thread.Sleep(1)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then Exit Sub
        Loop

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H57
        WriteBuffer(2) = &H31
        WriteBuffer(3) = 133 'b*D*R
        ' The last two digits of the year go to address 133 and are converted in the same way as
        ' the first two.
        WriteBuffer(4) = Strings.Right(Year(Today()), 2)
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Thread.Sleep(1)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then Exit Sub
        Loop
        '**************************************************************

        'Save the data to page buffer outside saveNum loop
        For i = 0 To 1
            ' The closing command is also sent twice with zero address and data; it differs from
            ' the opening one only in bytes 1 and 2.
            WriteBuffer(0) = &H43
            WriteBuffer(1) = &H71
            WriteBuffer(2) = &H30
            WriteBuffer(3) = 0
            WriteBuffer(4) = 0
            WriteBuffer(5) = 0
            WriteBuffer(6) = 0
            WriteBuffer(7) = 10
            WriteBuffer(8) = &HD
            RxString = ""
            SerialPort1.Write(WriteBuffer, 0, 9)
            Thread.Sleep(1)
            Application.DoEvents()
            _100msCounter = 0
            Do Until RxString.Contains("0A 0D")
                Application.DoEvents()
                If _100msCounter > 2 Then Exit Sub
            Loop
        Next i

        'End of page buffer save

    End Sub

    ''' <summary>
    ''' Sends one command with zero address and data and returns characters 9 to 10 of the reply,
    ''' which is the fourth hex pair when pairs are written three characters apart as in "0A 0D". It
    ''' returns "" if another exchange holds SerialTransmissionFlag.
    ''' </summary>
    Private Function ResetPtr()

        If SerialTransmissionFlag = True Then Return ""
        SerialTransmissionFlag = True

        ' ExpectedByteCount is set to 7 here and in the other 9-byte commands; the single-byte
        ' SXGA reads set it to 3.
        ExpectedByteCount = 7

        If SerialPort1.IsOpen = False Then SerialPort1.Open()

        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H57
        WriteBuffer(2) = &H30
        WriteBuffer(3) = 0
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            ' This wait allows the counter to pass 12, longer than the limit of 2 used elsewhere.
            ' Because the counter is then above 2, CheckSerialResponseTime returns "FF".
            If _100msCounter > 12 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        values = RxString.ToCharArray(9, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False
        Return string1
    End Function
    ''' <summary>
    ''' Reads every register into its text box using the routine chosen by DUT, stops with a message
    ''' if the first three boxes all read "FF", and then reads BRT and sends ResetPtr.
    ''' </summary>
    Private Sub btnReadRegisters_Click(sender As System.Object, e As System.EventArgs) Handles btnReadRegisters.Click

        If IsProductSelected() = False Then Exit Sub

        Dim counter As Integer
        DisableBtns()
        ' Box 0 starts empty, so the "FF" check below cannot match until box 0 has been filled
        ' again in this pass.
        txtBoxArray(0).Text = ""

        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        ' The loop bound is inclusive, so DUTRegistersCount+1 registers are read and txtBoxArray
        ' needs at least that many boxes.
        For counter = 0 To DUTRegistersCount

            Select Case DUT

                Case "REV2"
                    Call ReadRegisterSVGA()
                    ' ReadRegisterSVGA is called once, and counter is pushed past the bound so
                    ' that Next ends the loop after this pass.
                    counter = DUTRegistersCount + 1
                Case "3D"
                    If counter = 0 Then
                        ' For "3D", the version read runs once before the registers.
                        ReadVersionSVGA()
                    End If
                    Call ReadRegisterSVGA()
                    counter = DUTRegistersCount + 1
                Case "VGA"
                    If counter = 0 Then
                        ' At counter 0 the register is read once and the result dropped; the read
                        ' on the next lines is the one stored in the box.
                        ReadRegister(counter)
                    End If
                    If counter < 5 Then
                        txtBoxArray(counter).Text = ReadRegister(counter)
                    Else
                        txtBoxArray(counter).Text = ReadRegister(counter)
                    End If
                    txtBoxChangeBackColor(counter)
                Case "SXGA"
                    If counter = 0 Then
                        ReadRegisterSXGA(counter)
                    End If
                    txtBoxArray(counter).Text = ReadRegisterSXGA(counter)
                    txtBoxChangeBackColor(counter)
                Case "WUXGA"
                    If counter = 0 Then
                        ReadRegister(counter)
                    End If
                    txtBoxArray(counter).Text = ReadRegister(counter)
                    txtBoxChangeBackColor(counter)
                Case "SXGA096"
                    If counter = 0 Then
                        ReadRegister(counter)
                    End If
                    txtBoxArray(counter).Text = ReadRegister(counter)
                    txtBoxChangeBackColor(counter)
                Case "DSVGA"
                    If counter = 0 Then
                        ReadRegister(counter)
                    End If
                    txtBoxArray(counter).Text = ReadRegister(counter)
                    txtBoxChangeBackColor(counter)
                Case "XGA"
                    If counter = 0 Then
                        ReadRegister(counter)
                    End If
                    txtBoxArray(counter).Text = ReadRegister(counter)
                    txtBoxChangeBackColor(counter)
            End Select
            ' A timed-out read returns "FF", so three timeouts at addresses 0 to 2 leave "FF" in
            ' boxes 0 to 2. The check runs after every pass, so at counter 0 and 1, boxes 1 and 2
            ' still hold whatever they showed before this read.
            If txtBoxArray(0).Text = "FF" And txtBoxArray(1).Text = "FF" And txtBoxArray(2).Text = "FF" Then
                MessageBox.Show("Serial communication or device Issue, Confirm a good device is plugged in, then Check cables")
                EnableBtns()
                Exit Sub
            End If
            Thread.Sleep(1)
            Application.DoEvents()

        Next counter

        ' After the last register, the BRT handler is called directly with Nothing arguments, and
        ' then ResetPtr's reply is discarded.
        btnReadBRT_Click(Nothing, Nothing)
        ResetPtr()
        EnableBtns()

    End Sub
    ''' <summary>
    ''' Writes each register from its text box with the routine chosen by DUT, parsing the box's hex
    ''' text through Hex2Dec, and updates the box's colour after each write.
    ''' </summary>
    Private Sub btnWriteRegisters_Click(sender As System.Object, e As System.EventArgs) Handles btnWriteRegisters.Click

        If IsProductSelected() = False Then Exit Sub
        DisableBtns()

        Dim returnMsg() As String
        Dim counterReg As Integer

        ' One reply slot is made per register, matching the inclusive loop bound below.
        ReDim returnMsg(DUTRegistersCount)

        If SerialPort1.IsOpen = False Then SerialPort1.Open()

        ' Any bytes still waiting to be sent are dropped, so the first register write starts with
        ' an empty transmit queue.
        SerialPort1.DiscardOutBuffer()
        For counterReg = 0 To DUTRegistersCount

            Select Case DUT

                Case "REV2"
                    returnMsg(counterReg) = WriteRegisterSVGA(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "3D"
                    returnMsg(counterReg) = WriteRegisterSVGA(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "VGA"
                    returnMsg(counterReg) = WriteRegister(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "SXGA"
                    returnMsg(counterReg) = WriteRegisterSXGA(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "WUXGA"
                    returnMsg(counterReg) = WriteRegister(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "XGA"
                    returnMsg(counterReg) = WriteRegister(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "SXGA096"
                    returnMsg(counterReg) = WriteRegister(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
                Case "DSVGA"
                    returnMsg(counterReg) = WriteRegister(counterReg, Hex2Dec(txtBoxArray(counterReg).Text))
                    txtBoxChangeBackColor(counterReg)
            End Select

            Application.DoEvents()

        Next counterReg
        EnableBtns()

    End Sub
    Private Sub btnEEPROMWrite_Click(sender As System.Object, e As System.EventArgs) Handles btnEEPROMWrite.Click

        If IsProductSelected() = False Then Exit Sub

        DisableBtns()

        ' EEPROMWrite returns early on a timeout, but the buttons are re-enabled below either way.
        EEPROMWrite()

        Thread.Sleep(1)
        Application.DoEvents()

        EnableBtns()

    End Sub
    ''' <summary>
    ''' Clears SerialTransmissionFlag and returns "FF" when the counter has passed 2, or "00"
    ''' otherwise. Every call in this file comes after the counter has passed 2, so these callers
    ''' receive "FF".
    ''' </summary>
    Private Function CheckSerialResponseTime() As String

        If _100msCounter > 2 Then
            SerialTransmissionFlag = False
            Return "FF"
        Else
            SerialTransmissionFlag = False
            Return "00"
        End If

    End Function

    Private Function ReadRegister(ByVal RegAddr As Integer) As String

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Return ""

        ' Both early returns happen before the flag is set, so a rejected call leaves the flag
        ' clear. The range check keeps the address within a single byte.
        If RegAddr > 255 Or RegAddr < 0 Then Return ""

        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        SerialTransmissionFlag = True
        ExpectedByteCount = 7
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H52
        WriteBuffer(2) = &H4F
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = &H49
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        ' Characters 6 to 7 are the third hex pair of the reply text, returned as two hex digits.
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False

        Return string1

    End Function

    ''' <summary>
    ''' Same exchange as ReadRegister, but with different values in bytes 2 and 6 of the command;
    ''' the result is the third reply pair as hex text.
    ''' </summary>
    Private Function ReadRegisterXGA(ByVal RegAddr As Integer) As String

        If SerialTransmissionFlag = True Then Return ""

        If RegAddr > 255 Or RegAddr < 0 Then Return ""
        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        SerialTransmissionFlag = True

        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        ExpectedByteCount = 7
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H52
        WriteBuffer(2) = &H31
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = &H53
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False

        Return string1

    End Function

    ''' <summary>
    ''' Reads one register with a command whose byte 1 and byte 2 differ from ReadRegister and whose
    ''' byte 6 is 0; it returns the third reply pair as hex text.
    ''' </summary>
    Private Function ReadFPGARegister(ByVal RegAddr As Integer) As String

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Return ""

        If RegAddr > 255 Or RegAddr < 0 Then Return ""

        SerialTransmissionFlag = True

        ExpectedByteCount = 7
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H47
        WriteBuffer(2) = &H46
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False

        Return string1

    End Function

    ''' <summary>
    ''' Reads a 16-bit value whose low byte is the third reply pair and whose high byte is the
    ''' fourth, and returns it as decimal text. On timeout it returns "FF" instead.
    ''' </summary>
    Private Function ReadGammaRegister(ByVal RegAddr As Integer) As String

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Return ""

        If RegAddr > 255 Or RegAddr < 0 Then Return ""

        SerialTransmissionFlag = True

        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim values(1), values1(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1, string2, val As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H4E
        WriteBuffer(2) = &H46
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop

        values = RxString.ToCharArray(6, 2)
        values1 = RxString.ToCharArray(9, 2)
        string1 = New String(values)
        string2 = New String(values1)
        ' For example, pairs "34" and "12" give 52 + 18 × 256 = 4660, which is returned as the
        ' text "4660".
        val = Hex2Dec(string1) + Hex2Dec(string2) * &H100
        SerialTransmissionFlag = False
        Return val

    End Function
    ''' <summary>
    ''' Reads one byte and shows it in txtSystemGamma divided by 100. On timeout it clears the flag,
    ''' re-enables the buttons and leaves the text unchanged.
    ''' </summary>
    Private Sub ReadSystemGamma()

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Exit Sub

        SerialTransmissionFlag = True

        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H73
        WriteBuffer(2) = &H4F
        WriteBuffer(3) = 0
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                SerialTransmissionFlag = False
                EnableBtns()
                Exit Sub
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        ' For example, a reply pair of "DC" (220) shows as 2.2.
        txtSystemGamma.Text = Hex2Dec(string1) / 100
        SerialTransmissionFlag = False
    End Sub
    ''' <summary>
    ''' Sends the gamma from txtSystemGamma scaled by 100 as a single data byte. On timeout it
    ''' clears the flag and returns without any message.
    ''' </summary>
    Private Sub WriteSystemGamma()

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Exit Sub

        SerialTransmissionFlag = True

        ExpectedByteCount = 7
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String
        Dim Gamma As Integer

        ' For example, "2.2" becomes 220. CInt rounds the result, and it must stay within 0 to 255
        ' (a text of 2.55 or less) to fit in byte 4.
        Gamma = CInt(Val(txtSystemGamma.Text) * 100)
        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H6E
        WriteBuffer(2) = &H4F
        WriteBuffer(3) = 0
        WriteBuffer(4) = Gamma
        WriteBuffer(5) = 0
        WriteBuffer(6) = 0
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                SerialTransmissionFlag = False
                Exit Sub
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False
    End Sub
    ''' <summary>
    ''' Reads one EEPROM byte using the same frame that EEPROMWrite uses for writes, with byte 1
    ''' changed, and returns the third reply pair as hex text. There is no range check here, so an
    ''' address outside 0 to 255 raises an overflow error when stored in byte 3.
    ''' </summary>
    Private Function ReadOLEDEEPROM(ByVal RegAddr As Integer) As String

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Return ""

        SerialTransmissionFlag = True

        ExpectedByteCount = 7

        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H52
        WriteBuffer(2) = &H31
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = &H49
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False
        Return string1

    End Function

    ''' <summary>
    ''' Uses a different exchange from the 9-byte frames: four single bytes are sent one at a time,
    ''' 1 ms apart, with the address as the third byte. The reply's first hex pair is returned.
    ''' </summary>
    Private Function ReadOLEDEEPROMSXGA(ByVal RegAddr As Integer) As String

        ': Give SerialTransmissionFlag True; Reset upon exiting Function
        If SerialTransmissionFlag = True Then Return ""

        If RegAddr > 255 Or RegAddr < 0 Then Return ""
        SerialTransmissionFlag = True

        ExpectedByteCount = 3 'for OLED SXGA
        Dim values(1) As Char
        Dim WriteBuffer(1) As Byte
        Dim string1 As String

        WriteBuffer(0) = &H65
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)

        WriteBuffer(0) = &H48
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)

        WriteBuffer(0) = RegAddr
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)

        WriteBuffer(0) = &H72 'the letter r
        ' RxString is cleared just before the final byte, so only text that arrives after the
        ' whole request counts toward the "0A 0D" test.
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 1)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return CheckSerialResponseTime()
            End If
        Loop
        ' In this reply the data is the first pair, characters 0 to 1, instead of the third.
        values = RxString.ToCharArray(0, 2)
        string1 = New String(values)
        SerialTransmissionFlag = False
        Return string1

    End Function

    ''' <summary>
    ''' Returns the third reply byte as a number. On timeout it returns Hex2Dec("FF"), and 0 while
    ''' another request is outstanding.
    ''' </summary>
    Private Function ReadOLEDSerial(ByVal RegAddr As Integer) As Byte

        If SerialTransmissionFlag = True Then Return 0

        SerialTransmissionFlag = True

        ExpectedByteCount = 7

        ' Apart from returning a number, the exchange is the same as ReadOLEDEEPROM, including the
        ' lack of an address range check.
        If SerialPort1.IsOpen = False Then SerialPort1.Open()
        Dim values(1) As Char
        Dim WriteBuffer(9) As Byte
        Dim string1 As String
        Dim val As Byte
        WriteBuffer(0) = &H43
        WriteBuffer(1) = &H52
        WriteBuffer(2) = &H31
        WriteBuffer(3) = RegAddr
        WriteBuffer(4) = 0
        WriteBuffer(5) = 0
        WriteBuffer(6) = &H49
        WriteBuffer(7) = 10
        WriteBuffer(8) = &HD
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 9)
        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return Hex2Dec(CheckSerialResponseTime())
            End If
        Loop
        values = RxString.ToCharArray(6, 2)
        string1 = New String(values)
        ' The third reply pair is converted from hex text to the byte that is returned.
        val = Hex2Dec(string1)
        SerialTransmissionFlag = False
        Return val

    End Function
    ''' <summary>
    ''' The numeric form of ReadOLEDEEPROMSXGA. On timeout it returns Hex2Dec("FF"), and 0 while
    ''' another request is outstanding or for an address outside 0 to 255.
    ''' </summary>
    Private Function ReadOLEDSerialSXGA(ByVal RegAddr As Integer) As Byte

        If SerialTransmissionFlag = True Then Return 0

        If RegAddr > 255 Or RegAddr < 0 Then Return 0

        SerialTransmissionFlag = True

        ExpectedByteCount = 3 'for OLED SXGA

        Dim values(1) As Char
        Dim WriteBuffer(1) As Byte
        Dim string1 As String
        Dim val As Byte
        ' Same four single-byte request as ReadOLEDEEPROMSXGA; the first reply pair is converted
        ' to a number.
        WriteBuffer(0) = &H65
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)
        WriteBuffer(0) = &H48
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)
        WriteBuffer(0) = RegAddr
        SerialPort1.Write(WriteBuffer, 0, 1)
        Thread.Sleep(1)
        WriteBuffer(0) = &H72
        RxString = ""
        SerialPort1.Write(WriteBuffer, 0, 1)

        Application.DoEvents()
        _100msCounter = 0
        Do Until RxString.Contains("0A 0D")
            Application.DoEvents()
            If _100msCounter > 2 Then
                Return Hex2Dec(CheckSerialResponseTime())
            End If
        Loop
        values = RxString.ToCharArray(0, 2)
        string1 = New String(values)
        val = Hex2Dec(string1)
        SerialTransmissionFlag = False
        Return val

    End Function

End Class
