<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJson
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJson))
    Me.txtCodigoIN = New System.Windows.Forms.RichTextBox()
    Me.btnFechar = New System.Windows.Forms.Button()
    Me.btnCopiar1 = New System.Windows.Forms.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.btnCopiar2 = New System.Windows.Forms.Button()
    Me.txtCodigoOUT = New System.Windows.Forms.RichTextBox()
    Me.btnExecuta = New System.Windows.Forms.Button()
    Me.btnResultados = New System.Windows.Forms.Button()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'txtCodigoIN
    '
    Me.txtCodigoIN.Location = New System.Drawing.Point(6, 19)
    Me.txtCodigoIN.Name = "txtCodigoIN"
    Me.txtCodigoIN.ReadOnly = True
    Me.txtCodigoIN.Size = New System.Drawing.Size(277, 456)
    Me.txtCodigoIN.TabIndex = 0
    Me.txtCodigoIN.Text = ""
    '
    'btnFechar
    '
    Me.btnFechar.Location = New System.Drawing.Point(558, 528)
    Me.btnFechar.Name = "btnFechar"
    Me.btnFechar.Size = New System.Drawing.Size(75, 23)
    Me.btnFechar.TabIndex = 1
    Me.btnFechar.Text = "Fechar"
    Me.btnFechar.UseVisualStyleBackColor = True
    '
    'btnCopiar1
    '
    Me.btnCopiar1.Location = New System.Drawing.Point(208, 481)
    Me.btnCopiar1.Name = "btnCopiar1"
    Me.btnCopiar1.Size = New System.Drawing.Size(75, 23)
    Me.btnCopiar1.TabIndex = 2
    Me.btnCopiar1.Text = "Copiar"
    Me.btnCopiar1.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.btnCopiar1)
    Me.GroupBox1.Controls.Add(Me.txtCodigoIN)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(289, 510)
    Me.GroupBox1.TabIndex = 3
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Entrada"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.btnResultados)
    Me.GroupBox2.Controls.Add(Me.btnCopiar2)
    Me.GroupBox2.Controls.Add(Me.txtCodigoOUT)
    Me.GroupBox2.Location = New System.Drawing.Point(350, 12)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(289, 510)
    Me.GroupBox2.TabIndex = 4
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Saída"
    '
    'btnCopiar2
    '
    Me.btnCopiar2.Location = New System.Drawing.Point(208, 481)
    Me.btnCopiar2.Name = "btnCopiar2"
    Me.btnCopiar2.Size = New System.Drawing.Size(75, 23)
    Me.btnCopiar2.TabIndex = 2
    Me.btnCopiar2.Text = "Copiar"
    Me.btnCopiar2.UseVisualStyleBackColor = True
    '
    'txtCodigoOUT
    '
    Me.txtCodigoOUT.Location = New System.Drawing.Point(6, 19)
    Me.txtCodigoOUT.Name = "txtCodigoOUT"
    Me.txtCodigoOUT.ReadOnly = True
    Me.txtCodigoOUT.Size = New System.Drawing.Size(277, 456)
    Me.txtCodigoOUT.TabIndex = 0
    Me.txtCodigoOUT.Text = ""
    '
    'btnExecuta
    '
    Me.btnExecuta.Location = New System.Drawing.Point(307, 216)
    Me.btnExecuta.Name = "btnExecuta"
    Me.btnExecuta.Size = New System.Drawing.Size(37, 56)
    Me.btnExecuta.TabIndex = 5
    Me.btnExecuta.Text = ">>"
    Me.btnExecuta.UseVisualStyleBackColor = True
    '
    'btnResultados
    '
    Me.btnResultados.Location = New System.Drawing.Point(78, 482)
    Me.btnResultados.Name = "btnResultados"
    Me.btnResultados.Size = New System.Drawing.Size(124, 23)
    Me.btnResultados.TabIndex = 3
    Me.btnResultados.Text = "Carregar Resultados"
    Me.btnResultados.UseVisualStyleBackColor = True
    '
    'frmJson
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(651, 558)
    Me.Controls.Add(Me.btnExecuta)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.btnFechar)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "frmJson"
    Me.Text = "JSON"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents txtCodigoIN As System.Windows.Forms.RichTextBox
    Friend WithEvents btnFechar As System.Windows.Forms.Button
    Friend WithEvents btnCopiar1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCopiar2 As System.Windows.Forms.Button
    Friend WithEvents txtCodigoOUT As System.Windows.Forms.RichTextBox
  Friend WithEvents btnExecuta As Button
  Friend WithEvents btnResultados As Button
End Class
