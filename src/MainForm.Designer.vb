<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.bwReadFromAndroid = New System.ComponentModel.BackgroundWorker()
        Me.txtFrameNumber = New System.Windows.Forms.Label()
        Me.dgConnectedAndroids = New System.Windows.Forms.DataGridView()
        Me.numPortNumber = New System.Windows.Forms.NumericUpDown()
        Me.lblPortNumber = New System.Windows.Forms.Label()
        Me.lblStartReceiving = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFrame = New System.Windows.Forms.Label()
        Me.gbSettings = New System.Windows.Forms.GroupBox()
        Me.gbReceivedData = New System.Windows.Forms.GroupBox()
        Me.lblPitch = New System.Windows.Forms.Label()
        Me.lblRoll = New System.Windows.Forms.Label()
        Me.lblYaw = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblZ = New System.Windows.Forms.Label()
        Me.txtRoll = New System.Windows.Forms.Label()
        Me.txtZ = New System.Windows.Forms.Label()
        Me.txtPitch = New System.Windows.Forms.Label()
        Me.txtY = New System.Windows.Forms.Label()
        Me.txtYaw = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.Label()
        Me.stsMainWindow = New System.Windows.Forms.StatusStrip()
        Me.lblMainWindowStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRefreshAndroidList = New System.Windows.Forms.Button()
        CType(Me.dgConnectedAndroids, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPortNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSettings.SuspendLayout()
        Me.gbReceivedData.SuspendLayout()
        Me.stsMainWindow.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.Location = New System.Drawing.Point(142, 46)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 26)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.Location = New System.Drawing.Point(223, 46)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 26)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'bwReadFromAndroid
        '
        Me.bwReadFromAndroid.WorkerReportsProgress = True
        Me.bwReadFromAndroid.WorkerSupportsCancellation = True
        '
        'txtFrameNumber
        '
        Me.txtFrameNumber.AutoSize = True
        Me.txtFrameNumber.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrameNumber.Location = New System.Drawing.Point(223, 19)
        Me.txtFrameNumber.Name = "txtFrameNumber"
        Me.txtFrameNumber.Size = New System.Drawing.Size(14, 16)
        Me.txtFrameNumber.TabIndex = 4
        Me.txtFrameNumber.Text = "..."
        '
        'dgConnectedAndroids
        '
        Me.dgConnectedAndroids.AllowUserToAddRows = False
        Me.dgConnectedAndroids.AllowUserToDeleteRows = False
        Me.dgConnectedAndroids.BackgroundColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.dgConnectedAndroids.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgConnectedAndroids.Enabled = False
        Me.dgConnectedAndroids.Location = New System.Drawing.Point(12, 53)
        Me.dgConnectedAndroids.MultiSelect = False
        Me.dgConnectedAndroids.Name = "dgConnectedAndroids"
        Me.dgConnectedAndroids.ReadOnly = True
        Me.dgConnectedAndroids.Size = New System.Drawing.Size(654, 109)
        Me.dgConnectedAndroids.TabIndex = 5
        '
        'numPortNumber
        '
        Me.numPortNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPortNumber.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numPortNumber.Location = New System.Drawing.Point(208, 17)
        Me.numPortNumber.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numPortNumber.Name = "numPortNumber"
        Me.numPortNumber.Size = New System.Drawing.Size(90, 21)
        Me.numPortNumber.TabIndex = 7
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPortNumber.Location = New System.Drawing.Point(12, 19)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(116, 16)
        Me.lblPortNumber.TabIndex = 8
        Me.lblPortNumber.Text = "Port number TCP:"
        '
        'lblStartReceiving
        '
        Me.lblStartReceiving.AutoSize = True
        Me.lblStartReceiving.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartReceiving.Location = New System.Drawing.Point(12, 52)
        Me.lblStartReceiving.Name = "lblStartReceiving"
        Me.lblStartReceiving.Size = New System.Drawing.Size(96, 16)
        Me.lblStartReceiving.TabIndex = 8
        Me.lblStartReceiving.Text = "Start receiving:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Connected Android device(s):"
        '
        'lblFrame
        '
        Me.lblFrame.AutoSize = True
        Me.lblFrame.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrame.Location = New System.Drawing.Point(144, 19)
        Me.lblFrame.Name = "lblFrame"
        Me.lblFrame.Size = New System.Drawing.Size(61, 16)
        Me.lblFrame.TabIndex = 8
        Me.lblFrame.Text = "Frame #:"
        '
        'gbSettings
        '
        Me.gbSettings.BackColor = System.Drawing.SystemColors.Control
        Me.gbSettings.Controls.Add(Me.btnStop)
        Me.gbSettings.Controls.Add(Me.lblStartReceiving)
        Me.gbSettings.Controls.Add(Me.btnStart)
        Me.gbSettings.Controls.Add(Me.numPortNumber)
        Me.gbSettings.Controls.Add(Me.lblPortNumber)
        Me.gbSettings.Font = New System.Drawing.Font("Montserrat Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSettings.Location = New System.Drawing.Point(12, 171)
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.Size = New System.Drawing.Size(313, 135)
        Me.gbSettings.TabIndex = 9
        Me.gbSettings.TabStop = False
        Me.gbSettings.Text = "Settings:"
        '
        'gbReceivedData
        '
        Me.gbReceivedData.BackColor = System.Drawing.SystemColors.Control
        Me.gbReceivedData.Controls.Add(Me.lblPitch)
        Me.gbReceivedData.Controls.Add(Me.lblRoll)
        Me.gbReceivedData.Controls.Add(Me.lblYaw)
        Me.gbReceivedData.Controls.Add(Me.Label7)
        Me.gbReceivedData.Controls.Add(Me.Label6)
        Me.gbReceivedData.Controls.Add(Me.Label4)
        Me.gbReceivedData.Controls.Add(Me.Label5)
        Me.gbReceivedData.Controls.Add(Me.Label3)
        Me.gbReceivedData.Controls.Add(Me.Label2)
        Me.gbReceivedData.Controls.Add(Me.lblX)
        Me.gbReceivedData.Controls.Add(Me.lblY)
        Me.gbReceivedData.Controls.Add(Me.lblZ)
        Me.gbReceivedData.Controls.Add(Me.lblFrame)
        Me.gbReceivedData.Controls.Add(Me.txtRoll)
        Me.gbReceivedData.Controls.Add(Me.txtZ)
        Me.gbReceivedData.Controls.Add(Me.txtPitch)
        Me.gbReceivedData.Controls.Add(Me.txtY)
        Me.gbReceivedData.Controls.Add(Me.txtYaw)
        Me.gbReceivedData.Controls.Add(Me.txtX)
        Me.gbReceivedData.Controls.Add(Me.txtFrameNumber)
        Me.gbReceivedData.Font = New System.Drawing.Font("Montserrat Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbReceivedData.Location = New System.Drawing.Point(334, 171)
        Me.gbReceivedData.Name = "gbReceivedData"
        Me.gbReceivedData.Size = New System.Drawing.Size(332, 135)
        Me.gbReceivedData.TabIndex = 10
        Me.gbReceivedData.TabStop = False
        Me.gbReceivedData.Text = "Received data:"
        '
        'lblPitch
        '
        Me.lblPitch.AutoSize = True
        Me.lblPitch.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPitch.Location = New System.Drawing.Point(177, 67)
        Me.lblPitch.Name = "lblPitch"
        Me.lblPitch.Size = New System.Drawing.Size(42, 16)
        Me.lblPitch.TabIndex = 14
        Me.lblPitch.Text = "Pitch:"
        '
        'lblRoll
        '
        Me.lblRoll.AutoSize = True
        Me.lblRoll.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoll.Location = New System.Drawing.Point(182, 91)
        Me.lblRoll.Name = "lblRoll"
        Me.lblRoll.Size = New System.Drawing.Size(32, 16)
        Me.lblRoll.TabIndex = 13
        Me.lblRoll.Text = "Roll:"
        '
        'lblYaw
        '
        Me.lblYaw.AutoSize = True
        Me.lblYaw.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYaw.Location = New System.Drawing.Point(180, 43)
        Me.lblYaw.Name = "lblYaw"
        Me.lblYaw.Size = New System.Drawing.Size(34, 16)
        Me.lblYaw.TabIndex = 12
        Me.lblYaw.Text = "Yaw:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(260, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 16)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "degr."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(260, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "degr."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(82, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "cm"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(260, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "degr."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(82, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "cm"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(82, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "cm"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblX.Location = New System.Drawing.Point(15, 43)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(18, 16)
        Me.lblX.TabIndex = 11
        Me.lblX.Text = "X:"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblY.Location = New System.Drawing.Point(15, 67)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(18, 16)
        Me.lblY.TabIndex = 10
        Me.lblY.Text = "Y:"
        '
        'lblZ
        '
        Me.lblZ.AutoSize = True
        Me.lblZ.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZ.Location = New System.Drawing.Point(15, 91)
        Me.lblZ.Name = "lblZ"
        Me.lblZ.Size = New System.Drawing.Size(18, 16)
        Me.lblZ.TabIndex = 9
        Me.lblZ.Text = "Z:"
        '
        'txtRoll
        '
        Me.txtRoll.AutoSize = True
        Me.txtRoll.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoll.Location = New System.Drawing.Point(223, 91)
        Me.txtRoll.Name = "txtRoll"
        Me.txtRoll.Size = New System.Drawing.Size(14, 16)
        Me.txtRoll.TabIndex = 4
        Me.txtRoll.Text = "..."
        '
        'txtZ
        '
        Me.txtZ.AutoSize = True
        Me.txtZ.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZ.Location = New System.Drawing.Point(44, 91)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Size = New System.Drawing.Size(14, 16)
        Me.txtZ.TabIndex = 4
        Me.txtZ.Text = "..."
        '
        'txtPitch
        '
        Me.txtPitch.AutoSize = True
        Me.txtPitch.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPitch.Location = New System.Drawing.Point(223, 67)
        Me.txtPitch.Name = "txtPitch"
        Me.txtPitch.Size = New System.Drawing.Size(14, 16)
        Me.txtPitch.TabIndex = 4
        Me.txtPitch.Text = "..."
        '
        'txtY
        '
        Me.txtY.AutoSize = True
        Me.txtY.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtY.Location = New System.Drawing.Point(44, 67)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(14, 16)
        Me.txtY.TabIndex = 4
        Me.txtY.Text = "..."
        '
        'txtYaw
        '
        Me.txtYaw.AutoSize = True
        Me.txtYaw.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYaw.Location = New System.Drawing.Point(223, 43)
        Me.txtYaw.Name = "txtYaw"
        Me.txtYaw.Size = New System.Drawing.Size(14, 16)
        Me.txtYaw.TabIndex = 4
        Me.txtYaw.Text = "..."
        '
        'txtX
        '
        Me.txtX.AutoSize = True
        Me.txtX.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtX.Location = New System.Drawing.Point(44, 43)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(14, 16)
        Me.txtX.TabIndex = 4
        Me.txtX.Text = "..."
        '
        'stsMainWindow
        '
        Me.stsMainWindow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMainWindowStatus})
        Me.stsMainWindow.Location = New System.Drawing.Point(0, 322)
        Me.stsMainWindow.Name = "stsMainWindow"
        Me.stsMainWindow.Size = New System.Drawing.Size(680, 22)
        Me.stsMainWindow.SizingGrip = False
        Me.stsMainWindow.TabIndex = 11
        Me.stsMainWindow.Text = "Status"
        '
        'lblMainWindowStatus
        '
        Me.lblMainWindowStatus.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainWindowStatus.Name = "lblMainWindowStatus"
        Me.lblMainWindowStatus.Size = New System.Drawing.Size(14, 17)
        Me.lblMainWindowStatus.Text = "..."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightGray
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuAbout})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(680, 24)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(52, 20)
        Me.mnuAbout.Text = "About"
        '
        'btnRefreshAndroidList
        '
        Me.btnRefreshAndroidList.Font = New System.Drawing.Font("Montserrat Light", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshAndroidList.Location = New System.Drawing.Point(591, 26)
        Me.btnRefreshAndroidList.Name = "btnRefreshAndroidList"
        Me.btnRefreshAndroidList.Size = New System.Drawing.Size(75, 26)
        Me.btnRefreshAndroidList.TabIndex = 0
        Me.btnRefreshAndroidList.Text = "Refresh"
        Me.btnRefreshAndroidList.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(680, 344)
        Me.Controls.Add(Me.stsMainWindow)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btnRefreshAndroidList)
        Me.Controls.Add(Me.gbReceivedData)
        Me.Controls.Add(Me.gbSettings)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgConnectedAndroids)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.Text = "Droid USB Tester for FacePoseApp"
        CType(Me.dgConnectedAndroids, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPortNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSettings.ResumeLayout(False)
        Me.gbSettings.PerformLayout()
        Me.gbReceivedData.ResumeLayout(False)
        Me.gbReceivedData.PerformLayout()
        Me.stsMainWindow.ResumeLayout(False)
        Me.stsMainWindow.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents bwReadFromAndroid As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtFrameNumber As System.Windows.Forms.Label
    Friend WithEvents dgConnectedAndroids As System.Windows.Forms.DataGridView
    Friend WithEvents numPortNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents lblStartReceiving As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFrame As System.Windows.Forms.Label
    Friend WithEvents gbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents gbReceivedData As System.Windows.Forms.GroupBox
    Friend WithEvents stsMainWindow As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPitch As System.Windows.Forms.Label
    Friend WithEvents lblRoll As System.Windows.Forms.Label
    Friend WithEvents lblYaw As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblZ As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.Label
    Friend WithEvents txtRoll As System.Windows.Forms.Label
    Friend WithEvents txtZ As System.Windows.Forms.Label
    Friend WithEvents txtPitch As System.Windows.Forms.Label
    Friend WithEvents txtY As System.Windows.Forms.Label
    Friend WithEvents txtYaw As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnRefreshAndroidList As System.Windows.Forms.Button
    Friend WithEvents lblMainWindowStatus As System.Windows.Forms.ToolStripStatusLabel

End Class
