<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthorizationDialog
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
        Me.tbAcc = New System.Windows.Forms.TextBox()
        Me.lbAcc = New System.Windows.Forms.Label()
        Me.tbPwd = New System.Windows.Forms.TextBox()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.lbMsg = New System.Windows.Forms.Label()
        Me.ipInput = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.mmMain = New System.Windows.Forms.MainMenu()
        Me.SuspendLayout()
        '
        'tbAcc
        '
        Me.tbAcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAcc.Location = New System.Drawing.Point(83, 62)
        Me.tbAcc.MaxLength = 20
        Me.tbAcc.Name = "tbAcc"
        Me.tbAcc.Size = New System.Drawing.Size(114, 21)
        Me.tbAcc.TabIndex = 0
        '
        'lbAcc
        '
        Me.lbAcc.Location = New System.Drawing.Point(5, 62)
        Me.lbAcc.Name = "lbAcc"
        Me.lbAcc.Size = New System.Drawing.Size(72, 20)
        Me.lbAcc.Text = "User Name"
        '
        'tbPwd
        '
        Me.tbPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPwd.Location = New System.Drawing.Point(83, 89)
        Me.tbPwd.MaxLength = 20
        Me.tbPwd.Name = "tbPwd"
        Me.tbPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPwd.Size = New System.Drawing.Size(114, 21)
        Me.tbPwd.TabIndex = 0
        '
        'lbPwd
        '
        Me.lbPwd.Location = New System.Drawing.Point(5, 87)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(72, 20)
        Me.lbPwd.Text = "Password"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(47, 116)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 20)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(125, 116)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(72, 20)
        Me.Cancel.TabIndex = 3
        Me.Cancel.Text = "Cancel"
        '
        'lbMsg
        '
        Me.lbMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbMsg.Location = New System.Drawing.Point(5, 10)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(192, 40)
        '
        'AuthorizationDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(200, 140)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbPwd)
        Me.Controls.Add(Me.tbAcc)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.lbAcc)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(10, 10)
        Me.Menu = Me.mmMain
        Me.MinimizeBox = False
        Me.Name = "AuthorizationDialog"
        Me.Text = "AuthorizationDialog"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbAcc As System.Windows.Forms.TextBox
    Friend WithEvents lbAcc As System.Windows.Forms.Label
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents lbMsg As System.Windows.Forms.Label
    Friend WithEvents ipInput As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mmMain As System.Windows.Forms.MainMenu
End Class
