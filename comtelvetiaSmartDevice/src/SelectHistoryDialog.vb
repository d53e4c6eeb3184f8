''' <summary>
''' Shows a list of ChannelSourceInfo entries, lets the user delete or edit them, and closes with OK
''' or Cancel. loadConfig must be called first: it keeps the caller's list in infos and fills
''' lvHistory from it. Delete removes entries from that shared list and reloads the view. Edit
''' changes the selected object in place.
''' </summary>
Public Class SelectHistoryDialog

    ''' <summary>
    ''' Holds the same list object the caller passed, so removals here are seen by the caller.
    ''' </summary>
    Private infos As IList

    Public Sub loadConfig(ByRef infos As IList)
        Me.infos = infos
        lvHistory.Items.Clear()
        Dim info As ChannelSourceInfo
        For Each info In infos
            lvHistory.Items.Add(info)
        Next
        If (lvHistory.Items.Count > 0) Then
            ' Preselecting the first entry makes SelectedItem non-Nothing whenever the list has
            ' entries.
            lvHistory.Items(0).Selected = True
        End If
    End Sub

    Public ReadOnly Property Histories() As IList
        Get
            ' Returns the ListView's items rather than infos.
            Return lvHistory.Items
        End Get
    End Property

    Public ReadOnly Property SelectedItem() As ChannelSourceInfo
        Get
            If (lvHistory.SelectedIndices.Count > 0) Then
                Return lvHistory.Items(lvHistory.SelectedIndices.Item(0))
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub miAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAccept.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub miCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub miDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDel.Click
        Dim info As ChannelSourceInfo
        ' The view is rebuilt only after this loop, so every selected index still points at its
        ' original item while entries are removed from infos.
        For Each index As Integer In lvHistory.SelectedIndices
            info = lvHistory.Items(index)
            If (info IsNot Nothing) Then
                infos.Remove(info)
            End If
        Next
        ' Rebuilds the view from the reduced list and selects the first remaining entry.
        loadConfig(infos)
    End Sub

    Private Sub miEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEdit.Click
        If (lvHistory.SelectedIndices.Count = 0) Then
            Return
        End If

        Dim smallDialog As New OpenChannelDialog()

        Dim info As ChannelSourceInfo = lvHistory.Items(lvHistory.SelectedIndices(0))
        smallDialog.SetDefaultInfo(info)

        If (smallDialog.ShowDialog() = DialogResult.OK) Then
            Dim channelInfo As ChannelSourceInfo = smallDialog.ChannelSourceInfo()
            ' Fields are copied into the existing object, so the same reference held in infos
            ' shows the edit. Cancel leaves it untouched.
            info.Name = channelInfo.Name
            info.Location = channelInfo.Location
            info.Params = channelInfo.Params
            info.Description = channelInfo.Description
        End If
        ' The dialog is disposed whether it was accepted or not.
        smallDialog.Dispose()

    End Sub
End Class
