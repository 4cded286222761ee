Option Strict On
Imports System.IO.Ports
Imports System.Threading
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub writeProgram()
        Dim done As Boolean
        Dim i As Long
        Dim j As Integer
        Dim AddrStr As String
        Dim Reply As String
        Dim DataByte(1) As Byte
        Dim p As Integer
        Dim lon As Byte
        Dim msb As Byte
        Dim lsb As Byte
        Dim Header(3) As Byte

        '' HERE WE LOADING THE PROGRAM
        MEM_START = &HC0
        MEM_END = &H17FFF

        Reply = vbNullString
        SerialPort1.DiscardInBuffer()       'clear in buffer

        lon = 0
        p = 0
        ' Loop up to the select region writing each location
        For i = MEM_START To MEM_END - 64 Step 64
            If p = 0 Then
                p = 16
            End If

            done = False
            For j = 0 To 64             ' was 63
                If mem(CInt(i + j)) <> 255 Then
                    done = True
                    Exit For
                End If
            Next j

            ' Only blocks with at least one byte other than 255 are sent. LoadHexFile fills mem
            ' with 255 first, so areas the hex file leaves empty are skipped.
            If done = True Then
                With SerialPort1
                    SerialPort1.DiscardOutBuffer()
                    System.Threading.Thread.Sleep(60)
                    Reply = vbNullString 'clear return string
                    DataByte(0) = 0
                    AddrStr = Hex(i)
                    Do While Len(AddrStr) < 6
                        AddrStr = "0" & AddrStr
                    Loop

                    ' Working on Address byte
                    msb = 0
                    lsb = 0
                    ' Above 65535 the first header byte becomes 25 and only the low part of the
                    ' address goes into msb and lsb.
                    If i > 65535 Then
                        'all this is to compute the msb and lsb for 32k bytes.
                        lon = 25
                        msb = CByte(Fix((i - 65536) / 256))
                        lsb = CByte(i - 65536 - (msb * 256))
                    ElseIf i > 255 Then
                        ' For example, i = &H1C0 (448) gives msb = 1 and lsb = 448 - 256 = 192
                        ' (&HC0).
                        msb = CByte(Fix(i / 256))
                        lsb = CByte(i - (msb * 256))
                    Else
                        lsb = CByte(i)
                    End If
                    ' The header is four bytes: the long-address flag, the address MSB, the
                    ' address LSB and the byte count.
                    Header(0) = lon      'long address bit - if needed
                    Header(1) = msb      'MSB of address
                    Header(2) = lsb      'LSB of address 
                    Header(3) = 64       'number of bytes to write

                    SerialPort1.Write(Header, 0, 4) 'write in the address and byte count (4 bytes)

                    ' Only these pauses separate the header, the data and the reply, since no
                    ' other framing is sent.
                    System.Threading.Thread.Sleep(160)
                    Msgs.Text = "Loading NEW code at Address: " + AddrStr + vbCrLf
                    For j = 0 To 63         '  the 64 bytes that the header announces
                        DataByte(0) = mem(CInt(i + j))
                        SerialPort1.Write(DataByte, 0, 1)
                    Next j
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(60)
                    ' The wait ends on the first non-empty read, whatever it contains; after 35
                    ' ticks without one, the programming ends. Only a reply starting with K or N
                    ' is reported.
                    _100msCounter = 0
                    Do While Reply = ""
                        If _100msCounter > 35 Then Exit Sub
                        System.Windows.Forms.Application.DoEvents()
                        Reply = SerialPort1.ReadExisting()
                        If InStr(Reply, "K") = 1 Then
                            Msgs.Text = Msgs.Text + "   Write OK"
                        ElseIf InStr(Reply, "N") = 1 Then
                            Msgs.Text = Msgs.Text & "Write Failed" + vbCrLf
                        Else
                            ' live while ok and failed are not in incomming data.
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    System.Threading.Thread.Sleep(200)
                End With
            End If

            p -= 1

        Next i
    End Sub

    Private Sub Program_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Program.Click
        Dim ok_conn As Boolean = False

        If cmbPort.Text = "" Then
            MsgBox("Select a Comm Port First.")
            Exit Sub
        End If
        With OpenFileDialog1
            OpenFileDialog1.Title = "Hex file to load"
            OpenFileDialog1.DefaultExt = ".hex"
            OpenFileDialog1.Filter = "Hex (*.hex)|*.hex|All Files (*.*)|*.*"
            If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
            If Len(OpenFileDialog1.FileName) = 0 Then Exit Sub
            If LCase(Strings.Right(OpenFileDialog1.FileName, 4)) <> ".hex" Then
                MsgBox("Invalid file")
                Exit Sub
            End If
            ProgramFileTextBox.Text = OpenFileDialog1.FileName    'OFD return - save path here in a text box
            LoadHexFile(OpenFileDialog1.FileName)
            'load the selected file to mem array
        End With
        ' The port must be open before ConnectToBootloader, which writes to it straight away.
        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If

        ok_conn = ConnectToBootloader()
        Application.DoEvents()

        If ok_conn = False Then
            MsgBox("You must be connected to the bootloader first")
            Exit Sub
        End If
        Application.DoEvents()

        writeProgram()              'Write the program to the part
        Application.DoEvents()
        Msgs.Text = Msgs.Text + " Finished." + vbCrLf
    End Sub

    ''' <summary>
    ''' Sends "E" up to 20 times. Each try polls up to 20 times at about 60 ms, so giving up takes
    ''' about 25 s. Any reply containing "A" counts as connected. On failure the port is closed.
    ''' </summary>
    Private Function ConnectToBootloader() As Boolean
        Dim ToRsp() As Byte
        Dim RxBuff() As Byte
        Dim RxStr As String = ""
        Dim index As Integer
        Dim i As Integer
        Dim done As Boolean = False
        Dim timeout As Single

        ReDim ToRsp(1), RxBuff(1)
        With SerialPort1
            ConnectToBootloader = False
            For i = 1 To 20
                Application.DoEvents()
                SerialPort1.Write("E")     'Send Echo to see if board is there
                System.Threading.Thread.Sleep(30)
                Application.DoEvents()
                timeout = 0
                System.Threading.Thread.Sleep(30)
                RxStr = SerialPort1.ReadExisting()
                Msgs.Text = Msgs.Text & RxStr + ", "
                Application.DoEvents()
                While ((InStr(RxStr, "A") = 0) And (timeout < 20))
                    System.Threading.Thread.Sleep(30)
                    Application.DoEvents()
                    RxStr = SerialPort1.ReadExisting()
                    timeout += 1
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(30)
                End While

                Msgs.Text = Msgs.Text + CStr(i) + vbTab
                index = InStr(RxStr, "A")
                If index > 0 Then
                    done = True
                    ConnectToBootloader = True
                    Exit For
                End If
            Next i
            If done = False Then
                SerialPort1.Close()
                Msgs.Text = Msgs.Text + "Not Connected"
                ConnectToBootloader = False
            Else
                Msgs.Text = Msgs.Text + "Connected" + vbCrLf
                ConnectToBootloader = True
            End If

        End With
    End Function

    ''' <summary>
    ''' Reads an Intel hex file into mem. Every line must start with ':' followed by length,
    ''' address, type and data fields in hex. mem must hold at least 131071 bytes, because all of
    ''' them are reset to 255 first.
    ''' </summary>
    Sub LoadHexFile(ByVal name As String)
        Dim reclen As Integer, address As Long, typ As Byte, theline As String
        Dim index As Long, i As Long
        Dim extend As Long

        extend = 0
        For i = 0 To 131070
            mem(CInt(i)) = 255

        Next i
        On Error GoTo errhandler
        index = FreeFile()

        FileOpen(CInt(index), name, OpenMode.Input)           'open the file
        On Error GoTo errhandler
        On Error GoTo datahandler

        Do While EOF(CInt(index)) <> True             'read line by line until end of file
            theline = LineInput(CInt(index))

            ' A line without a leading ':' aborts the whole load.
            If LSet(theline, 1) = ":" Then                'find the delimiters
                theline = Strings.Mid(theline, 2)         'remove start char
                reclen = Hex2Dec(LSet(theline, 2))        'get the length field
                theline = Strings.Mid(theline, 3) 'remove the length field
                address = Hex2Dec(LSet(theline, 4))  'get the address
                theline = Strings.Mid(theline, 5) 'remove the address
                typ = CByte(Hex2Dec(LSet(theline, 2))) 'get the type field
                theline = Strings.Mid(theline, 3) 'remove the type field

                Select Case typ                 'Do the specific type
                    Case 1  '          "EndofFile"
                        GoTo endhandler
                    Case 0  '          "Data"    'only interested in data for now
                        ' A data record that starts at or past 131063 is dropped as a whole. One
                        ' that starts below it is written in full.
                        If extend + address < 131063 Then
                            For i = 1 To reclen                   ' Fill mem with specified program bytes
                                mem(CInt(extend + address)) = CByte(Val("&h" + LSet(theline, 2)))
                                theline = Strings.Mid(theline, 3)
                                address = address + 1
                            Next i
                        End If
                    ' Type 2 records have an empty case and are ignored.
                    Case 2  '          "Ext Seg Address"
                    Case 4  '          "Ext Lin Address"  'only interested in this for now
                        '                    10 dec = 16 hex -> this is a left nibble shift
                        If reclen <> 2 Then GoTo datahandler
                        ' The two data bytes are the upper 16 bits of the address, high byte
                        ' first: the field "0001" gives extend = &H10000.
                        extend = CLng(Hex2Dec(LSet(theline, 4))) * &H10000
                    Case Else

                End Select

            Else                             'not ":" so bad line in file
                GoTo datahandler

            End If

        Loop
endhandler:
        FileClose(CInt(index))
        Exit Sub
errhandler:
        MsgBox("Error opening '" & name & "' for input")
        Exit Sub
datahandler:
        FileClose(CInt(index))
        MsgBox("Error loading hex file")
        Exit Sub
    End Sub

    Private Sub CalibrateBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateBtn.Click

        Dim i As Integer

        Dim temp_stored_earlier As String
        DisableBtns()

        'Program Temperature calibration is localstore.
        temp_stored_earlier = txtBoxArray(2).Text

        txtSoftMesg.Text = "Calibrating Temperature Sensor. Please Wait." & vbCrLf
        txtSoftMesg.Text = txtSoftMesg.Text & "Turning OFF Display." & vbCrLf

        ' Register 2 is forced to a fixed value here and restored from temp_stored_earlier at the
        ' end.
        txtBoxArray(2).Text = "20"
        txtBoxArray(17).Text = "1D"
        txtBoxArray(18).Text = "00"
        txtBoxArray(19).Text = "10"

        ' The text of every box is parsed as hex and written. Boxes at or past DUTRegistersCount
        ' are not written.
        For i = 0 To DUTRegistersCount - 1 'No need to write the read only registers

            WriteRegister(i, Hex2Dec(txtBoxArray(i).Text))

        Next

        Application.DoEvents()

        System.Threading.Thread.Sleep(4000)

        For i = 0 To DUTRegistersCount - 1
            txtBoxArray(i).Text = ""
            txtBoxArray(i).Text = ReadRegister(i)

        Next
        System.Threading.Thread.Sleep(3000)

        Application.DoEvents()

        txtSoftMesg.Text = txtSoftMesg.Text & "Reading Temperature Register." & vbCrLf    'Memory address 0x14 Temperature Readings
        ' The offset uses the text of box 20, not what this call returns.
        ReadRegister(20)
        Dim calculatedTempOffset As Double
        Dim Readtemp As Integer

        Readtemp = Hex2Dec(txtBoxArray(20).Text)
        ' Offset = 1.82 * known temperature + 109 - raw reading. For 25 degrees and raw &H90 (144)
        ' this is 154.5 - 144 = 10.5, which CInt rounds to even: 10, written as "0A".
        calculatedTempOffset = (1.82 * CInt(txtCalibrationTemperature.Text)) + 109 - Hex2Dec(txtBoxArray(20).Text)
        For i = 0 To DUTRegistersCount - 1
            txtBoxArray(i).Text = ""
            txtBoxArray(i).Text = ReadRegister(i)
        Next
        txtSoftMesg.Text = "Calculating Temperature Offset Value." + vbCrLf
        ' Register 18 expects two hex digits, so one digit is padded with a leading zero.
        Dim OffsetHex As String = Hex(CInt(calculatedTempOffset))

        If Len(OffsetHex) = 1 Then
            OffsetHex = "0" + OffsetHex
        End If

        txtBoxArray(18).Text = OffsetHex
        txtBoxArray(19).Text = "10"

        For i = 0 To DUTRegistersCount - 1 'No need to write the read only registers
            WriteRegister(i, Hex2Dec(txtBoxArray(i).Text))

        Next

        Application.DoEvents()

        txtSoftMesg.Text = txtSoftMesg.Text & "Updating Temperature Registers." & vbCrLf

        System.Threading.Thread.Sleep(3000)
        For i = 0 To DUTRegistersCount - 1
            txtBoxArray(i).Text = ""
            txtBoxArray(i).Text = ReadRegister(i)

        Next
        ' Raw 0..255 maps to -60..80 degrees, so raw 128 shows 10.27.
        txtCurrentTemp.Text = Format((Hex2Dec(txtBoxArray(20).Text) * 140 / 255) - 60, "##.##")

        ' Puts back the register 2 value that was shown before calibration.
        WriteRegister(2, Hex2Dec(temp_stored_earlier))

        txtSoftMesg.Text = "Temperature Sensor Calibration Complete." & vbCrLf


        Me.EnableBtns()

    End Sub

    Private Sub cmdReadBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadBtn.Click
        Dim i As Integer

        txtCurrentTemp.Text = ""

        For i = 0 To DUTRegistersCount - 1
            txtBoxArray(i).Text = ReadRegister(i)
        Next

        txtCurrentTemp.Text = Format((Hex2Dec(txtBoxArray(20).Text) * 140 / 255) - 60, "##.##")


    End Sub

    Private Sub A2DReadbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles A2DReadbtn.Click
        ExpectedByteCount = 7

        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If
        SerialTransmissionFlag = True

        Dim byte_array(9) As Byte
        byte_array(0) = 67
        byte_array(1) = 65
        byte_array(2) = 79
        byte_array(3) = 0
        byte_array(4) = 0
        byte_array(5) = 0
        ' Asc needs DeviceSerialMode to be non-empty, or the call throws.
        byte_array(6) = CByte(Asc(DeviceSerialMode))
        byte_array(7) = 10
        byte_array(8) = 13
        RxString = ""
        SerialPort1.Write(byte_array, 0, 9)

        Application.DoEvents()

        _100msCounter = 0
        ' RxString is never changed in this loop, so it only ends once text containing "0A 0D"
        ' arrives from elsewhere, or when none has come by the third tick.
        While (RxString.Contains("0A 0D") = False)

            Application.DoEvents()
            If _100msCounter > 2 Then
                SerialTransmissionFlag = False
                Exit Sub
            End If
        End While
        Dim pic_char(1) As Char
        Dim pic_char_03(1) As Char
        Dim reg_value As String
        Dim reg_value_03 As String
        ' The reply is hex pairs separated by spaces, so offsets 6 and 9 are the third and fourth
        ' bytes.
        pic_char = RxString.ToCharArray(6, 2)
        pic_char_03 = RxString.ToCharArray(9, 2)
        reg_value = New String(pic_char)
        reg_value_03 = New String(pic_char_03)
        ' Third byte high, fourth byte low: "01" and "2C" give 1 * 256 + 44 = 300.
        A2Ddata.Text = CStr(Hex2Dec(reg_value_03) + (Hex2Dec(reg_value) * 256))
        SerialTransmissionFlag = False

    End Sub

    Private Sub LoadDefaultGamma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDefaultGamma.Click


        Call modDefaultRegisters.SetDefaultLUT("VGA")

        SetLUT()

    End Sub

    Private Sub EraseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseBtn.Click
        eraseFlash()

    End Sub


    Private Sub FWverBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FWverBtn.Click
        ExpectedByteCount = 7

        If SerialPort1.IsOpen = False Then
            SerialPort1.Open()
        End If
        SerialTransmissionFlag = True

        Dim byte_array(9) As Byte

        byte_array(0) = 67
        byte_array(1) = 69
        byte_array(2) = 79
        byte_array(3) = 0
        byte_array(4) = 0
        byte_array(5) = 0
        byte_array(6) = 0
        byte_array(7) = 10
        byte_array(8) = 13
        RxString = ""
        SerialPort1.Write(byte_array, 0, 9)

        Application.DoEvents()

        _100msCounter = 0
        ' This loop only ends once text containing "0A 0D" arrives from elsewhere, or when none
        ' has come by the third tick.
        While (RxString.Contains("0A 0D") = False)

            Application.DoEvents()
            If _100msCounter > 2 Then
                SerialTransmissionFlag = False
                Exit Sub
            End If
        End While
        Dim FWverArray(1) As Char
        Dim FWverStr As String
        FWverArray = RxString.ToCharArray(6, 2)
        FWverStr = New String(FWverArray)
        ' The two hex digits of the third byte are shown with a dot between them: "12" shows as
        ' "1.2".
        FWver.Text = Mid(FWverStr, 1, 1) & "." & Mid(FWverStr, 2, 1)

        SerialTransmissionFlag = False
    End Sub


End Class
