' Lets the user browse folders, starting from a path kept in the registry value
' VideoReceiver\SnapshotPath. On first use that value is seeded with the folder of the running
' program. Load reads the path into cPath and calls notify, which fills the list with ".." and the
' subfolders of cPath. Pressing Enter changes cPath and refills the list. DirectoryName and
' FullDirectoryName build the chosen folder from the current selection.
Imports Microsoft.Win32

Public Class SelectDirectoryDialog

    Private cPath As String

    Public ReadOnly Property CurrentPath() As String
        Get
            Return cPath
        End Get
    End Property

    Public ReadOnly Property DirectoryName() As String
        Get
            If (DirList.SelectedIndices.Count > 0) Then
                Dim i As Integer = DirList.SelectedIndices(0)
                If (DirList.Items(i).Text <> "..") Then
                    ' Items hold full paths from GetDirectories, so GetFileName keeps only the
                    ' last segment. For example, "\Storage\Pics" gives "Pics\".
                    Return IO.Path.GetFileName(DirList.Items(i).Text) + "\"
                End If
            End If
            ' Reached when nothing is selected or ".." is selected, so FullDirectoryName then
            ' gives cPath followed by "\".
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property FullDirectoryName() As String
        Get
            Return cPath + "\" + DirectoryName
        End Get
    End Property

    Private Sub notify()
        DirList.Items.Clear()
        ' ".." is always added first, so it sits at index 0 above the subfolders.
        DirList.Items.Add(New ListViewItem(".."))
        For Each strDir As String In IO.Directory.GetDirectories(cPath)
            DirList.Items.Add(New ListViewItem(strDir))
        Next
    End Sub

    Private Sub DirList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DirList.KeyDown
        ' Only Enter moves: up a level on ".." (the root stays the root), else into the selected
        ' folder. Other keys leave the list as it is, so the selection can move.
        If (e.KeyCode = Keys.Enter AndAlso DirList.SelectedIndices.Count > 0 AndAlso DirList.SelectedItems(0).Text = "..") Then
            ' Trailing separators are trimmed before splitting, so "\Storage\Pics\" becomes {"",
            ' "Storage", "Pics"}. The loop then joins entries 0 to 1 into "\Storage\". For "\",
            ' Math.Max turns the upper bound -1 into 0, giving "\" again.
            Dim tmpStr() As String = cPath.TrimEnd("\"c, "/"c).Split("\"c, "/"c)
            cPath = String.Empty
            For i As Integer = 0 To Math.Max(tmpStr.Length - 2, 0)
                cPath += tmpStr(i) + IO.Path.DirectorySeparatorChar
            Next
            notify()
        Else
            If (e.KeyCode = Keys.Enter) Then
                ' ".." was handled by the first branch, so this appends a real folder name from
                ' DirectoryName.
                cPath = cPath + "\" + DirectoryName + "\"
                notify()
            End If
        End If
    End Sub

    Private Sub SelectDirectoryDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("VideoReceiver", True)
        If key Is Nothing Then 'Key doesn't exist; create it.
            key = Registry.LocalMachine.CreateSubKey("VideoReceiver")
            ' Stores the folder of the first module of the running assembly as the starting path.
            key.SetValue("SnapshotPath", System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0).FullyQualifiedName), RegistryValueKind.String)
        End If
        ' Read after the optional create, so cPath comes from the registry either way.
        cPath = CStr(key.GetValue("SnapshotPath"))
        key.Close()
        notify()
    End Sub
End Class
