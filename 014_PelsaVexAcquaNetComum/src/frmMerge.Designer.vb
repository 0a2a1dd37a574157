<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMerge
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMerge))
        Me.btnExecuta = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSelecionaB = New System.Windows.Forms.Button()
        Me.btnSelecionaC = New System.Windows.Forms.Button()
        Me.btnSelecionaA = New System.Windows.Forms.Button()
        Me.txtRedeC = New System.Windows.Forms.TextBox()
        Me.txtRedeB = New System.Windows.Forms.TextBox()
        Me.txtRedeA = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.sfd = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExecuta
        '
        Me.btnExecuta.Location = New System.Drawing.Point(293, 132)
        Me.btnExecuta.Name = "btnExecuta"
        Me.btnExecuta.Size = New System.Drawing.Size(75, 23)
        Me.btnExecuta.TabIndex = 0
        Me.btnExecuta.Text = "Executar"
        Me.btnExecuta.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Rede B"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSelecionaB)
        Me.Panel1.Controls.Add(Me.btnSelecionaC)
        Me.Panel1.Controls.Add(Me.btnSelecionaA)
        Me.Panel1.Controls.Add(Me.txtRedeC)
        Me.Panel1.Controls.Add(Me.txtRedeB)
        Me.Panel1.Controls.Add(Me.txtRedeA)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(356, 84)
        Me.Panel1.TabIndex = 2
        '
        'btnSelecionaB
        '
        Me.btnSelecionaB.Location = New System.Drawing.Point(325, 29)
        Me.btnSelecionaB.Name = "btnSelecionaB"
        Me.btnSelecionaB.Size = New System.Drawing.Size(25, 20)
        Me.btnSelecionaB.TabIndex = 4
        Me.btnSelecionaB.Text = "..."
        Me.btnSelecionaB.UseVisualStyleBackColor = True
        '
        'btnSelecionaC
        '
        Me.btnSelecionaC.Location = New System.Drawing.Point(325, 55)
        Me.btnSelecionaC.Name = "btnSelecionaC"
        Me.btnSelecionaC.Size = New System.Drawing.Size(25, 20)
        Me.btnSelecionaC.TabIndex = 5
        Me.btnSelecionaC.Text = "..."
        Me.btnSelecionaC.UseVisualStyleBackColor = True
        '
        'btnSelecionaA
        '
        Me.btnSelecionaA.Location = New System.Drawing.Point(325, 3)
        Me.btnSelecionaA.Name = "btnSelecionaA"
        Me.btnSelecionaA.Size = New System.Drawing.Size(25, 20)
        Me.btnSelecionaA.TabIndex = 3
        Me.btnSelecionaA.Text = "..."
        Me.btnSelecionaA.UseVisualStyleBackColor = True
        '
        'txtRedeC
        '
        Me.txtRedeC.Location = New System.Drawing.Point(71, 55)
        Me.txtRedeC.Name = "txtRedeC"
        Me.txtRedeC.Size = New System.Drawing.Size(248, 20)
        Me.txtRedeC.TabIndex = 6
        '
        'txtRedeB
        '
        Me.txtRedeB.Location = New System.Drawing.Point(71, 29)
        Me.txtRedeB.Name = "txtRedeB"
        Me.txtRedeB.Size = New System.Drawing.Size(248, 20)
        Me.txtRedeB.TabIndex = 5
        '
        'txtRedeA
        '
        Me.txtRedeA.Location = New System.Drawing.Point(71, 3)
        Me.txtRedeA.Name = "txtRedeA"
        Me.txtRedeA.Size = New System.Drawing.Size(248, 20)
        Me.txtRedeA.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Rede A + B"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Rede A"
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(12, 103)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(356, 23)
        Me.progressBar.TabIndex = 3
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 137)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(182, 13)
        Me.lblProgress.TabIndex = 7
        Me.lblProgress.Text = "Selecione as redes e clique Executar"
        '
        'frmMerge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 167)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnExecuta)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMerge"
        Me.Text = "Unir dois projetos ..."
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnExecuta As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRedeC As System.Windows.Forms.TextBox
    Friend WithEvents txtRedeB As System.Windows.Forms.TextBox
    Friend WithEvents txtRedeA As System.Windows.Forms.TextBox
    Friend WithEvents btnSelecionaA As System.Windows.Forms.Button
    Friend WithEvents btnSelecionaB As System.Windows.Forms.Button
    Friend WithEvents btnSelecionaC As System.Windows.Forms.Button
    Friend WithEvents progressBar As Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As Windows.Forms.Label
    Friend WithEvents ofd As Windows.Forms.OpenFileDialog
    Friend WithEvents sfd As Windows.Forms.SaveFileDialog
End Class
