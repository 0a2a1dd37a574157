<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDefDados
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefDados))
        Me.tabDados = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.botDadosRes = New System.Windows.Forms.Button()
        Me.grpEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotRes0 = New System.Windows.Forms.RadioButton()
        Me.grpDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDefRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.botDadosDem = New System.Windows.Forms.Button()
        Me.grpEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotDem11 = New System.Windows.Forms.RadioButton()
        Me.rbotDem10 = New System.Windows.Forms.RadioButton()
        Me.rbotDem9 = New System.Windows.Forms.RadioButton()
        Me.rbotDem8 = New System.Windows.Forms.RadioButton()
        Me.rbotDem7 = New System.Windows.Forms.RadioButton()
        Me.rbotDem6 = New System.Windows.Forms.RadioButton()
        Me.rbotDem5 = New System.Windows.Forms.RadioButton()
        Me.rbotDem4 = New System.Windows.Forms.RadioButton()
        Me.rbotDem3 = New System.Windows.Forms.RadioButton()
        Me.rbotDem2 = New System.Windows.Forms.RadioButton()
        Me.rbotDem1 = New System.Windows.Forms.RadioButton()
        Me.rbotDem0 = New System.Windows.Forms.RadioButton()
        Me.grpDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDefDem = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.botDadosPas = New System.Windows.Forms.Button()
        Me.grpEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotPas11 = New System.Windows.Forms.RadioButton()
        Me.rbotPas10 = New System.Windows.Forms.RadioButton()
        Me.rbotPas9 = New System.Windows.Forms.RadioButton()
        Me.rbotPas8 = New System.Windows.Forms.RadioButton()
        Me.rbotPas7 = New System.Windows.Forms.RadioButton()
        Me.rbotPas6 = New System.Windows.Forms.RadioButton()
        Me.rbotPas5 = New System.Windows.Forms.RadioButton()
        Me.rbotPas4 = New System.Windows.Forms.RadioButton()
        Me.rbotPas3 = New System.Windows.Forms.RadioButton()
        Me.rbotPas2 = New System.Windows.Forms.RadioButton()
        Me.rbotPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotPas0 = New System.Windows.Forms.RadioButton()
        Me.grpDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDefPas = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.botDadosLnk = New System.Windows.Forms.Button()
        Me.grpEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotLnk4 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk3 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk2 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDefLnk = New System.Windows.Forms.ListBox()
        Me.botSair = New System.Windows.Forms.Button()
        Me.rbotDem12 = New System.Windows.Forms.RadioButton()
        Me.rbotRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotPas12 = New System.Windows.Forms.RadioButton()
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
        Me.tabDados.Size = New System.Drawing.Size(436, 307)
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
        Me.TabPage1.Size = New System.Drawing.Size(428, 281)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'botDadosRes
        '
        Me.botDadosRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosRes.Location = New System.Drawing.Point(340, 249)
        Me.botDadosRes.Name = "botDadosRes"
        Me.botDadosRes.Size = New System.Drawing.Size(80, 24)
        Me.botDadosRes.TabIndex = 2
        Me.botDadosRes.Text = "botDadosRes"
        Me.botDadosRes.UseVisualStyleBackColor = False
        '
        'grpEscolheRes
        '
        Me.grpEscolheRes.Controls.Add(Me.rbotRes1)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes0)
        Me.grpEscolheRes.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheRes.Name = "grpEscolheRes"
        Me.grpEscolheRes.Size = New System.Drawing.Size(192, 56)
        Me.grpEscolheRes.TabIndex = 1
        Me.grpEscolheRes.TabStop = False
        Me.grpEscolheRes.Text = "grpEscolheRes"
        '
        'rbotRes0
        '
        Me.rbotRes0.AutoSize = True
        Me.rbotRes0.Location = New System.Drawing.Point(12, 16)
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
        Me.grpDefRes.Size = New System.Drawing.Size(208, 235)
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
        Me.lstDefRes.Size = New System.Drawing.Size(184, 199)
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
        Me.TabPage2.Size = New System.Drawing.Size(428, 281)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'botDadosDem
        '
        Me.botDadosDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosDem.Location = New System.Drawing.Point(340, 249)
        Me.botDadosDem.Name = "botDadosDem"
        Me.botDadosDem.Size = New System.Drawing.Size(80, 24)
        Me.botDadosDem.TabIndex = 2
        Me.botDadosDem.Text = "botDadosDem"
        Me.botDadosDem.UseVisualStyleBackColor = False
        '
        'grpEscolheDem
        '
        Me.grpEscolheDem.Controls.Add(Me.rbotDem12)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem11)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem10)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem9)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem8)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem7)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem6)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem5)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem4)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem3)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem2)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem1)
        Me.grpEscolheDem.Controls.Add(Me.rbotDem0)
        Me.grpEscolheDem.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheDem.Name = "grpEscolheDem"
        Me.grpEscolheDem.Size = New System.Drawing.Size(192, 235)
        Me.grpEscolheDem.TabIndex = 1
        Me.grpEscolheDem.TabStop = False
        Me.grpEscolheDem.Text = "grpEscolheDem"
        '
        'rbotDem11
        '
        Me.rbotDem11.AutoSize = True
        Me.rbotDem11.Location = New System.Drawing.Point(12, 192)
        Me.rbotDem11.Name = "rbotDem11"
        Me.rbotDem11.Size = New System.Drawing.Size(77, 17)
        Me.rbotDem11.TabIndex = 11
        Me.rbotDem11.TabStop = True
        Me.rbotDem11.Text = "rbotDem11"
        Me.rbotDem11.UseVisualStyleBackColor = True
        '
        'rbotDem10
        '
        Me.rbotDem10.AutoSize = True
        Me.rbotDem10.Location = New System.Drawing.Point(12, 176)
        Me.rbotDem10.Name = "rbotDem10"
        Me.rbotDem10.Size = New System.Drawing.Size(77, 17)
        Me.rbotDem10.TabIndex = 10
        Me.rbotDem10.TabStop = True
        Me.rbotDem10.Text = "rbotDem10"
        Me.rbotDem10.UseVisualStyleBackColor = True
        '
        'rbotDem9
        '
        Me.rbotDem9.AutoSize = True
        Me.rbotDem9.Location = New System.Drawing.Point(12, 160)
        Me.rbotDem9.Name = "rbotDem9"
        Me.rbotDem9.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem9.TabIndex = 9
        Me.rbotDem9.TabStop = True
        Me.rbotDem9.Text = "rbotDem9"
        Me.rbotDem9.UseVisualStyleBackColor = True
        '
        'rbotDem8
        '
        Me.rbotDem8.AutoSize = True
        Me.rbotDem8.Location = New System.Drawing.Point(12, 144)
        Me.rbotDem8.Name = "rbotDem8"
        Me.rbotDem8.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem8.TabIndex = 8
        Me.rbotDem8.TabStop = True
        Me.rbotDem8.Text = "rbotDem8"
        Me.rbotDem8.UseVisualStyleBackColor = True
        '
        'rbotDem7
        '
        Me.rbotDem7.AutoSize = True
        Me.rbotDem7.Location = New System.Drawing.Point(12, 128)
        Me.rbotDem7.Name = "rbotDem7"
        Me.rbotDem7.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem7.TabIndex = 7
        Me.rbotDem7.TabStop = True
        Me.rbotDem7.Text = "rbotDem7"
        Me.rbotDem7.UseVisualStyleBackColor = True
        '
        'rbotDem6
        '
        Me.rbotDem6.AutoSize = True
        Me.rbotDem6.Location = New System.Drawing.Point(12, 112)
        Me.rbotDem6.Name = "rbotDem6"
        Me.rbotDem6.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem6.TabIndex = 6
        Me.rbotDem6.TabStop = True
        Me.rbotDem6.Text = "rbotDem6"
        Me.rbotDem6.UseVisualStyleBackColor = True
        '
        'rbotDem5
        '
        Me.rbotDem5.AutoSize = True
        Me.rbotDem5.Location = New System.Drawing.Point(12, 96)
        Me.rbotDem5.Name = "rbotDem5"
        Me.rbotDem5.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem5.TabIndex = 5
        Me.rbotDem5.TabStop = True
        Me.rbotDem5.Text = "rbotDem5"
        Me.rbotDem5.UseVisualStyleBackColor = True
        '
        'rbotDem4
        '
        Me.rbotDem4.AutoSize = True
        Me.rbotDem4.Location = New System.Drawing.Point(12, 80)
        Me.rbotDem4.Name = "rbotDem4"
        Me.rbotDem4.Size = New System.Drawing.Size(71, 17)
        Me.rbotDem4.TabIndex = 4
        Me.rbotDem4.TabStop = True
        Me.rbotDem4.Text = "rbotDem4"
        Me.rbotDem4.UseVisualStyleBackColor = True
        '
        'rbotDem3
        '
        Me.rbotDem3.AutoSize = True
        Me.rbotDem3.Location = New System.Drawing.Point(12, 64)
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
        Me.rbotDem2.Location = New System.Drawing.Point(12, 48)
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
        Me.rbotDem1.Location = New System.Drawing.Point(12, 32)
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
        Me.rbotDem0.Location = New System.Drawing.Point(12, 16)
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
        Me.grpDefDem.Size = New System.Drawing.Size(208, 235)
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
        Me.lstDefDem.Size = New System.Drawing.Size(184, 199)
        Me.lstDefDem.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.botDadosPas)
        Me.TabPage3.Controls.Add(Me.grpEscolhePas)
        Me.TabPage3.Controls.Add(Me.grpDefPas)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(428, 281)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'botDadosPas
        '
        Me.botDadosPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosPas.Location = New System.Drawing.Point(340, 249)
        Me.botDadosPas.Name = "botDadosPas"
        Me.botDadosPas.Size = New System.Drawing.Size(80, 24)
        Me.botDadosPas.TabIndex = 2
        Me.botDadosPas.Text = "botDadosPas"
        Me.botDadosPas.UseVisualStyleBackColor = False
        '
        'grpEscolhePas
        '
        Me.grpEscolhePas.Controls.Add(Me.rbotPas12)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas11)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas10)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas9)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas8)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas7)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas6)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas5)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas4)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas3)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas2)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas1)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas0)
        Me.grpEscolhePas.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolhePas.Name = "grpEscolhePas"
        Me.grpEscolhePas.Size = New System.Drawing.Size(192, 235)
        Me.grpEscolhePas.TabIndex = 1
        Me.grpEscolhePas.TabStop = False
        Me.grpEscolhePas.Text = "grpEscolhePas"
        '
        'rbotPas11
        '
        Me.rbotPas11.AutoSize = True
        Me.rbotPas11.Location = New System.Drawing.Point(12, 192)
        Me.rbotPas11.Name = "rbotPas11"
        Me.rbotPas11.Size = New System.Drawing.Size(73, 17)
        Me.rbotPas11.TabIndex = 11
        Me.rbotPas11.TabStop = True
        Me.rbotPas11.Text = "rbotPas11"
        Me.rbotPas11.UseVisualStyleBackColor = True
        '
        'rbotPas10
        '
        Me.rbotPas10.AutoSize = True
        Me.rbotPas10.Location = New System.Drawing.Point(12, 176)
        Me.rbotPas10.Name = "rbotPas10"
        Me.rbotPas10.Size = New System.Drawing.Size(73, 17)
        Me.rbotPas10.TabIndex = 10
        Me.rbotPas10.TabStop = True
        Me.rbotPas10.Text = "rbotPas10"
        Me.rbotPas10.UseVisualStyleBackColor = True
        '
        'rbotPas9
        '
        Me.rbotPas9.AutoSize = True
        Me.rbotPas9.Location = New System.Drawing.Point(12, 160)
        Me.rbotPas9.Name = "rbotPas9"
        Me.rbotPas9.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas9.TabIndex = 9
        Me.rbotPas9.TabStop = True
        Me.rbotPas9.Text = "rbotPas9"
        Me.rbotPas9.UseVisualStyleBackColor = True
        '
        'rbotPas8
        '
        Me.rbotPas8.AutoSize = True
        Me.rbotPas8.Location = New System.Drawing.Point(12, 144)
        Me.rbotPas8.Name = "rbotPas8"
        Me.rbotPas8.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas8.TabIndex = 8
        Me.rbotPas8.TabStop = True
        Me.rbotPas8.Text = "rbotPas8"
        Me.rbotPas8.UseVisualStyleBackColor = True
        '
        'rbotPas7
        '
        Me.rbotPas7.AutoSize = True
        Me.rbotPas7.Location = New System.Drawing.Point(12, 128)
        Me.rbotPas7.Name = "rbotPas7"
        Me.rbotPas7.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas7.TabIndex = 7
        Me.rbotPas7.TabStop = True
        Me.rbotPas7.Text = "rbotPas7"
        Me.rbotPas7.UseVisualStyleBackColor = True
        '
        'rbotPas6
        '
        Me.rbotPas6.AutoSize = True
        Me.rbotPas6.Location = New System.Drawing.Point(12, 112)
        Me.rbotPas6.Name = "rbotPas6"
        Me.rbotPas6.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas6.TabIndex = 6
        Me.rbotPas6.TabStop = True
        Me.rbotPas6.Text = "rbotPas6"
        Me.rbotPas6.UseVisualStyleBackColor = True
        '
        'rbotPas5
        '
        Me.rbotPas5.AutoSize = True
        Me.rbotPas5.Location = New System.Drawing.Point(12, 96)
        Me.rbotPas5.Name = "rbotPas5"
        Me.rbotPas5.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas5.TabIndex = 5
        Me.rbotPas5.TabStop = True
        Me.rbotPas5.Text = "rbotPas5"
        Me.rbotPas5.UseVisualStyleBackColor = True
        '
        'rbotPas4
        '
        Me.rbotPas4.AutoSize = True
        Me.rbotPas4.Location = New System.Drawing.Point(12, 80)
        Me.rbotPas4.Name = "rbotPas4"
        Me.rbotPas4.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas4.TabIndex = 4
        Me.rbotPas4.TabStop = True
        Me.rbotPas4.Text = "rbotPas4"
        Me.rbotPas4.UseVisualStyleBackColor = True
        '
        'rbotPas3
        '
        Me.rbotPas3.AutoSize = True
        Me.rbotPas3.Location = New System.Drawing.Point(12, 64)
        Me.rbotPas3.Name = "rbotPas3"
        Me.rbotPas3.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas3.TabIndex = 3
        Me.rbotPas3.TabStop = True
        Me.rbotPas3.Text = "rbotPas3"
        Me.rbotPas3.UseVisualStyleBackColor = True
        '
        'rbotPas2
        '
        Me.rbotPas2.AutoSize = True
        Me.rbotPas2.Location = New System.Drawing.Point(12, 48)
        Me.rbotPas2.Name = "rbotPas2"
        Me.rbotPas2.Size = New System.Drawing.Size(67, 17)
        Me.rbotPas2.TabIndex = 2
        Me.rbotPas2.TabStop = True
        Me.rbotPas2.Text = "rbotPas2"
        Me.rbotPas2.UseVisualStyleBackColor = True
        '
        'rbotPas1
        '
        Me.rbotPas1.AutoSize = True
        Me.rbotPas1.Location = New System.Drawing.Point(12, 32)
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
        Me.rbotPas0.Location = New System.Drawing.Point(12, 16)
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
        Me.grpDefPas.Size = New System.Drawing.Size(208, 235)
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
        Me.lstDefPas.Size = New System.Drawing.Size(184, 199)
        Me.lstDefPas.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.botDadosLnk)
        Me.TabPage4.Controls.Add(Me.grpEscolheLnk)
        Me.TabPage4.Controls.Add(Me.grpDefLnk)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(428, 281)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'botDadosLnk
        '
        Me.botDadosLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosLnk.Location = New System.Drawing.Point(340, 249)
        Me.botDadosLnk.Name = "botDadosLnk"
        Me.botDadosLnk.Size = New System.Drawing.Size(80, 24)
        Me.botDadosLnk.TabIndex = 2
        Me.botDadosLnk.Text = "botDadosLnk"
        Me.botDadosLnk.UseVisualStyleBackColor = False
        '
        'grpEscolheLnk
        '
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk4)
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk3)
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk2)
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk1)
        Me.grpEscolheLnk.Controls.Add(Me.rbotLnk0)
        Me.grpEscolheLnk.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheLnk.Name = "grpEscolheLnk"
        Me.grpEscolheLnk.Size = New System.Drawing.Size(192, 104)
        Me.grpEscolheLnk.TabIndex = 1
        Me.grpEscolheLnk.TabStop = False
        Me.grpEscolheLnk.Text = "grpEscolheLnk"
        '
        'rbotLnk4
        '
        Me.rbotLnk4.AutoSize = True
        Me.rbotLnk4.Location = New System.Drawing.Point(12, 80)
        Me.rbotLnk4.Name = "rbotLnk4"
        Me.rbotLnk4.Size = New System.Drawing.Size(67, 17)
        Me.rbotLnk4.TabIndex = 4
        Me.rbotLnk4.TabStop = True
        Me.rbotLnk4.Text = "rbotLnk4"
        Me.rbotLnk4.UseVisualStyleBackColor = True
        '
        'rbotLnk3
        '
        Me.rbotLnk3.AutoSize = True
        Me.rbotLnk3.Location = New System.Drawing.Point(12, 64)
        Me.rbotLnk3.Name = "rbotLnk3"
        Me.rbotLnk3.Size = New System.Drawing.Size(67, 17)
        Me.rbotLnk3.TabIndex = 3
        Me.rbotLnk3.TabStop = True
        Me.rbotLnk3.Text = "rbotLnk3"
        Me.rbotLnk3.UseVisualStyleBackColor = True
        '
        'rbotLnk2
        '
        Me.rbotLnk2.AutoSize = True
        Me.rbotLnk2.Location = New System.Drawing.Point(12, 48)
        Me.rbotLnk2.Name = "rbotLnk2"
        Me.rbotLnk2.Size = New System.Drawing.Size(67, 17)
        Me.rbotLnk2.TabIndex = 2
        Me.rbotLnk2.TabStop = True
        Me.rbotLnk2.Text = "rbotLnk2"
        Me.rbotLnk2.UseVisualStyleBackColor = True
        '
        'rbotLnk1
        '
        Me.rbotLnk1.AutoSize = True
        Me.rbotLnk1.Location = New System.Drawing.Point(12, 32)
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
        Me.rbotLnk0.Location = New System.Drawing.Point(12, 16)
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
        Me.grpDefLnk.Size = New System.Drawing.Size(208, 235)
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
        Me.lstDefLnk.Size = New System.Drawing.Size(184, 199)
        Me.lstDefLnk.TabIndex = 0
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(364, 321)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 1
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'rbotDem12
        '
        Me.rbotDem12.AutoSize = True
        Me.rbotDem12.Location = New System.Drawing.Point(12, 208)
        Me.rbotDem12.Name = "rbotDem12"
        Me.rbotDem12.Size = New System.Drawing.Size(77, 17)
        Me.rbotDem12.TabIndex = 12
        Me.rbotDem12.TabStop = True
        Me.rbotDem12.Text = "rbotDem12"
        Me.rbotDem12.UseVisualStyleBackColor = True
        '
        'rbotRes1
        '
        Me.rbotRes1.AutoSize = True
        Me.rbotRes1.Location = New System.Drawing.Point(12, 32)
        Me.rbotRes1.Name = "rbotRes1"
        Me.rbotRes1.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes1.TabIndex = 1
        Me.rbotRes1.TabStop = True
        Me.rbotRes1.Text = "rbotRes1"
        Me.rbotRes1.UseVisualStyleBackColor = True
        '
        'rbotPas12
        '
        Me.rbotPas12.AutoSize = True
        Me.rbotPas12.Location = New System.Drawing.Point(12, 208)
        Me.rbotPas12.Name = "rbotPas12"
        Me.rbotPas12.Size = New System.Drawing.Size(73, 17)
        Me.rbotPas12.TabIndex = 12
        Me.rbotPas12.TabStop = True
        Me.rbotPas12.Text = "rbotPas12"
        Me.rbotPas12.UseVisualStyleBackColor = True
        '
        'frmDefDados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(452, 354)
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

    Friend WithEvents tabDados As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents botDadosRes As Button
    Friend WithEvents grpEscolheRes As GroupBox
    Friend WithEvents grpDefRes As GroupBox
    Friend WithEvents lstDefRes As ListBox
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents botDadosDem As Button
    Friend WithEvents grpEscolheDem As GroupBox
    Friend WithEvents grpDefDem As GroupBox
    Friend WithEvents lstDefDem As ListBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents botDadosPas As Button
    Friend WithEvents grpEscolhePas As GroupBox
    Friend WithEvents grpDefPas As GroupBox
    Friend WithEvents lstDefPas As ListBox
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents botDadosLnk As Button
    Friend WithEvents grpEscolheLnk As GroupBox
    Friend WithEvents grpDefLnk As GroupBox
    Friend WithEvents lstDefLnk As ListBox
    Friend WithEvents botSair As Button
    Friend WithEvents rbotRes0 As RadioButton
    Friend WithEvents rbotDem3 As RadioButton
    Friend WithEvents rbotDem2 As RadioButton
    Friend WithEvents rbotDem1 As RadioButton
    Friend WithEvents rbotDem0 As RadioButton
    Friend WithEvents rbotPas0 As RadioButton
    Friend WithEvents rbotLnk0 As RadioButton
    Friend WithEvents rbotLnk1 As RadioButton
    Friend WithEvents rbotPas1 As RadioButton
    Friend WithEvents rbotDem11 As RadioButton
    Friend WithEvents rbotDem10 As RadioButton
    Friend WithEvents rbotDem9 As RadioButton
    Friend WithEvents rbotDem8 As RadioButton
    Friend WithEvents rbotDem7 As RadioButton
    Friend WithEvents rbotDem6 As RadioButton
    Friend WithEvents rbotDem5 As RadioButton
    Friend WithEvents rbotDem4 As RadioButton
    Friend WithEvents rbotPas11 As RadioButton
    Friend WithEvents rbotPas10 As RadioButton
    Friend WithEvents rbotPas9 As RadioButton
    Friend WithEvents rbotPas8 As RadioButton
    Friend WithEvents rbotPas7 As RadioButton
    Friend WithEvents rbotPas6 As RadioButton
    Friend WithEvents rbotPas5 As RadioButton
    Friend WithEvents rbotPas4 As RadioButton
    Friend WithEvents rbotPas3 As RadioButton
    Friend WithEvents rbotPas2 As RadioButton
    Friend WithEvents rbotLnk4 As RadioButton
    Friend WithEvents rbotLnk3 As RadioButton
    Friend WithEvents rbotLnk2 As RadioButton
    Friend WithEvents rbotRes1 As RadioButton
    Friend WithEvents rbotDem12 As RadioButton
    Friend WithEvents rbotPas12 As RadioButton
End Class
