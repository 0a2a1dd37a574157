<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSimbolos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSimbolos))
        Me.botCanc = New System.Windows.Forms.Button
        Me.botOk = New System.Windows.Forms.Button
        Me.grpTam = New System.Windows.Forms.GroupBox
        Me.Pic = New System.Windows.Forms.PictureBox
        Me.NumUpDown = New System.Windows.Forms.NumericUpDown
        Me.grpTxt = New System.Windows.Forms.GroupBox
        Me.rbotSem = New System.Windows.Forms.RadioButton
        Me.rbotCom = New System.Windows.Forms.RadioButton
        Me.grpTam.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTxt.SuspendLayout()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(216, 72)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 3
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(128, 72)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 2
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'grpTam
        '
        Me.grpTam.Controls.Add(Me.Pic)
        Me.grpTam.Controls.Add(Me.NumUpDown)
        Me.grpTam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTam.Location = New System.Drawing.Point(8, 8)
        Me.grpTam.Name = "grpTam"
        Me.grpTam.Size = New System.Drawing.Size(136, 56)
        Me.grpTam.TabIndex = 0
        Me.grpTam.TabStop = False
        Me.grpTam.Text = "grpTam"
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.Color.White
        Me.Pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic.Location = New System.Drawing.Point(20, 20)
        Me.Pic.Name = "Pic"
        Me.Pic.Size = New System.Drawing.Size(25, 25)
        Me.Pic.TabIndex = 1
        Me.Pic.TabStop = False
        '
        'NumUpDown
        '
        Me.NumUpDown.Location = New System.Drawing.Point(60, 20)
        Me.NumUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumUpDown.Name = "NumUpDown"
        Me.NumUpDown.Size = New System.Drawing.Size(68, 20)
        Me.NumUpDown.TabIndex = 0
        Me.NumUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpTxt
        '
        Me.grpTxt.Controls.Add(Me.rbotSem)
        Me.grpTxt.Controls.Add(Me.rbotCom)
        Me.grpTxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTxt.Location = New System.Drawing.Point(152, 8)
        Me.grpTxt.Name = "grpTxt"
        Me.grpTxt.Size = New System.Drawing.Size(144, 56)
        Me.grpTxt.TabIndex = 1
        Me.grpTxt.TabStop = False
        Me.grpTxt.Text = "grpTxt"
        '
        'rbotSem
        '
        Me.rbotSem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbotSem.Location = New System.Drawing.Point(8, 36)
        Me.rbotSem.Name = "rbotSem"
        Me.rbotSem.Size = New System.Drawing.Size(80, 16)
        Me.rbotSem.TabIndex = 1
        Me.rbotSem.Text = "rbotSem"
        '
        'rbotCom
        '
        Me.rbotCom.Checked = True
        Me.rbotCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbotCom.Location = New System.Drawing.Point(8, 16)
        Me.rbotCom.Name = "rbotCom"
        Me.rbotCom.Size = New System.Drawing.Size(80, 16)
        Me.rbotCom.TabIndex = 0
        Me.rbotCom.TabStop = True
        Me.rbotCom.Text = "rbotCom"
        '
        'frmSimbolos
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(302, 101)
        Me.Controls.Add(Me.grpTxt)
        Me.Controls.Add(Me.grpTam)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSimbolos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpTam.ResumeLayout(False)
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTxt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents grpTam As System.Windows.Forms.GroupBox
    Friend WithEvents grpTxt As System.Windows.Forms.GroupBox
    Friend WithEvents NumUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Pic As System.Windows.Forms.PictureBox
    Friend WithEvents rbotSem As System.Windows.Forms.RadioButton
    Friend WithEvents rbotCom As System.Windows.Forms.RadioButton
End Class
