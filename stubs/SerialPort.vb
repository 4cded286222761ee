' Stand-in for System.IO.Ports.SerialPort, compiled only off Windows (see README): under Mono the
' real class cannot open a pseudo-terminal and never raises DataReceived, and no board is attached.
' It carries only the members that frmMain calls and talks to the stand-in board, DriveBoard. As
' the real port, it delivers each answer later, on its own background thread, then raises
' DataReceived.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Threading

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits Component

        Public Event DataReceived As SerialDataReceivedEventHandler

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One
        Public Property DataBits As Integer = 8

        Private _IsOpen As Boolean
        ' Bytes that have arrived and not yet been read; answers still on the line, with the time
        ' each arrives. Both are guarded by SyncLock Lines.
        Private ReadOnly InBuffer As New List(Of Byte)
        Private ReadOnly Lines As New Queue(Of KeyValuePair(Of Date, Byte()))
        Private LastDue As Date
        Private BytesSinceAnswer As Integer
        Private Worker As Thread

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The one port that the board is on.</summary>
        Public Shared Function GetPortNames() As String()
            Return New String() {"COM1"}
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return _IsOpen
            End Get
        End Property

        Public Sub Open()
            If _IsOpen Then Throw New InvalidOperationException("The port is already open.")
            _IsOpen = True
            If Worker Is Nothing Then
                Worker = New Thread(AddressOf Deliver)
                Worker.IsBackground = True
                Worker.Start()
            End If
        End Sub

        Public Sub Close()
            SyncLock Lines
                _IsOpen = False
                InBuffer.Clear()
                Lines.Clear()
                BytesSinceAnswer = 0
            End SyncLock
        End Sub

        Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            CheckOpen()
            For i As Integer = offset To offset + count - 1
                BytesSinceAnswer += 1
                Dim Answer As Byte() = Global.VGA_SW.DriveBoard.Current.Take(buffer(i))
                If Answer IsNot Nothing Then
                    ' The frame and the answer on the line at 10 bits a byte, and the board's own time:
                    ' 80 ms, so that a register's answer (about 100 ms) comes after frmMain's first
                    ' DoEvents past Write (seen up to 62 ms here; an answer before it is lost) and well
                    ' within ReadRegister's time-out (200 to 300 ms).
                    Dim LineMs As Double = (BytesSinceAnswer + Answer.Length) * 10000.0 / BaudRate + 80
                    BytesSinceAnswer = 0
                    SyncLock Lines
                        Dim Due As Date = Date.Now.AddMilliseconds(LineMs)
                        If Due < LastDue Then Due = LastDue
                        LastDue = Due
                        Lines.Enqueue(New KeyValuePair(Of Date, Byte())(Due, Answer))
                        Monitor.PulseAll(Lines)
                    End SyncLock
                End If
            Next
        End Sub

        Public Sub Write(ByVal text As String)
            Dim Bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
            Write(Bytes, 0, Bytes.Length)
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                CheckOpen()
                SyncLock Lines
                    Return InBuffer.Count
                End SyncLock
            End Get
        End Property

        Public Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            CheckOpen()
            SyncLock Lines
                Dim Taken As Integer = Math.Min(count, InBuffer.Count)
                InBuffer.CopyTo(0, buffer, offset, Taken)
                InBuffer.RemoveRange(0, Taken)
                Return Taken
            End SyncLock
        End Function

        Public Function ReadExisting() As String
            CheckOpen()
            SyncLock Lines
                Dim Existing As String = System.Text.Encoding.ASCII.GetString(InBuffer.ToArray())
                InBuffer.Clear()
                Return Existing
            End SyncLock
        End Function

        Public Sub DiscardInBuffer()
            CheckOpen()
            SyncLock Lines
                InBuffer.Clear()
            End SyncLock
        End Sub

        ''' <summary>Each write goes on the line at once, so nothing waits to be discarded.</summary>
        Public Sub DiscardOutBuffer()
            CheckOpen()
        End Sub

        Private Sub CheckOpen()
            If Not _IsOpen Then Throw New InvalidOperationException("The port is closed.")
        End Sub

        ''' <summary>
        ''' The port's background thread: puts each answer into the input buffer when it has come
        ''' down the line, in order, then raises DataReceived.
        ''' </summary>
        Private Sub Deliver()
            Do
                SyncLock Lines
                    Do While Lines.Count = 0 OrElse Lines.Peek().Key > Date.Now
                        If Lines.Count = 0 Then
                            Monitor.Wait(Lines)
                        Else
                            Monitor.Wait(Lines, Math.Max(1, CInt((Lines.Peek().Key - Date.Now).TotalMilliseconds)))
                        End If
                    Loop
                    InBuffer.AddRange(Lines.Dequeue().Value)
                End SyncLock
                ' The real event arguments have no public constructor, and frmMain reads none.
                RaiseEvent DataReceived(Me, Nothing)
            Loop
        End Sub

    End Class

End Namespace
