<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadDem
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
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadDem))
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.grpLanc = New System.Windows.Forms.GroupBox()
        Me.sprLanc = New FarPoint.Win.Spread.FpSpread()
        Me.sprLanc_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpTrat = New System.Windows.Forms.GroupBox()
        Me.sprTrat = New FarPoint.Win.Spread.FpSpread()
        Me.sprTrat_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpCondOrig = New System.Windows.Forms.GroupBox()
        Me.sprCondOrig = New FarPoint.Win.Spread.FpSpread()
        Me.sprCondOrig_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpLanc.SuspendLayout()
        CType(Me.sprLanc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprLanc_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTrat.SuspendLayout()
        CType(Me.sprTrat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprTrat_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCondOrig.SuspendLayout()
        CType(Me.sprCondOrig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCondOrig_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(526, 514)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 4
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(438, 514)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 3
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'grpLanc
        '
        Me.grpLanc.Controls.Add(Me.sprLanc)
        Me.grpLanc.Location = New System.Drawing.Point(8, 8)
        Me.grpLanc.Name = "grpLanc"
        Me.grpLanc.Size = New System.Drawing.Size(597, 272)
        Me.grpLanc.TabIndex = 0
        Me.grpLanc.TabStop = False
        Me.grpLanc.Text = "grpLanc"
        '
        'sprLanc
        '
        Me.sprLanc.About = "2.5.2009.2005"
        Me.sprLanc.AccessibleDescription = ""
        Me.sprLanc.EditModeReplace = True
        Me.sprLanc.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprLanc.Location = New System.Drawing.Point(8, 20)
        Me.sprLanc.Name = "sprLanc"
        Me.sprLanc.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprLanc_Sheet1})
        Me.sprLanc.Size = New System.Drawing.Size(580, 240)
        Me.sprLanc.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprLanc.TextTipAppearance = TipAppearance1
        Me.sprLanc.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprLanc_Sheet1
        '
        Me.sprLanc_Sheet1.Reset()
        Me.sprLanc_Sheet1.SheetName = "Sheet1"
        '
        'grpTrat
        '
        Me.grpTrat.Controls.Add(Me.sprTrat)
        Me.grpTrat.Location = New System.Drawing.Point(287, 286)
        Me.grpTrat.Name = "grpTrat"
        Me.grpTrat.Size = New System.Drawing.Size(268, 116)
        Me.grpTrat.TabIndex = 2
        Me.grpTrat.TabStop = False
        Me.grpTrat.Text = "grpTrat"
        '
        'sprTrat
        '
        Me.sprTrat.About = "2.5.2009.2005"
        Me.sprTrat.AccessibleDescription = ""
        Me.sprTrat.EditModeReplace = True
        Me.sprTrat.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprTrat.Location = New System.Drawing.Point(8, 20)
        Me.sprTrat.Name = "sprTrat"
        Me.sprTrat.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprTrat_Sheet1})
        Me.sprTrat.Size = New System.Drawing.Size(244, 84)
        Me.sprTrat.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprTrat.TextTipAppearance = TipAppearance2
        Me.sprTrat.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprTrat_Sheet1
        '
        Me.sprTrat_Sheet1.Reset()
        Me.sprTrat_Sheet1.SheetName = "Sheet1"
        '
        'grpCondOrig
        '
        Me.grpCondOrig.Controls.Add(Me.sprCondOrig)
        Me.grpCondOrig.Location = New System.Drawing.Point(8, 286)
        Me.grpCondOrig.Name = "grpCondOrig"
        Me.grpCondOrig.Size = New System.Drawing.Size(264, 252)
        Me.grpCondOrig.TabIndex = 1
        Me.grpCondOrig.TabStop = False
        Me.grpCondOrig.Text = "grpCondOrig"
        '
        'sprCondOrig
        '
        Me.sprCondOrig.About = "2.5.2009.2005"
        Me.sprCondOrig.AccessibleDescription = ""
        Me.sprCondOrig.EditModeReplace = True
        Me.sprCondOrig.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprCondOrig.Location = New System.Drawing.Point(8, 20)
        Me.sprCondOrig.Name = "sprCondOrig"
        Me.sprCondOrig.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCondOrig_Sheet1})
        Me.sprCondOrig.Size = New System.Drawing.Size(244, 224)
        Me.sprCondOrig.TabIndex = 0
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCondOrig.TextTipAppearance = TipAppearance3
        Me.sprCondOrig.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprCondOrig_Sheet1
        '
        Me.sprCondOrig_Sheet1.Reset()
        Me.sprCondOrig_Sheet1.SheetName = "Sheet1"
        '
        'frmDadDem
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(612, 543)
        Me.Controls.Add(Me.grpCondOrig)
        Me.Controls.Add(Me.grpTrat)
        Me.Controls.Add(Me.grpLanc)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadDem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpLanc.ResumeLayout(False)
        CType(Me.sprLanc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprLanc_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTrat.ResumeLayout(False)
        CType(Me.sprTrat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprTrat_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCondOrig.ResumeLayout(False)
        CType(Me.sprCondOrig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCondOrig_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents grpLanc As System.Windows.Forms.GroupBox
    Friend WithEvents sprLanc As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprLanc_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpTrat As System.Windows.Forms.GroupBox
    Friend WithEvents sprTrat_Sheet1 As FarPoint.Win.Spread.SheetView
    Public WithEvents sprTrat As FarPoint.Win.Spread.FpSpread
    Friend WithEvents grpCondOrig As System.Windows.Forms.GroupBox
    Public WithEvents sprCondOrig As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprCondOrig_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
