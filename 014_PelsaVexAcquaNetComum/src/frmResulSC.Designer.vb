<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResulSC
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResulSC))
        Me.botSair = New System.Windows.Forms.Button
        Me.botCperm = New System.Windows.Forms.Button
        Me.botGraf = New System.Windows.Forms.Button
        Me.botPlan = New System.Windows.Forms.Button
        Me.sprResul = New FarPoint.Win.Spread.FpSpread
        Me.sprResul_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.sprCperm = New FarPoint.Win.Spread.FpSpread
        Me.sprCperm_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.tchResul = New Steema.TeeChart.TChart
        Me.tchCperm = New Steema.TeeChart.TChart
        Me.tchBplot = New Steema.TeeChart.TChart
        Me.sprBplot = New FarPoint.Win.Spread.FpSpread
        Me.sprBplot_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.botBplot = New System.Windows.Forms.Button
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCperm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCperm_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprBplot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprBplot_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'botCperm
        '
        Me.botCperm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCperm.Location = New System.Drawing.Point(532, 540)
        Me.botCperm.Name = "botCperm"
        Me.botCperm.Size = New System.Drawing.Size(80, 24)
        Me.botCperm.TabIndex = 5
        Me.botCperm.Text = "botCperm"
        Me.botCperm.UseVisualStyleBackColor = False
        '
        'botGraf
        '
        Me.botGraf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botGraf.Location = New System.Drawing.Point(444, 540)
        Me.botGraf.Name = "botGraf"
        Me.botGraf.Size = New System.Drawing.Size(80, 24)
        Me.botGraf.TabIndex = 4
        Me.botGraf.Text = "botGraf"
        Me.botGraf.UseVisualStyleBackColor = False
        '
        'botPlan
        '
        Me.botPlan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botPlan.Location = New System.Drawing.Point(356, 540)
        Me.botPlan.Name = "botPlan"
        Me.botPlan.Size = New System.Drawing.Size(80, 24)
        Me.botPlan.TabIndex = 3
        Me.botPlan.Text = "botPlan"
        Me.botPlan.UseVisualStyleBackColor = False
        '
        'sprResul
        '
        Me.sprResul.About = "2.5.2009.2005"
        Me.sprResul.AccessibleDescription = ""
        Me.sprResul.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprResul.Location = New System.Drawing.Point(8, 8)
        Me.sprResul.Name = "sprResul"
        Me.sprResul.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprResul.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResul_Sheet1})
        Me.sprResul.Size = New System.Drawing.Size(200, 100)
        Me.sprResul.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResul.TextTipAppearance = TipAppearance1
        Me.sprResul.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprResul_Sheet1
        '
        '
        'sprCperm
        '
        Me.sprCperm.About = "2.5.2009.2005"
        Me.sprCperm.AccessibleDescription = ""
        Me.sprCperm.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprCperm.Location = New System.Drawing.Point(8, 120)
        Me.sprCperm.Name = "sprCperm"
        Me.sprCperm.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprCperm.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCperm_Sheet1})
        Me.sprCperm.Size = New System.Drawing.Size(200, 100)
        Me.sprCperm.TabIndex = 1
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCperm.TextTipAppearance = TipAppearance2
        Me.sprCperm.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprCperm_Sheet1
        '
        '
        'tchResul
        '
        Me.tchResul.Aspect.ZOffset = 0
        Me.tchResul.Cursor = System.Windows.Forms.Cursors.Default
        Me.tchResul.Header.Lines = New String() {""}
        Me.tchResul.Location = New System.Drawing.Point(220, 8)
        Me.tchResul.Name = "tchResul"
        Me.tchResul.Size = New System.Drawing.Size(200, 100)
        Me.tchResul.TabIndex = 8
        Me.tchResul.TabStop = False
        '
        'tchCperm
        '
        Me.tchCperm.Aspect.ZOffset = 0
        Me.tchCperm.Header.Lines = New String() {""}
        Me.tchCperm.Location = New System.Drawing.Point(220, 120)
        Me.tchCperm.Name = "tchCperm"
        Me.tchCperm.Size = New System.Drawing.Size(200, 100)
        Me.tchCperm.TabIndex = 9
        Me.tchCperm.TabStop = False
        '
        'tchBplot
        '
        Me.tchBplot.Aspect.ZOffset = 0
        Me.tchBplot.Header.Lines = New String() {""}
        Me.tchBplot.Location = New System.Drawing.Point(220, 232)
        Me.tchBplot.Name = "tchBplot"
        Me.tchBplot.Size = New System.Drawing.Size(200, 100)
        Me.tchBplot.TabIndex = 10
        Me.tchBplot.TabStop = False
        '
        'sprBplot
        '
        Me.sprBplot.About = "2.5.2009.2005"
        Me.sprBplot.AccessibleDescription = ""
        Me.sprBplot.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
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
        Me.sprBplot.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprBplot_Sheet1
        '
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
        'frmResulSC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.botBplot)
        Me.Controls.Add(Me.tchBplot)
        Me.Controls.Add(Me.sprBplot)
        Me.Controls.Add(Me.tchCperm)
        Me.Controls.Add(Me.tchResul)
        Me.Controls.Add(Me.sprCperm)
        Me.Controls.Add(Me.sprResul)
        Me.Controls.Add(Me.botPlan)
        Me.Controls.Add(Me.botGraf)
        Me.Controls.Add(Me.botSair)
        Me.Controls.Add(Me.botCperm)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResulSC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCperm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCperm_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprBplot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprBplot_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents botCperm As System.Windows.Forms.Button
    Friend WithEvents botGraf As System.Windows.Forms.Button
    Friend WithEvents botPlan As System.Windows.Forms.Button
    Friend WithEvents sprResul As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResul_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents sprCperm As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprCperm_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tchResul As Steema.TeeChart.TChart
    Friend WithEvents tchCperm As Steema.TeeChart.TChart
    Friend WithEvents tchBplot As Steema.TeeChart.TChart
    Friend WithEvents sprBplot As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprBplot_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botBplot As System.Windows.Forms.Button
End Class
