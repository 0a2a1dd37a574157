<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResumRede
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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResumRede))
        Me.botSair = New System.Windows.Forms.Button()
        Me.sprResumRede = New FarPoint.Win.Spread.FpSpread()
        Me.sprResumRede_Sheet1 = New FarPoint.Win.Spread.SheetView()
        CType(Me.sprResumRede, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprResumRede_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botSair
        '
        Me.botSair.BackColor = System.Drawing.SystemColors.Control
        Me.botSair.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botSair.Location = New System.Drawing.Point(172, 120)
        Me.botSair.Name = "botSair"
        Me.botSair.Size = New System.Drawing.Size(80, 24)
        Me.botSair.TabIndex = 1
        Me.botSair.Text = "botSair"
        Me.botSair.UseVisualStyleBackColor = False
        '
        'sprResumRede
        '
        Me.sprResumRede.About = "2.5.2009.2005"
        Me.sprResumRede.AccessibleDescription = ""
        Me.sprResumRede.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprResumRede.Location = New System.Drawing.Point(8, 8)
        Me.sprResumRede.Name = "sprResumRede"
        Me.sprResumRede.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprResumRede.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprResumRede_Sheet1})
        Me.sprResumRede.Size = New System.Drawing.Size(244, 104)
        Me.sprResumRede.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprResumRede.TextTipAppearance = TipAppearance1
        Me.sprResumRede.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'frmResumRede
        '
        Me.AcceptButton = Me.botSair
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botSair
        Me.ClientSize = New System.Drawing.Size(259, 149)
        Me.Controls.Add(Me.sprResumRede)
        Me.Controls.Add(Me.botSair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResumRede"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sprResumRede, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprResumRede_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botSair As System.Windows.Forms.Button
    Friend WithEvents sprResumRede As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprResumRede_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
