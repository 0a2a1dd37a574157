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
        Dim TipAppearance1 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance4 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim TipAppearance5 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadLnk))
        Me.tabLnk = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grpCarac = New System.Windows.Forms.GroupBox
        Me.picCarac = New System.Windows.Forms.PictureBox
        Me.sprCarac = New FarPoint.Win.Spread.FpSpread
        Me.sprCarac_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.grpColiFosf = New System.Windows.Forms.GroupBox
        Me.sprColiFosf = New FarPoint.Win.Spread.FpSpread
        Me.sprColiFosf_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.grpDboOd = New System.Windows.Forms.GroupBox
        Me.sprDboOd = New FarPoint.Win.Spread.FpSpread
        Me.sprDboOd_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.grpAlgas = New System.Windows.Forms.GroupBox
        Me.sprAlgas = New FarPoint.Win.Spread.FpSpread
        Me.sprAlgas_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.grpNitro = New System.Windows.Forms.GroupBox
        Me.sprNitro = New FarPoint.Win.Spread.FpSpread
        Me.sprNitro_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.botCanc = New System.Windows.Forms.Button
        Me.botOk = New System.Windows.Forms.Button
        Me.tabLnk.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpCarac.SuspendLayout()
        CType(Me.picCarac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCarac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprCarac_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.grpColiFosf.SuspendLayout()
        CType(Me.sprColiFosf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprColiFosf_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.grpDboOd.SuspendLayout()
        CType(Me.sprDboOd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprDboOd_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.grpAlgas.SuspendLayout()
        CType(Me.sprAlgas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprAlgas_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.grpNitro.SuspendLayout()
        CType(Me.sprNitro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprNitro_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabLnk
        '
        Me.tabLnk.Controls.Add(Me.TabPage1)
        Me.tabLnk.Controls.Add(Me.TabPage2)
        Me.tabLnk.Controls.Add(Me.TabPage3)
        Me.tabLnk.Controls.Add(Me.TabPage4)
        Me.tabLnk.Controls.Add(Me.TabPage5)
        Me.tabLnk.Location = New System.Drawing.Point(8, 8)
        Me.tabLnk.Name = "tabLnk"
        Me.tabLnk.SelectedIndex = 0
        Me.tabLnk.Size = New System.Drawing.Size(724, 397)
        Me.tabLnk.TabIndex = 0
        Me.tabLnk.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpCarac)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(716, 371)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpCarac
        '
        Me.grpCarac.Controls.Add(Me.picCarac)
        Me.grpCarac.Controls.Add(Me.sprCarac)
        Me.grpCarac.Location = New System.Drawing.Point(8, 8)
        Me.grpCarac.Name = "grpCarac"
        Me.grpCarac.Size = New System.Drawing.Size(300, 312)
        Me.grpCarac.TabIndex = 0
        Me.grpCarac.TabStop = False
        Me.grpCarac.Text = "grpCarac"
        '
        'picCarac
        '
        Me.picCarac.Image = My.Resources.Imagens.Lnk_Carac
        Me.picCarac.Location = New System.Drawing.Point(8, 228)
        Me.picCarac.Name = "picCarac"
        Me.picCarac.Size = New System.Drawing.Size(280, 76)
        Me.picCarac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCarac.TabIndex = 8
        Me.picCarac.TabStop = False
        '
        'sprCarac
        '
        Me.sprCarac.About = "2.5.2009.2005"
        Me.sprCarac.AccessibleDescription = ""
        Me.sprCarac.EditModeReplace = True
        Me.sprCarac.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprCarac.Location = New System.Drawing.Point(8, 20)
        Me.sprCarac.Name = "sprCarac"
        Me.sprCarac.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprCarac_Sheet1})
        Me.sprCarac.Size = New System.Drawing.Size(284, 204)
        Me.sprCarac.TabIndex = 0
        TipAppearance1.BackColor = System.Drawing.SystemColors.Info
        TipAppearance1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprCarac.TextTipAppearance = TipAppearance1
        Me.sprCarac.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprCarac_Sheet1
        '
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpColiFosf)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(716, 371)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpColiFosf
        '
        Me.grpColiFosf.Controls.Add(Me.sprColiFosf)
        Me.grpColiFosf.Location = New System.Drawing.Point(8, 8)
        Me.grpColiFosf.Name = "grpColiFosf"
        Me.grpColiFosf.Size = New System.Drawing.Size(341, 340)
        Me.grpColiFosf.TabIndex = 0
        Me.grpColiFosf.TabStop = False
        Me.grpColiFosf.Text = "grpColiFosf"
        '
        'sprColiFosf
        '
        Me.sprColiFosf.About = "2.5.2009.2005"
        Me.sprColiFosf.AccessibleDescription = ""
        Me.sprColiFosf.EditModeReplace = True
        Me.sprColiFosf.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprColiFosf.Location = New System.Drawing.Point(8, 20)
        Me.sprColiFosf.Name = "sprColiFosf"
        Me.sprColiFosf.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprColiFosf_Sheet1})
        Me.sprColiFosf.Size = New System.Drawing.Size(324, 311)
        Me.sprColiFosf.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprColiFosf.TextTipAppearance = TipAppearance2
        Me.sprColiFosf.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprColiFosf_Sheet1
        '
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpDboOd)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(716, 371)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpDboOd
        '
        Me.grpDboOd.Controls.Add(Me.sprDboOd)
        Me.grpDboOd.Location = New System.Drawing.Point(8, 8)
        Me.grpDboOd.Name = "grpDboOd"
        Me.grpDboOd.Size = New System.Drawing.Size(700, 340)
        Me.grpDboOd.TabIndex = 0
        Me.grpDboOd.TabStop = False
        Me.grpDboOd.Text = "grpDboOd"
        '
        'sprDboOd
        '
        Me.sprDboOd.About = "2.5.2009.2005"
        Me.sprDboOd.AccessibleDescription = ""
        Me.sprDboOd.EditModeReplace = True
        Me.sprDboOd.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprDboOd.Location = New System.Drawing.Point(8, 20)
        Me.sprDboOd.Name = "sprDboOd"
        Me.sprDboOd.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprDboOd_Sheet1})
        Me.sprDboOd.Size = New System.Drawing.Size(684, 311)
        Me.sprDboOd.TabIndex = 0
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprDboOd.TextTipAppearance = TipAppearance3
        Me.sprDboOd.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprDboOd_Sheet1
        '
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpAlgas)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(716, 371)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grpAlgas
        '
        Me.grpAlgas.Controls.Add(Me.sprAlgas)
        Me.grpAlgas.Location = New System.Drawing.Point(8, 8)
        Me.grpAlgas.Name = "grpAlgas"
        Me.grpAlgas.Size = New System.Drawing.Size(700, 356)
        Me.grpAlgas.TabIndex = 0
        Me.grpAlgas.TabStop = False
        Me.grpAlgas.Text = "grpAlgas"
        '
        'sprAlgas
        '
        Me.sprAlgas.About = "2.5.2009.2005"
        Me.sprAlgas.AccessibleDescription = ""
        Me.sprAlgas.EditModeReplace = True
        Me.sprAlgas.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprAlgas.Location = New System.Drawing.Point(8, 20)
        Me.sprAlgas.Name = "sprAlgas"
        Me.sprAlgas.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprAlgas_Sheet1})
        Me.sprAlgas.Size = New System.Drawing.Size(684, 328)
        Me.sprAlgas.TabIndex = 0
        TipAppearance4.BackColor = System.Drawing.SystemColors.Info
        TipAppearance4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance4.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprAlgas.TextTipAppearance = TipAppearance4
        Me.sprAlgas.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprAlgas_Sheet1
        '
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grpNitro)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(716, 371)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'grpNitro
        '
        Me.grpNitro.Controls.Add(Me.sprNitro)
        Me.grpNitro.Location = New System.Drawing.Point(8, 8)
        Me.grpNitro.Name = "grpNitro"
        Me.grpNitro.Size = New System.Drawing.Size(700, 356)
        Me.grpNitro.TabIndex = 0
        Me.grpNitro.TabStop = False
        Me.grpNitro.Text = "grpNitro"
        '
        'sprNitro
        '
        Me.sprNitro.About = "2.5.2009.2005"
        Me.sprNitro.AccessibleDescription = ""
        Me.sprNitro.EditModeReplace = True
        Me.sprNitro.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprNitro.Location = New System.Drawing.Point(8, 20)
        Me.sprNitro.Name = "sprNitro"
        Me.sprNitro.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprNitro_Sheet1})
        Me.sprNitro.Size = New System.Drawing.Size(684, 328)
        Me.sprNitro.TabIndex = 0
        TipAppearance5.BackColor = System.Drawing.SystemColors.Info
        TipAppearance5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprNitro.TextTipAppearance = TipAppearance5
        Me.sprNitro.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'sprNitro_Sheet1
        '
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(652, 411)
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
        Me.botOk.Location = New System.Drawing.Point(564, 411)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'frmDadLnk
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(737, 440)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.Controls.Add(Me.tabLnk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadLnk"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tabLnk.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpCarac.ResumeLayout(False)
        Me.grpCarac.PerformLayout()
        CType(Me.picCarac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCarac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCarac_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.grpColiFosf.ResumeLayout(False)
        CType(Me.sprColiFosf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprColiFosf_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.grpDboOd.ResumeLayout(False)
        CType(Me.sprDboOd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprDboOd_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.grpAlgas.ResumeLayout(False)
        CType(Me.sprAlgas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprAlgas_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.grpNitro.ResumeLayout(False)
        CType(Me.sprNitro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprNitro_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabLnk As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents grpCarac As System.Windows.Forms.GroupBox
    Friend WithEvents sprCarac_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents picCarac As System.Windows.Forms.PictureBox
    Friend WithEvents grpColiFosf As System.Windows.Forms.GroupBox
    Friend WithEvents sprColiFosf_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpDboOd As System.Windows.Forms.GroupBox
    Friend WithEvents sprDboOd_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpAlgas As System.Windows.Forms.GroupBox
    Friend WithEvents sprAlgas_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpNitro As System.Windows.Forms.GroupBox
    Friend WithEvents sprNitro_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Public WithEvents sprCarac As FarPoint.Win.Spread.FpSpread
    Public WithEvents sprColiFosf As FarPoint.Win.Spread.FpSpread
    Public WithEvents sprDboOd As FarPoint.Win.Spread.FpSpread
    Public WithEvents sprAlgas As FarPoint.Win.Spread.FpSpread
    Public WithEvents sprNitro As FarPoint.Win.Spread.FpSpread
End Class
