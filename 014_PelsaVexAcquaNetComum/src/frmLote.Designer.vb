<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLote))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lstCenarios = New System.Windows.Forms.ListBox()
        Me.btnCarrega = New System.Windows.Forms.Button()
        Me.btnRoda = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnResulResVolFim = New System.Windows.Forms.Button()
        Me.btnAlteraRes = New System.Windows.Forms.Button()
        Me.chkResPrior = New System.Windows.Forms.CheckBox()
        Me.chkVini = New System.Windows.Forms.CheckBox()
        Me.chkVmin = New System.Windows.Forms.CheckBox()
        Me.chkVmax = New System.Windows.Forms.CheckBox()
        Me.txtResPrior = New System.Windows.Forms.TextBox()
        Me.txtVini = New System.Windows.Forms.TextBox()
        Me.txtVmin = New System.Windows.Forms.TextBox()
        Me.txtVmax = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lstRes = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.BtnResulDem = New System.Windows.Forms.Button()
        Me.btnResulDemDef = New System.Windows.Forms.Button()
        Me.chkDem = New System.Windows.Forms.CheckBox()
        Me.txtDem = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkDemPrior = New System.Windows.Forms.CheckBox()
        Me.txtDemPrior = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.btnAlteraDem = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstDem = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.btnResulNos = New System.Windows.Forms.Button()
        Me.btnAlteraNos = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lstNos = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkPerdas = New System.Windows.Forms.CheckBox()
        Me.chkCusto = New System.Windows.Forms.CheckBox()
        Me.chkCmax = New System.Windows.Forms.CheckBox()
        Me.chkCmin = New System.Windows.Forms.CheckBox()
        Me.txtPerdas = New System.Windows.Forms.TextBox()
        Me.txtCusto = New System.Windows.Forms.TextBox()
        Me.txtCmax = New System.Windows.Forms.TextBox()
        Me.txtCmin = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnResulLnk = New System.Windows.Forms.Button()
        Me.btnAlteraLnk = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lstLnk = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnResulTotal = New System.Windows.Forms.Button()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstCenarios)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(570, 139)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cenários"
        '
        'lstCenarios
        '
        Me.lstCenarios.FormattingEnabled = True
        Me.lstCenarios.Location = New System.Drawing.Point(6, 19)
        Me.lstCenarios.Name = "lstCenarios"
        Me.lstCenarios.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstCenarios.Size = New System.Drawing.Size(558, 108)
        Me.lstCenarios.TabIndex = 0
        '
        'btnCarrega
        '
        Me.btnCarrega.Location = New System.Drawing.Point(588, 24)
        Me.btnCarrega.Name = "btnCarrega"
        Me.btnCarrega.Size = New System.Drawing.Size(75, 46)
        Me.btnCarrega.TabIndex = 1
        Me.btnCarrega.Text = "Carregar Cenários"
        Me.btnCarrega.UseVisualStyleBackColor = True
        '
        'btnRoda
        '
        Me.btnRoda.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnRoda.Location = New System.Drawing.Point(588, 76)
        Me.btnRoda.Name = "btnRoda"
        Me.btnRoda.Size = New System.Drawing.Size(75, 46)
        Me.btnRoda.TabIndex = 3
        Me.btnRoda.Text = "Rodar Cenários"
        Me.btnRoda.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 157)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(651, 183)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.btnAlteraRes)
        Me.TabPage1.Controls.Add(Me.chkResPrior)
        Me.TabPage1.Controls.Add(Me.chkVini)
        Me.TabPage1.Controls.Add(Me.chkVmin)
        Me.TabPage1.Controls.Add(Me.chkVmax)
        Me.TabPage1.Controls.Add(Me.txtResPrior)
        Me.TabPage1.Controls.Add(Me.txtVini)
        Me.TabPage1.Controls.Add(Me.txtVmin)
        Me.TabPage1.Controls.Add(Me.txtVmax)
        Me.TabPage1.Controls.Add(Me.label5)
        Me.TabPage1.Controls.Add(Me.label6)
        Me.TabPage1.Controls.Add(Me.label7)
        Me.TabPage1.Controls.Add(Me.label8)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(643, 157)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reservatórios"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnResulResVolFim)
        Me.GroupBox6.Location = New System.Drawing.Point(543, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(94, 145)
        Me.GroupBox6.TabIndex = 43
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Resultados"
        '
        'btnResulResVolFim
        '
        Me.btnResulResVolFim.Location = New System.Drawing.Point(6, 19)
        Me.btnResulResVolFim.Name = "btnResulResVolFim"
        Me.btnResulResVolFim.Size = New System.Drawing.Size(75, 23)
        Me.btnResulResVolFim.TabIndex = 41
        Me.btnResulResVolFim.Text = "Volume Final"
        Me.btnResulResVolFim.UseVisualStyleBackColor = True
        '
        'btnAlteraRes
        '
        Me.btnAlteraRes.Location = New System.Drawing.Point(462, 123)
        Me.btnAlteraRes.Name = "btnAlteraRes"
        Me.btnAlteraRes.Size = New System.Drawing.Size(75, 23)
        Me.btnAlteraRes.TabIndex = 40
        Me.btnAlteraRes.Text = "Alterar"
        Me.btnAlteraRes.UseVisualStyleBackColor = True
        '
        'chkResPrior
        '
        Me.chkResPrior.AutoSize = True
        Me.chkResPrior.Location = New System.Drawing.Point(522, 87)
        Me.chkResPrior.Name = "chkResPrior"
        Me.chkResPrior.Size = New System.Drawing.Size(15, 14)
        Me.chkResPrior.TabIndex = 39
        Me.chkResPrior.UseVisualStyleBackColor = True
        '
        'chkVini
        '
        Me.chkVini.AutoSize = True
        Me.chkVini.Location = New System.Drawing.Point(522, 61)
        Me.chkVini.Name = "chkVini"
        Me.chkVini.Size = New System.Drawing.Size(15, 14)
        Me.chkVini.TabIndex = 38
        Me.chkVini.UseVisualStyleBackColor = True
        '
        'chkVmin
        '
        Me.chkVmin.AutoSize = True
        Me.chkVmin.Location = New System.Drawing.Point(522, 35)
        Me.chkVmin.Name = "chkVmin"
        Me.chkVmin.Size = New System.Drawing.Size(15, 14)
        Me.chkVmin.TabIndex = 37
        Me.chkVmin.UseVisualStyleBackColor = True
        '
        'chkVmax
        '
        Me.chkVmax.AutoSize = True
        Me.chkVmax.Location = New System.Drawing.Point(522, 9)
        Me.chkVmax.Name = "chkVmax"
        Me.chkVmax.Size = New System.Drawing.Size(15, 14)
        Me.chkVmax.TabIndex = 36
        Me.chkVmax.UseVisualStyleBackColor = True
        '
        'txtResPrior
        '
        Me.txtResPrior.Location = New System.Drawing.Point(416, 84)
        Me.txtResPrior.Name = "txtResPrior"
        Me.txtResPrior.Size = New System.Drawing.Size(100, 20)
        Me.txtResPrior.TabIndex = 35
        '
        'txtVini
        '
        Me.txtVini.Location = New System.Drawing.Point(416, 58)
        Me.txtVini.Name = "txtVini"
        Me.txtVini.Size = New System.Drawing.Size(100, 20)
        Me.txtVini.TabIndex = 34
        '
        'txtVmin
        '
        Me.txtVmin.Location = New System.Drawing.Point(416, 32)
        Me.txtVmin.Name = "txtVmin"
        Me.txtVmin.Size = New System.Drawing.Size(100, 20)
        Me.txtVmin.TabIndex = 33
        '
        'txtVmax
        '
        Me.txtVmax.Location = New System.Drawing.Point(416, 6)
        Me.txtVmax.Name = "txtVmax"
        Me.txtVmax.Size = New System.Drawing.Size(100, 20)
        Me.txtVmax.TabIndex = 32
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(278, 87)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(132, 13)
        Me.label5.TabIndex = 31
        Me.label5.Text = "Prioridade do volume meta"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(310, 61)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(100, 13)
        Me.label6.TabIndex = 30
        Me.label6.Text = "Volume inicial (Mm³)"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(302, 35)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(108, 13)
        Me.label7.TabIndex = 29
        Me.label7.Text = "Volume mínimo (Mm³)"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(301, 9)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(109, 13)
        Me.label8.TabIndex = 28
        Me.label8.Text = "Volume máximo (Mm³)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstRes)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 145)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Escolha o Reservatório"
        '
        'lstRes
        '
        Me.lstRes.FormattingEnabled = True
        Me.lstRes.Location = New System.Drawing.Point(6, 19)
        Me.lstRes.Name = "lstRes"
        Me.lstRes.Size = New System.Drawing.Size(248, 121)
        Me.lstRes.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.chkDem)
        Me.TabPage2.Controls.Add(Me.txtDem)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.chkDemPrior)
        Me.TabPage2.Controls.Add(Me.txtDemPrior)
        Me.TabPage2.Controls.Add(Me.label9)
        Me.TabPage2.Controls.Add(Me.btnAlteraDem)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(643, 157)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Demandas"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.BtnResulDem)
        Me.GroupBox7.Controls.Add(Me.btnResulDemDef)
        Me.GroupBox7.Location = New System.Drawing.Point(543, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(94, 145)
        Me.GroupBox7.TabIndex = 50
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Resultados"
        '
        'BtnResulDem
        '
        Me.BtnResulDem.Location = New System.Drawing.Point(6, 19)
        Me.BtnResulDem.Name = "BtnResulDem"
        Me.BtnResulDem.Size = New System.Drawing.Size(75, 36)
        Me.BtnResulDem.TabIndex = 41
        Me.BtnResulDem.Text = "Demanda necessária"
        Me.BtnResulDem.UseVisualStyleBackColor = True
        '
        'btnResulDemDef
        '
        Me.btnResulDemDef.Location = New System.Drawing.Point(6, 61)
        Me.btnResulDemDef.Name = "btnResulDemDef"
        Me.btnResulDemDef.Size = New System.Drawing.Size(75, 23)
        Me.btnResulDemDef.TabIndex = 43
        Me.btnResulDemDef.Text = "Deficits"
        Me.btnResulDemDef.UseVisualStyleBackColor = True
        '
        'chkDem
        '
        Me.chkDem.AutoSize = True
        Me.chkDem.Location = New System.Drawing.Point(522, 9)
        Me.chkDem.Name = "chkDem"
        Me.chkDem.Size = New System.Drawing.Size(15, 14)
        Me.chkDem.TabIndex = 49
        Me.chkDem.UseVisualStyleBackColor = True
        '
        'txtDem
        '
        Me.txtDem.Location = New System.Drawing.Point(416, 6)
        Me.txtDem.Name = "txtDem"
        Me.txtDem.Size = New System.Drawing.Size(100, 20)
        Me.txtDem.TabIndex = 48
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(327, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "Demanda (m³/s)"
        '
        'chkDemPrior
        '
        Me.chkDemPrior.AutoSize = True
        Me.chkDemPrior.Location = New System.Drawing.Point(522, 35)
        Me.chkDemPrior.Name = "chkDemPrior"
        Me.chkDemPrior.Size = New System.Drawing.Size(15, 14)
        Me.chkDemPrior.TabIndex = 46
        Me.chkDemPrior.UseVisualStyleBackColor = True
        '
        'txtDemPrior
        '
        Me.txtDemPrior.Location = New System.Drawing.Point(416, 32)
        Me.txtDemPrior.Name = "txtDemPrior"
        Me.txtDemPrior.Size = New System.Drawing.Size(100, 20)
        Me.txtDemPrior.TabIndex = 45
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(356, 36)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(54, 13)
        Me.label9.TabIndex = 44
        Me.label9.Text = "Prioridade"
        '
        'btnAlteraDem
        '
        Me.btnAlteraDem.Location = New System.Drawing.Point(462, 123)
        Me.btnAlteraDem.Name = "btnAlteraDem"
        Me.btnAlteraDem.Size = New System.Drawing.Size(75, 23)
        Me.btnAlteraDem.TabIndex = 42
        Me.btnAlteraDem.Text = "Alterar"
        Me.btnAlteraDem.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstDem)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(260, 145)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Escolha a Demanda"
        '
        'lstDem
        '
        Me.lstDem.FormattingEnabled = True
        Me.lstDem.Location = New System.Drawing.Point(6, 19)
        Me.lstDem.Name = "lstDem"
        Me.lstDem.Size = New System.Drawing.Size(248, 121)
        Me.lstDem.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnResulNos)
        Me.TabPage3.Controls.Add(Me.btnAlteraNos)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(643, 157)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Nós de passagem"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnResulNos
        '
        Me.btnResulNos.Enabled = False
        Me.btnResulNos.Location = New System.Drawing.Point(562, 99)
        Me.btnResulNos.Name = "btnResulNos"
        Me.btnResulNos.Size = New System.Drawing.Size(75, 23)
        Me.btnResulNos.TabIndex = 43
        Me.btnResulNos.Text = "Resultados"
        Me.btnResulNos.UseVisualStyleBackColor = True
        '
        'btnAlteraNos
        '
        Me.btnAlteraNos.Enabled = False
        Me.btnAlteraNos.Location = New System.Drawing.Point(562, 128)
        Me.btnAlteraNos.Name = "btnAlteraNos"
        Me.btnAlteraNos.Size = New System.Drawing.Size(75, 23)
        Me.btnAlteraNos.TabIndex = 42
        Me.btnAlteraNos.Text = "Alterar"
        Me.btnAlteraNos.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lstNos)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(260, 145)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Escolha o Nó de passagem"
        '
        'lstNos
        '
        Me.lstNos.FormattingEnabled = True
        Me.lstNos.Location = New System.Drawing.Point(6, 19)
        Me.lstNos.Name = "lstNos"
        Me.lstNos.Size = New System.Drawing.Size(248, 121)
        Me.lstNos.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkPerdas)
        Me.TabPage4.Controls.Add(Me.chkCusto)
        Me.TabPage4.Controls.Add(Me.chkCmax)
        Me.TabPage4.Controls.Add(Me.chkCmin)
        Me.TabPage4.Controls.Add(Me.txtPerdas)
        Me.TabPage4.Controls.Add(Me.txtCusto)
        Me.TabPage4.Controls.Add(Me.txtCmax)
        Me.TabPage4.Controls.Add(Me.txtCmin)
        Me.TabPage4.Controls.Add(Me.label4)
        Me.TabPage4.Controls.Add(Me.label3)
        Me.TabPage4.Controls.Add(Me.label2)
        Me.TabPage4.Controls.Add(Me.label1)
        Me.TabPage4.Controls.Add(Me.btnResulLnk)
        Me.TabPage4.Controls.Add(Me.btnAlteraLnk)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(643, 157)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Links"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'chkPerdas
        '
        Me.chkPerdas.AutoSize = True
        Me.chkPerdas.Location = New System.Drawing.Point(522, 87)
        Me.chkPerdas.Name = "chkPerdas"
        Me.chkPerdas.Size = New System.Drawing.Size(15, 14)
        Me.chkPerdas.TabIndex = 55
        Me.chkPerdas.UseVisualStyleBackColor = True
        '
        'chkCusto
        '
        Me.chkCusto.AutoSize = True
        Me.chkCusto.Location = New System.Drawing.Point(522, 61)
        Me.chkCusto.Name = "chkCusto"
        Me.chkCusto.Size = New System.Drawing.Size(15, 14)
        Me.chkCusto.TabIndex = 54
        Me.chkCusto.UseVisualStyleBackColor = True
        '
        'chkCmax
        '
        Me.chkCmax.AutoSize = True
        Me.chkCmax.Location = New System.Drawing.Point(522, 35)
        Me.chkCmax.Name = "chkCmax"
        Me.chkCmax.Size = New System.Drawing.Size(15, 14)
        Me.chkCmax.TabIndex = 53
        Me.chkCmax.UseVisualStyleBackColor = True
        '
        'chkCmin
        '
        Me.chkCmin.AutoSize = True
        Me.chkCmin.Location = New System.Drawing.Point(522, 9)
        Me.chkCmin.Name = "chkCmin"
        Me.chkCmin.Size = New System.Drawing.Size(15, 14)
        Me.chkCmin.TabIndex = 52
        Me.chkCmin.UseVisualStyleBackColor = True
        '
        'txtPerdas
        '
        Me.txtPerdas.Location = New System.Drawing.Point(416, 84)
        Me.txtPerdas.Name = "txtPerdas"
        Me.txtPerdas.Size = New System.Drawing.Size(100, 20)
        Me.txtPerdas.TabIndex = 51
        '
        'txtCusto
        '
        Me.txtCusto.Location = New System.Drawing.Point(416, 58)
        Me.txtCusto.Name = "txtCusto"
        Me.txtCusto.Size = New System.Drawing.Size(100, 20)
        Me.txtCusto.TabIndex = 50
        '
        'txtCmax
        '
        Me.txtCmax.Location = New System.Drawing.Point(416, 32)
        Me.txtCmax.Name = "txtCmax"
        Me.txtCmax.Size = New System.Drawing.Size(100, 20)
        Me.txtCmax.TabIndex = 49
        '
        'txtCmin
        '
        Me.txtCmin.Location = New System.Drawing.Point(416, 6)
        Me.txtCmin.Name = "txtCmin"
        Me.txtCmin.Size = New System.Drawing.Size(100, 20)
        Me.txtCmin.TabIndex = 48
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(319, 87)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(91, 13)
        Me.label4.TabIndex = 47
        Me.label4.Text = "Coef. perdas (0-1)"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(339, 62)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(71, 13)
        Me.label3.TabIndex = 46
        Me.label3.Text = "Custo unitário"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(278, 36)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(132, 13)
        Me.label2.TabIndex = 45
        Me.label2.Text = "Capacidade máxima (m³/s)"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(279, 10)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(131, 13)
        Me.label1.TabIndex = 44
        Me.label1.Text = "Capacidade mínima (m³/s)"
        '
        'btnResulLnk
        '
        Me.btnResulLnk.Location = New System.Drawing.Point(562, 99)
        Me.btnResulLnk.Name = "btnResulLnk"
        Me.btnResulLnk.Size = New System.Drawing.Size(75, 23)
        Me.btnResulLnk.TabIndex = 43
        Me.btnResulLnk.Text = "Resultados"
        Me.btnResulLnk.UseVisualStyleBackColor = True
        '
        'btnAlteraLnk
        '
        Me.btnAlteraLnk.Location = New System.Drawing.Point(562, 128)
        Me.btnAlteraLnk.Name = "btnAlteraLnk"
        Me.btnAlteraLnk.Size = New System.Drawing.Size(75, 23)
        Me.btnAlteraLnk.TabIndex = 42
        Me.btnAlteraLnk.Text = "Alterar"
        Me.btnAlteraLnk.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lstLnk)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(260, 145)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Escolha o Link"
        '
        'lstLnk
        '
        Me.lstLnk.FormattingEnabled = True
        Me.lstLnk.Location = New System.Drawing.Point(6, 19)
        Me.lstLnk.Name = "lstLnk"
        Me.lstLnk.Size = New System.Drawing.Size(248, 121)
        Me.lstLnk.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "AcquaNet|*.mdb"
        Me.OpenFileDialog1.Multiselect = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "csv files|*.csv"
        Me.SaveFileDialog1.RestoreDirectory = True
        Me.SaveFileDialog1.Title = "Salvar Resultados"
        '
        'btnResulTotal
        '
        Me.btnResulTotal.Location = New System.Drawing.Point(588, 128)
        Me.btnResulTotal.Name = "btnResulTotal"
        Me.btnResulTotal.Size = New System.Drawing.Size(75, 23)
        Me.btnResulTotal.TabIndex = 42
        Me.btnResulTotal.Text = "Limpa"
        Me.btnResulTotal.UseVisualStyleBackColor = True
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.Filter = "Excel|*.xlsx"
        Me.SaveFileDialog2.RestoreDirectory = True
        Me.SaveFileDialog2.Title = "Salvar Resultados"
        '
        'frmLote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 352)
        Me.Controls.Add(Me.btnResulTotal)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnRoda)
        Me.Controls.Add(Me.btnCarrega)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLote"
        Me.Text = "AcquaNet em Lote"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCarrega As System.Windows.Forms.Button
    Friend WithEvents btnRoda As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lstCenarios As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstRes As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstDem As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lstNos As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLnk As System.Windows.Forms.ListBox
    Friend WithEvents btnAlteraRes As System.Windows.Forms.Button
    Private WithEvents chkResPrior As System.Windows.Forms.CheckBox
    Private WithEvents chkVini As System.Windows.Forms.CheckBox
    Private WithEvents chkVmin As System.Windows.Forms.CheckBox
    Private WithEvents chkVmax As System.Windows.Forms.CheckBox
    Private WithEvents txtResPrior As System.Windows.Forms.TextBox
    Private WithEvents txtVini As System.Windows.Forms.TextBox
    Private WithEvents txtVmin As System.Windows.Forms.TextBox
    Private WithEvents txtVmax As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents btnResulResVolFim As System.Windows.Forms.Button
    Friend WithEvents btnResulDemDef As System.Windows.Forms.Button
    Friend WithEvents btnAlteraDem As System.Windows.Forms.Button
    Friend WithEvents btnResulNos As System.Windows.Forms.Button
    Friend WithEvents btnAlteraNos As System.Windows.Forms.Button
    Friend WithEvents btnResulLnk As System.Windows.Forms.Button
    Friend WithEvents btnAlteraLnk As System.Windows.Forms.Button
    Private WithEvents chkDem As System.Windows.Forms.CheckBox
    Private WithEvents txtDem As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents chkDemPrior As System.Windows.Forms.CheckBox
    Private WithEvents txtDemPrior As System.Windows.Forms.TextBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents chkPerdas As System.Windows.Forms.CheckBox
    Private WithEvents chkCusto As System.Windows.Forms.CheckBox
    Private WithEvents chkCmax As System.Windows.Forms.CheckBox
    Private WithEvents chkCmin As System.Windows.Forms.CheckBox
    Private WithEvents txtPerdas As System.Windows.Forms.TextBox
    Private WithEvents txtCusto As System.Windows.Forms.TextBox
    Private WithEvents txtCmax As System.Windows.Forms.TextBox
    Private WithEvents txtCmin As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnResulTotal As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnResulDem As System.Windows.Forms.Button
End Class
