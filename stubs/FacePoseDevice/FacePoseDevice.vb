' A plain stand-in for an Android phone with USB debugging on and FacePoseApp running. It speaks adb's
' device protocol on 127.0.0.1, so the real adb server lists it, and on a stream that adb opens to
' tcp:<port> it sends FacePoseApp's packets read from standard input, one line a packet:
'   command state frame pitch roll yaw x y z   (angles in radians) makes a 36-byte pose packet,
'   command state                               makes an 8-byte command packet.
' Usage: FacePoseDevice [port (5555)] [model (FacePoseDevice)] [--unauthorized]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module FacePoseDevice

    Const CNXN As UInteger = &H4E584E43UI
    Const AUTH As UInteger = &H48545541UI
    Const OPEN As UInteger = &H4E45504FUI
    Const OKAY As UInteger = &H59414B4FUI
    Const WRTE As UInteger = &H45545257UI
    Const CLSE As UInteger = &H45534C43UI

    Private model As String = "FacePoseDevice"
    Private unauthorized As Boolean
    Private nextStreamId As Integer = 0
    Private ReadOnly packetLines As TextReader = Console.In

    Sub Main(args As String())
        unauthorized = args.Contains("--unauthorized")
        Dim positional As String() = args.Where(Function(a) a <> "--unauthorized").ToArray()
        Dim port As Integer = If(positional.Length > 0, Integer.Parse(positional(0)), 5555)
        If positional.Length > 1 Then model = positional(1)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("FacePoseDevice listening on 127.0.0.1:" & port)
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim connection As New AdbConnection(client.GetStream())
            Dim reader As New Thread(AddressOf connection.Run) With {.IsBackground = True}
            reader.Start()
        End While
    End Sub

    ''' <summary>
    ''' Reads the next packet line, or Nothing after the last.
    ''' </summary>
    Private Function NextPacket() As Byte()
        Dim line As String
        SyncLock packetLines
            line = packetLines.ReadLine()
        End SyncLock
        If line Is Nothing Then Return Nothing
        Dim numbers As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Using packet As New MemoryStream(), writer As New BinaryWriter(packet)
            For i As Integer = 0 To numbers.Length - 1
                If i < 3 Then
                    writer.Write(Integer.Parse(numbers(i), CultureInfo.InvariantCulture))
                Else
                    writer.Write(Single.Parse(numbers(i), CultureInfo.InvariantCulture))
                End If
            Next
            Return packet.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' One connection from the adb server: a message is six little-endian UInt32 (command, arg0, arg1,
    ''' data length, sum of the data's bytes, command Xor &amp;HFFFFFFFF) and then the data.
    ''' </summary>
    Private Class AdbConnection
        Private ReadOnly stream As NetworkStream
        Private ReadOnly acknowledged As New AutoResetEvent(False)
        Private serverId As UInteger
        Private ownId As UInteger
        Private closed As Boolean = True

        Public Sub New(stream As NetworkStream)
            Me.stream = stream
        End Sub

        Private Sub Send(command As UInteger, arg0 As UInteger, arg1 As UInteger, data As Byte())
            Using message As New MemoryStream(), writer As New BinaryWriter(message)
                For Each field As UInteger In {command, arg0, arg1, CUInt(data.Length), CUInt(data.Sum(Function(b) CLng(b))), command Xor &HFFFFFFFFUI}
                    writer.Write(field)
                Next
                writer.Write(data)
                SyncLock stream
                    stream.Write(message.ToArray(), 0, CInt(message.Length))
                End SyncLock
            End Using
        End Sub

        Private Function ReadBytes(count As Integer) As Byte()
            Dim data(count - 1) As Byte
            Dim done As Integer = 0
            While done < count
                Dim read As Integer = stream.Read(data, done, count - done)
                If read = 0 Then Throw New EndOfStreamException()
                done += read
            End While
            Return data
        End Function

        Private Sub SendAuthToken()
            Dim token(19) As Byte
            Call New Random().NextBytes(token)
            Send(AUTH, 1, 0, token)
        End Sub

        Public Sub Run()
            Try
                While True
                    Dim header As Byte() = ReadBytes(24)
                    Dim command As UInteger = BitConverter.ToUInt32(header, 0)
                    Dim arg0 As UInteger = BitConverter.ToUInt32(header, 4)
                    Dim data As Byte() = ReadBytes(CInt(BitConverter.ToUInt32(header, 12)))
                    Select Case command
                        Case CNXN
                            If unauthorized Then
                                SendAuthToken()
                            Else
                                Send(CNXN, &H1000001UI, 4096, Encoding.ASCII.GetBytes("device::ro.product.name=facepose;ro.product.model=" & model & ";ro.product.device=facepose;" & vbNullChar))
                            End If
                        Case AUTH
                            If unauthorized AndAlso arg0 = 2 Then SendAuthToken()
                        Case OPEN
                            If Encoding.ASCII.GetString(data).StartsWith("tcp:") AndAlso closed Then
                                serverId = arg0
                                ownId = CUInt(Interlocked.Increment(nextStreamId))
                                closed = False
                                Send(OKAY, ownId, serverId, New Byte() {})
                                Dim sender As New Thread(AddressOf SendPackets) With {.IsBackground = True}
                                sender.Start()
                            Else
                                Send(CLSE, 0, arg0, New Byte() {})
                            End If
                        Case OKAY
                            acknowledged.Set()
                        Case WRTE
                            For Each text As String In Encoding.ASCII.GetString(data).Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                                Console.WriteLine(text)
                            Next
                            Send(OKAY, ownId, serverId, New Byte() {})
                        Case CLSE
                            closed = True
                            acknowledged.Set()
                    End Select
                End While
            Catch ex As IOException
                closed = True
                acknowledged.Set()
            End Try
        End Sub

        ''' <summary>
        ''' Sends one packet about every 100 ms, each in its own WRTE, waiting for its OKAY before the next.
        ''' </summary>
        Private Sub SendPackets()
            While Not closed
                Dim packet As Byte() = NextPacket()
                If packet Is Nothing OrElse closed Then Exit While
                acknowledged.Reset()
                Send(WRTE, ownId, serverId, packet)
                acknowledged.WaitOne()
                Thread.Sleep(100)
            End While
        End Sub
    End Class

End Module
