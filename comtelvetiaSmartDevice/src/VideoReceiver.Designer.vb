<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VideoReceiver
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mMenu As System.Windows.Forms.MainMenu
    Friend WithEvents miFile As System.Windows.Forms.MenuItem
    Friend WithEvents miOpenCh As System.Windows.Forms.MenuItem
    Friend WithEvents cmChCtrl As System.Windows.Forms.ContextMenu
    Friend WithEvents cmmiSwitch As System.Windows.Forms.MenuItem
    Friend WithEvents miDesh11 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiImgMode As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiNormal As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiStretch As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiCenter As System.Windows.Forms.MenuItem
    Friend WithEvents miRate As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi2000 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi1000 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi333 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi200 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi100 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmi67 As System.Windows.Forms.MenuItem
    Friend WithEvents Viewer As System.Windows.Forms.PictureBox
    Friend WithEvents cmmiFulScr As System.Windows.Forms.MenuItem
    Friend WithEvents miDesh12 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshotCnt As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot2 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot3 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot5 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot10 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiSshot15 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot As System.Windows.Forms.MenuItem
    Friend WithEvents miDesh01 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSwitch As System.Windows.Forms.MenuItem
    Friend WithEvents hbMainFunc As Microsoft.WindowsCE.Forms.HardwareButton
    Friend WithEvents cmmiDevDirect As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiDevDirect0 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiDevDirect90 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiDevDirect270 As System.Windows.Forms.MenuItem
    Friend WithEvents cmmiDevDirect180 As System.Windows.Forms.MenuItem
    Friend WithEvents miCreate As System.Windows.Forms.MenuItem
    Friend WithEvents RealCam As System.Windows.Forms.PictureBox
    Friend WithEvents miDesh00 As System.Windows.Forms.MenuItem
    Friend WithEvents miSettings As System.Windows.Forms.MenuItem
    Friend WithEvents miExit As System.Windows.Forms.MenuItem
    Friend WithEvents mmiImgMode As System.Windows.Forms.MenuItem
    Friend WithEvents mmiNormal As System.Windows.Forms.MenuItem
    Friend WithEvents mmiStretch As System.Windows.Forms.MenuItem
    Friend WithEvents mmiCenter As System.Windows.Forms.MenuItem
    Friend WithEvents mmiResolution As System.Windows.Forms.MenuItem
    Friend WithEvents mmiRslLQ As System.Windows.Forms.MenuItem
    Friend WithEvents mmiRslNQ As System.Windows.Forms.MenuItem
    Friend WithEvents mmiRslHQ As System.Windows.Forms.MenuItem
    Friend WithEvents mmiRate As System.Windows.Forms.MenuItem
    Friend WithEvents mmi2000 As System.Windows.Forms.MenuItem
    Friend WithEvents mmi1000 As System.Windows.Forms.MenuItem
    Friend WithEvents mmi333 As System.Windows.Forms.MenuItem
    Friend WithEvents mmi200 As System.Windows.Forms.MenuItem
    Friend WithEvents mmi100 As System.Windows.Forms.MenuItem
    Friend WithEvents mmi67 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshotCnt As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot1 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot2 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot3 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot5 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot10 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiSshot15 As System.Windows.Forms.MenuItem
    Friend WithEvents miSltPath As System.Windows.Forms.MenuItem
    Friend WithEvents miDesh02 As System.Windows.Forms.MenuItem
    Friend WithEvents miDevDirect As System.Windows.Forms.MenuItem
    Friend WithEvents miDevDirect0 As System.Windows.Forms.MenuItem
    Friend WithEvents miDevDirect90 As System.Windows.Forms.MenuItem
    Friend WithEvents miDevDirect270 As System.Windows.Forms.MenuItem
    Friend WithEvents miDevDirect180 As System.Windows.Forms.MenuItem
    Friend WithEvents mmiFulScr As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VideoReceiver))
        Me.mMenu = New System.Windows.Forms.MainMenu
        Me.miFile = New System.Windows.Forms.MenuItem
        Me.mmiSwitch = New System.Windows.Forms.MenuItem
        Me.miDesh00 = New System.Windows.Forms.MenuItem
        Me.miCreate = New System.Windows.Forms.MenuItem
        Me.miOpenCh = New System.Windows.Forms.MenuItem
        Me.mmiSshot = New System.Windows.Forms.MenuItem
        Me.miDesh01 = New System.Windows.Forms.MenuItem
        Me.miExit = New System.Windows.Forms.MenuItem
        Me.miSettings = New System.Windows.Forms.MenuItem
        Me.miDevDirect = New System.Windows.Forms.MenuItem
        Me.miDevDirect0 = New System.Windows.Forms.MenuItem
        Me.miDevDirect90 = New System.Windows.Forms.MenuItem
        Me.miDevDirect270 = New System.Windows.Forms.MenuItem
        Me.miDevDirect180 = New System.Windows.Forms.MenuItem
        Me.mmiImgMode = New System.Windows.Forms.MenuItem
        Me.mmiNormal = New System.Windows.Forms.MenuItem
        Me.mmiStretch = New System.Windows.Forms.MenuItem
        Me.mmiCenter = New System.Windows.Forms.MenuItem
        Me.mmiResolution = New System.Windows.Forms.MenuItem
        Me.mmiRslLQ = New System.Windows.Forms.MenuItem
        Me.mmiRslNQ = New System.Windows.Forms.MenuItem
        Me.mmiRslHQ = New System.Windows.Forms.MenuItem
        Me.mmiRate = New System.Windows.Forms.MenuItem
        Me.mmi2000 = New System.Windows.Forms.MenuItem
        Me.mmi1000 = New System.Windows.Forms.MenuItem
        Me.mmi333 = New System.Windows.Forms.MenuItem
        Me.mmi200 = New System.Windows.Forms.MenuItem
        Me.mmi100 = New System.Windows.Forms.MenuItem
        Me.mmi67 = New System.Windows.Forms.MenuItem
        Me.mmiSshotCnt = New System.Windows.Forms.MenuItem
        Me.mmiSshot1 = New System.Windows.Forms.MenuItem
        Me.mmiSshot2 = New System.Windows.Forms.MenuItem
        Me.mmiSshot3 = New System.Windows.Forms.MenuItem
        Me.mmiSshot5 = New System.Windows.Forms.MenuItem
        Me.mmiSshot10 = New System.Windows.Forms.MenuItem
        Me.mmiSshot15 = New System.Windows.Forms.MenuItem
        Me.miDesh02 = New System.Windows.Forms.MenuItem
        Me.miSltPath = New System.Windows.Forms.MenuItem
        Me.mmiFulScr = New System.Windows.Forms.MenuItem
        Me.miDesh11 = New System.Windows.Forms.MenuItem
        Me.cmmiImgMode = New System.Windows.Forms.MenuItem
        Me.cmmiNormal = New System.Windows.Forms.MenuItem
        Me.cmmiStretch = New System.Windows.Forms.MenuItem
        Me.cmmiCenter = New System.Windows.Forms.MenuItem
        Me.miRate = New System.Windows.Forms.MenuItem
        Me.cmmi2000 = New System.Windows.Forms.MenuItem
        Me.cmmi1000 = New System.Windows.Forms.MenuItem
        Me.cmmi333 = New System.Windows.Forms.MenuItem
        Me.cmmi200 = New System.Windows.Forms.MenuItem
        Me.cmmi100 = New System.Windows.Forms.MenuItem
        Me.cmmi67 = New System.Windows.Forms.MenuItem
        Me.cmmiFulScr = New System.Windows.Forms.MenuItem
        Me.miDesh12 = New System.Windows.Forms.MenuItem
        Me.cmmiSshotCnt = New System.Windows.Forms.MenuItem
        Me.cmmiSshot1 = New System.Windows.Forms.MenuItem
        Me.cmmiSshot2 = New System.Windows.Forms.MenuItem
        Me.cmmiSshot3 = New System.Windows.Forms.MenuItem
        Me.cmmiSshot5 = New System.Windows.Forms.MenuItem
        Me.cmmiSshot10 = New System.Windows.Forms.MenuItem
        Me.cmmiSshot15 = New System.Windows.Forms.MenuItem
        Me.cmChCtrl = New System.Windows.Forms.ContextMenu
        Me.cmmiSwitch = New System.Windows.Forms.MenuItem
        Me.cmmiDevDirect = New System.Windows.Forms.MenuItem
        Me.cmmiDevDirect0 = New System.Windows.Forms.MenuItem
        Me.cmmiDevDirect90 = New System.Windows.Forms.MenuItem
        Me.cmmiDevDirect270 = New System.Windows.Forms.MenuItem
        Me.cmmiDevDirect180 = New System.Windows.Forms.MenuItem
        Me.Viewer = New System.Windows.Forms.PictureBox
        Me.hbMainFunc = New Microsoft.WindowsCE.Forms.HardwareButton
        Me.RealCam = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'mMenu
        '
        Me.mMenu.MenuItems.Add(Me.miFile)
        Me.mMenu.MenuItems.Add(Me.miSettings)
        '
        'miFile
        '
        Me.miFile.MenuItems.Add(Me.mmiSwitch)
        Me.miFile.MenuItems.Add(Me.miDesh00)
        Me.miFile.MenuItems.Add(Me.miCreate)
        Me.miFile.MenuItems.Add(Me.miOpenCh)
        Me.miFile.MenuItems.Add(Me.mmiSshot)
        Me.miFile.MenuItems.Add(Me.miDesh01)
        Me.miFile.MenuItems.Add(Me.miExit)
        Me.miFile.Text = "Operate"
        '
        'mmiSwitch
        '
        Me.mmiSwitch.Text = "Enable"
        '
        'miDesh00
        '
        Me.miDesh00.Text = "-"
        '
        'miCreate
        '
        Me.miCreate.Text = "Create New..."
        '
        'miOpenCh
        '
        Me.miOpenCh.Text = "Open From History..."
        '
        'mmiSshot
        '
        Me.mmiSshot.Text = "Snapshot"
        '
        'miDesh01
        '
        Me.miDesh01.Text = "-"
        '
        'miExit
        '
        Me.miExit.Text = "Exit"
        '
        'miSettings
        '
        Me.miSettings.MenuItems.Add(Me.miDevDirect)
        Me.miSettings.MenuItems.Add(Me.mmiImgMode)
        Me.miSettings.MenuItems.Add(Me.mmiResolution)
        Me.miSettings.MenuItems.Add(Me.mmiRate)
        Me.miSettings.MenuItems.Add(Me.mmiSshotCnt)
        Me.miSettings.MenuItems.Add(Me.miDesh02)
        Me.miSettings.MenuItems.Add(Me.miSltPath)
        Me.miSettings.MenuItems.Add(Me.mmiFulScr)
        Me.miSettings.Text = "Settings"
        '
        'miDevDirect
        '
        Me.miDevDirect.MenuItems.Add(Me.miDevDirect0)
        Me.miDevDirect.MenuItems.Add(Me.miDevDirect90)
        Me.miDevDirect.MenuItems.Add(Me.miDevDirect270)
        Me.miDevDirect.MenuItems.Add(Me.miDevDirect180)
        Me.miDevDirect.Text = "Display Direction"
        '
        'miDevDirect0
        '
        Me.miDevDirect0.Text = "Normal"
        '
        'miDevDirect90
        '
        Me.miDevDirect90.Text = "Rotate Right"
        '
        'miDevDirect270
        '
        Me.miDevDirect270.Text = "Rotate Left"
        '
        'miDevDirect180
        '
        Me.miDevDirect180.Text = "Rotate 180 Degree"
        '
        'mmiImgMode
        '
        Me.mmiImgMode.MenuItems.Add(Me.mmiNormal)
        Me.mmiImgMode.MenuItems.Add(Me.mmiStretch)
        Me.mmiImgMode.MenuItems.Add(Me.mmiCenter)
        Me.mmiImgMode.Text = "Display Mode"
        '
        'mmiNormal
        '
        Me.mmiNormal.Text = "Normal"
        '
        'mmiStretch
        '
        Me.mmiStretch.Text = "Stretch"
        '
        'mmiCenter
        '
        Me.mmiCenter.Text = "Center"
        '
        'mmiResolution
        '
        Me.mmiResolution.MenuItems.Add(Me.mmiRslLQ)
        Me.mmiResolution.MenuItems.Add(Me.mmiRslNQ)
        Me.mmiResolution.MenuItems.Add(Me.mmiRslHQ)
        Me.mmiResolution.Text = "Display Quality"
        '
        'mmiRslLQ
        '
        Me.mmiRslLQ.Text = "Speed"
        '
        'mmiRslNQ
        '
        Me.mmiRslNQ.Text = "Normal"
        '
        'mmiRslHQ
        '
        Me.mmiRslHQ.Text = "Quality"
        '
        'mmiRate
        '
        Me.mmiRate.MenuItems.Add(Me.mmi2000)
        Me.mmiRate.MenuItems.Add(Me.mmi1000)
        Me.mmiRate.MenuItems.Add(Me.mmi333)
        Me.mmiRate.MenuItems.Add(Me.mmi200)
        Me.mmiRate.MenuItems.Add(Me.mmi100)
        Me.mmiRate.MenuItems.Add(Me.mmi67)
        Me.mmiRate.Text = "Request Per Second"
        '
        'mmi2000
        '
        Me.mmi2000.Text = "0.5 fps"
        '
        'mmi1000
        '
        Me.mmi1000.Text = "1 fps"
        '
        'mmi333
        '
        Me.mmi333.Text = "3 fps"
        '
        'mmi200
        '
        Me.mmi200.Text = "5 fps"
        '
        'mmi100
        '
        Me.mmi100.Text = "10 fps"
        '
        'mmi67
        '
        Me.mmi67.Text = "15 fps"
        '
        'mmiSshotCnt
        '
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot1)
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot2)
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot3)
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot5)
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot10)
        Me.mmiSshotCnt.MenuItems.Add(Me.mmiSshot15)
        Me.mmiSshotCnt.Text = "Set Snapshot Frames"
        '
        'mmiSshot1
        '
        Me.mmiSshot1.Text = "1"
        '
        'mmiSshot2
        '
        Me.mmiSshot2.Text = "2"
        '
        'mmiSshot3
        '
        Me.mmiSshot3.Text = "3"
        '
        'mmiSshot5
        '
        Me.mmiSshot5.Text = "5"
        '
        'mmiSshot10
        '
        Me.mmiSshot10.Text = "10"
        '
        'mmiSshot15
        '
        Me.mmiSshot15.Text = "15"
        '
        'miDesh02
        '
        Me.miDesh02.Text = "-"
        '
        'miSltPath
        '
        Me.miSltPath.Text = "Select Snapshot Path..."
        '
        'mmiFulScr
        '
        Me.mmiFulScr.Text = "Full Screen"
        '
        'miDesh11
        '
        Me.miDesh11.Text = "-"
        '
        'cmmiImgMode
        '
        Me.cmmiImgMode.MenuItems.Add(Me.cmmiNormal)
        Me.cmmiImgMode.MenuItems.Add(Me.cmmiStretch)
        Me.cmmiImgMode.MenuItems.Add(Me.cmmiCenter)
        Me.cmmiImgMode.Text = "Display Mode"
        '
        'cmmiNormal
        '
        Me.cmmiNormal.Checked = True
        Me.cmmiNormal.Text = "Normal"
        '
        'cmmiStretch
        '
        Me.cmmiStretch.Text = "Stretch"
        '
        'cmmiCenter
        '
        Me.cmmiCenter.Text = "Center"
        '
        'miRate
        '
        Me.miRate.MenuItems.Add(Me.cmmi2000)
        Me.miRate.MenuItems.Add(Me.cmmi1000)
        Me.miRate.MenuItems.Add(Me.cmmi333)
        Me.miRate.MenuItems.Add(Me.cmmi200)
        Me.miRate.MenuItems.Add(Me.cmmi100)
        Me.miRate.MenuItems.Add(Me.cmmi67)
        Me.miRate.Text = "Request Per Second"
        '
        'cmmi2000
        '
        Me.cmmi2000.Text = "0.5 fps"
        '
        'cmmi1000
        '
        Me.cmmi1000.Checked = True
        Me.cmmi1000.Text = "1 fps"
        '
        'cmmi333
        '
        Me.cmmi333.Text = "3 fps"
        '
        'cmmi200
        '
        Me.cmmi200.Text = "5 fps"
        '
        'cmmi100
        '
        Me.cmmi100.Text = "10 fps"
        '
        'cmmi67
        '
        Me.cmmi67.Text = "15 fps"
        '
        'cmmiFulScr
        '
        Me.cmmiFulScr.Text = "Full Screen"
        '
        'miDesh12
        '
        Me.miDesh12.Text = "-"
        '
        'cmmiSshotCnt
        '
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot1)
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot2)
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot3)
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot5)
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot10)
        Me.cmmiSshotCnt.MenuItems.Add(Me.cmmiSshot15)
        Me.cmmiSshotCnt.Text = "Set Snapshot Frames"
        '
        'cmmiSshot1
        '
        Me.cmmiSshot1.Text = "1"
        '
        'cmmiSshot2
        '
        Me.cmmiSshot2.Text = "2"
        '
        'cmmiSshot3
        '
        Me.cmmiSshot3.Text = "3"
        '
        'cmmiSshot5
        '
        Me.cmmiSshot5.Text = "5"
        '
        'cmmiSshot10
        '
        Me.cmmiSshot10.Text = "10"
        '
        'cmmiSshot15
        '
        Me.cmmiSshot15.Text = "15"
        '
        'cmChCtrl
        '
        Me.cmChCtrl.MenuItems.Add(Me.cmmiSwitch)
        Me.cmChCtrl.MenuItems.Add(Me.miDesh11)
        Me.cmChCtrl.MenuItems.Add(Me.cmmiImgMode)
        Me.cmChCtrl.MenuItems.Add(Me.cmmiDevDirect)
        Me.cmChCtrl.MenuItems.Add(Me.miRate)
        Me.cmChCtrl.MenuItems.Add(Me.cmmiFulScr)
        Me.cmChCtrl.MenuItems.Add(Me.miDesh12)
        Me.cmChCtrl.MenuItems.Add(Me.cmmiSshotCnt)
        '
        'cmmiSwitch
        '
        Me.cmmiSwitch.Text = "Enable"
        '
        'cmmiDevDirect
        '
        Me.cmmiDevDirect.MenuItems.Add(Me.cmmiDevDirect0)
        Me.cmmiDevDirect.MenuItems.Add(Me.cmmiDevDirect90)
        Me.cmmiDevDirect.MenuItems.Add(Me.cmmiDevDirect270)
        Me.cmmiDevDirect.MenuItems.Add(Me.cmmiDevDirect180)
        Me.cmmiDevDirect.Text = "Display Directeion"
        '
        'cmmiDevDirect0
        '
        Me.cmmiDevDirect0.Text = "Normal"
        '
        'cmmiDevDirect90
        '
        Me.cmmiDevDirect90.Text = "Rotate Right"
        '
        'cmmiDevDirect270
        '
        Me.cmmiDevDirect270.Text = "Rotate Left"
        '
        'cmmiDevDirect180
        '
        Me.cmmiDevDirect180.Text = "Rotate 180 Degree"
        '
        'Viewer
        '
        Me.Viewer.ContextMenu = Me.cmChCtrl
        Me.Viewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Viewer.Location = New System.Drawing.Point(0, 0)
        Me.Viewer.Name = "Viewer"
        Me.Viewer.Size = New System.Drawing.Size(240, 268)
        Me.Viewer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'hbMainFunc
        '
        Me.hbMainFunc.AssociatedControl = Me
        '
        'RealCam
        '
        Me.RealCam.Location = New System.Drawing.Point(3, 3)
        Me.RealCam.Name = "RealCam"
        Me.RealCam.Size = New System.Drawing.Size(144, 176)
        Me.RealCam.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RealCam.Visible = False
        '
        'VideoReceiver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ContextMenu = Me.cmChCtrl
        Me.ControlBox = False
        Me.Controls.Add(Me.RealCam)
        Me.Controls.Add(Me.Viewer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mMenu
        Me.MinimizeBox = False
        Me.Name = "VideoReceiver"
        Me.Text = "Remote Monitoring"
        Me.ResumeLayout(False)

    End Sub

End Class
