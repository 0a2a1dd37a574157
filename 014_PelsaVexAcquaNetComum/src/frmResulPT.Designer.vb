<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResulPT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance4 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance5 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResulPT))
        Me.botBplot = New System.Windows.Forms.Button
        Me.tchBplot = New Steema.TeeChart.TChart
        Me.sprBplot = New FarPoint.Win.Spread.FpSpread
        Me.sprBplot_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.tchResul = New Steema.TeeChart.TChart
        Me.sprProb = New FarPoint.Win.Spread.FpSpread
        Me.sprProb_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.sprResul = New FarPoint.Win.Spread.FpSpread
        Me.sprResul_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.botPlan = New System.Windows.Forms.Button
        Me.botGraf = New System.Windows.Forms.Button
        Me.botSair = New System.Windows.Forms.Button
        Me.lbltxtGarProb = New System.Windows.Forms.Label
        Me.lblGarProb = New System.Windows.Forms.Label
        Me.hscrGarProb = New System.Windows.Forms.HScrollBar
        CType(Me.sprBplot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprBplot_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprProb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprProb_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botBplot
        '
        Me.botBplot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botBplot.Location = New System.Drawing.Point(620, 540)
        Me.botBplot.Name = "botBplot"
        Me.botBplot.Size = New System.Drawing.Size(80, 24)
        Me.botBplot.TabIndex = 6
        Me.botBplot.Text = "botBplot"
        Me.botBplot.UseVisualStyleBackColor = False
        '
        'tchBplot
        '
        Me.tchBplot.Aspect.ZOffset = 0
        CType(Me.tchBplot.Header, Steema.TeeChart.Drawing.TextShape).Lines = New String() {""}
        Me.tchBplot.Location = New System.Drawing.Point(220, 232)
        Me.tchBplot.Name = "tchBplot"
        Me.tchBplot.Size = New System.Drawing.Size(200, 100)
        Me.tchBplot.TabIndex = 9
        Me.tchBplot.TabStop = False
        '
        'sprBplot
        '
        Me.sprBplot.About = "2.5.2009.2005"
        Me.sprBplot.AccessibleDescription = ""
        Me.sprBplot.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprBplot.Location = New System.Drawing.Point(8, 232)
        Me.sprBplot.Name = "sprBplot"
        Me.sprBplot.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprBplot.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprBplot_Sheet1})
        Me.sprBplot.Size = New System.Drawing.Size(200, 100)
        Me.sprBplot.TabIndex = 2
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprBplot.TextTipAppearance = TipAppearance3
        Me.sprBplot.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'tchResul
        '
        Me.tchResul.Aspect.ZOffset = 0
        Me.tchResul.Cursor = System.Windows.Forms.Cursors.Default
        CType(Me.tchResul.Header, Steema.TeeChart.Drawing.TextShape).Lines = New String() {""}
        Me.tchResul.Location = New System.Drawing.Point(220, 8)
        Me.tchResul.Name = "tchResul"
        Me.tchResul.Size = New System.Drawing.Size(200, 100)
        Me.tchResul.TabIndex = 8
        Me.tchResul.TabStop = False
        '
        'sprProb
        '
        Me.sprProb.About = "2.5.2009.2005"
        Me.sprProb.AccessibleDescription = ""
        Me.sprProb.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprProb.Location = New System.Drawing.Point(8, 120)
        Me.sprProb.Name = "sprProb"
        Me.sprProb.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprProb.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprProb_Sheet1})
        Me.sprProb.Size = New System.Drawing.Size(200, 100)
        Me.sprProb.TabIndex = 1
        TipAppearance4.BackColor = System.Drawing.SystemColors.Info
        TipAppearance4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance4.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprProb.TextTipAppearance = TipAppearance4
        Me.sprProb.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprResul
        '
        Me.sprResul.About = "2.5.2009.2005"
        Me.sprResul.AccessibleDescription = ""
        Me.sprResul.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprResul.Location = New System.Drawing.Point(8, 8)
        Me.sprResul.Name = "sprResul"
        Me.sprResul.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprResul.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResul_Sheet1})
        Me.sprResul.Size = New System.Drawing.Size(200, 100)
        Me.sprResul.TabIndex = 0
        TipAppearance5.BackColor = System.Drawing.SystemColors.Info
        TipAppearance5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResul.TextTipAppearance = TipAppearance5
        Me.sprResul.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'botPlan
        '
        Me.botPlan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botPlan.Location = New System.Drawing.Point(444, 540)
        Me.botPlan.Name = "botPlan"
        Me.botPlan.Size = New System.Drawing.Size(80, 24)
        Me.botPlan.TabIndex = 4
        Me.botPlan.Text = "botPlan"
        Me.botPlan.UseVisualStyleBackColor = False
        '
        'botGraf
        '
        Me.botGraf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botGraf.Location = New System.Drawing.Point(532, 540)
        Me.botGraf.Name = "botGraf"
        Me.botGraf.Size = New System.Drawing.Size(80, 24)
        Me.botGraf.TabIndex = 5
        Me.botGraf.Text = "botGraf"
        Me.botGraf.UseVisualStyleBackColor = False
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(708, 540)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 7
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'lbltxtGarProb
        '
        Me.lbltxtGarProb.AutoSize = True
        Me.lbltxtGarProb.Location = New System.Drawing.Point(8, 546)
        Me.lbltxtGarProb.Name = "lbltxtGarProb"
        Me.lbltxtGarProb.Size = New System.Drawing.Size(67, 13)
        Me.lbltxtGarProb.TabIndex = 10
        Me.lbltxtGarProb.Text = "lbltxtGarProb"
        '
        'lblGarProb
        '
        Me.lblGarProb.AutoSize = True
        Me.lblGarProb.Location = New System.Drawing.Point(96, 546)
        Me.lblGarProb.Name = "lblGarProb"
        Me.lblGarProb.Size = New System.Drawing.Size(56, 13)
        Me.lblGarProb.TabIndex = 11
        Me.lblGarProb.Text = "lblGarProb"
        '
        'hscrGarProb
        '
        Me.hscrGarProb.LargeChange = 1
        Me.hscrGarProb.Location = New System.Drawing.Point(128, 544)
        Me.hscrGarProb.Name = "hscrGarProb"
        Me.hscrGarProb.Size = New System.Drawing.Size(304, 16)
        Me.hscrGarProb.TabIndex = 3
        '
        'frmResulPT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.hscrGarProb)
        Me.Controls.Add(Me.lbltxtGarProb)
        Me.Controls.Add(Me.lblGarProb)
        Me.Controls.Add(Me.botBplot)
        Me.Controls.Add(Me.tchBplot)
        Me.Controls.Add(Me.sprBplot)
        Me.Controls.Add(Me.tchResul)
        Me.Controls.Add(Me.sprProb)
        Me.Controls.Add(Me.sprResul)
        Me.Controls.Add(Me.botPlan)
        Me.Controls.Add(Me.botGraf)
        Me.Controls.Add(Me.botSair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResulPT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprBplot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprBplot_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprProb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprProb_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents botBplot As System.Windows.Forms.Button
    Friend WithEvents tchBplot As Steema.TeeChart.TChart
    Friend WithEvents sprBplot As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprBplot_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tchResul As Steema.TeeChart.TChart
    Friend WithEvents sprProb As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprProb_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents sprResul As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResul_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botPlan As System.Windows.Forms.Button
    Friend WithEvents botGraf As System.Windows.Forms.Button
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents lbltxtGarProb As System.Windows.Forms.Label
    Friend WithEvents lblGarProb As System.Windows.Forms.Label
    Friend WithEvents hscrGarProb As System.Windows.Forms.HScrollBar
End Class
