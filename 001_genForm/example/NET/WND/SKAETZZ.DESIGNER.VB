<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FR_SSSMAIN
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MN_MAIN = New System.Windows.Forms.MenuStrip()
        Me.MN_FILE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MN_HELP = New System.Windows.Forms.ToolStripMenuItem()
        Me.TOOLBAR = New System.Windows.Forms.ToolStrip()
        Me.TB_CLOSE = New System.Windows.Forms.ToolStripButton()
        Me.TB_SAVE = New System.Windows.Forms.ToolStripButton()
        Me.SYSDT = New System.Windows.Forms.Label()
        Me.TAB_MAIN = New System.Windows.Forms.TabControl()
        Me.TP_HEAD = New System.Windows.Forms.TabPage()
        Me.TP_BODY = New System.Windows.Forms.TabPage()
        Me.PNL_HEAD = New AppliTech.Controls.PanelSS()
        Me.HD_TOKCD = New AppliTech.Controls.PanelSS()
        Me.HD_TOKNM = New System.Windows.Forms.Label()
        Me.HD_MEMO = New System.Windows.Forms.TextBox()
        Me.BD_HINCD_0 = New System.Windows.Forms.TextBox()
        Me.BD_HINNM_0 = New System.Windows.Forms.Label()
        Me.BTN_SEARCH = New AppliTech.Controls.ButtonSS()
        Me.STATUSBAR = New System.Windows.Forms.Panel()
        Me.MN_MAIN.SuspendLayout()
        Me.TOOLBAR.SuspendLayout()
        Me.TAB_MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'MN_MAIN
        '
        Me.MN_MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_FILE, Me.MN_HELP})
        Me.MN_MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MN_MAIN.Name = "MN_MAIN"
        Me.MN_MAIN.Size = New System.Drawing.Size(600, 24)
        Me.MN_FILE.Name = "MN_FILE"
        Me.MN_FILE.Size = New System.Drawing.Size(37, 20)
        Me.MN_FILE.Text = "File"
        Me.MN_HELP.Name = "MN_HELP"
        Me.MN_HELP.Size = New System.Drawing.Size(44, 20)
        Me.MN_HELP.Text = "Help"
        '
        'TOOLBAR
        '
        Me.TOOLBAR.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TOOLBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TB_CLOSE, Me.TB_SAVE})
        Me.TOOLBAR.Location = New System.Drawing.Point(0, 24)
        Me.TOOLBAR.Name = "TOOLBAR"
        Me.TOOLBAR.Size = New System.Drawing.Size(600, 46)
        Me.TB_CLOSE.Name = "TB_CLOSE"
        Me.TB_CLOSE.Tag = "1"
        Me.TB_CLOSE.Text = "Close"
        Me.TB_SAVE.Name = "TB_SAVE"
        Me.TB_SAVE.Tag = "2"
        Me.TB_SAVE.Text = "Save"
        '
        'SYSDT
        '
        Me.SYSDT.Location = New System.Drawing.Point(480, 35)
        Me.SYSDT.Name = "SYSDT"
        Me.SYSDT.Size = New System.Drawing.Size(100, 20)
        Me.SYSDT.Text = "2026/12/15"
        '
        'TAB_MAIN
        '
        Me.TAB_MAIN.Controls.Add(Me.TP_HEAD)
        Me.TAB_MAIN.Controls.Add(Me.TP_BODY)
        Me.TAB_MAIN.Location = New System.Drawing.Point(10, 80)
        Me.TAB_MAIN.Name = "TAB_MAIN"
        Me.TAB_MAIN.Size = New System.Drawing.Size(580, 240)
        Me.TP_HEAD.Controls.Add(Me.PNL_HEAD)
        Me.TP_HEAD.Location = New System.Drawing.Point(4, 22)
        Me.TP_HEAD.Name = "TP_HEAD"
        Me.TP_HEAD.Size = New System.Drawing.Size(572, 214)
        Me.TP_HEAD.Text = "Header"
        Me.TP_BODY.Controls.Add(Me.BD_HINCD_0)
        Me.TP_BODY.Controls.Add(Me.BD_HINNM_0)
        Me.TP_BODY.Location = New System.Drawing.Point(4, 22)
        Me.TP_BODY.Name = "TP_BODY"
        Me.TP_BODY.Size = New System.Drawing.Size(572, 214)
        Me.TP_BODY.Text = "Details"
        '
        'PNL_HEAD
        '
        Me.PNL_HEAD.Controls.Add(Me.HD_TOKCD)
        Me.PNL_HEAD.Controls.Add(Me.HD_TOKNM)
        Me.PNL_HEAD.Controls.Add(Me.HD_MEMO)
        Me.PNL_HEAD.Location = New System.Drawing.Point(10, 10)
        Me.PNL_HEAD.Name = "PNL_HEAD"
        Me.PNL_HEAD.Size = New System.Drawing.Size(430, 160)
        Me.PNL_HEAD.Text = "Customer"
        Me.HD_TOKCD.BackColor = System.Drawing.SystemColors.Window
        Me.HD_TOKCD.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_TOKCD.Location = New System.Drawing.Point(15, 25)
        Me.HD_TOKCD.Name = "HD_TOKCD"
        Me.HD_TOKCD.Size = New System.Drawing.Size(73, 22)
        Me.HD_TOKCD.Text = "C0001"
        Me.HD_TOKNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HD_TOKNM.ForeColor = System.Drawing.Color.Navy
        Me.HD_TOKNM.Location = New System.Drawing.Point(100, 25)
        Me.HD_TOKNM.Name = "HD_TOKNM"
        Me.HD_TOKNM.Size = New System.Drawing.Size(200, 22)
        Me.HD_TOKNM.Text = "Customer Name"
        Me.HD_MEMO.BackColor = System.Drawing.Color.White
        Me.HD_MEMO.Location = New System.Drawing.Point(15, 60)
        Me.HD_MEMO.Name = "HD_MEMO"
        Me.HD_MEMO.Size = New System.Drawing.Size(200, 22)
        Me.HD_MEMO.Text = "Saved hidden"
        Me.HD_MEMO.Visible = False
        '
        'BD_HINCD_0
        '
        Me.BD_HINCD_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BD_HINCD_0.Location = New System.Drawing.Point(15, 20)
        Me.BD_HINCD_0.Name = "BD_HINCD_0"
        Me.BD_HINCD_0.Size = New System.Drawing.Size(100, 22)
        Me.BD_HINCD_0.Text = "H001"
        Me.BD_HINNM_0.Location = New System.Drawing.Point(130, 20)
        Me.BD_HINNM_0.Name = "BD_HINNM_0"
        Me.BD_HINNM_0.Size = New System.Drawing.Size(190, 22)
        Me.BD_HINNM_0.Text = "Item Name"
        '
        'BTN_SEARCH
        '
        Me.BTN_SEARCH.Location = New System.Drawing.Point(20, 325)
        Me.BTN_SEARCH.Name = "BTN_SEARCH"
        Me.BTN_SEARCH.Size = New System.Drawing.Size(100, 30)
        Me.BTN_SEARCH.Text = "Search"
        '
        'STATUSBAR
        '
        Me.STATUSBAR.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.STATUSBAR.Location = New System.Drawing.Point(0, 364)
        Me.STATUSBAR.Name = "STATUSBAR"
        Me.STATUSBAR.Size = New System.Drawing.Size(600, 34)
        '
        'FR_SSSMAIN
        '
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.STATUSBAR)
        Me.Controls.Add(Me.BTN_SEARCH)
        Me.Controls.Add(Me.TAB_MAIN)
        Me.Controls.Add(Me.SYSDT)
        Me.Controls.Add(Me.TOOLBAR)
        Me.Controls.Add(Me.MN_MAIN)
        Me.Name = "FR_SSSMAIN"
        Me.Text = "Estimate entry"
        Me.ResumeLayout(False)
    End Sub
End Class
