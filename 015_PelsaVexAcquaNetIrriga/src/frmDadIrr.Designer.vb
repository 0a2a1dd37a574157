<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadIrr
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance4 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance5 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance6 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadIrr))
        Me.botCanc = New System.Windows.Forms.Button
        Me.botOk = New System.Windows.Forms.Button
        Me.tabIrr = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grpClassifCul = New System.Windows.Forms.GroupBox
        Me.lblGrupoP = New System.Windows.Forms.Label
        Me.sprKc = New FarPoint.Win.Spread.FpSpread
        Me.sprKc_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.lblKc = New System.Windows.Forms.Label
        Me.sprKcRef = New FarPoint.Win.Spread.FpSpread
        Me.sprKcRef_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.lblKcRef = New System.Windows.Forms.Label
        Me.txtGrupoP = New System.Windows.Forms.TextBox
        Me.txtZr = New System.Windows.Forms.TextBox
        Me.lblZr = New System.Windows.Forms.Label
        Me.cboCultura = New System.Windows.Forms.ComboBox
        Me.lblCultura = New System.Windows.Forms.Label
        Me.grpIdentCult = New System.Windows.Forms.GroupBox
        Me.txtArea = New System.Windows.Forms.TextBox
        Me.lblArea = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.lblNome = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.grpVmeta = New System.Windows.Forms.GroupBox
        Me.sprVmeta = New FarPoint.Win.Spread.FpSpread
        Me.sprVmeta_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.grpPrior = New System.Windows.Forms.GroupBox
        Me.sprPrior = New FarPoint.Win.Spread.FpSpread
        Me.sprPrior_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.grpCaracSolo = New System.Windows.Forms.GroupBox
        Me.txtDa = New System.Windows.Forms.TextBox
        Me.lblDa = New System.Windows.Forms.Label
        Me.txtPMP = New System.Windows.Forms.TextBox
        Me.lblPMP = New System.Windows.Forms.Label
        Me.txtCC = New System.Windows.Forms.TextBox
        Me.lblCC = New System.Windows.Forms.Label
        Me.cboSolo = New System.Windows.Forms.ComboBox
        Me.lblSolo = New System.Windows.Forms.Label
        Me.cboKs = New System.Windows.Forms.ComboBox
        Me.lblKs = New System.Windows.Forms.Label
        Me.txtVolIni = New System.Windows.Forms.TextBox
        Me.lblVolIni = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.grpPP = New System.Windows.Forms.GroupBox
        Me.sprPP = New FarPoint.Win.Spread.FpSpread
        Me.sprPP_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.grpEvap = New System.Windows.Forms.GroupBox
        Me.sprETo = New FarPoint.Win.Spread.FpSpread
        Me.sprETo_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.cboClima = New System.Windows.Forms.ComboBox
        Me.lblClima = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.grpSistIrr = New System.Windows.Forms.GroupBox
        Me.txtEfic = New System.Windows.Forms.TextBox
        Me.lblEfic = New System.Windows.Forms.Label
        Me.cboSisIrr = New System.Windows.Forms.ComboBox
        Me.lblSisIrr = New System.Windows.Forms.Label
        Me.tabIrr.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpClassifCul.SuspendLayout()
        CType(Me.sprKc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprKc_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprKcRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprKcRef_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIdentCult.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpVmeta.SuspendLayout()
        CType(Me.sprVmeta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprVmeta_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrior.SuspendLayout()
        CType(Me.sprPrior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprPrior_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCaracSolo.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpPP.SuspendLayout()
        CType(Me.sprPP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprPP_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEvap.SuspendLayout()
        CType(Me.sprETo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprETo_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.grpSistIrr.SuspendLayout()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(548, 416)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 2
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(460, 416)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'tabIrr
        '
        Me.tabIrr.Controls.Add(Me.TabPage1)
        Me.tabIrr.Controls.Add(Me.TabPage2)
        Me.tabIrr.Controls.Add(Me.TabPage3)
        Me.tabIrr.Controls.Add(Me.TabPage4)
        Me.tabIrr.Location = New System.Drawing.Point(8, 8)
        Me.tabIrr.Name = "tabIrr"
        Me.tabIrr.SelectedIndex = 0
        Me.tabIrr.Size = New System.Drawing.Size(620, 400)
        Me.tabIrr.TabIndex = 0
        Me.tabIrr.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpClassifCul)
        Me.TabPage1.Controls.Add(Me.grpIdentCult)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(612, 374)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpClassifCul
        '
        Me.grpClassifCul.Controls.Add(Me.lblGrupoP)
        Me.grpClassifCul.Controls.Add(Me.sprKc)
        Me.grpClassifCul.Controls.Add(Me.lblKc)
        Me.grpClassifCul.Controls.Add(Me.sprKcRef)
        Me.grpClassifCul.Controls.Add(Me.lblKcRef)
        Me.grpClassifCul.Controls.Add(Me.txtGrupoP)
        Me.grpClassifCul.Controls.Add(Me.txtZr)
        Me.grpClassifCul.Controls.Add(Me.lblZr)
        Me.grpClassifCul.Controls.Add(Me.cboCultura)
        Me.grpClassifCul.Controls.Add(Me.lblCultura)
        Me.grpClassifCul.Location = New System.Drawing.Point(8, 88)
        Me.grpClassifCul.Name = "grpClassifCul"
        Me.grpClassifCul.Size = New System.Drawing.Size(596, 264)
        Me.grpClassifCul.TabIndex = 1
        Me.grpClassifCul.TabStop = False
        Me.grpClassifCul.Text = "grpClassifCul"
        '
        'lblGrupoP
        '
        Me.lblGrupoP.AutoSize = True
        Me.lblGrupoP.Location = New System.Drawing.Point(8, 72)
        Me.lblGrupoP.Name = "lblGrupoP"
        Me.lblGrupoP.Size = New System.Drawing.Size(53, 13)
        Me.lblGrupoP.TabIndex = 9
        Me.lblGrupoP.Text = "lblGrupoP"
        '
        'sprKc
        '
        Me.sprKc.About = "2.5.2009.2005"
        Me.sprKc.AccessibleDescription = ""
        Me.sprKc.EditModeReplace = True
        Me.sprKc.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprKc.Location = New System.Drawing.Point(8, 196)
        Me.sprKc.Name = "sprKc"
        Me.sprKc.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprKc.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprKc_Sheet1})
        Me.sprKc.Size = New System.Drawing.Size(580, 60)
        Me.sprKc.TabIndex = 4
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprKc.TextTipAppearance = TipAppearance1
        Me.sprKc.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprKc_Sheet1
        '
        '
        'lblKc
        '
        Me.lblKc.AutoSize = True
        Me.lblKc.Location = New System.Drawing.Point(8, 180)
        Me.lblKc.Name = "lblKc"
        Me.lblKc.Size = New System.Drawing.Size(30, 13)
        Me.lblKc.TabIndex = 8
        Me.lblKc.Text = "lblKc"
        '
        'sprKcRef
        '
        Me.sprKcRef.About = "2.5.2009.2005"
        Me.sprKcRef.AccessibleDescription = ""
        Me.sprKcRef.EditModeReplace = True
        Me.sprKcRef.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprKcRef.Location = New System.Drawing.Point(8, 112)
        Me.sprKcRef.Name = "sprKcRef"
        Me.sprKcRef.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprKcRef.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprKcRef_Sheet1})
        Me.sprKcRef.Size = New System.Drawing.Size(564, 60)
        Me.sprKcRef.TabIndex = 3
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprKcRef.TextTipAppearance = TipAppearance2
        Me.sprKcRef.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprKcRef_Sheet1
        '
        '
        'lblKcRef
        '
        Me.lblKcRef.AutoSize = True
        Me.lblKcRef.Location = New System.Drawing.Point(8, 96)
        Me.lblKcRef.Name = "lblKcRef"
        Me.lblKcRef.Size = New System.Drawing.Size(47, 13)
        Me.lblKcRef.TabIndex = 7
        Me.lblKcRef.Text = "lblKcRef"
        '
        'txtGrupoP
        '
        Me.txtGrupoP.Enabled = False
        Me.txtGrupoP.Location = New System.Drawing.Point(392, 68)
        Me.txtGrupoP.Name = "txtGrupoP"
        Me.txtGrupoP.Size = New System.Drawing.Size(88, 20)
        Me.txtGrupoP.TabIndex = 2
        '
        'txtZr
        '
        Me.txtZr.Enabled = False
        Me.txtZr.Location = New System.Drawing.Point(392, 44)
        Me.txtZr.Name = "txtZr"
        Me.txtZr.Size = New System.Drawing.Size(88, 20)
        Me.txtZr.TabIndex = 1
        '
        'lblZr
        '
        Me.lblZr.AutoSize = True
        Me.lblZr.Location = New System.Drawing.Point(8, 48)
        Me.lblZr.Name = "lblZr"
        Me.lblZr.Size = New System.Drawing.Size(27, 13)
        Me.lblZr.TabIndex = 6
        Me.lblZr.Text = "lblZr"
        '
        'cboCultura
        '
        Me.cboCultura.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCultura.FormattingEnabled = True
        Me.cboCultura.Location = New System.Drawing.Point(248, 20)
        Me.cboCultura.Name = "cboCultura"
        Me.cboCultura.Size = New System.Drawing.Size(232, 21)
        Me.cboCultura.TabIndex = 0
        '
        'lblCultura
        '
        Me.lblCultura.AutoSize = True
        Me.lblCultura.Location = New System.Drawing.Point(8, 24)
        Me.lblCultura.Name = "lblCultura"
        Me.lblCultura.Size = New System.Drawing.Size(50, 13)
        Me.lblCultura.TabIndex = 5
        Me.lblCultura.Text = "lblCultura"
        '
        'grpIdentCult
        '
        Me.grpIdentCult.Controls.Add(Me.txtArea)
        Me.grpIdentCult.Controls.Add(Me.lblArea)
        Me.grpIdentCult.Controls.Add(Me.txtNome)
        Me.grpIdentCult.Controls.Add(Me.lblNome)
        Me.grpIdentCult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpIdentCult.Location = New System.Drawing.Point(8, 8)
        Me.grpIdentCult.Name = "grpIdentCult"
        Me.grpIdentCult.Size = New System.Drawing.Size(228, 72)
        Me.grpIdentCult.TabIndex = 0
        Me.grpIdentCult.TabStop = False
        Me.grpIdentCult.Text = "grpIdentCult"
        '
        'txtArea
        '
        Me.txtArea.Location = New System.Drawing.Point(132, 44)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.Size = New System.Drawing.Size(88, 20)
        Me.txtArea.TabIndex = 1
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(8, 48)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(39, 13)
        Me.lblArea.TabIndex = 3
        Me.lblArea.Text = "lblArea"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(132, 20)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(88, 20)
        Me.txtNome.TabIndex = 0
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Location = New System.Drawing.Point(8, 24)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(45, 13)
        Me.lblNome.TabIndex = 2
        Me.lblNome.Text = "lblNome"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpVmeta)
        Me.TabPage2.Controls.Add(Me.grpPrior)
        Me.TabPage2.Controls.Add(Me.grpCaracSolo)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(612, 374)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpVmeta
        '
        Me.grpVmeta.Controls.Add(Me.sprVmeta)
        Me.grpVmeta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVmeta.Location = New System.Drawing.Point(8, 280)
        Me.grpVmeta.Name = "grpVmeta"
        Me.grpVmeta.Size = New System.Drawing.Size(596, 88)
        Me.grpVmeta.TabIndex = 2
        Me.grpVmeta.TabStop = False
        Me.grpVmeta.Text = "grpVmeta"
        '
        'sprVmeta
        '
        Me.sprVmeta.About = "2.5.2009.2005"
        Me.sprVmeta.AccessibleDescription = ""
        Me.sprVmeta.EditModeReplace = True
        Me.sprVmeta.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprVmeta.Location = New System.Drawing.Point(8, 20)
        Me.sprVmeta.Name = "sprVmeta"
        Me.sprVmeta.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprVmeta.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprVmeta_Sheet1})
        Me.sprVmeta.Size = New System.Drawing.Size(580, 60)
        Me.sprVmeta.TabIndex = 0
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprVmeta.TextTipAppearance = TipAppearance3
        Me.sprVmeta.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprVmeta_Sheet1
        '
        '
        'grpPrior
        '
        Me.grpPrior.Controls.Add(Me.sprPrior)
        Me.grpPrior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpPrior.Location = New System.Drawing.Point(8, 184)
        Me.grpPrior.Name = "grpPrior"
        Me.grpPrior.Size = New System.Drawing.Size(596, 88)
        Me.grpPrior.TabIndex = 1
        Me.grpPrior.TabStop = False
        Me.grpPrior.Text = "grpPrior"
        '
        'sprPrior
        '
        Me.sprPrior.About = "2.5.2009.2005"
        Me.sprPrior.AccessibleDescription = ""
        Me.sprPrior.EditModeReplace = True
        Me.sprPrior.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprPrior.Location = New System.Drawing.Point(8, 20)
        Me.sprPrior.Name = "sprPrior"
        Me.sprPrior.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprPrior.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprPrior_Sheet1})
        Me.sprPrior.Size = New System.Drawing.Size(580, 60)
        Me.sprPrior.TabIndex = 0
        TipAppearance4.BackColor = System.Drawing.SystemColors.Info
        TipAppearance4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance4.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprPrior.TextTipAppearance = TipAppearance4
        Me.sprPrior.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprPrior_Sheet1
        '
        '
        'grpCaracSolo
        '
        Me.grpCaracSolo.Controls.Add(Me.txtDa)
        Me.grpCaracSolo.Controls.Add(Me.lblDa)
        Me.grpCaracSolo.Controls.Add(Me.txtPMP)
        Me.grpCaracSolo.Controls.Add(Me.lblPMP)
        Me.grpCaracSolo.Controls.Add(Me.txtCC)
        Me.grpCaracSolo.Controls.Add(Me.lblCC)
        Me.grpCaracSolo.Controls.Add(Me.cboSolo)
        Me.grpCaracSolo.Controls.Add(Me.lblSolo)
        Me.grpCaracSolo.Controls.Add(Me.cboKs)
        Me.grpCaracSolo.Controls.Add(Me.lblKs)
        Me.grpCaracSolo.Controls.Add(Me.txtVolIni)
        Me.grpCaracSolo.Controls.Add(Me.lblVolIni)
        Me.grpCaracSolo.Location = New System.Drawing.Point(8, 8)
        Me.grpCaracSolo.Name = "grpCaracSolo"
        Me.grpCaracSolo.Size = New System.Drawing.Size(376, 168)
        Me.grpCaracSolo.TabIndex = 0
        Me.grpCaracSolo.TabStop = False
        Me.grpCaracSolo.Text = "grpCaracSolo"
        '
        'txtDa
        '
        Me.txtDa.Location = New System.Drawing.Point(280, 140)
        Me.txtDa.Name = "txtDa"
        Me.txtDa.Size = New System.Drawing.Size(88, 20)
        Me.txtDa.TabIndex = 5
        '
        'lblDa
        '
        Me.lblDa.AutoSize = True
        Me.lblDa.Location = New System.Drawing.Point(20, 144)
        Me.lblDa.Name = "lblDa"
        Me.lblDa.Size = New System.Drawing.Size(31, 13)
        Me.lblDa.TabIndex = 11
        Me.lblDa.Text = "lblDa"
        '
        'txtPMP
        '
        Me.txtPMP.Location = New System.Drawing.Point(280, 116)
        Me.txtPMP.Name = "txtPMP"
        Me.txtPMP.Size = New System.Drawing.Size(88, 20)
        Me.txtPMP.TabIndex = 4
        '
        'lblPMP
        '
        Me.lblPMP.AutoSize = True
        Me.lblPMP.Location = New System.Drawing.Point(20, 120)
        Me.lblPMP.Name = "lblPMP"
        Me.lblPMP.Size = New System.Drawing.Size(40, 13)
        Me.lblPMP.TabIndex = 10
        Me.lblPMP.Text = "lblPMP"
        '
        'txtCC
        '
        Me.txtCC.Location = New System.Drawing.Point(280, 92)
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(88, 20)
        Me.txtCC.TabIndex = 3
        '
        'lblCC
        '
        Me.lblCC.AutoSize = True
        Me.lblCC.Location = New System.Drawing.Point(20, 96)
        Me.lblCC.Name = "lblCC"
        Me.lblCC.Size = New System.Drawing.Size(31, 13)
        Me.lblCC.TabIndex = 9
        Me.lblCC.Text = "lblCC"
        '
        'cboSolo
        '
        Me.cboSolo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSolo.FormattingEnabled = True
        Me.cboSolo.Location = New System.Drawing.Point(212, 68)
        Me.cboSolo.Name = "cboSolo"
        Me.cboSolo.Size = New System.Drawing.Size(156, 21)
        Me.cboSolo.TabIndex = 2
        '
        'lblSolo
        '
        Me.lblSolo.AutoSize = True
        Me.lblSolo.Location = New System.Drawing.Point(8, 72)
        Me.lblSolo.Name = "lblSolo"
        Me.lblSolo.Size = New System.Drawing.Size(38, 13)
        Me.lblSolo.TabIndex = 8
        Me.lblSolo.Text = "lblSolo"
        '
        'cboKs
        '
        Me.cboKs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKs.FormattingEnabled = True
        Me.cboKs.Location = New System.Drawing.Point(212, 44)
        Me.cboKs.Name = "cboKs"
        Me.cboKs.Size = New System.Drawing.Size(156, 21)
        Me.cboKs.TabIndex = 1
        '
        'lblKs
        '
        Me.lblKs.AutoSize = True
        Me.lblKs.Location = New System.Drawing.Point(8, 48)
        Me.lblKs.Name = "lblKs"
        Me.lblKs.Size = New System.Drawing.Size(29, 13)
        Me.lblKs.TabIndex = 7
        Me.lblKs.Text = "lblKs"
        '
        'txtVolIni
        '
        Me.txtVolIni.Location = New System.Drawing.Point(280, 20)
        Me.txtVolIni.Name = "txtVolIni"
        Me.txtVolIni.Size = New System.Drawing.Size(88, 20)
        Me.txtVolIni.TabIndex = 0
        '
        'lblVolIni
        '
        Me.lblVolIni.AutoSize = True
        Me.lblVolIni.Location = New System.Drawing.Point(8, 24)
        Me.lblVolIni.Name = "lblVolIni"
        Me.lblVolIni.Size = New System.Drawing.Size(43, 13)
        Me.lblVolIni.TabIndex = 6
        Me.lblVolIni.Text = "lblVolIni"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpPP)
        Me.TabPage3.Controls.Add(Me.grpEvap)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(612, 374)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpPP
        '
        Me.grpPP.Controls.Add(Me.sprPP)
        Me.grpPP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpPP.Location = New System.Drawing.Point(8, 132)
        Me.grpPP.Name = "grpPP"
        Me.grpPP.Size = New System.Drawing.Size(596, 88)
        Me.grpPP.TabIndex = 1
        Me.grpPP.TabStop = False
        Me.grpPP.Text = "grpPP"
        '
        'sprPP
        '
        Me.sprPP.About = "2.5.2009.2005"
        Me.sprPP.AccessibleDescription = ""
        Me.sprPP.EditModeReplace = True
        Me.sprPP.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprPP.Location = New System.Drawing.Point(8, 20)
        Me.sprPP.Name = "sprPP"
        Me.sprPP.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprPP.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprPP_Sheet1})
        Me.sprPP.Size = New System.Drawing.Size(580, 60)
        Me.sprPP.TabIndex = 0
        TipAppearance5.BackColor = System.Drawing.SystemColors.Info
        TipAppearance5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprPP.TextTipAppearance = TipAppearance5
        Me.sprPP.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprPP_Sheet1
        '
        '
        'grpEvap
        '
        Me.grpEvap.Controls.Add(Me.sprETo)
        Me.grpEvap.Controls.Add(Me.cboClima)
        Me.grpEvap.Controls.Add(Me.lblClima)
        Me.grpEvap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpEvap.Location = New System.Drawing.Point(8, 8)
        Me.grpEvap.Name = "grpEvap"
        Me.grpEvap.Size = New System.Drawing.Size(596, 116)
        Me.grpEvap.TabIndex = 0
        Me.grpEvap.TabStop = False
        Me.grpEvap.Text = "grpEvap"
        '
        'sprETo
        '
        Me.sprETo.About = "2.5.2009.2005"
        Me.sprETo.AccessibleDescription = ""
        Me.sprETo.EditModeReplace = True
        Me.sprETo.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprETo.Location = New System.Drawing.Point(8, 48)
        Me.sprETo.Name = "sprETo"
        Me.sprETo.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprETo.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprETo_Sheet1})
        Me.sprETo.Size = New System.Drawing.Size(580, 60)
        Me.sprETo.TabIndex = 1
        TipAppearance6.BackColor = System.Drawing.SystemColors.Info
        TipAppearance6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance6.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprETo.TextTipAppearance = TipAppearance6
        Me.sprETo.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprETo_Sheet1
        '
        '
        'cboClima
        '
        Me.cboClima.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClima.FormattingEnabled = True
        Me.cboClima.Location = New System.Drawing.Point(208, 20)
        Me.cboClima.Name = "cboClima"
        Me.cboClima.Size = New System.Drawing.Size(200, 21)
        Me.cboClima.TabIndex = 0
        '
        'lblClima
        '
        Me.lblClima.AutoSize = True
        Me.lblClima.Location = New System.Drawing.Point(8, 24)
        Me.lblClima.Name = "lblClima"
        Me.lblClima.Size = New System.Drawing.Size(42, 13)
        Me.lblClima.TabIndex = 2
        Me.lblClima.Text = "lblClima"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpSistIrr)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(612, 374)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grpSistIrr
        '
        Me.grpSistIrr.Controls.Add(Me.txtEfic)
        Me.grpSistIrr.Controls.Add(Me.lblEfic)
        Me.grpSistIrr.Controls.Add(Me.cboSisIrr)
        Me.grpSistIrr.Controls.Add(Me.lblSisIrr)
        Me.grpSistIrr.Location = New System.Drawing.Point(8, 8)
        Me.grpSistIrr.Name = "grpSistIrr"
        Me.grpSistIrr.Size = New System.Drawing.Size(540, 72)
        Me.grpSistIrr.TabIndex = 0
        Me.grpSistIrr.TabStop = False
        Me.grpSistIrr.Text = "grpSistIrr"
        '
        'txtEfic
        '
        Me.txtEfic.Enabled = False
        Me.txtEfic.Location = New System.Drawing.Point(444, 44)
        Me.txtEfic.Name = "txtEfic"
        Me.txtEfic.Size = New System.Drawing.Size(88, 20)
        Me.txtEfic.TabIndex = 1
        '
        'lblEfic
        '
        Me.lblEfic.AutoSize = True
        Me.lblEfic.Location = New System.Drawing.Point(8, 48)
        Me.lblEfic.Name = "lblEfic"
        Me.lblEfic.Size = New System.Drawing.Size(35, 13)
        Me.lblEfic.TabIndex = 3
        Me.lblEfic.Text = "lblEfic"
        '
        'cboSisIrr
        '
        Me.cboSisIrr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSisIrr.FormattingEnabled = True
        Me.cboSisIrr.Location = New System.Drawing.Point(204, 20)
        Me.cboSisIrr.Name = "cboSisIrr"
        Me.cboSisIrr.Size = New System.Drawing.Size(328, 21)
        Me.cboSisIrr.TabIndex = 0
        '
        'lblSisIrr
        '
        Me.lblSisIrr.AutoSize = True
        Me.lblSisIrr.Location = New System.Drawing.Point(8, 24)
        Me.lblSisIrr.Name = "lblSisIrr"
        Me.lblSisIrr.Size = New System.Drawing.Size(40, 13)
        Me.lblSisIrr.TabIndex = 2
        Me.lblSisIrr.Text = "lblSisIrr"
        '
        'frmDadIrr
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.tabIrr)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadIrr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabIrr.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpClassifCul.ResumeLayout(False)
        Me.grpClassifCul.PerformLayout()
        CType(Me.sprKc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprKc_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprKcRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprKcRef_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIdentCult.ResumeLayout(False)
        Me.grpIdentCult.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.grpVmeta.ResumeLayout(False)
        CType(Me.sprVmeta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprVmeta_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrior.ResumeLayout(False)
        CType(Me.sprPrior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprPrior_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCaracSolo.ResumeLayout(False)
        Me.grpCaracSolo.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.grpPP.ResumeLayout(False)
        CType(Me.sprPP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprPP_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEvap.ResumeLayout(False)
        Me.grpEvap.PerformLayout()
        CType(Me.sprETo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprETo_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.grpSistIrr.ResumeLayout(False)
        Me.grpSistIrr.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents tabIrr As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grpIdentCult As System.Windows.Forms.GroupBox
    Public WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Public WithEvents txtArea As System.Windows.Forms.TextBox
    Friend WithEvents grpClassifCul As System.Windows.Forms.GroupBox
    Friend WithEvents lblCultura As System.Windows.Forms.Label
    Friend WithEvents lblZr As System.Windows.Forms.Label
    Public WithEvents txtGrupoP As System.Windows.Forms.TextBox
    Public WithEvents txtZr As System.Windows.Forms.TextBox
    Friend WithEvents lblKcRef As System.Windows.Forms.Label
    Friend WithEvents sprKcRef As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprKcRef_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpCaracSolo As System.Windows.Forms.GroupBox
    Public WithEvents txtVolIni As System.Windows.Forms.TextBox
    Friend WithEvents lblVolIni As System.Windows.Forms.Label
    Friend WithEvents lblKs As System.Windows.Forms.Label
    Friend WithEvents lblSolo As System.Windows.Forms.Label
    Public WithEvents txtDa As System.Windows.Forms.TextBox
    Friend WithEvents lblDa As System.Windows.Forms.Label
    Public WithEvents txtPMP As System.Windows.Forms.TextBox
    Friend WithEvents lblPMP As System.Windows.Forms.Label
    Public WithEvents txtCC As System.Windows.Forms.TextBox
    Friend WithEvents lblCC As System.Windows.Forms.Label
    Friend WithEvents grpPrior As System.Windows.Forms.GroupBox
    Friend WithEvents sprPrior As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprPrior_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpVmeta As System.Windows.Forms.GroupBox
    Friend WithEvents sprVmeta As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprVmeta_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpEvap As System.Windows.Forms.GroupBox
    Friend WithEvents lblClima As System.Windows.Forms.Label
    Friend WithEvents sprETo_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents sprETo As FarPoint.Win.Spread.FpSpread
    Friend WithEvents grpPP As System.Windows.Forms.GroupBox
    Friend WithEvents sprPP As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprPP_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpSistIrr As System.Windows.Forms.GroupBox
    Public WithEvents txtEfic As System.Windows.Forms.TextBox
    Friend WithEvents lblEfic As System.Windows.Forms.Label
    Friend WithEvents lblSisIrr As System.Windows.Forms.Label
    Friend WithEvents sprKc As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprKc_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblKc As System.Windows.Forms.Label
    Friend WithEvents lblGrupoP As System.Windows.Forms.Label
    Public WithEvents cboCultura As System.Windows.Forms.ComboBox
    Public WithEvents cboKs As System.Windows.Forms.ComboBox
    Public WithEvents cboSolo As System.Windows.Forms.ComboBox
    Public WithEvents cboClima As System.Windows.Forms.ComboBox
    Public WithEvents cboSisIrr As System.Windows.Forms.ComboBox
End Class
