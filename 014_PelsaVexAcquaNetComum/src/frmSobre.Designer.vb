<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSobre
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSobre))
        Me.botOk = New System.Windows.Forms.Button
        Me.lblNome = New System.Windows.Forms.Label
        Me.lblVersao = New System.Windows.Forms.Label
        Me.llblPelsaVexAcquaNet = New System.Windows.Forms.LinkLabel
        Me.lblPelsaVex = New System.Windows.Forms.Label
        Me.picPelsaVex = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.picPelsaVex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(392, 168)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 0
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNome.Location = New System.Drawing.Point(27, 44)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(423, 44)
        Me.lblNome.TabIndex = 1
        Me.lblNome.Text = "PelsaVex AcquaNet 2013"
        Me.lblNome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersao
        '
        Me.lblVersao.AutoSize = True
        Me.lblVersao.Location = New System.Drawing.Point(213, 96)
        Me.lblVersao.Name = "lblVersao"
        Me.lblVersao.Size = New System.Drawing.Size(50, 13)
        Me.lblVersao.TabIndex = 2
        Me.lblVersao.Text = "lblVersao"
        '
        'llblPelsaVexAcquaNet
        '
        Me.llblPelsaVexAcquaNet.AutoSize = True
        Me.llblPelsaVexAcquaNet.Location = New System.Drawing.Point(188, 120)
        Me.llblPelsaVexAcquaNet.Name = "llblPelsaVexAcquaNet"
        Me.llblPelsaVexAcquaNet.Size = New System.Drawing.Size(100, 13)
        Me.llblPelsaVexAcquaNet.TabIndex = 3
        Me.llblPelsaVexAcquaNet.TabStop = True
        Me.llblPelsaVexAcquaNet.Text = "llblPelsaVexAcquaNet"
        '
        'lblPelsaVex
        '
        Me.lblPelsaVex.AutoSize = True
        Me.lblPelsaVex.Location = New System.Drawing.Point(213, 144)
        Me.lblPelsaVex.Name = "lblPelsaVex"
        Me.lblPelsaVex.Size = New System.Drawing.Size(50, 13)
        Me.lblPelsaVex.TabIndex = 4
        Me.lblPelsaVex.Text = "lblPelsaVex"
        '
        'picPelsaVex
        '
        Me.picPelsaVex.Image = Imagens.PelsaVex
        Me.picPelsaVex.Location = New System.Drawing.Point(4, 4)
        Me.picPelsaVex.Name = "picPelsaVex"
        Me.picPelsaVex.Size = New System.Drawing.Size(104, 28)
        Me.picPelsaVex.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPelsaVex.TabIndex = 5
        Me.picPelsaVex.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Imagens.WELVODOR
        Me.PictureBox1.Location = New System.Drawing.Point(400, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(72, 28)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'frmSobre
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botOk
        Me.ClientSize = New System.Drawing.Size(477, 197)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.picPelsaVex)
        Me.Controls.Add(Me.lblPelsaVex)
        Me.Controls.Add(Me.llblPelsaVexAcquaNet)
        Me.Controls.Add(Me.lblVersao)
        Me.Controls.Add(Me.lblNome)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSobre"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picPelsaVex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblVersao As System.Windows.Forms.Label
    Friend WithEvents llblPelsaVexAcquaNet As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPelsaVex As System.Windows.Forms.Label
    Friend WithEvents picPelsaVex As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
