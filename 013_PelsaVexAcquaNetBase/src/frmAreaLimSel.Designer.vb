<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAreaLimSel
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
    'Pode ser modificado somente usando o Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAreaLimSel))
        Me.lblSeleciona = New System.Windows.Forms.Label()
        Me.cboxLayers = New System.Windows.Forms.ComboBox()
        Me.lblQue = New System.Windows.Forms.Label()
        Me.lblArea = New System.Windows.Forms.Label()
        Me.rbotDentro = New System.Windows.Forms.RadioButton()
        Me.rbotFora = New System.Windows.Forms.RadioButton()
        Me.botOK = New System.Windows.Forms.Button()
        Me.grpEscolhe = New System.Windows.Forms.GroupBox()
        Me.grpEscolhe.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSeleciona
        '
        Me.lblSeleciona.Location = New System.Drawing.Point(3, 4)
        Me.lblSeleciona.Name = "lblSeleciona"
        Me.lblSeleciona.Size = New System.Drawing.Size(190, 20)
        Me.lblSeleciona.TabIndex = 17
        Me.lblSeleciona.Text = "Selecionar os elementos do layer"
        '
        'cboxLayers
        '
        Me.cboxLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxLayers.DropDownWidth = 136
        Me.cboxLayers.FormattingEnabled = False
        Me.cboxLayers.ItemHeight = 15
        Me.cboxLayers.Location = New System.Drawing.Point(3, 25)
        Me.cboxLayers.Name = "cboxLayers"
        Me.cboxLayers.Size = New System.Drawing.Size(215, 23)
        Me.cboxLayers.TabIndex = 21
        '
        'lblQue
        '
        Me.lblQue.Location = New System.Drawing.Point(3, 67)
        Me.lblQue.Name = "lblQue"
        Me.lblQue.Size = New System.Drawing.Size(64, 20)
        Me.lblQue.TabIndex = 22
        Me.lblQue.Text = "que estão"
        '
        'lblArea
        '
        Me.lblArea.Location = New System.Drawing.Point(129, 67)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(89, 20)
        Me.lblArea.TabIndex = 23
        Me.lblArea.Text = "da Área Limite"
        '
        'rbotDentro
        '
        Me.rbotDentro.Checked = True
        Me.rbotDentro.Location = New System.Drawing.Point(6, 6)
        Me.rbotDentro.Name = "rbotDentro"
        Me.rbotDentro.Size = New System.Drawing.Size(60, 20)
        Me.rbotDentro.TabIndex = 24
        Me.rbotDentro.Text = "Dentro"
        '
        'rbotFora
        '
        Me.rbotFora.Location = New System.Drawing.Point(6, 27)
        Me.rbotFora.Name = "rbotFora"
        Me.rbotFora.Size = New System.Drawing.Size(46, 20)
        Me.rbotFora.TabIndex = 25
        Me.rbotFora.Text = "Fora"
        '
        'botOK
        '
        Me.botOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOK.Location = New System.Drawing.Point(148, 96)
        Me.botOK.Name = "botOK"
        Me.botOK.Size = New System.Drawing.Size(68, 25)
        Me.botOK.TabIndex = 26
        Me.botOK.Text = "Ok"
        '
        'grpEscolhe
        '
        Me.grpEscolhe.Controls.Add(Me.rbotDentro)
        Me.grpEscolhe.Controls.Add(Me.rbotFora)
        Me.grpEscolhe.Location = New System.Drawing.Point(63, 46)
        Me.grpEscolhe.Name = "grpEscolhe"
        Me.grpEscolhe.Size = New System.Drawing.Size(67, 52)
        Me.grpEscolhe.TabIndex = 27
        Me.grpEscolhe.TabStop = False
        '
        'frmAreaLimSel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(222, 125)
        Me.Controls.Add(Me.cboxLayers)
        Me.Controls.Add(Me.grpEscolhe)
        Me.Controls.Add(Me.botOK)
        Me.Controls.Add(Me.lblArea)
        Me.Controls.Add(Me.lblQue)
        Me.Controls.Add(Me.lblSeleciona)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAreaLimSel"
        Me.Text = "Seleção de layer"
        Me.grpEscolhe.ResumeLayout(False)
        Me.grpEscolhe.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSeleciona As New System.Windows.Forms.Label
    Friend WithEvents cboxLayers As New System.Windows.Forms.ComboBox
    Friend WithEvents lblQue As New System.Windows.Forms.Label
    Friend WithEvents lblArea As New System.Windows.Forms.Label
    Friend WithEvents rbotDentro As New System.Windows.Forms.RadioButton
    Friend WithEvents rbotFora As New System.Windows.Forms.RadioButton
    Friend WithEvents botOK As New System.Windows.Forms.Button
    Friend WithEvents grpEscolhe As System.Windows.Forms.GroupBox
End Class
