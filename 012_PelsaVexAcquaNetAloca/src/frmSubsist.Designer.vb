<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubsist
    Inherits System.Windows.Forms.Form

    'Overrides dispose to clean up the component list.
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
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubsist))
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.grpSubsist = New System.Windows.Forms.GroupBox()
        Me.sprSubsist = New FarPoint.Win.Spread.FpSpread()
        Me.sprSubsist_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpFront = New System.Windows.Forms.GroupBox()
        Me.sprFront = New FarPoint.Win.Spread.FpSpread()
        Me.sprFront_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpSubsist.SuspendLayout()
        CType(Me.sprSubsist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprSubsist_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFront.SuspendLayout()
        CType(Me.sprFront, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprFront_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(432, 188)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 3
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(344, 188)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 2
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'grpSubsist
        '
        Me.grpSubsist.Controls.Add(Me.sprSubsist)
        Me.grpSubsist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpSubsist.Location = New System.Drawing.Point(8, 8)
        Me.grpSubsist.Name = "grpSubsist"
        Me.grpSubsist.Size = New System.Drawing.Size(316, 172)
        Me.grpSubsist.TabIndex = 0
        Me.grpSubsist.TabStop = False
        Me.grpSubsist.Text = "grpSubsist"
        '
        'sprSubsist
        '
        Me.sprSubsist.EditModeReplace = True
        Me.sprSubsist.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprSubsist.Location = New System.Drawing.Point(8, 20)
        Me.sprSubsist.Name = "sprSubsist"
        Me.sprSubsist.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprSubsist.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprSubsist_Sheet1})
        Me.sprSubsist.Size = New System.Drawing.Size(300, 144)
        Me.sprSubsist.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprSubsist.TextTipAppearance = TipAppearance1
        Me.sprSubsist.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprSubsist_Sheet1
        '
        Me.sprSubsist_Sheet1.SheetName = "Sheet1"
        '
        'grpFront
        '
        Me.grpFront.Controls.Add(Me.sprFront)
        Me.grpFront.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpFront.Location = New System.Drawing.Point(332, 8)
        Me.grpFront.Name = "grpFront"
        Me.grpFront.Size = New System.Drawing.Size(180, 172)
        Me.grpFront.TabIndex = 1
        Me.grpFront.TabStop = False
        Me.grpFront.Text = "grpFront"
        '
        'sprFront
        '
        Me.sprFront.EditModeReplace = True
        Me.sprFront.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprFront.Location = New System.Drawing.Point(8, 20)
        Me.sprFront.Name = "sprFront"
        Me.sprFront.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprFront.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprFront_Sheet1})
        Me.sprFront.Size = New System.Drawing.Size(164, 144)
        Me.sprFront.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprFront.TextTipAppearance = TipAppearance2
        Me.sprFront.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprFront_Sheet1
        '
        Me.sprFront_Sheet1.SheetName = "Sheet1"
        '
        'frmSubsist
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(520, 219)
        Me.Controls.Add(Me.grpFront)
        Me.Controls.Add(Me.grpSubsist)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSubsist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpSubsist.ResumeLayout(False)
        CType(Me.sprSubsist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprSubsist_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFront.ResumeLayout(False)
        CType(Me.sprFront, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprFront_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents grpSubsist As System.Windows.Forms.GroupBox
    Friend WithEvents sprSubsist As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprSubsist_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpFront As System.Windows.Forms.GroupBox
    Friend WithEvents sprFront As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprFront_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
