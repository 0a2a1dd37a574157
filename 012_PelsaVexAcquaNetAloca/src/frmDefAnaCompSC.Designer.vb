<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefAnaCompSC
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefAnaCompSC))
        Me.botSair = New System.Windows.Forms.Button()
        Me.tabAnaComp = New System.Windows.Forms.TabControl()
        Me.tabpgDad = New System.Windows.Forms.TabPage()
        Me.tabDados = New System.Windows.Forms.TabControl()
        Me.tabpgDadRes = New System.Windows.Forms.TabPage()
        Me.botDadosRes = New System.Windows.Forms.Button()
        Me.grpDadEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotRes5 = New System.Windows.Forms.RadioButton()
        Me.rbotRes4 = New System.Windows.Forms.RadioButton()
        Me.rbotRes3 = New System.Windows.Forms.RadioButton()
        Me.rbotRes2 = New System.Windows.Forms.RadioButton()
        Me.rbotRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotRes0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDadDefRes = New System.Windows.Forms.ListBox()
        Me.tabpgDadDem = New System.Windows.Forms.TabPage()
        Me.botDadosDem = New System.Windows.Forms.Button()
        Me.grpDadEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotDem3 = New System.Windows.Forms.RadioButton()
        Me.rbotDem2 = New System.Windows.Forms.RadioButton()
        Me.rbotDem1 = New System.Windows.Forms.RadioButton()
        Me.rbotDem0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDadDefDem = New System.Windows.Forms.ListBox()
        Me.tabpgDadPas = New System.Windows.Forms.TabPage()
        Me.botDadosPas = New System.Windows.Forms.Button()
        Me.grpDadEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotPas0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDadDefPas = New System.Windows.Forms.ListBox()
        Me.tabpgDadLnk = New System.Windows.Forms.TabPage()
        Me.botDadosLnk = New System.Windows.Forms.Button()
        Me.grpDadEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDadDefLnk = New System.Windows.Forms.ListBox()
        Me.tabpgRes = New System.Windows.Forms.TabPage()
        Me.chkSist = New System.Windows.Forms.CheckBox()
        Me.tabResul = New System.Windows.Forms.TabControl()
        Me.tabpgResRes = New System.Windows.Forms.TabPage()
        Me.botResumoRes = New System.Windows.Forms.Button()
        Me.grpResEscolheRes = New System.Windows.Forms.GroupBox()
        Me.chkRes8 = New System.Windows.Forms.CheckBox()
        Me.chkRes7 = New System.Windows.Forms.CheckBox()
        Me.chkRes6 = New System.Windows.Forms.CheckBox()
        Me.chkRes5 = New System.Windows.Forms.CheckBox()
        Me.chkRes4 = New System.Windows.Forms.CheckBox()
        Me.chkRes3 = New System.Windows.Forms.CheckBox()
        Me.chkRes2 = New System.Windows.Forms.CheckBox()
        Me.chkRes1 = New System.Windows.Forms.CheckBox()
        Me.chkRes0 = New System.Windows.Forms.CheckBox()
        Me.grpResDefRes = New System.Windows.Forms.GroupBox()
        Me.lstResDefRes = New System.Windows.Forms.ListBox()
        Me.tabpgResDem = New System.Windows.Forms.TabPage()
        Me.botResumoDem = New System.Windows.Forms.Button()
        Me.grpResEscolheDem = New System.Windows.Forms.GroupBox()
        Me.chkDem7 = New System.Windows.Forms.CheckBox()
        Me.chkDem6 = New System.Windows.Forms.CheckBox()
        Me.chkDem5 = New System.Windows.Forms.CheckBox()
        Me.chkDem4 = New System.Windows.Forms.CheckBox()
        Me.chkDem3 = New System.Windows.Forms.CheckBox()
        Me.chkDem2 = New System.Windows.Forms.CheckBox()
        Me.chkDem1 = New System.Windows.Forms.CheckBox()
        Me.chkDem0 = New System.Windows.Forms.CheckBox()
        Me.grpResDefDem = New System.Windows.Forms.GroupBox()
        Me.lstResDefDem = New System.Windows.Forms.ListBox()
        Me.tabpgResPas = New System.Windows.Forms.TabPage()
        Me.botResumoPas = New System.Windows.Forms.Button()
        Me.grpResEscolhePas = New System.Windows.Forms.GroupBox()
        Me.chkPas4 = New System.Windows.Forms.CheckBox()
        Me.chkPas3 = New System.Windows.Forms.CheckBox()
        Me.chkPas2 = New System.Windows.Forms.CheckBox()
        Me.chkPas1 = New System.Windows.Forms.CheckBox()
        Me.chkPas0 = New System.Windows.Forms.CheckBox()
        Me.grpResDefPas = New System.Windows.Forms.GroupBox()
        Me.lstResDefPas = New System.Windows.Forms.ListBox()
        Me.tabpgResLnk = New System.Windows.Forms.TabPage()
        Me.botResumoLnk = New System.Windows.Forms.Button()
        Me.grpResEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.chkLnk3 = New System.Windows.Forms.CheckBox()
        Me.chkLnk2 = New System.Windows.Forms.CheckBox()
        Me.chkLnk1 = New System.Windows.Forms.CheckBox()
        Me.chkLnk0 = New System.Windows.Forms.CheckBox()
        Me.grpResDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstResDefLnk = New System.Windows.Forms.ListBox()
        Me.botResul = New System.Windows.Forms.Button()
        Me.botResumRedes = New System.Windows.Forms.Button()
        Me.sprResumRedes = New FarPoint.Win.Spread.FpSpread()
        Me.sprResumRedes_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.botMarca = New System.Windows.Forms.Button()
        Me.tabAnaComp.SuspendLayout()
        Me.tabpgDad.SuspendLayout()
        Me.tabDados.SuspendLayout()
        Me.tabpgDadRes.SuspendLayout()
        Me.grpDadEscolheRes.SuspendLayout()
        Me.grpDadDefRes.SuspendLayout()
        Me.tabpgDadDem.SuspendLayout()
        Me.grpDadEscolheDem.SuspendLayout()
        Me.grpDadDefDem.SuspendLayout()
        Me.tabpgDadPas.SuspendLayout()
        Me.grpDadEscolhePas.SuspendLayout()
        Me.grpDadDefPas.SuspendLayout()
        Me.tabpgDadLnk.SuspendLayout()
        Me.grpDadEscolheLnk.SuspendLayout()
        Me.grpDadDefLnk.SuspendLayout()
        Me.tabpgRes.SuspendLayout()
        Me.tabResul.SuspendLayout()
        Me.tabpgResRes.SuspendLayout()
        Me.grpResEscolheRes.SuspendLayout()
        Me.grpResDefRes.SuspendLayout()
        Me.tabpgResDem.SuspendLayout()
        Me.grpResEscolheDem.SuspendLayout()
        Me.grpResDefDem.SuspendLayout()
        Me.tabpgResPas.SuspendLayout()
        Me.grpResEscolhePas.SuspendLayout()
        Me.grpResDefPas.SuspendLayout()
        Me.tabpgResLnk.SuspendLayout()
        Me.grpResEscolheLnk.SuspendLayout()
        Me.grpResDefLnk.SuspendLayout()
        CType(Me.sprResumRedes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResumRedes_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(708, 536)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 4
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'tabAnaComp
        '
        Me.tabAnaComp.Controls.Add(Me.tabpgDad)
        Me.tabAnaComp.Controls.Add(Me.tabpgRes)
        Me.tabAnaComp.Location = New System.Drawing.Point(8, 8)
        Me.tabAnaComp.Name = "tabAnaComp"
        Me.tabAnaComp.SelectedIndex = 0
        Me.tabAnaComp.Size = New System.Drawing.Size(780, 524)
        Me.tabAnaComp.TabIndex = 0
        Me.tabAnaComp.TabStop = False
        '
        'tabpgDad
        '
        Me.tabpgDad.Controls.Add(Me.tabDados)
        Me.tabpgDad.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDad.Name = "tabpgDad"
        Me.tabpgDad.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgDad.Size = New System.Drawing.Size(772, 498)
        Me.tabpgDad.TabIndex = 0
        Me.tabpgDad.Text = "tabpgDad"
        Me.tabpgDad.UseVisualStyleBackColor = True
        '
        'tabDados
        '
        Me.tabDados.Controls.Add(Me.tabpgDadRes)
        Me.tabDados.Controls.Add(Me.tabpgDadDem)
        Me.tabDados.Controls.Add(Me.tabpgDadPas)
        Me.tabDados.Controls.Add(Me.tabpgDadLnk)
        Me.tabDados.Location = New System.Drawing.Point(8, 8)
        Me.tabDados.Name = "tabDados"
        Me.tabDados.SelectedIndex = 0
        Me.tabDados.Size = New System.Drawing.Size(756, 484)
        Me.tabDados.TabIndex = 0
        Me.tabDados.TabStop = False
        '
        'tabpgDadRes
        '
        Me.tabpgDadRes.Controls.Add(Me.botDadosRes)
        Me.tabpgDadRes.Controls.Add(Me.grpDadEscolheRes)
        Me.tabpgDadRes.Controls.Add(Me.grpDadDefRes)
        Me.tabpgDadRes.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDadRes.Name = "tabpgDadRes"
        Me.tabpgDadRes.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgDadRes.Size = New System.Drawing.Size(748, 458)
        Me.tabpgDadRes.TabIndex = 0
        Me.tabpgDadRes.Text = "tabpgDadRes"
        Me.tabpgDadRes.UseVisualStyleBackColor = True
        '
        'botDadosRes
        '
        Me.botDadosRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosRes.Location = New System.Drawing.Point(660, 428)
        Me.botDadosRes.Name = "botDadosRes"
        Me.botDadosRes.Size = New System.Drawing.Size(80, 24)
        Me.botDadosRes.TabIndex = 2
        Me.botDadosRes.Text = "botDadosRes"
        Me.botDadosRes.UseVisualStyleBackColor = False
        '
        'grpDadEscolheRes
        '
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes5)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes4)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes3)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes2)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes1)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotRes0)
        Me.grpDadEscolheRes.Location = New System.Drawing.Point(548, 8)
        Me.grpDadEscolheRes.Name = "grpDadEscolheRes"
        Me.grpDadEscolheRes.Size = New System.Drawing.Size(192, 144)
        Me.grpDadEscolheRes.TabIndex = 1
        Me.grpDadEscolheRes.TabStop = False
        Me.grpDadEscolheRes.Text = "grpDadEscolheRes"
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
        'grpDadDefRes
        '
        Me.grpDadDefRes.Controls.Add(Me.lstDadDefRes)
        Me.grpDadDefRes.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefRes.Name = "grpDadDefRes"
        Me.grpDadDefRes.Size = New System.Drawing.Size(532, 440)
        Me.grpDadDefRes.TabIndex = 0
        Me.grpDadDefRes.TabStop = False
        Me.grpDadDefRes.Text = "grpDadDefRes"
        '
        'lstDadDefRes
        '
        Me.lstDadDefRes.FormattingEnabled = True
        Me.lstDadDefRes.Location = New System.Drawing.Point(12, 20)
        Me.lstDadDefRes.Name = "lstDadDefRes"
        Me.lstDadDefRes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDadDefRes.Size = New System.Drawing.Size(508, 407)
        Me.lstDadDefRes.Sorted = True
        Me.lstDadDefRes.TabIndex = 0
        '
        'tabpgDadDem
        '
        Me.tabpgDadDem.Controls.Add(Me.botDadosDem)
        Me.tabpgDadDem.Controls.Add(Me.grpDadEscolheDem)
        Me.tabpgDadDem.Controls.Add(Me.grpDadDefDem)
        Me.tabpgDadDem.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDadDem.Name = "tabpgDadDem"
        Me.tabpgDadDem.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgDadDem.Size = New System.Drawing.Size(748, 458)
        Me.tabpgDadDem.TabIndex = 1
        Me.tabpgDadDem.Text = "tabpgDadDem"
        Me.tabpgDadDem.UseVisualStyleBackColor = True
        '
        'botDadosDem
        '
        Me.botDadosDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosDem.Location = New System.Drawing.Point(660, 428)
        Me.botDadosDem.Name = "botDadosDem"
        Me.botDadosDem.Size = New System.Drawing.Size(80, 24)
        Me.botDadosDem.TabIndex = 2
        Me.botDadosDem.Text = "botDadosDem"
        Me.botDadosDem.UseVisualStyleBackColor = False
        '
        'grpDadEscolheDem
        '
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDem3)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDem2)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDem1)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDem0)
        Me.grpDadEscolheDem.Location = New System.Drawing.Point(548, 8)
        Me.grpDadEscolheDem.Name = "grpDadEscolheDem"
        Me.grpDadEscolheDem.Size = New System.Drawing.Size(192, 104)
        Me.grpDadEscolheDem.TabIndex = 1
        Me.grpDadEscolheDem.TabStop = False
        Me.grpDadEscolheDem.Text = "grpDadEscolheDem"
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
        'grpDadDefDem
        '
        Me.grpDadDefDem.Controls.Add(Me.lstDadDefDem)
        Me.grpDadDefDem.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefDem.Name = "grpDadDefDem"
        Me.grpDadDefDem.Size = New System.Drawing.Size(532, 440)
        Me.grpDadDefDem.TabIndex = 0
        Me.grpDadDefDem.TabStop = False
        Me.grpDadDefDem.Text = "grpDadDefDem"
        '
        'lstDadDefDem
        '
        Me.lstDadDefDem.FormattingEnabled = True
        Me.lstDadDefDem.Location = New System.Drawing.Point(12, 20)
        Me.lstDadDefDem.Name = "lstDadDefDem"
        Me.lstDadDefDem.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDadDefDem.Size = New System.Drawing.Size(508, 407)
        Me.lstDadDefDem.Sorted = True
        Me.lstDadDefDem.TabIndex = 0
        '
        'tabpgDadPas
        '
        Me.tabpgDadPas.Controls.Add(Me.botDadosPas)
        Me.tabpgDadPas.Controls.Add(Me.grpDadEscolhePas)
        Me.tabpgDadPas.Controls.Add(Me.grpDadDefPas)
        Me.tabpgDadPas.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDadPas.Name = "tabpgDadPas"
        Me.tabpgDadPas.Size = New System.Drawing.Size(748, 458)
        Me.tabpgDadPas.TabIndex = 2
        Me.tabpgDadPas.Text = "tabpgDadPas"
        Me.tabpgDadPas.UseVisualStyleBackColor = True
        '
        'botDadosPas
        '
        Me.botDadosPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosPas.Location = New System.Drawing.Point(660, 428)
        Me.botDadosPas.Name = "botDadosPas"
        Me.botDadosPas.Size = New System.Drawing.Size(80, 24)
        Me.botDadosPas.TabIndex = 2
        Me.botDadosPas.Text = "botDadosPas"
        Me.botDadosPas.UseVisualStyleBackColor = False
        '
        'grpDadEscolhePas
        '
        Me.grpDadEscolhePas.Controls.Add(Me.rbotPas1)
        Me.grpDadEscolhePas.Controls.Add(Me.rbotPas0)
        Me.grpDadEscolhePas.Location = New System.Drawing.Point(548, 8)
        Me.grpDadEscolhePas.Name = "grpDadEscolhePas"
        Me.grpDadEscolhePas.Size = New System.Drawing.Size(192, 64)
        Me.grpDadEscolhePas.TabIndex = 1
        Me.grpDadEscolhePas.TabStop = False
        Me.grpDadEscolhePas.Text = "grpDadEscolhePas"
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
        'grpDadDefPas
        '
        Me.grpDadDefPas.Controls.Add(Me.lstDadDefPas)
        Me.grpDadDefPas.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefPas.Name = "grpDadDefPas"
        Me.grpDadDefPas.Size = New System.Drawing.Size(532, 440)
        Me.grpDadDefPas.TabIndex = 0
        Me.grpDadDefPas.TabStop = False
        Me.grpDadDefPas.Text = "grpDadDefPas"
        '
        'lstDadDefPas
        '
        Me.lstDadDefPas.FormattingEnabled = True
        Me.lstDadDefPas.Location = New System.Drawing.Point(12, 20)
        Me.lstDadDefPas.Name = "lstDadDefPas"
        Me.lstDadDefPas.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDadDefPas.Size = New System.Drawing.Size(508, 407)
        Me.lstDadDefPas.Sorted = True
        Me.lstDadDefPas.TabIndex = 0
        '
        'tabpgDadLnk
        '
        Me.tabpgDadLnk.Controls.Add(Me.botDadosLnk)
        Me.tabpgDadLnk.Controls.Add(Me.grpDadEscolheLnk)
        Me.tabpgDadLnk.Controls.Add(Me.grpDadDefLnk)
        Me.tabpgDadLnk.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDadLnk.Name = "tabpgDadLnk"
        Me.tabpgDadLnk.Size = New System.Drawing.Size(748, 458)
        Me.tabpgDadLnk.TabIndex = 3
        Me.tabpgDadLnk.Text = "tabpgDadLnk"
        Me.tabpgDadLnk.UseVisualStyleBackColor = True
        '
        'botDadosLnk
        '
        Me.botDadosLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botDadosLnk.Location = New System.Drawing.Point(660, 428)
        Me.botDadosLnk.Name = "botDadosLnk"
        Me.botDadosLnk.Size = New System.Drawing.Size(80, 24)
        Me.botDadosLnk.TabIndex = 2
        Me.botDadosLnk.Text = "botDadosLnk"
        Me.botDadosLnk.UseVisualStyleBackColor = False
        '
        'grpDadEscolheLnk
        '
        Me.grpDadEscolheLnk.Controls.Add(Me.rbotLnk1)
        Me.grpDadEscolheLnk.Controls.Add(Me.rbotLnk0)
        Me.grpDadEscolheLnk.Location = New System.Drawing.Point(548, 8)
        Me.grpDadEscolheLnk.Name = "grpDadEscolheLnk"
        Me.grpDadEscolheLnk.Size = New System.Drawing.Size(192, 64)
        Me.grpDadEscolheLnk.TabIndex = 1
        Me.grpDadEscolheLnk.TabStop = False
        Me.grpDadEscolheLnk.Text = "grpDadEscolheLnk"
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
        'grpDadDefLnk
        '
        Me.grpDadDefLnk.Controls.Add(Me.lstDadDefLnk)
        Me.grpDadDefLnk.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefLnk.Name = "grpDadDefLnk"
        Me.grpDadDefLnk.Size = New System.Drawing.Size(532, 440)
        Me.grpDadDefLnk.TabIndex = 0
        Me.grpDadDefLnk.TabStop = False
        Me.grpDadDefLnk.Text = "grpDadDefLnk"
        '
        'lstDadDefLnk
        '
        Me.lstDadDefLnk.FormattingEnabled = True
        Me.lstDadDefLnk.Location = New System.Drawing.Point(12, 20)
        Me.lstDadDefLnk.Name = "lstDadDefLnk"
        Me.lstDadDefLnk.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDadDefLnk.Size = New System.Drawing.Size(508, 407)
        Me.lstDadDefLnk.Sorted = True
        Me.lstDadDefLnk.TabIndex = 0
        '
        'tabpgRes
        '
        Me.tabpgRes.Controls.Add(Me.chkSist)
        Me.tabpgRes.Controls.Add(Me.tabResul)
        Me.tabpgRes.Controls.Add(Me.botResul)
        Me.tabpgRes.Location = New System.Drawing.Point(4, 22)
        Me.tabpgRes.Name = "tabpgRes"
        Me.tabpgRes.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgRes.Size = New System.Drawing.Size(772, 498)
        Me.tabpgRes.TabIndex = 1
        Me.tabpgRes.Text = "tabpgRes"
        Me.tabpgRes.UseVisualStyleBackColor = True
        '
        'chkSist
        '
        Me.chkSist.AutoSize = True
        Me.chkSist.Location = New System.Drawing.Point(8, 474)
        Me.chkSist.Name = "chkSist"
        Me.chkSist.Size = New System.Drawing.Size(61, 17)
        Me.chkSist.TabIndex = 2
        Me.chkSist.TabStop = False
        Me.chkSist.Text = "chkSist"
        Me.chkSist.UseVisualStyleBackColor = True
        '
        'tabResul
        '
        Me.tabResul.Controls.Add(Me.tabpgResRes)
        Me.tabResul.Controls.Add(Me.tabpgResDem)
        Me.tabResul.Controls.Add(Me.tabpgResPas)
        Me.tabResul.Controls.Add(Me.tabpgResLnk)
        Me.tabResul.Location = New System.Drawing.Point(8, 8)
        Me.tabResul.Name = "tabResul"
        Me.tabResul.SelectedIndex = 0
        Me.tabResul.Size = New System.Drawing.Size(756, 456)
        Me.tabResul.TabIndex = 0
        Me.tabResul.TabStop = False
        '
        'tabpgResRes
        '
        Me.tabpgResRes.Controls.Add(Me.botResumoRes)
        Me.tabpgResRes.Controls.Add(Me.grpResEscolheRes)
        Me.tabpgResRes.Controls.Add(Me.grpResDefRes)
        Me.tabpgResRes.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResRes.Name = "tabpgResRes"
        Me.tabpgResRes.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgResRes.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResRes.TabIndex = 0
        Me.tabpgResRes.Text = "tabpgResRes"
        Me.tabpgResRes.UseVisualStyleBackColor = True
        '
        'botResumoRes
        '
        Me.botResumoRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoRes.Location = New System.Drawing.Point(660, 400)
        Me.botResumoRes.Name = "botResumoRes"
        Me.botResumoRes.Size = New System.Drawing.Size(80, 24)
        Me.botResumoRes.TabIndex = 2
        Me.botResumoRes.Text = "botResumoRes"
        Me.botResumoRes.UseVisualStyleBackColor = False
        '
        'grpResEscolheRes
        '
        Me.grpResEscolheRes.Controls.Add(Me.chkRes8)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes7)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes6)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes5)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes4)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes3)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes2)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes1)
        Me.grpResEscolheRes.Controls.Add(Me.chkRes0)
        Me.grpResEscolheRes.Location = New System.Drawing.Point(548, 8)
        Me.grpResEscolheRes.Name = "grpResEscolheRes"
        Me.grpResEscolheRes.Size = New System.Drawing.Size(192, 204)
        Me.grpResEscolheRes.TabIndex = 1
        Me.grpResEscolheRes.TabStop = False
        Me.grpResEscolheRes.Text = "grpResEscolheRes"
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
        'grpResDefRes
        '
        Me.grpResDefRes.Controls.Add(Me.lstResDefRes)
        Me.grpResDefRes.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefRes.Name = "grpResDefRes"
        Me.grpResDefRes.Size = New System.Drawing.Size(532, 412)
        Me.grpResDefRes.TabIndex = 0
        Me.grpResDefRes.TabStop = False
        Me.grpResDefRes.Text = "grpResDefRes"
        '
        'lstResDefRes
        '
        Me.lstResDefRes.FormattingEnabled = True
        Me.lstResDefRes.Location = New System.Drawing.Point(12, 20)
        Me.lstResDefRes.Name = "lstResDefRes"
        Me.lstResDefRes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstResDefRes.Size = New System.Drawing.Size(504, 381)
        Me.lstResDefRes.Sorted = True
        Me.lstResDefRes.TabIndex = 0
        '
        'tabpgResDem
        '
        Me.tabpgResDem.Controls.Add(Me.botResumoDem)
        Me.tabpgResDem.Controls.Add(Me.grpResEscolheDem)
        Me.tabpgResDem.Controls.Add(Me.grpResDefDem)
        Me.tabpgResDem.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResDem.Name = "tabpgResDem"
        Me.tabpgResDem.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgResDem.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResDem.TabIndex = 1
        Me.tabpgResDem.Text = "tabpgResDem"
        Me.tabpgResDem.UseVisualStyleBackColor = True
        '
        'botResumoDem
        '
        Me.botResumoDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoDem.Location = New System.Drawing.Point(660, 400)
        Me.botResumoDem.Name = "botResumoDem"
        Me.botResumoDem.Size = New System.Drawing.Size(80, 24)
        Me.botResumoDem.TabIndex = 2
        Me.botResumoDem.Text = "botResumoDem"
        Me.botResumoDem.UseVisualStyleBackColor = False
        '
        'grpResEscolheDem
        '
        Me.grpResEscolheDem.Controls.Add(Me.chkDem7)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem6)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem5)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem4)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem3)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem2)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem1)
        Me.grpResEscolheDem.Controls.Add(Me.chkDem0)
        Me.grpResEscolheDem.Location = New System.Drawing.Point(548, 8)
        Me.grpResEscolheDem.Name = "grpResEscolheDem"
        Me.grpResEscolheDem.Size = New System.Drawing.Size(192, 184)
        Me.grpResEscolheDem.TabIndex = 1
        Me.grpResEscolheDem.TabStop = False
        Me.grpResEscolheDem.Text = "grpResEscolheDem"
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
        'grpResDefDem
        '
        Me.grpResDefDem.Controls.Add(Me.lstResDefDem)
        Me.grpResDefDem.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefDem.Name = "grpResDefDem"
        Me.grpResDefDem.Size = New System.Drawing.Size(532, 412)
        Me.grpResDefDem.TabIndex = 0
        Me.grpResDefDem.TabStop = False
        Me.grpResDefDem.Text = "grpResDefDem"
        '
        'lstResDefDem
        '
        Me.lstResDefDem.FormattingEnabled = True
        Me.lstResDefDem.Location = New System.Drawing.Point(12, 20)
        Me.lstResDefDem.Name = "lstResDefDem"
        Me.lstResDefDem.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstResDefDem.Size = New System.Drawing.Size(504, 381)
        Me.lstResDefDem.Sorted = True
        Me.lstResDefDem.TabIndex = 0
        '
        'tabpgResPas
        '
        Me.tabpgResPas.Controls.Add(Me.botResumoPas)
        Me.tabpgResPas.Controls.Add(Me.grpResEscolhePas)
        Me.tabpgResPas.Controls.Add(Me.grpResDefPas)
        Me.tabpgResPas.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResPas.Name = "tabpgResPas"
        Me.tabpgResPas.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResPas.TabIndex = 2
        Me.tabpgResPas.Text = "tabpgResPas"
        Me.tabpgResPas.UseVisualStyleBackColor = True
        '
        'botResumoPas
        '
        Me.botResumoPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoPas.Location = New System.Drawing.Point(660, 400)
        Me.botResumoPas.Name = "botResumoPas"
        Me.botResumoPas.Size = New System.Drawing.Size(80, 24)
        Me.botResumoPas.TabIndex = 2
        Me.botResumoPas.Text = "botResumoPas"
        Me.botResumoPas.UseVisualStyleBackColor = False
        '
        'grpResEscolhePas
        '
        Me.grpResEscolhePas.Controls.Add(Me.chkPas4)
        Me.grpResEscolhePas.Controls.Add(Me.chkPas3)
        Me.grpResEscolhePas.Controls.Add(Me.chkPas2)
        Me.grpResEscolhePas.Controls.Add(Me.chkPas1)
        Me.grpResEscolhePas.Controls.Add(Me.chkPas0)
        Me.grpResEscolhePas.Location = New System.Drawing.Point(548, 8)
        Me.grpResEscolhePas.Name = "grpResEscolhePas"
        Me.grpResEscolhePas.Size = New System.Drawing.Size(192, 124)
        Me.grpResEscolhePas.TabIndex = 1
        Me.grpResEscolhePas.TabStop = False
        Me.grpResEscolhePas.Text = "grpResEscolhePas"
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
        'grpResDefPas
        '
        Me.grpResDefPas.Controls.Add(Me.lstResDefPas)
        Me.grpResDefPas.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefPas.Name = "grpResDefPas"
        Me.grpResDefPas.Size = New System.Drawing.Size(532, 412)
        Me.grpResDefPas.TabIndex = 0
        Me.grpResDefPas.TabStop = False
        Me.grpResDefPas.Text = "grpResDefPas"
        '
        'lstResDefPas
        '
        Me.lstResDefPas.FormattingEnabled = True
        Me.lstResDefPas.Location = New System.Drawing.Point(12, 20)
        Me.lstResDefPas.Name = "lstResDefPas"
        Me.lstResDefPas.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstResDefPas.Size = New System.Drawing.Size(504, 381)
        Me.lstResDefPas.Sorted = True
        Me.lstResDefPas.TabIndex = 0
        '
        'tabpgResLnk
        '
        Me.tabpgResLnk.Controls.Add(Me.botResumoLnk)
        Me.tabpgResLnk.Controls.Add(Me.grpResEscolheLnk)
        Me.tabpgResLnk.Controls.Add(Me.grpResDefLnk)
        Me.tabpgResLnk.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResLnk.Name = "tabpgResLnk"
        Me.tabpgResLnk.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResLnk.TabIndex = 3
        Me.tabpgResLnk.Text = "tabpgResLnk"
        Me.tabpgResLnk.UseVisualStyleBackColor = True
        '
        'botResumoLnk
        '
        Me.botResumoLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumoLnk.Location = New System.Drawing.Point(660, 400)
        Me.botResumoLnk.Name = "botResumoLnk"
        Me.botResumoLnk.Size = New System.Drawing.Size(80, 24)
        Me.botResumoLnk.TabIndex = 2
        Me.botResumoLnk.Text = "botResumoLnk"
        Me.botResumoLnk.UseVisualStyleBackColor = False
        '
        'grpResEscolheLnk
        '
        Me.grpResEscolheLnk.Controls.Add(Me.chkLnk3)
        Me.grpResEscolheLnk.Controls.Add(Me.chkLnk2)
        Me.grpResEscolheLnk.Controls.Add(Me.chkLnk1)
        Me.grpResEscolheLnk.Controls.Add(Me.chkLnk0)
        Me.grpResEscolheLnk.Location = New System.Drawing.Point(548, 8)
        Me.grpResEscolheLnk.Name = "grpResEscolheLnk"
        Me.grpResEscolheLnk.Size = New System.Drawing.Size(192, 104)
        Me.grpResEscolheLnk.TabIndex = 1
        Me.grpResEscolheLnk.TabStop = False
        Me.grpResEscolheLnk.Text = "grpResEscolheLnk"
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
        'grpResDefLnk
        '
        Me.grpResDefLnk.Controls.Add(Me.lstResDefLnk)
        Me.grpResDefLnk.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefLnk.Name = "grpResDefLnk"
        Me.grpResDefLnk.Size = New System.Drawing.Size(532, 412)
        Me.grpResDefLnk.TabIndex = 0
        Me.grpResDefLnk.TabStop = False
        Me.grpResDefLnk.Text = "grpResDefLnk"
        '
        'lstResDefLnk
        '
        Me.lstResDefLnk.FormattingEnabled = True
        Me.lstResDefLnk.Location = New System.Drawing.Point(12, 20)
        Me.lstResDefLnk.Name = "lstResDefLnk"
        Me.lstResDefLnk.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstResDefLnk.Size = New System.Drawing.Size(504, 381)
        Me.lstResDefLnk.Sorted = True
        Me.lstResDefLnk.TabIndex = 0
        '
        'botResul
        '
        Me.botResul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResul.Location = New System.Drawing.Point(684, 468)
        Me.botResul.Name = "botResul"
        Me.botResul.Size = New System.Drawing.Size(80, 24)
        Me.botResul.TabIndex = 1
        Me.botResul.Text = "botResul"
        Me.botResul.UseVisualStyleBackColor = False
        '
        'botResumRedes
        '
        Me.botResumRedes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResumRedes.Location = New System.Drawing.Point(8, 536)
        Me.botResumRedes.Name = "botResumRedes"
        Me.botResumRedes.Size = New System.Drawing.Size(148, 24)
        Me.botResumRedes.TabIndex = 1
        Me.botResumRedes.Text = "botResumRedes"
        Me.botResumRedes.UseVisualStyleBackColor = False
        '
        'sprResumRedes
        '
        Me.sprResumRedes.About = "2.5.2009.2005"
        Me.sprResumRedes.AccessibleDescription = ""
        Me.sprResumRedes.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprResumRedes.Location = New System.Drawing.Point(564, 536)
        Me.sprResumRedes.Name = "sprResumRedes"
        Me.sprResumRedes.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprResumRedes.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResumRedes_Sheet1})
        Me.sprResumRedes.Size = New System.Drawing.Size(136, 28)
        Me.sprResumRedes.TabIndex = 3
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResumRedes.TextTipAppearance = TipAppearance1
        Me.sprResumRedes.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'botMarca
        '
        Me.botMarca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botMarca.Location = New System.Drawing.Point(164, 536)
        Me.botMarca.Name = "botMarca"
        Me.botMarca.Size = New System.Drawing.Size(400, 24)
        Me.botMarca.TabIndex = 2
        Me.botMarca.Text = "botMarca"
        Me.botMarca.UseVisualStyleBackColor = False
        '
        'frmDefAnaCompSC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.botMarca)
        Me.Controls.Add(Me.sprResumRedes)
        Me.Controls.Add(Me.botResumRedes)
        Me.Controls.Add(Me.tabAnaComp)
        Me.Controls.Add(Me.botSair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefAnaCompSC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabAnaComp.ResumeLayout(False)
        Me.tabpgDad.ResumeLayout(False)
        Me.tabDados.ResumeLayout(False)
        Me.tabpgDadRes.ResumeLayout(False)
        Me.grpDadEscolheRes.ResumeLayout(False)
        Me.grpDadEscolheRes.PerformLayout()
        Me.grpDadDefRes.ResumeLayout(False)
        Me.tabpgDadDem.ResumeLayout(False)
        Me.grpDadEscolheDem.ResumeLayout(False)
        Me.grpDadEscolheDem.PerformLayout()
        Me.grpDadDefDem.ResumeLayout(False)
        Me.tabpgDadPas.ResumeLayout(False)
        Me.grpDadEscolhePas.ResumeLayout(False)
        Me.grpDadEscolhePas.PerformLayout()
        Me.grpDadDefPas.ResumeLayout(False)
        Me.tabpgDadLnk.ResumeLayout(False)
        Me.grpDadEscolheLnk.ResumeLayout(False)
        Me.grpDadEscolheLnk.PerformLayout()
        Me.grpDadDefLnk.ResumeLayout(False)
        Me.tabpgRes.ResumeLayout(False)
        Me.tabpgRes.PerformLayout()
        Me.tabResul.ResumeLayout(False)
        Me.tabpgResRes.ResumeLayout(False)
        Me.grpResEscolheRes.ResumeLayout(False)
        Me.grpResEscolheRes.PerformLayout()
        Me.grpResDefRes.ResumeLayout(False)
        Me.tabpgResDem.ResumeLayout(False)
        Me.grpResEscolheDem.ResumeLayout(False)
        Me.grpResEscolheDem.PerformLayout()
        Me.grpResDefDem.ResumeLayout(False)
        Me.tabpgResPas.ResumeLayout(False)
        Me.grpResEscolhePas.ResumeLayout(False)
        Me.grpResEscolhePas.PerformLayout()
        Me.grpResDefPas.ResumeLayout(False)
        Me.tabpgResLnk.ResumeLayout(False)
        Me.grpResEscolheLnk.ResumeLayout(False)
        Me.grpResEscolheLnk.PerformLayout()
        Me.grpResDefLnk.ResumeLayout(False)
        CType(Me.sprResumRedes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResumRedes_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents tabAnaComp As System.Windows.Forms.TabControl
    Friend WithEvents tabpgDad As System.Windows.Forms.TabPage
    Friend WithEvents tabpgRes As System.Windows.Forms.TabPage
    Friend WithEvents botResumRedes As System.Windows.Forms.Button
    Friend WithEvents tabDados As System.Windows.Forms.TabControl
    Friend WithEvents tabpgDadRes As System.Windows.Forms.TabPage
    Friend WithEvents botDadosRes As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents rbotRes5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotRes0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefRes As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadDem As System.Windows.Forms.TabPage
    Friend WithEvents botDadosDem As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents rbotDem3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDem0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefDem As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadPas As System.Windows.Forms.TabPage
    Friend WithEvents botDadosPas As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents rbotPas1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotPas0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefPas As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadLnk As System.Windows.Forms.TabPage
    Friend WithEvents botDadosLnk As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents rbotLnk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLnk0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents tabResul As System.Windows.Forms.TabControl
    Friend WithEvents tabpgResRes As System.Windows.Forms.TabPage
    Friend WithEvents botResumoRes As System.Windows.Forms.Button
    Friend WithEvents grpResEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents chkRes8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRes0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpResDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefRes As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResDem As System.Windows.Forms.TabPage
    Friend WithEvents botResumoDem As System.Windows.Forms.Button
    Friend WithEvents grpResEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents chkDem7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDem0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpResDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefDem As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResPas As System.Windows.Forms.TabPage
    Friend WithEvents botResumoPas As System.Windows.Forms.Button
    Friend WithEvents grpResEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents chkPas4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPas0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpResDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefPas As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResLnk As System.Windows.Forms.TabPage
    Friend WithEvents botResumoLnk As System.Windows.Forms.Button
    Friend WithEvents grpResEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents chkLnk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLnk0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpResDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents botResul As System.Windows.Forms.Button
    Friend WithEvents sprResumRedes As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResumRedes_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkSist As System.Windows.Forms.CheckBox
    Friend WithEvents botMarca As System.Windows.Forms.Button
End Class
