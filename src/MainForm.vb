Imports System.Reflection
Imports System.IO
Imports SharpAdbClient

Public Class MainForm

    ''' <summary>
    ''' Started in Form1_Load with the adb.exe bundled under the application folder.
    ''' </summary>
    Private server As AdbServer = New AdbServer()
    Dim monitor As DeviceMonitor
    Dim ttfLight As Font

    Const dataArraySize As Integer = 100
    Const streamBufferSize As Integer = 1000
    Const numberOfLoops As Integer = 10000
    ''' <summary>
    ''' 180 / pi, converting radians to degrees.
    ''' </summary>
    Const rad2deg As Single = 57.29578F
    Const deg2rad As Single = 0.017453292F

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' CodeBase is a file URI; Uri's LocalPath turns it into a plain path before the folder is
        ' taken, on Windows and under Mono alike.
        Dim uriExePath As Uri = New Uri(Assembly.GetExecutingAssembly().CodeBase)
        Dim strExePath As String = Path.GetDirectoryName(uriExePath.LocalPath)
        Dim strADBPath As String = strExePath + "\adb\platform-tools\adb.exe"

        'Start the ADB server with the version that is included with the app
        Dim result As StartServerResult = server.StartServer(strADBPath, False)

        'If the server was started or already running, start device monitoring
        If (result = StartServerResult.Started) Or (result = StartServerResult.AlreadyRunning) Then

            'Starts a new DeviceMonitor using the default AdbSocket.
            monitor = New DeviceMonitor(New AdbSocket(New System.Net.IPEndPoint(System.Net.IPAddress.Loopback, 5037)))
            ' Connect, disconnect and change all rebuild the whole device list, so one handler
            ' serves all three.
            AddHandler monitor.DeviceConnected, AddressOf OnDeviceConnected
            AddHandler monitor.DeviceDisconnected, AddressOf OnDeviceConnected
            AddHandler monitor.DeviceChanged, AddressOf OnDeviceConnected
            monitor.Start()

        End If

        ' Wait 1 seconds, allow all events to be processed
        System.Threading.Thread.Sleep(1000)

        ' "7071" is used when no port has been saved yet.
        Dim PortNumberFromSettingFile As String = GetSetting("ReadFromAndroid", "Global", "PortNumber", "7071")
        ' Retrieve the port number from the settings file and fill the numeric port number control.
        If PortNumberFromSettingFile <> String.Empty Then
            ' The stored text must parse as an integer within the control's 0 to 99999 range, or
            ' this assignment throws. Setting Value also raises ValueChanged, which writes the
            ' setting back.
            numPortNumber.Value = CType(PortNumberFromSettingFile, Integer)
        End If

    End Sub

    Private Sub btnRefreshAndroidList_Click(sender As Object, e As EventArgs) Handles btnRefreshAndroidList.Click

        'Get a list of all connected android devices
        Dim dtReturnTable As System.Data.DataTable = FillConnectedAndroidTable()

        Call ThreadHelperClass.SetDatagrid(Me, dgConnectedAndroids, dtReturnTable)
        lblMainWindowStatus.Text = "ADB Monitor found: " & dtReturnTable.Rows.Count & " Android device(s)"

    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        ' Start a connection by creating a port forwarding at the ADB server in the 
        ' selected android device. Start receiving the headpose data at the same port number at
        ' the loopback interface.

        Dim devices As List(Of DeviceData) = AdbClient.Instance.GetDevices()

        If dgConnectedAndroids.CurrentRow Is Nothing Or devices.Count = 0 Then
            'No android product connected
            Exit Sub
        End If

        'Check if device is online, meaning USB debugging is ON.
        If devices.Item(0).State <> SharpAdbClient.DeviceState.Online Then
            MsgBox("The device is not ONLINE." & ControlChars.CrLf & "Please make sure USB debugging is set to ON", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "FacePoseApp USB test for Android")
            Exit Sub
        End If

        btnStart.Enabled = False
        btnStop.Enabled = True

        'Get the port number
        Dim portnumber As Integer = Convert.ToInt32(numPortNumber.Value)

        ' Forward Tcp traffic on both ports of the device.
        AdbClient.Instance.CreateForward(devices.Item(0), portnumber, portnumber)

        ' Each Start builds a new reader carrying the port, so the worker and the forward always
        ' use the same number.
        Dim readframedata As ReadFromAndroid = New ReadFromAndroid
        readframedata.portnumber = portnumber

        'Start the worker thread
        bwReadFromAndroid.RunWorkerAsync(readframedata)

    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click

        ' CancelAsync only requests a stop; the buttons are reset again when RunWorkerCompleted
        ' fires.
        bwReadFromAndroid.CancelAsync()
        btnStart.Enabled = Not bwReadFromAndroid.IsBusy
        btnStop.Enabled = False

    End Sub

    ''' <summary>
    ''' This may run off the UI thread, so controls are touched only through ThreadHelperClass.
    ''' Start is enabled only while at least one device is listed and no reading runs.
    ''' </summary>
    Sub OnDeviceConnected(sender As Object, e As DeviceDataEventArgs)

        Dim dtReturnTable As System.Data.DataTable = FillConnectedAndroidTable()
        Call ThreadHelperClass.SetDatagrid(Me, dgConnectedAndroids, dtReturnTable)

        If dtReturnTable.Rows.Count > 0 Then
            Call ThreadHelperClass.SetEnabled(Me, btnStart, Not bwReadFromAndroid.IsBusy)
        Else
            Call ThreadHelperClass.SetEnabled(Me, btnStart, False)
        End If

        Call ThreadHelperClass.SetText(Me, lblMainWindowStatus, "ADB Monitor found: " & dtReturnTable.Rows.Count & " Android device(s)")

    End Sub

    Private Sub bwReadFromAndroid_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwReadFromAndroid.DoWork

        'Read the stream asynchronously of the provided portnumber on the local loopback address.
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim framedata As ReadFromAndroid = CType(e.Argument, ReadFromAndroid)
        framedata.ReadData(worker, e)

    End Sub

    Private Sub bwReadFromAndroid_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bwReadFromAndroid.ProgressChanged

        'Display the newly received head pose coordinates
        Dim state As ReadFromAndroid.CurrentState

        ' UserState must be the ReadFromAndroid.CurrentState passed to ReportProgress, or the cast
        ' throws.
        state = CType(e.UserState, ReadFromAndroid.CurrentState)
        txtFrameNumber.Text = state.facePose.frame_number.ToString
        txtX.Text = String.Format("{0:N1}", state.facePose.headpose_x)
        txtY.Text = String.Format("{0:N1}", state.facePose.headpose_y)
        txtZ.Text = String.Format("{0:N1}", state.facePose.headpose_z)
        ' Angles arrive in radians and are shown in degrees, e.g. 1.5708 * 57.29578 = 90.00.
        ' Positions keep one decimal, angles two.
        txtYaw.Text = String.Format("{0:N2}", state.facePose.headpose_yaw * rad2deg)
        txtPitch.Text = String.Format("{0:N2}", state.facePose.headpose_pitch * rad2deg)
        txtRoll.Text = String.Format("{0:N2}", state.facePose.headpose_roll * rad2deg)

        lblMainWindowStatus.Text = state.strStateText

    End Sub

    Private Sub bwReadFromAndroid_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwReadFromAndroid.RunWorkerCompleted

        ' Error is checked before Cancelled so a failure is reported even if a stop was requested.
        If e.Error IsNot Nothing Then
            lblMainWindowStatus.Text = "Error: " & e.Error.Message
        ElseIf e.Cancelled Then
            lblMainWindowStatus.Text = "Reading from FacePoseApp canceled."
        Else
            lblMainWindowStatus.Text = "Reading from FacePoseApp stopped."
        End If
        btnStart.Enabled = True
        btnStop.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns a table with the five columns even when adb cannot be queried, so callers can always
    ''' read Rows.Count.
    ''' </summary>
    Public Function FillConnectedAndroidTable() As System.Data.DataTable

        'This function returns a table with all connected Android devices
        Dim dtReturnTable As New System.Data.DataTable
        Dim dcIndex As New DataColumn("Index")
        Dim dcProduct As New DataColumn("Product")
        Dim dcModel As New DataColumn("Model")
        Dim dcSerial As New DataColumn("Serial")
        Dim dcState As New DataColumn("State")

        dtReturnTable.Columns.Add(dcIndex)
        dtReturnTable.Columns.Add(dcProduct)
        dtReturnTable.Columns.Add(dcModel)
        dtReturnTable.Columns.Add(dcSerial)
        dtReturnTable.Columns.Add(dcState)

        Dim lstDevice As List(Of DeviceData)

        Try
            lstDevice = AdbClient.Instance.GetDevices()
        Catch ex As Exception
            Call ThreadHelperClass.SetText(Me, lblMainWindowStatus, "Error getting device-list: " & ex.Message)
            Return dtReturnTable
        End Try

        ' Index is 1-based for display and follows the order adb reports.
        Dim iCounter As Integer = 1

        Dim drDeviceRow As System.Data.DataRow

        For Each lstItem As DeviceData In lstDevice

            drDeviceRow = dtReturnTable.NewRow
            drDeviceRow("Index") = iCounter
            drDeviceRow("Product") = lstItem.Product
            drDeviceRow("Model") = lstItem.Model
            drDeviceRow("Serial") = lstItem.Serial
            drDeviceRow("State") = lstItem.State.ToString
            dtReturnTable.Rows.Add(drDeviceRow)
            iCounter = iCounter + 1

        Next

        Return dtReturnTable

    End Function

    ''' <summary>
    ''' This runs on every change, including the value loaded at startup.
    ''' </summary>
    Private Sub numPortNumber_ValueChanged(sender As Object, e As EventArgs) Handles numPortNumber.ValueChanged

        ' Save the number in the settingsfile
        SaveSetting("ReadFromAndroid", "Global", "PortNumber", numPortNumber.Value.ToString)

    End Sub

    Private Sub dgConnectedAndroids_SelectionChanged(sender As Object, e As EventArgs) Handles dgConnectedAndroids.SelectionChanged

        'Enable/Disable Start/Stop buttons

        If dgConnectedAndroids.CurrentRow IsNot Nothing Then
            btnStart.Enabled = Not bwReadFromAndroid.IsBusy
            btnStop.Enabled = bwReadFromAndroid.IsBusy
        Else
            btnStart.Enabled = False
            btnStop.Enabled = bwReadFromAndroid.IsBusy
        End If

    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click

        Me.Close()

    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click

        AboutForm.ShowDialog()

    End Sub

End Class
