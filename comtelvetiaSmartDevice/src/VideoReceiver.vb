' Runs a Windows CE form that shows frames from a video channel source, keeps a history of opened
' channels, and saves JPEG snapshots. Opening or creating a channel pauses the current source,
' builds a new ChannelSource from a configure helper, and re-enables it. The source's NewFrame
' event scales each frame into an off-screen bitmap through the shared Graphics g, then asks the
' viewer to repaint. The same event may write the frame to disk while a snapshot countdown is
' running. History loads when the form opens and is written back to an XML file next to the
' executable when it closes; the snapshot folder is kept in the registry.
Imports com.telvetia.VideoCapture
Imports com.telvetia.VideoCapture.ChannelSource
Imports com.telvetia.VideoCapture.ChannelStatus
Public Class VideoReceiver

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Variables that compose the VideoReceiver"

  ''' <summary>
  ''' Preset sizes of the off-screen bitmap: Low is 160x120, Normal is 320x240 and High is 640x480,
  ''' as set in resetImg.
  ''' </summary>
  Private Enum Resolution
    Low
    Normal
    High
  End Enum

#End Region

#Region "Declaration of basic methods"
  ''' <summary>
  ''' The current channel. WithEvents binds it to the frame, lost-frame, lost-destination and
  ''' authorization handlers below, and reassigning it moves those bindings to the new source.
  ''' </summary>
  Protected WithEvents src As ChannelSource

  Protected dlg As OpenChannelDialog
  Protected dlgSltPath As SelectDirectoryDialog
  Protected dlgSltHistory As SelectHistoryDialog
  Protected dlgSltFolder As SaveFileDialog
  Protected dlgAuthorization As AuthorizationDialog
  ''' <summary>
  ''' Every ChannelSourceInfo loaded from history or added by createChannel, in that order. Entries
  ''' are appended and never merged, so the same channel can appear more than once.
  ''' </summary>
  Protected myInfos As IList
  Public ReadOnly Property ChannelSourceInfos() As IList
    Get
      Return myInfos
    End Get
  End Property
  Protected myCurrentChannelInfo As ChannelSourceInfo

  ''' <summary>
  ''' File name prefix for snapshots. A timestamp and ".jpg" are appended to it.
  ''' </summary>
  Private StaticFileName As String = "IMG"
  Private SnapshotPath As String = ""
  ''' <summary>
  ''' Number of frames a snapshot burst captures, chosen from the snapshot menus. snapshotCount is
  ''' what remains of the burst in progress.
  ''' </summary>
  Private defaultSnapshotCount As Integer = 1
  Private snapshotCount As Integer = 0
  ''' <summary>
  ''' The last rate accepted by changeRate. It stays unchanged when the source is not IRatable.
  ''' </summary>
  Private currentRate As Double
  ''' <summary>
  ''' Draws into the viewer's bitmap. It is replaced each time resetImg makes a new bitmap, so it
  ''' must not be cached elsewhere.
  ''' </summary>
  Private g As Graphics
  Private lastCacheFileCnt As Integer = 1
  Private isSourceChanged As Boolean = True
  ''' <summary>
  ''' Consecutive LostFrame events since the last good frame, enable or disable.
  ''' </summary>
  Private lostFrameCount As Integer = 0
  Private MOD_FONT As New Font("Tahoma", 12, FontStyle.Regular)
  Private MOD_BRUSH As New SolidBrush(Color.White)
  ''' <summary>
  ''' The history file lives beside the running assembly, not in a user folder.
  ''' </summary>
  Private HISTORY_FILE_PATH As String = IO.Path.Combine(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "history.log")
  ''' <summary>
  ''' LostDestination events counted toward the next abort prompt.
  ''' </summary>
  Private myRetryCnt As Integer = 0

  ''' <summary>
  ''' Appends channels from the history XML to myInfos. It creates the list first, so the list
  ''' exists even when the file is missing or fails to parse.
  ''' </summary>
  Private Sub LoadHistory()
    If myInfos Is Nothing Then
      myInfos = New ArrayList
    End If

    If Not IO.File.Exists(HISTORY_FILE_PATH) Then
      Exit Sub
    End If

    Try
      Dim xdoc As New Xml.XmlDocument
      xdoc.Load(HISTORY_FILE_PATH)

      Dim nodes As Xml.XmlNodeList
      Dim node As Xml.XmlElement
      ' Reads only channel elements directly under a VideoReceiver root element, which is the
      ' shape SaveHistory writes.
      nodes = xdoc.SelectNodes("VideoReceiver/channel")
      Dim i As Integer
      For i = 0 To nodes.Count - 1
        node = CType(nodes.Item(i), Xml.XmlElement)
        ' The password, field 3 of params, is stored protected for the current user. A password
        ' written in plain text by an older save is read as it stands.
        Dim params As String() = node.GetAttribute("params").Split(","c)
        If params.Length > 3 AndAlso params(3) <> String.Empty Then
          Try
            params(3) = System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(params(3)), Nothing, DataProtectionScope.CurrentUser))
          Catch ex As Exception

          End Try
        End If
        ' The rebuilt params string is passed on with field 3 in plain text, so myInfos holds
        ' decrypted passwords in memory.
        myInfos.Add(New ChannelSourceInfo(node.GetAttribute("name"), node.GetAttribute("location"), String.Join(",", params), node.GetAttribute("description")))
      Next
      nodes = Nothing
      node = Nothing
    Catch ex As Exception
      MessageBox.Show("Unable to load history!", "Load history")
    End Try
  End Sub

  ''' <summary>
  ''' Rewrites the whole history file from myInfos, replacing its previous contents.
  ''' </summary>
  Private Sub SaveHistory()
    If myInfos Is Nothing Then Exit Sub
    Try
      Dim xdoc As New Xml.XmlDocument
      xdoc.AppendChild(xdoc.CreateXmlDeclaration("1.0", "UTF-8", "yes"))

      Dim rootnode As Xml.XmlElement
      rootnode = xdoc.CreateElement("VideoReceiver")

      Dim node As Xml.XmlElement
      Dim info As ChannelSourceInfo
      For Each info In myInfos
        node = xdoc.CreateElement("channel")
        node.SetAttribute("name", info.Name)
        node.SetAttribute("location", info.Location)
        node.SetAttribute("description", info.Description)
        ' params are comma separated on both save and load, so no field may contain a comma, or
        ' its later fields would shift.
        Dim params As String() = info.Params.Split(","c)
        If params.Length > 3 AndAlso params(3) <> String.Empty Then
          params(3) = Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(params(3)), Nothing, DataProtectionScope.CurrentUser))
        End If
        node.SetAttribute("params", String.Join(",", params))
        rootnode.AppendChild(node)
      Next
      xdoc.AppendChild(rootnode)
      xdoc.Save(HISTORY_FILE_PATH)
    Catch ex As Exception
      MessageBox.Show("Unable to save history!", "Save history")
    End Try
  End Sub

  ''' <summary>
  ''' Starts the source only when it is Idle. A source that can render directly is first pointed at
  ''' the RealCam control's window. The lost-frame counter is reset even when there is no source.
  ''' </summary>
  Private Sub enableSource()
    If Not src Is Nothing Then
      If src.Status = IdleStatus Then
        If TypeOf src Is Functions.IDirectRender Then
          CType(src, Functions.IDirectRender).Render(RealCam.Handle)
        End If
        src.Enable()
      End If
    End If
    lostFrameCount = 0
  End Sub
  ''' <summary>
  ''' Stops capture and cancels any pending snapshot burst. The wait cursor covers the Disable call,
  ''' which can block.
  ''' </summary>
  Private Sub disableSource()
    Cursor.Current = Cursors.WaitCursor
    snapshotCount = 0
    lostFrameCount = 0
    If Not src Is Nothing Then
      src.Disable()
    End If
    Cursor.Current = Cursors.Default
  End Sub

  ''' <summary>
  ''' Clears the bitmap to black so the previous channel's last frame is not left on screen. g must
  ''' already exist, which VideoReceiver_Load ensures by calling resetImg first.
  ''' </summary>
  Private Sub disposeSource()
    If Not src Is Nothing Then src.Dispose()
    src = Nothing
    g.Clear(Color.Black)
  End Sub

  ''' <summary>
  ''' Toggles between Ready and Idle. A source in any other status is left unchanged.
  ''' </summary>
  Private Sub switchSource()
    If Not src Is Nothing Then
      If src.Status = ReadyStatus Then
        src.Disable()
      ElseIf src.Status = IdleStatus Then
        src.Enable()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Arms a burst: the next defaultSnapshotCount frames reaching src_NewFrame are saved.
  ''' </summary>
  Private Sub enableSnapshot()
    snapshotCount = defaultSnapshotCount
  End Sub

  ''' <summary>
  ''' Called for every frame. It does nothing unless a burst is armed. For example, with a count of
  ''' 3, the next three frames are saved and the third one shows "Capture Complete!".
  ''' </summary>
  Private Sub Snapshot(ByVal img As Image)
    If snapshotCount <= 0 Then Exit Sub
    Try
      img.Save(IO.Path.Combine(SnapshotPath, StaticFileName & Now.ToString("yyyyMMddhhmmss_fffff") & ".jpg"), Imaging.ImageFormat.Jpeg)
    Catch ex As Exception
      ' A failed save ends the capture, so it is not tried again on every frame.
      snapshotCount = 0
      MessageBox.Show("Unable to save snapshot!", "Capture Snapshot")
      Exit Sub
    End Try
    snapshotCount -= 1
    If snapshotCount = 0 Then
      MessageBox.Show("Capture Complete!", "Capture Snapshot", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End If
  End Sub

  ''' <summary>
  ''' Only IRatable sources take a rate. For any other source, both the source and currentRate are
  ''' left alone.
  ''' </summary>
  Private Sub changeRate(ByVal rate As Double)
    If Not src Is Nothing AndAlso TypeOf src Is Functions.IRatable Then
      CType(src, Functions.IRatable).setRate(rate)
      currentRate = rate
    End If
  End Sub

  ''' <summary>
  ''' The current source is disabled before the dialog opens. If the dialog is cancelled, the
  ''' enableSource at the end restarts that same source.
  ''' </summary>
  Private Sub createChannel()
    If dlg Is Nothing Then
      dlg = New OpenChannelDialog
    End If
    disableSource()

    Dim ret As DialogResult = dlg.ShowDialog
    If ret = DialogResult.OK Then
      Try
        ' The old source is disposed only after OK, so cancelling keeps it.
        disposeSource()
        src = ConfigureHelperProvider.GetChannelSource(dlg.SelectedHelper)
        ' Set even when GetChannelSource returns Nothing. In that case the info is not added to
        ' history.
        myCurrentChannelInfo = dlg.ChannelSourceInfo
        If src Is Nothing Then
          MessageBox.Show("Cannot create channel!", "Create Channel")
        Else
          If Not myInfos Is Nothing Then
            myInfos.Add(myCurrentChannelInfo)
          End If
          Text = dlg.ChannelSourceInfo.Text
          ' A new channel always starts at rate 1, whatever rate the previous channel had.
          changeRate(1)
          isSourceChanged = True
        End If
      Catch ex As Exception
        MessageBox.Show(ex.Message)
      End Try
    End If
    enableSource()
  End Sub

  ''' <summary>
  ''' Rebuilds a source from a history entry. With an empty history it returns before disabling
  ''' anything, so the current source keeps running.
  ''' </summary>
  Private Sub openChannel()
    If dlgSltHistory Is Nothing Then
      dlgSltHistory = New SelectHistoryDialog
    End If
    If ChannelSourceInfos Is Nothing OrElse ChannelSourceInfos.Count = 0 Then
      MessageBox.Show("Currently no record.", "Open Channel")
      Exit Sub
    End If
    disableSource()

    dlgSltHistory.loadConfig(ChannelSourceInfos)
    Dim ret As DialogResult = dlgSltHistory.ShowDialog
    If ret = DialogResult.OK Then
      Dim selected As ChannelSourceInfo = dlgSltHistory.SelectedItem
      Try
        ' A failure while disposing the old source is ignored so the new channel can still be
        ' opened.
        disposeSource()
      Catch ex As Exception

      End Try

      Try
        ' Params layout: field 0 picks the helper, field 1 is the host, URL, device id or file
        ' path, field 2 is the account, field 3 is the password, and field 4 is the channel when
        ' the helper has several. An entry with too few fields throws here and reaches the message
        ' box below.
        Dim sURL As String() = selected.Params.Split(","c)

        Dim cfg As ConfigureHelper
        cfg = ConfigureHelperProvider.GetChannelConfigureHelper(sURL(0))
        If TypeOf cfg Is NetworkDeviceConfigureHelper Then
          With CType(cfg, NetworkDeviceConfigureHelper)
            .SetValue("Host", sURL(1))
            .Account = sURL(2)
            .Password = sURL(3)

            If .HasMultiChannel Then
              .Channel = sURL(4)
            End If
          End With
        ElseIf TypeOf cfg Is NetworkFileConfigureHelper Then
          With CType(cfg, NetworkFileConfigureHelper)
            .SetValue("URL", sURL(1))
            .Account = sURL(2)
            .Password = sURL(3)
          End With
        ElseIf TypeOf cfg Is LocalDeviceConfigureHelper Then
          With CType(cfg, LocalDeviceConfigureHelper)
            .DeviceId = sURL(1)
            If .HasMultiChannel Then
              .Channel = sURL(4)
            End If
          End With
        ElseIf TypeOf cfg Is LocalFileConfigureHelper Then
          With CType(cfg, LocalFileConfigureHelper)
            .FilePath = sURL(1)
          End With
        End If

        src = ConfigureHelperProvider.GetChannelSource(cfg)
        If src Is Nothing Then
          MessageBox.Show("Cannot create channel!", "Create Channel")
        Else
          Text = dlgSltHistory.SelectedItem.Name
          changeRate(1)
          isSourceChanged = True
        End If
        ' Set even when the source could not be created, unlike in createChannel.
        myCurrentChannelInfo = selected
      Catch ex As Exception
        MessageBox.Show(ex.Message)
      End Try
      selected = Nothing
    End If

    enableSource()
  End Sub

  ''' <summary>
  ''' Toggles between a maximized borderless window with no menu and a normal fixed-border window
  ''' with mMenu restored.
  ''' </summary>
  Private Sub switchFulScr()
    If WindowState = FormWindowState.Normal Then
      WindowState = FormWindowState.Maximized
      FormBorderStyle = Windows.Forms.FormBorderStyle.None
      ControlBox = False
      Menu = Nothing
      ControlBox = False
    Else
      ControlBox = False
      Menu = mMenu
      ControlBox = False
      FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
      WindowState = FormWindowState.Normal
    End If
  End Sub

  Private Sub showPicture()

  End Sub

  ''' <summary>
  ''' Only the folder of the chosen file name is kept. The name itself is ignored, because Snapshot
  ''' builds its own names. The folder is stored in the same registry key that VideoReceiver_Load
  ''' reads.
  ''' </summary>
  Private Sub setSnapshotPath()
    If dlgSltFolder Is Nothing Then
      dlgSltFolder = New SaveFileDialog
      dlgSltFolder.Filter = "JPEG Graphic (*.jpe;*.jpg)|*.jpg"
      dlgSltFolder.FileName = "IMG"
    End If
    If dlgSltFolder.ShowDialog() = DialogResult.OK Then
      SnapshotPath = IO.Path.GetDirectoryName(dlgSltFolder.FileName)
      Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("VideoReceiver", True)
      key.SetValue("SnapshotPath", SnapshotPath, Microsoft.Win32.RegistryValueKind.String)
      key.Close()
    End If
  End Sub

  ''' <summary>
  ''' The source is paused while the bitmap and its Graphics are swapped, so no frame is drawn into
  ''' a disposed object. g and destRect are set before enableSource, so the first new frame lands on
  ''' the new bitmap.
  ''' </summary>
  Private Sub resetImg(ByVal rsl As Resolution)
    disableSource()
    If Viewer.Image IsNot Nothing Then
      g.Dispose()
      Viewer.Image.Dispose()
      Viewer.Image = Nothing
    End If
    Dim h, w As Integer
    Select Case rsl
      Case Resolution.Low
        w = 160
        h = 120
      Case Resolution.Normal
        w = 320
        h = 240
      Case Resolution.High
        w = 640
        h = 480
      Case Else
        w = 320
        h = 240
    End Select
    Viewer.Image = New Bitmap(w, h)
    destRect.Width = w
    destRect.Height = h
    g = Graphics.FromImage(Viewer.Image)
    enableSource()
  End Sub

  ''' <summary>
  ''' Maps the bitmap width back to a preset. The heights 120, 240 and 480 are also accepted, so a
  ''' width of 240 reads as Normal. Any other width falls back to Normal.
  ''' </summary>
  Private Function GetQualityMode() As Resolution
    If Not Viewer Is Nothing Then
      Dim w As Integer = Viewer.Image.Width
      If w = 160 OrElse w = 120 Then
        Return Resolution.Low
      ElseIf w = 320 OrElse w = 240 Then
        Return Resolution.Normal
      ElseIf w = 640 OrElse w = 480 Then
        Return Resolution.High
      Else
        Return Resolution.Normal
      End If
    End If
    Return Resolution.Normal
  End Function

#End Region

#Region "Event Handler"

  Private Sub miCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCreate.Click
    createChannel()
  End Sub

  Private Sub miOpenCh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpenCh.Click
    openChannel()
  End Sub

  Private Sub miSwitch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mmiSwitch.Click, cmmiSwitch.Click
    switchSource()
  End Sub

  Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
    Close()
  End Sub

  Private Sub miNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmmiNormal.Click, mmiNormal.Click
    Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.Normal
  End Sub

  Private Sub miStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmmiStretch.Click, mmiStretch.Click
    Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
  End Sub

  Private Sub miCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmmiCenter.Click, mmiCenter.Click
    Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.CenterImage
  End Sub

  ''' <summary>
  ''' The rate values 0.5, 1, 3, 5, 10 and 15 here must match the checks in the two popup handlers,
  ''' or no item shows as checked.
  ''' </summary>
  Private Sub mi2000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi2000.Click, cmmi2000.Click
    changeRate(0.5)
  End Sub

  Private Sub mi1000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi1000.Click, cmmi1000.Click
    changeRate(1)
  End Sub

  Private Sub mi333_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi333.Click, cmmi333.Click
    changeRate(3)
  End Sub

  Private Sub mi200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi200.Click, cmmi200.Click
    changeRate(5)
  End Sub

  Private Sub mi100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi100.Click, cmmi100.Click
    changeRate(10)
  End Sub

  Private Sub mi67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmi67.Click, cmmi67.Click
    changeRate(15)
  End Sub

  Private Sub miFulScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmmiFulScr.Click, mmiFulScr.Click
    switchFulScr()
  End Sub

  ''' <summary>
  ''' These handlers only choose the burst size. mmiSshot_Click or the Enter key starts the burst.
  ''' </summary>
  Private Sub miSshot1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot1.Click, cmmiSshot1.Click
    defaultSnapshotCount = 1
  End Sub

  Private Sub miSshot2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot2.Click, cmmiSshot2.Click
    defaultSnapshotCount = 2
  End Sub

  Private Sub miSshot3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot3.Click, cmmiSshot3.Click
    defaultSnapshotCount = 3
  End Sub

  Private Sub miSshot5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot5.Click, cmmiSshot5.Click
    defaultSnapshotCount = 5
  End Sub

  Private Sub miSshot10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot10.Click, cmmiSshot10.Click
    defaultSnapshotCount = 10
  End Sub

  Private Sub miSshot15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot15.Click, cmmiSshot15.Click
    defaultSnapshotCount = 15
  End Sub

  Private Sub mmiSshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiSshot.Click
    enableSnapshot()
  End Sub

  ''' <summary>
  ''' The preset is read before the screen rotates, and resetImg then rebuilds the bitmap at that
  ''' same size after the rotation.
  ''' </summary>
  Private Sub miDevDirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDevDirect0.Click, cmmiDevDirect0.Click, miDevDirect90.Click, cmmiDevDirect90.Click, miDevDirect180.Click, cmmiDevDirect180.Click, miDevDirect270.Click, cmmiDevDirect270.Click
    Dim rsl As Resolution = GetQualityMode()
    If sender Is miDevDirect0 OrElse sender Is cmmiDevDirect0 Then
      Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
    ElseIf sender Is miDevDirect90 OrElse sender Is cmmiDevDirect90 Then
      Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90
    ElseIf sender Is miDevDirect270 OrElse sender Is cmmiDevDirect270 Then
      Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270
    ElseIf sender Is miDevDirect180 OrElse sender Is cmmiDevDirect180 Then
      Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle180
    End If
    resetImg(rsl)
  End Sub
  Private Sub miDirectShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    RealCam.Visible = Not RealCam.Visible
  End Sub

  ''' <summary>
  ''' Syncs the settings menu's checks and enabled states with current state each time it opens.
  ''' Rate items are enabled only for IRatable sources.
  ''' </summary>
  Private Sub miSettings_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSettings.Popup
    mmiImgMode.Enabled = Not src Is Nothing
    mmiNormal.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.Normal
    mmiCenter.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.CenterImage
    mmiStretch.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
    miRate.Enabled = Not (src Is Nothing OrElse Not TypeOf src Is Functions.IRatable)
    mmiRate.Enabled = Not (src Is Nothing OrElse Not TypeOf src Is Functions.IRatable)
    mmi2000.Checked = (currentRate = 0.5)
    mmi1000.Checked = (currentRate = 1)
    mmi333.Checked = (currentRate = 3)
    mmi200.Checked = (currentRate = 5)
    mmi100.Checked = (currentRate = 10)
    mmi67.Checked = (currentRate = 15)

    mmiSshot1.Checked = defaultSnapshotCount = 1
    mmiSshot2.Checked = defaultSnapshotCount = 2
    mmiSshot3.Checked = defaultSnapshotCount = 3
    mmiSshot5.Checked = defaultSnapshotCount = 5
    mmiSshot10.Checked = defaultSnapshotCount = 10
    mmiSshot15.Checked = defaultSnapshotCount = 15
    mmiFulScr.Checked = WindowState = Windows.Forms.FormWindowState.Maximized

    miDevDirect0.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
    miDevDirect90.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90
    miDevDirect180.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle180
    miDevDirect270.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270
  End Sub

  ''' <summary>
  ''' Snapshot is offered only while streaming (Ready). Exit is disabled in that state, so the
  ''' source must be disabled before exiting from this menu.
  ''' </summary>
  Private Sub miFile_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFile.Popup
    If Not src Is Nothing AndAlso src.Status = IdleStatus Then
      mmiSwitch.Text = "Enable"
      mmiSwitch.Enabled = True
      mmiSshot.Enabled = False
      miExit.Enabled = True
    ElseIf Not src Is Nothing AndAlso src.Status = ReadyStatus Then
      mmiSwitch.Text = "Disable"
      mmiSwitch.Enabled = True
      mmiSshot.Enabled = True
      miExit.Enabled = False
    ElseIf src Is Nothing Then
      mmiSwitch.Text = "Enable"
      mmiSwitch.Enabled = False
      mmiSshot.Enabled = False
      miExit.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' Shows a borderless credentials dialog pre-filled from the event. OK writes the new account and
  ''' password back and leaves Cancel False. Any other result sets Cancel.
  ''' </summary>
  Private Sub src_AuthorizationFailed(ByVal sender As Object, ByVal e As com.telvetia.VideoCapture.AuthorizationFailedEventArgs) Handles src.AuthorizationFailed
    dlgAuthorization = New AuthorizationDialog
    dlgAuthorization.Text = "Connection..."
    dlgAuthorization.Message = "The Destination device requires a username and password."
    dlgAuthorization.UserName = e.Account
    dlgAuthorization.Password = e.Password
    dlgAuthorization.FormBorderStyle = FormBorderStyle.None

    Dim rect As Rectangle = Screen.PrimaryScreen.Bounds
    ' Centers on the primary screen. For example, a 240-pixel-wide screen and a 200-pixel dialog
    ' give x = (240 - 200) / 2 = 20.
    dlgAuthorization.Location = New Point(CInt((rect.Width - dlgAuthorization.Width) / 2), CInt((rect.Height - dlgAuthorization.Height) / 2))

    Dim ret As DialogResult = dlgAuthorization.ShowDialog()
    If ret = DialogResult.OK Then
      e.Account = dlgAuthorization.UserName
      e.Password = dlgAuthorization.Password
      e.Cancel = False
    Else
      e.Cancel = True
    End If
    dlgAuthorization.Dispose()
    dlgAuthorization = Nothing
  End Sub

  ''' <summary>
  ''' Every tenth lost-destination event asks whether to abort, and Yes sets Cancel. The counter
  ''' goes back to 0 after each prompt, so the next prompt comes ten events later.
  ''' </summary>
  Private Sub src_LostDestination(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles src.LostDestination
    myRetryCnt += 1
    If myRetryCnt >= 10 Then
      If MessageBox.Show("Do you want to abort this connection?", "Destination Unreachable", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
        e.Cancel = True
      End If

      myRetryCnt = 0
    End If
  End Sub

  ''' <summary>
  ''' Up to twice the current rate, each lost frame draws a "!" marker. Beyond that the image is
  ''' cleared to black with a reconnect count. For example, at rate 5 the message appears from the
  ''' 11th consecutive loss. After 20 losses the source is disabled, which also resets the count.
  ''' </summary>
  Private Sub src_LostFrame(ByVal sender As Object, ByVal e As System.EventArgs) Handles src.LostFrame
    Try
      lostFrameCount += 1
      If lostFrameCount > currentRate * 2 Then
        g.Clear(Color.Black)
        g.DrawString("Reconnecting " & lostFrameCount & "...", MOD_FONT, MOD_BRUSH, 15, 15)
      Else
        g.DrawString("!", MOD_FONT, MOD_BRUSH, 15, 15)
      End If
      If lostFrameCount > 20 Then
        disableSource()
      End If
      ' Refresh goes through BeginInvoke so it runs on the form's thread, whichever thread raised
      ' the event, without waiting for it.
      Me.BeginInvoke(New RefreshDelegate(AddressOf Viewer.Refresh))
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' A good frame resets the loss count. The whole frame is scaled into destRect, so a 640x480
  ''' frame is drawn at half size into a 320x240 bitmap. Exceptions are caught so that none reaches
  ''' the code raising the event.
  ''' </summary>
  Private Sub src_NewFrame(ByVal sender As Object, ByVal e As com.telvetia.VideoCapture.FrameEventArgs) Handles src.NewFrame
    Try
      lostFrameCount = 0
      g.DrawImage(e.Frame, destRect, New Rectangle(0, 0, e.Frame.Width, e.Frame.Height), GraphicsUnit.Pixel)
      Me.BeginInvoke(New RefreshDelegate(AddressOf Viewer.Refresh))
      ' The snapshot saves the full-size frame, not the scaled bitmap.
      Snapshot(e.Frame)
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Target area in the viewer bitmap. resetImg sets its size to match the bitmap.
  ''' </summary>
  Private destRect As Rectangle

#End Region

  ''' <summary>
  ''' Closing this form ends the whole application.
  ''' </summary>
  Private Sub VideoReceiver_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    Application.Exit()
  End Sub

  ''' <summary>
  ''' Matches Viewer.Refresh so that the refresh can be queued with BeginInvoke.
  ''' </summary>
  Private Delegate Sub RefreshDelegate()

  ''' <summary>
  ''' resetImg runs first so g exists before any other code uses it. When the registry key is
  ''' missing, it is created with a default snapshot folder, and the history is loaded last.
  ''' </summary>
  Private Sub VideoReceiver_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    resetImg(Resolution.Normal)
    Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("VideoReceiver", True)
    If key Is Nothing Then
      Dim tmp As String
      Try
        ' A folder id cast from an integer is tried first. If it raises ArgumentException, the
        ' Personal folder is used instead.
        tmp = Environment.GetFolderPath(CType(69, Environment.SpecialFolder))
      Catch ex As ArgumentException
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
      End Try

      key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("VideoReceiver")
      key.SetValue("SnapshotPath", tmp, Microsoft.Win32.RegistryValueKind.String)
    End If
    SnapshotPath = CType(key.GetValue("SnapshotPath"), String)
    key.Close()
    LoadHistory()
  End Sub

  ''' <summary>
  ''' The source is disabled before the history is written, so no frames arrive while closing.
  ''' </summary>
  Private Sub VideoReceiver_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    disableSource()
    SaveHistory()
  End Sub

#Region "Hotkeys"

  ''' <summary>
  ''' Arrow keys pan or tilt by one step when the source supports PTZ. Enter arms a snapshot burst,
  ''' which saves nothing until frames arrive.
  ''' </summary>
  Private Sub VideoReceiver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = Keys.Up AndAlso TypeOf src Is Functions.ISupportPTZ Then
      CType(src, Functions.ISupportPTZ).Tilt(1)
    End If
    If e.KeyCode = Keys.Down AndAlso TypeOf src Is Functions.ISupportPTZ Then
      CType(src, Functions.ISupportPTZ).Tilt(-1)
    End If
    If e.KeyCode = Keys.Left AndAlso TypeOf src Is Functions.ISupportPTZ Then
      CType(src, Functions.ISupportPTZ).Pan(-1)
    End If
    If e.KeyCode = Keys.Right AndAlso TypeOf src Is Functions.ISupportPTZ Then
      CType(src, Functions.ISupportPTZ).Pan(1)
    End If

    If e.KeyCode = Keys.Enter Then
      enableSnapshot()
    End If
  End Sub

#End Region

  Private Sub miViewSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    showPicture()
  End Sub

  Private Sub miSltPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSltPath.Click
    setSnapshotPath()
  End Sub

  Private Sub Viewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Viewer.Click
    switchFulScr()
  End Sub


  ''' <summary>
  ''' Rebuilds the bitmap at the preset matching the clicked item.
  ''' </summary>
  Private Sub mmiRsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mmiRslLQ.Click, mmiRslNQ.Click, mmiRslHQ.Click
    If sender Is mmiRslLQ Then
      resetImg(Resolution.Low)
    ElseIf sender Is mmiRslNQ Then
      resetImg(Resolution.Normal)
    ElseIf sender Is mmiRslHQ Then
      resetImg(Resolution.High)
    End If
  End Sub

  ''' <summary>
  ''' Checks the item for the current preset, which is derived from the bitmap width.
  ''' </summary>
  Private Sub mmiResolution_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mmiResolution.Popup
    Dim rsl As Resolution = GetQualityMode()
    Me.mmiRslHQ.Checked = rsl = Resolution.High
    Me.mmiRslNQ.Checked = rsl = Resolution.Normal
    Me.mmiRslLQ.Checked = rsl = Resolution.Low
  End Sub

  ''' <summary>
  ''' Mirrors the main menu checks for the context menu. Its switch item follows the same Idle,
  ''' Ready and no-source rules as miFile_Popup.
  ''' </summary>
  Private Sub cmChCtrl_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmChCtrl.Popup
    If Not src Is Nothing AndAlso src.Status = IdleStatus Then
      cmmiSwitch.Text = "Enable"
      cmmiSwitch.Enabled = True
    ElseIf Not src Is Nothing AndAlso src.Status = ReadyStatus Then
      cmmiSwitch.Text = "Disable"
      cmmiSwitch.Enabled = True
    ElseIf src Is Nothing Then
      cmmiSwitch.Text = "Enable"
      cmmiSwitch.Enabled = False
    End If
    cmmiImgMode.Enabled = Not src Is Nothing
    cmmiNormal.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.Normal
    cmmiCenter.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.CenterImage
    cmmiStretch.Checked = Viewer.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage

    cmmi2000.Checked = (currentRate = 0.5)
    cmmi1000.Checked = (currentRate = 1)
    cmmi333.Checked = (currentRate = 3)
    cmmi200.Checked = (currentRate = 5)
    cmmi100.Checked = (currentRate = 10)
    cmmi67.Checked = (currentRate = 15)
    cmmiSshot1.Checked = defaultSnapshotCount = 1
    cmmiSshot2.Checked = defaultSnapshotCount = 2
    cmmiSshot3.Checked = defaultSnapshotCount = 3
    cmmiSshot5.Checked = defaultSnapshotCount = 5
    cmmiSshot10.Checked = defaultSnapshotCount = 10
    cmmiSshot15.Checked = defaultSnapshotCount = 15
    cmmiFulScr.Checked = WindowState = Windows.Forms.FormWindowState.Maximized

    cmmiDevDirect0.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
    cmmiDevDirect90.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90
    cmmiDevDirect180.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle180
    cmmiDevDirect270.Checked = Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270


  End Sub
End Class
