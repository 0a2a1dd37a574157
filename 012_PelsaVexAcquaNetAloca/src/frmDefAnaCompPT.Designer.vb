<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefAnaCompPT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefAnaCompPT))
        Me.botMarca = New System.Windows.Forms.Button()
        Me.sprResumRedes = New FarPoint.Win.Spread.FpSpread()
        Me.sprResumRedes_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.botResumRedes = New System.Windows.Forms.Button()
        Me.tabAnaComp = New System.Windows.Forms.TabControl()
        Me.tabpgDad = New System.Windows.Forms.TabPage()
        Me.tabDados = New System.Windows.Forms.TabControl()
        Me.tabpgDadRes = New System.Windows.Forms.TabPage()
        Me.botDadosRes = New System.Windows.Forms.Button()
        Me.grpDadEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotDadRes5 = New System.Windows.Forms.RadioButton()
        Me.rbotDadRes4 = New System.Windows.Forms.RadioButton()
        Me.rbotDadRes3 = New System.Windows.Forms.RadioButton()
        Me.rbotDadRes2 = New System.Windows.Forms.RadioButton()
        Me.rbotDadRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotDadRes0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefRes = New System.Windows.Forms.GroupBox()
        Me.lstDadDefRes = New System.Windows.Forms.ListBox()
        Me.tabpgDadDem = New System.Windows.Forms.TabPage()
        Me.botDadosDem = New System.Windows.Forms.Button()
        Me.grpDadEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotDadDem3 = New System.Windows.Forms.RadioButton()
        Me.rbotDadDem2 = New System.Windows.Forms.RadioButton()
        Me.rbotDadDem1 = New System.Windows.Forms.RadioButton()
        Me.rbotDadDem0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefDem = New System.Windows.Forms.GroupBox()
        Me.lstDadDefDem = New System.Windows.Forms.ListBox()
        Me.tabpgDadPas = New System.Windows.Forms.TabPage()
        Me.botDadosPas = New System.Windows.Forms.Button()
        Me.grpDadEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotDadPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotDadPas0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefPas = New System.Windows.Forms.GroupBox()
        Me.lstDadDefPas = New System.Windows.Forms.ListBox()
        Me.tabpgDadLnk = New System.Windows.Forms.TabPage()
        Me.botDadosLnk = New System.Windows.Forms.Button()
        Me.grpDadEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotDadLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotDadLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpDadDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstDadDefLnk = New System.Windows.Forms.ListBox()
        Me.tabpgRes = New System.Windows.Forms.TabPage()
        Me.chkSist = New System.Windows.Forms.CheckBox()
        Me.tabResul = New System.Windows.Forms.TabControl()
        Me.tabpgResRes = New System.Windows.Forms.TabPage()
        Me.grpResEscolheRes = New System.Windows.Forms.GroupBox()
        Me.rbotResRes10 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes9 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes8 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes7 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes6 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes5 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes4 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes3 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes2 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes1 = New System.Windows.Forms.RadioButton()
        Me.rbotResRes0 = New System.Windows.Forms.RadioButton()
        Me.grpResDefRes = New System.Windows.Forms.GroupBox()
        Me.lstResDefRes = New System.Windows.Forms.ListBox()
        Me.tabpgResDem = New System.Windows.Forms.TabPage()
        Me.grpResEscolheDem = New System.Windows.Forms.GroupBox()
        Me.rbotResDem12 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem11 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem10 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem9 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem8 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem7 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem6 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem5 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem4 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem3 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem2 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem1 = New System.Windows.Forms.RadioButton()
        Me.rbotResDem0 = New System.Windows.Forms.RadioButton()
        Me.grpResDefDem = New System.Windows.Forms.GroupBox()
        Me.lstResDefDem = New System.Windows.Forms.ListBox()
        Me.tabpgResPas = New System.Windows.Forms.TabPage()
        Me.grpResEscolhePas = New System.Windows.Forms.GroupBox()
        Me.rbotResPas4 = New System.Windows.Forms.RadioButton()
        Me.rbotResPas3 = New System.Windows.Forms.RadioButton()
        Me.rbotResPas2 = New System.Windows.Forms.RadioButton()
        Me.rbotResPas1 = New System.Windows.Forms.RadioButton()
        Me.rbotResPas0 = New System.Windows.Forms.RadioButton()
        Me.grpResDefPas = New System.Windows.Forms.GroupBox()
        Me.lstResDefPas = New System.Windows.Forms.ListBox()
        Me.tabpgResLnk = New System.Windows.Forms.TabPage()
        Me.grpResEscolheLnk = New System.Windows.Forms.GroupBox()
        Me.rbotResLnk4 = New System.Windows.Forms.RadioButton()
        Me.rbotResLnk3 = New System.Windows.Forms.RadioButton()
        Me.rbotResLnk2 = New System.Windows.Forms.RadioButton()
        Me.rbotResLnk1 = New System.Windows.Forms.RadioButton()
        Me.rbotResLnk0 = New System.Windows.Forms.RadioButton()
        Me.grpResDefLnk = New System.Windows.Forms.GroupBox()
        Me.lstResDefLnk = New System.Windows.Forms.ListBox()
        Me.botSair = New System.Windows.Forms.Button()
        Me.botResulRes = New System.Windows.Forms.Button()
        Me.botResulDem = New System.Windows.Forms.Button()
        Me.botResulPas = New System.Windows.Forms.Button()
        Me.botResulLnk = New System.Windows.Forms.Button()
        CType(Me.sprResumRedes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResumRedes_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SuspendLayout()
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
        'sprResumRedes
        '
        Me.sprResumRedes.About = "2.5.2009.2005"
        Me.sprResumRedes.AccessibleDescription = ""
        Me.sprResumRedes.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprResumRedes.Location = New System.Drawing.Point(564, 536)
        Me.sprResumRedes.Name = "sprResumRedes"
        Me.sprResumRedes.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Always
        Me.sprResumRedes.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResumRedes_Sheet1})
        Me.sprResumRedes.Size = New System.Drawing.Size(136, 28)
        Me.sprResumRedes.TabIndex = 3
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResumRedes.TextTipAppearance = TipAppearance1
        Me.sprResumRedes.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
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
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes5)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes4)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes3)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes2)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes1)
        Me.grpDadEscolheRes.Controls.Add(Me.rbotDadRes0)
        Me.grpDadEscolheRes.Location = New System.Drawing.Point(496, 8)
        Me.grpDadEscolheRes.Name = "grpDadEscolheRes"
        Me.grpDadEscolheRes.Size = New System.Drawing.Size(244, 144)
        Me.grpDadEscolheRes.TabIndex = 1
        Me.grpDadEscolheRes.TabStop = False
        Me.grpDadEscolheRes.Text = "grpDadEscolheRes"
        '
        'rbotDadRes5
        '
        Me.rbotDadRes5.AutoSize = True
        Me.rbotDadRes5.Location = New System.Drawing.Point(12, 120)
        Me.rbotDadRes5.Name = "rbotDadRes5"
        Me.rbotDadRes5.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes5.TabIndex = 5
        Me.rbotDadRes5.TabStop = True
        Me.rbotDadRes5.Text = "rbotDadRes5"
        Me.rbotDadRes5.UseVisualStyleBackColor = True
        '
        'rbotDadRes4
        '
        Me.rbotDadRes4.AutoSize = True
        Me.rbotDadRes4.Location = New System.Drawing.Point(12, 100)
        Me.rbotDadRes4.Name = "rbotDadRes4"
        Me.rbotDadRes4.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes4.TabIndex = 4
        Me.rbotDadRes4.TabStop = True
        Me.rbotDadRes4.Text = "rbotDadRes4"
        Me.rbotDadRes4.UseVisualStyleBackColor = True
        '
        'rbotDadRes3
        '
        Me.rbotDadRes3.AutoSize = True
        Me.rbotDadRes3.Location = New System.Drawing.Point(12, 80)
        Me.rbotDadRes3.Name = "rbotDadRes3"
        Me.rbotDadRes3.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes3.TabIndex = 3
        Me.rbotDadRes3.TabStop = True
        Me.rbotDadRes3.Text = "rbotDadRes3"
        Me.rbotDadRes3.UseVisualStyleBackColor = True
        '
        'rbotDadRes2
        '
        Me.rbotDadRes2.AutoSize = True
        Me.rbotDadRes2.Location = New System.Drawing.Point(12, 60)
        Me.rbotDadRes2.Name = "rbotDadRes2"
        Me.rbotDadRes2.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes2.TabIndex = 2
        Me.rbotDadRes2.TabStop = True
        Me.rbotDadRes2.Text = "rbotDadRes2"
        Me.rbotDadRes2.UseVisualStyleBackColor = True
        '
        'rbotDadRes1
        '
        Me.rbotDadRes1.AutoSize = True
        Me.rbotDadRes1.Location = New System.Drawing.Point(12, 40)
        Me.rbotDadRes1.Name = "rbotDadRes1"
        Me.rbotDadRes1.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes1.TabIndex = 1
        Me.rbotDadRes1.TabStop = True
        Me.rbotDadRes1.Text = "rbotDadRes1"
        Me.rbotDadRes1.UseVisualStyleBackColor = True
        '
        'rbotDadRes0
        '
        Me.rbotDadRes0.AutoSize = True
        Me.rbotDadRes0.Location = New System.Drawing.Point(12, 20)
        Me.rbotDadRes0.Name = "rbotDadRes0"
        Me.rbotDadRes0.Size = New System.Drawing.Size(88, 17)
        Me.rbotDadRes0.TabIndex = 0
        Me.rbotDadRes0.TabStop = True
        Me.rbotDadRes0.Text = "rbotDadRes0"
        Me.rbotDadRes0.UseVisualStyleBackColor = True
        '
        'grpDadDefRes
        '
        Me.grpDadDefRes.Controls.Add(Me.lstDadDefRes)
        Me.grpDadDefRes.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefRes.Name = "grpDadDefRes"
        Me.grpDadDefRes.Size = New System.Drawing.Size(480, 440)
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
        Me.lstDadDefRes.Size = New System.Drawing.Size(455, 407)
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
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDadDem3)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDadDem2)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDadDem1)
        Me.grpDadEscolheDem.Controls.Add(Me.rbotDadDem0)
        Me.grpDadEscolheDem.Location = New System.Drawing.Point(496, 8)
        Me.grpDadEscolheDem.Name = "grpDadEscolheDem"
        Me.grpDadEscolheDem.Size = New System.Drawing.Size(244, 104)
        Me.grpDadEscolheDem.TabIndex = 1
        Me.grpDadEscolheDem.TabStop = False
        Me.grpDadEscolheDem.Text = "grpDadEscolheDem"
        '
        'rbotDadDem3
        '
        Me.rbotDadDem3.AutoSize = True
        Me.rbotDadDem3.Location = New System.Drawing.Point(12, 80)
        Me.rbotDadDem3.Name = "rbotDadDem3"
        Me.rbotDadDem3.Size = New System.Drawing.Size(91, 17)
        Me.rbotDadDem3.TabIndex = 3
        Me.rbotDadDem3.TabStop = True
        Me.rbotDadDem3.Text = "rbotDadDem3"
        Me.rbotDadDem3.UseVisualStyleBackColor = True
        '
        'rbotDadDem2
        '
        Me.rbotDadDem2.AutoSize = True
        Me.rbotDadDem2.Location = New System.Drawing.Point(12, 60)
        Me.rbotDadDem2.Name = "rbotDadDem2"
        Me.rbotDadDem2.Size = New System.Drawing.Size(91, 17)
        Me.rbotDadDem2.TabIndex = 2
        Me.rbotDadDem2.TabStop = True
        Me.rbotDadDem2.Text = "rbotDadDem2"
        Me.rbotDadDem2.UseVisualStyleBackColor = True
        '
        'rbotDadDem1
        '
        Me.rbotDadDem1.AutoSize = True
        Me.rbotDadDem1.Location = New System.Drawing.Point(12, 40)
        Me.rbotDadDem1.Name = "rbotDadDem1"
        Me.rbotDadDem1.Size = New System.Drawing.Size(91, 17)
        Me.rbotDadDem1.TabIndex = 1
        Me.rbotDadDem1.TabStop = True
        Me.rbotDadDem1.Text = "rbotDadDem1"
        Me.rbotDadDem1.UseVisualStyleBackColor = True
        '
        'rbotDadDem0
        '
        Me.rbotDadDem0.AutoSize = True
        Me.rbotDadDem0.Location = New System.Drawing.Point(12, 20)
        Me.rbotDadDem0.Name = "rbotDadDem0"
        Me.rbotDadDem0.Size = New System.Drawing.Size(91, 17)
        Me.rbotDadDem0.TabIndex = 0
        Me.rbotDadDem0.TabStop = True
        Me.rbotDadDem0.Text = "rbotDadDem0"
        Me.rbotDadDem0.UseVisualStyleBackColor = True
        '
        'grpDadDefDem
        '
        Me.grpDadDefDem.Controls.Add(Me.lstDadDefDem)
        Me.grpDadDefDem.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefDem.Name = "grpDadDefDem"
        Me.grpDadDefDem.Size = New System.Drawing.Size(480, 440)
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
        Me.lstDadDefDem.Size = New System.Drawing.Size(455, 407)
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
        Me.grpDadEscolhePas.Controls.Add(Me.rbotDadPas1)
        Me.grpDadEscolhePas.Controls.Add(Me.rbotDadPas0)
        Me.grpDadEscolhePas.Location = New System.Drawing.Point(496, 8)
        Me.grpDadEscolhePas.Name = "grpDadEscolhePas"
        Me.grpDadEscolhePas.Size = New System.Drawing.Size(244, 64)
        Me.grpDadEscolhePas.TabIndex = 1
        Me.grpDadEscolhePas.TabStop = False
        Me.grpDadEscolhePas.Text = "grpDadEscolhePas"
        '
        'rbotDadPas1
        '
        Me.rbotDadPas1.AutoSize = True
        Me.rbotDadPas1.Location = New System.Drawing.Point(12, 40)
        Me.rbotDadPas1.Name = "rbotDadPas1"
        Me.rbotDadPas1.Size = New System.Drawing.Size(87, 17)
        Me.rbotDadPas1.TabIndex = 1
        Me.rbotDadPas1.TabStop = True
        Me.rbotDadPas1.Text = "rbotDadPas1"
        Me.rbotDadPas1.UseVisualStyleBackColor = True
        '
        'rbotDadPas0
        '
        Me.rbotDadPas0.AutoSize = True
        Me.rbotDadPas0.Location = New System.Drawing.Point(12, 20)
        Me.rbotDadPas0.Name = "rbotDadPas0"
        Me.rbotDadPas0.Size = New System.Drawing.Size(87, 17)
        Me.rbotDadPas0.TabIndex = 0
        Me.rbotDadPas0.TabStop = True
        Me.rbotDadPas0.Text = "rbotDadPas0"
        Me.rbotDadPas0.UseVisualStyleBackColor = True
        '
        'grpDadDefPas
        '
        Me.grpDadDefPas.Controls.Add(Me.lstDadDefPas)
        Me.grpDadDefPas.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefPas.Name = "grpDadDefPas"
        Me.grpDadDefPas.Size = New System.Drawing.Size(480, 440)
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
        Me.lstDadDefPas.Size = New System.Drawing.Size(455, 407)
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
        Me.grpDadEscolheLnk.Controls.Add(Me.rbotDadLnk1)
        Me.grpDadEscolheLnk.Controls.Add(Me.rbotDadLnk0)
        Me.grpDadEscolheLnk.Location = New System.Drawing.Point(496, 8)
        Me.grpDadEscolheLnk.Name = "grpDadEscolheLnk"
        Me.grpDadEscolheLnk.Size = New System.Drawing.Size(244, 64)
        Me.grpDadEscolheLnk.TabIndex = 1
        Me.grpDadEscolheLnk.TabStop = False
        Me.grpDadEscolheLnk.Text = "grpDadEscolheLnk"
        '
        'rbotDadLnk1
        '
        Me.rbotDadLnk1.AutoSize = True
        Me.rbotDadLnk1.Location = New System.Drawing.Point(12, 40)
        Me.rbotDadLnk1.Name = "rbotDadLnk1"
        Me.rbotDadLnk1.Size = New System.Drawing.Size(87, 17)
        Me.rbotDadLnk1.TabIndex = 1
        Me.rbotDadLnk1.TabStop = True
        Me.rbotDadLnk1.Text = "rbotDadLnk1"
        Me.rbotDadLnk1.UseVisualStyleBackColor = True
        '
        'rbotDadLnk0
        '
        Me.rbotDadLnk0.AutoSize = True
        Me.rbotDadLnk0.Location = New System.Drawing.Point(12, 20)
        Me.rbotDadLnk0.Name = "rbotDadLnk0"
        Me.rbotDadLnk0.Size = New System.Drawing.Size(87, 17)
        Me.rbotDadLnk0.TabIndex = 0
        Me.rbotDadLnk0.TabStop = True
        Me.rbotDadLnk0.Text = "rbotDadLnk0"
        Me.rbotDadLnk0.UseVisualStyleBackColor = True
        '
        'grpDadDefLnk
        '
        Me.grpDadDefLnk.Controls.Add(Me.lstDadDefLnk)
        Me.grpDadDefLnk.Location = New System.Drawing.Point(8, 8)
        Me.grpDadDefLnk.Name = "grpDadDefLnk"
        Me.grpDadDefLnk.Size = New System.Drawing.Size(480, 440)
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
        Me.lstDadDefLnk.Size = New System.Drawing.Size(455, 407)
        Me.lstDadDefLnk.Sorted = True
        Me.lstDadDefLnk.TabIndex = 0
        '
        'tabpgRes
        '
        Me.tabpgRes.Controls.Add(Me.chkSist)
        Me.tabpgRes.Controls.Add(Me.tabResul)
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
        Me.chkSist.TabIndex = 1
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
        Me.tabpgResRes.Controls.Add(Me.botResulRes)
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
        'grpResEscolheRes
        '
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes10)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes9)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes8)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes7)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes6)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes5)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes4)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes3)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes2)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes1)
        Me.grpResEscolheRes.Controls.Add(Me.rbotResRes0)
        Me.grpResEscolheRes.Location = New System.Drawing.Point(496, 8)
        Me.grpResEscolheRes.Name = "grpResEscolheRes"
        Me.grpResEscolheRes.Size = New System.Drawing.Size(244, 244)
        Me.grpResEscolheRes.TabIndex = 1
        Me.grpResEscolheRes.TabStop = False
        Me.grpResEscolheRes.Text = "grpResEscolheRes"
        '
        'rbotResRes10
        '
        Me.rbotResRes10.AutoSize = True
        Me.rbotResRes10.Location = New System.Drawing.Point(12, 220)
        Me.rbotResRes10.Name = "rbotResRes10"
        Me.rbotResRes10.Size = New System.Drawing.Size(93, 17)
        Me.rbotResRes10.TabIndex = 10
        Me.rbotResRes10.TabStop = True
        Me.rbotResRes10.Text = "rbotResRes10"
        Me.rbotResRes10.UseVisualStyleBackColor = True
        '
        'rbotResRes9
        '
        Me.rbotResRes9.AutoSize = True
        Me.rbotResRes9.Location = New System.Drawing.Point(12, 200)
        Me.rbotResRes9.Name = "rbotResRes9"
        Me.rbotResRes9.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes9.TabIndex = 9
        Me.rbotResRes9.TabStop = True
        Me.rbotResRes9.Text = "rbotResRes9"
        Me.rbotResRes9.UseVisualStyleBackColor = True
        '
        'rbotResRes8
        '
        Me.rbotResRes8.AutoSize = True
        Me.rbotResRes8.Location = New System.Drawing.Point(12, 180)
        Me.rbotResRes8.Name = "rbotResRes8"
        Me.rbotResRes8.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes8.TabIndex = 8
        Me.rbotResRes8.TabStop = True
        Me.rbotResRes8.Text = "rbotResRes8"
        Me.rbotResRes8.UseVisualStyleBackColor = True
        '
        'rbotResRes7
        '
        Me.rbotResRes7.AutoSize = True
        Me.rbotResRes7.Location = New System.Drawing.Point(12, 160)
        Me.rbotResRes7.Name = "rbotResRes7"
        Me.rbotResRes7.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes7.TabIndex = 7
        Me.rbotResRes7.TabStop = True
        Me.rbotResRes7.Text = "rbotResRes7"
        Me.rbotResRes7.UseVisualStyleBackColor = True
        '
        'rbotResRes6
        '
        Me.rbotResRes6.AutoSize = True
        Me.rbotResRes6.Location = New System.Drawing.Point(12, 140)
        Me.rbotResRes6.Name = "rbotResRes6"
        Me.rbotResRes6.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes6.TabIndex = 6
        Me.rbotResRes6.TabStop = True
        Me.rbotResRes6.Text = "rbotResRes6"
        Me.rbotResRes6.UseVisualStyleBackColor = True
        '
        'rbotResRes5
        '
        Me.rbotResRes5.AutoSize = True
        Me.rbotResRes5.Location = New System.Drawing.Point(12, 120)
        Me.rbotResRes5.Name = "rbotResRes5"
        Me.rbotResRes5.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes5.TabIndex = 5
        Me.rbotResRes5.TabStop = True
        Me.rbotResRes5.Text = "rbotResRes5"
        Me.rbotResRes5.UseVisualStyleBackColor = True
        '
        'rbotResRes4
        '
        Me.rbotResRes4.AutoSize = True
        Me.rbotResRes4.Location = New System.Drawing.Point(12, 100)
        Me.rbotResRes4.Name = "rbotResRes4"
        Me.rbotResRes4.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes4.TabIndex = 4
        Me.rbotResRes4.TabStop = True
        Me.rbotResRes4.Text = "rbotResRes4"
        Me.rbotResRes4.UseVisualStyleBackColor = True
        '
        'rbotResRes3
        '
        Me.rbotResRes3.AutoSize = True
        Me.rbotResRes3.Location = New System.Drawing.Point(12, 80)
        Me.rbotResRes3.Name = "rbotResRes3"
        Me.rbotResRes3.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes3.TabIndex = 3
        Me.rbotResRes3.TabStop = True
        Me.rbotResRes3.Text = "rbotResRes3"
        Me.rbotResRes3.UseVisualStyleBackColor = True
        '
        'rbotResRes2
        '
        Me.rbotResRes2.AutoSize = True
        Me.rbotResRes2.Location = New System.Drawing.Point(12, 60)
        Me.rbotResRes2.Name = "rbotResRes2"
        Me.rbotResRes2.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes2.TabIndex = 2
        Me.rbotResRes2.TabStop = True
        Me.rbotResRes2.Text = "rbotResRes2"
        Me.rbotResRes2.UseVisualStyleBackColor = True
        '
        'rbotResRes1
        '
        Me.rbotResRes1.AutoSize = True
        Me.rbotResRes1.Location = New System.Drawing.Point(12, 40)
        Me.rbotResRes1.Name = "rbotResRes1"
        Me.rbotResRes1.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes1.TabIndex = 1
        Me.rbotResRes1.TabStop = True
        Me.rbotResRes1.Text = "rbotResRes1"
        Me.rbotResRes1.UseVisualStyleBackColor = True
        '
        'rbotResRes0
        '
        Me.rbotResRes0.AutoSize = True
        Me.rbotResRes0.Location = New System.Drawing.Point(12, 20)
        Me.rbotResRes0.Name = "rbotResRes0"
        Me.rbotResRes0.Size = New System.Drawing.Size(87, 17)
        Me.rbotResRes0.TabIndex = 0
        Me.rbotResRes0.TabStop = True
        Me.rbotResRes0.Text = "rbotResRes0"
        Me.rbotResRes0.UseVisualStyleBackColor = True
        '
        'grpResDefRes
        '
        Me.grpResDefRes.Controls.Add(Me.lstResDefRes)
        Me.grpResDefRes.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefRes.Name = "grpResDefRes"
        Me.grpResDefRes.Size = New System.Drawing.Size(480, 416)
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
        Me.lstResDefRes.Size = New System.Drawing.Size(455, 381)
        Me.lstResDefRes.Sorted = True
        Me.lstResDefRes.TabIndex = 0
        '
        'tabpgResDem
        '
        Me.tabpgResDem.Controls.Add(Me.botResulDem)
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
        'grpResEscolheDem
        '
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem12)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem11)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem10)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem9)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem8)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem7)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem6)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem5)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem4)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem3)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem2)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem1)
        Me.grpResEscolheDem.Controls.Add(Me.rbotResDem0)
        Me.grpResEscolheDem.Location = New System.Drawing.Point(496, 8)
        Me.grpResEscolheDem.Name = "grpResEscolheDem"
        Me.grpResEscolheDem.Size = New System.Drawing.Size(244, 284)
        Me.grpResEscolheDem.TabIndex = 1
        Me.grpResEscolheDem.TabStop = False
        Me.grpResEscolheDem.Text = "grpResEscolheDem"
        '
        'rbotResDem12
        '
        Me.rbotResDem12.AutoSize = True
        Me.rbotResDem12.Location = New System.Drawing.Point(12, 260)
        Me.rbotResDem12.Name = "rbotResDem12"
        Me.rbotResDem12.Size = New System.Drawing.Size(96, 17)
        Me.rbotResDem12.TabIndex = 12
        Me.rbotResDem12.TabStop = True
        Me.rbotResDem12.Text = "rbotResDem12"
        Me.rbotResDem12.UseVisualStyleBackColor = True
        '
        'rbotResDem11
        '
        Me.rbotResDem11.AutoSize = True
        Me.rbotResDem11.Location = New System.Drawing.Point(12, 240)
        Me.rbotResDem11.Name = "rbotResDem11"
        Me.rbotResDem11.Size = New System.Drawing.Size(96, 17)
        Me.rbotResDem11.TabIndex = 11
        Me.rbotResDem11.TabStop = True
        Me.rbotResDem11.Text = "rbotResDem11"
        Me.rbotResDem11.UseVisualStyleBackColor = True
        '
        'rbotResDem10
        '
        Me.rbotResDem10.AutoSize = True
        Me.rbotResDem10.Location = New System.Drawing.Point(12, 220)
        Me.rbotResDem10.Name = "rbotResDem10"
        Me.rbotResDem10.Size = New System.Drawing.Size(96, 17)
        Me.rbotResDem10.TabIndex = 10
        Me.rbotResDem10.TabStop = True
        Me.rbotResDem10.Text = "rbotResDem10"
        Me.rbotResDem10.UseVisualStyleBackColor = True
        '
        'rbotResDem9
        '
        Me.rbotResDem9.AutoSize = True
        Me.rbotResDem9.Location = New System.Drawing.Point(12, 200)
        Me.rbotResDem9.Name = "rbotResDem9"
        Me.rbotResDem9.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem9.TabIndex = 9
        Me.rbotResDem9.TabStop = True
        Me.rbotResDem9.Text = "rbotResDem9"
        Me.rbotResDem9.UseVisualStyleBackColor = True
        '
        'rbotResDem8
        '
        Me.rbotResDem8.AutoSize = True
        Me.rbotResDem8.Location = New System.Drawing.Point(12, 180)
        Me.rbotResDem8.Name = "rbotResDem8"
        Me.rbotResDem8.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem8.TabIndex = 8
        Me.rbotResDem8.TabStop = True
        Me.rbotResDem8.Text = "rbotResDem8"
        Me.rbotResDem8.UseVisualStyleBackColor = True
        '
        'rbotResDem7
        '
        Me.rbotResDem7.AutoSize = True
        Me.rbotResDem7.Location = New System.Drawing.Point(12, 160)
        Me.rbotResDem7.Name = "rbotResDem7"
        Me.rbotResDem7.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem7.TabIndex = 7
        Me.rbotResDem7.TabStop = True
        Me.rbotResDem7.Text = "rbotResDem7"
        Me.rbotResDem7.UseVisualStyleBackColor = True
        '
        'rbotResDem6
        '
        Me.rbotResDem6.AutoSize = True
        Me.rbotResDem6.Location = New System.Drawing.Point(12, 140)
        Me.rbotResDem6.Name = "rbotResDem6"
        Me.rbotResDem6.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem6.TabIndex = 6
        Me.rbotResDem6.TabStop = True
        Me.rbotResDem6.Text = "rbotResDem6"
        Me.rbotResDem6.UseVisualStyleBackColor = True
        '
        'rbotResDem5
        '
        Me.rbotResDem5.AutoSize = True
        Me.rbotResDem5.Location = New System.Drawing.Point(12, 120)
        Me.rbotResDem5.Name = "rbotResDem5"
        Me.rbotResDem5.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem5.TabIndex = 5
        Me.rbotResDem5.TabStop = True
        Me.rbotResDem5.Text = "rbotResDem5"
        Me.rbotResDem5.UseVisualStyleBackColor = True
        '
        'rbotResDem4
        '
        Me.rbotResDem4.AutoSize = True
        Me.rbotResDem4.Location = New System.Drawing.Point(12, 100)
        Me.rbotResDem4.Name = "rbotResDem4"
        Me.rbotResDem4.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem4.TabIndex = 4
        Me.rbotResDem4.TabStop = True
        Me.rbotResDem4.Text = "rbotResDem4"
        Me.rbotResDem4.UseVisualStyleBackColor = True
        '
        'rbotResDem3
        '
        Me.rbotResDem3.AutoSize = True
        Me.rbotResDem3.Location = New System.Drawing.Point(12, 80)
        Me.rbotResDem3.Name = "rbotResDem3"
        Me.rbotResDem3.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem3.TabIndex = 3
        Me.rbotResDem3.TabStop = True
        Me.rbotResDem3.Text = "rbotResDem3"
        Me.rbotResDem3.UseVisualStyleBackColor = True
        '
        'rbotResDem2
        '
        Me.rbotResDem2.AutoSize = True
        Me.rbotResDem2.Location = New System.Drawing.Point(12, 60)
        Me.rbotResDem2.Name = "rbotResDem2"
        Me.rbotResDem2.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem2.TabIndex = 2
        Me.rbotResDem2.TabStop = True
        Me.rbotResDem2.Text = "rbotResDem2"
        Me.rbotResDem2.UseVisualStyleBackColor = True
        '
        'rbotResDem1
        '
        Me.rbotResDem1.AutoSize = True
        Me.rbotResDem1.Location = New System.Drawing.Point(12, 40)
        Me.rbotResDem1.Name = "rbotResDem1"
        Me.rbotResDem1.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem1.TabIndex = 1
        Me.rbotResDem1.TabStop = True
        Me.rbotResDem1.Text = "rbotResDem1"
        Me.rbotResDem1.UseVisualStyleBackColor = True
        '
        'rbotResDem0
        '
        Me.rbotResDem0.AutoSize = True
        Me.rbotResDem0.Location = New System.Drawing.Point(12, 20)
        Me.rbotResDem0.Name = "rbotResDem0"
        Me.rbotResDem0.Size = New System.Drawing.Size(90, 17)
        Me.rbotResDem0.TabIndex = 0
        Me.rbotResDem0.TabStop = True
        Me.rbotResDem0.Text = "rbotResDem0"
        Me.rbotResDem0.UseVisualStyleBackColor = True
        '
        'grpResDefDem
        '
        Me.grpResDefDem.Controls.Add(Me.lstResDefDem)
        Me.grpResDefDem.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefDem.Name = "grpResDefDem"
        Me.grpResDefDem.Size = New System.Drawing.Size(480, 416)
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
        Me.lstResDefDem.Size = New System.Drawing.Size(455, 381)
        Me.lstResDefDem.Sorted = True
        Me.lstResDefDem.TabIndex = 0
        '
        'tabpgResPas
        '
        Me.tabpgResPas.Controls.Add(Me.botResulPas)
        Me.tabpgResPas.Controls.Add(Me.grpResEscolhePas)
        Me.tabpgResPas.Controls.Add(Me.grpResDefPas)
        Me.tabpgResPas.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResPas.Name = "tabpgResPas"
        Me.tabpgResPas.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResPas.TabIndex = 2
        Me.tabpgResPas.Text = "tabpgResPas"
        Me.tabpgResPas.UseVisualStyleBackColor = True
        '
        'grpResEscolhePas
        '
        Me.grpResEscolhePas.Controls.Add(Me.rbotResPas4)
        Me.grpResEscolhePas.Controls.Add(Me.rbotResPas3)
        Me.grpResEscolhePas.Controls.Add(Me.rbotResPas2)
        Me.grpResEscolhePas.Controls.Add(Me.rbotResPas1)
        Me.grpResEscolhePas.Controls.Add(Me.rbotResPas0)
        Me.grpResEscolhePas.Location = New System.Drawing.Point(496, 8)
        Me.grpResEscolhePas.Name = "grpResEscolhePas"
        Me.grpResEscolhePas.Size = New System.Drawing.Size(244, 124)
        Me.grpResEscolhePas.TabIndex = 1
        Me.grpResEscolhePas.TabStop = False
        Me.grpResEscolhePas.Text = "grpResEscolhePas"
        '
        'rbotResPas4
        '
        Me.rbotResPas4.AutoSize = True
        Me.rbotResPas4.Location = New System.Drawing.Point(12, 100)
        Me.rbotResPas4.Name = "rbotResPas4"
        Me.rbotResPas4.Size = New System.Drawing.Size(86, 17)
        Me.rbotResPas4.TabIndex = 4
        Me.rbotResPas4.TabStop = True
        Me.rbotResPas4.Text = "rbotResPas4"
        Me.rbotResPas4.UseVisualStyleBackColor = True
        '
        'rbotResPas3
        '
        Me.rbotResPas3.AutoSize = True
        Me.rbotResPas3.Location = New System.Drawing.Point(12, 80)
        Me.rbotResPas3.Name = "rbotResPas3"
        Me.rbotResPas3.Size = New System.Drawing.Size(86, 17)
        Me.rbotResPas3.TabIndex = 3
        Me.rbotResPas3.TabStop = True
        Me.rbotResPas3.Text = "rbotResPas3"
        Me.rbotResPas3.UseVisualStyleBackColor = True
        '
        'rbotResPas2
        '
        Me.rbotResPas2.AutoSize = True
        Me.rbotResPas2.Location = New System.Drawing.Point(12, 60)
        Me.rbotResPas2.Name = "rbotResPas2"
        Me.rbotResPas2.Size = New System.Drawing.Size(86, 17)
        Me.rbotResPas2.TabIndex = 2
        Me.rbotResPas2.TabStop = True
        Me.rbotResPas2.Text = "rbotResPas2"
        Me.rbotResPas2.UseVisualStyleBackColor = True
        '
        'rbotResPas1
        '
        Me.rbotResPas1.AutoSize = True
        Me.rbotResPas1.Location = New System.Drawing.Point(12, 40)
        Me.rbotResPas1.Name = "rbotResPas1"
        Me.rbotResPas1.Size = New System.Drawing.Size(86, 17)
        Me.rbotResPas1.TabIndex = 1
        Me.rbotResPas1.TabStop = True
        Me.rbotResPas1.Text = "rbotResPas1"
        Me.rbotResPas1.UseVisualStyleBackColor = True
        '
        'rbotResPas0
        '
        Me.rbotResPas0.AutoSize = True
        Me.rbotResPas0.Location = New System.Drawing.Point(12, 20)
        Me.rbotResPas0.Name = "rbotResPas0"
        Me.rbotResPas0.Size = New System.Drawing.Size(86, 17)
        Me.rbotResPas0.TabIndex = 0
        Me.rbotResPas0.TabStop = True
        Me.rbotResPas0.Text = "rbotResPas0"
        Me.rbotResPas0.UseVisualStyleBackColor = True
        '
        'grpResDefPas
        '
        Me.grpResDefPas.Controls.Add(Me.lstResDefPas)
        Me.grpResDefPas.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefPas.Name = "grpResDefPas"
        Me.grpResDefPas.Size = New System.Drawing.Size(480, 416)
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
        Me.lstResDefPas.Size = New System.Drawing.Size(455, 381)
        Me.lstResDefPas.Sorted = True
        Me.lstResDefPas.TabIndex = 0
        '
        'tabpgResLnk
        '
        Me.tabpgResLnk.Controls.Add(Me.botResulLnk)
        Me.tabpgResLnk.Controls.Add(Me.grpResEscolheLnk)
        Me.tabpgResLnk.Controls.Add(Me.grpResDefLnk)
        Me.tabpgResLnk.Location = New System.Drawing.Point(4, 22)
        Me.tabpgResLnk.Name = "tabpgResLnk"
        Me.tabpgResLnk.Size = New System.Drawing.Size(748, 430)
        Me.tabpgResLnk.TabIndex = 3
        Me.tabpgResLnk.Text = "tabpgResLnk"
        Me.tabpgResLnk.UseVisualStyleBackColor = True
        '
        'grpResEscolheLnk
        '
        Me.grpResEscolheLnk.Controls.Add(Me.rbotResLnk4)
        Me.grpResEscolheLnk.Controls.Add(Me.rbotResLnk3)
        Me.grpResEscolheLnk.Controls.Add(Me.rbotResLnk2)
        Me.grpResEscolheLnk.Controls.Add(Me.rbotResLnk1)
        Me.grpResEscolheLnk.Controls.Add(Me.rbotResLnk0)
        Me.grpResEscolheLnk.Location = New System.Drawing.Point(496, 8)
        Me.grpResEscolheLnk.Name = "grpResEscolheLnk"
        Me.grpResEscolheLnk.Size = New System.Drawing.Size(244, 124)
        Me.grpResEscolheLnk.TabIndex = 1
        Me.grpResEscolheLnk.TabStop = False
        Me.grpResEscolheLnk.Text = "grpResEscolheLnk"
        '
        'rbotResLnk4
        '
        Me.rbotResLnk4.AutoSize = True
        Me.rbotResLnk4.Location = New System.Drawing.Point(12, 100)
        Me.rbotResLnk4.Name = "rbotResLnk4"
        Me.rbotResLnk4.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLnk4.TabIndex = 4
        Me.rbotResLnk4.TabStop = True
        Me.rbotResLnk4.Text = "rbotResLnk4"
        Me.rbotResLnk4.UseVisualStyleBackColor = True
        '
        'rbotResLnk3
        '
        Me.rbotResLnk3.AutoSize = True
        Me.rbotResLnk3.Location = New System.Drawing.Point(12, 80)
        Me.rbotResLnk3.Name = "rbotResLnk3"
        Me.rbotResLnk3.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLnk3.TabIndex = 3
        Me.rbotResLnk3.TabStop = True
        Me.rbotResLnk3.Text = "rbotResLnk3"
        Me.rbotResLnk3.UseVisualStyleBackColor = True
        '
        'rbotResLnk2
        '
        Me.rbotResLnk2.AutoSize = True
        Me.rbotResLnk2.Location = New System.Drawing.Point(12, 60)
        Me.rbotResLnk2.Name = "rbotResLnk2"
        Me.rbotResLnk2.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLnk2.TabIndex = 2
        Me.rbotResLnk2.TabStop = True
        Me.rbotResLnk2.Text = "rbotResLnk2"
        Me.rbotResLnk2.UseVisualStyleBackColor = True
        '
        'rbotResLnk1
        '
        Me.rbotResLnk1.AutoSize = True
        Me.rbotResLnk1.Location = New System.Drawing.Point(12, 40)
        Me.rbotResLnk1.Name = "rbotResLnk1"
        Me.rbotResLnk1.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLnk1.TabIndex = 1
        Me.rbotResLnk1.TabStop = True
        Me.rbotResLnk1.Text = "rbotResLnk1"
        Me.rbotResLnk1.UseVisualStyleBackColor = True
        '
        'rbotResLnk0
        '
        Me.rbotResLnk0.AutoSize = True
        Me.rbotResLnk0.Location = New System.Drawing.Point(12, 20)
        Me.rbotResLnk0.Name = "rbotResLnk0"
        Me.rbotResLnk0.Size = New System.Drawing.Size(86, 17)
        Me.rbotResLnk0.TabIndex = 0
        Me.rbotResLnk0.TabStop = True
        Me.rbotResLnk0.Text = "rbotResLnk0"
        Me.rbotResLnk0.UseVisualStyleBackColor = True
        '
        'grpResDefLnk
        '
        Me.grpResDefLnk.Controls.Add(Me.lstResDefLnk)
        Me.grpResDefLnk.Location = New System.Drawing.Point(8, 8)
        Me.grpResDefLnk.Name = "grpResDefLnk"
        Me.grpResDefLnk.Size = New System.Drawing.Size(480, 416)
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
        Me.lstResDefLnk.Size = New System.Drawing.Size(455, 381)
        Me.lstResDefLnk.Sorted = True
        Me.lstResDefLnk.TabIndex = 0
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
        'botResulRes
        '
        Me.botResulRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulRes.Location = New System.Drawing.Point(660, 400)
        Me.botResulRes.Name = "botResulRes"
        Me.botResulRes.Size = New System.Drawing.Size(80, 24)
        Me.botResulRes.TabIndex = 2
        Me.botResulRes.Text = "botResulRes"
        Me.botResulRes.UseVisualStyleBackColor = False
        '
        'botResulDem
        '
        Me.botResulDem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulDem.Location = New System.Drawing.Point(660, 400)
        Me.botResulDem.Name = "botResulDem"
        Me.botResulDem.Size = New System.Drawing.Size(80, 24)
        Me.botResulDem.TabIndex = 2
        Me.botResulDem.Text = "botResulDem"
        Me.botResulDem.UseVisualStyleBackColor = False
        '
        'botResulPas
        '
        Me.botResulPas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulPas.Location = New System.Drawing.Point(660, 400)
        Me.botResulPas.Name = "botResulPas"
        Me.botResulPas.Size = New System.Drawing.Size(80, 24)
        Me.botResulPas.TabIndex = 2
        Me.botResulPas.Text = "botResulPas"
        Me.botResulPas.UseVisualStyleBackColor = False
        '
        'botResulLnk
        '
        Me.botResulLnk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botResulLnk.Location = New System.Drawing.Point(660, 400)
        Me.botResulLnk.Name = "botResulLnk"
        Me.botResulLnk.Size = New System.Drawing.Size(80, 24)
        Me.botResulLnk.TabIndex = 2
        Me.botResulLnk.Text = "botResulLnk"
        Me.botResulLnk.UseVisualStyleBackColor = False
        '
        'frmDefAnaCompPT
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
        Me.Name = "frmDefAnaCompPT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprResumRedes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResumRedes_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botMarca As System.Windows.Forms.Button
    Friend WithEvents sprResumRedes As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResumRedes_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botResumRedes As System.Windows.Forms.Button
    Friend WithEvents tabAnaComp As System.Windows.Forms.TabControl
    Friend WithEvents tabpgDad As System.Windows.Forms.TabPage
    Friend WithEvents tabDados As System.Windows.Forms.TabControl
    Friend WithEvents tabpgDadRes As System.Windows.Forms.TabPage
    Friend WithEvents botDadosRes As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents rbotDadRes5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadRes4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadRes0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefRes As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadDem As System.Windows.Forms.TabPage
    Friend WithEvents botDadosDem As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents rbotDadDem3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadDem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadDem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadDem0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefDem As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadPas As System.Windows.Forms.TabPage
    Friend WithEvents botDadosPas As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents rbotDadPas1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadPas0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefPas As System.Windows.Forms.ListBox
    Friend WithEvents tabpgDadLnk As System.Windows.Forms.TabPage
    Friend WithEvents botDadosLnk As System.Windows.Forms.Button
    Friend WithEvents grpDadEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents rbotDadLnk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotDadLnk0 As System.Windows.Forms.RadioButton
    Friend WithEvents grpDadDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstDadDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents tabpgRes As System.Windows.Forms.TabPage
    Friend WithEvents chkSist As System.Windows.Forms.CheckBox
    Friend WithEvents tabResul As System.Windows.Forms.TabControl
    Friend WithEvents tabpgResRes As System.Windows.Forms.TabPage
    Friend WithEvents grpResEscolheRes As System.Windows.Forms.GroupBox
    Friend WithEvents grpResDefRes As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefRes As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResDem As System.Windows.Forms.TabPage
    Friend WithEvents grpResEscolheDem As System.Windows.Forms.GroupBox
    Friend WithEvents grpResDefDem As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefDem As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResPas As System.Windows.Forms.TabPage
    Friend WithEvents grpResEscolhePas As System.Windows.Forms.GroupBox
    Friend WithEvents grpResDefPas As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefPas As System.Windows.Forms.ListBox
    Friend WithEvents tabpgResLnk As System.Windows.Forms.TabPage
    Friend WithEvents grpResEscolheLnk As System.Windows.Forms.GroupBox
    Friend WithEvents grpResDefLnk As System.Windows.Forms.GroupBox
    Friend WithEvents lstResDefLnk As System.Windows.Forms.ListBox
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents rbotResRes10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes9 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResRes0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem12 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem11 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem9 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResDem0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResPas4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResPas3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResPas2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResPas1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResPas0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLnk4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLnk3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLnk2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLnk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbotResLnk0 As System.Windows.Forms.RadioButton
    Friend WithEvents botResulRes As System.Windows.Forms.Button
    Friend WithEvents botResulDem As System.Windows.Forms.Button
    Friend WithEvents botResulPas As System.Windows.Forms.Button
    Friend WithEvents botResulLnk As System.Windows.Forms.Button
End Class
