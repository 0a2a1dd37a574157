Imports OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLocalizar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocalizar))
        Me.botLoca = New System.Windows.Forms.Button()
        Me.lblAguarde = New System.Windows.Forms.Label()
        Me.lblElem = New System.Windows.Forms.Label()
        Me.lblAtrib = New System.Windows.Forms.Label()
        Me.lblLay = New System.Windows.Forms.Label()
        Me.proAguarde = New System.Windows.Forms.ProgressBar()
        Me.cboAtrib = New System.Windows.Forms.ComboBox()
        Me.cboLay = New System.Windows.Forms.ComboBox()
        Me.cboElem = New System.Windows.Forms.ComboBox()
        Me.lstvInfo = New System.Windows.Forms.ListView()
        Me.clh1 = New System.Windows.Forms.ColumnHeader()
        Me.clh2 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'botLoca
        '
        Me.botLoca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botLoca.Location = New System.Drawing.Point(264, 304)
        Me.botLoca.Name = "botLoca"
        Me.botLoca.Size = New System.Drawing.Size(80, 24)
        Me.botLoca.TabIndex = 4
        Me.botLoca.Text = "botLoca"
        '
        'lblAguarde
        '
        Me.lblAguarde.AutoSize = True
        Me.lblAguarde.Location = New System.Drawing.Point(8, 280)
        Me.lblAguarde.Name = "lblAguarde"
        Me.lblAguarde.Size = New System.Drawing.Size(57, 13)
        Me.lblAguarde.TabIndex = 8
        Me.lblAguarde.Text = "lblAguarde"
        Me.lblAguarde.Visible = False
        '
        'lblElem
        '
        Me.lblElem.AutoSize = True
        Me.lblElem.Location = New System.Drawing.Point(8, 56)
        Me.lblElem.Name = "lblElem"
        Me.lblElem.Size = New System.Drawing.Size(40, 13)
        Me.lblElem.TabIndex = 7
        Me.lblElem.Text = "lblElem"
        '
        'lblAtrib
        '
        Me.lblAtrib.AutoSize = True
        Me.lblAtrib.Location = New System.Drawing.Point(8, 32)
        Me.lblAtrib.Name = "lblAtrib"
        Me.lblAtrib.Size = New System.Drawing.Size(38, 13)
        Me.lblAtrib.TabIndex = 6
        Me.lblAtrib.Text = "lblAtrib"
        '
        'lblLay
        '
        Me.lblLay.AutoSize = True
        Me.lblLay.Location = New System.Drawing.Point(8, 8)
        Me.lblLay.Name = "lblLay"
        Me.lblLay.Size = New System.Drawing.Size(34, 13)
        Me.lblLay.TabIndex = 5
        Me.lblLay.Text = "lblLay"
        '
        'proAguarde
        '
        Me.proAguarde.Location = New System.Drawing.Point(76, 280)
        Me.proAguarde.Name = "proAguarde"
        Me.proAguarde.Size = New System.Drawing.Size(268, 16)
        Me.proAguarde.TabIndex = 9
        Me.proAguarde.Visible = False
        '
        'cboAtrib
        '
        Me.cboAtrib.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAtrib.Location = New System.Drawing.Point(184, 28)
        Me.cboAtrib.Name = "cboAtrib"
        Me.cboAtrib.Size = New System.Drawing.Size(160, 21)
        Me.cboAtrib.TabIndex = 1
        '
        'cboLay
        '
        Me.cboLay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLay.Location = New System.Drawing.Point(184, 4)
        Me.cboLay.Name = "cboLay"
        Me.cboLay.Size = New System.Drawing.Size(160, 21)
        Me.cboLay.TabIndex = 0
        '
        'cboElem
        '
        Me.cboElem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboElem.DropDownWidth = 160
        Me.cboElem.Location = New System.Drawing.Point(184, 52)
        Me.cboElem.Name = "cboElem"
        Me.cboElem.Size = New System.Drawing.Size(160, 21)
        Me.cboElem.TabIndex = 2
        '
        'lstvInfo
        '
        Me.lstvInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clh1, Me.clh2})
        Me.lstvInfo.GridLines = True
        Me.lstvInfo.LabelWrap = False
        Me.lstvInfo.Location = New System.Drawing.Point(8, 80)
        Me.lstvInfo.Name = "lstvInfo"
        Me.lstvInfo.Size = New System.Drawing.Size(336, 192)
        Me.lstvInfo.TabIndex = 3
        Me.lstvInfo.UseCompatibleStateImageBehavior = False
        Me.lstvInfo.View = System.Windows.Forms.View.Details
        '
        'clh1
        '
        Me.clh1.Text = ""
        Me.clh1.Width = 134
        '
        'clh2
        '
        Me.clh2.Text = ""
        Me.clh2.Width = 198
        '
        'frmLocalizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 332)
        Me.Controls.Add(Me.lstvInfo)
        Me.Controls.Add(Me.botLoca)
        Me.Controls.Add(Me.lblAguarde)
        Me.Controls.Add(Me.lblElem)
        Me.Controls.Add(Me.lblAtrib)
        Me.Controls.Add(Me.lblLay)
        Me.Controls.Add(Me.proAguarde)
        Me.Controls.Add(Me.cboAtrib)
        Me.Controls.Add(Me.cboLay)
        Me.Controls.Add(Me.cboElem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLocalizar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents botLoca As System.Windows.Forms.Button
    Friend WithEvents lblAguarde As System.Windows.Forms.Label
    Friend WithEvents lblElem As System.Windows.Forms.Label
    Friend WithEvents lblAtrib As System.Windows.Forms.Label
    Friend WithEvents lblLay As System.Windows.Forms.Label
    Friend WithEvents proAguarde As System.Windows.Forms.ProgressBar
    Friend WithEvents cboAtrib As System.Windows.Forms.ComboBox
    Friend WithEvents cboLay As System.Windows.Forms.ComboBox
    Friend WithEvents cboElem As System.Windows.Forms.ComboBox
    Friend WithEvents lstvInfo As System.Windows.Forms.ListView
    Friend WithEvents clh1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clh2 As System.Windows.Forms.ColumnHeader
End Class
