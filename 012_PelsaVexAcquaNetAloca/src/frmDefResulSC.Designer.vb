<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefResulSC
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
    'Modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefResulSC))
        Me.botSair = New System.Windows.Forms.Button()
        Me.botResul = New System.Windows.Forms.Button()
        Me.chkSist = New System.Windows.Forms.CheckBox()
        Me.tabResul = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.botResumoRes = New System.Windows.Forms.Button()
        Me.grpEscolheRes = New System.Windows.Forms.GroupBox()
        Me.chkRes8 = New System.Windows.Forms.CheckBox()
        Me.chkRes7 = New System.Windows.Forms.CheckBox()
        Me.chkRes6 = New System.Windows.Forms.CheckBox()
        Me.chkRes5 = New System.Windows.Forms.CheckBox()
        Me.chkRes4 = New System.Windows.Forms.CheckBox()
        Me.chkRes3 = New System.Windows.Forms.CheckBox()
        Me.chkRes2 = New System.Windows.Forms.CheckBox()
        Me.chkRes1 = New System.Windows.Forms.CheckBox()
        Me.chkRes0 = New System.Windows.Forms.CheckBox()
        Me.grpDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDefRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.botResumoDem = New System.Windows.Forms.Button()
        Me.grpEscolheDem = New System.Windows.Forms.GroupBox()
        Me.chkDem7 = New System.Windows.Forms.CheckBox()
        Me.chkDem6 = New System.Windows.Forms.CheckBox()
        Me.chkDem5 = New System.Windows.Forms.CheckBox()
        Me.chkDem4 = New System.Windows.Forms.CheckBox()
        Me.chkDem3 = New System.Windows.Forms.CheckBox()
        Me.chkDem2 = New System.Windows.Forms.CheckBox()
        Me.chkDem1 = New System.Windows.Forms.CheckBox()
        Me.chkDem0 = New System.Windows.Forms.CheckBox()
        Me.grpDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDefDem = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.botResumoPas = New System.Windows.Forms.Button()
        Me.grpEscolhePas = New System.Windows.Forms.GroupBox()
        Me.chkPas3 = New System.Windows.Forms.CheckBox()
        Me.chkPas2 = New System.Windows.Forms.CheckBox()
        Me.chkPas1 = New System.Windows.Forms.CheckBox()
        Me.chkPas0 = New System.Windows.Forms.CheckBox()
        Me.grpDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDefPas = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.botResumoLnk = New System.Windows.Forms.Button()
        Me.grpEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.chkLnk3 = New System.Windows.Forms.CheckBox()
        Me.chkLnk2 = New System.Windows.Forms.CheckBox()
        Me.chkLnk1 = New System.Windows.Forms.CheckBox()
        Me.chkLnk0 = New System.Windows.Forms.CheckBox()
        Me.grpDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDefLnk = New System.Windows.Forms.ListBox()
        Me.chkPas4 = New System.Windows.Forms.CheckBox()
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
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(364, 292)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 2
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'botResul
        '
        Me.botResul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResul.Location = New System.Drawing.Point(276, 292)
        Me.botResul.Name = "botResul"
        Me.botResul.Size = New System.Drawing.Size(80, 24)
        Me.botResul.TabIndex = 3
        Me.botResul.Text = "botResul"
        Me.botResul.UseVisualStyleBackColor = False
        '
        'chkSist
        '
        Me.chkSist.AutoSize = True
        Me.chkSist.Location = New System.Drawing.Point(8, 296)
        Me.chkSist.Name = "chkSist"
        Me.chkSist.Size = New System.Drawing.Size(61, 17)
        Me.chkSist.TabIndex = 1
        Me.chkSist.TabStop = False
        Me.chkSist.Text = "chkSist"
        Me.chkSist.UseVisualStyleBackColor = True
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
        Me.tabResul.Size = New System.Drawing.Size(436, 276)
        Me.tabResul.TabIndex = 0
        Me.tabResul.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.botResumoRes)
        Me.TabPage1.Controls.Add(Me.grpEscolheRes)
        Me.TabPage1.Controls.Add(Me.grpDefRes)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(428, 250)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'botResumoRes
        '
        Me.botResumoRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoRes.Location = New System.Drawing.Point(340, 220)
        Me.botResumoRes.Name = "botResumoRes"
        Me.botResumoRes.Size = New System.Drawing.Size(80, 24)
        Me.botResumoRes.TabIndex = 2
        Me.botResumoRes.Text = "botResumoRes"
        Me.botResumoRes.UseVisualStyleBackColor = False
        '
        'grpEscolheRes
        '
        Me.grpEscolheRes.Controls.Add(Me.chkRes8)
        Me.grpEscolheRes.Controls.Add(Me.chkRes7)
        Me.grpEscolheRes.Controls.Add(Me.chkRes6)
        Me.grpEscolheRes.Controls.Add(Me.chkRes5)
        Me.grpEscolheRes.Controls.Add(Me.chkRes4)
        Me.grpEscolheRes.Controls.Add(Me.chkRes3)
        Me.grpEscolheRes.Controls.Add(Me.chkRes2)
        Me.grpEscolheRes.Controls.Add(Me.chkRes1)
        Me.grpEscolheRes.Controls.Add(Me.chkRes0)
        Me.grpEscolheRes.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheRes.Name = "grpEscolheRes"
        Me.grpEscolheRes.Size = New System.Drawing.Size(192, 204)
        Me.grpEscolheRes.TabIndex = 1
        Me.grpEscolheRes.TabStop = False
        Me.grpEscolheRes.Text = "grpEscolheRes"
        '
        'chkRes8
        '
        Me.chkRes8.AutoSize = True
        Me.chkRes8.Location = New System.Drawing.Point(12, 180)
        Me.chkRes8.Name = "chkRes8"
        Me.chkRes8.Size = New System.Drawing.Size(69, 17)
        Me.chkRes8.TabIndex = 8
        Me.chkRes8.TabStop = False
        Me.chkRes8.Text = "chkRes8"
        Me.chkRes8.UseVisualStyleBackColor = True
        '
        'chkRes7
        '
        Me.chkRes7.AutoSize = True
        Me.chkRes7.Location = New System.Drawing.Point(12, 160)
        Me.chkRes7.Name = "chkRes7"
        Me.chkRes7.Size = New System.Drawing.Size(69, 17)
        Me.chkRes7.TabIndex = 7
        Me.chkRes7.TabStop = False
        Me.chkRes7.Text = "chkRes7"
        Me.chkRes7.UseVisualStyleBackColor = True
        '
        'chkRes6
        '
        Me.chkRes6.AutoSize = True
        Me.chkRes6.Location = New System.Drawing.Point(12, 140)
        Me.chkRes6.Name = "chkRes6"
        Me.chkRes6.Size = New System.Drawing.Size(69, 17)
        Me.chkRes6.TabIndex = 6
        Me.chkRes6.TabStop = False
        Me.chkRes6.Text = "chkRes6"
        Me.chkRes6.UseVisualStyleBackColor = True
        '
        'chkRes5
        '
        Me.chkRes5.AutoSize = True
        Me.chkRes5.Location = New System.Drawing.Point(12, 120)
        Me.chkRes5.Name = "chkRes5"
        Me.chkRes5.Size = New System.Drawing.Size(69, 17)
        Me.chkRes5.TabIndex = 5
        Me.chkRes5.TabStop = False
        Me.chkRes5.Text = "chkRes5"
        Me.chkRes5.UseVisualStyleBackColor = True
        '
        'chkRes4
        '
        Me.chkRes4.AutoSize = True
        Me.chkRes4.Location = New System.Drawing.Point(12, 100)
        Me.chkRes4.Name = "chkRes4"
        Me.chkRes4.Size = New System.Drawing.Size(69, 17)
        Me.chkRes4.TabIndex = 4
        Me.chkRes4.TabStop = False
        Me.chkRes4.Text = "chkRes4"
        Me.chkRes4.UseVisualStyleBackColor = True
        '
        'chkRes3
        '
        Me.chkRes3.AutoSize = True
        Me.chkRes3.Location = New System.Drawing.Point(12, 80)
        Me.chkRes3.Name = "chkRes3"
        Me.chkRes3.Size = New System.Drawing.Size(69, 17)
        Me.chkRes3.TabIndex = 3
        Me.chkRes3.TabStop = False
        Me.chkRes3.Text = "chkRes3"
        Me.chkRes3.UseVisualStyleBackColor = True
        '
        'chkRes2
        '
        Me.chkRes2.AutoSize = True
        Me.chkRes2.Location = New System.Drawing.Point(12, 60)
        Me.chkRes2.Name = "chkRes2"
        Me.chkRes2.Size = New System.Drawing.Size(69, 17)
        Me.chkRes2.TabIndex = 2
        Me.chkRes2.TabStop = False
        Me.chkRes2.Text = "chkRes2"
        Me.chkRes2.UseVisualStyleBackColor = True
        '
        'chkRes1
        '
        Me.chkRes1.AutoSize = True
        Me.chkRes1.Location = New System.Drawing.Point(12, 40)
        Me.chkRes1.Name = "chkRes1"
        Me.chkRes1.Size = New System.Drawing.Size(69, 17)
        Me.chkRes1.TabIndex = 1
        Me.chkRes1.TabStop = False
        Me.chkRes1.Text = "chkRes1"
        Me.chkRes1.UseVisualStyleBackColor = True
        '
        'chkRes0
        '
        Me.chkRes0.AutoSize = True
        Me.chkRes0.Location = New System.Drawing.Point(12, 20)
        Me.chkRes0.Name = "chkRes0"
        Me.chkRes0.Size = New System.Drawing.Size(69, 17)
        Me.chkRes0.TabIndex = 0
        Me.chkRes0.TabStop = False
        Me.chkRes0.Text = "chkRes0"
        Me.chkRes0.UseVisualStyleBackColor = True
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
        Me.TabPage2.Controls.Add(Me.botResumoDem)
        Me.TabPage2.Controls.Add(Me.grpEscolheDem)
        Me.TabPage2.Controls.Add(Me.grpDefDem)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(428, 250)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'botResumoDem
        '
        Me.botResumoDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoDem.Location = New System.Drawing.Point(340, 220)
        Me.botResumoDem.Name = "botResumoDem"
        Me.botResumoDem.Size = New System.Drawing.Size(80, 24)
        Me.botResumoDem.TabIndex = 2
        Me.botResumoDem.Text = "botResumoDem"
        Me.botResumoDem.UseVisualStyleBackColor = False
        '
        'grpEscolheDem
        '
        Me.grpEscolheDem.Controls.Add(Me.chkDem7)
        Me.grpEscolheDem.Controls.Add(Me.chkDem6)
        Me.grpEscolheDem.Controls.Add(Me.chkDem5)
        Me.grpEscolheDem.Controls.Add(Me.chkDem4)
        Me.grpEscolheDem.Controls.Add(Me.chkDem3)
        Me.grpEscolheDem.Controls.Add(Me.chkDem2)
        Me.grpEscolheDem.Controls.Add(Me.chkDem1)
        Me.grpEscolheDem.Controls.Add(Me.chkDem0)
        Me.grpEscolheDem.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheDem.Name = "grpEscolheDem"
        Me.grpEscolheDem.Size = New System.Drawing.Size(192, 184)
        Me.grpEscolheDem.TabIndex = 1
        Me.grpEscolheDem.TabStop = False
        Me.grpEscolheDem.Text = "grpEscolheDem"
        '
        'chkDem7
        '
        Me.chkDem7.AutoSize = True
        Me.chkDem7.Location = New System.Drawing.Point(12, 160)
        Me.chkDem7.Name = "chkDem7"
        Me.chkDem7.Size = New System.Drawing.Size(72, 17)
        Me.chkDem7.TabIndex = 7
        Me.chkDem7.TabStop = False
        Me.chkDem7.Text = "chkDem7"
        Me.chkDem7.UseVisualStyleBackColor = True
        '
        'chkDem6
        '
        Me.chkDem6.AutoSize = True
        Me.chkDem6.Location = New System.Drawing.Point(12, 140)
        Me.chkDem6.Name = "chkDem6"
        Me.chkDem6.Size = New System.Drawing.Size(72, 17)
        Me.chkDem6.TabIndex = 6
        Me.chkDem6.TabStop = False
        Me.chkDem6.Text = "chkDem6"
        Me.chkDem6.UseVisualStyleBackColor = True
        '
        'chkDem5
        '
        Me.chkDem5.AutoSize = True
        Me.chkDem5.Location = New System.Drawing.Point(12, 120)
        Me.chkDem5.Name = "chkDem5"
        Me.chkDem5.Size = New System.Drawing.Size(72, 17)
        Me.chkDem5.TabIndex = 5
        Me.chkDem5.TabStop = False
        Me.chkDem5.Text = "chkDem5"
        Me.chkDem5.UseVisualStyleBackColor = True
        '
        'chkDem4
        '
        Me.chkDem4.AutoSize = True
        Me.chkDem4.Location = New System.Drawing.Point(12, 100)
        Me.chkDem4.Name = "chkDem4"
        Me.chkDem4.Size = New System.Drawing.Size(72, 17)
        Me.chkDem4.TabIndex = 4
        Me.chkDem4.TabStop = False
        Me.chkDem4.Text = "chkDem4"
        Me.chkDem4.UseVisualStyleBackColor = True
        '
        'chkDem3
        '
        Me.chkDem3.AutoSize = True
        Me.chkDem3.Location = New System.Drawing.Point(12, 80)
        Me.chkDem3.Name = "chkDem3"
        Me.chkDem3.Size = New System.Drawing.Size(72, 17)
        Me.chkDem3.TabIndex = 3
        Me.chkDem3.TabStop = False
        Me.chkDem3.Text = "chkDem3"
        Me.chkDem3.UseVisualStyleBackColor = True
        '
        'chkDem2
        '
        Me.chkDem2.AutoSize = True
        Me.chkDem2.Location = New System.Drawing.Point(12, 60)
        Me.chkDem2.Name = "chkDem2"
        Me.chkDem2.Size = New System.Drawing.Size(72, 17)
        Me.chkDem2.TabIndex = 2
        Me.chkDem2.TabStop = False
        Me.chkDem2.Text = "chkDem2"
        Me.chkDem2.UseVisualStyleBackColor = True
        '
        'chkDem1
        '
        Me.chkDem1.AutoSize = True
        Me.chkDem1.Location = New System.Drawing.Point(12, 40)
        Me.chkDem1.Name = "chkDem1"
        Me.chkDem1.Size = New System.Drawing.Size(72, 17)
        Me.chkDem1.TabIndex = 1
        Me.chkDem1.TabStop = False
        Me.chkDem1.Text = "chkDem1"
        Me.chkDem1.UseVisualStyleBackColor = True
        '
        'chkDem0
        '
        Me.chkDem0.AutoSize = True
        Me.chkDem0.Location = New System.Drawing.Point(12, 20)
        Me.chkDem0.Name = "chkDem0"
        Me.chkDem0.Size = New System.Drawing.Size(72, 17)
        Me.chkDem0.TabIndex = 0
        Me.chkDem0.TabStop = False
        Me.chkDem0.Text = "chkDem0"
        Me.chkDem0.UseVisualStyleBackColor = True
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
        Me.TabPage3.Controls.Add(Me.botResumoPas)
        Me.TabPage3.Controls.Add(Me.grpEscolhePas)
        Me.TabPage3.Controls.Add(Me.grpDefPas)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(428, 250)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'botResumoPas
        '
        Me.botResumoPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoPas.Location = New System.Drawing.Point(340, 220)
        Me.botResumoPas.Name = "botResumoPas"
        Me.botResumoPas.Size = New System.Drawing.Size(80, 24)
        Me.botResumoPas.TabIndex = 2
        Me.botResumoPas.Text = "botResumoPas"
        Me.botResumoPas.UseVisualStyleBackColor = False
        '
        'grpEscolhePas
        '
        Me.grpEscolhePas.Controls.Add(Me.chkPas4)
        Me.grpEscolhePas.Controls.Add(Me.chkPas3)
        Me.grpEscolhePas.Controls.Add(Me.chkPas2)
        Me.grpEscolhePas.Controls.Add(Me.chkPas1)
        Me.grpEscolhePas.Controls.Add(Me.chkPas0)
        Me.grpEscolhePas.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolhePas.Name = "grpEscolhePas"
        Me.grpEscolhePas.Size = New System.Drawing.Size(192, 124)
        Me.grpEscolhePas.TabIndex = 1
        Me.grpEscolhePas.TabStop = False
        Me.grpEscolhePas.Text = "grpEscolhePas"
        '
        'chkPas3
        '
        Me.chkPas3.AutoSize = True
        Me.chkPas3.Location = New System.Drawing.Point(12, 80)
        Me.chkPas3.Name = "chkPas3"
        Me.chkPas3.Size = New System.Drawing.Size(68, 17)
        Me.chkPas3.TabIndex = 3
        Me.chkPas3.TabStop = False
        Me.chkPas3.Text = "chkPas3"
        Me.chkPas3.UseVisualStyleBackColor = True
        '
        'chkPas2
        '
        Me.chkPas2.AutoSize = True
        Me.chkPas2.Location = New System.Drawing.Point(12, 60)
        Me.chkPas2.Name = "chkPas2"
        Me.chkPas2.Size = New System.Drawing.Size(68, 17)
        Me.chkPas2.TabIndex = 2
        Me.chkPas2.TabStop = False
        Me.chkPas2.Text = "chkPas2"
        Me.chkPas2.UseVisualStyleBackColor = True
        '
        'chkPas1
        '
        Me.chkPas1.AutoSize = True
        Me.chkPas1.Location = New System.Drawing.Point(12, 40)
        Me.chkPas1.Name = "chkPas1"
        Me.chkPas1.Size = New System.Drawing.Size(68, 17)
        Me.chkPas1.TabIndex = 1
        Me.chkPas1.TabStop = False
        Me.chkPas1.Text = "chkPas1"
        Me.chkPas1.UseVisualStyleBackColor = True
        '
        'chkPas0
        '
        Me.chkPas0.AutoSize = True
        Me.chkPas0.Location = New System.Drawing.Point(12, 20)
        Me.chkPas0.Name = "chkPas0"
        Me.chkPas0.Size = New System.Drawing.Size(68, 17)
        Me.chkPas0.TabIndex = 0
        Me.chkPas0.TabStop = False
        Me.chkPas0.Text = "chkPas0"
        Me.chkPas0.UseVisualStyleBackColor = True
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
        Me.TabPage4.Controls.Add(Me.botResumoLnk)
        Me.TabPage4.Controls.Add(Me.grpEscolheLnk)
        Me.TabPage4.Controls.Add(Me.grpDefLnk)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(428, 250)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'botResumoLnk
        '
        Me.botResumoLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoLnk.Location = New System.Drawing.Point(340, 220)
        Me.botResumoLnk.Name = "botResumoLnk"
        Me.botResumoLnk.Size = New System.Drawing.Size(80, 24)
        Me.botResumoLnk.TabIndex = 2
        Me.botResumoLnk.Text = "botResumoLnk"
        Me.botResumoLnk.UseVisualStyleBackColor = False
        '
        'grpEscolheLnk
        '
        Me.grpEscolheLnk.Controls.Add(Me.chkLnk3)
        Me.grpEscolheLnk.Controls.Add(Me.chkLnk2)
        Me.grpEscolheLnk.Controls.Add(Me.chkLnk1)
        Me.grpEscolheLnk.Controls.Add(Me.chkLnk0)
        Me.grpEscolheLnk.Location = New System.Drawing.Point(228, 8)
        Me.grpEscolheLnk.Name = "grpEscolheLnk"
        Me.grpEscolheLnk.Size = New System.Drawing.Size(192, 104)
        Me.grpEscolheLnk.TabIndex = 1
        Me.grpEscolheLnk.TabStop = False
        Me.grpEscolheLnk.Text = "grpEscolheLnk"
        '
        'chkLnk3
        '
        Me.chkLnk3.AutoSize = True
        Me.chkLnk3.Location = New System.Drawing.Point(12, 80)
        Me.chkLnk3.Name = "chkLnk3"
        Me.chkLnk3.Size = New System.Drawing.Size(68, 17)
        Me.chkLnk3.TabIndex = 3
        Me.chkLnk3.TabStop = False
        Me.chkLnk3.Text = "chkLnk3"
        Me.chkLnk3.UseVisualStyleBackColor = True
        '
        'chkLnk2
        '
        Me.chkLnk2.AutoSize = True
        Me.chkLnk2.Location = New System.Drawing.Point(12, 60)
        Me.chkLnk2.Name = "chkLnk2"
        Me.chkLnk2.Size = New System.Drawing.Size(68, 17)
        Me.chkLnk2.TabIndex = 2
        Me.chkLnk2.TabStop = False
        Me.chkLnk2.Text = "chkLnk2"
        Me.chkLnk2.UseVisualStyleBackColor = True
        '
        'chkLnk1
        '
        Me.chkLnk1.AutoSize = True
        Me.chkLnk1.Location = New System.Drawing.Point(12, 40)
        Me.chkLnk1.Name = "chkLnk1"
        Me.chkLnk1.Size = New System.Drawing.Size(68, 17)
        Me.chkLnk1.TabIndex = 1
        Me.chkLnk1.TabStop = False
        Me.chkLnk1.Text = "chkLnk1"
        Me.chkLnk1.UseVisualStyleBackColor = True
        '
        'chkLnk0
        '
        Me.chkLnk0.AutoSize = True
        Me.chkLnk0.Location = New System.Drawing.Point(12, 20)
        Me.chkLnk0.Name = "chkLnk0"
        Me.chkLnk0.Size = New System.Drawing.Size(68, 17)
        Me.chkLnk0.TabIndex = 0
        Me.chkLnk0.TabStop = False
        Me.chkLnk0.Text = "chkLnk0"
        Me.chkLnk0.UseVisualStyleBackColor = True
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
        'chkPas4
        '
        Me.chkPas4.AutoSize = True
        Me.chkPas4.Location = New System.Drawing.Point(12, 100)
        Me.chkPas4.Name = "chkPas4"
        Me.chkPas4.Size = New System.Drawing.Size(68, 17)
        Me.chkPas4.TabIndex = 4
        Me.chkPas4.TabStop = False
        Me.chkPas4.Text = "chkPas4"
        Me.chkPas4.UseVisualStyleBackColor = True
        '
        'frmDefResulSC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(454, 325)
        Me.Controls.Add(Me.tabResul)
        Me.Controls.Add(Me.chkSist)
        Me.Controls.Add(Me.botSair)
        Me.Controls.Add(Me.botResul)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefResulSC"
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
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents botResul As System.Windows.Forms.Button
    Friend WithEvents chkSist As System.Windows.Forms.CheckBox
    Friend WithEvents tabResul As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefRes As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents botResumoRes As System.Windows.Forms.Button
    Friend WithEvents grpEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents chkRes8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes0 As System.Windows.Forms.CheckBox
    Friend WithEvents botResumoDem As System.Windows.Forms.Button
    Friend WithEvents grpEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents chkDem7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefDem As System.Windows.Forms.ListBox
    Friend WithEvents botResumoPas As System.Windows.Forms.Button
    Friend WithEvents grpEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents chkPas3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefPas As System.Windows.Forms.ListBox
    Friend WithEvents botResumoLnk As System.Windows.Forms.Button
    Friend WithEvents grpEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents chkLnk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents chkPas4 As System.Windows.Forms.CheckBox
End Class
