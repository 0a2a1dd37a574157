<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculo

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.lblVazao = New System.Windows.Forms.Label()
        Me.pbarVazao = New System.Windows.Forms.ProgressBar()
        Me.lblTentativa = New System.Windows.Forms.Label()
        Me.pbarTentativa = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblVazao
        '
        Me.lblVazao.AutoSize = True
        Me.lblVazao.Location = New System.Drawing.Point(8, 32)
        Me.lblVazao.Name = "lblVazao"
        Me.lblVazao.Text = "lblVazao"
        '
        'pbarVazao
        '
        Me.pbarVazao.Location = New System.Drawing.Point(8, 50)
        Me.pbarVazao.Name = "pbarVazao"
        Me.pbarVazao.Size = New System.Drawing.Size(354, 16)
        '
        'lblTentativa
        '
        Me.lblTentativa.AutoSize = True
        Me.lblTentativa.Location = New System.Drawing.Point(8, 74)
        Me.lblTentativa.Name = "lblTentativa"
        Me.lblTentativa.Text = "lblTentativa"
        '
        'pbarTentativa
        '
        Me.pbarTentativa.Location = New System.Drawing.Point(8, 92)
        Me.pbarTentativa.Name = "pbarTentativa"
        Me.pbarTentativa.Size = New System.Drawing.Size(354, 16)
        '
        'frmCalculo
        '
        Me.ClientSize = New System.Drawing.Size(370, 116)
        Me.Controls.Add(Me.lblVazao)
        Me.Controls.Add(Me.pbarVazao)
        Me.Controls.Add(Me.lblTentativa)
        Me.Controls.Add(Me.pbarTentativa)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
	Public WithEvents lblVazao As System.Windows.Forms.Label
	Public WithEvents pbarVazao As System.Windows.Forms.ProgressBar
	Public WithEvents lblTentativa As System.Windows.Forms.Label
	Public WithEvents pbarTentativa As System.Windows.Forms.ProgressBar
End Class
