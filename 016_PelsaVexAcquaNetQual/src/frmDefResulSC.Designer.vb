<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefResulSC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefResulSC))
        Me.botSair = New System.Windows.Forms.Button()
        Me.botResul = New System.Windows.Forms.Button()
        Me.tabResul = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpResulRes = New System.Windows.Forms.GroupBox()
        Me.rbotResAmbos = New System.Windows.Forms.RadioButton()
        Me.rbotResQnat = New System.Windows.Forms.RadioButton()
        Me.rbotResLago = New System.Windows.Forms.RadioButton()
        Me.grpDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDefRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpResulDem = New System.Windows.Forms.GroupBox()
        Me.rbotDemQnat = New System.Windows.Forms.RadioButton()
        Me.grpDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDefDem = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpResulPas = New System.Windows.Forms.GroupBox()
        Me.rbotPasAmbos = New System.Windows.Forms.RadioButton()
        Me.rbotPasQnat = New System.Windows.Forms.RadioButton()
        Me.rbotPasLanc = New System.Windows.Forms.RadioButton()
        Me.grpDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDefPas = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grpResulLnk = New System.Windows.Forms.GroupBox()
        Me.rbotLnkFim = New System.Windows.Forms.RadioButton()
        Me.rbotLnkIni = New System.Windows.Forms.RadioButton()
        Me.rbotLnkIniFim = New System.Windows.Forms.RadioButton()
        Me.grpDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDefLnk = New System.Windows.Forms.ListBox()
        Me.grpResul = New System.Windows.Forms.GroupBox()
        Me.chkResul10 = New System.Windows.Forms.CheckBox()
        Me.chkResul9 = New System.Windows.Forms.CheckBox()
        Me.chkResul8 = New System.Windows.Forms.CheckBox()
        Me.chkResul7 = New System.Windows.Forms.CheckBox()
        Me.chkResul6 = New System.Windows.Forms.CheckBox()
        Me.chkResul5 = New System.Windows.Forms.CheckBox()
        Me.chkResul4 = New System.Windows.Forms.CheckBox()
        Me.chkResul3 = New System.Windows.Forms.CheckBox()
        Me.chkResul2 = New System.Windows.Forms.CheckBox()
        Me.chkResul1 = New System.Windows.Forms.CheckBox()
        Me.chkResul0 = New System.Windows.Forms.CheckBox()
        Me.tabResul.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpResulRes.SuspendLayout()
        Me.grpDefRes.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpResulDem.SuspendLayout()
        Me.grpDefDem.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpResulPas.SuspendLayout()
        Me.grpDefPas.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grpResulLnk.SuspendLayout()
        Me.grpDefLnk.SuspendLayout()
        Me.grpResul.SuspendLayout()
        Me.SuspendLayout()
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(512, 260)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 3
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'botResul
        '
        Me.botResul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResul.Location = New System.Drawing.Point(424, 260)
        Me.botResul.Name = "botResul"
        Me.botResul.Size = New System.Drawing.Size(80, 24)
        Me.botResul.TabIndex = 2
        Me.botResul.Text = "botResul"
        Me.botResul.UseVisualStyleBackColor = False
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
        Me.tabResul.Size = New System.Drawing.Size(380, 244)
        Me.tabResul.TabIndex = 0
        Me.tabResul.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpResulRes)
        Me.TabPage1.Controls.Add(Me.grpDefRes)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(372, 218)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpResulRes
        '
        Me.grpResulRes.Controls.Add(Me.rbotResAmbos)
        Me.grpResulRes.Controls.Add(Me.rbotResQnat)
        Me.grpResulRes.Controls.Add(Me.rbotResLago)
        Me.grpResulRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpResulRes.Location = New System.Drawing.Point(224, 8)
        Me.grpResulRes.Name = "grpResulRes"
        Me.grpResulRes.Size = New System.Drawing.Size(140, 84)
        Me.grpResulRes.TabIndex = 1
        Me.grpResulRes.TabStop = False
        Me.grpResulRes.Text = "grpResulRes"
        '
        'rbotResAmbos
        '
        Me.rbotResAmbos.AutoSize = True
        Me.rbotResAmbos.Location = New System.Drawing.Point(12, 60)
        Me.rbotResAmbos.Name = "rbotResAmbos"
        Me.rbotResAmbos.Size = New System.Drawing.Size(94, 17)
        Me.rbotResAmbos.TabIndex = 2
        Me.rbotResAmbos.Text = "rbotResAmbos"
        Me.rbotResAmbos.UseVisualStyleBackColor = True
        '
        'rbotResQnat
        '
        Me.rbotResQnat.AutoSize = True
        Me.rbotResQnat.Location = New System.Drawing.Point(12, 40)
        Me.rbotResQnat.Name = "rbotResQnat"
        Me.rbotResQnat.Size = New System.Drawing.Size(85, 17)
        Me.rbotResQnat.TabIndex = 1
        Me.rbotResQnat.Text = "rbotResQnat"
        Me.rbotResQnat.UseVisualStyleBackColor = True
        '
        'rbotResLago
        '
        Me.rbotResLago.AutoSize = True
        Me.rbotResLago.Location = New System.Drawing.Point(12, 20)
        Me.rbotResLago.Name = "rbotResLago"
        Me.rbotResLago.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLago.TabIndex = 0
        Me.rbotResLago.Text = "rbotResLago"
        Me.rbotResLago.UseVisualStyleBackColor = True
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
        Me.TabPage2.Controls.Add(Me.grpResulDem)
        Me.TabPage2.Controls.Add(Me.grpDefDem)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(372, 218)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpResulDem
        '
        Me.grpResulDem.Controls.Add(Me.rbotDemQnat)
        Me.grpResulDem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpResulDem.Location = New System.Drawing.Point(224, 8)
        Me.grpResulDem.Name = "grpResulDem"
        Me.grpResulDem.Size = New System.Drawing.Size(140, 44)
        Me.grpResulDem.TabIndex = 1
        Me.grpResulDem.TabStop = False
        Me.grpResulDem.Text = "grpResulDem"
        '
        'rbotDemQnat
        '
        Me.rbotDemQnat.AutoSize = True
        Me.rbotDemQnat.Location = New System.Drawing.Point(12, 20)
        Me.rbotDemQnat.Name = "rbotDemQnat"
        Me.rbotDemQnat.Size = New System.Drawing.Size(88, 17)
        Me.rbotDemQnat.TabIndex = 0
        Me.rbotDemQnat.Text = "rbotDemQnat"
        Me.rbotDemQnat.UseVisualStyleBackColor = True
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
        Me.TabPage3.Controls.Add(Me.grpResulPas)
        Me.TabPage3.Controls.Add(Me.grpDefPas)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(372, 218)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpResulPas
        '
        Me.grpResulPas.Controls.Add(Me.rbotPasAmbos)
        Me.grpResulPas.Controls.Add(Me.rbotPasQnat)
        Me.grpResulPas.Controls.Add(Me.rbotPasLanc)
        Me.grpResulPas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpResulPas.Location = New System.Drawing.Point(224, 8)
        Me.grpResulPas.Name = "grpResulPas"
        Me.grpResulPas.Size = New System.Drawing.Size(140, 84)
        Me.grpResulPas.TabIndex = 1
        Me.grpResulPas.TabStop = False
        Me.grpResulPas.Text = "grpResulPas"
        '
        'rbotPasAmbos
        '
        Me.rbotPasAmbos.AutoSize = True
        Me.rbotPasAmbos.Location = New System.Drawing.Point(12, 60)
        Me.rbotPasAmbos.Name = "rbotPasAmbos"
        Me.rbotPasAmbos.Size = New System.Drawing.Size(93, 17)
        Me.rbotPasAmbos.TabIndex = 2
        Me.rbotPasAmbos.Text = "rbotPasAmbos"
        Me.rbotPasAmbos.UseVisualStyleBackColor = True
        '
        'rbotPasQnat
        '
        Me.rbotPasQnat.AutoSize = True
        Me.rbotPasQnat.Location = New System.Drawing.Point(12, 40)
        Me.rbotPasQnat.Name = "rbotPasQnat"
        Me.rbotPasQnat.Size = New System.Drawing.Size(84, 17)
        Me.rbotPasQnat.TabIndex = 1
        Me.rbotPasQnat.Text = "rbotPasQnat"
        Me.rbotPasQnat.UseVisualStyleBackColor = True
        '
        'rbotPasLanc
        '
        Me.rbotPasLanc.AutoSize = True
        Me.rbotPasLanc.Location = New System.Drawing.Point(12, 20)
        Me.rbotPasLanc.Name = "rbotPasLanc"
        Me.rbotPasLanc.Size = New System.Drawing.Size(85, 17)
        Me.rbotPasLanc.TabIndex = 0
        Me.rbotPasLanc.Text = "rbotPasLanc"
        Me.rbotPasLanc.UseVisualStyleBackColor = True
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
        Me.TabPage4.Controls.Add(Me.grpResulLnk)
        Me.TabPage4.Controls.Add(Me.grpDefLnk)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(372, 218)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grpResulLnk
        '
        Me.grpResulLnk.Controls.Add(Me.rbotLnkFim)
        Me.grpResulLnk.Controls.Add(Me.rbotLnkIni)
        Me.grpResulLnk.Controls.Add(Me.rbotLnkIniFim)
        Me.grpResulLnk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpResulLnk.Location = New System.Drawing.Point(224, 8)
        Me.grpResulLnk.Name = "grpResulLnk"
        Me.grpResulLnk.Size = New System.Drawing.Size(140, 84)
        Me.grpResulLnk.TabIndex = 1
        Me.grpResulLnk.TabStop = False
        Me.grpResulLnk.Text = "grpResulLnk"
        '
        'rbotLnkFim
        '
        Me.rbotLnkFim.AutoSize = True
        Me.rbotLnkFim.Location = New System.Drawing.Point(12, 60)
        Me.rbotLnkFim.Name = "rbotLnkFim"
        Me.rbotLnkFim.Size = New System.Drawing.Size(77, 17)
        Me.rbotLnkFim.TabIndex = 2
        Me.rbotLnkFim.Text = "rbotLnkFim"
        Me.rbotLnkFim.UseVisualStyleBackColor = True
        '
        'rbotLnkIni
        '
        Me.rbotLnkIni.AutoSize = True
        Me.rbotLnkIni.Location = New System.Drawing.Point(12, 40)
        Me.rbotLnkIni.Name = "rbotLnkIni"
        Me.rbotLnkIni.Size = New System.Drawing.Size(72, 17)
        Me.rbotLnkIni.TabIndex = 1
        Me.rbotLnkIni.Text = "rbotLnkIni"
        Me.rbotLnkIni.UseVisualStyleBackColor = True
        '
        'rbotLnkIniFim
        '
        Me.rbotLnkIniFim.AutoSize = True
        Me.rbotLnkIniFim.Location = New System.Drawing.Point(12, 20)
        Me.rbotLnkIniFim.Name = "rbotLnkIniFim"
        Me.rbotLnkIniFim.Size = New System.Drawing.Size(88, 17)
        Me.rbotLnkIniFim.TabIndex = 0
        Me.rbotLnkIniFim.Text = "rbotLnkIniFim"
        Me.rbotLnkIniFim.UseVisualStyleBackColor = True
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
        'grpResul
        '
        Me.grpResul.Controls.Add(Me.chkResul10)
        Me.grpResul.Controls.Add(Me.chkResul9)
        Me.grpResul.Controls.Add(Me.chkResul8)
        Me.grpResul.Controls.Add(Me.chkResul7)
        Me.grpResul.Controls.Add(Me.chkResul6)
        Me.grpResul.Controls.Add(Me.chkResul5)
        Me.grpResul.Controls.Add(Me.chkResul4)
        Me.grpResul.Controls.Add(Me.chkResul3)
        Me.grpResul.Controls.Add(Me.chkResul2)
        Me.grpResul.Controls.Add(Me.chkResul1)
        Me.grpResul.Controls.Add(Me.chkResul0)
        Me.grpResul.Location = New System.Drawing.Point(400, 8)
        Me.grpResul.Name = "grpResul"
        Me.grpResul.Size = New System.Drawing.Size(192, 244)
        Me.grpResul.TabIndex = 1
        Me.grpResul.TabStop = False
        Me.grpResul.Text = "grpResul"
        '
        'chkResul10
        '
        Me.chkResul10.AutoSize = True
        Me.chkResul10.Location = New System.Drawing.Point(12, 220)
        Me.chkResul10.Name = "chkResul10"
        Me.chkResul10.Size = New System.Drawing.Size(83, 17)
        Me.chkResul10.TabIndex = 10
        Me.chkResul10.TabStop = False
        Me.chkResul10.Text = "chkResul10"
        Me.chkResul10.UseVisualStyleBackColor = True
        '
        'chkResul9
        '
        Me.chkResul9.AutoSize = True
        Me.chkResul9.Location = New System.Drawing.Point(12, 200)
        Me.chkResul9.Name = "chkResul9"
        Me.chkResul9.Size = New System.Drawing.Size(77, 17)
        Me.chkResul9.TabIndex = 9
        Me.chkResul9.TabStop = False
        Me.chkResul9.Text = "chkResul9"
        Me.chkResul9.UseVisualStyleBackColor = True
        '
        'chkResul8
        '
        Me.chkResul8.AutoSize = True
        Me.chkResul8.Location = New System.Drawing.Point(12, 180)
        Me.chkResul8.Name = "chkResul8"
        Me.chkResul8.Size = New System.Drawing.Size(77, 17)
        Me.chkResul8.TabIndex = 8
        Me.chkResul8.TabStop = False
        Me.chkResul8.Text = "chkResul8"
        Me.chkResul8.UseVisualStyleBackColor = True
        '
        'chkResul7
        '
        Me.chkResul7.AutoSize = True
        Me.chkResul7.Location = New System.Drawing.Point(12, 160)
        Me.chkResul7.Name = "chkResul7"
        Me.chkResul7.Size = New System.Drawing.Size(77, 17)
        Me.chkResul7.TabIndex = 7
        Me.chkResul7.TabStop = False
        Me.chkResul7.Text = "chkResul7"
        Me.chkResul7.UseVisualStyleBackColor = True
        '
        'chkResul6
        '
        Me.chkResul6.AutoSize = True
        Me.chkResul6.Location = New System.Drawing.Point(12, 140)
        Me.chkResul6.Name = "chkResul6"
        Me.chkResul6.Size = New System.Drawing.Size(77, 17)
        Me.chkResul6.TabIndex = 6
        Me.chkResul6.TabStop = False
        Me.chkResul6.Text = "chkResul6"
        Me.chkResul6.UseVisualStyleBackColor = True
        '
        'chkResul5
        '
        Me.chkResul5.AutoSize = True
        Me.chkResul5.Location = New System.Drawing.Point(12, 120)
        Me.chkResul5.Name = "chkResul5"
        Me.chkResul5.Size = New System.Drawing.Size(77, 17)
        Me.chkResul5.TabIndex = 5
        Me.chkResul5.TabStop = False
        Me.chkResul5.Text = "chkResul5"
        Me.chkResul5.UseVisualStyleBackColor = True
        '
        'chkResul4
        '
        Me.chkResul4.AutoSize = True
        Me.chkResul4.Location = New System.Drawing.Point(12, 100)
        Me.chkResul4.Name = "chkResul4"
        Me.chkResul4.Size = New System.Drawing.Size(77, 17)
        Me.chkResul4.TabIndex = 4
        Me.chkResul4.TabStop = False
        Me.chkResul4.Text = "chkResul4"
        Me.chkResul4.UseVisualStyleBackColor = True
        '
        'chkResul3
        '
        Me.chkResul3.AutoSize = True
        Me.chkResul3.Location = New System.Drawing.Point(12, 80)
        Me.chkResul3.Name = "chkResul3"
        Me.chkResul3.Size = New System.Drawing.Size(77, 17)
        Me.chkResul3.TabIndex = 3
        Me.chkResul3.TabStop = False
        Me.chkResul3.Text = "chkResul3"
        Me.chkResul3.UseVisualStyleBackColor = True
        '
        'chkResul2
        '
        Me.chkResul2.AutoSize = True
        Me.chkResul2.Location = New System.Drawing.Point(12, 60)
        Me.chkResul2.Name = "chkResul2"
        Me.chkResul2.Size = New System.Drawing.Size(77, 17)
        Me.chkResul2.TabIndex = 2
        Me.chkResul2.TabStop = False
        Me.chkResul2.Text = "chkResul2"
        Me.chkResul2.UseVisualStyleBackColor = True
        '
        'chkResul1
        '
        Me.chkResul1.AutoSize = True
        Me.chkResul1.Location = New System.Drawing.Point(12, 40)
        Me.chkResul1.Name = "chkResul1"
        Me.chkResul1.Size = New System.Drawing.Size(77, 17)
        Me.chkResul1.TabIndex = 1
        Me.chkResul1.TabStop = False
        Me.chkResul1.Text = "chkResul1"
        Me.chkResul1.UseVisualStyleBackColor = True
        '
        'chkResul0
        '
        Me.chkResul0.AutoSize = True
        Me.chkResul0.Location = New System.Drawing.Point(12, 20)
        Me.chkResul0.Name = "chkResul0"
        Me.chkResul0.Size = New System.Drawing.Size(77, 17)
        Me.chkResul0.TabIndex = 0
        Me.chkResul0.TabStop = False
        Me.chkResul0.Text = "chkResul0"
        Me.chkResul0.UseVisualStyleBackColor = True
        '
        'frmDefResulSC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(600, 291)
        Me.Controls.Add(Me.grpResul)
        Me.Controls.Add(Me.tabResul)
        Me.Controls.Add(Me.botSair)
        Me.Controls.Add(Me.botResul)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefResulSC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabResul.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpResulRes.ResumeLayout(False)
        Me.grpResulRes.PerformLayout()
        Me.grpDefRes.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpResulDem.ResumeLayout(False)
        Me.grpResulDem.PerformLayout()
        Me.grpDefDem.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.grpResulPas.ResumeLayout(False)
        Me.grpResulPas.PerformLayout()
        Me.grpDefPas.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.grpResulLnk.ResumeLayout(False)
        Me.grpResulLnk.PerformLayout()
        Me.grpDefLnk.ResumeLayout(False)
        Me.grpResul.ResumeLayout(False)
        Me.grpResul.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents botResul As System.Windows.Forms.Button
    Friend WithEvents tabResul As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefRes As System.Windows.Forms.ListBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefDem As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefPas As System.Windows.Forms.ListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grpDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents grpResul As System.Windows.Forms.GroupBox
    Friend WithEvents chkResul8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkResul9 As System.Windows.Forms.CheckBox
    Friend WithEvents grpResulLnk As System.Windows.Forms.GroupBox
    Friend WithEvents rbotLnkFim As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnkIni As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnkIniFim As System.Windows.Forms.RadioButton
    Friend WithEvents grpResulRes As System.Windows.Forms.GroupBox
    Friend WithEvents grpResulDem As System.Windows.Forms.GroupBox
    Friend WithEvents grpResulPas As System.Windows.Forms.GroupBox
    Friend WithEvents rbotResAmbos As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResQnat As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLago As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDemQnat As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPasAmbos As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPasQnat As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPasLanc As System.Windows.Forms.RadioButton
End Class
