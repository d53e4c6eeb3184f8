<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectHistoryDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectHistoryDialog))
        Me.mmDefault = New System.Windows.Forms.MainMenu
        Me.miAccept = New System.Windows.Forms.MenuItem
        Me.miCancel = New System.Windows.Forms.MenuItem
        Me.lvHistory = New System.Windows.Forms.ListView
        Me.chName = New System.Windows.Forms.ColumnHeader
        Me.chLocation = New System.Windows.Forms.ColumnHeader
        Me.chType = New System.Windows.Forms.ColumnHeader
        Me.chParam = New System.Windows.Forms.ColumnHeader
        Me.chDescription = New System.Windows.Forms.ColumnHeader
        Me.cmDefault = New System.Windows.Forms.ContextMenu
        Me.miDel = New System.Windows.Forms.MenuItem
        Me.miEdit = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mmDefault
        '
        Me.mmDefault.MenuItems.Add(Me.miAccept)
        Me.mmDefault.MenuItems.Add(Me.miCancel)
        '
        'miAccept
        '
        Me.miAccept.Text = "Ok"
        '
        'miCancel
        '
        Me.miCancel.Text = "Cancel"
        '
        'lvHistory
        '
        Me.lvHistory.Columns.Add(Me.chName)
        Me.lvHistory.Columns.Add(Me.chLocation)
        Me.lvHistory.Columns.Add(Me.chType)
        Me.lvHistory.Columns.Add(Me.chParam)
        Me.lvHistory.Columns.Add(Me.chDescription)
        Me.lvHistory.ContextMenu = Me.cmDefault
        Me.lvHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvHistory.FullRowSelect = True
        Me.lvHistory.Location = New System.Drawing.Point(0, 0)
        Me.lvHistory.Name = "lvHistory"
        Me.lvHistory.Size = New System.Drawing.Size(240, 268)
        Me.lvHistory.TabIndex = 0
        Me.lvHistory.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 80
        '
        'chLocation
        '
        Me.chLocation.Text = "Location"
        Me.chLocation.Width = 60
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 60
        '
        'chParam
        '
        Me.chParam.Text = "Configuration"
        Me.chParam.Width = 50
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 100
        '
        'cmDefault
        '
        Me.cmDefault.MenuItems.Add(Me.miDel)
        Me.cmDefault.MenuItems.Add(Me.miEdit)
        '
        'miDel
        '
        Me.miDel.Text = "Delete"
        '
        'miEdit
        '
        Me.miEdit.Text = "Modify"
        '
        'SelectHistoryDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lvHistory)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mmDefault
        Me.MinimizeBox = False
        Me.Name = "SelectHistoryDialog"
        Me.Text = "History"
        Me.ResumeLayout(False)

    End Sub
    Private mmDefault As System.Windows.Forms.MainMenu
    Friend WithEvents lvHistory As System.Windows.Forms.ListView
    Friend WithEvents miAccept As System.Windows.Forms.MenuItem
    Friend WithEvents miCancel As System.Windows.Forms.MenuItem
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents chParam As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmDefault As System.Windows.Forms.ContextMenu
    Friend WithEvents miDel As System.Windows.Forms.MenuItem
    Friend WithEvents miEdit As System.Windows.Forms.MenuItem
    Friend WithEvents chLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader

End Class
