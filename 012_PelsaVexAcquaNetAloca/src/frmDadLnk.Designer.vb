<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadLnk
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TipAppearance5 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadLnk))
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.tabLnk = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkAmort = New System.Windows.Forms.CheckBox()
        Me.grpCmax = New System.Windows.Forms.GroupBox()
        Me.sprCmax = New FarPoint.Win.Spread.FpSpread()
        Me.sprCmax_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpCarac = New System.Windows.Forms.GroupBox()
        Me.txtCoef = New System.Windows.Forms.TextBox()
        Me.txtCost = New System.Windows.Forms.TextBox()
        Me.lblCoef = New System.Windows.Forms.Label()
        Me.lblCost = New System.Windows.Forms.Label()
        Me.txtCmin = New System.Windows.Forms.TextBox()
        Me.lblCmin = New System.Windows.Forms.Label()
        Me.grpIdent = New System.Windows.Forms.GroupBox()
        Me.lblNoFim = New System.Windows.Forms.Label()
        Me.lblNoIni = New System.Windows.Forms.Label()
        Me.lblTxtNoFim = New System.Windows.Forms.Label()
        Me.lblTxtNoIni = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpAmort = New System.Windows.Forms.GroupBox()
        Me.txtComprCalc = New System.Windows.Forms.TextBox()
        Me.lblTxtComprCalc = New System.Windows.Forms.Label()
        Me.lblComprGeo = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtK = New System.Windows.Forms.TextBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblK = New System.Windows.Forms.Label()
        Me.lblTxtComprGeo = New System.Windows.Forms.Label()
        Me.tabLnk.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpCmax.SuspendLayout()
        CType(Me.sprCmax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCmax_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCarac.SuspendLayout()
        Me.grpIdent.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpAmort.SuspendLayout()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(548, 452)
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
        Me.botOk.Location = New System.Drawing.Point(460, 452)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'tabLnk
        '
        Me.tabLnk.Controls.Add(Me.TabPage1)
        Me.tabLnk.Controls.Add(Me.TabPage2)
        Me.tabLnk.Location = New System.Drawing.Point(8, 8)
        Me.tabLnk.Name = "tabLnk"
        Me.tabLnk.SelectedIndex = 0
        Me.tabLnk.Size = New System.Drawing.Size(620, 436)
        Me.tabLnk.TabIndex = 0
        Me.tabLnk.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkAmort)
        Me.TabPage1.Controls.Add(Me.grpCmax)
        Me.TabPage1.Controls.Add(Me.grpCarac)
        Me.TabPage1.Controls.Add(Me.grpIdent)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(612, 410)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkAmort
        '
        Me.chkAmort.AutoSize = True
        Me.chkAmort.Location = New System.Drawing.Point(8, 388)
        Me.chkAmort.Name = "chkAmort"
        Me.chkAmort.Size = New System.Drawing.Size(71, 17)
        Me.chkAmort.TabIndex = 3
        Me.chkAmort.Text = "chkAmort"
        Me.chkAmort.UseVisualStyleBackColor = True
        '
        'grpCmax
        '
        Me.grpCmax.Controls.Add(Me.sprCmax)
        Me.grpCmax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpCmax.Location = New System.Drawing.Point(8, 112)
        Me.grpCmax.Name = "grpCmax"
        Me.grpCmax.Size = New System.Drawing.Size(596, 268)
        Me.grpCmax.TabIndex = 2
        Me.grpCmax.TabStop = False
        Me.grpCmax.Text = "grpCmax"
        '
        'sprCmax
        '
        Me.sprCmax.About = "2.5.2009.2005"
        Me.sprCmax.AccessibleDescription = ""
        Me.sprCmax.EditModeReplace = True
        Me.sprCmax.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprCmax.Location = New System.Drawing.Point(8, 20)
        Me.sprCmax.Name = "sprCmax"
        Me.sprCmax.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprCmax.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCmax_Sheet1})
        Me.sprCmax.Size = New System.Drawing.Size(580, 240)
        Me.sprCmax.TabIndex = 0
        TipAppearance5.BackColor = System.Drawing.SystemColors.Info
        TipAppearance5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCmax.TextTipAppearance = TipAppearance5
        Me.sprCmax.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprCmax_Sheet1
        '
        Me.sprCmax_Sheet1.Models = CType(resources.GetObject("sprCmax_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'grpCarac
        '
        Me.grpCarac.Controls.Add(Me.txtCoef)
        Me.grpCarac.Controls.Add(Me.txtCost)
        Me.grpCarac.Controls.Add(Me.lblCoef)
        Me.grpCarac.Controls.Add(Me.lblCost)
        Me.grpCarac.Controls.Add(Me.txtCmin)
        Me.grpCarac.Controls.Add(Me.lblCmin)
        Me.grpCarac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpCarac.Location = New System.Drawing.Point(248, 8)
        Me.grpCarac.Name = "grpCarac"
        Me.grpCarac.Size = New System.Drawing.Size(276, 96)
        Me.grpCarac.TabIndex = 1
        Me.grpCarac.TabStop = False
        Me.grpCarac.Text = "grpCarac"
        '
        'txtCoef
        '
        Me.txtCoef.Location = New System.Drawing.Point(180, 68)
        Me.txtCoef.Name = "txtCoef"
        Me.txtCoef.Size = New System.Drawing.Size(88, 20)
        Me.txtCoef.TabIndex = 2
        '
        'txtCost
        '
        Me.txtCost.Location = New System.Drawing.Point(180, 44)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(88, 20)
        Me.txtCost.TabIndex = 1
        '
        'lblCoef
        '
        Me.lblCoef.AutoSize = True
        Me.lblCoef.Location = New System.Drawing.Point(8, 72)
        Me.lblCoef.Name = "lblCoef"
        Me.lblCoef.Size = New System.Drawing.Size(39, 13)
        Me.lblCoef.TabIndex = 5
        Me.lblCoef.Text = "lblCoef"
        '
        'lblCost
        '
        Me.lblCost.AutoSize = True
        Me.lblCost.Location = New System.Drawing.Point(8, 48)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(38, 13)
        Me.lblCost.TabIndex = 4
        Me.lblCost.Text = "lblCost"
        '
        'txtCmin
        '
        Me.txtCmin.Location = New System.Drawing.Point(180, 20)
        Me.txtCmin.Name = "txtCmin"
        Me.txtCmin.Size = New System.Drawing.Size(88, 20)
        Me.txtCmin.TabIndex = 0
        '
        'lblCmin
        '
        Me.lblCmin.AutoSize = True
        Me.lblCmin.Location = New System.Drawing.Point(8, 24)
        Me.lblCmin.Name = "lblCmin"
        Me.lblCmin.Size = New System.Drawing.Size(40, 13)
        Me.lblCmin.TabIndex = 3
        Me.lblCmin.Text = "lblCmin"
        '
        'grpIdent
        '
        Me.grpIdent.Controls.Add(Me.lblNoFim)
        Me.grpIdent.Controls.Add(Me.lblNoIni)
        Me.grpIdent.Controls.Add(Me.lblTxtNoFim)
        Me.grpIdent.Controls.Add(Me.lblTxtNoIni)
        Me.grpIdent.Controls.Add(Me.txtNome)
        Me.grpIdent.Controls.Add(Me.lblNome)
        Me.grpIdent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpIdent.Location = New System.Drawing.Point(8, 8)
        Me.grpIdent.Name = "grpIdent"
        Me.grpIdent.Size = New System.Drawing.Size(228, 96)
        Me.grpIdent.TabIndex = 0
        Me.grpIdent.TabStop = False
        Me.grpIdent.Text = "grpIdent"
        '
        'lblNoFim
        '
        Me.lblNoFim.AutoSize = True
        Me.lblNoFim.Location = New System.Drawing.Point(90, 72)
        Me.lblNoFim.Name = "lblNoFim"
        Me.lblNoFim.Size = New System.Drawing.Size(47, 13)
        Me.lblNoFim.TabIndex = 2
        Me.lblNoFim.Text = "lblNoFim"
        '
        'lblNoIni
        '
        Me.lblNoIni.AutoSize = True
        Me.lblNoIni.Location = New System.Drawing.Point(90, 48)
        Me.lblNoIni.Name = "lblNoIni"
        Me.lblNoIni.Size = New System.Drawing.Size(42, 13)
        Me.lblNoIni.TabIndex = 1
        Me.lblNoIni.Text = "lblNoIni"
        '
        'lblTxtNoFim
        '
        Me.lblTxtNoFim.AutoSize = True
        Me.lblTxtNoFim.Location = New System.Drawing.Point(8, 72)
        Me.lblTxtNoFim.Name = "lblTxtNoFim"
        Me.lblTxtNoFim.Size = New System.Drawing.Size(62, 13)
        Me.lblTxtNoFim.TabIndex = 5
        Me.lblTxtNoFim.Text = "lblTxtNoFim"
        '
        'lblTxtNoIni
        '
        Me.lblTxtNoIni.AutoSize = True
        Me.lblTxtNoIni.Location = New System.Drawing.Point(8, 48)
        Me.lblTxtNoIni.Name = "lblTxtNoIni"
        Me.lblTxtNoIni.Size = New System.Drawing.Size(57, 13)
        Me.lblTxtNoIni.TabIndex = 4
        Me.lblTxtNoIni.Text = "lblTxtNoIni"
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
        Me.lblNome.TabIndex = 3
        Me.lblNome.Text = "lblNome"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpAmort)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(612, 410)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpAmort
        '
        Me.grpAmort.Controls.Add(Me.txtComprCalc)
        Me.grpAmort.Controls.Add(Me.lblTxtComprCalc)
        Me.grpAmort.Controls.Add(Me.lblComprGeo)
        Me.grpAmort.Controls.Add(Me.txtX)
        Me.grpAmort.Controls.Add(Me.txtK)
        Me.grpAmort.Controls.Add(Me.lblX)
        Me.grpAmort.Controls.Add(Me.lblK)
        Me.grpAmort.Controls.Add(Me.lblTxtComprGeo)
        Me.grpAmort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpAmort.Location = New System.Drawing.Point(8, 8)
        Me.grpAmort.Name = "grpAmort"
        Me.grpAmort.Size = New System.Drawing.Size(300, 120)
        Me.grpAmort.TabIndex = 0
        Me.grpAmort.TabStop = False
        Me.grpAmort.Text = "grpAmort"
        '
        'txtComprCalc
        '
        Me.txtComprCalc.Location = New System.Drawing.Point(204, 44)
        Me.txtComprCalc.Name = "txtComprCalc"
        Me.txtComprCalc.Size = New System.Drawing.Size(88, 20)
        Me.txtComprCalc.TabIndex = 0
        '
        'lblTxtComprCalc
        '
        Me.lblTxtComprCalc.AutoSize = True
        Me.lblTxtComprCalc.Location = New System.Drawing.Point(8, 48)
        Me.lblTxtComprCalc.Name = "lblTxtComprCalc"
        Me.lblTxtComprCalc.Size = New System.Drawing.Size(83, 13)
        Me.lblTxtComprCalc.TabIndex = 5
        Me.lblTxtComprCalc.Text = "lblTxtComprCalc"
        '
        'lblComprGeo
        '
        Me.lblComprGeo.AutoSize = True
        Me.lblComprGeo.Location = New System.Drawing.Point(204, 24)
        Me.lblComprGeo.Name = "lblComprGeo"
        Me.lblComprGeo.Size = New System.Drawing.Size(67, 13)
        Me.lblComprGeo.TabIndex = 4
        Me.lblComprGeo.Text = "lblComprGeo"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(204, 92)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(88, 20)
        Me.txtX.TabIndex = 2
        '
        'txtK
        '
        Me.txtK.Location = New System.Drawing.Point(204, 68)
        Me.txtK.Name = "txtK"
        Me.txtK.Size = New System.Drawing.Size(88, 20)
        Me.txtK.TabIndex = 1
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(8, 96)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(24, 13)
        Me.lblX.TabIndex = 7
        Me.lblX.Text = "lblX"
        '
        'lblK
        '
        Me.lblK.AutoSize = True
        Me.lblK.Location = New System.Drawing.Point(8, 72)
        Me.lblK.Name = "lblK"
        Me.lblK.Size = New System.Drawing.Size(24, 13)
        Me.lblK.TabIndex = 6
        Me.lblK.Text = "lblK"
        '
        'lblTxtComprGeo
        '
        Me.lblTxtComprGeo.AutoSize = True
        Me.lblTxtComprGeo.Location = New System.Drawing.Point(8, 24)
        Me.lblTxtComprGeo.Name = "lblTxtComprGeo"
        Me.lblTxtComprGeo.Size = New System.Drawing.Size(82, 13)
        Me.lblTxtComprGeo.TabIndex = 3
        Me.lblTxtComprGeo.Text = "lblTxtComprGeo"
        '
        'frmDadLnk
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(636, 482)
        Me.Controls.Add(Me.tabLnk)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadLnk"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabLnk.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpCmax.ResumeLayout(False)
        CType(Me.sprCmax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCmax_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCarac.ResumeLayout(False)
        Me.grpCarac.PerformLayout()
        Me.grpIdent.ResumeLayout(False)
        Me.grpIdent.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.grpAmort.ResumeLayout(False)
        Me.grpAmort.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents tabLnk As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpAmort As System.Windows.Forms.GroupBox
    Friend WithEvents lblComprGeo As System.Windows.Forms.Label
    Public WithEvents txtX As System.Windows.Forms.TextBox
    Public WithEvents txtK As System.Windows.Forms.TextBox
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblK As System.Windows.Forms.Label
    Friend WithEvents lblTxtComprGeo As System.Windows.Forms.Label
    Friend WithEvents grpCarac As System.Windows.Forms.GroupBox
    Public WithEvents txtCoef As System.Windows.Forms.TextBox
    Public WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents lblCoef As System.Windows.Forms.Label
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Public WithEvents txtCmin As System.Windows.Forms.TextBox
    Friend WithEvents lblCmin As System.Windows.Forms.Label
    Friend WithEvents grpIdent As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoFim As System.Windows.Forms.Label
    Friend WithEvents lblNoIni As System.Windows.Forms.Label
    Friend WithEvents lblTxtNoFim As System.Windows.Forms.Label
    Friend WithEvents lblTxtNoIni As System.Windows.Forms.Label
    Public WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents grpCmax As System.Windows.Forms.GroupBox
    Friend WithEvents sprCmax As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprCmax_Sheet1 As FarPoint.Win.Spread.SheetView
    Public WithEvents chkAmort As System.Windows.Forms.CheckBox
    Public WithEvents txtComprCalc As System.Windows.Forms.TextBox
    Friend WithEvents lblTxtComprCalc As System.Windows.Forms.Label
End Class
