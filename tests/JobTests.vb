Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JobTests

    Private Shared ReadOnly OutputFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Stops the adb server that Form1_Load started, with the adb that the build placed beside the program.
    ''' </summary>
    Private Shared Sub KillAdbServer()
        Using adb As Process = Process.Start(New ProcessStartInfo(Path.Combine(OutputFolder, "adb", "platform-tools", "adb.exe"), "kill-server") With {.UseShellExecute = False})
            adb.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub PortNumberIsSavedOnChangeAndReadBackAtStart()
        SaveSetting("ReadFromAndroid", "Global", "PortNumber", "7071")
        Try
            Using form As New DUT4FPA.MainForm()
                form.Show()
                Assert.Equal(7071D, form.numPortNumber.Value)
                form.numPortNumber.Value = 7171
            End Using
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
            Dim table As DataTable = form.FillConnectedAndroidTable()
            Assert.Equal(New String() {"Index", "Product", "Model", "Serial", "State"}, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Assert.Equal(0, table.Rows.Count)
            Assert.StartsWith("Error getting device-list: ", form.lblMainWindowStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsTitle()
        Using about As New DUT4FPA.AboutForm()
            about.Show()
            Assert.Equal("Droid USB Tester for FacePoseApp", about.lblTitle.Text)
            Assert.StartsWith("Version ", about.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MemoryMapRoundTripsText()
        Using map = DUT4FPA.MemoryMappedFileManager.createMapping("DUT4FPATestMap", 32768)
            DUT4FPA.MemoryMappedFileManager.overwriteMMF("DUT4FPATestMap", "frame 12")
            Assert.Equal("frame 12", DUT4FPA.MemoryMappedFileManager.readMMF("DUT4FPATestMap"))
        End Using
    End Sub

End Class
