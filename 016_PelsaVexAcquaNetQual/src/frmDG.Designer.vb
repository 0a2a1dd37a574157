<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDG
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDG))
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.grpSimular = New System.Windows.Forms.GroupBox()
        Me.chkNitro = New System.Windows.Forms.CheckBox()
        Me.chkAlgas = New System.Windows.Forms.CheckBox()
        Me.chkOD = New System.Windows.Forms.CheckBox()
        Me.chkDBO = New System.Windows.Forms.CheckBox()
        Me.chkTDS = New System.Windows.Forms.CheckBox()
        Me.chkFosf = New System.Windows.Forms.CheckBox()
        Me.chkColi = New System.Windows.Forms.CheckBox()
        Me.grpVelocidade = New System.Windows.Forms.GroupBox()
        Me.rbtnManu = New System.Windows.Forms.RadioButton()
        Me.rbtnAuto = New System.Windows.Forms.RadioButton()
        Me.grpSimular.SuspendLayout()
        Me.grpVelocidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(220, 232)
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
        Me.botOk.Location = New System.Drawing.Point(134, 232)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 2
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'grpSimular
        '
        Me.grpSimular.Controls.Add(Me.chkNitro)
        Me.grpSimular.Controls.Add(Me.chkAlgas)
        Me.grpSimular.Controls.Add(Me.chkOD)
        Me.grpSimular.Controls.Add(Me.chkDBO)
        Me.grpSimular.Controls.Add(Me.chkTDS)
        Me.grpSimular.Controls.Add(Me.chkFosf)
        Me.grpSimular.Controls.Add(Me.chkColi)
        Me.grpSimular.Location = New System.Drawing.Point(8, 4)
        Me.grpSimular.Name = "grpSimular"
        Me.grpSimular.Size = New System.Drawing.Size(292, 164)
        Me.grpSimular.TabIndex = 0
        Me.grpSimular.TabStop = False
        Me.grpSimular.Text = "grpSimular"
        '
        'chkNitro
        '
        Me.chkNitro.AutoSize = True
        Me.chkNitro.Location = New System.Drawing.Point(8, 140)
        Me.chkNitro.Name = "chkNitro"
        Me.chkNitro.Size = New System.Drawing.Size(66, 17)
        Me.chkNitro.TabIndex = 6
        Me.chkNitro.Text = "chkNitro"
        Me.chkNitro.UseVisualStyleBackColor = True
        '
        'chkAlgas
        '
        Me.chkAlgas.AutoSize = True
        Me.chkAlgas.Location = New System.Drawing.Point(8, 120)
        Me.chkAlgas.Name = "chkAlgas"
        Me.chkAlgas.Size = New System.Drawing.Size(70, 17)
        Me.chkAlgas.TabIndex = 5
        Me.chkAlgas.Text = "chkAlgas"
        Me.chkAlgas.UseVisualStyleBackColor = True
        '
        'chkOD
        '
        Me.chkOD.AutoSize = True
        Me.chkOD.Location = New System.Drawing.Point(8, 80)
        Me.chkOD.Name = "chkOD"
        Me.chkOD.Size = New System.Drawing.Size(60, 17)
        Me.chkOD.TabIndex = 3
        Me.chkOD.Text = "chkOD"
        Me.chkOD.UseVisualStyleBackColor = True
        '
        'chkDBO
        '
        Me.chkDBO.AutoSize = True
        Me.chkDBO.Location = New System.Drawing.Point(8, 60)
        Me.chkDBO.Name = "chkDBO"
        Me.chkDBO.Size = New System.Drawing.Size(67, 17)
        Me.chkDBO.TabIndex = 2
        Me.chkDBO.Text = "chkDBO"
        Me.chkDBO.UseVisualStyleBackColor = True
        '
        'chkTDS
        '
        Me.chkTDS.AutoSize = True
        Me.chkTDS.Location = New System.Drawing.Point(8, 100)
        Me.chkTDS.Name = "chkTDS"
        Me.chkTDS.Size = New System.Drawing.Size(66, 17)
        Me.chkTDS.TabIndex = 4
        Me.chkTDS.Text = "chkTDS"
        Me.chkTDS.UseVisualStyleBackColor = True
        '
        'chkFosf
        '
        Me.chkFosf.AutoSize = True
        Me.chkFosf.Location = New System.Drawing.Point(8, 40)
        Me.chkFosf.Name = "chkFosf"
        Me.chkFosf.Size = New System.Drawing.Size(64, 17)
        Me.chkFosf.TabIndex = 1
        Me.chkFosf.Text = "chkFosf"
        Me.chkFosf.UseVisualStyleBackColor = True
        '
        'chkColi
        '
        Me.chkColi.AutoSize = True
        Me.chkColi.Location = New System.Drawing.Point(8, 20)
        Me.chkColi.Name = "chkColi"
        Me.chkColi.Size = New System.Drawing.Size(61, 17)
        Me.chkColi.TabIndex = 0
        Me.chkColi.Text = "chkColi"
        Me.chkColi.UseVisualStyleBackColor = True
        '
        'grpVelocidade
        '
        Me.grpVelocidade.Controls.Add(Me.rbtnManu)
        Me.grpVelocidade.Controls.Add(Me.rbtnAuto)
        Me.grpVelocidade.Location = New System.Drawing.Point(8, 176)
        Me.grpVelocidade.Name = "grpVelocidade"
        Me.grpVelocidade.Size = New System.Drawing.Size(292, 44)
        Me.grpVelocidade.TabIndex = 1
        Me.grpVelocidade.TabStop = False
        Me.grpVelocidade.Text = "grpVelocidade"
        '
        'rbtnManu
        '
        Me.rbtnManu.AutoSize = True
        Me.rbtnManu.Location = New System.Drawing.Point(156, 20)
        Me.rbtnManu.Name = "rbtnManu"
        Me.rbtnManu.Size = New System.Drawing.Size(70, 17)
        Me.rbtnManu.TabIndex = 1
        Me.rbtnManu.TabStop = True
        Me.rbtnManu.Text = "rbtnManu"
        Me.rbtnManu.UseVisualStyleBackColor = True
        '
        'rbtnAuto
        '
        Me.rbtnAuto.AutoSize = True
        Me.rbtnAuto.Location = New System.Drawing.Point(8, 20)
        Me.rbtnAuto.Name = "rbtnAuto"
        Me.rbtnAuto.Size = New System.Drawing.Size(65, 17)
        Me.rbtnAuto.TabIndex = 0
        Me.rbtnAuto.TabStop = True
        Me.rbtnAuto.Text = "rbtnAuto"
        Me.rbtnAuto.UseVisualStyleBackColor = True
        '
        'frmDG
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(308, 263)
        Me.Controls.Add(Me.grpVelocidade)
        Me.Controls.Add(Me.grpSimular)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpSimular.ResumeLayout(False)
        Me.grpSimular.PerformLayout()
        Me.grpVelocidade.ResumeLayout(False)
        Me.grpVelocidade.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As Button
    Friend WithEvents botOk As Button
    Friend WithEvents grpSimular As GroupBox
    Friend WithEvents chkNitro As CheckBox
    Friend WithEvents chkAlgas As CheckBox
    Friend WithEvents chkOD As CheckBox
    Friend WithEvents chkDBO As CheckBox
    Friend WithEvents chkTDS As CheckBox
    Friend WithEvents chkFosf As CheckBox
    Friend WithEvents chkColi As CheckBox
    Friend WithEvents grpVelocidade As GroupBox
    Friend WithEvents rbtnManu As RadioButton
    Friend WithEvents rbtnAuto As RadioButton
End Class
