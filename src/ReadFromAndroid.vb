Imports SharpAdbClient
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Receives face-pose data over a local TCP connection and republishes it through two shared-memory
''' maps, while reporting progress to a BackgroundWorker. ReadData polls the socket and decodes each
''' read by its length through the marshalling helpers. It writes the latest pose to one map and a
''' length-prefixed status text to the other, and sends a periodic message back. A dropped
''' connection is retried every five seconds, and cancellation sends a stop message before the maps
''' are released.
''' </summary>
Public Class ReadFromAndroid
    ''' <summary>
    ''' ReadData reuses one instance for every progress report, so a handler that keeps a reference
    ''' to it sees later changes.
    ''' </summary>
    Public Class CurrentState
        Public ReceivedBytes As Int32
        Public ReceivedMessagesTotal As Integer
        Public strStateText As String
        Public facePose As FacePose
        Public command As Command

    End Class
    Public portnumber As Integer

    ' reads the data for the specified application
    Public Sub ReadData(worker As BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Dim strStateText As Char()
        Dim state As New CurrentState()
        Dim client As New TcpClient()
        ' The pose map receives the 36-byte FacePose at offset 0; the state map receives the
        ' status text.
        Dim MMF As MemoryMappedFile = createMapping("DroidUSBMap", 500)
        Dim mmView As MemoryMappedViewAccessor = MMF.CreateViewAccessor(0, 500)
        Dim MMFState As MemoryMappedFile = createMapping("DroidUSBStateMap", 500)
        Dim mmViewState As MemoryMappedViewAccessor = MMFState.CreateViewAccessor(0, 500)
        Dim newLinger As New LingerOption(True, 4)
        client.LingerState = newLinger
        state.strStateText = "Connecting to port: " & portnumber
        worker.ReportProgress(0, state)
        ' do the tcp/ip established connection dance
        client.Connect("127.0.0.1", portnumber)
        Dim networkStream As NetworkStream = New NetworkStream(client.Client, FileAccess.ReadWrite)
        Dim ReceivedBytes As UInt32 = 0
        Dim bff() As Byte
        ' VB array bounds are inclusive, so this buffer holds 501 bytes.
        ReDim bff(500)
        Dim loopsSinceOK As UInt32 = 0

        networkStream.ReadTimeout = 250
        While (True)
            If client.Connected = False Then
                client.Close()
                ' Clears the last command and state so that neither the report nor the next pose
                ' written carries stale values.
                state.facePose.command = 0
                state.facePose.state = 0
                state.strStateText = "Connection closed, waiting to re-connect"
                worker.ReportProgress(0, state)
                strStateText = state.strStateText.ToCharArray
                ' The old text is not cleared, so a shorter message leaves earlier characters
                ' after it and readers must rely on the length prefix.
                mmViewState.Write(0, state.strStateText.Length)
                For i As Int32 = 0 To state.strStateText.Length - 1
                    mmViewState.Write(4 + i, strStateText(i))
                Next
                Thread.Sleep(5000)
                state.strStateText = "Re-connecting to port: " & portnumber
                worker.ReportProgress(0, state)

                ' re-establish connection; while nothing answers, the next pass waits and tries again
                client = New TcpClient()
                Try
                    client.Connect("127.0.0.1", portnumber)
                    networkStream = New NetworkStream(client.Client, FileAccess.ReadWrite)
                Catch ex As SocketException
                End Try
            Else
                Thread.Sleep(10)
                ReceivedBytes = 0

                ' Drains all buffered data, so when several messages arrive between passes only
                ' the last decoded pose and command are kept.
                While networkStream.DataAvailable = True
                    ReceivedBytes = networkStream.Read(bff, 0, bff.Length)
                    state.ReceivedMessagesTotal = state.ReceivedMessagesTotal + 1

                    ' The message type is chosen by how many bytes one Read returned: 36 means
                    ' FacePose and 8 means Command; other counts are tallied but not decoded.
                    If ReceivedBytes = 36 Then
                        state.facePose = GetFacePoseFromBff(bff)

                    End If
                    If ReceivedBytes = 8 Then
                        state.command = GetCommandFromBff(bff)
                        ' Copying these into the pose lets the single struct written to the pose
                        ' map carry them as well.
                        state.facePose.command = state.command.command
                        state.facePose.state = state.command.state
                    End If
                    state.strStateText = "Receiving data from FacePoseApp (state = " + state.facePose.state.ToString + ")"

                End While
                ' Command 900 closes the socket and resets the periodic-message counter and the
                ' reported state.
                If state.facePose.command = 900 Then
                    client.Client.Close()
                    loopsSinceOK = 0
                    state.facePose.state = 0
                End If

                state.ReceivedBytes = ReceivedBytes

                mmView.Write(0, state.facePose)
                strStateText = state.strStateText.ToCharArray
                ' state text is written to share so Android app can be ended correctly
                mmViewState.Write(0, state.strStateText.Length) ' first 4 bytes of control share is the length of string
                For i As Int32 = 0 To state.strStateText.Length - 1
                    mmViewState.Write(4 + i, strStateText(i)) 'rest is string - c style for reading convenience
                Next
                loopsSinceOK += 1

                ' This fires once every 101 passes of at least 10 ms each, so the "OK" plus
                ' carriage return goes out at most about once a second.
                If loopsSinceOK > 100 Then
                    Dim sendBytes As [Byte]()
                    sendBytes = Encoding.UTF8.GetBytes("OK" + vbCr)
                    ' A disposed stream ends the run as cancelled; an IOException is only
                    ' reported, after which the counter is reset and the loop continues.
                    Try
                        networkStream.Write(sendBytes, 0, sendBytes.Length)
                        networkStream.Flush()
                    Catch ex As System.ObjectDisposedException
                        state.strStateText = "Connection lost"
                        worker.ReportProgress(0, state)
                        client.Close()
                        e.Cancel = True

                        Exit While
                    Catch ex As System.IO.IOException
                        state.strStateText = "Connection lost"
                        worker.ReportProgress(0, state)
                    End Try
                    loopsSinceOK = 0
                End If
            End If
            worker.ReportProgress(0, state)
            ' Sends "STOP" plus a carriage return; any failure while sending or closing is
            ' ignored, and the run still ends as cancelled.
            If worker.CancellationPending = True Then
                Try
                    Dim sendBytes As [Byte]()
                    sendBytes = Encoding.UTF8.GetBytes("STOP" + vbCr)
                    networkStream.Write(sendBytes, 0, sendBytes.Length)
                    networkStream.Flush()
                    client.Close()
                Catch ex As Exception

                End Try
                e.Cancel = True
                Exit While
            End If

        End While
        mmView.Dispose()
        mmViewState.Dispose()
        MMF.Dispose()
        MMFState.Dispose()

    End Sub
    Private Function GetFacePoseFromBff(bff As Byte()) As FacePose
        Dim returnData As New FacePose()
        ' Copies the first 36 bytes to unmanaged memory and marshals them through FacePose's
        ' explicit layout, so the sender's byte order must match this machine's. The block is
        ' freed once the managed copy exists.
        Dim dataPtr As IntPtr = Marshal.AllocHGlobal(36)
        Marshal.Copy(bff, 0, dataPtr, 36)
        returnData = DirectCast(Marshal.PtrToStructure(dataPtr, GetType(FacePose)), FacePose)
        Marshal.FreeHGlobal(dataPtr)

        Return returnData
    End Function
    ''' <summary>
    ''' Three Int32 fields followed by six Singles at 4-byte steps make a packed 36-byte layout that
    ''' matches the message size.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Public Structure FacePose
        <FieldOffset(0)>
        Public command As Int32
        <FieldOffset(4)>
        Public state As Int32
        <FieldOffset(8)>
        Public frame_number As Int32
        <FieldOffset(12)>
        Public headpose_pitch As Single
        <FieldOffset(16)>
        Public headpose_roll As Single
        <FieldOffset(20)>
        Public headpose_yaw As Single
        <FieldOffset(24)>
        Public headpose_x As Single
        <FieldOffset(28)>
        Public headpose_y As Single
        <FieldOffset(32)>
        Public headpose_z As Single

    End Structure
    <StructLayout(LayoutKind.Explicit)>
    Public Structure Command
        <FieldOffset(0)>
        Public command As Int32
        <FieldOffset(4)>
        Public state As Int32
    End Structure
    Private Function GetCommandFromBff(bff As Byte()) As Command
        Dim returnData As New Command()
        Dim dataPtr As IntPtr = Marshal.AllocHGlobal(8)
        Marshal.Copy(bff, 0, dataPtr, 8)
        returnData = DirectCast(Marshal.PtrToStructure(dataPtr, GetType(Command)), Command)
        Marshal.FreeHGlobal(dataPtr)

        Return returnData
    End Function

    Private Function createMapping(ByVal name As String, ByVal size As Int32) As MemoryMappedFile
        Dim mmfs As New MemoryMappedFileSecurity()
        mmfs.AddAccessRule(New AccessRule(Of MemoryMappedFileRights)(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), _
        MemoryMappedFileRights.FullControl, Security.AccessControl.AccessControlType.Allow))

        ' Everyone gets full control so that other processes can open the map by name; an existing
        ' map with this name is opened instead of created.
        Return MemoryMappedFile.CreateOrOpen(name, size, MemoryMappedFileAccess.ReadWrite, MemoryMappedFileOptions.None, mmfs, HandleInheritability.Inheritable)


    End Function

End Class
