<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class details
    Inherits System.Windows.Forms.Form

    'Form 는 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.HD_NAME = New System.Windows.Forms.TextBox()
        Me.HD_TEXT = New System.Windows.Forms.TextBox()
        Me.HD_VISIBLE = New System.Windows.Forms.Label()
        Me.HD_MULTILINE = New System.Windows.Forms.Label()
        Me.HD_FONT = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.HD_WIDTH = New System.Windows.Forms.TextBox()
        Me.HD_HEIGHT = New System.Windows.Forms.TextBox()
        Me.HD_X = New System.Windows.Forms.TextBox()
        Me.HD_Y = New System.Windows.Forms.TextBox()
        Me.HD_FORECOLOR = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.HD_BACKCOLOR = New System.Windows.Forms.Label()
        Me.lblEXAMPLE = New System.Windows.Forms.Label()
        Me.lblCOLOR = New System.Windows.Forms.TextBox()
        Me.lblBACKCOLR = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.HD_ED = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.HD_BD = New System.Windows.Forms.Label()
        Me.HD_MAXED = New System.Windows.Forms.Label()
        Me.HD_ALIGN = New System.Windows.Forms.Label()
        Me.HD_MAXBD = New System.Windows.Forms.Label()
        Me.HD_NEXT = New System.Windows.Forms.Label()
        Me.HD_KETASU = New System.Windows.Forms.Label()
        Me.HD_ZOKUSEI = New System.Windows.Forms.Label()
        Me.HD_FORMAT = New System.Windows.Forms.Label()
        Me.HD_TYPE = New System.Windows.Forms.Label()
        Me.HD_INOUTMODE = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.HD_FWIDTH = New System.Windows.Forms.TextBox()
        Me.HD_FHEIGHT = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.HD_ITEMNAME = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TAB_COMMON = New System.Windows.Forms.TabPage()
        Me.HD_SCALE = New System.Windows.Forms.TextBox()
        Me.TAB_DBD = New System.Windows.Forms.TabPage()
        Me.HD_DBBYTE = New System.Windows.Forms.TextBox()
        Me.HD_DBKIND = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.HD_DBNOTE = New System.Windows.Forms.TextBox()
        Me.HD_DBREF = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.HD_DBFORMAT = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.HD_DBTYPE = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.HD_DBKATA = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.HD_DBID = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.HD_DBNAME = New System.Windows.Forms.TextBox()
        Me.TAB_IRT = New System.Windows.Forms.TabPage()
        Me.GRID_IRT = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TAB_COMMON.SuspendLayout()
        Me.TAB_DBD.SuspendLayout()
        Me.TAB_IRT.SuspendLayout()
        CType(Me.GRID_IRT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Text"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 236)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Size"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 262)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Location"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(522, 575)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Visible"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(522, 595)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Multiline"
        Me.Label6.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Font"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 183)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "ForeColor"
        '
        'HD_NAME
        '
        Me.HD_NAME.Location = New System.Drawing.Point(66, 6)
        Me.HD_NAME.Name = "HD_NAME"
        Me.HD_NAME.ReadOnly = True
        Me.HD_NAME.Size = New System.Drawing.Size(123, 20)
        Me.HD_NAME.TabIndex = 1
        '
        'HD_TEXT
        '
        Me.HD_TEXT.Location = New System.Drawing.Point(66, 61)
        Me.HD_TEXT.Multiline = True
        Me.HD_TEXT.Name = "HD_TEXT"
        Me.HD_TEXT.ReadOnly = True
        Me.HD_TEXT.Size = New System.Drawing.Size(219, 84)
        Me.HD_TEXT.TabIndex = 1
        Me.HD_TEXT.Text = "XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1XXXXXXXXX1"
        '
        'HD_VISIBLE
        '
        Me.HD_VISIBLE.AutoSize = True
        Me.HD_VISIBLE.Location = New System.Drawing.Point(585, 575)
        Me.HD_VISIBLE.Name = "HD_VISIBLE"
        Me.HD_VISIBLE.Size = New System.Drawing.Size(37, 13)
        Me.HD_VISIBLE.TabIndex = 0
        Me.HD_VISIBLE.Text = "Visible"
        Me.HD_VISIBLE.Visible = False
        '
        'HD_MULTILINE
        '
        Me.HD_MULTILINE.AutoSize = True
        Me.HD_MULTILINE.Location = New System.Drawing.Point(585, 595)
        Me.HD_MULTILINE.Name = "HD_MULTILINE"
        Me.HD_MULTILINE.Size = New System.Drawing.Size(45, 13)
        Me.HD_MULTILINE.TabIndex = 0
        Me.HD_MULTILINE.Text = "Multiline"
        Me.HD_MULTILINE.Visible = False
        '
        'HD_FONT
        '
        Me.HD_FONT.Location = New System.Drawing.Point(66, 153)
        Me.HD_FONT.Name = "HD_FONT"
        Me.HD_FONT.ReadOnly = True
        Me.HD_FONT.Size = New System.Drawing.Size(219, 20)
        Me.HD_FONT.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(75, 262)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "X:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(211, 262)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Y:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(54, 236)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Width:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(185, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Height:"
        '
        'HD_WIDTH
        '
        Me.HD_WIDTH.Location = New System.Drawing.Point(99, 233)
        Me.HD_WIDTH.Name = "HD_WIDTH"
        Me.HD_WIDTH.ReadOnly = True
        Me.HD_WIDTH.Size = New System.Drawing.Size(31, 20)
        Me.HD_WIDTH.TabIndex = 1
        Me.HD_WIDTH.Text = "123"
        '
        'HD_HEIGHT
        '
        Me.HD_HEIGHT.Location = New System.Drawing.Point(233, 233)
        Me.HD_HEIGHT.Name = "HD_HEIGHT"
        Me.HD_HEIGHT.ReadOnly = True
        Me.HD_HEIGHT.Size = New System.Drawing.Size(33, 20)
        Me.HD_HEIGHT.TabIndex = 1
        '
        'HD_X
        '
        Me.HD_X.Location = New System.Drawing.Point(99, 259)
        Me.HD_X.Name = "HD_X"
        Me.HD_X.ReadOnly = True
        Me.HD_X.Size = New System.Drawing.Size(33, 20)
        Me.HD_X.TabIndex = 1
        '
        'HD_Y
        '
        Me.HD_Y.Location = New System.Drawing.Point(233, 259)
        Me.HD_Y.Name = "HD_Y"
        Me.HD_Y.ReadOnly = True
        Me.HD_Y.Size = New System.Drawing.Size(33, 20)
        Me.HD_Y.TabIndex = 1
        '
        'HD_FORECOLOR
        '
        Me.HD_FORECOLOR.AutoSize = True
        Me.HD_FORECOLOR.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.HD_FORECOLOR.Location = New System.Drawing.Point(69, 183)
        Me.HD_FORECOLOR.Name = "HD_FORECOLOR"
        Me.HD_FORECOLOR.Size = New System.Drawing.Size(53, 13)
        Me.HD_FORECOLOR.TabIndex = 0
        Me.HD_FORECOLOR.Text = "Item color"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "BackColor"
        '
        'HD_BACKCOLOR
        '
        Me.HD_BACKCOLOR.AutoSize = True
        Me.HD_BACKCOLOR.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.HD_BACKCOLOR.Location = New System.Drawing.Point(69, 208)
        Me.HD_BACKCOLOR.Name = "HD_BACKCOLOR"
        Me.HD_BACKCOLOR.Size = New System.Drawing.Size(53, 13)
        Me.HD_BACKCOLOR.TabIndex = 0
        Me.HD_BACKCOLOR.Text = "Item color"
        '
        'lblEXAMPLE
        '
        Me.lblEXAMPLE.AutoSize = True
        Me.lblEXAMPLE.Location = New System.Drawing.Point(678, 595)
        Me.lblEXAMPLE.Name = "lblEXAMPLE"
        Me.lblEXAMPLE.Size = New System.Drawing.Size(47, 13)
        Me.lblEXAMPLE.TabIndex = 0
        Me.lblEXAMPLE.Text = "Example"
        Me.lblEXAMPLE.Visible = False
        '
        'lblCOLOR
        '
        Me.lblCOLOR.Location = New System.Drawing.Point(127, 181)
        Me.lblCOLOR.Name = "lblCOLOR"
        Me.lblCOLOR.ReadOnly = True
        Me.lblCOLOR.Size = New System.Drawing.Size(123, 20)
        Me.lblCOLOR.TabIndex = 1
        '
        'lblBACKCOLR
        '
        Me.lblBACKCOLR.Location = New System.Drawing.Point(127, 207)
        Me.lblBACKCOLR.Name = "lblBACKCOLR"
        Me.lblBACKCOLR.ReadOnly = True
        Me.lblBACKCOLR.Size = New System.Drawing.Size(123, 20)
        Me.lblBACKCOLR.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.HD_ED)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.HD_BD)
        Me.GroupBox1.Controls.Add(Me.HD_MAXED)
        Me.GroupBox1.Controls.Add(Me.HD_ALIGN)
        Me.GroupBox1.Controls.Add(Me.HD_MAXBD)
        Me.GroupBox1.Controls.Add(Me.HD_NEXT)
        Me.GroupBox1.Controls.Add(Me.HD_KETASU)
        Me.GroupBox1.Controls.Add(Me.HD_ZOKUSEI)
        Me.GroupBox1.Controls.Add(Me.HD_FORMAT)
        Me.GroupBox1.Controls.Add(Me.HD_TYPE)
        Me.GroupBox1.Controls.Add(Me.HD_INOUTMODE)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 332)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 179)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SMR"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(169, 153)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(41, 12)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "(拡張)" & Global.Microsoft.VisualBasic.ChrW(9)
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(50, 153)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(41, 12)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "(拡張)" & Global.Microsoft.VisualBasic.ChrW(9)
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(153, 131)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(57, 12)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "表示行数" & Global.Microsoft.VisualBasic.ChrW(9)
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(21, 131)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 12)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "明細総行数" & Global.Microsoft.VisualBasic.ChrW(9)
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(21, 93)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 12)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "ﾌｫｰﾏｯﾄ"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(37, 72)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(36, 12)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Align"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(159, 29)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 12)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "桁数"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(159, 72)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(33, 12)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Next"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(159, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 12)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "属性"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(54, 50)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 12)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "型"
        '
        'HD_ED
        '
        Me.HD_ED.AutoSize = True
        Me.HD_ED.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_ED.ForeColor = System.Drawing.Color.MediumBlue
        Me.HD_ED.Location = New System.Drawing.Point(211, 153)
        Me.HD_ED.Name = "HD_ED"
        Me.HD_ED.Size = New System.Drawing.Size(32, 12)
        Me.HD_ED.TabIndex = 0
        Me.HD_ED.Text = "Text"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(28, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "入出力"
        '
        'HD_BD
        '
        Me.HD_BD.AutoSize = True
        Me.HD_BD.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_BD.ForeColor = System.Drawing.Color.MediumBlue
        Me.HD_BD.Location = New System.Drawing.Point(211, 131)
        Me.HD_BD.Name = "HD_BD"
        Me.HD_BD.Size = New System.Drawing.Size(32, 12)
        Me.HD_BD.TabIndex = 0
        Me.HD_BD.Text = "Text"
        '
        'HD_MAXED
        '
        Me.HD_MAXED.AutoSize = True
        Me.HD_MAXED.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_MAXED.ForeColor = System.Drawing.Color.MediumBlue
        Me.HD_MAXED.Location = New System.Drawing.Point(94, 153)
        Me.HD_MAXED.Name = "HD_MAXED"
        Me.HD_MAXED.Size = New System.Drawing.Size(32, 12)
        Me.HD_MAXED.TabIndex = 0
        Me.HD_MAXED.Text = "Text"
        '
        'HD_ALIGN
        '
        Me.HD_ALIGN.AutoSize = True
        Me.HD_ALIGN.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_ALIGN.ForeColor = System.Drawing.Color.Teal
        Me.HD_ALIGN.Location = New System.Drawing.Point(76, 72)
        Me.HD_ALIGN.Name = "HD_ALIGN"
        Me.HD_ALIGN.Size = New System.Drawing.Size(32, 12)
        Me.HD_ALIGN.TabIndex = 0
        Me.HD_ALIGN.Text = "Text"
        '
        'HD_MAXBD
        '
        Me.HD_MAXBD.AutoSize = True
        Me.HD_MAXBD.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_MAXBD.ForeColor = System.Drawing.Color.MediumBlue
        Me.HD_MAXBD.Location = New System.Drawing.Point(94, 131)
        Me.HD_MAXBD.Name = "HD_MAXBD"
        Me.HD_MAXBD.Size = New System.Drawing.Size(32, 12)
        Me.HD_MAXBD.TabIndex = 0
        Me.HD_MAXBD.Text = "Text"
        '
        'HD_NEXT
        '
        Me.HD_NEXT.AutoSize = True
        Me.HD_NEXT.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_NEXT.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.HD_NEXT.Location = New System.Drawing.Point(193, 72)
        Me.HD_NEXT.Name = "HD_NEXT"
        Me.HD_NEXT.Size = New System.Drawing.Size(32, 12)
        Me.HD_NEXT.TabIndex = 0
        Me.HD_NEXT.Text = "Text"
        '
        'HD_KETASU
        '
        Me.HD_KETASU.AutoSize = True
        Me.HD_KETASU.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_KETASU.ForeColor = System.Drawing.Color.MediumBlue
        Me.HD_KETASU.Location = New System.Drawing.Point(193, 29)
        Me.HD_KETASU.Name = "HD_KETASU"
        Me.HD_KETASU.Size = New System.Drawing.Size(32, 12)
        Me.HD_KETASU.TabIndex = 0
        Me.HD_KETASU.Text = "Text"
        '
        'HD_ZOKUSEI
        '
        Me.HD_ZOKUSEI.AutoSize = True
        Me.HD_ZOKUSEI.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_ZOKUSEI.ForeColor = System.Drawing.Color.ForestGreen
        Me.HD_ZOKUSEI.Location = New System.Drawing.Point(193, 50)
        Me.HD_ZOKUSEI.Name = "HD_ZOKUSEI"
        Me.HD_ZOKUSEI.Size = New System.Drawing.Size(32, 12)
        Me.HD_ZOKUSEI.TabIndex = 0
        Me.HD_ZOKUSEI.Text = "Text"
        '
        'HD_FORMAT
        '
        Me.HD_FORMAT.AutoSize = True
        Me.HD_FORMAT.Font = New System.Drawing.Font("MS PGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_FORMAT.ForeColor = System.Drawing.Color.Red
        Me.HD_FORMAT.Location = New System.Drawing.Point(76, 93)
        Me.HD_FORMAT.Name = "HD_FORMAT"
        Me.HD_FORMAT.Size = New System.Drawing.Size(32, 12)
        Me.HD_FORMAT.TabIndex = 0
        Me.HD_FORMAT.Text = "Text"
        '
        'HD_TYPE
        '
        Me.HD_TYPE.AutoSize = True
        Me.HD_TYPE.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_TYPE.ForeColor = System.Drawing.Color.DeepPink
        Me.HD_TYPE.Location = New System.Drawing.Point(76, 50)
        Me.HD_TYPE.Name = "HD_TYPE"
        Me.HD_TYPE.Size = New System.Drawing.Size(32, 12)
        Me.HD_TYPE.TabIndex = 0
        Me.HD_TYPE.Text = "Text"
        '
        'HD_INOUTMODE
        '
        Me.HD_INOUTMODE.AutoSize = True
        Me.HD_INOUTMODE.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HD_INOUTMODE.ForeColor = System.Drawing.Color.OrangeRed
        Me.HD_INOUTMODE.Location = New System.Drawing.Point(76, 29)
        Me.HD_INOUTMODE.Name = "HD_INOUTMODE"
        Me.HD_INOUTMODE.Size = New System.Drawing.Size(32, 12)
        Me.HD_INOUTMODE.TabIndex = 0
        Me.HD_INOUTMODE.Text = "Text"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 111)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(264, 12)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "-------------------------------------"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(5, 286)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(142, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "---------------------------------------------"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(7, 306)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 12)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "FormSize"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label24.Location = New System.Drawing.Point(68, 306)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(41, 12)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Width:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label25.Location = New System.Drawing.Point(169, 306)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(47, 12)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Height:"
        '
        'HD_FWIDTH
        '
        Me.HD_FWIDTH.Location = New System.Drawing.Point(111, 302)
        Me.HD_FWIDTH.Name = "HD_FWIDTH"
        Me.HD_FWIDTH.ReadOnly = True
        Me.HD_FWIDTH.Size = New System.Drawing.Size(33, 20)
        Me.HD_FWIDTH.TabIndex = 1
        '
        'HD_FHEIGHT
        '
        Me.HD_FHEIGHT.Location = New System.Drawing.Point(216, 302)
        Me.HD_FHEIGHT.Name = "HD_FHEIGHT"
        Me.HD_FHEIGHT.ReadOnly = True
        Me.HD_FHEIGHT.Size = New System.Drawing.Size(33, 20)
        Me.HD_FHEIGHT.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(265, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "?"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(7, 36)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(35, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Name"
        '
        'HD_ITEMNAME
        '
        Me.HD_ITEMNAME.Location = New System.Drawing.Point(66, 32)
        Me.HD_ITEMNAME.Name = "HD_ITEMNAME"
        Me.HD_ITEMNAME.ReadOnly = True
        Me.HD_ITEMNAME.Size = New System.Drawing.Size(219, 20)
        Me.HD_ITEMNAME.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TAB_COMMON)
        Me.TabControl1.Controls.Add(Me.TAB_DBD)
        Me.TabControl1.Controls.Add(Me.TAB_IRT)
        Me.TabControl1.Location = New System.Drawing.Point(0, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(300, 542)
        Me.TabControl1.TabIndex = 4
        '
        'TAB_COMMON
        '
        Me.TAB_COMMON.Controls.Add(Me.HD_NAME)
        Me.TAB_COMMON.Controls.Add(Me.Label1)
        Me.TAB_COMMON.Controls.Add(Me.GroupBox1)
        Me.TAB_COMMON.Controls.Add(Me.Label28)
        Me.TAB_COMMON.Controls.Add(Me.HD_TEXT)
        Me.TAB_COMMON.Controls.Add(Me.Label2)
        Me.TAB_COMMON.Controls.Add(Me.HD_Y)
        Me.TAB_COMMON.Controls.Add(Me.Label3)
        Me.TAB_COMMON.Controls.Add(Me.HD_X)
        Me.TAB_COMMON.Controls.Add(Me.Label23)
        Me.TAB_COMMON.Controls.Add(Me.lblBACKCOLR)
        Me.TAB_COMMON.Controls.Add(Me.Label4)
        Me.TAB_COMMON.Controls.Add(Me.lblCOLOR)
        Me.TAB_COMMON.Controls.Add(Me.Label11)
        Me.TAB_COMMON.Controls.Add(Me.HD_FHEIGHT)
        Me.TAB_COMMON.Controls.Add(Me.Label13)
        Me.TAB_COMMON.Controls.Add(Me.HD_HEIGHT)
        Me.TAB_COMMON.Controls.Add(Me.Label24)
        Me.TAB_COMMON.Controls.Add(Me.HD_FWIDTH)
        Me.TAB_COMMON.Controls.Add(Me.Label12)
        Me.TAB_COMMON.Controls.Add(Me.HD_SCALE)
        Me.TAB_COMMON.Controls.Add(Me.HD_WIDTH)
        Me.TAB_COMMON.Controls.Add(Me.Label14)
        Me.TAB_COMMON.Controls.Add(Me.HD_FONT)
        Me.TAB_COMMON.Controls.Add(Me.Label25)
        Me.TAB_COMMON.Controls.Add(Me.HD_ITEMNAME)
        Me.TAB_COMMON.Controls.Add(Me.Label22)
        Me.TAB_COMMON.Controls.Add(Me.Label7)
        Me.TAB_COMMON.Controls.Add(Me.HD_BACKCOLOR)
        Me.TAB_COMMON.Controls.Add(Me.Label8)
        Me.TAB_COMMON.Controls.Add(Me.HD_FORECOLOR)
        Me.TAB_COMMON.Controls.Add(Me.Label9)
        Me.TAB_COMMON.Location = New System.Drawing.Point(4, 22)
        Me.TAB_COMMON.Name = "TAB_COMMON"
        Me.TAB_COMMON.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TAB_COMMON.Size = New System.Drawing.Size(292, 516)
        Me.TAB_COMMON.TabIndex = 1
        Me.TAB_COMMON.Text = "Detail"
        Me.TAB_COMMON.UseVisualStyleBackColor = True
        '
        'HD_SCALE
        '
        Me.HD_SCALE.Location = New System.Drawing.Point(135, 232)
        Me.HD_SCALE.Name = "HD_SCALE"
        Me.HD_SCALE.ReadOnly = True
        Me.HD_SCALE.Size = New System.Drawing.Size(47, 20)
        Me.HD_SCALE.TabIndex = 1
        Me.HD_SCALE.Text = "123,123"
        Me.HD_SCALE.Visible = False
        '
        'TAB_DBD
        '
        Me.TAB_DBD.Controls.Add(Me.HD_DBBYTE)
        Me.TAB_DBD.Controls.Add(Me.HD_DBKIND)
        Me.TAB_DBD.Controls.Add(Me.Label39)
        Me.TAB_DBD.Controls.Add(Me.HD_DBNOTE)
        Me.TAB_DBD.Controls.Add(Me.HD_DBREF)
        Me.TAB_DBD.Controls.Add(Me.Label38)
        Me.TAB_DBD.Controls.Add(Me.HD_DBFORMAT)
        Me.TAB_DBD.Controls.Add(Me.Label37)
        Me.TAB_DBD.Controls.Add(Me.HD_DBTYPE)
        Me.TAB_DBD.Controls.Add(Me.Label36)
        Me.TAB_DBD.Controls.Add(Me.Label34)
        Me.TAB_DBD.Controls.Add(Me.HD_DBKATA)
        Me.TAB_DBD.Controls.Add(Me.Label33)
        Me.TAB_DBD.Controls.Add(Me.HD_DBID)
        Me.TAB_DBD.Controls.Add(Me.Label32)
        Me.TAB_DBD.Controls.Add(Me.Label31)
        Me.TAB_DBD.Controls.Add(Me.HD_DBNAME)
        Me.TAB_DBD.Location = New System.Drawing.Point(4, 22)
        Me.TAB_DBD.Name = "TAB_DBD"
        Me.TAB_DBD.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TAB_DBD.Size = New System.Drawing.Size(292, 516)
        Me.TAB_DBD.TabIndex = 2
        Me.TAB_DBD.Text = "DBD"
        Me.TAB_DBD.UseVisualStyleBackColor = True
        '
        'HD_DBBYTE
        '
        Me.HD_DBBYTE.Location = New System.Drawing.Point(188, 101)
        Me.HD_DBBYTE.Name = "HD_DBBYTE"
        Me.HD_DBBYTE.ReadOnly = True
        Me.HD_DBBYTE.Size = New System.Drawing.Size(30, 20)
        Me.HD_DBBYTE.TabIndex = 5
        '
        'HD_DBKIND
        '
        Me.HD_DBKIND.AutoSize = True
        Me.HD_DBKIND.Location = New System.Drawing.Point(98, 104)
        Me.HD_DBKIND.Name = "HD_DBKIND"
        Me.HD_DBKIND.Size = New System.Drawing.Size(28, 13)
        Me.HD_DBKIND.TabIndex = 4
        Me.HD_DBKIND.Text = "Byte"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(149, 104)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(28, 13)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "Byte"
        '
        'HD_DBNOTE
        '
        Me.HD_DBNOTE.Location = New System.Drawing.Point(62, 188)
        Me.HD_DBNOTE.Multiline = True
        Me.HD_DBNOTE.Name = "HD_DBNOTE"
        Me.HD_DBNOTE.ReadOnly = True
        Me.HD_DBNOTE.Size = New System.Drawing.Size(225, 88)
        Me.HD_DBNOTE.TabIndex = 5
        Me.HD_DBNOTE.Text = "XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@XXXXXXXXX@"
        '
        'HD_DBREF
        '
        Me.HD_DBREF.Location = New System.Drawing.Point(62, 159)
        Me.HD_DBREF.Name = "HD_DBREF"
        Me.HD_DBREF.ReadOnly = True
        Me.HD_DBREF.Size = New System.Drawing.Size(124, 20)
        Me.HD_DBREF.TabIndex = 5
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 192)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(30, 13)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "Note"
        '
        'HD_DBFORMAT
        '
        Me.HD_DBFORMAT.Location = New System.Drawing.Point(62, 130)
        Me.HD_DBFORMAT.Name = "HD_DBFORMAT"
        Me.HD_DBFORMAT.ReadOnly = True
        Me.HD_DBFORMAT.Size = New System.Drawing.Size(219, 20)
        Me.HD_DBFORMAT.TabIndex = 5
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 162)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(44, 13)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = "RefItem"
        '
        'HD_DBTYPE
        '
        Me.HD_DBTYPE.Location = New System.Drawing.Point(62, 101)
        Me.HD_DBTYPE.Name = "HD_DBTYPE"
        Me.HD_DBTYPE.ReadOnly = True
        Me.HD_DBTYPE.Size = New System.Drawing.Size(30, 20)
        Me.HD_DBTYPE.TabIndex = 5
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 133)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(36, 13)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "Fomat"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 104)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(31, 13)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Type"
        '
        'HD_DBKATA
        '
        Me.HD_DBKATA.Location = New System.Drawing.Point(62, 72)
        Me.HD_DBKATA.Name = "HD_DBKATA"
        Me.HD_DBKATA.ReadOnly = True
        Me.HD_DBKATA.Size = New System.Drawing.Size(123, 20)
        Me.HD_DBKATA.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 75)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(53, 13)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Katakana"
        '
        'HD_DBID
        '
        Me.HD_DBID.Location = New System.Drawing.Point(62, 13)
        Me.HD_DBID.Name = "HD_DBID"
        Me.HD_DBID.ReadOnly = True
        Me.HD_DBID.Size = New System.Drawing.Size(123, 20)
        Me.HD_DBID.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 15)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(18, 13)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "ID"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 46)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Name"
        '
        'HD_DBNAME
        '
        Me.HD_DBNAME.Location = New System.Drawing.Point(62, 42)
        Me.HD_DBNAME.Name = "HD_DBNAME"
        Me.HD_DBNAME.ReadOnly = True
        Me.HD_DBNAME.Size = New System.Drawing.Size(219, 20)
        Me.HD_DBNAME.TabIndex = 3
        '
        'TAB_IRT
        '
        Me.TAB_IRT.Controls.Add(Me.GRID_IRT)
        Me.TAB_IRT.Location = New System.Drawing.Point(4, 22)
        Me.TAB_IRT.Name = "TAB_IRT"
        Me.TAB_IRT.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TAB_IRT.Size = New System.Drawing.Size(292, 516)
        Me.TAB_IRT.TabIndex = 3
        Me.TAB_IRT.Text = "IRT"
        Me.TAB_IRT.UseVisualStyleBackColor = True
        '
        'GRID_IRT
        '
        Me.GRID_IRT.AllowUserToAddRows = False
        Me.GRID_IRT.AllowUserToDeleteRows = False
        Me.GRID_IRT.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GRID_IRT.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GRID_IRT.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GRID_IRT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GRID_IRT.DefaultCellStyle = DataGridViewCellStyle2
        Me.GRID_IRT.Location = New System.Drawing.Point(0, 10)
        Me.GRID_IRT.Name = "GRID_IRT"
        Me.GRID_IRT.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.GRID_IRT.RowHeadersVisible = False
        Me.GRID_IRT.RowHeadersWidth = 51
        Me.GRID_IRT.RowTemplate.Height = 21
        Me.GRID_IRT.Size = New System.Drawing.Size(291, 500)
        Me.GRID_IRT.TabIndex = 0
        '
        'details
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 545)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblEXAMPLE)
        Me.Controls.Add(Me.HD_MULTILINE)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.HD_VISIBLE)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "details"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Property"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TAB_COMMON.ResumeLayout(False)
        Me.TAB_COMMON.PerformLayout()
        Me.TAB_DBD.ResumeLayout(False)
        Me.TAB_DBD.PerformLayout()
        Me.TAB_IRT.ResumeLayout(False)
        CType(Me.GRID_IRT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents HD_NAME As TextBox
    Friend WithEvents HD_TEXT As TextBox
    Friend WithEvents HD_VISIBLE As Label
    Friend WithEvents HD_MULTILINE As Label
    Friend WithEvents HD_FONT As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents HD_WIDTH As TextBox
    Friend WithEvents HD_HEIGHT As TextBox
    Friend WithEvents HD_X As TextBox
    Friend WithEvents HD_Y As TextBox
    Friend WithEvents HD_FORECOLOR As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents HD_BACKCOLOR As Label
    Friend WithEvents lblEXAMPLE As Label
    Friend WithEvents lblCOLOR As TextBox
    Friend WithEvents lblBACKCOLR As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents HD_KETASU As Label
    Friend WithEvents HD_ZOKUSEI As Label
    Friend WithEvents HD_TYPE As Label
    Friend WithEvents HD_INOUTMODE As Label
    Friend WithEvents HD_FORMAT As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents HD_ED As Label
    Friend WithEvents HD_BD As Label
    Friend WithEvents HD_MAXED As Label
    Friend WithEvents HD_MAXBD As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents HD_FWIDTH As TextBox
    Friend WithEvents HD_FHEIGHT As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents HD_ALIGN As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents HD_NEXT As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents HD_ITEMNAME As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TAB_COMMON As TabPage
    Friend WithEvents TAB_DBD As TabPage
    Friend WithEvents HD_DBTYPE As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents HD_DBKATA As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents HD_DBID As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents HD_DBNAME As TextBox
    Friend WithEvents HD_DBBYTE As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents HD_DBNOTE As TextBox
    Friend WithEvents HD_DBREF As TextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents HD_DBFORMAT As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents HD_DBKIND As Label
    Friend WithEvents TAB_IRT As TabPage
    Friend WithEvents GRID_IRT As DataGridView
    Friend WithEvents HD_SCALE As TextBox
End Class
