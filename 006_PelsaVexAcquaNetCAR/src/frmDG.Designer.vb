<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDG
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
        Dim TipAppearance11 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDG))
        Me.botOk = New System.Windows.Forms.Button()
        Me.botCanc = New System.Windows.Forms.Button()
        Me.grpSist = New System.Windows.Forms.GroupBox()
        Me.lblResSist = New System.Windows.Forms.Label()
        Me.lblResRede = New System.Windows.Forms.Label()
        Me.lstResSist = New System.Windows.Forms.ListBox()
        Me.lstResRede = New System.Windows.Forms.ListBox()
        Me.grpCAR = New System.Windows.Forms.GroupBox()
        Me.cmbHoriz = New System.Windows.Forms.ComboBox()
        Me.lblVminHoriz = New System.Windows.Forms.Label()
        Me.txtVminHoriz = New System.Windows.Forms.TextBox()
        Me.txtReserva = New System.Windows.Forms.TextBox()
        Me.lblReserva = New System.Windows.Forms.Label()
        Me.lblHoriz = New System.Windows.Forms.Label()
        Me.grpVazRet = New System.Windows.Forms.GroupBox()
        Me.txtVazPasso = New System.Windows.Forms.TextBox()
        Me.lblNoDem = New System.Windows.Forms.Label()
        Me.cmbNoDem = New System.Windows.Forms.ComboBox()
        Me.lblVazPasso = New System.Windows.Forms.Label()
        Me.txtVazMax = New System.Windows.Forms.TextBox()
        Me.txtVazMin = New System.Windows.Forms.TextBox()
        Me.lblVazMax = New System.Windows.Forms.Label()
        Me.lblVazMin = New System.Windows.Forms.Label()
        Me.grpVaz = New System.Windows.Forms.GroupBox()
        Me.lblAnoIni = New System.Windows.Forms.Label()
        Me.lblGarantia = New System.Windows.Forms.Label()
        Me.lblTxtGarantia = New System.Windows.Forms.Label()
        Me.lblTxtAnoIni = New System.Windows.Forms.Label()
        Me.spdVaz = New FarPoint.Win.Spread.FpSpread()
        Me.spdVaz_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.lblAviso = New System.Windows.Forms.Label()
        Me.grpSist.SuspendLayout()
        Me.grpCAR.SuspendLayout()
        Me.grpVazRet.SuspendLayout()
        Me.grpVaz.SuspendLayout()
        CType(Me.spdVaz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdVaz_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(542, 475)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 0
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(639, 475)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 1
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'grpSist
        '
        Me.grpSist.Controls.Add(Me.lblResSist)
        Me.grpSist.Controls.Add(Me.lblResRede)
        Me.grpSist.Controls.Add(Me.lstResSist)
        Me.grpSist.Controls.Add(Me.lstResRede)
        Me.grpSist.Location = New System.Drawing.Point(8, 8)
        Me.grpSist.Name = "grpSist"
        Me.grpSist.Size = New System.Drawing.Size(409, 222)
        Me.grpSist.TabIndex = 2
        Me.grpSist.TabStop = False
        Me.grpSist.Text = "grpSist"
        '
        'lblResSist
        '
        Me.lblResSist.AutoSize = True
        Me.lblResSist.Location = New System.Drawing.Point(213, 19)
        Me.lblResSist.Name = "lblResSist"
        Me.lblResSist.Size = New System.Drawing.Size(53, 13)
        Me.lblResSist.TabIndex = 3
        Me.lblResSist.Text = "lblResSist"
        '
        'lblResRede
        '
        Me.lblResRede.AutoSize = True
        Me.lblResRede.Location = New System.Drawing.Point(6, 19)
        Me.lblResRede.Name = "lblResRede"
        Me.lblResRede.Size = New System.Drawing.Size(62, 13)
        Me.lblResRede.TabIndex = 2
        Me.lblResRede.Text = "lblResRede"
        '
        'lstResSist
        '
        Me.lstResSist.FormattingEnabled = True
        Me.lstResSist.Location = New System.Drawing.Point(216, 35)
        Me.lstResSist.Name = "lstResSist"
        Me.lstResSist.Size = New System.Drawing.Size(184, 173)
        Me.lstResSist.Sorted = True
        Me.lstResSist.TabIndex = 1
        '
        'lstResRede
        '
        Me.lstResRede.FormattingEnabled = True
        Me.lstResRede.Location = New System.Drawing.Point(9, 35)
        Me.lstResRede.Name = "lstResRede"
        Me.lstResRede.Size = New System.Drawing.Size(184, 173)
        Me.lstResRede.Sorted = True
        Me.lstResRede.TabIndex = 0
        '
        'grpCAR
        '
        Me.grpCAR.Controls.Add(Me.cmbHoriz)
        Me.grpCAR.Controls.Add(Me.lblVminHoriz)
        Me.grpCAR.Controls.Add(Me.txtVminHoriz)
        Me.grpCAR.Controls.Add(Me.txtReserva)
        Me.grpCAR.Controls.Add(Me.lblReserva)
        Me.grpCAR.Controls.Add(Me.lblHoriz)
        Me.grpCAR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpCAR.Location = New System.Drawing.Point(432, 8)
        Me.grpCAR.Name = "grpCAR"
        Me.grpCAR.Size = New System.Drawing.Size(287, 96)
        Me.grpCAR.TabIndex = 3
        Me.grpCAR.TabStop = False
        Me.grpCAR.Text = "grpCAR"
        '
        'cmbHoriz
        '
        Me.cmbHoriz.FormattingEnabled = True
        Me.cmbHoriz.Location = New System.Drawing.Point(193, 20)
        Me.cmbHoriz.Name = "cmbHoriz"
        Me.cmbHoriz.Size = New System.Drawing.Size(88, 21)
        Me.cmbHoriz.Sorted = True
        Me.cmbHoriz.TabIndex = 0
        '
        'lblVminHoriz
        '
        Me.lblVminHoriz.AutoSize = True
        Me.lblVminHoriz.Location = New System.Drawing.Point(8, 72)
        Me.lblVminHoriz.Name = "lblVminHoriz"
        Me.lblVminHoriz.Size = New System.Drawing.Size(64, 13)
        Me.lblVminHoriz.TabIndex = 5
        Me.lblVminHoriz.Text = "lblVminHoriz"
        '
        'txtVminHoriz
        '
        Me.txtVminHoriz.Location = New System.Drawing.Point(193, 68)
        Me.txtVminHoriz.Name = "txtVminHoriz"
        Me.txtVminHoriz.Size = New System.Drawing.Size(88, 20)
        Me.txtVminHoriz.TabIndex = 2
        '
        'txtReserva
        '
        Me.txtReserva.Location = New System.Drawing.Point(193, 44)
        Me.txtReserva.Name = "txtReserva"
        Me.txtReserva.Size = New System.Drawing.Size(88, 20)
        Me.txtReserva.TabIndex = 1
        '
        'lblReserva
        '
        Me.lblReserva.AutoSize = True
        Me.lblReserva.Location = New System.Drawing.Point(8, 48)
        Me.lblReserva.Name = "lblReserva"
        Me.lblReserva.Size = New System.Drawing.Size(57, 13)
        Me.lblReserva.TabIndex = 4
        Me.lblReserva.Text = "lblReserva"
        '
        'lblHoriz
        '
        Me.lblHoriz.AutoSize = True
        Me.lblHoriz.Location = New System.Drawing.Point(8, 24)
        Me.lblHoriz.Name = "lblHoriz"
        Me.lblHoriz.Size = New System.Drawing.Size(41, 13)
        Me.lblHoriz.TabIndex = 3
        Me.lblHoriz.Text = "lblHoriz"
        '
        'grpVazRet
        '
        Me.grpVazRet.Controls.Add(Me.txtVazPasso)
        Me.grpVazRet.Controls.Add(Me.lblNoDem)
        Me.grpVazRet.Controls.Add(Me.cmbNoDem)
        Me.grpVazRet.Controls.Add(Me.lblVazPasso)
        Me.grpVazRet.Controls.Add(Me.txtVazMax)
        Me.grpVazRet.Controls.Add(Me.txtVazMin)
        Me.grpVazRet.Controls.Add(Me.lblVazMax)
        Me.grpVazRet.Controls.Add(Me.lblVazMin)
        Me.grpVazRet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVazRet.Location = New System.Drawing.Point(432, 110)
        Me.grpVazRet.Name = "grpVazRet"
        Me.grpVazRet.Size = New System.Drawing.Size(287, 120)
        Me.grpVazRet.TabIndex = 4
        Me.grpVazRet.TabStop = False
        Me.grpVazRet.Text = "grpVazRet"
        '
        'txtVazPasso
        '
        Me.txtVazPasso.Location = New System.Drawing.Point(193, 68)
        Me.txtVazPasso.Name = "txtVazPasso"
        Me.txtVazPasso.Size = New System.Drawing.Size(88, 20)
        Me.txtVazPasso.TabIndex = 2
        '
        'lblNoDem
        '
        Me.lblNoDem.AutoSize = True
        Me.lblNoDem.Location = New System.Drawing.Point(8, 94)
        Me.lblNoDem.Name = "lblNoDem"
        Me.lblNoDem.Size = New System.Drawing.Size(53, 13)
        Me.lblNoDem.TabIndex = 7
        Me.lblNoDem.Text = "lblNoDem"
        '
        'cmbNoDem
        '
        Me.cmbNoDem.FormattingEnabled = True
        Me.cmbNoDem.Location = New System.Drawing.Point(193, 90)
        Me.cmbNoDem.Name = "cmbNoDem"
        Me.cmbNoDem.Size = New System.Drawing.Size(88, 21)
        Me.cmbNoDem.Sorted = True
        Me.cmbNoDem.TabIndex = 3
        '
        'lblVazPasso
        '
        Me.lblVazPasso.AutoSize = True
        Me.lblVazPasso.Location = New System.Drawing.Point(8, 72)
        Me.lblVazPasso.Name = "lblVazPasso"
        Me.lblVazPasso.Size = New System.Drawing.Size(64, 13)
        Me.lblVazPasso.TabIndex = 6
        Me.lblVazPasso.Text = "lblVazPasso"
        '
        'txtVazMax
        '
        Me.txtVazMax.Location = New System.Drawing.Point(193, 44)
        Me.txtVazMax.Name = "txtVazMax"
        Me.txtVazMax.Size = New System.Drawing.Size(88, 20)
        Me.txtVazMax.TabIndex = 1
        '
        'txtVazMin
        '
        Me.txtVazMin.Location = New System.Drawing.Point(193, 20)
        Me.txtVazMin.Name = "txtVazMin"
        Me.txtVazMin.Size = New System.Drawing.Size(88, 20)
        Me.txtVazMin.TabIndex = 0
        '
        'lblVazMax
        '
        Me.lblVazMax.AutoSize = True
        Me.lblVazMax.Location = New System.Drawing.Point(8, 48)
        Me.lblVazMax.Name = "lblVazMax"
        Me.lblVazMax.Size = New System.Drawing.Size(55, 13)
        Me.lblVazMax.TabIndex = 5
        Me.lblVazMax.Text = "lblVazMax"
        '
        'lblVazMin
        '
        Me.lblVazMin.AutoSize = True
        Me.lblVazMin.Location = New System.Drawing.Point(8, 24)
        Me.lblVazMin.Name = "lblVazMin"
        Me.lblVazMin.Size = New System.Drawing.Size(52, 13)
        Me.lblVazMin.TabIndex = 4
        Me.lblVazMin.Text = "lblVazMin"
        '
        'grpVaz
        '
        Me.grpVaz.Controls.Add(Me.lblAviso)
        Me.grpVaz.Controls.Add(Me.lblAnoIni)
        Me.grpVaz.Controls.Add(Me.lblGarantia)
        Me.grpVaz.Controls.Add(Me.lblTxtGarantia)
        Me.grpVaz.Controls.Add(Me.lblTxtAnoIni)
        Me.grpVaz.Controls.Add(Me.spdVaz)
        Me.grpVaz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVaz.Location = New System.Drawing.Point(8, 236)
        Me.grpVaz.Name = "grpVaz"
        Me.grpVaz.Size = New System.Drawing.Size(711, 233)
        Me.grpVaz.TabIndex = 5
        Me.grpVaz.TabStop = False
        Me.grpVaz.Text = "grpVaz"
        '
        'lblAnoIni
        '
        Me.lblAnoIni.AutoSize = True
        Me.lblAnoIni.Location = New System.Drawing.Point(195, 213)
        Me.lblAnoIni.Name = "lblAnoIni"
        Me.lblAnoIni.Size = New System.Drawing.Size(47, 13)
        Me.lblAnoIni.TabIndex = 3
        Me.lblAnoIni.Text = "lblAnoIni"
        '
        'lblGarantia
        '
        Me.lblGarantia.AutoSize = True
        Me.lblGarantia.Location = New System.Drawing.Point(479, 213)
        Me.lblGarantia.Name = "lblGarantia"
        Me.lblGarantia.Size = New System.Drawing.Size(57, 13)
        Me.lblGarantia.TabIndex = 5
        Me.lblGarantia.Text = "lblGarantia"
        '
        'lblTxtGarantia
        '
        Me.lblTxtGarantia.AutoSize = True
        Me.lblTxtGarantia.Location = New System.Drawing.Point(401, 213)
        Me.lblTxtGarantia.Name = "lblTxtGarantia"
        Me.lblTxtGarantia.Size = New System.Drawing.Size(72, 13)
        Me.lblTxtGarantia.TabIndex = 4
        Me.lblTxtGarantia.Text = "lblTxtGarantia"
        '
        'lblTxtAnoIni
        '
        Me.lblTxtAnoIni.AutoSize = True
        Me.lblTxtAnoIni.Location = New System.Drawing.Point(6, 213)
        Me.lblTxtAnoIni.Name = "lblTxtAnoIni"
        Me.lblTxtAnoIni.Size = New System.Drawing.Size(62, 13)
        Me.lblTxtAnoIni.TabIndex = 2
        Me.lblTxtAnoIni.Text = "lblTxtAnoIni"
        '
        'spdVaz
        '
        Me.spdVaz.About = "2.5.2009.2005"
        Me.spdVaz.AccessibleDescription = ""
        Me.spdVaz.Location = New System.Drawing.Point(9, 19)
        Me.spdVaz.Name = "spdVaz"
        Me.spdVaz.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdVaz_Sheet1})
        Me.spdVaz.Size = New System.Drawing.Size(696, 182)
        Me.spdVaz.TabIndex = 0
        TipAppearance11.BackColor = System.Drawing.SystemColors.Info
        TipAppearance11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance11.ForeColor = System.Drawing.SystemColors.InfoText
        Me.spdVaz.TextTipAppearance = TipAppearance11
        '
        'spdVaz_Sheet1
        '
        Me.spdVaz_Sheet1.Reset()
        Me.spdVaz_Sheet1.SheetName = "Sheet1"
        '
        'lblAviso
        '
        Me.lblAviso.AutoSize = True
        Me.lblAviso.Location = New System.Drawing.Point(6, 19)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(43, 13)
        Me.lblAviso.TabIndex = 1
        Me.lblAviso.Text = "lblAviso"
        '
        'frmDG
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(728, 507)
        Me.Controls.Add(Me.grpVaz)
        Me.Controls.Add(Me.grpVazRet)
        Me.Controls.Add(Me.grpCAR)
        Me.Controls.Add(Me.grpSist)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpSist.ResumeLayout(False)
        Me.grpSist.PerformLayout()
        Me.grpCAR.ResumeLayout(False)
        Me.grpCAR.PerformLayout()
        Me.grpVazRet.ResumeLayout(False)
        Me.grpVazRet.PerformLayout()
        Me.grpVaz.ResumeLayout(False)
        Me.grpVaz.PerformLayout()
        CType(Me.spdVaz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdVaz_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents grpSist As System.Windows.Forms.GroupBox
    Friend WithEvents lstResRede As System.Windows.Forms.ListBox
    Friend WithEvents lstResSist As System.Windows.Forms.ListBox
    Friend WithEvents lblResSist As System.Windows.Forms.Label
    Friend WithEvents lblResRede As System.Windows.Forms.Label
    Friend WithEvents grpCAR As System.Windows.Forms.GroupBox
    Friend WithEvents lblVminHoriz As System.Windows.Forms.Label
    Friend WithEvents txtVminHoriz As System.Windows.Forms.TextBox
    Friend WithEvents txtReserva As System.Windows.Forms.TextBox
    Friend WithEvents lblReserva As System.Windows.Forms.Label
    Friend WithEvents lblHoriz As System.Windows.Forms.Label
    Friend WithEvents cmbHoriz As System.Windows.Forms.ComboBox
    Friend WithEvents grpVazRet As System.Windows.Forms.GroupBox
    Friend WithEvents txtVazPasso As System.Windows.Forms.TextBox
    Friend WithEvents lblNoDem As System.Windows.Forms.Label
    Friend WithEvents cmbNoDem As System.Windows.Forms.ComboBox
    Friend WithEvents lblVazPasso As System.Windows.Forms.Label
    Friend WithEvents txtVazMax As System.Windows.Forms.TextBox
    Friend WithEvents txtVazMin As System.Windows.Forms.TextBox
    Friend WithEvents lblVazMax As System.Windows.Forms.Label
    Friend WithEvents lblVazMin As System.Windows.Forms.Label
    Friend WithEvents grpVaz As System.Windows.Forms.GroupBox
    Friend WithEvents spdVaz As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdVaz_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblGarantia As System.Windows.Forms.Label
    Friend WithEvents lblTxtGarantia As System.Windows.Forms.Label
    Friend WithEvents lblTxtAnoIni As System.Windows.Forms.Label
    Friend WithEvents lblAnoIni As System.Windows.Forms.Label
    Friend WithEvents lblAviso As System.Windows.Forms.Label
End Class
