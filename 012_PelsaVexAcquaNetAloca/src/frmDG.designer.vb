<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDG))
        Me.botOk = New System.Windows.Forms.Button()
        Me.botCanc = New System.Windows.Forms.Button()
        Me.grpDadTemp = New System.Windows.Forms.GroupBox()
        Me.lblHorizUnid = New System.Windows.Forms.Label()
        Me.txtHorizonte = New System.Windows.Forms.TextBox()
        Me.lblHorizonte = New System.Windows.Forms.Label()
        Me.lblDurUnid = New System.Windows.Forms.Label()
        Me.txtDuracao = New System.Windows.Forms.TextBox()
        Me.lblDuracao = New System.Windows.Forms.Label()
        Me.dtmDataHoraIni = New System.Windows.Forms.DateTimePicker()
        Me.lblDataHoraIni = New System.Windows.Forms.Label()
        Me.cboIntervalo = New System.Windows.Forms.ComboBox()
        Me.lblIntervalo = New System.Windows.Forms.Label()
        Me.grpTipoSimul = New System.Windows.Forms.GroupBox()
        Me.rbotPT = New System.Windows.Forms.RadioButton()
        Me.rbotSC = New System.Windows.Forms.RadioButton()
        Me.grpOptCalc = New System.Windows.Forms.GroupBox()
        Me.rbotEH = New System.Windows.Forms.RadioButton()
        Me.rbotCA = New System.Windows.Forms.RadioButton()
        Me.grpAlgOti = New System.Windows.Forms.GroupBox()
        Me.rbotPCX = New System.Windows.Forms.RadioButton()
        Me.rbotOUT = New System.Windows.Forms.RadioButton()
        Me.grpToler = New System.Windows.Forms.GroupBox()
        Me.txtTolerVaz = New System.Windows.Forms.TextBox()
        Me.txtTolerVol = New System.Windows.Forms.TextBox()
        Me.lblTolerVaz = New System.Windows.Forms.Label()
        Me.lblTolerVol = New System.Windows.Forms.Label()
        Me.grpEH = New System.Windows.Forms.GroupBox()
        Me.botSubsist = New System.Windows.Forms.Button()
        Me.txtNumEH = New System.Windows.Forms.TextBox()
        Me.lblNumEH = New System.Windows.Forms.Label()
        Me.grpFuncObj = New System.Windows.Forms.GroupBox()
        Me.rbotLinPartes = New System.Windows.Forms.RadioButton()
        Me.rbotLin = New System.Windows.Forms.RadioButton()
        Me.grpCteVars = New System.Windows.Forms.GroupBox()
        Me.chkCte_DemQnat = New System.Windows.Forms.CheckBox()
        Me.chkCte_PasQnat = New System.Windows.Forms.CheckBox()
        Me.chkCte_ResQnat = New System.Windows.Forms.CheckBox()
        Me.chkCte_LnkCmax = New System.Windows.Forms.CheckBox()
        Me.chkCte_DemDem = New System.Windows.Forms.CheckBox()
        Me.chkCte_PasLanc = New System.Windows.Forms.CheckBox()
        Me.chkCte_ResVmeta = New System.Windows.Forms.CheckBox()
        Me.grpDadTemp.SuspendLayout()
        Me.grpTipoSimul.SuspendLayout()
        Me.grpOptCalc.SuspendLayout()
        Me.grpAlgOti.SuspendLayout()
        Me.grpToler.SuspendLayout()
        Me.grpEH.SuspendLayout()
        Me.grpFuncObj.SuspendLayout()
        Me.grpCteVars.SuspendLayout()
        Me.SuspendLayout()
        '
        'botOk
        '
        Me.botOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.botOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botOk.Location = New System.Drawing.Point(492, 308)
        Me.botOk.Name = "botOk"
        Me.botOk.Size = New System.Drawing.Size(80, 24)
        Me.botOk.TabIndex = 8
        Me.botOk.Text = "botOk"
        Me.botOk.UseVisualStyleBackColor = False
        '
        'botCanc
        '
        Me.botCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botCanc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.botCanc.Location = New System.Drawing.Point(492, 340)
        Me.botCanc.Name = "botCanc"
        Me.botCanc.Size = New System.Drawing.Size(80, 24)
        Me.botCanc.TabIndex = 9
        Me.botCanc.Text = "botCanc"
        Me.botCanc.UseVisualStyleBackColor = False
        '
        'grpDadTemp
        '
        Me.grpDadTemp.Controls.Add(Me.lblHorizUnid)
        Me.grpDadTemp.Controls.Add(Me.txtHorizonte)
        Me.grpDadTemp.Controls.Add(Me.lblHorizonte)
        Me.grpDadTemp.Controls.Add(Me.lblDurUnid)
        Me.grpDadTemp.Controls.Add(Me.txtDuracao)
        Me.grpDadTemp.Controls.Add(Me.lblDuracao)
        Me.grpDadTemp.Controls.Add(Me.dtmDataHoraIni)
        Me.grpDadTemp.Controls.Add(Me.lblDataHoraIni)
        Me.grpDadTemp.Controls.Add(Me.cboIntervalo)
        Me.grpDadTemp.Controls.Add(Me.lblIntervalo)
        Me.grpDadTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDadTemp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpDadTemp.Location = New System.Drawing.Point(8, 8)
        Me.grpDadTemp.Name = "grpDadTemp"
        Me.grpDadTemp.Size = New System.Drawing.Size(564, 72)
        Me.grpDadTemp.TabIndex = 0
        Me.grpDadTemp.TabStop = False
        Me.grpDadTemp.Text = "grpDadTemp"
        '
        'lblHorizUnid
        '
        Me.lblHorizUnid.AutoSize = True
        Me.lblHorizUnid.Location = New System.Drawing.Point(492, 48)
        Me.lblHorizUnid.Name = "lblHorizUnid"
        Me.lblHorizUnid.Size = New System.Drawing.Size(63, 13)
        Me.lblHorizUnid.TabIndex = 9
        Me.lblHorizUnid.Text = "lblHorizUnid"
        '
        'txtHorizonte
        '
        Me.txtHorizonte.Location = New System.Drawing.Point(400, 44)
        Me.txtHorizonte.Name = "txtHorizonte"
        Me.txtHorizonte.Size = New System.Drawing.Size(88, 20)
        Me.txtHorizonte.TabIndex = 3
        '
        'lblHorizonte
        '
        Me.lblHorizonte.AutoSize = True
        Me.lblHorizonte.Location = New System.Drawing.Point(288, 48)
        Me.lblHorizonte.Name = "lblHorizonte"
        Me.lblHorizonte.Size = New System.Drawing.Size(62, 13)
        Me.lblHorizonte.TabIndex = 8
        Me.lblHorizonte.Text = "lblHorizonte"
        '
        'lblDurUnid
        '
        Me.lblDurUnid.AutoSize = True
        Me.lblDurUnid.Location = New System.Drawing.Point(492, 24)
        Me.lblDurUnid.Name = "lblDurUnid"
        Me.lblDurUnid.Size = New System.Drawing.Size(56, 13)
        Me.lblDurUnid.TabIndex = 7
        Me.lblDurUnid.Text = "lblDurUnid"
        '
        'txtDuracao
        '
        Me.txtDuracao.Location = New System.Drawing.Point(400, 20)
        Me.txtDuracao.Name = "txtDuracao"
        Me.txtDuracao.Size = New System.Drawing.Size(88, 20)
        Me.txtDuracao.TabIndex = 2
        '
        'lblDuracao
        '
        Me.lblDuracao.AutoSize = True
        Me.lblDuracao.Location = New System.Drawing.Point(288, 24)
        Me.lblDuracao.Name = "lblDuracao"
        Me.lblDuracao.Size = New System.Drawing.Size(58, 13)
        Me.lblDuracao.TabIndex = 6
        Me.lblDuracao.Text = "lblDuracao"
        '
        'dtmDataHoraIni
        '
        Me.dtmDataHoraIni.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtmDataHoraIni.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtmDataHoraIni.Location = New System.Drawing.Point(120, 44)
        Me.dtmDataHoraIni.Name = "dtmDataHoraIni"
        Me.dtmDataHoraIni.Size = New System.Drawing.Size(124, 20)
        Me.dtmDataHoraIni.TabIndex = 1
        Me.dtmDataHoraIni.Value = New Date(2006, 6, 1, 0, 0, 0, 0)
        '
        'lblDataHoraIni
        '
        Me.lblDataHoraIni.AutoSize = True
        Me.lblDataHoraIni.Location = New System.Drawing.Point(8, 48)
        Me.lblDataHoraIni.Name = "lblDataHoraIni"
        Me.lblDataHoraIni.Size = New System.Drawing.Size(74, 13)
        Me.lblDataHoraIni.TabIndex = 5
        Me.lblDataHoraIni.Text = "lblDataHoraIni"
        '
        'cboIntervalo
        '
        Me.cboIntervalo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntervalo.FormattingEnabled = True
        Me.cboIntervalo.Location = New System.Drawing.Point(120, 20)
        Me.cboIntervalo.Name = "cboIntervalo"
        Me.cboIntervalo.Size = New System.Drawing.Size(124, 21)
        Me.cboIntervalo.TabIndex = 0
        '
        'lblIntervalo
        '
        Me.lblIntervalo.AutoSize = True
        Me.lblIntervalo.Location = New System.Drawing.Point(8, 24)
        Me.lblIntervalo.Name = "lblIntervalo"
        Me.lblIntervalo.Size = New System.Drawing.Size(58, 13)
        Me.lblIntervalo.TabIndex = 4
        Me.lblIntervalo.Text = "lblIntervalo"
        '
        'grpTipoSimul
        '
        Me.grpTipoSimul.Controls.Add(Me.rbotPT)
        Me.grpTipoSimul.Controls.Add(Me.rbotSC)
        Me.grpTipoSimul.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTipoSimul.Location = New System.Drawing.Point(8, 88)
        Me.grpTipoSimul.Name = "grpTipoSimul"
        Me.grpTipoSimul.Size = New System.Drawing.Size(140, 72)
        Me.grpTipoSimul.TabIndex = 1
        Me.grpTipoSimul.TabStop = False
        Me.grpTipoSimul.Text = "grpTipoSimul"
        '
        'rbotPT
        '
        Me.rbotPT.AutoSize = True
        Me.rbotPT.Location = New System.Drawing.Point(8, 48)
        Me.rbotPT.Name = "rbotPT"
        Me.rbotPT.Size = New System.Drawing.Size(57, 17)
        Me.rbotPT.TabIndex = 1
        Me.rbotPT.Text = "rbotPT"
        Me.rbotPT.UseVisualStyleBackColor = True
        '
        'rbotSC
        '
        Me.rbotSC.AutoSize = True
        Me.rbotSC.Location = New System.Drawing.Point(8, 24)
        Me.rbotSC.Name = "rbotSC"
        Me.rbotSC.Size = New System.Drawing.Size(57, 17)
        Me.rbotSC.TabIndex = 0
        Me.rbotSC.Text = "rbotSC"
        Me.rbotSC.UseVisualStyleBackColor = True
        '
        'grpOptCalc
        '
        Me.grpOptCalc.Controls.Add(Me.rbotEH)
        Me.grpOptCalc.Controls.Add(Me.rbotCA)
        Me.grpOptCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpOptCalc.Location = New System.Drawing.Point(160, 88)
        Me.grpOptCalc.Name = "grpOptCalc"
        Me.grpOptCalc.Size = New System.Drawing.Size(180, 72)
        Me.grpOptCalc.TabIndex = 2
        Me.grpOptCalc.TabStop = False
        Me.grpOptCalc.Text = "grpOptCalc"
        '
        'rbotEH
        '
        Me.rbotEH.AutoSize = True
        Me.rbotEH.Location = New System.Drawing.Point(8, 48)
        Me.rbotEH.Name = "rbotEH"
        Me.rbotEH.Size = New System.Drawing.Size(58, 17)
        Me.rbotEH.TabIndex = 1
        Me.rbotEH.Text = "rbotEH"
        Me.rbotEH.UseVisualStyleBackColor = True
        '
        'rbotCA
        '
        Me.rbotCA.AutoSize = True
        Me.rbotCA.Location = New System.Drawing.Point(8, 24)
        Me.rbotCA.Name = "rbotCA"
        Me.rbotCA.Size = New System.Drawing.Size(57, 17)
        Me.rbotCA.TabIndex = 0
        Me.rbotCA.Text = "rbotCA"
        Me.rbotCA.UseVisualStyleBackColor = True
        '
        'grpAlgOti
        '
        Me.grpAlgOti.Controls.Add(Me.rbotPCX)
        Me.grpAlgOti.Controls.Add(Me.rbotOUT)
        Me.grpAlgOti.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpAlgOti.Location = New System.Drawing.Point(8, 168)
        Me.grpAlgOti.Name = "grpAlgOti"
        Me.grpAlgOti.Size = New System.Drawing.Size(140, 72)
        Me.grpAlgOti.TabIndex = 4
        Me.grpAlgOti.TabStop = False
        Me.grpAlgOti.Text = "grpAlgOti"
        '
        'rbotPCX
        '
        Me.rbotPCX.AutoSize = True
        Me.rbotPCX.Location = New System.Drawing.Point(8, 48)
        Me.rbotPCX.Name = "rbotPCX"
        Me.rbotPCX.Size = New System.Drawing.Size(64, 17)
        Me.rbotPCX.TabIndex = 1
        Me.rbotPCX.Text = "rbotPCX"
        Me.rbotPCX.UseVisualStyleBackColor = True
        '
        'rbotOUT
        '
        Me.rbotOUT.AutoSize = True
        Me.rbotOUT.Location = New System.Drawing.Point(8, 24)
        Me.rbotOUT.Name = "rbotOUT"
        Me.rbotOUT.Size = New System.Drawing.Size(66, 17)
        Me.rbotOUT.TabIndex = 0
        Me.rbotOUT.Text = "rbotOUT"
        Me.rbotOUT.UseVisualStyleBackColor = True
        '
        'grpToler
        '
        Me.grpToler.Controls.Add(Me.txtTolerVaz)
        Me.grpToler.Controls.Add(Me.txtTolerVol)
        Me.grpToler.Controls.Add(Me.lblTolerVaz)
        Me.grpToler.Controls.Add(Me.lblTolerVol)
        Me.grpToler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpToler.Location = New System.Drawing.Point(352, 168)
        Me.grpToler.Name = "grpToler"
        Me.grpToler.Size = New System.Drawing.Size(220, 72)
        Me.grpToler.TabIndex = 6
        Me.grpToler.TabStop = False
        Me.grpToler.Text = "grpToler"
        '
        'txtTolerVaz
        '
        Me.txtTolerVaz.Location = New System.Drawing.Point(124, 44)
        Me.txtTolerVaz.Name = "txtTolerVaz"
        Me.txtTolerVaz.Size = New System.Drawing.Size(88, 20)
        Me.txtTolerVaz.TabIndex = 1
        '
        'txtTolerVol
        '
        Me.txtTolerVol.Location = New System.Drawing.Point(124, 20)
        Me.txtTolerVol.Name = "txtTolerVol"
        Me.txtTolerVol.Size = New System.Drawing.Size(88, 20)
        Me.txtTolerVol.TabIndex = 0
        '
        'lblTolerVaz
        '
        Me.lblTolerVaz.AutoSize = True
        Me.lblTolerVaz.Location = New System.Drawing.Point(8, 48)
        Me.lblTolerVaz.Name = "lblTolerVaz"
        Me.lblTolerVaz.Size = New System.Drawing.Size(59, 13)
        Me.lblTolerVaz.TabIndex = 3
        Me.lblTolerVaz.Text = "lblTolerVaz"
        '
        'lblTolerVol
        '
        Me.lblTolerVol.AutoSize = True
        Me.lblTolerVol.Location = New System.Drawing.Point(8, 24)
        Me.lblTolerVol.Name = "lblTolerVol"
        Me.lblTolerVol.Size = New System.Drawing.Size(56, 13)
        Me.lblTolerVol.TabIndex = 2
        Me.lblTolerVol.Text = "lblTolerVol"
        '
        'grpEH
        '
        Me.grpEH.Controls.Add(Me.botSubsist)
        Me.grpEH.Controls.Add(Me.txtNumEH)
        Me.grpEH.Controls.Add(Me.lblNumEH)
        Me.grpEH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpEH.Location = New System.Drawing.Point(352, 88)
        Me.grpEH.Name = "grpEH"
        Me.grpEH.Size = New System.Drawing.Size(220, 72)
        Me.grpEH.TabIndex = 3
        Me.grpEH.TabStop = False
        Me.grpEH.Text = "grpEH"
        '
        'botSubsist
        '
        Me.botSubsist.Location = New System.Drawing.Point(60, 44)
        Me.botSubsist.Name = "botSubsist"
        Me.botSubsist.Size = New System.Drawing.Size(152, 24)
        Me.botSubsist.TabIndex = 1
        Me.botSubsist.Text = "botSubsist"
        Me.botSubsist.UseVisualStyleBackColor = True
        '
        'txtNumEH
        '
        Me.txtNumEH.Location = New System.Drawing.Point(124, 20)
        Me.txtNumEH.Name = "txtNumEH"
        Me.txtNumEH.Size = New System.Drawing.Size(88, 20)
        Me.txtNumEH.TabIndex = 0
        '
        'lblNumEH
        '
        Me.lblNumEH.AutoSize = True
        Me.lblNumEH.Location = New System.Drawing.Point(8, 24)
        Me.lblNumEH.Name = "lblNumEH"
        Me.lblNumEH.Size = New System.Drawing.Size(54, 13)
        Me.lblNumEH.TabIndex = 2
        Me.lblNumEH.Text = "lblNumEH"
        '
        'grpFuncObj
        '
        Me.grpFuncObj.Controls.Add(Me.rbotLinPartes)
        Me.grpFuncObj.Controls.Add(Me.rbotLin)
        Me.grpFuncObj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpFuncObj.Location = New System.Drawing.Point(160, 168)
        Me.grpFuncObj.Name = "grpFuncObj"
        Me.grpFuncObj.Size = New System.Drawing.Size(180, 72)
        Me.grpFuncObj.TabIndex = 5
        Me.grpFuncObj.TabStop = False
        Me.grpFuncObj.Text = "grpFuncObj"
        '
        'rbotLinPartes
        '
        Me.rbotLinPartes.AutoSize = True
        Me.rbotLinPartes.Location = New System.Drawing.Point(8, 48)
        Me.rbotLinPartes.Name = "rbotLinPartes"
        Me.rbotLinPartes.Size = New System.Drawing.Size(87, 17)
        Me.rbotLinPartes.TabIndex = 1
        Me.rbotLinPartes.Text = "rbotLinPartes"
        Me.rbotLinPartes.UseVisualStyleBackColor = True
        '
        'rbotLin
        '
        Me.rbotLin.AutoSize = True
        Me.rbotLin.Location = New System.Drawing.Point(8, 24)
        Me.rbotLin.Name = "rbotLin"
        Me.rbotLin.Size = New System.Drawing.Size(57, 17)
        Me.rbotLin.TabIndex = 0
        Me.rbotLin.Text = "rbotLin"
        Me.rbotLin.UseVisualStyleBackColor = True
        '
        'grpCteVars
        '
        Me.grpCteVars.Controls.Add(Me.chkCte_DemQnat)
        Me.grpCteVars.Controls.Add(Me.chkCte_PasQnat)
        Me.grpCteVars.Controls.Add(Me.chkCte_ResQnat)
        Me.grpCteVars.Controls.Add(Me.chkCte_LnkCmax)
        Me.grpCteVars.Controls.Add(Me.chkCte_DemDem)
        Me.grpCteVars.Controls.Add(Me.chkCte_PasLanc)
        Me.grpCteVars.Controls.Add(Me.chkCte_ResVmeta)
        Me.grpCteVars.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpCteVars.Location = New System.Drawing.Point(8, 248)
        Me.grpCteVars.Name = "grpCteVars"
        Me.grpCteVars.Size = New System.Drawing.Size(476, 116)
        Me.grpCteVars.TabIndex = 7
        Me.grpCteVars.TabStop = False
        Me.grpCteVars.Text = "grpCteVars"
        '
        'chkCte_DemQnat
        '
        Me.chkCte_DemQnat.AutoSize = True
        Me.chkCte_DemQnat.Enabled = False
        Me.chkCte_DemQnat.Location = New System.Drawing.Point(260, 72)
        Me.chkCte_DemQnat.Name = "chkCte_DemQnat"
        Me.chkCte_DemQnat.Size = New System.Drawing.Size(111, 17)
        Me.chkCte_DemQnat.TabIndex = 6
        Me.chkCte_DemQnat.TabStop = False
        Me.chkCte_DemQnat.Text = "chkCte_DemQnat"
        Me.chkCte_DemQnat.UseVisualStyleBackColor = True
        '
        'chkCte_PasQnat
        '
        Me.chkCte_PasQnat.AutoSize = True
        Me.chkCte_PasQnat.Enabled = False
        Me.chkCte_PasQnat.Location = New System.Drawing.Point(260, 48)
        Me.chkCte_PasQnat.Name = "chkCte_PasQnat"
        Me.chkCte_PasQnat.Size = New System.Drawing.Size(107, 17)
        Me.chkCte_PasQnat.TabIndex = 5
        Me.chkCte_PasQnat.TabStop = False
        Me.chkCte_PasQnat.Text = "chkCte_PasQnat"
        Me.chkCte_PasQnat.UseVisualStyleBackColor = True
        '
        'chkCte_ResQnat
        '
        Me.chkCte_ResQnat.AutoSize = True
        Me.chkCte_ResQnat.Enabled = False
        Me.chkCte_ResQnat.Location = New System.Drawing.Point(260, 24)
        Me.chkCte_ResQnat.Name = "chkCte_ResQnat"
        Me.chkCte_ResQnat.Size = New System.Drawing.Size(108, 17)
        Me.chkCte_ResQnat.TabIndex = 4
        Me.chkCte_ResQnat.TabStop = False
        Me.chkCte_ResQnat.Text = "chkCte_ResQnat"
        Me.chkCte_ResQnat.UseVisualStyleBackColor = True
        '
        'chkCte_LnkCmax
        '
        Me.chkCte_LnkCmax.AutoSize = True
        Me.chkCte_LnkCmax.Location = New System.Drawing.Point(8, 96)
        Me.chkCte_LnkCmax.Name = "chkCte_LnkCmax"
        Me.chkCte_LnkCmax.Size = New System.Drawing.Size(110, 17)
        Me.chkCte_LnkCmax.TabIndex = 3
        Me.chkCte_LnkCmax.TabStop = False
        Me.chkCte_LnkCmax.Text = "chkCte_LnkCmax"
        Me.chkCte_LnkCmax.UseVisualStyleBackColor = True
        '
        'chkCte_DemDem
        '
        Me.chkCte_DemDem.AutoSize = True
        Me.chkCte_DemDem.Location = New System.Drawing.Point(8, 72)
        Me.chkCte_DemDem.Name = "chkCte_DemDem"
        Me.chkCte_DemDem.Size = New System.Drawing.Size(110, 17)
        Me.chkCte_DemDem.TabIndex = 2
        Me.chkCte_DemDem.TabStop = False
        Me.chkCte_DemDem.Text = "chkCte_DemDem"
        Me.chkCte_DemDem.UseVisualStyleBackColor = True
        '
        'chkCte_PasLanc
        '
        Me.chkCte_PasLanc.AutoSize = True
        Me.chkCte_PasLanc.Location = New System.Drawing.Point(8, 48)
        Me.chkCte_PasLanc.Name = "chkCte_PasLanc"
        Me.chkCte_PasLanc.Size = New System.Drawing.Size(108, 17)
        Me.chkCte_PasLanc.TabIndex = 1
        Me.chkCte_PasLanc.TabStop = False
        Me.chkCte_PasLanc.Text = "chkCte_PasLanc"
        Me.chkCte_PasLanc.UseVisualStyleBackColor = True
        '
        'chkCte_ResVmeta
        '
        Me.chkCte_ResVmeta.AutoSize = True
        Me.chkCte_ResVmeta.Location = New System.Drawing.Point(8, 24)
        Me.chkCte_ResVmeta.Name = "chkCte_ResVmeta"
        Me.chkCte_ResVmeta.Size = New System.Drawing.Size(115, 17)
        Me.chkCte_ResVmeta.TabIndex = 0
        Me.chkCte_ResVmeta.TabStop = False
        Me.chkCte_ResVmeta.Text = "chkCte_ResVmeta"
        Me.chkCte_ResVmeta.UseVisualStyleBackColor = True
        '
        'frmDG
        '
        Me.AcceptButton = Me.botOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botCanc
        Me.ClientSize = New System.Drawing.Size(580, 372)
        Me.Controls.Add(Me.grpCteVars)
        Me.Controls.Add(Me.grpEH)
        Me.Controls.Add(Me.grpToler)
        Me.Controls.Add(Me.grpAlgOti)
        Me.Controls.Add(Me.grpFuncObj)
        Me.Controls.Add(Me.grpOptCalc)
        Me.Controls.Add(Me.grpTipoSimul)
        Me.Controls.Add(Me.grpDadTemp)
        Me.Controls.Add(Me.botCanc)
        Me.Controls.Add(Me.botOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpDadTemp.ResumeLayout(False)
        Me.grpDadTemp.PerformLayout()
        Me.grpTipoSimul.ResumeLayout(False)
        Me.grpTipoSimul.PerformLayout()
        Me.grpOptCalc.ResumeLayout(False)
        Me.grpOptCalc.PerformLayout()
        Me.grpAlgOti.ResumeLayout(False)
        Me.grpAlgOti.PerformLayout()
        Me.grpToler.ResumeLayout(False)
        Me.grpToler.PerformLayout()
        Me.grpEH.ResumeLayout(False)
        Me.grpEH.PerformLayout()
        Me.grpFuncObj.ResumeLayout(False)
        Me.grpFuncObj.PerformLayout()
        Me.grpCteVars.ResumeLayout(False)
        Me.grpCteVars.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents botOk As System.Windows.Forms.Button
    Friend WithEvents botCanc As System.Windows.Forms.Button
    Friend WithEvents grpDadTemp As System.Windows.Forms.GroupBox
    Friend WithEvents lblIntervalo As System.Windows.Forms.Label
    Friend WithEvents cboIntervalo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDataHoraIni As System.Windows.Forms.Label
    Friend WithEvents dtmDataHoraIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDuracao As System.Windows.Forms.TextBox
    Friend WithEvents lblDuracao As System.Windows.Forms.Label
    Friend WithEvents lblDurUnid As System.Windows.Forms.Label
    Friend WithEvents grpTipoSimul As System.Windows.Forms.GroupBox
    Friend WithEvents rbotPT As System.Windows.Forms.RadioButton
    Friend WithEvents rbotSC As System.Windows.Forms.RadioButton
    Friend WithEvents grpOptCalc As System.Windows.Forms.GroupBox
    Friend WithEvents rbotEH As System.Windows.Forms.RadioButton
    Friend WithEvents rbotCA As System.Windows.Forms.RadioButton
    Friend WithEvents grpAlgOti As System.Windows.Forms.GroupBox
    Friend WithEvents rbotPCX As System.Windows.Forms.RadioButton
    Friend WithEvents rbotOUT As System.Windows.Forms.RadioButton
    Friend WithEvents grpToler As System.Windows.Forms.GroupBox
    Friend WithEvents lblTolerVaz As System.Windows.Forms.Label
    Friend WithEvents lblTolerVol As System.Windows.Forms.Label
    Friend WithEvents txtTolerVaz As System.Windows.Forms.TextBox
    Friend WithEvents txtTolerVol As System.Windows.Forms.TextBox
    Friend WithEvents grpEH As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumEH As System.Windows.Forms.TextBox
    Friend WithEvents lblNumEH As System.Windows.Forms.Label
    Friend WithEvents botSubsist As System.Windows.Forms.Button
    Friend WithEvents lblHorizUnid As System.Windows.Forms.Label
    Friend WithEvents txtHorizonte As System.Windows.Forms.TextBox
    Friend WithEvents lblHorizonte As System.Windows.Forms.Label
    Friend WithEvents grpFuncObj As System.Windows.Forms.GroupBox
    Friend WithEvents rbotLinPartes As System.Windows.Forms.RadioButton
    Friend WithEvents rbotLin As System.Windows.Forms.RadioButton
    Friend WithEvents grpCteVars As System.Windows.Forms.GroupBox
    Friend WithEvents chkCte_ResVmeta As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_DemQnat As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_PasQnat As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_ResQnat As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_LnkCmax As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_DemDem As System.Windows.Forms.CheckBox
    Friend WithEvents chkCte_PasLanc As System.Windows.Forms.CheckBox

End Class
