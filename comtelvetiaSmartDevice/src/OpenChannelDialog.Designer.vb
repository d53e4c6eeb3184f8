<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpenChannelDialog
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpenChannelDialog))
        Me.miMenu = New System.Windows.Forms.MainMenu()
        Me.miOk = New System.Windows.Forms.MenuItem()
        Me.miCencel = New System.Windows.Forms.MenuItem()
        Me.InPnlDefault = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.pnlSltCh = New System.Windows.Forms.Panel()
        Me.tbCfgs = New System.Windows.Forms.TabControl()
        Me.tpChCfg = New System.Windows.Forms.TabPage()
        Me.tbNm = New System.Windows.Forms.TextBox()
        Me.tbPwd = New System.Windows.Forms.TextBox()
        Me.cbDevType = New System.Windows.Forms.ComboBox()
        Me.cbCh = New System.Windows.Forms.ComboBox()
        Me.cbAcc = New System.Windows.Forms.ComboBox()
        Me.cbURL = New System.Windows.Forms.ComboBox()
        Me.lbChNm = New System.Windows.Forms.Label()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbCh = New System.Windows.Forms.Label()
        Me.lbAcc = New System.Windows.Forms.Label()
        Me.lbIPAddr = New System.Windows.Forms.Label()
        Me.lbDevType = New System.Windows.Forms.Label()
        Me.tbDetail = New System.Windows.Forms.TabPage()
        Me.tbDsc = New System.Windows.Forms.TextBox()
        Me.tbLoc = New System.Windows.Forms.TextBox()
        Me.lbDsc = New System.Windows.Forms.Label()
        Me.lbLoc = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.pnlSltCh.SuspendLayout()
        Me.tbCfgs.SuspendLayout()
        Me.tpChCfg.SuspendLayout()
        Me.tbDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'miMenu
        '
        Me.miMenu.MenuItems.Add(Me.miOk)
        Me.miMenu.MenuItems.Add(Me.miCencel)
        '
        'miOk
        '
        Me.miOk.Text = "OK"
        '
        'miCencel
        '
        Me.miCencel.Text = "Cancel"
        '
        'pnlSltCh
        '
        Me.pnlSltCh.Controls.Add(Me.tbCfgs)
        Me.pnlSltCh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSltCh.Location = New System.Drawing.Point(0, 0)
        Me.pnlSltCh.Name = "pnlSltCh"
        Me.pnlSltCh.Size = New System.Drawing.Size(240, 268)
        '
        'tbCfgs
        '
        Me.tbCfgs.Controls.Add(Me.tpChCfg)
        Me.tbCfgs.Controls.Add(Me.tbDetail)
        Me.tbCfgs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCfgs.Location = New System.Drawing.Point(0, 0)
        Me.tbCfgs.Name = "tbCfgs"
        Me.tbCfgs.SelectedIndex = 0
        Me.tbCfgs.Size = New System.Drawing.Size(240, 268)
        Me.tbCfgs.TabIndex = 6
        '
        'tpChCfg
        '
        Me.tpChCfg.AutoScroll = True
        Me.tpChCfg.Controls.Add(Me.tbNm)
        Me.tpChCfg.Controls.Add(Me.tbPwd)
        Me.tpChCfg.Controls.Add(Me.cbDevType)
        Me.tpChCfg.Controls.Add(Me.cbCh)
        Me.tpChCfg.Controls.Add(Me.cbAcc)
        Me.tpChCfg.Controls.Add(Me.cbURL)
        Me.tpChCfg.Controls.Add(Me.lbChNm)
        Me.tpChCfg.Controls.Add(Me.lbPwd)
        Me.tpChCfg.Controls.Add(Me.lbCh)
        Me.tpChCfg.Controls.Add(Me.lbAcc)
        Me.tpChCfg.Controls.Add(Me.lbIPAddr)
        Me.tpChCfg.Controls.Add(Me.lbDevType)
        Me.tpChCfg.Location = New System.Drawing.Point(0, 0)
        Me.tpChCfg.Name = "tpChCfg"
        Me.tpChCfg.Size = New System.Drawing.Size(240, 241)
        Me.tpChCfg.Text = "Basic Info."
        '
        'tbNm
        '
        Me.tbNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbNm.Location = New System.Drawing.Point(69, 166)
        Me.tbNm.Name = "tbNm"
        Me.tbNm.Size = New System.Drawing.Size(164, 25)
        Me.tbNm.TabIndex = 5
        '
        'tbPwd
        '
        Me.tbPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPwd.Location = New System.Drawing.Point(69, 135)
        Me.tbPwd.Name = "tbPwd"
        Me.tbPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPwd.Size = New System.Drawing.Size(164, 25)
        Me.tbPwd.TabIndex = 4
        '
        'cbDevType
        '
        Me.cbDevType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDevType.Location = New System.Drawing.Point(69, 7)
        Me.cbDevType.Name = "cbDevType"
        Me.cbDevType.Size = New System.Drawing.Size(164, 26)
        Me.cbDevType.TabIndex = 0
        '
        'cbCh
        '
        Me.cbCh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cbCh.Items.Add("1")
        Me.cbCh.Items.Add("2")
        Me.cbCh.Items.Add("3")
        Me.cbCh.Items.Add("4")
        Me.cbCh.Items.Add("5")
        Me.cbCh.Items.Add("6")
        Me.cbCh.Items.Add("7")
        Me.cbCh.Items.Add("8")
        Me.cbCh.Location = New System.Drawing.Point(69, 71)
        Me.cbCh.Name = "cbCh"
        Me.cbCh.Size = New System.Drawing.Size(164, 26)
        Me.cbCh.TabIndex = 2
        '
        'cbAcc
        '
        Me.cbAcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cbAcc.Location = New System.Drawing.Point(69, 103)
        Me.cbAcc.Name = "cbAcc"
        Me.cbAcc.Size = New System.Drawing.Size(164, 26)
        Me.cbAcc.TabIndex = 3
        '
        'cbURL
        '
        Me.cbURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbURL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cbURL.Items.Add("http://")
        Me.cbURL.Items.Add("http://192.168.1.1:80/param@ch01.jpg")
        Me.cbURL.Location = New System.Drawing.Point(69, 39)
        Me.cbURL.Name = "cbURL"
        Me.cbURL.Size = New System.Drawing.Size(164, 26)
        Me.cbURL.TabIndex = 1
        '
        'lbChNm
        '
        Me.lbChNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbChNm.Location = New System.Drawing.Point(7, 166)
        Me.lbChNm.Name = "lbChNm"
        Me.lbChNm.Size = New System.Drawing.Size(63, 20)
        Me.lbChNm.Text = "Name"
        '
        'lbPwd
        '
        Me.lbPwd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbPwd.Location = New System.Drawing.Point(7, 135)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(63, 20)
        Me.lbPwd.Text = "Password"
        '
        'lbCh
        '
        Me.lbCh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCh.Location = New System.Drawing.Point(7, 73)
        Me.lbCh.Name = "lbCh"
        Me.lbCh.Size = New System.Drawing.Size(63, 20)
        Me.lbCh.Text = "Channel"
        '
        'lbAcc
        '
        Me.lbAcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbAcc.Location = New System.Drawing.Point(7, 104)
        Me.lbAcc.Name = "lbAcc"
        Me.lbAcc.Size = New System.Drawing.Size(63, 20)
        Me.lbAcc.Text = "Account"
        '
        'lbIPAddr
        '
        Me.lbIPAddr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbIPAddr.Location = New System.Drawing.Point(7, 40)
        Me.lbIPAddr.Name = "lbIPAddr"
        Me.lbIPAddr.Size = New System.Drawing.Size(63, 20)
        Me.lbIPAddr.Text = "Address"
        '
        'lbDevType
        '
        Me.lbDevType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDevType.Location = New System.Drawing.Point(7, 7)
        Me.lbDevType.Name = "lbDevType"
        Me.lbDevType.Size = New System.Drawing.Size(63, 20)
        Me.lbDevType.Text = "Type"
        '
        'tbDetail
        '
        Me.tbDetail.AutoScroll = True
        Me.tbDetail.Controls.Add(Me.tbDsc)
        Me.tbDetail.Controls.Add(Me.tbLoc)
        Me.tbDetail.Controls.Add(Me.lbDsc)
        Me.tbDetail.Controls.Add(Me.lbLoc)
        Me.tbDetail.Location = New System.Drawing.Point(0, 0)
        Me.tbDetail.Name = "tbDetail"
        Me.tbDetail.Size = New System.Drawing.Size(232, 239)
        Me.tbDetail.Text = "Details"
        '
        'tbDsc
        '
        Me.tbDsc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDsc.Location = New System.Drawing.Point(69, 38)
        Me.tbDsc.Multiline = True
        Me.tbDsc.Name = "tbDsc"
        Me.tbDsc.Size = New System.Drawing.Size(156, 198)
        Me.tbDsc.TabIndex = 1
        '
        'tbLoc
        '
        Me.tbLoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLoc.Location = New System.Drawing.Point(69, 7)
        Me.tbLoc.Name = "tbLoc"
        Me.tbLoc.Size = New System.Drawing.Size(156, 25)
        Me.tbLoc.TabIndex = 0
        '
        'lbDsc
        '
        Me.lbDsc.Location = New System.Drawing.Point(5, 35)
        Me.lbDsc.Name = "lbDsc"
        Me.lbDsc.Size = New System.Drawing.Size(63, 20)
        Me.lbDsc.Text = "Dsc."
        '
        'lbLoc
        '
        Me.lbLoc.Location = New System.Drawing.Point(5, 9)
        Me.lbLoc.Name = "lbLoc"
        Me.lbLoc.Size = New System.Drawing.Size(63, 20)
        Me.lbLoc.Text = "Location"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(100, 200)
        Me.ListView1.TabIndex = 0
        '
        'OpenChannelDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlSltCh)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.miMenu
        Me.Name = "OpenChannelDialog"
        Me.Text = "Channel Info."
        Me.pnlSltCh.ResumeLayout(False)
        Me.tbCfgs.ResumeLayout(False)
        Me.tpChCfg.ResumeLayout(False)
        Me.tbDetail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private miMenu As System.Windows.Forms.MainMenu
    Friend WithEvents miOk As System.Windows.Forms.MenuItem
    Friend WithEvents miCencel As System.Windows.Forms.MenuItem
    Friend WithEvents InPnlDefault As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlSltCh As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents tbCfgs As System.Windows.Forms.TabControl
    Friend WithEvents tpChCfg As System.Windows.Forms.TabPage
    Friend WithEvents tbNm As System.Windows.Forms.TextBox
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents cbDevType As System.Windows.Forms.ComboBox
    Friend WithEvents cbCh As System.Windows.Forms.ComboBox
    Friend WithEvents cbAcc As System.Windows.Forms.ComboBox
    Friend WithEvents cbURL As System.Windows.Forms.ComboBox
    Friend WithEvents lbChNm As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbCh As System.Windows.Forms.Label
    Friend WithEvents lbAcc As System.Windows.Forms.Label
    Friend WithEvents lbIPAddr As System.Windows.Forms.Label
    Friend WithEvents lbDevType As System.Windows.Forms.Label
    Friend WithEvents tbDetail As System.Windows.Forms.TabPage
    Friend WithEvents tbDsc As System.Windows.Forms.TextBox
    Friend WithEvents tbLoc As System.Windows.Forms.TextBox
    Friend WithEvents lbDsc As System.Windows.Forms.Label
    Friend WithEvents lbLoc As System.Windows.Forms.Label
End Class
