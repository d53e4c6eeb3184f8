Imports System.Threading
Imports CameraStandIn
Imports com.telvetia.SmartDevice
Imports com.telvetia.VideoCapture
Imports Microsoft.Win32

''' <summary>
''' The window as a user drives it: its dialogs are answered as soon as they are shown.
''' </summary>
Friend Class TestReceiver
    Inherits VideoReceiver

    ''' <summary>
    ''' Gives tests the window's current channel source, so they can watch its frames and status.
    ''' </summary>
    Public ReadOnly Property Source() As ChannelSource
        Get
            Return src
        End Get
    End Property

    ''' <summary>
    ''' Runs the window's own key handling directly, without a real key press.
    ''' </summary>
    Public Sub PressKey(ByVal key As Keys)
        OnKeyDown(New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Operate > Create New..., with the dialog filled and closed with OK, or Cancel.
    ''' </summary>
    Public Sub CreateChannel(ByVal type As String, ByVal address As String, ByVal pwd As String, ByVal name As String, Optional ByVal ok As Boolean = True)
        ' Each call replaces the dialog with a new one, unlike UseHistory, which keeps its dialog.
        dlg = New OpenChannelDialog
        ' The answer has to be queued before the menu click, because the click shows the dialog
        ' modally and does not return until the dialog closes.
        AnswerWhenShown(dlg, Sub(d)
                                 d.cbDevType.SelectedItem = type
                                 d.cbURL.Text = address
                                 d.cbCh.Text = "1"
                                 d.cbAcc.Text = ACCOUNT
                                 d.tbPwd.Text = pwd
                                 d.tbNm.Text = name
                                 d.tbLoc.Text = "Gate"
                                 d.tbDsc.Text = "Front gate"
                                 ' OK or Cancel closes the dialog, which lets the click below
                                 ' return.
                                 If ok Then d.miOk.PerformClick() Else d.miCencel.PerformClick()
                             End Sub)
        miCreate.PerformClick()
    End Sub

    ''' <summary>
    ''' Operate > Open From History..., with the row selected and the dialog's items clicked. The
    ''' window keeps its one dialog, as it does for a user.
    ''' </summary>
    Public Sub UseHistory(ByVal row As Integer, ByVal items As Func(Of SelectHistoryDialog, MenuItem()))
        ' Created once and then reused, so rows deleted through it stay deleted on later calls.
        If dlgSltHistory Is Nothing Then dlgSltHistory = New SelectHistoryDialog
        AnswerWhenShown(dlgSltHistory, Sub(d)
                                           ' Earlier selections are cleared so that only the given
                                           ' row is selected.
                                           d.lvHistory.SelectedItems.Clear()
                                           d.lvHistory.Items(row).Selected = True
                                           ' The items are clicked in order, for example miDel
                                           ' then miCancel to delete a row and close without
                                           ' opening anything.
                                           For Each item As MenuItem In items(d)
                                               item.PerformClick()
                                           Next
                                       End Sub)
        miOpenCh.PerformClick()
    End Sub

    ''' <summary>
    ''' The answer waits in the window's queue until the modal dialog is up and waiting.
    ''' </summary>
    Private Sub AnswerWhenShown(Of T As Form)(ByVal dialog As T, ByVal answer As Action(Of T))
        ' BeginInvoke posts the check to the window's message queue, which the modal dialog keeps
        ' pumping; while the dialog is not yet visible the check posts itself again, so the answer
        ' runs as soon as the dialog is up.
        BeginInvoke(Sub()
                        If dialog.Visible Then
                            answer(dialog)
                        Else
                            AnswerWhenShown(dialog, answer)
                        End If
                    End Sub)
    End Sub
End Class

''' <summary>
''' Each test starts with no history file, a fresh snapshot folder with a Holiday subfolder, and
''' SnapshotPath pointing at that folder; Dispose puts back the registry and key store as they were
''' before.
''' </summary>
Public Class ReceiverTests
    Implements IDisposable

    Private ReadOnly camera As New CameraServer(0, ACCOUNT, PASSWORD)
    ''' <summary>
    ''' The window's history lives in history.log beside its assembly, so the tests write and delete
    ''' the file there.
    ''' </summary>
    Private ReadOnly historyFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(VideoReceiver).Assembly.Location), "history.log")
    ''' <summary>
    ''' The folder name is unique for each instance, so tests never share snapshots.
    ''' </summary>
    Private ReadOnly snapshotFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "snapshots-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' These fields are read before the constructor body overwrites anything, so Dispose can
    ''' restore the user's key and value, or remove the key if there was none.
    ''' </summary>
    Private ReadOnly userKeyExisted As Boolean = Registry.LocalMachine.OpenSubKey("VideoReceiver") IsNot Nothing
    Private ReadOnly userSnapshotPath As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\VideoReceiver", "SnapshotPath", Nothing)
    ' Mono keeps the user's key for protected data here and makes it on first use.
    Private ReadOnly keyStore As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "keypairs")
    ''' <summary>
    ''' Recorded first so that Dispose removes the key store only when the tests created it.
    ''' </summary>
    Private ReadOnly keyStoreExisted As Boolean = IO.Directory.Exists(keyStore)

    Public Sub New()
        ' Every test starts with no saved history; File.Delete does nothing if the file is absent.
        IO.File.Delete(historyFile)
        IO.Directory.CreateDirectory(IO.Path.Combine(snapshotFolder, "Holiday"))
        ' The window and SelectDirectoryDialog take their snapshot folder from this value, as the
        ' snapshot and directory tests check.
        Registry.LocalMachine.CreateSubKey("VideoReceiver").SetValue("SnapshotPath", snapshotFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        camera.Stop()
        IO.File.Delete(historyFile)
        ' Deleted recursively, because the snapshot tests leave files inside.
        IO.Directory.Delete(snapshotFolder, True)
        If Not keyStoreExisted AndAlso IO.Directory.Exists(keyStore) Then IO.Directory.Delete(keyStore, True)
        If Not userKeyExisted Then
            ' False means no error if the key is already gone, since a test may delete it itself.
            Registry.LocalMachine.DeleteSubKeyTree("VideoReceiver", False)
            Return
        End If
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("VideoReceiver")
            ' Puts back the user's value, or removes the value if there was none.
            If userSnapshotPath Is Nothing Then key.DeleteValue("SnapshotPath", False) Else key.SetValue("SnapshotPath", userSnapshotPath)
            ' Mono writes a changed key out later; the test run may end before that.
            key.Flush()
        End Using
    End Sub

    Private ReadOnly Property Address() As String
        Get
            ' The server's root; Image File channels add a picture path after it.
            Return "http://127.0.0.1:" & camera.Port
        End Get
    End Property

    ''' <summary>
    ''' Opens the window, runs the body with it and closes it as Exit does.
    ''' </summary>
    Private Sub WithWindow(ByVal body As Action(Of TestReceiver))
        ' The window is created, shown and closed inside RunOnWindowThread, so the body runs on
        ' the window's own thread.
        RunOnWindowThread(Sub()
                              Dim window As New TestReceiver
                              window.Show()
                              ' Lets the window handle its pending messages before the body drives
                              ' it.
                              Application.DoEvents()
                              Try
                                  body(window)
                              Finally
                                  ' Closing the window is what stores the history, which tests
                                  ' read after WithWindow returns or in the next window.
                                  window.Close()
                                  Application.DoEvents()
                              End Try
                          End Sub)
    End Sub

    Private Shared Function FramesOf(ByVal window As TestReceiver, ByVal count As Integer) As Boolean
        ' Source is Nothing until a channel is opened, so this returns False instead of failing.
        Return window.Source IsNot Nothing AndAlso WaitForFrames(window.Source, count, False)
    End Function

    ''' <summary>
    ''' Answers the first shown form of that type (and caption, if given), on its own thread.
    ''' </summary>
    Private Shared Function Answer(Of T As Form)(ByVal action As Action(Of T), Optional ByVal caption As String = Nothing) As Boolean
        ' Polls Application.OpenForms until a visible form of type T matches; a caption of Nothing
        ' matches any form, while "" matches only forms whose Text is empty.
        Dim found As T = Nothing
        If Not WaitFor(Function()
                           found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (caption Is Nothing OrElse f.Text = caption))
                           Return found IsNot Nothing
                       End Function) Then Return False
        ' The action runs through Invoke on the form's own thread, because controls must be used
        ' on the thread that made them.
        found.Invoke(Sub() action(found))
        Return True
    End Function

    <Fact>
    Public Sub WindowOpensWithMenusAndReadsTheSavedHistory()
        ' With the key removed, opening the window must write a SnapshotPath of its own, which is
        ' checked below.
        Registry.LocalMachine.DeleteSubKeyTree("VideoReceiver", False)
        ' A history with one channel, whose params string is kept as it is in Params.
        IO.File.WriteAllText(historyFile, "<?xml version=""1.0""?><VideoReceiver><channel name=""Gate"" location=""North"" description=""Front"" params=""210A,http://127.0.0.1:1,admin,secret,"" /></VideoReceiver>")
        WithWindow(Sub(window)
                       Assert.Equal("Remote Monitoring", window.Text)
                       Assert.Equal({"Operate", "Settings"}, window.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                       Assert.False(String.IsNullOrEmpty(CStr(Registry.LocalMachine.OpenSubKey("VideoReceiver").GetValue("SnapshotPath"))))
                       Dim info As ChannelSourceInfo = CType(window.ChannelSourceInfos(0), ChannelSourceInfo)
                       Assert.Equal(1, window.ChannelSourceInfos.Count)
                       Assert.Equal({"Gate", "North", "210A,http://127.0.0.1:1,admin,secret,", "Front"}, {info.Name, info.Location, info.Params, info.Description})
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreatedChannelShowsFramesAndExitKeepsItForTheNextStart()
        WithWindow(Sub(window)
                       ' The dialog lists the provider's types in the same order.
                       Dim types As IEnumerable(Of String) = New OpenChannelDialog().cbDevType.Items.Cast(Of String)()
                       Assert.Equal(ChannelSourceProvider.GetSupportedSourceType(), types)
                       window.CreateChannel("210A", Address, PASSWORD, "Gate camera")
                       Assert.Equal("Gate camera", window.Text)
                       Assert.True(FramesOf(window, 3))
                   End Sub)
        ' The saved history must not hold the password in plain text, yet the next start reads it
        ' back inside Params, so it is stored in another form and turned back when read.
        Assert.DoesNotContain(PASSWORD, IO.File.ReadAllText(historyFile))
        WithWindow(Sub(window)
                       Dim info As ChannelSourceInfo = CType(window.ChannelSourceInfos(0), ChannelSourceInfo)
                       Assert.Equal("Gate camera", info.Name)
                       ' Params joins the type, address, account, password and the channel "1"
                       ' from the dialog, separated by commas.
                       Assert.Equal("210A," & Address & "," & ACCOUNT & "," & PASSWORD & ",1", info.Params)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ImageFileChannelSwitchesOffAndOnWhileFramesArrive()
        WithWindow(Sub(window)
                       window.CreateChannel("Image File", Address & "/test.jpg", PASSWORD, "Still")
                       Assert.True(FramesOf(window, 3))
                       Dim first As ChannelSource = window.Source

                       ' Cancelling the dialog keeps the running channel: the source is the same
                       ' object and frames keep coming.
                       window.CreateChannel("210A", Address, PASSWORD, "Not taken", False)
                       Assert.Same(first, window.Source)
                       Assert.True(FramesOf(window, 2), "Cancel does not resume the old channel")

                       ' mmiSwitch turns the source off to IdleStatus and cmmiSwitch turns it back
                       ' to ReadyStatus.
                       window.mmiSwitch.PerformClick()
                       Assert.Equal(ChannelSource.IdleStatus, window.Source.Status)
                       window.cmmiSwitch.PerformClick()
                       Assert.Equal(ChannelSource.ReadyStatus, window.Source.Status)
                       Assert.True(FramesOf(window, 2))
                   End Sub)
    End Sub

    <Fact>
    Public Sub HistoryOpensDeletesAndReportsNoRecord()
        ' Row 0 points at a port where no server listens, and row 1 points at the live server with
        ' full credentials.
        IO.File.WriteAllText(historyFile, "<VideoReceiver><channel name=""Gone"" params=""Image File,http://127.0.0.1:1/gone.jpg,,,"" />" &
                             "<channel name=""Still"" params=""Image File," & Address & "/still.jpg," & ACCOUNT & "," & PASSWORD & ","" /></VideoReceiver>")
        WithWindow(Sub(window)
                       ' Accepting row 1 opens it and gives the window its name.
                       window.UseHistory(1, Function(d) {d.miAccept})
                       Assert.Equal("Still", window.Text)
                       Assert.True(FramesOf(window, 2))

                       ' Deleting row 0 twice removes first Gone and then Still, which leaves the
                       ' history empty.
                       window.UseHistory(0, Function(d) {d.miDel, d.miCancel})
                       Assert.Equal({"Still"}, window.ChannelSourceInfos.Cast(Of ChannelSourceInfo).Select(Function(i) i.Name))
                       window.UseHistory(0, Function(d) {d.miDel, d.miCancel})
                       Assert.Equal(0, window.ChannelSourceInfos.Count)

                       ' With no records left, Open From History shows a box captioned Open
                       ' Channel; it is closed from a second thread because the click blocks until
                       ' the box closes.
                       Dim closer As New Thread(Sub() Answer(Of Form)(Sub(box) box.Close(), "Open Channel"))
                       closer.Start()
                       window.miOpenCh.PerformClick()
                       Assert.True(closer.Join(10000))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsMenusChangeTheDisplayAndTheRate()
        WithWindow(Sub(window)
                       window.CreateChannel("Image File", Address & "/test.jpg", PASSWORD, "Still")
                       Assert.True(FramesOf(window, 2))
                       Dim rate As Functions.IRatable = CType(window.Source, Functions.IRatable)
                       ' The rate starts at 1; mmi333 gives 3.0 to one decimal place and cmmi2000
                       ' gives 0.5.
                       Assert.Equal(1, rate.getRate())
                       window.mmi333.PerformClick()
                       Assert.Equal(3.0, rate.getRate(), 1)
                       window.cmmi2000.PerformClick()
                       Assert.Equal(0.5, rate.getRate())

                       window.mmiSshot5.PerformClick()
                       window.mmiCenter.PerformClick()
                       ' OnPopup is protected, so it is called through reflection to make the
                       ' Settings menu refresh its check marks, as opening the menu would; mmi2000
                       ' ends up checked after cmmi2000 was clicked.
                       GetType(MenuItem).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window.miSettings, {EventArgs.Empty})
                       Assert.True(window.mmiSshot5.Checked)
                       Assert.False(window.mmiSshot1.Checked)
                       Assert.True(window.mmiCenter.Checked)
                       Assert.True(window.mmi2000.Checked)
                       Assert.Equal(PictureBoxSizeMode.CenterImage, window.Viewer.SizeMode)

                       ' Low display quality shows the picture at 160 wide, and new frames must
                       ' still arrive afterwards.
                       window.mmiRslLQ.PerformClick()
                       Assert.Equal(160, window.Viewer.Image.Width)
                       Assert.True(FramesOf(window, 1), "No frames after Display Quality")
                       window.miDevDirect90.PerformClick()
                       ' SystemSettings only stores the orientation, so this reads back what the
                       ' menu set.
                       Assert.Equal(Microsoft.WindowsCE.Forms.ScreenOrientation.Angle90, Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation)
                       Assert.Equal(120, window.Viewer.Image.Height)
                       ' The orientation is shared static state that outlives the window, so it is
                       ' turned back to Angle0.
                       window.miDevDirect0.PerformClick()

                       ' Without a window manager the window is not maximized, so only the first
                       ' toggle can be seen here.
                       window.mmiFulScr.PerformClick()
                       ' Full screen removes the menu and the window's border.
                       Assert.Null(window.Menu)
                       Assert.Equal(FormBorderStyle.None, window.FormBorderStyle)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SnapshotSavesTheNextFramesIntoTheSnapshotFolder()
        WithWindow(Sub(window)
                       window.CreateChannel("Image File", Address & "/test.jpg", PASSWORD, "Still")
                       Assert.True(FramesOf(window, 1))
                       ' With mmiSshot2, one capture saves two IMG*.jpg files and then shows a
                       ' Capture Snapshot box, which is closed here.
                       window.mmiSshot2.PerformClick()
                       window.mmiSshot.PerformClick()
                       Assert.True(Answer(Of Form)(Sub(box) box.Close(), "Capture Snapshot"), "No Capture Complete!")
                       Assert.Equal(2, IO.Directory.GetFiles(snapshotFolder, "IMG*.jpg").Length)

                       window.mmiSshot1.PerformClick()
                       ' Enter starts a capture just as the menu item does; with mmiSshot1 it adds
                       ' one file.
                       window.PressKey(Keys.Enter)
                       Assert.True(Answer(Of Form)(Sub(box) box.Close(), "Capture Snapshot"))
                       Assert.Equal(3, IO.Directory.GetFiles(snapshotFolder, "IMG*.jpg").Length)

                       ' A save that fails ends the capture with a message; it is not tried again.
                       IO.Directory.Delete(snapshotFolder, True)
                       window.PressKey(Keys.Enter)
                       Assert.True(Answer(Of Form)(Sub(box) box.Close(), "Capture Snapshot"), "No message for a failed save")
                       IO.Directory.CreateDirectory(snapshotFolder)
                       Assert.True(FramesOf(window, 2))
                       Assert.Empty(IO.Directory.GetFiles(snapshotFolder))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ArrowKeysPanAndTiltTheCamera()
        WithWindow(Sub(window)
                       window.CreateChannel("NC800", Address, PASSWORD, "Yard")
                       Assert.True(FramesOf(window, 1))
                       ' Right pans by +1 and each Up tilts by +1; Left and Down then undo one
                       ' step each, leaving pan 0 and tilt 1.
                       window.PressKey(Keys.Right)
                       window.PressKey(Keys.Up)
                       window.PressKey(Keys.Up)
                       Assert.True(WaitFor(Function() camera.Pan = 1 AndAlso camera.Tilt = 2))
                       window.PressKey(Keys.Left)
                       window.PressKey(Keys.Down)
                       Assert.True(WaitFor(Function() camera.Pan = 0 AndAlso camera.Tilt = 1))
                   End Sub)
    End Sub

    <Fact>
    Public Sub RefusedAccountAsksForCredentials()
        WithWindow(Sub(window)
                       window.CreateChannel("210A", Address, "wrong", "Gate")
                       ' The dialog shows the channel's account; giving PASSWORD and pressing OK
                       ' lets the stream start.
                       Assert.True(Answer(Of AuthorizationDialog)(Sub(d)
                                                                      Assert.Equal(ACCOUNT, d.UserName)
                                                                      d.Password = PASSWORD
                                                                      d.btnOK.PerformClick()
                                                                  End Sub))
                       Assert.True(FramesOf(window, 2))

                       window.CreateChannel("210A", Address, "wrong", "Gate")
                       ' Cancel in the dialog leaves the source idle instead of retrying.
                       Assert.True(Answer(Of AuthorizationDialog)(Sub(d) d.Cancel.PerformClick()))
                       Assert.True(WaitFor(Function() window.Source.Status = ChannelSource.IdleStatus))
                   End Sub)
    End Sub

    <Fact>
    Public Sub LostCameraIsDisabledAfterTwentyOneLostFrames()
        Dim port As Integer = camera.Port
        camera.Stop()
        WithWindow(Sub(window)
                       window.CreateChannel("Image File", "http://127.0.0.1:" & port & "/test.jpg", PASSWORD, "Gone")
                       ' No dialog is answered here, so the source must reach IdleStatus by itself
                       ' once nothing answers.
                       Assert.True(WaitFor(Function() window.Source.Status = ChannelSource.IdleStatus))
                   End Sub)
    End Sub

    <Fact>
    Public Sub BadEntryReportsTheError()
        WithWindow(Sub(window)
                       ' The error box for a bad address is matched by an empty caption; the
                       ' closer starts before CreateChannel because the click blocks until the box
                       ' closes.
                       Dim closer As New Thread(Sub() Answer(Of Form)(Sub(box) box.Close(), ""))
                       closer.Start()
                       window.CreateChannel("210A", "no address", PASSWORD, "Broken")
                       Assert.True(closer.Join(20000))
                       ' Nothing is opened or saved for the bad entry.
                       Assert.Null(window.Source)
                       Assert.Equal(0, window.ChannelSourceInfos.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub EveryTenthLostConnectionAsksWhetherToAbort()
        Dim port As Integer = camera.Port
        camera.Stop()
        WithWindow(Sub(window)
                       window.CreateChannel("210A", "http://127.0.0.1:" & port, PASSWORD, "Gone")
                       ' Setting DialogResult closes the modal box, and Yes makes the window
                       ' abort, leaving the source idle.
                       Assert.True(Answer(Of Form)(Sub(box) box.DialogResult = DialogResult.Yes, "Destination Unreachable"))
                       Assert.True(WaitFor(Function() window.Source.Status = ChannelSource.IdleStatus))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SelectDirectoryDialogListsTheSnapshotSubfolders()
        RunOnWindowThread(Sub()
                              Using dialog As New SelectDirectoryDialog
                                  dialog.Show()
                                  Application.DoEvents()
                                  ' The dialog opens at SnapshotPath and lists ".." followed by
                                  ' the full paths of the subfolders.
                                  Assert.Equal(snapshotFolder, dialog.CurrentPath)
                                  Assert.Equal({"..", IO.Path.Combine(snapshotFolder, "Holiday")}, dialog.DirList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                                  ' A key other than Enter keeps the list and its selection; Enter on ".." goes up a level.
                                  Dim keyDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                  dialog.DirList.Items(1).Selected = True
                                  keyDown.Invoke(dialog.DirList, {New KeyEventArgs(Keys.Down)})
                                  ' DirectoryName gives the selected folder's name with a trailing
                                  ' backslash.
                                  Assert.Equal("Holiday\", dialog.DirectoryName)
                                  dialog.DirList.SelectedItems.Clear()
                                  dialog.DirList.Items(0).Selected = True
                                  keyDown.Invoke(dialog.DirList, {New KeyEventArgs(Keys.Enter)})
                                  ' Going up leaves CurrentPath at the parent with a trailing
                                  ' separator, and the list now includes the snapshot folder
                                  ' itself.
                                  Assert.Equal(IO.Path.GetDirectoryName(snapshotFolder) & IO.Path.DirectorySeparatorChar, dialog.CurrentPath)
                                  Assert.Contains(snapshotFolder, dialog.DirList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                              End Using
                          End Sub)
    End Sub
End Class
