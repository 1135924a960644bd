' Stand-in for the SharpAdbClient package, which no registry here serves. It holds only the members
' that DUT4FPA calls, and does their work by speaking adb's host protocol to the adb server.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Enum StartServerResult
    Started
    AlreadyRunning
End Enum

''' <summary>
''' adb's device states; adb's "device" is Online.
''' </summary>
Public Enum DeviceState
    Offline
    BootLoader
    Online
    Host
    Recovery
    Sideload
    Unauthorized
    Authorizing
    Connecting
    Unknown
End Enum

Public Class DeviceData
    Public Property Serial As String
    Public Property State As DeviceState
    Public Property Product As String
    Public Property Model As String

    ''' <summary>
    ''' Reads one line of adb's device list: "serial state product:p model:m device:d transport_id:n".
    ''' </summary>
    Friend Shared Function Parse(line As String) As DeviceData
        Dim fields As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Dim state As DeviceState = DeviceState.Online
        If fields(1) <> "device" AndAlso Not [Enum].TryParse(fields(1), True, state) Then state = DeviceState.Unknown
        Dim device As New DeviceData With {.Serial = fields(0), .State = state}
        For Each field As String In fields
            If field.StartsWith("product:") Then device.Product = field.Substring(8)
            If field.StartsWith("model:") Then device.Model = field.Substring(6)
        Next
        Return device
    End Function

    Friend Shared Function ParseList(text As String) As List(Of DeviceData)
        Return text.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf Parse).ToList()
    End Function
End Class

Public Class DeviceDataEventArgs
    Inherits EventArgs
End Class

''' <summary>
''' A connection to the adb server. A request is four hex digits of length and the text; the server
''' answers OKAY, or FAIL and a message.
''' </summary>
Public Class AdbSocket
    Implements IDisposable

    Private ReadOnly client As New TcpClient()

    Public Sub New(endPoint As IPEndPoint)
        client.Connect(endPoint)
    End Sub

    Friend Sub SendRequest(request As String)
        Dim data As Byte() = Encoding.ASCII.GetBytes(request.Length.ToString("X4") & request)
        client.GetStream().Write(data, 0, data.Length)
        ReadStatus()
    End Sub

    Friend Sub ReadStatus()
        If Encoding.ASCII.GetString(ReadBytes(4)) <> "OKAY" Then
            Throw New IOException(ReadString())
        End If
    End Sub

    Friend Function ReadString() As String
        Dim length As Integer = Convert.ToInt32(Encoding.ASCII.GetString(ReadBytes(4)), 16)
        Return Encoding.UTF8.GetString(ReadBytes(length))
    End Function

    Private Function ReadBytes(count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim read As Integer = client.GetStream().Read(data, done, count - done)
            If read = 0 Then Throw New IOException("The adb server closed the connection.")
            done += read
        End While
        Return data
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        client.Close()
    End Sub
End Class

Public Class AdbServer

    ''' <summary>
    ''' Keeps a server that answers host:version, else runs "adb start-server". DUT4FPA passes
    ''' restartServerIfNewer False, so a running server is never restarted.
    ''' </summary>
    Public Function StartServer(adbPath As String, restartServerIfNewer As Boolean) As StartServerResult
        Try
            Using socket As New AdbSocket(AdbClient.EndPoint)
                socket.SendRequest("host:version")
                socket.ReadString()
            End Using
            Return StartServerResult.AlreadyRunning
        Catch ex As SocketException
        End Try
        Using adb As Process = Process.Start(New ProcessStartInfo(adbPath, "start-server") With {.UseShellExecute = False, .CreateNoWindow = True})
            adb.WaitForExit()
            If adb.ExitCode <> 0 Then Throw New IOException("adb start-server failed with exit code " & adb.ExitCode)
        End Using
        Return StartServerResult.Started
    End Function
End Class

Public Class AdbClient
    Public Shared ReadOnly Property Instance As New AdbClient()
    Friend Shared ReadOnly EndPoint As New IPEndPoint(IPAddress.Loopback, 5037)

    Public Function GetDevices() As List(Of DeviceData)
        Using socket As New AdbSocket(EndPoint)
            socket.SendRequest("host:devices-l")
            Return DeviceData.ParseList(socket.ReadString())
        End Using
    End Function

    ''' <summary>
    ''' Forwards tcp:localPort on this machine to tcp:remotePort on the device; adb's FAIL throws with its message.
    ''' </summary>
    Public Sub CreateForward(device As DeviceData, localPort As Integer, remotePort As Integer)
        Using socket As New AdbSocket(EndPoint)
            socket.SendRequest("host-serial:" & device.Serial & ":forward:tcp:" & localPort & ";tcp:" & remotePort)
            socket.ReadStatus()
        End Using
    End Sub
End Class

''' <summary>
''' Follows host:track-devices on a background thread and raises an event for each device that comes,
''' goes or changes state, until the server closes the connection.
''' </summary>
Public Class DeviceMonitor
    Public Event DeviceConnected As EventHandler(Of DeviceDataEventArgs)
    Public Event DeviceDisconnected As EventHandler(Of DeviceDataEventArgs)
    Public Event DeviceChanged As EventHandler(Of DeviceDataEventArgs)

    Private ReadOnly socket As AdbSocket

    Public Sub New(socket As AdbSocket)
        Me.socket = socket
    End Sub

    Public Sub Start()
        socket.SendRequest("host:track-devices")
        Dim follower As New Thread(AddressOf Follow) With {.IsBackground = True}
        follower.Start()
    End Sub

    Private Sub Follow()
        Dim known As New Dictionary(Of String, DeviceState)
        Try
            While True
                Dim devices As List(Of DeviceData) = DeviceData.ParseList(socket.ReadString())
                For Each device As DeviceData In devices
                    Dim state As DeviceState
                    If Not known.TryGetValue(device.Serial, state) Then
                        RaiseEvent DeviceConnected(Me, New DeviceDataEventArgs())
                    ElseIf state <> device.State Then
                        RaiseEvent DeviceChanged(Me, New DeviceDataEventArgs())
                    End If
                    known(device.Serial) = device.State
                Next
                For Each serial As String In known.Keys.Except(devices.Select(Function(d) d.Serial)).ToList()
                    known.Remove(serial)
                    RaiseEvent DeviceDisconnected(Me, New DeviceDataEventArgs())
                Next
            End While
        Catch ex As IOException
        Finally
            socket.Dispose()
        End Try
    End Sub
End Class
