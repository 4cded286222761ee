' Stand-in for the VGA OLED drive board on the serial port, compiled only off Windows (see README).
' It keeps the board's memories (registers, FPGA registers, gamma points, system gamma, EEPROM with
' its pending page, flash, version byte), takes the bytes that the stand-in SerialPort puts on the
' line and answers each application frame and boot-loader command from what was written to it.
Imports System.Collections.Generic

Friend Class DriveBoard

    ''' <summary>The board lives as long as the program, not as long as the port is open.</summary>
    Friend Shared ReadOnly Current As New DriveBoard

    Friend ReadOnly Registers(255) As Byte
    Friend ReadOnly FPGA(255) As Byte
    ''' <summary>The 16-bit gamma points.</summary>
    Friend ReadOnly Gamma(255) As Integer
    Friend SystemGamma As Byte
    Friend ReadOnly EEPROM(255) As Byte
    Friend ReadOnly Flash(131071) As Byte
    Friend Version As Byte = &H10
    ''' <summary>While set, the board is off the line: it takes nothing and answers nothing.</summary>
    Friend Unplugged As Boolean
    ''' <summary>The EEPROM page written by "W1", stored by "q0".</summary>
    Private ReadOnly Page As New Dictionary(Of Integer, Byte)
    ''' <summary>The bytes of the command that has begun and is not yet whole.</summary>
    Private ReadOnly Received As New List(Of Byte)

    Friend Sub New()
        ' A new board: blank EEPROM and flash.
        For i As Integer = 0 To EEPROM.Length - 1
            EEPROM(i) = &HFF
        Next
        For i As Integer = 0 To Flash.Length - 1
            Flash(i) = &HFF
        Next
    End Sub

    ''' <summary>
    ''' Takes one byte from the line. Returns the board's answer once the byte ends a command,
    ''' else Nothing.
    ''' </summary>
    Friend Function Take(ByVal b As Byte) As Byte()
        If Unplugged Then Return Nothing
        Received.Add(b)
        Dim Answer As Byte() = Nothing
        Select Case Received(0)
            Case &H43 ' "C": an application frame, 43 c1 c2 addr d1 d2 d3 0A 0D
                If Received.Count < 9 Then Return Nothing
                Answer = Frame(Received.ToArray())
            Case &H45 ' "E": the boot loader's echo
                Answer = New Byte() {AscW("A"c)}
            Case 0, &H19 ' a flash block: flag msb lsb count, then count bytes
                If Received.Count < 4 OrElse Received.Count < 4 + Received(3) Then Return Nothing
                Dim Address As Integer = If(Received(0) = &H19, 65536, 0) + Received(1) * 256 + Received(2)
                For i As Integer = 0 To Received(3) - 1
                    Flash(Address + i) = Received(4 + i)
                Next
                Answer = New Byte() {AscW("K"c)}
            Case &H40 ' erase 1 KiB: 40 block low 00, then a lone 40
                If Received.Count < 5 Then Return Nothing
                Dim Address As Integer = Received(1) * 1024 + Received(2)
                For i As Integer = 0 To 1023
                    Flash(Address + i) = &HFF
                Next
        End Select
        Received.Clear()
        Return Answer
    End Function

    ''' <summary>Does what an application frame asks; answers addr 00 b2 b3 00 0A 0D.</summary>
    Private Function Frame(ByVal f As Byte()) As Byte()
        Dim Addr As Byte = f(3), D1 As Byte = f(4), D2 As Byte = f(5)
        Dim B2 As Byte = 0, B3 As Byte = 0
        Select Case Chr(f(1)) & Chr(f(2))
            Case "RO"
                B2 = Registers(Addr)
            Case "WO"
                Registers(Addr) = D1 : B3 = D1
            Case "R1"
                B2 = EEPROM(Addr)
            Case "p1"
                Page.Clear()
            Case "W1"
                Page(Addr) = D1 : B3 = D1
            Case "q0"
                For Each Item As KeyValuePair(Of Integer, Byte) In Page
                    EEPROM(Item.Key) = Item.Value
                Next
                Page.Clear()
            Case "GF"
                B2 = FPGA(Addr)
            Case "HO"
                FPGA(Addr) = D1 : B2 = D1
            Case "NF"
                B2 = CByte(Gamma(Addr) And &HFF) : B3 = CByte(Gamma(Addr) >> 8)
            Case "KF"
                Gamma(Addr) = D1 * 256 + D2 : B2 = D1
            Case "sO"
                B2 = SystemGamma
            Case "nO"
                SystemGamma = D1 : B2 = D1
            Case "AO" ' the A2D measures the gamma tap that register 0Ah selects
                Dim Tap As Integer = Gamma(Registers(&HA))
                B2 = CByte(Tap >> 8) : B3 = CByte(Tap And &HFF)
            Case "EO"
                B2 = Version
        End Select
        Return New Byte() {Addr, 0, B2, B3, 0, &HA, &HD}
    End Function

End Class
