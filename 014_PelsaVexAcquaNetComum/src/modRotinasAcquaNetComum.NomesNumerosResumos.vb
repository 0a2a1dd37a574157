' Provides shared helpers: message display, name/number lookups against Jet databases, saving the
' project database, renaming a table, summary statistics over series, and mapping between
' binary-file positions and database numbers. Most helpers read or write the globals in
' modVariaveisAcquaNetComum. The plain lookups open their own connection to AcqBcoTrab.mdb under
' AcqDirInst and close it before returning. The AnaComp variants reuse the CnxTrab connection that
' AcqPodeComparar opens for each comparative-analysis network and leaves open, so AcqPodeComparar
' must run first. The summary functions all walk 1-based arrays from index 1 to Quantos and ignore
' element 0.
Imports FarPoint.Win.Spread
Imports OleDb
Imports System.IO
Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel
Imports PelsaVex.Uteis.FuncoesComuns
Imports LorlaRel.NetCW
Imports LorlaRel.Layers
Imports System.Globalization
Imports PelsaVex.AcquaNetRelax
Imports System.Text

Partial Public Module modRotinasAcquaNetComum

#Region " Geral "

    ''' <summary>
    ''' Shows the message first, then brings the user to the spot to fix. Pass Nothing for the tab
    ''' control or control, or a negative sheet, to skip a step. The tab is selected before Focus so
    ''' the control is on the visible page.
    ''' </summary>
    Public Sub AcqMostraMensagem(ByVal QualMsgTxt As String, ByVal QualTabCtrl As TabControl,
                            ByVal QualSelTab As Integer, ByVal QualCtrl As Windows.Forms.Control, ByVal QualSheet As Integer,
                            ByVal QualRow As Integer, ByVal QualCol As Integer)
        MessageBox.Show(QualMsgTxt, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
        If QualTabCtrl IsNot Nothing Then
            QualTabCtrl.SelectTab(QualSelTab)
        End If
        If QualCtrl IsNot Nothing Then
            QualCtrl.Focus()
        End If
        ' Any QualSheet of 0 or more casts QualCtrl to FpSpread, so that case needs an FpSpread
        ' control. Other controls must be passed with a negative sheet.
        If QualSheet >= 0 Then
            With CType(QualCtrl, FpSpread)
                .ActiveSheet = CType(QualCtrl, FpSpread).Sheets(QualSheet)
                CType(QualCtrl, FpSpread).Sheets(QualSheet).SetActiveCell(QualRow, QualCol)
            End With
        End If
    End Sub

#End Region

#Region " Funções "

    ''' <summary>
    ''' Returns the file name when Quem is "NOME" in any letter case. Any other Quem returns the
    ''' folder with its trailing backslash (or slash), so folder &amp; name rebuilds the path. For
    ''' example, "C:\a\b.mdb" gives "b.mdb" or "C:\a\". A separator only at position 0 counts as no
    ''' folder.
    ''' </summary>
    Public Function AcqNomeArq_Rota(ByVal RotaCompleta As String, ByVal Quem As String) As String

        Dim PosBarra As Integer
        Dim Resp As String

        ' Backslash and forward slash are both separators, and the last one found splits folder
        ' from name.
        PosBarra = RotaCompleta.LastIndexOfAny({"\"c, "/"c})
        If Quem.ToUpper = "NOME" Then
            If PosBarra > 0 Then
                Resp = RotaCompleta.Substring(PosBarra + 1)
            Else
                Resp = RotaCompleta
            End If
        Else
            If PosBarra > 0 Then
                Resp = RotaCompleta.Substring(0, PosBarra + 1)
            Else
                Resp = ""
            End If
        End If
        Return Resp

    End Function

    ''' <summary>
    ''' Looks up a link by its exact name in Tk_Lnk_FEA of the working database and returns the UID
    ''' of the first row found. Returns 0 when there is no row. A Nothing name is sent as an empty
    ''' string.
    ''' </summary>
    Public Function AcqNomeToNumLink(ByVal QualNome As String) As Integer
        'por enquanto so acha no Banco de trabalho/dez05
        Dim Resp As Integer = 0
        Dim TxtSQL As String

        ' The file name is appended directly, so AcqDirInst must already end with a path
        ' separator.
        Dim CnxAcq As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                          "Data source=" & modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;" &
                                          "Jet OLEDB:Database Password=<db_password>")
        CnxAcq.Open()

        TxtSQL = "SELECT UID FROM Tk_Lnk_FEA WHERE Nome = ?"
        Dim CmbAcq As New OleDbCommand(TxtSQL, CnxAcq)
        CmbAcq.Parameters.AddWithValue("Nome", If(QualNome, ""))
        Dim RecAcq As OleDbDataReader = CmbAcq.ExecuteReader
        If RecAcq.Read Then
            Resp = RecAcq.GetValue(RecAcq.GetOrdinal("UID"))
        End If
        RecAcq.Close() : RecAcq = Nothing
        CmbAcq.Dispose()
        CnxAcq.Close()

        Return Resp

    End Function

    ''' <summary>
    ''' Same lookup as AcqNomeToNumLink, but against network QualRede's CnxTrab, which
    ''' AcqPodeComparar opened. The connection is shared, so only the command and reader are
    ''' released here, not the connection.
    ''' </summary>
    Public Function AcqNomeToNumLinkAnaComp(ByVal QualNome As String, ByVal QualRede As Integer) As Integer
        'Por enquanto só busca configuração do AcquaNet/FEVEREIRO/2006
        'obtem o número de link mapeado da rede de analise comparativa no AcquaNet
        Dim Resp As Integer = 0
        Dim TxtSQL As String
        Dim RecAcq As OleDbDataReader

        TxtSQL = "SELECT UID FROM Tk_Lnk_FEA WHERE Nome = ?"
        Dim CmbAcq As New OleDbCommand(TxtSQL, modVariaveisAcquaNetComum.AcqVarAnaComp(QualRede).CnxTrab)
        CmbAcq.Parameters.AddWithValue("Nome", If(QualNome, ""))
        RecAcq = CmbAcq.ExecuteReader
        If RecAcq.Read Then
            Resp = RecAcq.GetValue(RecAcq.GetOrdinal("UID"))
        End If
        RecAcq.Close() : RecAcq = Nothing
        CmbAcq.Dispose()

        Return Resp

    End Function

    ''' <summary>
    ''' Returns NumPonto for the named point in the table AcqNomeTabela(TipoPto) &amp; "_FEA" of the
    ''' working database, or 0 if the name is not found. TipoPto picks the table; only the name is
    ''' passed as a parameter.
    ''' </summary>
    Public Function AcqNomeToNumPonto(ByVal QualNome As String, ByVal TipoPto As Integer) As Integer
        'por enquanto so acha no Banco de trabalho/dez05
        Dim Resp As Integer = 0
        Dim TxtSQL As String

        Dim CnxAcq As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                          "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" &
                                          "Jet OLEDB:Database Password=<db_password>")
        CnxAcq.Open()

        TxtSQL = "SELECT NumPonto FROM " & AcqNomeTabela(TipoPto) & "_FEA WHERE Nome = ?"
        Dim CmbAcq As New OleDbCommand(TxtSQL, CnxAcq)
        CmbAcq.Parameters.AddWithValue("Nome", If(QualNome, ""))
        Dim RecAcq As OleDbDataReader = CmbAcq.ExecuteReader
        If RecAcq.Read Then
            Resp = RecAcq.GetValue(RecAcq.GetOrdinal("NumPonto"))
        End If
        RecAcq.Close() : RecAcq = Nothing
        CmbAcq.Dispose()
        CnxAcq.Close()

        Return Resp

    End Function

    ''' <summary>
    ''' Point-number lookup on network QualRede's open CnxTrab. It needs AcqPodeComparar to have
    ''' opened that connection, and leaves it open for later calls.
    ''' </summary>
    Public Function AcqNomeToNumPontoAnaComp(ByVal QualNome As String, ByVal QualRede As Integer, ByVal TipoPto As Integer) As Integer
        'Por enquanto so busca configuração do AcquaNet/FEVEREIRO/2006
        'obtem o número de Ponto mapeado da rede de analise comparativa no AcquaNet
        Dim Resp As Integer = 0
        Dim TxtSQL As String
        Dim RecAcq As OleDbDataReader

        TxtSQL = "SELECT NumPonto FROM " & AcqNomeTabela(TipoPto) & "_FEA WHERE Nome = ?"
        Dim CmbAcq As New OleDbCommand(TxtSQL, modVariaveisAcquaNetComum.AcqVarAnaComp(QualRede).CnxTrab)
        CmbAcq.Parameters.AddWithValue("Nome", If(QualNome, ""))
        RecAcq = CmbAcq.ExecuteReader
        If RecAcq.Read Then
            Resp = RecAcq.GetValue(RecAcq.GetOrdinal("NumPonto"))
        End If
        RecAcq.Close() : RecAcq = Nothing
        CmbAcq.Dispose()

        Return Resp

    End Function

    ''' <summary>
    ''' Returns the 1-based index of the first network whose database file name equals QualNomeRede
    ''' plus ".mdb", or 0 if none does. For example, "RedeA" matches an entry whose AcqDirNomeRede
    ''' is "C:\x\RedeA.mdb". With duplicate file names, only the first index is ever returned.
    ''' </summary>
    Public Function AcqNomeToNumRede(ByVal QualNomeRede As String) As Integer
        'Acha o numero da rede a partir de seu nome (ATENÇÃO)
        'so será válido para o caso de não haver redes repetidas
        'da forma que estão as rotinas, não pode haver redes repetidas
        Dim Resp As Integer = 0
        Dim NumRede As Integer

        For NumRede = 1 To modVariaveisAcquaNetComum.AcqTotAnaComp
            ' "Nome" makes AcqNomeArq_Rota return only the file name, so the folder part of
            ' AcqDirNomeRede plays no role in the match.
            If QualNomeRede & ".mdb" = AcqNomeArq_Rota(modVariaveisAcquaNetComum.AcqVarAnaComp(NumRede).AcqDirNomeRede, "Nome") Then
                Resp = NumRede
                Exit For
            End If
        Next

        Return Resp
    End Function

    ''' <summary>
    ''' Searches the four point tables for types 1 to 4 in order and returns the Nome from the first
    ''' one that holds QualNumPonto, or "" if none does.
    ''' </summary>
    Public Function AcqNumPontoToNome(ByVal QualNumPonto As Integer) As String
        'por enquanto so acha no Banco de trabalho/dez05
        Dim Resp As String = ""
        Dim TxtSQL As String = ""
        Dim CmbAcq As OleDbCommand = Nothing

        Dim CnxAcq As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                          "Data source=" & modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;" &
                                          "Jet OLEDB:Database Password=<db_password>")
        CnxAcq.Open()

        Dim RecAcq As OleDbDataReader = Nothing
        Dim TipoPto As Integer
        For TipoPto = 1 To 4
            TxtSQL = "SELECT Nome FROM " & modVariaveisAcquaNetComum.AcqNomeTabela(TipoPto) & "_FEA WHERE NumPonto = " & QualNumPonto
            CmbAcq = New OleDbCommand(TxtSQL, CnxAcq)
            ' A reader left open by Exit For is closed after the loop, while each miss closes its
            ' reader here before the next command runs on the same connection.
            RecAcq = CmbAcq.ExecuteReader
            With RecAcq
                If .Read Then
                    Resp = .GetString(.GetOrdinal("Nome"))
                    Exit For
                End If
                .Close()
            End With
        Next TipoPto
        RecAcq.Close()
        CmbAcq.Dispose()
        CnxAcq.Close()

        Return Resp

    End Function

    ''' <summary>
    ''' Same four-table search as AcqNumPontoToNome, run on network QualRede's shared CnxTrab, which
    ''' stays open afterwards.
    ''' </summary>
    Public Function AcqNumPontoToNomeAnaComp(ByVal QualNumPonto As Integer, ByVal QualRede As Integer) As String
        'Por enquanto só busca configuração do AcquaNet/FEVEREIRO/2006
        'Retorna o nome de um ponto a partir do seu número, cfe registro do Acquanet
        Dim Resp As String = ""
        Dim TxtSQL As String = ""
        Dim CmbAcq As OleDbCommand = Nothing

        Dim RecAcq As OleDbDataReader = Nothing
        Dim TipoPto As Integer
        For TipoPto = 1 To 4
            TxtSQL = "SELECT Nome FROM " & modVariaveisAcquaNetComum.AcqNomeTabela(TipoPto) & "_FEA WHERE NumPonto = " & QualNumPonto
            CmbAcq = New OleDbCommand(TxtSQL, modVariaveisAcquaNetComum.AcqVarAnaComp(QualRede).CnxTrab)
            RecAcq = CmbAcq.ExecuteReader
            With RecAcq
                If .Read Then
                    Resp = .GetString(.GetOrdinal("Nome"))
                    Exit For
                End If
                .Close()
            End With
        Next
        RecAcq.Close()
        CmbAcq.Dispose()

        Return Resp

    End Function

    ''' <summary>
    ''' Returns the point type (1 to 4) of the first table in which QualNumPonto exists, or 0 if it
    ''' is in none. For example, a point present only in the type-3 table gives 3. Only whether a
    ''' row exists matters; the UID read is not used.
    ''' </summary>
    Public Function AcqNumPontoToTipo(ByVal QualNumPonto As Integer) As Integer
        'por enquanto so acha no Banco de trabalho/dez05
        Dim Resp As Integer = 0
        Dim TxtSQL As String = ""
        Dim CmbAcq As OleDbCommand = Nothing

        Dim CnxAcq As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                          "Data source=" & modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;" &
                                          "Jet OLEDB:Database Password=<db_password>")
        CnxAcq.Open()

        Dim RecAcq As OleDbDataReader = Nothing
        Dim TipoPto As Integer
        For TipoPto = 1 To 4
            TxtSQL = "SELECT UID FROM " & modVariaveisAcquaNetComum.AcqNomeTabela(TipoPto) & "_FEA WHERE NumPonto = " & QualNumPonto
            CmbAcq = New OleDbCommand(TxtSQL, CnxAcq)
            RecAcq = CmbAcq.ExecuteReader
            With RecAcq
                If .Read Then
                    Resp = TipoPto
                    Exit For
                End If
                .Close()
            End With
        Next TipoPto
        RecAcq.Close()
        CmbAcq.Dispose()
        CnxAcq.Close()

        Return Resp

    End Function

    ''' <summary>
    ''' Returns True for keys outside the set accepted for the field type, and False otherwise. Any
    ''' Tipo other than 0, 1 or 2 always gives False.
    ''' </summary>
    Public Function AcqObjKeyPress(ByVal QualTecla As Char, ByVal Tipo As Integer) As Boolean

        Dim Resp As Boolean = False

        Select Case Tipo
            Case 0  'Inteiro
                If CStr(QualTecla) = "," Or CStr(QualTecla) = "." Then
                    Resp = True
                End If
            Case 1  'Real
                ' For real numbers only the separator that is not the current culture's decimal
                ' separator returns True. With "," as the decimal separator, typing "." returns
                ' True and "," returns False.
                If (CStr(QualTecla) = "," And NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = ".") Or
                (CStr(QualTecla) = "." And NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = ",") Then
                    Resp = True
                End If
            Case 2  'Nome	(A...Z, 0...9, a...z, _ , -)
                ' Type 2 accepts backspace (8), minus (45), ASCII digits, ASCII letters and
                ' underscore. Any other code, including accented letters, reaches Case Else and
                ' returns True.
                Select Case ASC(QualTecla)
                    Case 8, 45  'Caso seja backspace ou - (menos)  
                    Case 48 To 57   '0 - 9
                    Case 65 To 90   'A - Z
                    Case 95     '_
                    Case 97 To 122   'a - z
                    Case Else
                        Resp = True
                End Select
        End Select

        Return Resp

    End Function

    ''' <summary>
    ''' Opens every comparative network's database and loads its Tk_Gerais settings into its
    ''' AcqVarAnaComp entry. Compares each network from the second on against the first. On success,
    ''' copies the first network's settings into AcqTkG. The connections stay open in CnxTrab for
    ''' the AnaComp lookup functions. On an exception, the error is shown and the result stays
    ''' False.
    ''' </summary>
    Public Function AcqPodeComparar() As Boolean
        'Verifica se as redes da analise comparativa tem as mesmas configurações gerais
        Dim Resp As Boolean
        Dim PodeComparar As Boolean
        Dim NumRede As Integer
        Dim RecAcq As OleDbDataReader
        Dim TxtMsg As String = ""

        Try
            PodeComparar = True
            For NumRede = 1 To modVariaveisAcquaNetComum.AcqTotAnaComp
                With modVariaveisAcquaNetComum.AcqVarAnaComp(NumRede)
                    ' Each call replaces CnxTrab with a new connection. AcqDirNomeRede is a full
                    ' file path here, unlike AcqDirInst, which is used as a folder elsewhere.
                    .CnxTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" &
                                                   "Data source=" & .AcqDirNomeRede & ";" &
                                                   "Jet OLEDB:Database Password=<db_password>")
                    .CnxTrab.Open()

                    Dim CmbAcq As New OleDbCommand("SELECT Intervalo, DataHoraIni, Duracao, Horizonte, TipoSimul, OptCalc, NumEH, AlgOti, Cte_ResVmeta, Cte_ResQnat, Cte_PasLanc, Cte_PasQnat, Cte_DemDem, Cte_DemQnat, Cte_LnkCmax FROM Tk_Gerais", .CnxTrab)
                    RecAcq = CmbAcq.ExecuteReader
                    ' Only the first Tk_Gerais row is read. If the table is empty, the entry keeps
                    ' whatever values it already held and the comparison uses those.
                    If RecAcq.Read Then
                        .AcqIntervalo = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("Intervalo")))
                        .AcqDataHoraIni = CDate(RecAcq.GetValue(RecAcq.GetOrdinal("DataHoraIni")))
                        .AcqDuracao = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("Duracao")))
                        .AcqHorizonte = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("Horizonte")))
                        .AcqTipoSimul = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("TipoSimul")))
                        .AcqOptCalc = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("OptCalc")))
                        .AcqNumEH = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("NumEH")))
                        .AcqAlgOti = CInt(RecAcq.GetValue(RecAcq.GetOrdinal("AlgOti")))
                        .AcqCte_DemDem = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_DemDem"))
                        .AcqCte_DemQnat = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_DemQnat"))
                        .AcqCte_LnkCmax = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_LnkCmax"))
                        .AcqCte_PasLanc = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_PasLanc"))
                        .AcqCte_PasQnat = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_PasQnat"))
                        .AcqCte_ResQnat = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_ResQnat"))
                        .AcqCte_ResVmeta = RecAcq.GetBoolean(RecAcq.GetOrdinal("Cte_ResVmeta"))
                    End If
                    RecAcq.Close()
                    CmbAcq.Dispose()

                    'compara com a primeira rede
                    If NumRede > 1 Then
                        If .AcqIntervalo <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqIntervalo Then
                            PodeComparar = False
                            TxtMsg = TxtIdioma(171)
                        End If
                        If .AcqDataHoraIni <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqDataHoraIni Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(172)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(172)
                            End If
                        End If
                        If .AcqDuracao <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqDuracao Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(173)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(173)
                            End If
                        End If
                        If .AcqHorizonte <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqHorizonte Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(174)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(174)
                            End If
                        End If
                        If .AcqTipoSimul <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTipoSimul Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(175)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(175)
                            End If
                        End If
                        If .AcqOptCalc <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqOptCalc Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(176)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(176)
                            End If
                        End If
                        If .AcqNumEH <> modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqNumEH Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(177)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(177)
                            End If
                        End If
                        If Not .AcqCte_DemDem = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_DemDem Or
                           Not .AcqCte_DemQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_DemQnat Or
                           Not .AcqCte_LnkCmax = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_LnkCmax Or
                           Not .AcqCte_PasLanc = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_PasLanc Or
                           Not .AcqCte_PasQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_PasQnat Or
                           Not .AcqCte_ResQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_ResQnat Or
                           Not .AcqCte_ResVmeta = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_ResVmeta Then
                            PodeComparar = False
                            If TxtMsg = "" Then
                                TxtMsg = TxtIdioma(195)
                            Else
                                TxtMsg = TxtMsg & System.Environment.NewLine & TxtIdioma(195)
                            End If
                        End If
                    End If

                    ' Stops at the first incompatible network and shows both paths and the
                    ' reasons. Later networks are not opened, and AcqTkG is left unchanged.
                    If Not PodeComparar Then
                        MessageBox.Show(TxtIdioma(178) & System.Environment.NewLine & System.Environment.NewLine &
                                        modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqDirNomeRede & System.Environment.NewLine &
                                        modVariaveisAcquaNetComum.AcqVarAnaComp(NumRede).AcqDirNomeRede & System.Environment.NewLine & System.Environment.NewLine &
                                        TxtIdioma(179) & System.Environment.NewLine & System.Environment.NewLine & TxtMsg & ".",
                                        "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return PodeComparar
                    End If
                End With
            Next

            'as redes são compatíveis: assume as configurações gerais da primeira rede
            If PodeComparar Then
                ' AlgOti is copied here as well, so AcqTkG takes network 1's value even though it
                ' was never compared.
                With modVariaveisAcquaNetComum.AcqTkG
                    .AcqIntervalo = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqIntervalo
                    .AcqDataHoraIni = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqDataHoraIni
                    .AcqDuracao = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqDuracao
                    .AcqHorizonte = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqHorizonte
                    .AcqTipoSimul = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqTipoSimul
                    .AcqOptCalc = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqOptCalc
                    .AcqNumEH = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqNumEH
                    .AcqAlgOti = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqAlgOti
                    .AcqCte_DemDem = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_DemDem
                    .AcqCte_DemQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_DemQnat
                    .AcqCte_LnkCmax = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_LnkCmax
                    .AcqCte_PasLanc = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_PasLanc
                    .AcqCte_PasQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_PasQnat
                    .AcqCte_ResQnat = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_ResQnat
                    .AcqCte_ResVmeta = modVariaveisAcquaNetComum.AcqVarAnaComp(1).AcqCte_ResVmeta
                End With
            End If
            Resp = PodeComparar

        Catch exc As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqPodeComparar." & System.Environment.NewLine & exc.Message, "PelsaVex-AcquaNet", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Resp

    End Function

#End Region

#Region " Redes "

    ''' <summary>
    ''' Deletes top links with no end point, then copies the working database over AcqDirPrj &amp;
    ''' AcqNomePrj, replacing any existing file. AcqMontaIdioma runs first because the messages
    ''' below use TxtIdioma.
    ''' </summary>
    Public Sub AcqRedeAcquaNetSalva()

        AcqMontaIdioma()

        Try
            'Deleta os links de topo que tenham o ponto de fim = 0
            AcqApagaLnkSemPtoFim()

            'Copia o projeto na pasta dos .prj
            File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)

            ' AcqDirPrj must end with a separator. AcqRedeAcquaNetSalvaComo ensures this by taking
            ' it from AcqNomeArq_Rota with a folder request.
            MessageBox.Show(TxtIdioma(43) & " " & AcqNomePrj & " " & TxtIdioma(44), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The changed-network flag is cleared only after the copy succeeds. If an exception
            ' occurs it keeps its value.
            modVariaveisAcquaNetComum.AcqMudouRede = False

        Catch exc As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqRedeAcquaNetSalva." & System.Environment.NewLine & exc.Message, "PelsaVex-AcquaNet", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps reopening the save dialog until the user picks an allowed name or cancels. Cancel
    ''' exits the loop without saving anything.
    ''' </summary>
    Public Sub AcqRedeAcquaNetSalvaComo()
        Dim AchouNome As Boolean
        Dim NovaRota As String
        Dim SalvarRede As New SaveFileDialog

        AcqMontaIdioma()

        Try
            With SalvarRede
                .Filter = TxtIdioma(45) & " (*.mdb)|*.mdb"
                .Title = TxtIdioma(46)
                .DefaultExt = "mdb"
                .FileName = modVariaveisAcquaNetComum.AcqNomePrj
                .CheckFileExists = False
            End With

            Do
                If SalvarRede.ShowDialog() = DialogResult.OK Then
                    Dim NovoNome As String
                    NovoNome = AcqNomeArq_Rota(SalvarRede.FileName, "Nome")
                    NovaRota = AcqNomeArq_Rota(SalvarRede.FileName, "Rota")
                    ' The working database and three other built-in database names are refused,
                    ' compared ignoring letter case, so the copy can never overwrite them. A
                    ' refusal shows TxtIdioma(47), and the loop then shows the dialog again.
                    If Not String.Equals(NovoNome, "AcqBcoTrab.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NovoNome, "AcqBcoVazio.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NovoNome, "AcqBcoGis.mdb", StringComparison.OrdinalIgnoreCase) And Not String.Equals(NovoNome, "AcqBcoDemResum.mdb", StringComparison.OrdinalIgnoreCase) Then
                        ' AcqRedeAcquaNetSalva builds its target from these two globals, so they
                        ' must be set before it is called.
                        modVariaveisAcquaNetComum.AcqDirPrj = NovaRota
                        modVariaveisAcquaNetComum.AcqNomePrj = NovoNome
                        AcqRedeAcquaNetSalva()
                        AchouNome = True
                    Else
                        MessageBox.Show(TxtIdioma(47))
                    End If
                Else
                    AchouNome = True
                End If
            Loop While Not AchouNome

        Catch exc As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqRedeAcquaNetSalvaComo." & System.Environment.NewLine & exc.Message, "PelsaVex-AcquaNet", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region " Bando de Dados "

    ''' <summary>
    ''' Renames a table in the working database through an ADOX catalog. Only the first table whose
    ''' name equals oldName is renamed; if none matches, nothing changes.
    ''' </summary>
    Public Sub AcqRenameTable(ByVal oldName As String, ByVal newName As String)
        ' Define variables.
        Dim cnn As New ADODB.Connection
        Dim cat As New ADOX.Catalog
        Dim i As Integer

        ' Set Connection to the connection used to open Cat.
        cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & modVariaveisAcquaNetComum.AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<db_password>"
        cnn.Open()
        cat.ActiveConnection = cnn

        For i = 0 To cat.Tables.Count - 1
            If cat.Tables(i).Name = oldName Then
                cat.Tables(i).Name = newName
                Exit For
            End If
        Next
        cnn.Close()
        cnn = Nothing
        cat = Nothing
    End Sub

#End Region

#Region " Resumos "

    ''' <summary>
    ''' Summarises Vetor1 over indices 1 to Quantos, choosing the summary with QualResumo. The
    ''' result is set only at the last index, so a Quantos of 0 or less, or an unknown QualResumo,
    ''' returns 0.
    ''' </summary>
    Function AcqResumAcum(ByVal Vetor1() As Single, ByVal Vetor2() As Single, ByVal Quantos As Integer, ByVal QualResumo As Integer) As Single

        Dim I As Integer
        Dim Quanto As Single
        Dim Dividendo As Integer
        Dim Resp As Single

        For I = 1 To Quantos
            Select Case QualResumo
                Case 0  'Acumulado de Volume
                    If Vetor1(I) > 0 Then _
                        Quanto += Vetor1(I)
                ' Positive values only, each multiplied by 2.628 before summing. For example, 10
                ' and 20 give 78.84.
                Case 1  'Acumulado de Volume em L/s vazao
                    If Vetor1(I) > 0 Then _
                        Quanto += (Vetor1(I) * 2.628)  'de LPS para m3 no AMPL
                ' Plain mean of every value, negatives included. For example, 2, 4 and 6 give 12 /
                ' 3 = 4.
                Case 2  'Medio
                    Quanto += Vetor1(I)
                Case 3  'Medio positivo
                    ' The test is on Vetor1 but the sum is taken from Vetor2. For example, Vetor1
                    ' = 5, -1, 3 and Vetor2 = 10, 20, 30 give (10 + 30) / 2 = 20. If no Vetor1
                    ' value is positive, the result is -1.
                    If Vetor1(I) > 0 Then
                        Quanto += Vetor2(I)
                        Dividendo += 1
                    End If
            End Select
            If I = Quantos Then
                Select Case QualResumo
                    Case 0, 1     'Acumulado de Volume e de Volume em L/s vazao,
                        Resp = Quanto
                    Case 2      'Médios
                        Resp = Quanto / Quantos
                    Case 3      'Média do periodo que tem valores positivos
                        If Dividendo > 0 Then
                            Resp = Quanto / Dividendo
                        Else
                            Resp = -1
                        End If
                End Select
            End If
        Next

        Return Resp

    End Function

    ''' <summary>
    ''' Counts how many of the indices 1 to Quantos meet the condition chosen by QualResumo, and
    ''' returns that count as a percentage of Quantos. A Quantos of 0 or less returns 0.
    ''' </summary>
    Function AcqResumFreq(ByVal Vetor1() As Single, ByVal Vetor2() As Single, ByVal Valor As Single, ByVal Quantos As Integer, ByVal QualResumo As Integer) As Single
        'Retorna o numero (frequencia) de horas com valores menores/maiores que "valor" ou uma grandeza,
        'dividido pelo numero total de horas no T.
        Dim I As Integer
        Dim Quanto As Integer
        Dim Resp As Single

        For I = 1 To Quantos
            Select Case QualResumo
                Case 0, 4  'Menores que ano base (Resumo0)  ou Menores que perfil base (Resumo4)
                    If Vetor1(I) < Vetor2(I) Then
                        Quanto += 1
                    End If
                Case 1  'Maior que Valor real
                    If Vetor1(I) > Valor Then
                        Quanto += 1
                    End If
                Case 2  'Menor ou igual a Valor real
                    If Vetor1(I) <= Valor Then
                        Quanto += 1
                    End If
                Case 3  'Menor que Valor percentual
                    ' Valor acts as a fraction of Vetor2. With Valor = 0.8 and Vetor2 = 100, a
                    ' Vetor1 of 70 is counted and a Vetor1 of 80 is not.
                    If Vetor1(I) < Vetor2(I) * Valor Then
                        Quanto += 1
                    End If
            End Select
            If I = Quantos Then
                ' VB's / operator divides in floating point, so 1 hit in 3 gives 33.33 rather than
                ' 0.
                Resp = (Quanto / Quantos) * 100  'em percentagem
                Exit For
            End If
        Next

        Return Resp

    End Function

    ''' <summary>
    ''' Largest value among indices 1 to Quantos. Resp starts at 0, so the result is never below 0;
    ''' all-negative data or a Quantos of 0 gives 0.
    ''' </summary>
    Function AcqResumMax(ByVal Vetor1() As Single, ByVal Quantos As Integer) As Single

        Dim I As Integer
        Dim Resp As Single

        For I = 1 To Quantos
            If Vetor1(I) > Resp Then
                Resp = Vetor1(I)
            End If
        Next

        Return Resp

    End Function

    ''' <summary>
    ''' Seeded with Vetor1(1) before the loop, so index 1 must exist even when Quantos is below 2.
    ''' With Quantos = 1 the result is just Vetor1(1).
    ''' </summary>
    Function AcqResumMin(ByVal Vetor1() As Single, ByVal Quantos As Integer) As Single

        Dim I As Integer
        Dim Resp As Single

        Resp = Vetor1(1)
        For I = 2 To Quantos
            If Vetor1(I) < Resp Then
                Resp = Vetor1(I)
            End If
        Next

        Return Resp

    End Function

    ''' <summary>
    ''' Returns the length of the longest unbroken run of indices that meet the chosen condition.
    ''' Each failing index closes the current run and resets it to 0. For example, true, true,
    ''' false, true, true, true gives runs of 2 and 3, so the result is 3.
    ''' </summary>
    Function AcqResumTmax(ByVal Vetor1() As Single, ByVal Vetor2() As Single, ByVal Valor As Single, ByVal Quantos As Integer, ByVal QualResumo As Integer) As Integer

        Dim Resp As Integer
        Dim I As Integer
        Dim Maior As Integer
        Dim Acum As Integer

        For I = 1 To Quantos
            Select Case QualResumo
                Case 0, 3  'Maior tempo(duração) com valores abaixo do ano base
                    If Vetor1(I) < Vetor2(I) Then	'Menor que ano base 
                        Acum += 1
                    Else
                        If Acum > Maior Then _
                            Maior = Acum	'só guarda o ultimo dia, que esta dentro do período
                        Acum = 0	'zera o acumulador
                    End If
                Case 1  'Maior tempo(duração) com menores que valor
                    If Vetor1(I) <= Valor Then	'Menor ou igual a um valor fixo
                        Acum += 1
                    Else
                        If Acum > Maior Then _
                            Maior = Acum
                        Acum = 0
                    End If
                Case 2  'Maior tempo(duração) com menores que valor percentual
                    If Vetor1(I) < Vetor2(I) * Valor Then	'Menor que uma percentagem do ano base
                        Acum += 1
                    Else
                        If Acum > Maior Then _
                            Maior = Acum
                        Acum = 0
                    End If
            End Select
            ' A run that reaches the last index is never closed by a failing value, so it is
            ' compared here before the result is set.
            If I = Quantos Then
                If Acum > Maior Then _
                    Maior = Acum
                Resp = Maior
                Exit For
            End If
        Next

        Return Resp

    End Function

#End Region

#Region " Retorno número de elemento "

    ''' <summary>
    ''' Linear search returning the first index from 1 to TotLnk whose AcqNumLnkArqDados value
    ''' equals QualNum. With no match the function ends without a Return, so it gives Integer's
    ''' default, 0.
    ''' </summary>
    Public Function AcqRetNumLnkArqDados(ByVal QualNum As Integer, ByVal TotLnk As Integer) As Integer
        'retorna o elemento do array numLnkArqDados que contem o valor numerico "QualNum"
        Dim I As Integer

        For I = 1 To TotLnk
            If modVariaveisAcquaNetComum.AcqNumLnkArqDados(I) = QualNum Then
                Return I
            End If
        Next

    End Function

    ''' <summary>
    ''' Inverse of AcqRetNumLnkArqDados. If AcqNumLnkArqDados(3) = 57, that function maps 57 to 3
    ''' and this one maps 3 to 57. QualNum must be a valid index into the array.
    ''' </summary>
    Public Function AcqRetNumLnkBcoDados(ByVal QualNum As Integer) As Integer
        'retorna o valor existente na posição de um array - serve para achar o
        'Uid de um link a partir de um UId existente no arquivo de dados binario
        'er: AcqNumLnkArqDados (QualNum) = UidLnk

        Return modVariaveisAcquaNetComum.AcqNumLnkArqDados(QualNum)

    End Function

    ''' <summary>
    ''' Same first-match search over AcqNumPtoArqDados for points, returning 0 when no index from 1
    ''' to TotPto holds QualNum.
    ''' </summary>
    Public Function AcqRetNumPtoArqDados(ByVal QualNum As Integer, ByVal TotPto As Integer) As Integer
        'retorna o elemento do array AcqNumPtoArqDados que contem o valor numerico "QualNum"
        Dim I As Integer

        For I = 1 To TotPto
            If modVariaveisAcquaNetComum.AcqNumPtoArqDados(I) = QualNum Then
                Return I
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns the value stored at position QualNum of AcqNumPtoArqDados, reversing
    ''' AcqRetNumPtoArqDados. QualNum must be a valid index into the array.
    ''' </summary>
    Public Function AcqRetNumPtoBcoDados(ByVal QualNum As Integer) As Integer

        Return modVariaveisAcquaNetComum.AcqNumPtoArqDados(QualNum)

    End Function

#End Region

End Module
