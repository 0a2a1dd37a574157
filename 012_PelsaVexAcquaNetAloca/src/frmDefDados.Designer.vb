<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefDados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefDados))
        Me.tabDados = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.botDadosRes = New System.Windows.Forms.Button()
        Me.grpEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotRes5 = New System.Windows.Forms.RadioButton()
        Me.rbotRes4 = New System.Windows.Forms.RadioButton()
        Me.rbotRes3 = New System.Windows.Forms.RadioButton()
        Me.rbotRes2 = New System.Windows.Forms.RadioButton()
        Me.rbotRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotRes0 = New System.Windows.Forms.RadioButton()
        Me.grpDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDefRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.botDadosDem = New System.Windows.Forms.Button()
        Me.grpEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotDem3 = New System.Windows.Forms.RadioButton()
        Me.rbotDem2 = New System.Windows.Forms.RadioButton()
        Me.rbotDem1 = New System.Windows.Forms.RadioButton()
        Me.rbotDem0 = New System.Windows.Forms.RadioButton()
        Me.grpDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDefDem = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.botDadosPas = New System.Windows.Forms.Button()
        Me.grpEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotPas0 = New System.Windows.Forms.RadioButton()
        Me.grpDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDefPas = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.botDadosLnk = New System.Windows.Forms.Button()
        Me.grpEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDefLnk = New System.Windows.Forms.ListBox()
        Me.botSair = New System.Windows.Forms.Button()
        Me.tabDados.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpEscolheRes.SuspendLayout()
        Me.grpDefRes.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpEscolheDem.SuspendLayout()
        Me.grpDefDem.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpEscolhePas.SuspendLayout()
        Me.grpDefPas.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grpEscolheLnk.SuspendLayout()
        Me.grpDefLnk.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabDados
        '
        Me.tabDados.Controls.Add(Me.TabPage1)
        Me.tabDados.Controls.Add(Me.TabPage2)
        Me.tabDados.Controls.Add(Me.TabPage3)
        Me.tabDados.Controls.Add(Me.TabPage4)
        Me.tabDados.Location = New System.Drawing.Point(8, 8)
        Me.tabDados.Name = "tabDados"
        Me.tabDados.SelectedIndex = 0
        Me.tabDados.Size = New System.Drawing.Size(436, 244)
        Me.tabDados.TabIndex = 0
        Me.tabDados.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.botDadosRes)
        Me.TabPage1.Controls.Add(Me.grpEscolheRes)
        Me.TabPage1.Controls.Add(Me.grpDefRes)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(428, 218)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'botDadosRes
        '
        Me.botDadosRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosRes.Location = New System.Drawing.Point(340, 188)
        Me.botDadosRes.Name = "botDadosRes"
        Me.botDadosRes.Size = New System.Drawing.Size(80, 24)
        Me.botDadosRes.TabIndex = 2
        Me.botDadosRes.Text = "botDadosRes"
        Me.botDadosRes.UseVisualStyleBackColor = False
        '
        'grpEscolheRes
        '
        Me.grpEscolheRes.Controls.Add(Me.rbotRes5)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes4)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes3)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes2)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes1)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes0)
        Me.grpEscolheRes.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheRes.Name = "grpEscolheRes"
        Me.grpEscolheRes.Size = New System.Drawing.Size(192, 144)
        Me.grpEscolheRes.TabIndex = 1
        Me.grpEscolheRes.TabStop = False
        Me.grpEscolheRes.Text = "grpEscolheRes"
        '
        'rbotRes5
        '
        Me.rbotRes5.AutoSize = True
        Me.rbotRes5.Location = New System.Drawing.Point(12, 120)
        Me.rbotRes5.Name = "rbotRes5"
        Me.rbotRes5.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes5.TabIndex = 5
        Me.rbotRes5.TabStop = True
        Me.rbotRes5.Text = "rbotRes5"
        Me.rbotRes5.UseVisualStyleBackColor = True
        '
        'rbotRes4
        '
        Me.rbotRes4.AutoSize = True
        Me.rbotRes4.Location = New System.Drawing.Point(12, 100)
        Me.rbotRes4.Name = "rbotRes4"
        Me.rbotRes4.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes4.TabIndex = 4
        Me.rbotRes4.TabStop = True
        Me.rbotRes4.Text = "rbotRes4"
        Me.rbotRes4.UseVisualStyleBackColor = True
        '
        'rbotRes3
        '
        Me.rbotRes3.AutoSize = True
        Me.rbotRes3.Location = New System.Drawing.Point(12, 80)
        Me.rbotRes3.Name = "rbotRes3"
        Me.rbotRes3.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes3.TabIndex = 3
        Me.rbotRes3.TabStop = True
        Me.rbotRes3.Text = "rbotRes3"
        Me.rbotRes3.UseVisualStyleBackColor = True
        '
        'rbotRes2
        '
        Me.rbotRes2.AutoSize = True
        Me.rbotRes2.Location = New System.Drawing.Point(12, 60)
        Me.rbotRes2.Name = "rbotRes2"
        Me.rbotRes2.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes2.TabIndex = 2
        Me.rbotRes2.TabStop = True
        Me.rbotRes2.Text = "rbotRes2"
        Me.rbotRes2.UseVisualStyleBackColor = True
        '
        'rbotRes1
        '
        Me.rbotRes1.AutoSize = True
        Me.rbotRes1.Location = New System.Drawing.Point(12, 40)
        Me.rbotRes1.Name = "rbotRes1"
        Me.rbotRes1.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes1.TabIndex = 1
        Me.rbotRes1.TabStop = True
        Me.rbotRes1.Text = "rbotRes1"
        Me.rbotRes1.UseVisualStyleBackColor = True
        '
        'rbotRes0
        '
        Me.rbotRes0.AutoSize = True
        Me.rbotRes0.Location = New System.Drawing.Point(12, 20)
        Me.rbotRes0.Name = "rbotRes0"
        Me.rbotRes0.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes0.TabIndex = 0
        Me.rbotRes0.TabStop = True
        Me.rbotRes0.Text = "rbotRes0"
        Me.rbotRes0.UseVisualStyleBackColor = True
        '
        'grpDefRes
        '
        Me.grpDefRes.Controls.Add(Me.lstDefRes)
        Me.grpDefRes.Location = New System.Drawing.Point(8, 8)
        Me.grpDefRes.Name = "grpDefRes"
        Me.grpDefRes.Size = New System.Drawing.Size(208, 204)
        Me.grpDefRes.TabIndex = 0
        Me.grpDefRes.TabStop = False
        Me.grpDefRes.Text = "grpDefRes"
        '
        'lstDefRes
        '
        Me.lstDefRes.FormattingEnabled = True
        Me.lstDefRes.Location = New System.Drawing.Point(12, 20)
        Me.lstDefRes.Name = "lstDefRes"
        Me.lstDefRes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDefRes.Size = New System.Drawing.Size(184, 173)
        Me.lstDefRes.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.botDadosDem)
        Me.TabPage2.Controls.Add(Me.grpEscolheDem)
        Me.TabPage2.Controls.Add(Me.grpDefDem)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(428, 218)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'botDadosDem
        '
        Me.botDadosDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosDem.Location = New System.Drawing.Point(340, 188)
        Me.botDadosDem.Name = "botDadosDem"
        Me.botDadosDem.Size = New System.Drawing.Size(80, 24)
        Me.botDadosDem.TabIndex = 2
        Me.botDadosDem.Text = "botDadosDem"
        Me.botDadosDem.UseVisualStyleBackColor = False
        '
        'grpEscolheDem
        '
        Me.grpEscolheDem.Controls.Add(Me.rbotDem3)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem2)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem1)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem0)
        Me.grpEscolheDem.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheDem.Name = "grpEscolheDem"
        Me.grpEscolheDem.Size = New System.Drawing.Size(192, 104)
        Me.grpEscolheDem.TabIndex = 1
        Me.grpEscolheDem.TabStop = False
        Me.grpEscolheDem.Text = "grpEscolheDem"
        '
        'rbotDem3
        '
        Me.rbotDem3.AutoSize = True
        Me.rbotDem3.Location = New System.Drawing.Point(12, 80)
        Me.rbotDem3.Name = "rbotDem3"
        Me.rbotDem3.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem3.TabIndex = 3
        Me.rbotDem3.TabStop = True
        Me.rbotDem3.Text = "rbotDem3"
        Me.rbotDem3.UseVisualStyleBackColor = True
        '
        'rbotDem2
        '
        Me.rbotDem2.AutoSize = True
        Me.rbotDem2.Location = New System.Drawing.Point(12, 60)
        Me.rbotDem2.Name = "rbotDem2"
        Me.rbotDem2.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem2.TabIndex = 2
        Me.rbotDem2.TabStop = True
        Me.rbotDem2.Text = "rbotDem2"
        Me.rbotDem2.UseVisualStyleBackColor = True
        '
        'rbotDem1
        '
        Me.rbotDem1.AutoSize = True
        Me.rbotDem1.Location = New System.Drawing.Point(12, 40)
        Me.rbotDem1.Name = "rbotDem1"
        Me.rbotDem1.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem1.TabIndex = 1
        Me.rbotDem1.TabStop = True
        Me.rbotDem1.Text = "rbotDem1"
        Me.rbotDem1.UseVisualStyleBackColor = True
        '
        'rbotDem0
        '
        Me.rbotDem0.AutoSize = True
        Me.rbotDem0.Location = New System.Drawing.Point(12, 20)
        Me.rbotDem0.Name = "rbotDem0"
        Me.rbotDem0.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem0.TabIndex = 0
        Me.rbotDem0.TabStop = True
        Me.rbotDem0.Text = "rbotDem0"
        Me.rbotDem0.UseVisualStyleBackColor = True
        '
        'grpDefDem
        '
        Me.grpDefDem.Controls.Add(Me.lstDefDem)
        Me.grpDefDem.Location = New System.Drawing.Point(8, 8)
        Me.grpDefDem.Name = "grpDefDem"
        Me.grpDefDem.Size = New System.Drawing.Size(208, 204)
        Me.grpDefDem.TabIndex = 0
        Me.grpDefDem.TabStop = False
        Me.grpDefDem.Text = "grpDefDem"
        '
        'lstDefDem
        '
        Me.lstDefDem.FormattingEnabled = True
        Me.lstDefDem.Location = New System.Drawing.Point(12, 20)
        Me.lstDefDem.Name = "lstDefDem"
        Me.lstDefDem.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDefDem.Size = New System.Drawing.Size(184, 173)
        Me.lstDefDem.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.botDadosPas)
        Me.TabPage3.Controls.Add(Me.grpEscolhePas)
        Me.TabPage3.Controls.Add(Me.grpDefPas)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(428, 218)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'botDadosPas
        '
        Me.botDadosPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosPas.Location = New System.Drawing.Point(340, 188)
        Me.botDadosPas.Name = "botDadosPas"
        Me.botDadosPas.Size = New System.Drawing.Size(80, 24)
        Me.botDadosPas.TabIndex = 2
        Me.botDadosPas.Text = "botDadosPas"
        Me.botDadosPas.UseVisualStyleBackColor = False
        '
        'grpEscolhePas
        '
        Me.grpEscolhePas.Controls.Add(Me.rbotPas1)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas0)
        Me.grpEscolhePas.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolhePas.Name = "grpEscolhePas"
        Me.grpEscolhePas.Size = New System.Drawing.Size(192, 64)
        Me.grpEscolhePas.TabIndex = 1
        Me.grpEscolhePas.TabStop = False
        Me.grpEscolhePas.Text = "grpEscolhePas"
        '
        'rbotPas1
        '
        Me.rbotPas1.AutoSize = True
        Me.rbotPas1.Location = New System.Drawing.Point(12, 40)
        Me.rbotPas1.Name = "rbotPas1"
        Me.rbotPas1.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas1.TabIndex = 1
        Me.rbotPas1.TabStop = True
        Me.rbotPas1.Text = "rbotPas1"
        Me.rbotPas1.UseVisualStyleBackColor = True
        '
        'rbotPas0
        '
        Me.rbotPas0.AutoSize = True
        Me.rbotPas0.Location = New System.Drawing.Point(12, 20)
        Me.rbotPas0.Name = "rbotPas0"
        Me.rbotPas0.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas0.TabIndex = 0
        Me.rbotPas0.TabStop = True
        Me.rbotPas0.Text = "rbotPas0"
        Me.rbotPas0.UseVisualStyleBackColor = True
        '
        'grpDefPas
        '
        Me.grpDefPas.Controls.Add(Me.lstDefPas)
        Me.grpDefPas.Location = New System.Drawing.Point(8, 8)
        Me.grpDefPas.Name = "grpDefPas"
        Me.grpDefPas.Size = New System.Drawing.Size(208, 204)
        Me.grpDefPas.TabIndex = 0
        Me.grpDefPas.TabStop = False
        Me.grpDefPas.Text = "grpDefPas"
        '
        'lstDefPas
        '
        Me.lstDefPas.FormattingEnabled = True
        Me.lstDefPas.Location = New System.Drawing.Point(12, 20)
        Me.lstDefPas.Name = "lstDefPas"
        Me.lstDefPas.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDefPas.Size = New System.Drawing.Size(184, 173)
        Me.lstDefPas.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.botDadosLnk)
        Me.TabPage4.Controls.Add(Me.grpEscolheLnk)
        Me.TabPage4.Controls.Add(Me.grpDefLnk)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(428, 218)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'botDadosLnk
        '
        Me.botDadosLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosLnk.Location = New System.Drawing.Point(340, 188)
        Me.botDadosLnk.Name = "botDadosLnk"
        Me.botDadosLnk.Size = New System.Drawing.Size(80, 24)
        Me.botDadosLnk.TabIndex = 2
        Me.botDadosLnk.Text = "botDadosLnk"
        Me.botDadosLnk.UseVisualStyleBackColor = False
        '
        'grpEscolheLnk
        '
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk1)
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk0)
        Me.grpEscolheLnk.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheLnk.Name = "grpEscolheLnk"
        Me.grpEscolheLnk.Size = New System.Drawing.Size(192, 64)
        Me.grpEscolheLnk.TabIndex = 1
        Me.grpEscolheLnk.TabStop = False
        Me.grpEscolheLnk.Text = "grpEscolheLnk"
        '
        'rbotLnk1
        '
        Me.rbotLnk1.AutoSize = True
        Me.rbotLnk1.Location = New System.Drawing.Point(12, 40)
        Me.rbotLnk1.Name = "rbotLnk1"
        Me.rbotLnk1.Size = New System.Drawing.Size(67, 17)
        Me.rbotLnk1.TabIndex = 1
        Me.rbotLnk1.TabStop = True
        Me.rbotLnk1.Text = "rbotLnk1"
        Me.rbotLnk1.UseVisualStyleBackColor = True
        '
        'rbotLnk0
        '
        Me.rbotLnk0.AutoSize = True
        Me.rbotLnk0.Location = New System.Drawing.Point(12, 20)
        Me.rbotLnk0.Name = "rbotLnk0"
        Me.rbotLnk0.Size = New System.Drawing.Size(67, 17)
        Me.rbotLnk0.TabIndex = 0
        Me.rbotLnk0.TabStop = True
        Me.rbotLnk0.Text = "rbotLnk0"
        Me.rbotLnk0.UseVisualStyleBackColor = True
        '
        'grpDefLnk
        '
        Me.grpDefLnk.Controls.Add(Me.lstDefLnk)
        Me.grpDefLnk.Location = New System.Drawing.Point(8, 8)
        Me.grpDefLnk.Name = "grpDefLnk"
        Me.grpDefLnk.Size = New System.Drawing.Size(208, 204)
        Me.grpDefLnk.TabIndex = 0
        Me.grpDefLnk.TabStop = False
        Me.grpDefLnk.Text = "grpDefLnk"
        '
        'lstDefLnk
        '
        Me.lstDefLnk.FormattingEnabled = True
        Me.lstDefLnk.Location = New System.Drawing.Point(12, 20)
        Me.lstDefLnk.Name = "lstDefLnk"
        Me.lstDefLnk.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDefLnk.Size = New System.Drawing.Size(184, 173)
        Me.lstDefLnk.TabIndex = 0
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(364, 260)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 1
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'frmDefDados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(452, 292)
        Me.Controls.Add(Me.botSair)
        Me.Controls.Add(Me.tabDados)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefDados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabDados.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpEscolheRes.ResumeLayout(False)
        Me.grpEscolheRes.PerformLayout()
        Me.grpDefRes.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpEscolheDem.ResumeLayout(False)
        Me.grpEscolheDem.PerformLayout()
        Me.grpDefDem.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.grpEscolhePas.ResumeLayout(False)
        Me.grpEscolhePas.PerformLayout()
        Me.grpDefPas.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.grpEscolheLnk.ResumeLayout(False)
        Me.grpEscolheLnk.PerformLayout()
        Me.grpDefLnk.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabDados As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents botDadosRes As System.Windows.Forms.Button
    Friend WithEvents grpEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefRes As System.Windows.Forms.ListBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents botDadosDem As System.Windows.Forms.Button
    Friend WithEvents grpEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefDem As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents botDadosPas As System.Windows.Forms.Button
    Friend WithEvents grpEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefPas As System.Windows.Forms.ListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents botDadosLnk As System.Windows.Forms.Button
    Friend WithEvents grpEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents rbotRes0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas1 As System.Windows.Forms.RadioButton
End Class
