<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadRes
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadRes))
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim TipAppearance4 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim TipAppearance5 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.tabRes = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpTabCAV = New System.Windows.Forms.GroupBox()
        Me.sprTabCAV = New FarPoint.Win.Spread.FpSpread()
        Me.sprTabCAV_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpVolumes = New System.Windows.Forms.GroupBox()
        Me.txtVolIni = New System.Windows.Forms.TextBox()
        Me.lblVolIni = New System.Windows.Forms.Label()
        Me.txtVolMin = New System.Windows.Forms.TextBox()
        Me.lblVolMin = New System.Windows.Forms.Label()
        Me.txtVolMax = New System.Windows.Forms.TextBox()
        Me.lblVolMax = New System.Windows.Forms.Label()
        Me.grpNome = New System.Windows.Forms.GroupBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpVmeta = New System.Windows.Forms.GroupBox()
        Me.sprVmeta = New FarPoint.Win.Spread.FpSpread()
        Me.sprVmeta_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpPrior = New System.Windows.Forms.GroupBox()
        Me.sprPrior = New FarPoint.Win.Spread.FpSpread()
        Me.sprPrior_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpEvap = New System.Windows.Forms.GroupBox()
        Me.sprEvap = New FarPoint.Win.Spread.FpSpread()
        Me.sprEvap_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpVazNat = New System.Windows.Forms.GroupBox()
        Me.sprVazNat = New FarPoint.Win.Spread.FpSpread()
        Me.sprVazNat_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tabRes.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpTabCAV.SuspendLayout()
        CType(Me.sprTabCAV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprTabCAV_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVolumes.SuspendLayout()
        Me.grpNome.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpVmeta.SuspendLayout()
        CType(Me.sprVmeta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprVmeta_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrior.SuspendLayout()
        CType(Me.sprPrior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprPrior_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.grpEvap.SuspendLayout()
        CType(Me.sprEvap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprEvap_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVazNat.SuspendLayout()
        CType(Me.sprVazNat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprVazNat_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(548, 420)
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
        Me.botOk.Location = New System.Drawing.Point(460, 420)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'tabRes
        '
        Me.tabRes.Controls.Add(Me.TabPage1)
        Me.tabRes.Controls.Add(Me.TabPage2)
        Me.tabRes.Controls.Add(Me.TabPage3)
        Me.tabRes.Location = New System.Drawing.Point(8, 8)
        Me.tabRes.Name = "tabRes"
        Me.tabRes.SelectedIndex = 0
        Me.tabRes.Size = New System.Drawing.Size(620, 404)
        Me.tabRes.TabIndex = 0
        Me.tabRes.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpTabCAV)
        Me.TabPage1.Controls.Add(Me.grpVolumes)
        Me.TabPage1.Controls.Add(Me.grpNome)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(612, 378)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpTabCAV
        '
        Me.grpTabCAV.Controls.Add(Me.sprTabCAV)
        Me.grpTabCAV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTabCAV.Location = New System.Drawing.Point(248, 8)
        Me.grpTabCAV.Name = "grpTabCAV"
        Me.grpTabCAV.Size = New System.Drawing.Size(348, 352)
        Me.grpTabCAV.TabIndex = 2
        Me.grpTabCAV.TabStop = False
        Me.grpTabCAV.Text = "grpTabCAV"
        '
        'sprTabCAV
        '
        Me.sprTabCAV.About = "2.5.2009.2005"
        Me.sprTabCAV.AccessibleDescription = ""
        Me.sprTabCAV.EditModeReplace = True
        Me.sprTabCAV.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprTabCAV.Location = New System.Drawing.Point(8, 20)
        Me.sprTabCAV.Name = "sprTabCAV"
        Me.sprTabCAV.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprTabCAV.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprTabCAV_Sheet1})
        Me.sprTabCAV.Size = New System.Drawing.Size(332, 324)
        Me.sprTabCAV.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprTabCAV.TextTipAppearance = TipAppearance1
        Me.sprTabCAV.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprTabCAV_Sheet1
        '
        Me.sprTabCAV_Sheet1.Models = CType(resources.GetObject("sprTabCAV_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'grpVolumes
        '
        Me.grpVolumes.Controls.Add(Me.txtVolIni)
        Me.grpVolumes.Controls.Add(Me.lblVolIni)
        Me.grpVolumes.Controls.Add(Me.txtVolMin)
        Me.grpVolumes.Controls.Add(Me.lblVolMin)
        Me.grpVolumes.Controls.Add(Me.txtVolMax)
        Me.grpVolumes.Controls.Add(Me.lblVolMax)
        Me.grpVolumes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVolumes.Location = New System.Drawing.Point(8, 64)
        Me.grpVolumes.Name = "grpVolumes"
        Me.grpVolumes.Size = New System.Drawing.Size(228, 96)
        Me.grpVolumes.TabIndex = 1
        Me.grpVolumes.TabStop = False
        Me.grpVolumes.Text = "grpVolumes"
        '
        'txtVolIni
        '
        Me.txtVolIni.Location = New System.Drawing.Point(132, 68)
        Me.txtVolIni.Name = "txtVolIni"
        Me.txtVolIni.Size = New System.Drawing.Size(88, 20)
        Me.txtVolIni.TabIndex = 2
        '
        'lblVolIni
        '
        Me.lblVolIni.AutoSize = True
        Me.lblVolIni.Location = New System.Drawing.Point(8, 72)
        Me.lblVolIni.Name = "lblVolIni"
        Me.lblVolIni.Size = New System.Drawing.Size(43, 13)
        Me.lblVolIni.TabIndex = 5
        Me.lblVolIni.Text = "lblVolIni"
        '
        'txtVolMin
        '
        Me.txtVolMin.Location = New System.Drawing.Point(132, 44)
        Me.txtVolMin.Name = "txtVolMin"
        Me.txtVolMin.Size = New System.Drawing.Size(88, 20)
        Me.txtVolMin.TabIndex = 1
        '
        'lblVolMin
        '
        Me.lblVolMin.AutoSize = True
        Me.lblVolMin.Location = New System.Drawing.Point(8, 48)
        Me.lblVolMin.Name = "lblVolMin"
        Me.lblVolMin.Size = New System.Drawing.Size(49, 13)
        Me.lblVolMin.TabIndex = 4
        Me.lblVolMin.Text = "lblVolMin"
        '
        'txtVolMax
        '
        Me.txtVolMax.Location = New System.Drawing.Point(132, 20)
        Me.txtVolMax.Name = "txtVolMax"
        Me.txtVolMax.Size = New System.Drawing.Size(88, 20)
        Me.txtVolMax.TabIndex = 0
        '
        'lblVolMax
        '
        Me.lblVolMax.AutoSize = True
        Me.lblVolMax.Location = New System.Drawing.Point(8, 24)
        Me.lblVolMax.Name = "lblVolMax"
        Me.lblVolMax.Size = New System.Drawing.Size(52, 13)
        Me.lblVolMax.TabIndex = 3
        Me.lblVolMax.Text = "lblVolMax"
        '
        'grpNome
        '
        Me.grpNome.Controls.Add(Me.txtNome)
        Me.grpNome.Controls.Add(Me.lblNome)
        Me.grpNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpNome.Location = New System.Drawing.Point(8, 8)
        Me.grpNome.Name = "grpNome"
        Me.grpNome.Size = New System.Drawing.Size(228, 48)
        Me.grpNome.TabIndex = 0
        Me.grpNome.TabStop = False
        Me.grpNome.Text = "grpNome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(90, 20)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(130, 20)
        Me.txtNome.TabIndex = 0
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Location = New System.Drawing.Point(8, 24)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(45, 13)
        Me.lblNome.TabIndex = 1
        Me.lblNome.Text = "lblNome"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpVmeta)
        Me.TabPage2.Controls.Add(Me.grpPrior)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(612, 378)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpVmeta
        '
        Me.grpVmeta.Controls.Add(Me.sprVmeta)
        Me.grpVmeta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVmeta.Location = New System.Drawing.Point(8, 88)
        Me.grpVmeta.Name = "grpVmeta"
        Me.grpVmeta.Size = New System.Drawing.Size(596, 268)
        Me.grpVmeta.TabIndex = 1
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
        Me.sprVmeta.Size = New System.Drawing.Size(580, 240)
        Me.sprVmeta.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprVmeta.TextTipAppearance = TipAppearance2
        Me.sprVmeta.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprVmeta_Sheet1
        '
        Me.sprVmeta_Sheet1.Models = CType(resources.GetObject("sprVmeta_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'grpPrior
        '
        Me.grpPrior.Controls.Add(Me.sprPrior)
        Me.grpPrior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpPrior.Location = New System.Drawing.Point(8, 8)
        Me.grpPrior.Name = "grpPrior"
        Me.grpPrior.Size = New System.Drawing.Size(580, 72)
        Me.grpPrior.TabIndex = 0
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
        Me.sprPrior.Size = New System.Drawing.Size(564, 44)
        Me.sprPrior.TabIndex = 0
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprPrior.TextTipAppearance = TipAppearance3
        Me.sprPrior.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprPrior_Sheet1
        '
        Me.sprPrior_Sheet1.Models = CType(resources.GetObject("sprPrior_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpEvap)
        Me.TabPage3.Controls.Add(Me.grpVazNat)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(612, 378)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpEvap
        '
        Me.grpEvap.Controls.Add(Me.sprEvap)
        Me.grpEvap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpEvap.Location = New System.Drawing.Point(8, 284)
        Me.grpEvap.Name = "grpEvap"
        Me.grpEvap.Size = New System.Drawing.Size(596, 88)
        Me.grpEvap.TabIndex = 1
        Me.grpEvap.TabStop = False
        Me.grpEvap.Text = "grpEvap"
        '
        'sprEvap
        '
        Me.sprEvap.About = "2.5.2009.2005"
        Me.sprEvap.AccessibleDescription = ""
        Me.sprEvap.EditModeReplace = True
        Me.sprEvap.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprEvap.Location = New System.Drawing.Point(8, 20)
        Me.sprEvap.Name = "sprEvap"
        Me.sprEvap.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprEvap.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprEvap_Sheet1})
        Me.sprEvap.Size = New System.Drawing.Size(580, 60)
        Me.sprEvap.TabIndex = 0
        TipAppearance4.BackColor = System.Drawing.SystemColors.Info
        TipAppearance4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance4.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprEvap.TextTipAppearance = TipAppearance4
        Me.sprEvap.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprEvap_Sheet1
        '
        Me.sprEvap_Sheet1.Models = CType(resources.GetObject("sprEvap_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'grpVazNat
        '
        Me.grpVazNat.Controls.Add(Me.sprVazNat)
        Me.grpVazNat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVazNat.Location = New System.Drawing.Point(8, 8)
        Me.grpVazNat.Name = "grpVazNat"
        Me.grpVazNat.Size = New System.Drawing.Size(596, 268)
        Me.grpVazNat.TabIndex = 0
        Me.grpVazNat.TabStop = False
        Me.grpVazNat.Text = "grpVazNat"
        '
        'sprVazNat
        '
        Me.sprVazNat.About = "2.5.2009.2005"
        Me.sprVazNat.AccessibleDescription = ""
        Me.sprVazNat.EditModeReplace = True
        Me.sprVazNat.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprVazNat.Location = New System.Drawing.Point(8, 20)
        Me.sprVazNat.Name = "sprVazNat"
        Me.sprVazNat.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprVazNat.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprVazNat_Sheet1})
        Me.sprVazNat.Size = New System.Drawing.Size(580, 240)
        Me.sprVazNat.TabIndex = 0
        TipAppearance5.BackColor = System.Drawing.SystemColors.Info
        TipAppearance5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprVazNat.TextTipAppearance = TipAppearance5
        Me.sprVazNat.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprVazNat_Sheet1
        '
        Me.sprVazNat_Sheet1.Models = CType(resources.GetObject("sprVazNat_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'frmDadRes
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(635, 450)
        Me.Controls.Add(Me.tabRes)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadRes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabRes.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpTabCAV.ResumeLayout(False)
        CType(Me.sprTabCAV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprTabCAV_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVolumes.ResumeLayout(False)
        Me.grpVolumes.PerformLayout()
        Me.grpNome.ResumeLayout(False)
        Me.grpNome.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.grpVmeta.ResumeLayout(False)
        CType(Me.sprVmeta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprVmeta_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrior.ResumeLayout(False)
        CType(Me.sprPrior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprPrior_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.grpEvap.ResumeLayout(False)
        CType(Me.sprEvap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprEvap_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVazNat.ResumeLayout(False)
        CType(Me.sprVazNat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprVazNat_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents tabRes As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpNome As System.Windows.Forms.GroupBox
    Public WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grpVolumes As System.Windows.Forms.GroupBox
    Public WithEvents txtVolIni As System.Windows.Forms.TextBox
    Friend WithEvents lblVolIni As System.Windows.Forms.Label
    Public WithEvents txtVolMin As System.Windows.Forms.TextBox
    Friend WithEvents lblVolMin As System.Windows.Forms.Label
    Public WithEvents txtVolMax As System.Windows.Forms.TextBox
    Friend WithEvents lblVolMax As System.Windows.Forms.Label
    Friend WithEvents grpTabCAV As System.Windows.Forms.GroupBox
    Friend WithEvents sprTabCAV As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprTabCAV_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpVmeta As System.Windows.Forms.GroupBox
    Friend WithEvents sprVmeta As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprVmeta_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpPrior As System.Windows.Forms.GroupBox
    Friend WithEvents sprPrior As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprPrior_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpVazNat As System.Windows.Forms.GroupBox
    Friend WithEvents sprVazNat As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprVazNat_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpEvap As System.Windows.Forms.GroupBox
    Friend WithEvents sprEvap As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprEvap_Sheet1 As FarPoint.Win.Spread.SheetView

End Class
