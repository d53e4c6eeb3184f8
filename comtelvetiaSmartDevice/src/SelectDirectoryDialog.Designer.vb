<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectDirectoryDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectDirectoryDialog))
        Me.DirPath = New System.Windows.Forms.TextBox
        Me.DirList = New System.Windows.Forms.ListView
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'DirPath
        '
        Me.DirPath.Location = New System.Drawing.Point(3, 3)
        Me.DirPath.Name = "DirPath"
        Me.DirPath.Size = New System.Drawing.Size(156, 25)
        Me.DirPath.TabIndex = 0
        '
        'DirList
        '
        Me.DirList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DirList.Location = New System.Drawing.Point(3, 30)
        Me.DirList.Name = "DirList"
        Me.DirList.Size = New System.Drawing.Size(234, 261)
        Me.DirList.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(165, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 20)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'SelectDirectoryDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.DirList)
        Me.Controls.Add(Me.DirPath)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "SelectDirectoryDialog"
        Me.Text = "Select Directory"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DirPath As System.Windows.Forms.TextBox
    Friend WithEvents DirList As System.Windows.Forms.ListView
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
