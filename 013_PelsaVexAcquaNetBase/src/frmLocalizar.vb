' Implements a form for finding one map element and jumping to it. Loading fills the layer combo.
' Picking a layer fills the attribute combo with that layer's field names. Picking an attribute
' reads each row's UID and that column from the layer's _FEA table. Those rows fill the element
' combo and the shared Hash that maps shown text to UID. Picking an element lists its field
' values, and the button zooms to and selects that shape. Each handler first calls AcqMontaIdioma
' so that TxtIdioma is filled before any message uses it.
Imports LorlaRel.NDK
Imports OleDb
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Public Class frmLocalizar

    ''' <summary>
    ''' Maps each text placed in cboElem to the integer read from the UID column. It is filled by
    ''' the attribute handler and read by the element and button handlers, so keys must be unique,
    ''' which is why duplicates get suffixed.
    ''' </summary>
    Dim Hash As New Hashtable
    ''' <summary>
    ''' Holds four localized message fragments: 0 is the error prefix, 1 is the empty-layer notice,
    ''' and 2 and 3 frame the element count in lblElem.
    ''' </summary>
    Dim TxtIdioma() As String

    ''' <summary>
    ''' ReDim without Preserve reallocates the array with empty entries on every call before the
    ''' Select Case refills it. The English and Spanish branches leave clh1, clh2, lblAguarde and
    ''' lblAtrib with their current text, and a language matching no case leaves all four entries as
    ''' Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ReDim TxtIdioma(3)
        Select Case AcqQualIdioma
            Case AcqIdioma.Portugues
                botLoca.Text = "Localiza"
                clh1.Text = "Campo"
                clh2.Text = "Valor"
                lblAguarde.Text = "Aguarde..."
                lblAtrib.Text = "Escolha um atributo:"
                lblElem.Text = "Escolha um elemento:"
                lblLay.Text = "Escolha um layer:"
                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "Não há elementos neste layer."
                TxtIdioma(2) = "Escolha um dos"
                TxtIdioma(3) = "elementos:"
                Me.Text = "Localizar elemento"
            Case AcqIdioma.Ingles
                botLoca.Text = "Search"
                lblElem.Text = "Choose the element:"
                lblLay.Text = "Choose the layer:"
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "There are no elements in this layer."
                TxtIdioma(2) = "Choose one of the"
                TxtIdioma(3) = "elements:"
                Me.Text = "Search element"
            Case AcqIdioma.Espanhol
                botLoca.Text = "Localiza"
                lblElem.Text = "Escoja el elemento:"
                lblLay.Text = "Escoja el layer:"
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "No hay elementos en este layer."
                TxtIdioma(2) = "Escoja uno de los"
                TxtIdioma(3) = "elementos:"
                Me.Text = "Localizar elemento"
        End Select
    End Sub

    ''' <summary>
    ''' Final step of the chain: resolves the chosen element to a shape, zooms to it, marks it
    ''' selected and closes the form.
    ''' </summary>
    Private Sub botLoca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botLoca.Click
        '*** MONTA OS TEXTOS NO IDIOMA ESOLHIDO
        AcqMontaIdioma()

        Try
            '*** TESTA SE HÁ ALGO SELECIONADO ***
            If Me.cboElem.SelectedIndex = -1 Then Exit Sub
            '*** SELECIONA O ELEMENTO ***
            Dim tLyrSel As TGIS_LayerSqlAbstract = My.Forms.frmPrincipal.ttkvwGis.Get(Me.cboLay.Text)
            ' If the combo text is not a key, Hash.Item returns Nothing and CInt turns that into
            ' 0, so GetShape is then asked for 0.
            Dim m_IntInd As Integer = CInt(Hash.Item(Me.cboElem.Text))
            '-------------------------------------------------------------------------
            Dim tShpSel As TGIS_Shape = tLyrSel.GetShape(m_IntInd).MakeEditable()
            '*** CHAMA A ROTINA QUE AJUSTA O ZOOM ***
            AcqAjustaZoom(tShpSel)
            '*** CENTRALIZA A IMAGEM NO ELEMENTO ***
            With tShpSel
                '*** SELECIONA O ELEMENTO ***
                .IsSelected = True
                '*** DESENHA NOVAMENTE O ELEMENTO ***
                .Invalidate()
            End With
            '*** OBJECT DISPOSE ***
            tShpSel = Nothing
            ' The form is closed only after the shape is selected and redrawn; any exception
            ' before this point keeps it open and shows the error instead.
            tLyrSel = Nothing
            '*** FECHA O FORMULÁRIO ***
            Me.Close()
        Catch ex As Exception
            ' A missing layer (Nothing from Get) or a failed GetShape ends up here as an exception
            ' message prefixed by TxtIdioma(0).
            MessageBox.Show(TxtIdioma(0) & " botLoca_Click." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the element list for the chosen layer and attribute column, and shows a progress
    ''' bar while rows are read.
    ''' </summary>
    Private Sub cboAtrib_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboAtrib.SelectedIndexChanged
        '*** MONTA OS TEXTOS NO IDIOMA ESOLHIDO
        AcqMontaIdioma()

        Dim m_StrNomeCampo As String = ""
        Dim m_OleConexao As OleDbConnection = Nothing
        Dim m_OleComando As OleDbCommand = Nothing
        Dim m_OleDtrLeitor As OleDbDataReader = Nothing
        Try
            Dim m_IntCont As Integer
            Dim m_StrPalavraBcoGis, m_StrNomeElemento As String
            '--------------------------------------------------------------
            Dim tLyrSel As TGIS_LayerSqlAbstract = My.Forms.frmPrincipal.ttkvwGis.Get(Me.cboLay.Text)
            ' Hash is cleared before the empty-layer test, so old keys never survive a new
            ' attribute choice, even when the layer turns out empty.
            Me.Hash.Clear()
            '--------------------------------------------------------------
            '*** SE NÃO TEM ELEMENTOS NO LAYER SESELECIONADO ***
            Dim tShpSel As TGIS_Shape = DirectCast(tLyrSel, TGIS_LayerVector).FindFirst(My.Forms.frmPrincipal.ttkvwGis.Extent, "", Nothing, "", True)
            If Not tShpSel Is Nothing Then
                m_StrNomeCampo = Me.cboAtrib.Text
                With Me
                    '*** MOUSE AMPULHETA ***
                    .Cursor = Cursors.WaitCursor
                    '*** DESABILITA O BOTÃO ***
                    .botLoca.Enabled = False
                    '*** PROGRESS BAR ***
                    With .proAguarde
                        ' Value is reset before Minimum and Maximum are touched, so it starts at 0
                        ' for every rebuild.
                        .Value = 0
                        .Minimum = 0
                        .Visible = True
                        .Refresh()
                    End With
                    '*** LABEL AGUARDE ***
                    With .lblAguarde
                        .Visible = True
                        .Refresh()
                    End With
                    '*** DESABILITA O COMBO DE ELEMENTOS ***
                    With .cboElem
                        .Items.Clear()
                        ' Left unsorted so that items keep the ORDER BY order of the query.
                        .Sorted = False
                        .Text = ""
                        '*** DESABILITA O COMBO PARA NAO PROVOCAR A FUNÇÃO SelectedIndexChanged ***
                        .Enabled = False
                    End With
                    '*** LIMPA LISTVIEW COM AS INFORMAÇÕES ***
                    With .lstvInfo
                        .Items.Clear()
                        .Refresh()
                    End With
                    Dim m_OleAdpDados As OleDbDataAdapter
                    ' The first attempt opens the .mdb file in AcqDirInst through the Jet provider
                    ' and counts rows. On any failure the Catch closes that connection and retries
                    ' both steps with the layer's own SQLParameter("ADO") connection string; a
                    ' failure there goes to the outer Catch.
                    Try
                        '*** CONEXAO COM O BANCO DE DADOS ***
                        m_OleConexao = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                                     "Data source=" & AcqDirInst & "AcqBcoGis.mdb;" & _
                                                          "Jet OLEDB:Database Password=<DB_PASSWORD>")
                        m_OleConexao.Open()
                        m_OleComando = New OleDbCommand("SELECT COUNT(*) FROM " & tLyrSel.Table & "_FEA", m_OleConexao)
                        m_OleDtrLeitor = m_OleComando.ExecuteReader
                    Catch
                        If m_OleConexao IsNot Nothing Then m_OleConexao.Close()
                        m_OleConexao = New OleDbConnection(tLyrSel.SQLParameter("ADO"))
                        m_OleConexao.Open()
                        m_OleComando = New OleDbCommand("SELECT COUNT(*) FROM " & tLyrSel.Table & "_FEA", m_OleConexao)
                        m_OleDtrLeitor = m_OleComando.ExecuteReader
                    End Try
                    '*** LE O NUMERO DE ELEMENTOS DO LAYER SELECIONADO ***
                    m_OleDtrLeitor.Read()
                    ' One extra step is added so the bar never overflows. For example, 5 rows give
                    ' Maximum 6, and the loop raises Value once per row to 5.
                    .proAguarde.Maximum = CInt(m_OleDtrLeitor.GetValue(0)) + 1
                    m_OleDtrLeitor.Close()
                    ' Numbers the placeholder names for empty values from 1, giving Campo_Vazio_1,
                    ' Campo_Vazio_2 and so on, so each stays a distinct Hash key.
                    m_IntCont = 1
                    m_StrNomeElemento = AcqGetNomesTabLayer(Me.cboLay.Text).AcqNomeTable
                    m_StrPalavraBcoGis = m_StrNomeCampo
                    '*** SELECIONA TODOS OS ELEMENTOS DO LAYER ***
                    m_OleComando.CommandText = "SELECT UID, " & m_StrPalavraBcoGis & " FROM " & tLyrSel.Table & "_FEA " & _
                                               "ORDER BY " & m_StrPalavraBcoGis & ";"
                    ' The same command and connection are reused with new text. The count reader
                    ' was closed just before this, so only one reader is open on the connection.
                    m_OleDtrLeitor = m_OleComando.ExecuteReader
                    With m_OleDtrLeitor
                        While .Read
                            ' A NULL column value gets a numbered placeholder name, and so does a
                            ' value that is blank after Trim.
                            If Not .GetValue(1).GetType() Is GetType(System.DBNull) Then
                                If .GetValue(1).ToString.Trim = "" Then
                                    m_StrNomeElemento = "Campo_Vazio_" & m_IntCont.ToString
                                    m_IntCont = m_IntCont + 1
                                    Me.Hash.Add(m_StrNomeElemento, .GetInt32(0))
                                Else
                                    m_StrNomeElemento = .GetValue(1).ToString
                                    Try
                                        ' Hashtable.Add throws on a duplicate key, and the Catch
                                        ' then appends the UID. For example, two rows "Rua A" with
                                        ' UIDs 7 and 12 become "Rua A" and "Rua A_12". If the
                                        ' suffixed text is also taken, the second Add throws to
                                        ' the outer Catch.
                                        Me.Hash.Add(m_StrNomeElemento, .GetInt32(0))
                                    Catch
                                        m_StrNomeElemento = m_StrNomeElemento & "_" & .GetInt32(0).ToString
                                        Me.Hash.Add(m_StrNomeElemento, .GetInt32(0))
                                    End Try
                                End If
                            Else
                                m_StrNomeElemento = "Campo_Vazio_" & m_IntCont.ToString
                                m_IntCont = m_IntCont + 1
                                Me.Hash.Add(m_StrNomeElemento, .GetInt32(0))
                            End If
                            ' The item text is exactly the Hash key, so the element and button
                            ' handlers can find the UID from cboElem.Text.
                            Me.cboElem.Items.Add(m_StrNomeElemento)
                            Me.proAguarde.Value += 1
                        End While
                    End With
                    '*** HABILITA O COMBO DE ELEMENTOS ***
                    Me.cboElem.Enabled = True
                    '*** DESABILITAS OS ITENS QUE FICAM VISIVEIS ENQUANTO CARREGA TODOS OS ELEMENTOS NO COMBO ***
                    Me.proAguarde.Visible = False
                    Me.lblAguarde.Visible = False
                    '*** LABEL ESCOLHA ***
                    If Me.proAguarde.Maximum > 2 Then
                        Me.lblElem.Text = TxtIdioma(2) & " " & (Me.proAguarde.Maximum - 1).ToString & " " & TxtIdioma(3)
                    End If
                    '*** CLEAR OBJECT ***
                    m_OleDtrLeitor.Close()
                    m_OleComando.Dispose()
                    m_OleConexao.Close()
                    '*** BOTAO ***
                    .botLoca.Enabled = True
                    '*** MOUSE ***
                    .Cursor = Cursors.Default
                End With
            Else
                ' Shown when FindFirst found nothing; the element combo and list have not been
                ' touched on this path.
                MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '*** OBJECT DISPOSE ***
            tShpSel = Nothing
            tLyrSel = Nothing
        Catch ex As Exception
            '*** MOUSE ***
            Me.Cursor = Cursors.Default
            '*** PROGRESS BAR ***
            Me.proAguarde.Visible = False
            '*** LABEL AGUARDE ***
            Me.lblAguarde.Visible = False
            ' Each database object is released only if it was created. Both controls are
            ' re-enabled, so the element combo may keep a partial list from the rows read before
            ' the error.
            If m_OleDtrLeitor IsNot Nothing Then m_OleDtrLeitor.Close()
            If m_OleComando IsNot Nothing Then m_OleComando.Dispose()
            If m_OleConexao IsNot Nothing Then m_OleConexao.Close()
            Me.botLoca.Enabled = True
            Me.cboElem.Enabled = True
            '*** MENSAGEM DE ERRO ***
            MessageBox.Show(TxtIdioma(0) & " cboAtrib_SelectedIndexChanged." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fills lstvInfo with the chosen element's field names and values, one row per field that is
    ''' not deleted.
    ''' </summary>
    Private Sub cboElem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboElem.SelectedIndexChanged
        '*** MONTA OS TEXTOS NO IDIOMA ESOLHIDO
        AcqMontaIdioma()
        Dim tLyrSel As TGIS_LayerSqlAbstract
        Try
            Dim m_IntIndex, m_IntCont As Integer
            Dim m_StrCampo, m_StrTabDados As String
            '--------------------------------------------------------------
            tLyrSel = My.Forms.frmPrincipal.ttkvwGis.Get(Me.cboLay.Text)
            '*** RETORNA PARA IndexInfo DO ELEMENTO ***
            m_IntIndex = CInt(Me.Hash.Item(Me.cboElem.Text))
            '-------------------------------------------------------------
            Dim tShpSel As TGIS_Shape = tLyrSel.GetShape(m_IntIndex)
            '-------------------------------------------------------------
            m_StrTabDados = AcqGetNomesTabLayer(tShpSel.Layer.Name).AcqNomeTable
            '*** LIMPA LISTVIEW COM AS INFORMAÇÕES ***
            Me.lstvInfo.Items.Clear()
            '*** PREENCHE AS INFORMACOES DO LISTVIEW DE INFORMACOES ***
            m_IntCont = 0
            With Me.lstvInfo
                ' Fields are read from the shape in the layer, not from the database. Deleted
                ' fields are skipped.
                For m_IntIndex = 0 To DirectCast(tLyrSel, TGIS_LayerVector).Fields.Count - 1
                    If DirectCast(tLyrSel, TGIS_LayerVector).FieldInfo(m_IntIndex).Deleted Then Continue For
                    '***********************************************
                    '*** PEGA O NOME DO CAMPO ***
                    m_StrCampo = DirectCast(tLyrSel, TGIS_LayerVector).FieldInfo(m_IntIndex).NewName
                    '*** NOVO ITEM NO LISTVIEW ***
                    .Items.Add("")
                    '*** NOME DO CAMPO ***
                    .Items.Item(m_IntCont).SubItems.Item(0).Text = m_StrCampo
                    '***********************************************
                    If m_IntIndex = 0 Then
                        .Items.Item(m_IntCont).SubItems.Add(tShpSel.Uid.ToString)
                    Else
                        ' When GetField returns Nothing, the row keeps only the field name with no
                        ' value column.
                        If Not tShpSel.GetField(m_StrCampo) Is Nothing Then
                            If tShpSel.GetField(m_StrCampo).GetType Is GetType(System.Double) Then
                                ' Double and Single values are formatted with three decimals in
                                ' the current culture; for example, 12.5 becomes "12.500". Other
                                ' types use plain ToString.
                                .Items.Item(m_IntCont).SubItems.Add(CType(tShpSel.GetField(m_StrCampo), Double).ToString("0.000"))
                            ElseIf tShpSel.GetField(m_StrCampo).GetType Is GetType(System.Single) Then
                                .Items.Item(m_IntCont).SubItems.Add(CType(tShpSel.GetField(m_StrCampo), Single).ToString("0.000"))
                            Else
                                .Items.Item(m_IntCont).SubItems.Add(tShpSel.GetField(m_StrCampo).ToString)
                            End If
                        End If
                    End If
                    m_IntCont = m_IntCont + 1
                Next
            End With
        Catch ex As Exception
            ' Errors here leave lstvInfo with the rows added before the failure.
            MessageBox.Show(TxtIdioma(0) & " cboElem_SelectedIndexChanged." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
        '*** OBJECT DISPOSE ***
        tLyrSel = Nothing
    End Sub

    ''' <summary>
    ''' Resets the attribute and element choices and the info list, then lists the new layer's field
    ''' names as attributes.
    ''' </summary>
    Private Sub cboLay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboLay.SelectedIndexChanged
        '*** MONTA OS TEXTOS NO IDIOMA ESOLHIDO
        AcqMontaIdioma()
        Try
            Dim m_IntCont As Integer
            Dim m_StrTabDados As String
            '*** DESABILITA OS COMBOS ***
            With Me.cboAtrib
                .Items.Clear()
                .Sorted = False
                .Text = ""
            End With
            ' The element combo is emptied, but Hash keeps its keys until the next attribute
            ' choice clears it.
            With Me.cboElem
                .Items.Clear()
                .Sorted = False
                .Text = ""
            End With
            '**********************************************************
            m_StrTabDados = AcqGetNomesTabLayer(Me.cboLay.Text).AcqNomeTable
            '*** LIMPA LISTVIEW COM AS INFORMAÇÕES ***
            Me.lstvInfo.Items.Clear()
            '**********************************************************
            Dim tLyrSel As TGIS_LayerSqlAbstract = My.Forms.frmPrincipal.ttkvwGis.Get(Me.cboLay.Text)
            '**********************************************************
            For m_IntCont = 0 To DirectCast(tLyrSel, TGIS_LayerVector).Fields.Count - 1
                ' Adds the NewName of each field position of the layer. A non-vector layer makes
                ' DirectCast throw into the Catch.
                Me.cboAtrib.Items.Add(DirectCast(tLyrSel, TGIS_LayerVector).FieldInfo(m_IntCont).NewName)
            Next
            ' Setting Sorted after filling sorts the field names alphabetically in one pass.
            Me.cboAtrib.Sorted = True
            '*** OBJECT DISPOSE ***
            tLyrSel = Nothing
        Catch ex As Exception
            '*** MOUSE ***
            Me.Cursor = Cursors.Default
            ' Resets the cursor and reports the handler name after the localized error prefix.
            MessageBox.Show(TxtIdioma(0) & " cboLay_SelectedIndexChanged." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboLay through AcqAtualizaListaLayers_Combo; choosing a layer there starts the layer,
    ''' attribute, element and button chain.
    ''' </summary>
    Private Sub frmLocalizar_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        '*** MONTA OS TEXTOS NO IDIOMA ESOLHIDO
        AcqMontaIdioma()
        Try
            '*** ATUALIZA OS LAYERS DO COMBOE LISTVIEW E SELECIONA VISIBLES ***
            AcqAtualizaListaLayers_Combo(Me.cboLay, True)
        Catch ex As Exception
            ' Load errors are only reported, and the form stays open with whatever the combo
            ' holds.
            MessageBox.Show(TxtIdioma(0) & " frmLocalizar_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

End Class
