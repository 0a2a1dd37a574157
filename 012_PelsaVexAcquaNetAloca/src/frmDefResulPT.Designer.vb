<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefResulPT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefResulPT))
        Me.tabResul = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.botResulRes = New System.Windows.Forms.Button()
        Me.grpEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotRes10 = New System.Windows.Forms.RadioButton()
        Me.rbotRes9 = New System.Windows.Forms.RadioButton()
        Me.rbotRes8 = New System.Windows.Forms.RadioButton()
        Me.rbotRes7 = New System.Windows.Forms.RadioButton()
        Me.rbotRes6 = New System.Windows.Forms.RadioButton()
        Me.rbotRes5 = New System.Windows.Forms.RadioButton()
        Me.rbotRes4 = New System.Windows.Forms.RadioButton()
        Me.rbotRes3 = New System.Windows.Forms.RadioButton()
        Me.rbotRes2 = New System.Windows.Forms.RadioButton()
        Me.rbotRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotRes0 = New System.Windows.Forms.RadioButton()
        Me.grpDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDefRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.botResulDem = New System.Windows.Forms.Button()
        Me.grpEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotDem12 = New System.Windows.Forms.RadioButton()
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
        Me.botResulPas = New System.Windows.Forms.Button()
        Me.grpEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotPas4 = New System.Windows.Forms.RadioButton()
        Me.rbotPas3 = New System.Windows.Forms.RadioButton()
        Me.rbotPas2 = New System.Windows.Forms.RadioButton()
        Me.rbotPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotPas0 = New System.Windows.Forms.RadioButton()
        Me.grpDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDefPas = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.botResulLnk = New System.Windows.Forms.Button()
        Me.grpEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotLnk4 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk3 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk2 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDefLnk = New System.Windows.Forms.ListBox()
        Me.chkSist = New System.Windows.Forms.CheckBox()
        Me.botSair = New System.Windows.Forms.Button()
        Me.tabResul.SuspendLayout()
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
        'tabResul
        '
        Me.tabResul.Controls.Add(Me.TabPage1)
        Me.tabResul.Controls.Add(Me.TabPage2)
        Me.tabResul.Controls.Add(Me.TabPage3)
        Me.tabResul.Controls.Add(Me.TabPage4)
        Me.tabResul.Location = New System.Drawing.Point(8, 8)
        Me.tabResul.Name = "tabResul"
        Me.tabResul.SelectedIndex = 0
        Me.tabResul.Size = New System.Drawing.Size(488, 356)
        Me.tabResul.TabIndex = 0
        Me.tabResul.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.botResulRes)
        Me.TabPage1.Controls.Add(Me.grpEscolheRes)
        Me.TabPage1.Controls.Add(Me.grpDefRes)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(480, 330)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'botResulRes
        '
        Me.botResulRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulRes.Location = New System.Drawing.Point(392, 300)
        Me.botResulRes.Name = "botResulRes"
        Me.botResulRes.Size = New System.Drawing.Size(80, 24)
        Me.botResulRes.TabIndex = 2
        Me.botResulRes.Text = "botResulRes"
        Me.botResulRes.UseVisualStyleBackColor = False
        '
        'grpEscolheRes
        '
        Me.grpEscolheRes.Controls.Add(Me.rbotRes10)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes9)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes8)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes7)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes6)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes5)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes4)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes3)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes2)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes1)
        Me.grpEscolheRes.Controls.Add(Me.rbotRes0)
        Me.grpEscolheRes.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheRes.Name = "grpEscolheRes"
        Me.grpEscolheRes.Size = New System.Drawing.Size(244, 244)
        Me.grpEscolheRes.TabIndex = 1
        Me.grpEscolheRes.TabStop = False
        Me.grpEscolheRes.Text = "grpEscolheRes"
        '
        'rbotRes10
        '
        Me.rbotRes10.AutoSize = True
        Me.rbotRes10.Location = New System.Drawing.Point(12, 220)
        Me.rbotRes10.Name = "rbotRes10"
        Me.rbotRes10.Size = New System.Drawing.Size(74, 17)
        Me.rbotRes10.TabIndex = 10
        Me.rbotRes10.TabStop = True
        Me.rbotRes10.Text = "rbotRes10"
        Me.rbotRes10.UseVisualStyleBackColor = True
        '
        'rbotRes9
        '
        Me.rbotRes9.AutoSize = True
        Me.rbotRes9.Location = New System.Drawing.Point(12, 200)
        Me.rbotRes9.Name = "rbotRes9"
        Me.rbotRes9.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes9.TabIndex = 9
        Me.rbotRes9.TabStop = True
        Me.rbotRes9.Text = "rbotRes9"
        Me.rbotRes9.UseVisualStyleBackColor = True
        '
        'rbotRes8
        '
        Me.rbotRes8.AutoSize = True
        Me.rbotRes8.Location = New System.Drawing.Point(12, 180)
        Me.rbotRes8.Name = "rbotRes8"
        Me.rbotRes8.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes8.TabIndex = 8
        Me.rbotRes8.TabStop = True
        Me.rbotRes8.Text = "rbotRes8"
        Me.rbotRes8.UseVisualStyleBackColor = True
        '
        'rbotRes7
        '
        Me.rbotRes7.AutoSize = True
        Me.rbotRes7.Location = New System.Drawing.Point(12, 160)
        Me.rbotRes7.Name = "rbotRes7"
        Me.rbotRes7.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes7.TabIndex = 7
        Me.rbotRes7.TabStop = True
        Me.rbotRes7.Text = "rbotRes7"
        Me.rbotRes7.UseVisualStyleBackColor = True
        '
        'rbotRes6
        '
        Me.rbotRes6.AutoSize = True
        Me.rbotRes6.Location = New System.Drawing.Point(12, 140)
        Me.rbotRes6.Name = "rbotRes6"
        Me.rbotRes6.Size = New System.Drawing.Size(68, 17)
        Me.rbotRes6.TabIndex = 6
        Me.rbotRes6.TabStop = True
        Me.rbotRes6.Text = "rbotRes6"
        Me.rbotRes6.UseVisualStyleBackColor = True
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
        Me.grpDefRes.Size = New System.Drawing.Size(208, 284)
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
        Me.lstDefRes.Size = New System.Drawing.Size(184, 251)
        Me.lstDefRes.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.botResulDem)
        Me.TabPage2.Controls.Add(Me.grpEscolheDem)
        Me.TabPage2.Controls.Add(Me.grpDefDem)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(480, 330)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'botResulDem
        '
        Me.botResulDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulDem.Location = New System.Drawing.Point(392, 300)
        Me.botResulDem.Name = "botResulDem"
        Me.botResulDem.Size = New System.Drawing.Size(80, 24)
        Me.botResulDem.TabIndex = 2
        Me.botResulDem.Text = "botResulDem"
        Me.botResulDem.UseVisualStyleBackColor = False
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
        Me.grpEscolheDem.Size = New System.Drawing.Size(244, 284)
        Me.grpEscolheDem.TabIndex = 1
        Me.grpEscolheDem.TabStop = False
        Me.grpEscolheDem.Text = "grpEscolheDem"
        '
        'rbotDem12
        '
        Me.rbotDem12.AutoSize = True
        Me.rbotDem12.Location = New System.Drawing.Point(12, 260)
        Me.rbotDem12.Name = "rbotDem12"
        Me.rbotDem12.Size = New System.Drawing.Size(77, 17)
        Me.rbotDem12.TabIndex = 12
        Me.rbotDem12.TabStop = True
        Me.rbotDem12.Text = "rbotDem12"
        Me.rbotDem12.UseVisualStyleBackColor = True
        '
        'rbotDem11
        '
        Me.rbotDem11.AutoSize = True
        Me.rbotDem11.Location = New System.Drawing.Point(12, 240)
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
        Me.rbotDem10.Location = New System.Drawing.Point(12, 220)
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
        Me.rbotDem9.Location = New System.Drawing.Point(12, 200)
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
        Me.rbotDem8.Location = New System.Drawing.Point(12, 180)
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
        Me.rbotDem7.Location = New System.Drawing.Point(12, 160)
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
        Me.rbotDem6.Location = New System.Drawing.Point(12, 140)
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
        Me.rbotDem5.Location = New System.Drawing.Point(12, 120)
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
        Me.rbotDem4.Location = New System.Drawing.Point(12, 100)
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
        Me.grpDefDem.Size = New System.Drawing.Size(208, 284)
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
        Me.lstDefDem.Size = New System.Drawing.Size(184, 251)
        Me.lstDefDem.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.botResulPas)
        Me.TabPage3.Controls.Add(Me.grpEscolhePas)
        Me.TabPage3.Controls.Add(Me.grpDefPas)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(480, 330)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'botResulPas
        '
        Me.botResulPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulPas.Location = New System.Drawing.Point(392, 300)
        Me.botResulPas.Name = "botResulPas"
        Me.botResulPas.Size = New System.Drawing.Size(80, 24)
        Me.botResulPas.TabIndex = 2
        Me.botResulPas.Text = "botResulPas"
        Me.botResulPas.UseVisualStyleBackColor = False
        '
        'grpEscolhePas
        '
        Me.grpEscolhePas.Controls.Add(Me.rbotPas4)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas3)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas2)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas1)
        Me.grpEscolhePas.Controls.Add(Me.rbotPas0)
        Me.grpEscolhePas.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolhePas.Name = "grpEscolhePas"
        Me.grpEscolhePas.Size = New System.Drawing.Size(244, 124)
        Me.grpEscolhePas.TabIndex = 1
        Me.grpEscolhePas.TabStop = False
        Me.grpEscolhePas.Text = "grpEscolhePas"
        '
        'rbotPas4
        '
        Me.rbotPas4.AutoSize = True
        Me.rbotPas4.Location = New System.Drawing.Point(12, 100)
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
        Me.rbotPas3.Location = New System.Drawing.Point(12, 80)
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
        Me.rbotPas2.Location = New System.Drawing.Point(12, 60)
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
        Me.grpDefPas.Size = New System.Drawing.Size(208, 284)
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
        Me.lstDefPas.Size = New System.Drawing.Size(184, 251)
        Me.lstDefPas.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.botResulLnk)
        Me.TabPage4.Controls.Add(Me.grpEscolheLnk)
        Me.TabPage4.Controls.Add(Me.grpDefLnk)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(480, 330)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'botResulLnk
        '
        Me.botResulLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulLnk.Location = New System.Drawing.Point(392, 300)
        Me.botResulLnk.Name = "botResulLnk"
        Me.botResulLnk.Size = New System.Drawing.Size(80, 24)
        Me.botResulLnk.TabIndex = 2
        Me.botResulLnk.Text = "botResulLnk"
        Me.botResulLnk.UseVisualStyleBackColor = False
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
        Me.grpEscolheLnk.Size = New System.Drawing.Size(244, 124)
        Me.grpEscolheLnk.TabIndex = 1
        Me.grpEscolheLnk.TabStop = False
        Me.grpEscolheLnk.Text = "grpEscolheLnk"
        '
        'rbotLnk4
        '
        Me.rbotLnk4.AutoSize = True
        Me.rbotLnk4.Location = New System.Drawing.Point(12, 100)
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
        Me.rbotLnk3.Location = New System.Drawing.Point(12, 80)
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
        Me.rbotLnk2.Location = New System.Drawing.Point(12, 60)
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
        Me.grpDefLnk.Size = New System.Drawing.Size(208, 284)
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
        Me.lstDefLnk.Size = New System.Drawing.Size(184, 251)
        Me.lstDefLnk.TabIndex = 0
        '
        'chkSist
        '
        Me.chkSist.AutoSize = True
        Me.chkSist.Location = New System.Drawing.Point(8, 372)
        Me.chkSist.Name = "chkSist"
        Me.chkSist.Size = New System.Drawing.Size(61, 17)
        Me.chkSist.TabIndex = 1
        Me.chkSist.TabStop = False
        Me.chkSist.Text = "chkSist"
        Me.chkSist.UseVisualStyleBackColor = True
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(412, 368)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 2
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'frmDefResulPT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(501, 398)
        Me.Controls.Add(Me.tabResul)
        Me.Controls.Add(Me.chkSist)
        Me.Controls.Add(Me.botSair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefResulPT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabResul.ResumeLayout(False)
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
        Me.PerformLayout()

    End Sub

    Friend WithEvents tabResul As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents botResulRes As System.Windows.Forms.Button
    Friend WithEvents grpEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefRes As System.Windows.Forms.ListBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents botResulDem As System.Windows.Forms.Button
    Friend WithEvents grpEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefDem As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents botResulPas As System.Windows.Forms.Button
    Friend WithEvents grpEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefPas As System.Windows.Forms.ListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents botResulLnk As System.Windows.Forms.Button
    Friend WithEvents grpEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents grpDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents chkSist As System.Windows.Forms.CheckBox
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents rbotRes0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes9 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem12 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem11 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem9 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk0 As System.Windows.Forms.RadioButton

End Class
