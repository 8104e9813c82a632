<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FR_SSSMAIN
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HD_CUSTNO = New System.Windows.Forms.TextBox()
        Me.HD_CUSTNM = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.HD_CUSTNO.Location = New System.Drawing.Point(20, 20)
        Me.HD_CUSTNO.Name = "HD_CUSTNO"
        Me.HD_CUSTNO.Size = New System.Drawing.Size(100, 22)
        Me.HD_CUSTNM.Location = New System.Drawing.Point(130, 20)
        Me.HD_CUSTNM.Name = "HD_CUSTNM"
        Me.HD_CUSTNM.Size = New System.Drawing.Size(160, 22)
        Me.HD_CUSTNM.Text = "Customer"
        Me.ClientSize = New System.Drawing.Size(320, 80)
        Me.Controls.Add(Me.HD_CUSTNM)
        Me.Controls.Add(Me.HD_CUSTNO)
        Me.Name = "FR_SSSMAIN"
        Me.Text = "Customer master"
        Me.ResumeLayout(False)
    End Sub
End Class
