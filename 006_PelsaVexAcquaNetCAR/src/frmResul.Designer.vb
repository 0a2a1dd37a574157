<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResul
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResul))
        Me.botSair = New System.Windows.Forms.Button()
        Me.botGraf = New System.Windows.Forms.Button()
        Me.botPlan = New System.Windows.Forms.Button()
        Me.sprResul = New FarPoint.Win.Spread.FpSpread()
        Me.sprResul_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tchResul = New Steema.TeeChart.TChart()
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botSair
        '
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(708, 540)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 3
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'botGraf
        '
        Me.botGraf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botGraf.Location = New System.Drawing.Point(622, 540)
        Me.botGraf.Name = "botGraf"
        Me.botGraf.Size = New System.Drawing.Size(80, 24)
        Me.botGraf.TabIndex = 2
        Me.botGraf.Text = "botGraf"
        Me.botGraf.UseVisualStyleBackColor = False
        '
        'botPlan
        '
        Me.botPlan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botPlan.Location = New System.Drawing.Point(534, 540)
        Me.botPlan.Name = "botPlan"
        Me.botPlan.Size = New System.Drawing.Size(80, 24)
        Me.botPlan.TabIndex = 1
        Me.botPlan.Text = "botPlan"
        Me.botPlan.UseVisualStyleBackColor = False
        '
        'sprResul
        '
        Me.sprResul.About = "2.5.2009.2005"
        Me.sprResul.AccessibleDescription = ""
        Me.sprResul.HorizontalScrollBarPolicy = CType(0, FarPoint.Win.Spread.ScrollBarPolicy)
        Me.sprResul.Location = New System.Drawing.Point(8, 8)
        Me.sprResul.Name = "sprResul"
        Me.sprResul.RowSplitBoxPolicy = CType(2, FarPoint.Win.Spread.SplitBoxPolicy)
        Me.sprResul.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResul_Sheet1})
        Me.sprResul.Size = New System.Drawing.Size(200, 100)
        Me.sprResul.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResul.TextTipAppearance = TipAppearance1
        Me.sprResul.VerticalScrollBarPolicy = CType(0, FarPoint.Win.Spread.ScrollBarPolicy)
        '
        'tchResul
        '
        '
        '
        '
        Me.tchResul.Aspect.ZOffset = 0.0R
        '
        '
        '
        Me.tchResul.Axes.Bottom.Title.Transparent = True
        '
        '
        '
        Me.tchResul.Axes.Depth.Title.Transparent = True
        '
        '
        '
        Me.tchResul.Axes.DepthTop.Title.Transparent = True
        '
        '
        '
        Me.tchResul.Axes.Left.Title.Transparent = True
        '
        '
        '
        Me.tchResul.Axes.Right.Title.Transparent = True
        '
        '
        '
        Me.tchResul.Axes.Top.Title.Transparent = True
        Me.tchResul.Cursor = System.Windows.Forms.Cursors.Default
        '
        '
        '
        Me.tchResul.Header.Lines = New String() {""}
        Me.tchResul.Location = New System.Drawing.Point(220, 8)
        Me.tchResul.Name = "tchResul"
        Me.tchResul.Size = New System.Drawing.Size(200, 100)
        Me.tchResul.TabIndex = 4
        Me.tchResul.TabStop = False
        '
        'frmResul
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.tchResul)
        Me.Controls.Add(Me.sprResul)
        Me.Controls.Add(Me.botPlan)
        Me.Controls.Add(Me.botGraf)
        Me.Controls.Add(Me.botSair)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResul"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprResul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResul_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents botGraf As System.Windows.Forms.Button
    Friend WithEvents botPlan As System.Windows.Forms.Button
    Friend WithEvents sprResul As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResul_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tchResul As Steema.TeeChart.TChart
End Class
