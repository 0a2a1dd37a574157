<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMergeElementoIgual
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.txtRedeB = New System.Windows.Forms.TextBox()
        Me.btnTroca = New System.Windows.Forms.Button()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.txtRedeA = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(12, 15)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(43, 13)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Rede A"
        '
        'txtRedeB
        '
        Me.txtRedeB.Location = New System.Drawing.Point(61, 38)
        Me.txtRedeB.Name = "txtRedeB"
        Me.txtRedeB.Size = New System.Drawing.Size(151, 20)
        Me.txtRedeB.TabIndex = 1
        '
        'btnTroca
        '
        Me.btnTroca.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnTroca.Location = New System.Drawing.Point(137, 64)
        Me.btnTroca.Name = "btnTroca"
        Me.btnTroca.Size = New System.Drawing.Size(75, 23)
        Me.btnTroca.TabIndex = 2
        Me.btnTroca.Text = "Troca"
        Me.btnTroca.UseVisualStyleBackColor = True
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(12, 41)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(43, 13)
        Me.lbl2.TabIndex = 3
        Me.lbl2.Text = "Rede B"
        '
        'txtRedeA
        '
        Me.txtRedeA.Enabled = False
        Me.txtRedeA.Location = New System.Drawing.Point(61, 12)
        Me.txtRedeA.Name = "txtRedeA"
        Me.txtRedeA.Size = New System.Drawing.Size(151, 20)
        Me.txtRedeA.TabIndex = 4
        '
        'frmMergeElementoIgual
        '
        Me.AcceptButton = Me.btnTroca
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 96)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtRedeA)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.btnTroca)
        Me.Controls.Add(Me.txtRedeB)
        Me.Controls.Add(Me.lbl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMergeElementoIgual"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Elementos com o mesmo nome"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents txtRedeB As System.Windows.Forms.TextBox
    Friend WithEvents btnTroca As System.Windows.Forms.Button
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents txtRedeA As System.Windows.Forms.TextBox
End Class
