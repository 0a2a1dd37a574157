<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadRes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadRes))
        Me.grpCond = New System.Windows.Forms.GroupBox
        Me.sprCond = New FarPoint.Win.Spread.FpSpread
        Me.sprCond_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.botCanc = New System.Windows.Forms.Button
        Me.botOk = New System.Windows.Forms.Button
        Me.grpCondOrig = New System.Windows.Forms.GroupBox
        Me.sprCondOrig = New FarPoint.Win.Spread.FpSpread
        Me.sprCondOrig_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.grpCond.SuspendLayout()
        CType(Me.sprCond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCond_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCondOrig.SuspendLayout()
        CType(Me.sprCondOrig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCondOrig_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpCond
        '
        Me.grpCond.Controls.Add(Me.sprCond)
        Me.grpCond.Location = New System.Drawing.Point(8, 8)
        Me.grpCond.Name = "grpCond"
        Me.grpCond.Size = New System.Drawing.Size(264, 252)
        Me.grpCond.TabIndex = 0
        Me.grpCond.TabStop = False
        Me.grpCond.Text = "grpCond"
        '
        'sprCond
        '
        Me.sprCond.About = "2.5.2009.2005"
        Me.sprCond.AccessibleDescription = ""
        Me.sprCond.EditModeReplace = True
        Me.sprCond.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprCond.Location = New System.Drawing.Point(8, 20)
        Me.sprCond.Name = "sprCond"
        Me.sprCond.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCond_Sheet1})
        Me.sprCond.Size = New System.Drawing.Size(244, 224)
        Me.sprCond.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCond.TextTipAppearance = TipAppearance1
        Me.sprCond.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(463, 267)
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
        Me.botOk.Location = New System.Drawing.Point(375, 267)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 2
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'grpCondOrig
        '
        Me.grpCondOrig.Controls.Add(Me.sprCondOrig)
        Me.grpCondOrig.Location = New System.Drawing.Point(278, 8)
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
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCondOrig.TextTipAppearance = TipAppearance2
        Me.sprCondOrig.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'frmDadRes
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(550, 298)
        Me.Controls.Add(Me.grpCondOrig)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.Controls.Add(Me.grpCond)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadRes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpCond.ResumeLayout(False)
        CType(Me.sprCond, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCond_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCondOrig.ResumeLayout(False)
        CType(Me.sprCondOrig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCondOrig_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCond As System.Windows.Forms.GroupBox
    Friend WithEvents sprCond_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Public WithEvents sprCond As FarPoint.Win.Spread.FpSpread
    Friend WithEvents grpCondOrig As System.Windows.Forms.GroupBox
    Public WithEvents sprCondOrig As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprCondOrig_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
