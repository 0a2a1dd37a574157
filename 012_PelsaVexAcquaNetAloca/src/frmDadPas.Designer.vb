<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadPas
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
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadPas))
        Dim TipAppearance3 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Me.botOk = New System.Windows.Forms.Button()
        Me.botCanc = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpVazNat = New System.Windows.Forms.GroupBox()
        Me.sprVazNat = New FarPoint.Win.Spread.FpSpread()
        Me.sprVazNat_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpLanc = New System.Windows.Forms.GroupBox()
        Me.sprLanc = New FarPoint.Win.Spread.FpSpread()
        Me.sprLanc_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.grpNome = New System.Windows.Forms.GroupBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.tabPas = New System.Windows.Forms.TabControl()
        Me.TabPage2.SuspendLayout()
        Me.grpVazNat.SuspendLayout()
        CType(Me.sprVazNat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprVazNat_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.grpLanc.SuspendLayout()
        CType(Me.sprLanc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprLanc_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNome.SuspendLayout()
        Me.tabPas.SuspendLayout()
        Me.SuspendLayout()
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(460, 380)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 1
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(548, 380)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 2
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpVazNat)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(612, 338)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpVazNat
        '
        Me.grpVazNat.Controls.Add(Me.sprVazNat)
        Me.grpVazNat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpVazNat.Location = New System.Drawing.Point(8, 8)
        Me.grpVazNat.Name = "grpVazNat"
        Me.grpVazNat.Size = New System.Drawing.Size(596, 268)
        Me.grpVazNat.TabIndex = 0
        Me.grpVazNat.TabStop = False
        Me.grpVazNat.Text = "grpVazNat"
        '
        'sprVazNat
        '
        Me.sprVazNat.About = "2.5.2009.2005"
        Me.sprVazNat.AccessibleDescription = "sprVazNat"
        Me.sprVazNat.EditModeReplace = True
        Me.sprVazNat.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprVazNat.Location = New System.Drawing.Point(8, 20)
        Me.sprVazNat.Name = "sprVazNat"
        Me.sprVazNat.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprVazNat.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprVazNat_Sheet1})
        Me.sprVazNat.Size = New System.Drawing.Size(580, 240)
        Me.sprVazNat.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprVazNat.TextTipAppearance = TipAppearance2
        Me.sprVazNat.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprVazNat_Sheet1
        '
        Me.sprVazNat_Sheet1.Models = CType(resources.GetObject("sprVazNat_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpLanc)
        Me.TabPage1.Controls.Add(Me.grpNome)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(612, 338)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpLanc
        '
        Me.grpLanc.Controls.Add(Me.sprLanc)
        Me.grpLanc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpLanc.Location = New System.Drawing.Point(8, 64)
        Me.grpLanc.Name = "grpLanc"
        Me.grpLanc.Size = New System.Drawing.Size(596, 268)
        Me.grpLanc.TabIndex = 1
        Me.grpLanc.TabStop = False
        Me.grpLanc.Text = "grpLanc"
        '
        'sprLanc
        '
        Me.sprLanc.About = "2.5.2009.2005"
        Me.sprLanc.AccessibleDescription = "sprDem"
        Me.sprLanc.EditModeReplace = True
        Me.sprLanc.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.sprLanc.Location = New System.Drawing.Point(8, 20)
        Me.sprLanc.Name = "sprLanc"
        Me.sprLanc.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.sprLanc.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprLanc_Sheet1})
        Me.sprLanc.Size = New System.Drawing.Size(580, 240)
        Me.sprLanc.TabIndex = 0
        TipAppearance3.BackColor = System.Drawing.SystemColors.Info
        TipAppearance3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText
        Me.sprLanc.TextTipAppearance = TipAppearance3
        Me.sprLanc.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'sprLanc_Sheet1
        '
        Me.sprLanc_Sheet1.Models = CType(resources.GetObject("sprLanc_Sheet1.Models"), FarPoint.Win.Spread.SheetView.DocumentModels)
        '
        'grpNome
        '
        Me.grpNome.Controls.Add(Me.txtNome)
        Me.grpNome.Controls.Add(Me.lblNome)
        Me.grpNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpNome.Location = New System.Drawing.Point(8, 8)
        Me.grpNome.Name = "grpNome"
        Me.grpNome.Size = New System.Drawing.Size(228, 48)
        Me.grpNome.TabIndex = 0
        Me.grpNome.TabStop = False
        Me.grpNome.Text = "grpNome"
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
        Me.lblNome.TabIndex = 1
        Me.lblNome.Text = "lblNome"
        '
        'tabPas
        '
        Me.tabPas.Controls.Add(Me.TabPage1)
        Me.tabPas.Controls.Add(Me.TabPage2)
        Me.tabPas.Location = New System.Drawing.Point(8, 8)
        Me.tabPas.Name = "tabPas"
        Me.tabPas.SelectedIndex = 0
        Me.tabPas.Size = New System.Drawing.Size(620, 364)
        Me.tabPas.TabIndex = 0
        Me.tabPas.TabStop = False
        '
        'frmDadPas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 410)
        Me.Controls.Add(Me.tabPas)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDadPas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TabPage2.ResumeLayout(False)
        Me.grpVazNat.ResumeLayout(False)
        CType(Me.sprVazNat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprVazNat_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.grpLanc.ResumeLayout(False)
        CType(Me.sprLanc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprLanc_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNome.ResumeLayout(False)
        Me.grpNome.PerformLayout()
        Me.tabPas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpVazNat As System.Windows.Forms.GroupBox
    Friend WithEvents sprVazNat As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprVazNat_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grpLanc As System.Windows.Forms.GroupBox
    Friend WithEvents sprLanc As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprLanc_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents grpNome As System.Windows.Forms.GroupBox
    Public WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents tabPas As System.Windows.Forms.TabControl
End Class
