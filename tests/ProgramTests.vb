Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test drives a real MainForm or AboutForm on the test thread, so the tests run one at a
''' time. Some tests play FacePoseApp themselves through a loopback listener; one runs
''' FacePoseDevice.exe behind a real adb server.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' adb and FacePoseDevice.exe are both looked up under this folder.
    ''' </summary>
    Private Shared ReadOnly OutputFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Stops the adb server that Form1_Load started, with the adb that the build placed beside the program.
    ''' </summary>
    Private Shared Sub KillAdbServer()
        Using adb As Process = Process.Start(New ProcessStartInfo(Path.Combine(OutputFolder, "adb", "platform-tools", "adb.exe"), "kill-server") With {.UseShellExecute = False})
            ' Waiting for exit means the next test starts with no adb server on port 5037.
            adb.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' Pumps the window messages, as the program's UI thread does, until the condition holds or time runs out.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean), seconds As Integer)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        ' DoEvents lets posts queued on the WindowsFormsSynchronizationContext, such as the
        ' worker's status and text updates, reach the controls between checks; the 10 ms sleep
        ' keeps the loop from spinning.
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        ' Checking once more after the loop turns a timeout into a failed test instead of a silent
        ' return.
        Assert.True(condition())
    End Sub

    ''' <summary>
    ''' Starts the form's worker as Start does, on the UI thread's synchronization context, against a port of the test's.
    ''' </summary>
    Private Shared Sub StartWorker(form As DUT4FPA.MainForm, port As Integer)
        ' BackgroundWorker captures the current synchronization context when RunWorkerAsync is
        ' called, so without this its progress and completion handlers would not run on this
        ' thread.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        form.bwReadFromAndroid.RunWorkerAsync(New DUT4FPA.ReadFromAndroid With {.portnumber = port})
    End Sub

    ''' <summary>
    ''' Starts the worker against the listener and returns its connection, which plays FacePoseApp.
    ''' </summary>
    Private Shared Function StartReceiving(form As DUT4FPA.MainForm, listener As TcpListener) As TcpClient
        ' Listening before the worker starts means its connect finds the port; a listener made
        ' with port 0 gets a free port, read back from LocalEndpoint.
        listener.Start()
        StartWorker(form, CType(listener.LocalEndpoint, IPEndPoint).Port)
        ' This blocks until the worker connects.
        Dim phone As TcpClient = listener.AcceptTcpClient()
        ' Later reads on this connection throw after 5 s instead of hanging the test.
        phone.ReceiveTimeout = 5000
        Return phone
    End Function

    ''' <summary>
    ''' Each value goes through a late-bound BinaryWriter.Write, so the overload follows its runtime
    ''' type: Integer and Single each write 4 bytes. Nine values make the 36-byte pose packet and
    ''' two make the 8-byte command packet.
    ''' </summary>
    Private Shared Sub SendPacket(phone As TcpClient, ParamArray values As Object())
        Using packet As New MemoryStream(), writer As New BinaryWriter(packet)
            For Each value In values
                writer.Write(value)
            Next
            phone.GetStream().Write(packet.ToArray(), 0, CInt(packet.Length))
        End Using
        ' The 100 ms pause spaces packets as FacePoseDevice does.
        Thread.Sleep(100)
    End Sub

    <Fact>
    Public Sub PortNumberIsSavedOnChangeAndReadBackAtStart()
        ' NumericUpDown.Value is a Decimal, hence the 7071D and 7171D comparisons below.
        SaveSetting("ReadFromAndroid", "Global", "PortNumber", "7071")
        Try
            Using form As New DUT4FPA.MainForm()
                form.Show()
                Assert.Equal(7071D, form.numPortNumber.Value)
                form.numPortNumber.Value = 7171
            End Using
            ' The setting is checked after the first form is disposed and before a second form
            ' reads it back.
            Assert.Equal("7171", GetSetting("ReadFromAndroid", "Global", "PortNumber"))
            Using form As New DUT4FPA.MainForm()
                form.Show()
                Assert.Equal(7171D, form.numPortNumber.Value)
            End Using
        Finally
            DeleteSetting("ReadFromAndroid")
            KillAdbServer()
        End Try
    End Sub

    <Fact>
    Public Sub DeviceListIsEmptyWithTheErrorWhenNoAdbServerAnswers()
        Using form As New DUT4FPA.MainForm()
            ' The form is never shown, so its Load handler does not run and nothing here starts an
            ' adb server.
            Dim table As DataTable = form.FillConnectedAndroidTable()
            Assert.Equal(New String() {"Index", "Product", "Model", "Serial", "State"}, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Assert.Equal(0, table.Rows.Count)
            Assert.StartsWith("Error getting device-list: ", form.lblMainWindowStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceListedThroughAdbIsStartedAndStoppedByTheButtons()
        ' Standard input carries the packet lines. Reading the first output line waits until the
        ' device is listening.
        Dim phone As Process = Process.Start(New ProcessStartInfo(Path.Combine(OutputFolder, "FacePoseDevice.exe"), "5555 TestPhone") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Try
            phone.StandardOutput.ReadLine()
            Using form As New DUT4FPA.MainForm()
                form.Show()
                ' The adb server finds the device by scanning local port 5555. It names the device
                ' emulator-5554, takes product facepose and model TestPhone from the device's
                ' banner, and reports it as Online.
                WaitFor(Function() form.lblMainWindowStatus.Text = "ADB Monitor found: 1 Android device(s)" AndAlso form.dgConnectedAndroids.Rows(0).Cells("State").Value = "Online", 10)
                Dim row As DataRow = form.FillConnectedAndroidTable().Rows(0)
                Assert.Equal({"1", "facepose", "TestPhone", "emulator-5554", "Online"}, row.ItemArray.Select(Function(v) v.ToString()))

                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                form.btnStart.PerformClick()
                ' Command 0, state 1 and frame 7 with six zero angles and coordinates become one
                ' 36-byte pose packet.
                phone.StandardInput.WriteLine("0 1 7 0 0 0 0 0 0")
                WaitFor(Function() form.txtFrameNumber.Text = "7", 10)
                ' Refreshing the list while reading keeps Stop, and not Start, enabled.
                form.btnRefreshAndroidList.PerformClick()
                Assert.True(form.btnStop.Enabled AndAlso Not form.btnStart.Enabled)
                ' Start stays disabled until the worker has finished cancelling.
                form.btnStop.PerformClick()
                ' This check runs right after the click, before the worker has had time to finish
                ' cancelling.
                Assert.False(form.btnStart.Enabled)
                WaitFor(Function() form.lblMainWindowStatus.Text = "Reading from FacePoseApp canceled." AndAlso form.btnStart.Enabled, 5)
            End Using
        Finally
            KillAdbServer()
            ' The adb server is killed before the device.
            phone.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ReceivingShowsPoseAndCommandStateAndCancelSendsStop()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        Using form As New DUT4FPA.MainForm(), phone As TcpClient = StartReceiving(form, listener)
            ' Command 0, state 1, frame 42, then pitch, roll and yaw in radians and x, y, z. Yaw
            ' 1.5708 rad shows as 90.00 degrees, pitch 0.5 as 28.65, roll -0.25 as -14.32, and x
            ' 1.25 as 1.3.
            SendPacket(phone, 0, 1, 42, 0.5F, -0.25F, 1.5708F, 1.25F, -2.5F, 30.75F)
            ' This command packet has command 100 and state 3, and that state appears in the
            ' status text.
            SendPacket(phone, 100, 3)
            WaitFor(Function() form.lblMainWindowStatus.Text = "Receiving data from FacePoseApp (state = 3)", 5)
            Assert.Equal({"42", "1.3", "-2.5", "30.8", "90.00", "28.65", "-14.32"}, {form.txtFrameNumber.Text, form.txtX.Text, form.txtY.Text, form.txtZ.Text, form.txtYaw.Text, form.txtPitch.Text, form.txtRoll.Text})
            ' The state map holds an Int32 text length at offset 0 and the ASCII text from offset
            ' 4. The pose map holds the frame number at offset 8, as the packet does.
            Using stateMap = MemoryMappedFile.OpenExisting("DroidUSBStateMap"), stateView = stateMap.CreateViewAccessor(), poseMap = MemoryMappedFile.OpenExisting("DroidUSBMap"), poseView = poseMap.CreateViewAccessor()
                Dim text(stateView.ReadInt32(0) - 1) As Byte
                stateView.ReadArray(4, text, 0, text.Length)
                Assert.Equal("Receiving data from FacePoseApp (state = 3)", Encoding.ASCII.GetString(text))
                Assert.Equal(42, poseView.ReadInt32(8))
            End Using

            form.bwReadFromAndroid.CancelAsync()
            Dim received As String = ""
            Dim buffer(99) As Byte
            ' The loop gathers text until the worker's STOP and carriage return arrive; the 5 s
            ' receive timeout makes a missing STOP throw.
            While Not received.EndsWith("STOP" & vbCr)
                received &= Encoding.ASCII.GetString(buffer, 0, phone.GetStream().Read(buffer, 0, buffer.Length))
            End While
            WaitFor(Function() form.lblMainWindowStatus.Text = "Reading from FacePoseApp canceled." AndAlso form.btnStart.Enabled, 5)
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub Command900ClosesTheConnectionAndReconnects()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        Using form As New DUT4FPA.MainForm(), phone As TcpClient = StartReceiving(form, listener)
            SendPacket(phone, 900, 1)
            WaitFor(Function() form.lblMainWindowStatus.Text = "Connection closed, waiting to re-connect", 5)
            ' A read of 0 bytes shows the worker closed its end after command 900.
            Assert.Equal(0, phone.GetStream().Read(New Byte(9) {}, 0, 10))
            ' Nothing answers at the first try to reconnect: the worker waits and tries again.
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            phone.Close()
            ' With the listener stopped, the worker's next connect attempt finds nothing.
            listener.Stop()
            Dim afterFirstTry As Date = Date.Now.AddSeconds(6.5)
            WaitFor(Function() Date.Now > afterFirstTry, 8)
            ' After 6.5 s the status still reads the same, so the failed attempt did not end the
            ' worker.
            Assert.Equal("Connection closed, waiting to re-connect", form.lblMainWindowStatus.Text)
            listener = New TcpListener(IPAddress.Loopback, port)
            listener.Start()
            ' The worker's later attempt is accepted on the same port.
            Using again As TcpClient = listener.AcceptTcpClient()
                SendPacket(again, 0, 2, 43, 0F, 0F, 0F, 0F, 0F, 0F)
                WaitFor(Function() form.txtFrameNumber.Text = "43" AndAlso form.lblMainWindowStatus.Text = "Receiving data from FacePoseApp (state = 2)", 5)
                form.bwReadFromAndroid.CancelAsync()
                ' Waiting until the worker is idle keeps it from touching the form after disposal.
                WaitFor(Function() Not form.bwReadFromAndroid.IsBusy, 5)
            End Using
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub NothingAnsweringAtThePortEndsInAnError()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' Starting and stopping the listener leaves a port that nothing listens on.
        listener.Stop()
        Using form As New DUT4FPA.MainForm()
            StartWorker(form, CType(listener.LocalEndpoint, IPEndPoint).Port)
            WaitFor(Function() form.lblMainWindowStatus.Text.StartsWith("Error: "), 5)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsTitle()
        Using about As New DUT4FPA.AboutForm()
            about.Show()
            ' The title comes from the program's assembly information, as AboutForm_Load reads it.
            Assert.Equal("Droid USB Tester for FacePoseApp", about.lblTitle.Text)
            Assert.StartsWith("Version ", about.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MemoryMapRoundTripsText()
        ' The text written into the 32768-byte mapping is read back unchanged.
        Using map = DUT4FPA.MemoryMappedFileManager.createMapping("DUT4FPATestMap", 32768)
            DUT4FPA.MemoryMappedFileManager.overwriteMMF("DUT4FPATestMap", "frame 12")
            Assert.Equal("frame 12", DUT4FPA.MemoryMappedFileManager.readMMF("DUT4FPATestMap"))
        End Using
    End Sub

End Class
