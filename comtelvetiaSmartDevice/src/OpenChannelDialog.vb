' A Windows Forms dialog that collects a channel source: device type, URL or host, account,
' password and channel, plus name, location and description. The constructor fills the type list
' from ChannelSourceProvider and selects the first type. Callers can preload suggestions with
' SetHistory and field values with SetDefaultInfo. After OK they read SelectedHelper,
' ChannelSourceInfo or DeviceType. The params property packs five fields into one comma-joined
' string, and SetDefaultInfo splits that string back by position.
Imports com.telvetia.VideoCapture
Imports System.Windows.Forms

Public Class OpenChannelDialog
    ''' <summary>
    ''' History list passed to SetHistory; initRefList casts each entry to ChannelSourceInfo.
    ''' </summary>
    Protected infos As System.Collections.IList

    Public Sub New()
        Me.InitializeComponent()

        Dim types() As String = ChannelSourceProvider.GetSupportedSourceType()
        For Each devType As String In types
            Me.cbDevType.Items.Add(devType)
        Next

        ' With no supported types nothing is selected, so later reads of SelectedItem get Nothing.
        If cbDevType.Items.Count >= 1 Then
            cbDevType.SelectedIndex = 0
        End If
    End Sub

    Public ReadOnly Property SelectedHelper() As ConfigureHelper
        Get
            ' The provider picks the helper from the selected type text. cbURL.Text is then read
            ' as a host, URL, device id or file path depending on the helper's type. A helper
            ' matching none of the branches is returned unconfigured.
            Dim helper As ConfigureHelper = ConfigureHelperProvider.GetChannelConfigureHelper(CStr(cbDevType.SelectedItem))

            If TypeOf helper Is NetworkDeviceConfigureHelper Then
                Dim netHelper As NetworkDeviceConfigureHelper = CType(helper, NetworkDeviceConfigureHelper)
                netHelper.SetValue("Host", cbURL.Text)
                netHelper.Account = cbAcc.Text
                netHelper.Password = tbPwd.Text
                If netHelper.HasMultiChannel Then
                    netHelper.Channel = cbCh.Text
                End If
            ElseIf TypeOf helper Is NetworkFileConfigureHelper Then
                Dim netHelper As NetworkFileConfigureHelper = CType(helper, NetworkFileConfigureHelper)
                netHelper.SetValue("URL", cbURL.Text)
                netHelper.Account = cbAcc.Text
                netHelper.Password = tbPwd.Text
            ElseIf TypeOf helper Is com.telvetia.VideoCapture.LocalDeviceConfigureHelper Then
                Dim localHelper As com.telvetia.VideoCapture.LocalDeviceConfigureHelper = CType(helper, com.telvetia.VideoCapture.LocalDeviceConfigureHelper)
                localHelper.DeviceId = cbURL.Text
                If localHelper.HasMultiChannel Then
                    localHelper.Channel = cbCh.Text
                End If
            ElseIf TypeOf helper Is com.telvetia.VideoCapture.LocalFileConfigureHelper Then
                Dim localHelper As com.telvetia.VideoCapture.LocalFileConfigureHelper = CType(helper, com.telvetia.VideoCapture.LocalFileConfigureHelper)
                localHelper.FilePath = cbURL.Text
            End If

            Return helper
        End Get
    End Property

    Public ReadOnly Property params() As String
        Get
            ' The field order is type, URL, account, password, channel, and SetDefaultInfo depends
            ' on it. A comma inside any field shifts every later field when the string is split
            ' again.
            Return CType(Me.cbDevType.SelectedItem, String) + "," + _
            Me.cbURL.Text + "," + _
            Me.cbAcc.Text + "," + _
            Me.tbPwd.Text + "," + _
            Me.cbCh.Text
        End Get
    End Property

    Public ReadOnly Property ChannelSourceInfo() As ChannelSourceInfo
        Get
            Return New ChannelSourceInfo(New String() {tbNm.Text, tbLoc.Text, Params, tbDsc.Text})
        End Get
    End Property

    Public ReadOnly Property DeviceType() As String
        Get
            Return CStr(cbDevType.SelectedItem)
        End Get
    End Property

    Public Sub SetHistory(ByVal infos As System.Collections.IList)
        Me.infos = infos

        initRefList()
    End Sub

    Public Sub SetDefaultInfo(ByVal info As ChannelSourceInfo)
        ' ReDim Preserve forces exactly five entries. For example, "Snapshot,cam" becomes
        ' {"Snapshot","cam",Nothing,Nothing,Nothing}, so s(2) to s(4) can be indexed, and any
        ' parts past the fifth are dropped.
        Dim s() As String = info.Params.Split(","c)

        'Dirty code
        ReDim Preserve s(4)

        Me.cbDevType.SelectedItem = s(0)
        Me.cbURL.Text = s(1)
        Me.cbAcc.Text = s(2)

        Me.tbPwd.Text = s(3)
        Me.cbCh.Text = s(4)

        Me.tbNm.Text = info.Name
        Me.tbDsc.Text = info.Description
        Me.tbLoc.Text = info.Location
    End Sub

    Protected Sub initRefList()
        ' Clearing first keeps repeated calls from stacking duplicate suggestions.
        cbURL.Items.Clear()
        cbAcc.Items.Clear()

        If infos IsNot Nothing AndAlso infos.Count > 0 Then
            For Each info As ChannelSourceInfo In infos
                Dim params() As String = info.Params.Split(","c)
                Select Case CStr(Me.cbDevType.SelectedItem)
                    Case "Snapshot", "M-JPEG Static Prefix", "M-JPEG SQ Module", "Snapshot QNAP", "M6810", "M6820"
                        If params.Length > 0 AndAlso params(0) <> String.Empty Then
                            cbURL.Items.Add(params(0))
                        End If

                        If params.Length > 1 AndAlso params(1) <> String.Empty Then
                            cbAcc.Items.Add(params(1))
                        End If

                    Case "iCATcher", "StreamServer 1.x", "EZVision"

                        If params.Length > 2 AndAlso params(0) <> String.Empty Then
                            cbURL.Items.Add("http://" + params(0) + ":" + params(1))
                        End If

                        If params.Length > 5 AndAlso params(4) <> String.Empty Then
                            cbAcc.Items.Add(params(4))
                        End If

                    Case "QNAP Vio-Card 300", "QNAP VioGate 100"
                        If params.Length > 2 AndAlso params(0) <> String.Empty Then
                            cbURL.Items.Add("http://" + params(0) + ":" + params(1))
                        End If

                        If params.Length > 4 AndAlso params(3) <> String.Empty Then
                            cbAcc.Items.Add(params(3))
                        End If

                    Case Else
                        ' For unlisted types, each entry overwrites the URL text, so the last
                        ' history entry wins.
                        cbURL.Text = info.Params

                End Select

            Next
        End If

    End Sub

#Region "Menu & Form"

    Private Sub miOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miOk.Click
        ' Setting DialogResult closes a dialog shown with ShowDialog and hands OK back to the
        ' caller.
        Me.DialogResult = DialogResult.OK
    End Sub


    Private Sub miCencel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCencel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

End Class
