<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefAnaComp
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefAnaComp))
        Me.botCanc = New System.Windows.Forms.Button()
        Me.botOk = New System.Windows.Forms.Button()
        Me.lblExist = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.botInclui = New System.Windows.Forms.Button()
        Me.botExclui = New System.Windows.Forms.Button()
        Me.lstEsc = New System.Windows.Forms.ListBox()
        Me.drvlstExist = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox()
        Me.dirlstExist = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox()
        Me.flelstExist = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.SuspendLayout()
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(532, 376)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 7
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(444, 376)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 6
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'lblExist
        '
        Me.lblExist.AutoSize = True
        Me.lblExist.Location = New System.Drawing.Point(312, 4)
        Me.lblExist.Name = "lblExist"
        Me.lblExist.Size = New System.Drawing.Size(39, 13)
        Me.lblExist.TabIndex = 8
        Me.lblExist.Text = "lblExist"
        '
        'lblEsc
        '
        Me.lblEsc.AutoSize = True
        Me.lblEsc.Location = New System.Drawing.Point(4, 192)
        Me.lblEsc.Name = "lblEsc"
        Me.lblEsc.Size = New System.Drawing.Size(35, 13)
        Me.lblEsc.TabIndex = 9
        Me.lblEsc.Text = "lblEsc"
        '
        'botInclui
        '
        Me.botInclui.Location = New System.Drawing.Point(4, 376)
        Me.botInclui.Name = "botInclui"
        Me.botInclui.Size = New System.Drawing.Size(80, 24)
        Me.botInclui.TabIndex = 3
        Me.botInclui.Text = "botInclui"
        Me.botInclui.UseVisualStyleBackColor = False
        '
        'botExclui
        '
        Me.botExclui.Location = New System.Drawing.Point(92, 376)
        Me.botExclui.Name = "botExclui"
        Me.botExclui.Size = New System.Drawing.Size(80, 24)
        Me.botExclui.TabIndex = 4
        Me.botExclui.Text = "botExclui"
        Me.botExclui.UseVisualStyleBackColor = False
        '
        'lstEsc
        '
        Me.lstEsc.FormattingEnabled = True
        Me.lstEsc.Location = New System.Drawing.Point(4, 208)
        Me.lstEsc.Name = "lstEsc"
        Me.lstEsc.Size = New System.Drawing.Size(608, 160)
        Me.lstEsc.Sorted = True
        Me.lstEsc.TabIndex = 5
        '
        'drvlstExist
        '
        Me.drvlstExist.FormattingEnabled = True
        Me.drvlstExist.Location = New System.Drawing.Point(4, 20)
        Me.drvlstExist.Name = "drvlstExist"
        Me.drvlstExist.Size = New System.Drawing.Size(300, 21)
        Me.drvlstExist.TabIndex = 0
        '
        'dirlstExist
        '
        Me.dirlstExist.FormattingEnabled = True
        Me.dirlstExist.IntegralHeight = False
        Me.dirlstExist.Location = New System.Drawing.Point(4, 52)
        Me.dirlstExist.Name = "dirlstExist"
        Me.dirlstExist.Size = New System.Drawing.Size(300, 128)
        Me.dirlstExist.TabIndex = 1
        '
        'flelstExist
        '
        Me.flelstExist.FormattingEnabled = True
        Me.flelstExist.Location = New System.Drawing.Point(312, 20)
        Me.flelstExist.Name = "flelstExist"
        Me.flelstExist.Pattern = "*.*"
        Me.flelstExist.Size = New System.Drawing.Size(300, 160)
        Me.flelstExist.TabIndex = 2
        '
        'frmDefAnaComp
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(618, 405)
        Me.Controls.Add(Me.flelstExist)
        Me.Controls.Add(Me.dirlstExist)
        Me.Controls.Add(Me.drvlstExist)
        Me.Controls.Add(Me.lstEsc)
        Me.Controls.Add(Me.botExclui)
        Me.Controls.Add(Me.botInclui)
        Me.Controls.Add(Me.lblEsc)
        Me.Controls.Add(Me.lblExist)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefAnaComp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents botCanc As Button
    Friend WithEvents botOk As Button
    Friend WithEvents lblExist As Label
    Friend WithEvents lblEsc As Label
    Friend WithEvents botInclui As Button
    Friend WithEvents botExclui As Button
    Friend WithEvents lstEsc As ListBox
    Friend WithEvents drvlstExist As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Friend WithEvents dirlstExist As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Friend WithEvents flelstExist As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
End Class
