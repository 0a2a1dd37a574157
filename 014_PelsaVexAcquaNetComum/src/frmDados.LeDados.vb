' Loads the data set chosen by AcqDados from the Access work database and shows it in the sprDados
' spreadsheet when the form opens. The sheets are prepared first, by AcqMontaPlanDadosCte when the
' chosen kind is flagged constant in AcqTkG and by AcqMontaPlanDados otherwise. A Select Case on
' AcqDados then runs queries for each element of AcqVarDados, from 1 to AcqTotDados. Each value
' goes to a cell whose row and column come from the element index, the EstHidr value, or the
' record's Data or NumValor. In comparison mode each element is read through the connection of its
' own network in AcqVarAnaComp and the form only shows data. Several branches also fill arrays
' declared outside this method (Vmeta, Vmax, Vmin, Cmin, Cmax), and Carregou becomes True only
' after every step succeeds.
Imports OleDb
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.AcquaNetRelax.ServicoRelax
Imports PelsaVex.Uteis


Partial Public Class frmDados
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Abre banco, procura e exibe os dados
    ''' </summary>
    Private Sub frmDados_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' ValInt holds the sheet row computed for each time-series record. Some branches reset it
        ' to 0 before their reader loop. If AcqIntervalo matches none of the Case values, ValInt
        ' keeps the row of the previous record, or 0 for the first one.
        Dim ValInt As Integer
        Dim I, J, K, NumCol As Integer
        Dim CmdAccess As OleDbCommand
        Dim Leitor As OleDbDataReader
        Dim CnxTrab As OleDbConnection
        ' Tabela and CampoChave are set by the inner Select Case blocks just before the SQL text
        ' is built. In the quality-concentration branch CampoChave names the value column that is
        ' selected and read, not the column used in the WHERE filter.
        Dim CampoChave As String = ""
        Dim Tabela As String = ""
        Dim Tipo As String = ""
        ' Grows by one slot per name while the combo list is collected. It stays Nothing when no
        ' table returns a name, and that case is handled by an early exit before it is sorted.
        Dim NomeTmp() As String

        Dim DataTmp As Date

        ' Runs before the Try block, so an exception raised here is not handled by the Catch below
        ' and the form is not closed by it.
        AcqMontaIdioma()

        Try
            ' In comparison mode the form only shows data: OK is hidden and Cancel is relabelled
            ' with TxtIdioma(2). Every query below then uses the connection of the network the
            ' element belongs to.
            If AcqEstaComparando Then
                botOk.Visible = False
                botCanc.Text = TxtIdioma(2)
            End If

            ' The caption is chosen from the data kind alone, so it is the same in normal and
            ' comparison mode.
            Me.Text = Titulo(AcqDados)

            'Configura planilha Dados para receber dados
            If (AcqDados = AcqDad.AcqResVolMeta And AcqTkG.AcqCte_ResVmeta) Or _
            (AcqDados = AcqDad.AcqPasLanc And AcqTkG.AcqCte_PasLanc) Or _
            (AcqDados = AcqDad.AcqDemDem And AcqTkG.AcqCte_DemDem) Or _
            (AcqDados = AcqDad.AcqLnkCmax And AcqTkG.AcqCte_LnkCmax) Or _
            (AcqDados = AcqDad.AcqResQnat And AcqTkG.AcqCte_ResQnat) Or _
            (AcqDados = AcqDad.AcqPasQnat And AcqTkG.AcqCte_PasQnat) Or _
            (AcqDados = AcqDad.AcqDemQnat And AcqTkG.AcqCte_DemQnat) Then
                ' The constant layout is used only when the chosen kind has its AcqCte flag set in
                ' AcqTkG. The same seven kind/flag pairs decide later whether the constant or the
                ' series reading code runs, so these tests and the ones inside the Select Case
                ' must stay in step. Each sheet receives its own index, which lets the layout
                ' differ per sheet.
                For K = 0 To sprDados.Sheets.Count - 1
                    AcqMontaPlanDadosCte(sprDados.Sheets(K), K)
                Next K
            Else
                ' All other kinds, including kinds that have no constant flag at all, get the
                ' series layout.
                For K = 0 To sprDados.Sheets.Count - 1
                    AcqMontaPlanDados(sprDados.Sheets(K), K)
                Next K
            End If

            'Cria conexão
            CnxTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
            AcqDirInst & "AcqBcoTrab.mdb" & _
            ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

            ' The work connection is opened in both modes and is closed on each way out of this
            ' method: at the end, in the two early exits of the AcqDemLanc branch, and in the
            ' Catch. Connections taken from AcqVarAnaComp are neither opened nor closed here.
            CnxTrab.Open()

            'formata planilha dados e cria leitor de dados
            Select Case AcqDados
                ' Gives one row per element: row K-1 receives VolMax, VolMin and VolIni in columns
                ' 0, 1 and 2. An element with no Tk_Res_FEA record keeps the row as the sheet
                ' setup left it.
                Case AcqDad.AcqResVolCarac

                    For K = 1 To AcqTotDados

                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            ' This query and the comparison-mode query below it differ only in the
                            ' connection. The work connection is used normally; in comparison mode
                            ' it is the CnxTrab of AcqVarAnaComp indexed by the element's
                            ' AcqNumRede. The element number is joined into the SQL text as a
                            ' literal.
                            CmdAccess = New OleDbCommand("SELECT VolMax, VolMin, VolIni FROM Tk_Res_FEA WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT VolMax, VolMin, VolIni FROM Tk_Res_FEA WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' Only the first matching record is used. Any further Tk_Res_FEA rows with
                        ' the same NumPonto are ignored.
                        If Leitor.Read = True Then
                            sprDados.Sheets(0).Cells(K - 1, 0).Value = Leitor.GetValue(Leitor.GetOrdinal("VolMax"))
                            sprDados.Sheets(0).Cells(K - 1, 1).Value = Leitor.GetValue(Leitor.GetOrdinal("VolMin"))
                            sprDados.Sheets(0).Cells(K - 1, 2).Value = Leitor.GetValue(Leitor.GetOrdinal("VolIni"))
                        End If
                        ' The reader is closed and the command disposed before the next element's
                        ' command runs, so at most one reader is open on the connection at a time.
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                    ' Outside comparison mode this branch also prepares Vmeta, indexed by element,
                    ' EstHidr and period. The shape of Vmeta and the table it is read from depend
                    ' on AcqCte_ResVmeta and on AcqTipoSimul.
                    If Not AcqEstaComparando Then

                        If AcqTkG.AcqCte_ResVmeta Then 'Considera Valor constante

                            ' AcqTipoSimul 0 reads the SC table ordered by Data. Any other value
                            ' reads the PT table ordered by NumValor.
                            If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                                ReDim Vmeta(AcqTotDados, AcqTkG.AcqNumEH, 1)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        Vmeta(K, I, 1) = 1
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqResVmetaSC " & _
                                        "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY Data", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' Do While followed by Exit Do reads at most one record.
                                        ' The earliest record by Data becomes the constant, and
                                        ' with no record the default 1 remains.
                                        Do While Leitor.Read = True
                                            Vmeta(K, I + 1, 1) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                            Exit Do
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                                ' Same shape and default as the SC case. The value is the record
                                ' with the lowest NumValor instead of the earliest Data.
                                ReDim Vmeta(AcqTotDados, AcqTkG.AcqNumEH, 1)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        Vmeta(K, I, 1) = 1
                                    Next
                                Next

                                ' The loop structure matches the SC case above, so the same
                                ' sheet-count-to-AcqNumEH relation applies.
                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqResVmetaPT " & _
                                        "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY NumValor", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' Reads only the first record in NumValor order.
                                        Do While Leitor.Read = True
                                            Vmeta(K, I + 1, 1) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                            Exit Do
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            End If

                        Else
                            ' For a series the third dimension holds AcqDuracao * 12 periods. With
                            ' AcqDuracao 2, periods 1 to 24 are created and all start at 1.
                            If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                                ReDim Vmeta(AcqTotDados, AcqTkG.AcqNumEH, AcqTkG.AcqDuracao * 12)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        For J = 1 To AcqTkG.AcqDuracao * 12
                                            Vmeta(K, I, J) = 1
                                        Next J
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqResVmetaSC " & _
                                        "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY Data", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' J counts records from 1, so the n-th record in Data
                                        ' order fills period n whatever its actual date. A record
                                        ' beyond AcqDuracao * 12 would exceed the third bound and
                                        ' end in the Catch.
                                        J = 0
                                        Do While Leitor.Read = True
                                            J = J + 1
                                            Vmeta(K, I + 1, J) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                                ' The PT series uses AcqHorizonte instead of AcqDuracao to size
                                ' the periods. With AcqHorizonte 1, the periods run from 1 to 12.
                                ReDim Vmeta(AcqTotDados, AcqTkG.AcqNumEH, AcqTkG.AcqHorizonte * 12)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        For J = 1 To AcqTkG.AcqHorizonte * 12
                                            Vmeta(K, I, J) = 1
                                        Next J
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqResVmetaPT " & _
                                        "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY NumValor", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' Periods are filled by position in NumValor order, not by
                                        ' the NumValor value. Records with NumValor 5, 6 and 7
                                        ' fill periods 1, 2 and 3.
                                        J = 0
                                        Do While Leitor.Read = True
                                            J = J + 1
                                            Vmeta(K, I + 1, J) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            End If
                        End If
                    End If

                ' Each element owns a block of 20 rows. Record J (0-based, in Cota order) goes to
                ' row (K-1)*20 + J, so element 3's first record lands on row 40. A 21st record
                ' would write into the next element's block.
                Case AcqDad.AcqResTabCAV
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT Cota, Area, Volume FROM AcqResCAV WHERE " & _
                            "NumPto = " & AcqVarDados(K).AcqNumElemento & " " & _
                            "ORDER BY Cota", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT Cota, Area, Volume FROM AcqResCAV WHERE " & _
                            "NumPto = " & AcqVarDados(K).AcqNumElemento & " " & _
                            "ORDER BY Cota", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' J restarts at 0 for every element, so each element's block starts at its
                        ' own fixed offset.
                        J = 0
                        Do While Leitor.Read = True
                            sprDados.Sheets(0).Cells((K - 1) * 20 + J, 0).Value = Leitor.GetValue(Leitor.GetOrdinal("Cota"))
                            sprDados.Sheets(0).Cells((K - 1) * 20 + J, 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Area"))
                            sprDados.Sheets(0).Cells((K - 1) * 20 + J, 2).Value = Leitor.GetValue(Leitor.GetOrdinal("Volume"))
                            J = J + 1
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' Both priority kinds share one shape. Only the source table differs, and it is
                ' chosen by the inner Select.
                Case AcqDad.AcqResPriorVolMeta, AcqDad.AcqDemPriorDem
                    Select Case AcqDados
                        Case AcqDad.AcqResPriorVolMeta
                            Tabela = "AcqResPrior"
                        Case AcqDad.AcqDemPriorDem
                            Tabela = "AcqDemPrior"
                    End Select

                    ' Each element gets one row, and its EstHidr records are spread across that
                    ' row.
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT EstHidr, Valor " & _
                            "FROM " & Tabela & " WHERE " & _
                            "NumPto = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY EstHidr", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT EstHidr, Valor " & _
                            "FROM " & Tabela & " WHERE " & _
                            "NumPto = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY EstHidr", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' EstHidr picks the column directly. A record with EstHidr 3 for element 2
                        ' goes to row 1, column 2. EstHidr values are therefore expected to start
                        ' at 1, and the EstHidr ordering of the query does not affect placement.
                        Do While Leitor.Read = True
                            sprDados.Sheets(0).Cells(K - 1, CInt(Leitor.GetValue(Leitor.GetOrdinal("EstHidr"))) - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' This test repeats the kind/flag pairs used for the sheet setup. The constant
                ' code here therefore always meets sheets prepared by AcqMontaPlanDadosCte, and
                ' the series code meets sheets prepared by AcqMontaPlanDados.
                Case AcqDad.AcqResVolMeta, AcqDad.AcqDemDem, AcqDad.AcqLnkCmax

                    If (AcqDados = AcqDad.AcqResVolMeta And AcqTkG.AcqCte_ResVmeta) Or _
                        (AcqDados = AcqDad.AcqDemDem And AcqTkG.AcqCte_DemDem) Or _
                        (AcqDados = AcqDad.AcqLnkCmax And AcqTkG.AcqCte_LnkCmax) Then
                        'Considera Valor constante

                        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                            ' Link data is keyed by NumLnk, point data by NumPto. CampoChave
                            ' carries the right filter column into the shared query text.
                            Select Case AcqDados
                                Case AcqDad.AcqResVolMeta
                                    Tabela = "AcqResVmetaSC"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqDemDem
                                    Tabela = "AcqDemDemSC"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    Tabela = "AcqLnkCmaxSC"
                                    CampoChave = "NumLnk"
                            End Select

                            ' In the SC constant case all EstHidr values of every element share
                            ' sheet 0.
                            For K = 1 To AcqTotDados
                                For I = 1 To AcqTkG.AcqNumEH
                                    'Cria leitor de dados
                                    If Not AcqEstaComparando Then
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I & " ORDER BY Data", CnxTrab)
                                    Else
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I & " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                    End If
                                    Leitor = CmdAccess.ExecuteReader()

                                    Do While Leitor.Read = True
                                        ' Every constant goes on row 0 of sheet 0, in column
                                        ' (K-1)*AcqNumEH + I - 1. With AcqNumEH 4, element 2 and
                                        ' EstHidr 3 give column 6. Exit Do keeps only the earliest
                                        ' record by Data.
                                        sprDados.Sheets(0).Cells(0, (K - 1) * AcqTkG.AcqNumEH + I - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Exit Do
                                    Loop
                                    Leitor.Close()
                                    Leitor = Nothing
                                    CmdAccess.Dispose()
                                Next I
                            Next K

                        Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                            Select Case AcqDados
                                Case AcqDad.AcqResVolMeta
                                    Tabela = "AcqResVmetaPT"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqDemDem
                                    Tabela = "AcqDemDemPT"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    Tabela = "AcqLnkCmaxPT"
                                    CampoChave = "NumLnk"
                            End Select

                            For K = 1 To AcqTotDados
                                For I = 0 To sprDados.Sheets.Count - 1
                                    'Cria leitor de dados
                                    If Not AcqEstaComparando Then
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I + 1 & " ORDER BY NumValor", CnxTrab)
                                    Else
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I + 1 & " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                    End If
                                    Leitor = CmdAccess.ExecuteReader()

                                    Do While Leitor.Read = True
                                        ' Only the record with the lowest NumValor is kept for
                                        ' each element and EstHidr.
                                        sprDados.Sheets(I).Cells(0, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Exit Do
                                    Loop
                                    Leitor.Close()
                                    Leitor = Nothing
                                    CmdAccess.Dispose()
                                Next I
                            Next K
                        End If

                    Else 'Série temporal
                        ' In the SC series every record is placed by its Data relative to
                        ' AcqTkG.AcqDataHoraIni. The columns follow the same element/EstHidr
                        ' layout as the SC constant case.
                        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)

                            Select Case AcqDados
                                Case AcqDad.AcqResVolMeta
                                    Tabela = "AcqResVmetaSC"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqDemDem
                                    Tabela = "AcqDemDemSC"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    Tabela = "AcqLnkCmaxSC"
                                    CampoChave = "NumLnk"
                            End Select

                            For K = 1 To AcqTotDados
                                For I = 1 To AcqTkG.AcqNumEH
                                    'Cria leitor de dados
                                    If Not AcqEstaComparando Then
                                        CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I & " ORDER BY Data", CnxTrab)
                                    Else
                                        CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I & " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                    End If
                                    Leitor = CmdAccess.ExecuteReader()

                                    ' Reset before each reader loop, so an unmatched AcqIntervalo
                                    ' puts the first record on row 0.
                                    ValInt = 0
                                    Do While Leitor.Read = True
                                        ' The Data column value is assigned to a Date through VB's
                                        ' implicit conversion, so the column must hold a date.
                                        DataTmp = Leitor.GetValue(Leitor.GetOrdinal("Data"))

                                        ' The row is the DateDiff count of interval boundaries
                                        ' between AcqDataHoraIni and Data. With a monthly
                                        ' interval, a January start and Data in April give row 3;
                                        ' with a daily interval, a record two days after the start
                                        ' goes to row 2. Dates before the start give negative
                                        ' rows.
                                        Select Case AcqTkG.AcqIntervalo
                                            Case 0 'Mês
                                                ValInt = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataTmp)
                                            Case 1 'Dia
                                                ValInt = DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DataTmp)
                                            Case 2 'Hora
                                                ValInt = DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DataTmp)
                                        End Select

                                        ' Same column formula as the constant layout. With
                                        ' AcqNumEH 2, element 3 and EstHidr 2 write to column 5.
                                        sprDados.Sheets(0).Cells(ValInt, (K - 1) * AcqTkG.AcqNumEH + I - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                    Loop
                                    Leitor.Close()
                                    Leitor = Nothing
                                    CmdAccess.Dispose()
                                Next I
                            Next K

                        Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)

                            Select Case AcqDados
                                Case AcqDad.AcqResVolMeta
                                    Tabela = "AcqResVmetaPT"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqDemDem
                                    Tabela = "AcqDemDemPT"
                                    CampoChave = "NumPto"
                                Case AcqDad.AcqLnkCmax
                                    Tabela = "AcqLnkCmaxPT"
                                    CampoChave = "NumLnk"
                            End Select

                            ' The PT series has no Data column to place records by. Each
                            ' element/EstHidr pair first gets its highest NumValor, and the
                            ' monthly rows are wrapped with it.
                            For K = 1 To AcqTotDados
                                For I = 1 To AcqTkG.AcqNumEH
                                    ' J is reset so that a failed or empty MAX leaves 0, and the
                                    ' data query below is then skipped.
                                    J = 0

                                    'Pega último período existente
                                    If Not AcqEstaComparando Then
                                        ' MAX(NumValor) is read on its own command first, because
                                        ' the monthly wrap below needs the period count before any
                                        ' row is placed.
                                        CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I, _
                                        CnxTrab)
                                    Else
                                        CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & I, _
                                        AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                    End If
                                    Leitor = CmdAccess.ExecuteReader()

                                    ' When a point has no records MAX returns NULL. Assigning
                                    ' DBNull to the Integer J throws, the empty Catch keeps J at
                                    ' 0, and the row query is not run.
                                    If Leitor.Read = True Then
                                        Try
                                            J = Leitor(0)
                                        Catch ex As Exception
                                            'Não tem dados para o ponto
                                        End Try
                                    End If
                                    Leitor.Close()
                                    Leitor = Nothing

                                    ' With J at 0 no data reader is opened, and the sheet keeps
                                    ' whatever the setup wrote for this element and EstHidr.
                                    If J > 0 Then 'Tem dados
                                        'Cria leitor de dados
                                        If Not AcqEstaComparando Then
                                            CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                                            "FROM " & Tabela & " " & _
                                            "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                            " AND EstHidr = " & I & " ORDER BY NumValor", CnxTrab)
                                        Else
                                            CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                                            "FROM " & Tabela & " " & _
                                            "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                            " AND EstHidr = " & I & " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                        End If
                                        Leitor = CmdAccess.ExecuteReader()

                                        ValInt = 0
                                        Do While Leitor.Read = True

                                            Select Case AcqTkG.AcqIntervalo
                                                Case 0 'Mês
                                                    ' Monthly rows are NumValor minus the start month,
                                                    ' wrapped by the period count J. With start month 10
                                                    ' and J = 12, NumValor 10 lands on row 0, NumValor
                                                    ' 12 on row 2, and NumValor 3 on row 3 - 10 + 12 =
                                                    ' 5. Days and hours use NumValor - 1, so NumValor 1
                                                    ' is row 0.
                                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                                    If ValInt < 0 Then
                                                        ValInt = ValInt + J
                                                    End If
                                                Case 1, 2 'Dia ou Hora
                                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                                            End Select

                                            sprDados.Sheets(0).Cells(ValInt, (K - 1) * AcqTkG.AcqNumEH + I - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                    End If
                                    ' When J > 0 this disposes the data command; otherwise it
                                    ' disposes the MAX command.
                                    CmdAccess.Dispose()
                                Next I
                            Next K
                        End If
                    End If

                    ' Only for AcqResVolMeta outside comparison mode. Vmax and Vmin are resized to
                    ' AcqTotDados with index 0 unused and filled per element from Tk_Res_FEA.
                    ' Elements with no row keep the default value of the arrays' element type.
                    If Not AcqEstaComparando And AcqDados = AcqDad.AcqResVolMeta Then
                        'Pega volume cota máxima
                        ReDim Vmax(AcqTotDados)
                        ReDim Vmin(AcqTotDados)

                        For K = 1 To AcqTotDados

                            CmdAccess = New OleDbCommand("SELECT VolMax, VolMin FROM Tk_Res_FEA WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                            Leitor = CmdAccess.ExecuteReader()

                            If Leitor.Read = True Then
                                Vmax(K) = Leitor.GetValue(Leitor.GetOrdinal("VolMax"))
                                Vmin(K) = Leitor.GetValue(Leitor.GetOrdinal("VolMin"))
                            End If
                            Leitor.Close()
                            Leitor = Nothing
                            CmdAccess.Dispose()
                        Next K
                    End If

                    ' Only for AcqLnkCmax outside comparison mode. Cmin is resized the same way
                    ' and filled per element from Tk_Lnk_FEA, matched on UID.
                    If Not AcqEstaComparando And AcqDados = AcqDad.AcqLnkCmax Then
                        'Pega Cmin
                        ReDim Cmin(AcqTotDados)

                        For K = 1 To AcqTotDados

                            CmdAccess = New OleDbCommand("SELECT Cmin FROM Tk_Lnk_FEA WHERE " & _
                            "UID = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                            Leitor = CmdAccess.ExecuteReader()

                            If Leitor.Read = True Then
                                ' Cmin is stored as text with three decimals, so 2.5 becomes
                                ' "2.500". GetFloat needs the Cmin column to be single precision;
                                ' any other type throws, and the Catch closes the form.
                                Cmin(K) = Leitor.GetFloat(Leitor.GetOrdinal("Cmin")).ToString("0.000")
                            End If
                            Leitor.Close()
                            Leitor = Nothing
                            CmdAccess.Dispose()
                        Next K
                    End If

                ' Natural-flow kinds use one column per element on sheet 0 and have no EstHidr
                ' split. All three kinds read AcqVazNat, filtered by NumPto.
                Case AcqDad.AcqResQnat, AcqDad.AcqDemQnat, AcqDad.AcqPasQnat

                    If (AcqDados = AcqDad.AcqResQnat And AcqTkG.AcqCte_ResQnat) Or _
                        (AcqDados = AcqDad.AcqDemQnat And AcqTkG.AcqCte_DemQnat) Or _
                        (AcqDados = AcqDad.AcqPasQnat And AcqTkG.AcqCte_PasQnat) Then
                        'Considera Valor constante
                        For K = 1 To AcqTotDados
                            'Cria leitor de dados
                            If Not AcqEstaComparando Then
                                CmdAccess = New OleDbCommand("SELECT Valor " & _
                                "FROM AcqVazNat " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", CnxTrab)
                            Else
                                CmdAccess = New OleDbCommand("SELECT Valor " & _
                                "FROM AcqVazNat " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                            End If
                            Leitor = CmdAccess.ExecuteReader()

                            ' In constant mode only the earliest record by Data is written, at row
                            ' 0, column K-1.
                            Do While Leitor.Read = True
                                sprDados.Sheets(0).Cells(0, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                Exit Do
                            Loop
                            Leitor.Close()
                            Leitor = Nothing
                            CmdAccess.Dispose()
                        Next K
                    Else 'Série temporal
                        For K = 1 To AcqTotDados
                            'Cria leitor de dados
                            If Not AcqEstaComparando Then
                                CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                "FROM AcqVazNat " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", CnxTrab)
                            Else
                                CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                "FROM AcqVazNat " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                            End If
                            Leitor = CmdAccess.ExecuteReader()

                            ValInt = 0
                            ' In series mode each record is placed by DateDiff from
                            ' AcqDataHoraIni, as in the volume series, in column K-1.
                            Do While Leitor.Read = True
                                DataTmp = Leitor.GetValue(Leitor.GetOrdinal("Data"))

                                Select Case AcqTkG.AcqIntervalo
                                    Case 0 'Mês
                                        ValInt = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataTmp)
                                    Case 1 'Dia
                                        ValInt = DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DataTmp)
                                    Case 2 'Hora
                                        ValInt = DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DataTmp)
                                End Select

                                sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                            Loop
                            Leitor.Close()
                            Leitor = Nothing
                            CmdAccess.Dispose()
                        Next K
                    End If

                ' Evaporation uses one column per element, with rows taken from NumValor.
                Case AcqDad.AcqResEvap
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                            "FROM AcqResEvap " & _
                            "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                            "FROM AcqResEvap " & _
                            "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' Monthly runs wrap by a fixed 12. With start month 10, NumValor 2 lands
                        ' on row 2 - 10 + 12 = 4 and NumValor 10 on row 0. Daily and hourly runs
                        ' use NumValor - 1. ValInt is not reset for this branch before the loop.
                        Do While Leitor.Read = True
                            Select Case AcqTkG.AcqIntervalo
                                Case 0 'Mês
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                    If ValInt < 0 Then
                                        ValInt = ValInt + 12
                                    End If
                                Case 1, 2 'Dia ou Hora
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                            End Select

                            sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' First builds a sorted list of names from the four AcqNomeTabela(1 to 4) & "_FEA"
                ' tables for the AcqCellCmbDemLanc combo. Then, for each element, it fills a
                ' three-row block with the receiving node's name and FracLanc.
                Case AcqDad.AcqDemLanc

                    If Not AcqEstaComparando Then
                        ' J counts names across all four tables together, so NomeTmp ends with one
                        ' slot per name found.
                        J = 0
                        AcqCellCmbDemLanc.Clear()
                        'Analisar 4 tipos de reservatório
                        For K = 1 To 4
                            CmdAccess = New OleDbCommand("SELECT Nome FROM " & AcqNomeTabela(K) & "_FEA", CnxTrab)
                            Leitor = CmdAccess.ExecuteReader()

                            Do While Leitor.Read = True
                                ' ReDim Preserve grows the array by one slot per name and keeps
                                ' the names already read.
                                ReDim Preserve NomeTmp(J)
                                NomeTmp(J) = Leitor.GetString(Leitor.GetOrdinal("Nome"))
                                J = J + 1
                            Loop
                            Leitor.Close()
                            Leitor = Nothing
                        Next K
                        ' Array.Sort on strings uses the default string comparer, which follows
                        ' the current culture. The sorted array then becomes the combo's item
                        ' list.
                        If J > 0 Then
                            'Código abaixo para jogar no spread uma lista ordenada
                            Array.Sort(Of String)(NomeTmp)
                            AcqCellCmbDemLanc.Items = NomeTmp

                        Else
                            ' When no table returns a name, loading stops here: the command is
                            ' disposed, the connection closed, and Carregou is not set to True.
                            CmdAccess.Dispose()
                            CnxTrab.Close()
                            Exit Sub
                        End If

                    Else ' Está comparando
                        ' J is not reset between networks. NomeTmp therefore collects the names of
                        ' every network read so far, and the combo items are reassigned after each
                        ' network with the growing sorted list. A name present in two networks
                        ' appears twice.
                        J = 0
                        AcqCellCmbDemLanc.Clear()
                        For NumCol = 1 To AcqTotAnaComp
                            'Analisar 4 tipos de reservatório
                            For K = 1 To 4
                                ' The connection comes from compared network NumCol.
                                CmdAccess = New OleDbCommand("SELECT Nome FROM " & AcqNomeTabela(K) & "_FEA", AcqVarAnaComp(NumCol).CnxTrab)
                                Leitor = CmdAccess.ExecuteReader()

                                Do While Leitor.Read = True
                                    ReDim Preserve NomeTmp(J)
                                    NomeTmp(J) = Leitor.GetString(Leitor.GetOrdinal("Nome"))
                                    J = J + 1
                                Loop
                                Leitor.Close()
                                Leitor = Nothing
                            Next K
                            ' The check runs after each network, so loading stops as soon as the
                            ' networks read so far have returned no names at all.
                            If J > 0 Then

                                'Código abaixo para jogar no spread uma lista ordenada
                                Array.Sort(Of String)(NomeTmp)
                                AcqCellCmbDemLanc.Items = NomeTmp

                            Else
                                CmdAccess.Dispose()
                                CnxTrab.Close()
                                Exit Sub
                            End If
                        Next NumCol
                    End If

                    ' J runs across all four tables for one element, so element K owns rows
                    ' (K-1)*3 to (K-1)*3 + 2. Element 2's first match goes to row 3. A fourth
                    ' match for one element would write into the next element's block.
                    For K = 1 To AcqTotDados
                        J = 0
                        For I = 1 To 4
                            'Pontos Imaginários
                            If Not AcqEstaComparando Then
                                ' Each query joins one _FEA table to AcqDemLanc where NumPonto
                                ' equals NumNoLanc. The name written is the name of the node whose
                                ' NumPonto is that NumNoLanc.
                                CmdAccess = New OleDbCommand("SELECT " & AcqNomeTabela(I) & "_FEA.Nome, AcqDemLanc.FracLanc " & _
                                "FROM " & AcqNomeTabela(I) & "_FEA INNER JOIN AcqDemLanc ON " & _
                                AcqNomeTabela(I) & "_FEA.NumPonto = AcqDemLanc.NumNoLanc " & _
                                "WHERE AcqDemLanc.NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY " & AcqNomeTabela(I) & "_FEA.Nome, AcqDemLanc.FracLanc", CnxTrab)
                            Else
                                CmdAccess = New OleDbCommand("SELECT " & AcqNomeTabela(I) & "_FEA.Nome, AcqDemLanc.FracLanc " & _
                                "FROM " & AcqNomeTabela(I) & "_FEA INNER JOIN AcqDemLanc ON " & _
                                AcqNomeTabela(I) & "_FEA.NumPonto = AcqDemLanc.NumNoLanc " & _
                                "WHERE AcqDemLanc.NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY " & AcqNomeTabela(I) & "_FEA.Nome, AcqDemLanc.FracLanc", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                            End If
                            Leitor = CmdAccess.ExecuteReader()

                            ' Matches are ordered by name and then FracLanc within each table, but
                            ' the four tables are read in AcqNomeTabela order.
                            Do While Leitor.Read = True
                                sprDados.Sheets(0).Cells((K - 1) * 3 + J, 0).Value = Leitor.GetValue(Leitor.GetOrdinal("Nome"))
                                sprDados.Sheets(0).Cells((K - 1) * 3 + J, 1).Value = Leitor.GetValue(Leitor.GetOrdinal("FracLanc"))
                                J = J + 1
                            Loop
                            Leitor.Close()
                            Leitor = Nothing
                        Next I
                        CmdAccess.Dispose()
                    Next K


                ' Gives one row per link, matched in Tk_Lnk_FEA by UID: end node names in columns
                ' 0 and 1, lengths and coefficients in 2 to 6, and the Amort flag with K and X in
                ' columns 7 to 9.
                Case AcqDad.AcqLnkCarac
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NoIni, NoFim, ComprGeo, Cmin, Cost, Coef, ComprCalc, " & _
                            "Amort, K, X FROM Tk_Lnk_FEA WHERE " & _
                            "UID = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NoIni, NoFim, ComprGeo, Cmin, Cost, Coef, ComprCalc, " & _
                            "Amort, K, X FROM Tk_Lnk_FEA WHERE " & _
                            "UID = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        If Leitor.Read = True Then
                            If Not AcqEstaComparando Then
                                ' End node numbers are turned into names. In comparison mode the
                                ' lookup also takes the link's network number, so names come from
                                ' that network.
                                sprDados.Sheets(0).Cells(K - 1, 0).Value = AcqNumPontoToNome(Leitor.GetValue(Leitor.GetOrdinal("NoIni")))
                                sprDados.Sheets(0).Cells(K - 1, 1).Value = AcqNumPontoToNome(Leitor.GetValue(Leitor.GetOrdinal("NoFim")))
                            Else
                                sprDados.Sheets(0).Cells(K - 1, 0).Value = AcqNumPontoToNomeAnaComp(Leitor.GetValue(Leitor.GetOrdinal("NoIni")), AcqVarDados(K).AcqNumRede)
                                sprDados.Sheets(0).Cells(K - 1, 1).Value = AcqNumPontoToNomeAnaComp(Leitor.GetValue(Leitor.GetOrdinal("NoFim")), AcqVarDados(K).AcqNumRede)
                            End If
                            ' Values are written as formatted text. ComprGeo is read as Double and
                            ' the other columns as Single, so the column types must match these
                            ' getters. Cost 12.6 is shown as "13" with the "0" format.
                            sprDados.Sheets(0).Cells(K - 1, 2).Value = Leitor.GetDouble(Leitor.GetOrdinal("ComprGeo")).ToString("0.000")
                            sprDados.Sheets(0).Cells(K - 1, 3).Value = Leitor.GetFloat(Leitor.GetOrdinal("ComprCalc")).ToString("0.000")
                            sprDados.Sheets(0).Cells(K - 1, 4).Value = Leitor.GetFloat(Leitor.GetOrdinal("Cmin")).ToString("0.000")
                            sprDados.Sheets(0).Cells(K - 1, 5).Value = Leitor.GetFloat(Leitor.GetOrdinal("Cost")).ToString("0")
                            sprDados.Sheets(0).Cells(K - 1, 6).Value = Leitor.GetFloat(Leitor.GetOrdinal("Coef")).ToString("0.00")
                            ' For monthly runs column 7 is forced to False and, outside
                            ' comparison, columns 7 to 9 are locked and given the pale fill.
                            If AcqTkG.AcqIntervalo = 0 Then ' Mensal
                                sprDados.Sheets(0).Cells(K - 1, 7).Value = False
                                If Not AcqEstaComparando Then
                                    For J = 7 To 9
                                        sprDados.Sheets(0).Cells(K - 1, J).Locked = True
                                        sprDados.Sheets(0).Cells(K - 1, J).BackColor = Color.FromArgb(255, 255, 204)
                                    Next
                                End If
                            Else ' Diário ou Horário
                                ' For daily or hourly runs the stored Amort decides. A value of 0
                                ' gives False, and only columns 8 and 9 are locked; any other
                                ' value gives True and leaves them editable.
                                If CInt(Leitor.GetValue(Leitor.GetOrdinal("Amort"))) = 0 Then
                                    sprDados.Sheets(0).Cells(K - 1, 7).Value = False
                                    If Not AcqEstaComparando Then
                                        For J = 8 To 9
                                            sprDados.Sheets(0).Cells(K - 1, J).Locked = True
                                            sprDados.Sheets(0).Cells(K - 1, J).BackColor = Color.FromArgb(255, 255, 204)
                                        Next
                                    End If
                                Else
                                    sprDados.Sheets(0).Cells(K - 1, 7).Value = True
                                End If
                            End If
                            ' K and X are always written, including when their cells are locked.
                            sprDados.Sheets(0).Cells(K - 1, 8).Value = Leitor.GetFloat(Leitor.GetOrdinal("K")).ToString("0.00")
                            sprDados.Sheets(0).Cells(K - 1, 9).Value = Leitor.GetFloat(Leitor.GetOrdinal("X")).ToString("0.00")
                        End If
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                    ' Outside comparison mode Cmax is prepared the same way Vmeta is in the
                    ' reservoir branch. The differences are a default of 1000 per slot and values
                    ' taken from AcqLnkCmaxSC or AcqLnkCmaxPT, matched on NumLnk.
                    If Not AcqEstaComparando Then

                        If AcqTkG.AcqCte_LnkCmax Then 'Considera Valor constante

                            If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                                ReDim Cmax(AcqTotDados, AcqTkG.AcqNumEH, 1)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        Cmax(K, I, 1) = 1000
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqLnkCmaxSC " & _
                                        "WHERE NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY Data", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' Exit Do keeps the earliest record by Data as the
                                        ' constant.
                                        Do While Leitor.Read = True
                                            Cmax(K, I + 1, 1) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                            Exit Do
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                                ReDim Cmax(AcqTotDados, AcqTkG.AcqNumEH, 1)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        Cmax(K, I, 1) = 1000
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqLnkCmaxPT " & _
                                        "WHERE NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY NumValor", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        Do While Leitor.Read = True
                                            Cmax(K, I + 1, 1) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                            Exit Do
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            End If

                        Else
                            If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                                ' The series is sized AcqDuracao * 12. With AcqDuracao 1, periods
                                ' 1 to 12 all start at 1000.
                                ReDim Cmax(AcqTotDados, AcqTkG.AcqNumEH, AcqTkG.AcqDuracao * 12)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        For J = 1 To AcqTkG.AcqDuracao * 12
                                            Cmax(K, I, J) = 1000
                                        Next J
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqLnkCmaxSC " & _
                                        "WHERE NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY Data", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        ' Periods are filled by position in Data order. A record
                                        ' beyond the third bound would end in the Catch.
                                        J = 0
                                        Do While Leitor.Read = True
                                            J = J + 1
                                            Cmax(K, I + 1, J) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                                ' The PT series is sized by AcqHorizonte, and periods are filled
                                ' by position in NumValor order.
                                ReDim Cmax(AcqTotDados, AcqTkG.AcqNumEH, AcqTkG.AcqHorizonte * 12)
                                For K = 1 To AcqTotDados
                                    For I = 1 To AcqTkG.AcqNumEH
                                        For J = 1 To AcqTkG.AcqHorizonte * 12
                                            Cmax(K, I, J) = 1000
                                        Next J
                                    Next
                                Next

                                For K = 1 To AcqTotDados
                                    For I = 0 To sprDados.Sheets.Count - 1
                                        CmdAccess = New OleDbCommand("SELECT Valor " & _
                                        "FROM AcqLnkCmaxPT " & _
                                        "WHERE NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                                        " AND EstHidr = " & (I + 1) & " ORDER BY NumValor", CnxTrab)
                                        Leitor = CmdAccess.ExecuteReader()

                                        J = 0
                                        Do While Leitor.Read = True
                                            J = J + 1
                                            Cmax(K, I + 1, J) = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                        Loop
                                        Leitor.Close()
                                        Leitor = Nothing
                                        CmdAccess.Dispose()
                                    Next I
                                Next K

                            End If
                        End If
                    End If

                ' Passage launch data uses one column per element with no EstHidr split. Inside
                ' this Case the kind test reduces to the AcqCte_PasLanc flag.
                Case AcqDad.AcqPasLanc

                    If (AcqDados = AcqDad.AcqPasLanc And AcqTkG.AcqCte_PasLanc) Then
                        'Considera Valor constante

                        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)

                            ' The SC table is read by Data and filtered on NumPto.
                            Tabela = "AcqPasLancSC"
                            CampoChave = "NumPto"


                            For K = 1 To AcqTotDados
                                'Cria leitor de dados
                                If Not AcqEstaComparando Then
                                    CmdAccess = New OleDbCommand("SELECT Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY Data", CnxTrab)
                                Else
                                    CmdAccess = New OleDbCommand("SELECT Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                End If
                                Leitor = CmdAccess.ExecuteReader()

                                ' Only the earliest record is kept, at row 0, column K-1.
                                Do While Leitor.Read = True
                                    sprDados.Sheets(0).Cells(0, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                    Exit Do
                                Loop
                                Leitor.Close()
                                Leitor = Nothing
                                CmdAccess.Dispose()
                            Next K

                        Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)

                            ' The PT table is read by NumValor, and only the lowest NumValor is
                            ' kept.
                            Tabela = "AcqPasLancPT"
                            CampoChave = "NumPto"


                            For K = 1 To AcqTotDados
                                'Cria leitor de dados
                                If Not AcqEstaComparando Then
                                    CmdAccess = New OleDbCommand("SELECT Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY NumValor", CnxTrab)
                                Else
                                    CmdAccess = New OleDbCommand("SELECT Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                End If
                                Leitor = CmdAccess.ExecuteReader()

                                Do While Leitor.Read = True
                                    sprDados.Sheets(0).Cells(0, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                    Exit Do
                                Loop
                                Leitor.Close()
                                Leitor = Nothing
                                CmdAccess.Dispose()
                            Next K

                        End If

                    Else
                        ' The series variants place each record in column K-1, at a row derived
                        ' from Data (SC) or NumValor (PT).
                        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)

                            Tabela = "AcqPasLancSC"
                            CampoChave = "NumPto"

                            For K = 1 To AcqTotDados

                                'Cria leitor de dados
                                If Not AcqEstaComparando Then
                                    CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY Data", CnxTrab)
                                Else
                                    CmdAccess = New OleDbCommand("SELECT Data, Valor " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                End If
                                Leitor = CmdAccess.ExecuteReader()

                                ' Rows come from DateDiff against AcqDataHoraIni. With an hourly
                                ' interval, a record five hours after the start goes to row 5.
                                ValInt = 0
                                Do While Leitor.Read = True
                                    DataTmp = Leitor.GetValue(Leitor.GetOrdinal("Data"))

                                    Select Case AcqTkG.AcqIntervalo
                                        Case 0 'Mês
                                            ValInt = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataTmp)
                                        Case 1 'Dia
                                            ValInt = DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DataTmp)
                                        Case 2 'Hora
                                            ValInt = DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DataTmp)
                                    End Select

                                    sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                Loop
                                Leitor.Close()
                                Leitor = Nothing
                                CmdAccess.Dispose()
                            Next K

                        Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)

                            Tabela = "AcqPasLancPT"
                            CampoChave = "NumPto"

                            ' J is reset per element so that a point without records skips the
                            ' data query.
                            For K = 1 To AcqTotDados
                                J = 0

                                'Pega último período existente
                                If Not AcqEstaComparando Then
                                    ' The highest NumValor for the point, over all its records, is
                                    ' the period count used to wrap monthly rows.
                                    CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento, _
                                    CnxTrab)
                                Else
                                    CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento, _
                                    AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                End If
                                Leitor = CmdAccess.ExecuteReader()

                                ' A NULL MAX fails the Integer assignment, and the empty Catch
                                ' leaves J at 0.
                                If Leitor.Read = True Then
                                    Try
                                        J = Leitor(0)
                                    Catch ex As Exception
                                        'Não tem dados para o ponto
                                    End Try
                                End If
                                Leitor.Close()
                                Leitor = Nothing

                                If J > 0 Then 'Tem dados

                                    'Cria leitor de dados
                                    If Not AcqEstaComparando Then
                                        CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " ORDER BY NumValor", CnxTrab)
                                    Else
                                        CmdAccess = New OleDbCommand("SELECT NumValor, Valor " & _
                                        "FROM " & Tabela & " " & _
                                        "WHERE " & CampoChave & " = " & AcqVarDados(K).AcqNumElemento & _
                                        " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                    End If
                                    Leitor = CmdAccess.ExecuteReader()

                                    ValInt = 0
                                    Do While Leitor.Read = True

                                        Select Case AcqTkG.AcqIntervalo
                                            Case 0 'Mês
                                                ' The monthly wrap uses J. With start month 11 and J
                                                ' = 12, NumValor 1 lands on row 1 - 11 + 12 = 2.
                                                ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                                If ValInt < 0 Then
                                                    ValInt = ValInt + J
                                                End If
                                            Case 1, 2 'Dia ou Hora
                                                ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                                        End Select

                                        sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Valor"))
                                    Loop
                                    Leitor.Close()
                                    Leitor = Nothing
                                End If
                                CmdAccess.Dispose()
                            Next K
                        End If
                    End If

                ' The eleven concentration columns are copied by ordinal to columns 0 to 10 of row
                ' K-1, so the SELECT order fixes the column order on the sheet.
                Case AcqDad.AcqQual_ResCini
                    For K = 1 To AcqTotDados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, " & _
                            "Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, " & _
                            "Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp " & _
                            "FROM Tk_Res_FEA WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, " & _
                            "Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, " & _
                            "Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp " & _
                            "FROM Tk_Res_FEA WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        If Leitor.Read = True Then
                            ' GetValue is used by position, so the I - 1 ordinal matches the I - 1
                            ' sheet column.
                            For I = 1 To 11
                                sprDados.Sheets(0).Cells(K - 1, I - 1).Value = Leitor.GetValue(I - 1)
                            Next
                        End If
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' Demand and passage variants of the same substance share one value column. Each
                ' element fills column K-1 of sheet 0.
                Case AcqDad.AcqQual_DemColi, AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_DemOD, _
                AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_DemAmonia, _
                AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasColi, AcqDad.AcqQual_PasFosf, AcqDad.AcqQual_PasDBO, AcqDad.AcqQual_PasOD, _
                AcqDad.AcqQual_PasTDS, AcqDad.AcqQual_PasAlgas, AcqDad.AcqQual_PasNitro, AcqDad.AcqQual_PasAmonia, _
                AcqDad.AcqQual_PasNitri, AcqDad.AcqQual_PasNitra, AcqDad.AcqQual_PasTemp

                    ' CampoChave is both selected and read by name, so the column name chosen here
                    ' must exist in both the SC and PT tables.
                    Select Case AcqDados
                        Case AcqDad.AcqQual_DemColi, AcqDad.AcqQual_PasColi
                            CampoChave = "Qual_ConcColi"
                        Case AcqDad.AcqQual_DemFosf, AcqDad.AcqQual_PasFosf
                            CampoChave = "Qual_ConcFosf"
                        Case AcqDad.AcqQual_DemDBO, AcqDad.AcqQual_PasDBO
                            CampoChave = "Qual_ConcDBO"
                        Case AcqDad.AcqQual_DemOD, AcqDad.AcqQual_PasOD
                            CampoChave = "Qual_ConcOD"
                        Case AcqDad.AcqQual_DemTDS, AcqDad.AcqQual_PasTDS
                            CampoChave = "Qual_ConcTDS"
                        Case AcqDad.AcqQual_DemAlgas, AcqDad.AcqQual_PasAlgas
                            CampoChave = "Qual_ConcAlgas"
                        Case AcqDad.AcqQual_DemNitro, AcqDad.AcqQual_PasNitro
                            CampoChave = "Qual_ConcNitro"
                        Case AcqDad.AcqQual_DemAmonia, AcqDad.AcqQual_PasAmonia
                            CampoChave = "Qual_ConcAmonia"
                        Case AcqDad.AcqQual_DemNitri, AcqDad.AcqQual_PasNitri
                            CampoChave = "Qual_ConcNitri"
                        Case AcqDad.AcqQual_DemNitra, AcqDad.AcqQual_PasNitra
                            CampoChave = "Qual_ConcNitra"
                        Case AcqDad.AcqQual_DemTemp, AcqDad.AcqQual_PasTemp
                            CampoChave = "Qual_ConcTemp"
                    End Select

                    ' The SC table is filtered by NumPto and each row is placed by Data, using the
                    ' same DateDiff rule as the other series.
                    If AcqTkG.AcqTipoSimul = 0 Then 'Simulação de 1 mês de duração (Até Dez/2014)
                        Tabela = "AcqQualConcSC"

                        For K = 1 To AcqTotDados
                            'Cria leitor de dados
                            If Not AcqEstaComparando Then
                                CmdAccess = New OleDbCommand("SELECT Data, " & CampoChave & " " & _
                                "FROM " & Tabela & " WHERE " & _
                                "NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", CnxTrab)
                            Else
                                CmdAccess = New OleDbCommand("SELECT Data, " & CampoChave & " " & _
                                "FROM " & Tabela & " WHERE " & _
                                "NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                " ORDER BY Data", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                            End If
                            Leitor = CmdAccess.ExecuteReader()

                            ValInt = 0
                            ' The Data value decides the row, and the column chosen by CampoChave
                            ' supplies the cell value.
                            Do While Leitor.Read = True
                                DataTmp = Leitor.GetValue(Leitor.GetOrdinal("Data"))

                                Select Case AcqTkG.AcqIntervalo
                                    Case 0 'Mês
                                        ValInt = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DataTmp)
                                    Case 1 'Dia
                                        ValInt = DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DataTmp)
                                    Case 2 'Hora
                                        ValInt = DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DataTmp)
                                End Select

                                sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal(CampoChave))
                            Loop
                            Leitor.Close()
                            Leitor = Nothing
                            CmdAccess.Dispose()
                        Next K

                    Else 'Simulação de 3 meses no mínimo (a partir de Jan/2015)
                        ' The PT table first gets the highest NumValor per point; points with no
                        ' records are skipped.
                        Tabela = "AcqQualConcPT"

                        For K = 1 To AcqTotDados
                            J = 0

                            'Pega último período existente
                            If Not AcqEstaComparando Then
                                ' This MAX has no EstHidr filter, so it spans every record of the
                                ' point.
                                CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                "FROM " & Tabela & " " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento, _
                                CnxTrab)
                            Else
                                CmdAccess = New OleDbCommand("SELECT MAX(NumValor) " & _
                                "FROM " & Tabela & " " & _
                                "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento, _
                                AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                            End If
                            Leitor = CmdAccess.ExecuteReader()

                            If Leitor.Read = True Then
                                Try
                                    J = Leitor(0)
                                Catch ex As Exception
                                    'Não tem dados para o ponto
                                End Try
                            End If
                            Leitor.Close()
                            Leitor = Nothing

                            If J > 0 Then 'Tem dados
                                'Cria leitor de dados
                                If Not AcqEstaComparando Then
                                    CmdAccess = New OleDbCommand("SELECT NumValor, " & CampoChave & " " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY NumValor", CnxTrab)
                                Else
                                    CmdAccess = New OleDbCommand("SELECT NumValor, " & CampoChave & " " & _
                                    "FROM " & Tabela & " " & _
                                    "WHERE NumPto = " & AcqVarDados(K).AcqNumElemento & _
                                    " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                                End If
                                Leitor = CmdAccess.ExecuteReader()

                                ValInt = 0
                                Do While Leitor.Read = True

                                    Select Case AcqTkG.AcqIntervalo
                                        Case 0 'Mês
                                            ' Monthly wrap by J. With start month 6 and J = 12,
                                            ' NumValor 2 lands on row 2 - 6 + 12 = 8.
                                            ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                            If ValInt < 0 Then
                                                ValInt = ValInt + J
                                            End If
                                        Case 1, 2 'Dia ou Hora
                                            ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                                    End Select

                                    sprDados.Sheets(0).Cells(ValInt, K - 1).Value = Leitor.GetValue(Leitor.GetOrdinal(CampoChave))
                                Loop
                                Leitor.Close()
                                Leitor = Nothing
                            End If
                            CmdAccess.Dispose()
                        Next K

                    End If

                ' The source table depends on the kind and on the element type. Passage kinds
                ' always use Tk_Pas_FEA.
                Case AcqDad.AcqQual_DemTrat, AcqDad.AcqQual_PasTrat
                    For K = 1 To AcqTotDados
                        ' Demand kinds use Tk_Dem_FEA for type 3 and Tk_Rsl_FEA for type 4. An
                        ' element of any other type keeps the Tabela of the previous element.
                        If AcqDados = AcqDad.AcqQual_DemTrat Then
                            If AcqVarDados(K).AcqTipoElemento = 3 Then ' Demanda
                                Tabela = "Tk_Dem_FEA"
                            ElseIf AcqVarDados(K).AcqTipoElemento = 4 Then ' Consumo
                                Tabela = "Tk_Rsl_FEA"
                            End If
                        Else
                            Tabela = "Tk_Pas_FEA"
                        End If
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT Qual_TratColi, Qual_TratFosf, " & _
                            "Qual_TratDBO, Qual_TratNitro FROM " & Tabela & " WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT Qual_TratColi, Qual_TratFosf, " & _
                            "Qual_TratDBO, Qual_TratNitro FROM " & Tabela & " WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' The four treatment columns are copied by ordinal to columns 0 to 3 of
                        ' row K-1.
                        If Leitor.Read = True Then
                            sprDados.Sheets(0).Cells(K - 1, 0).Value = Leitor.GetValue(0)
                            sprDados.Sheets(0).Cells(K - 1, 1).Value = Leitor.GetValue(1)
                            sprDados.Sheets(0).Cells(K - 1, 2).Value = Leitor.GetValue(2)
                            sprDados.Sheets(0).Cells(K - 1, 3).Value = Leitor.GetValue(3)
                        End If
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' Quality link characteristics take one row per link, matched in Tk_Lnk_FEA by
                ' UID, with ten columns copied mostly by ordinal.
                Case AcqDad.AcqQual_LnkCarac
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT ComprGeo, ComprCalc, Qual_Base, Qual_Decliv, " & _
                                "Qual_Manning, Qual_Veloc, Qual_Classe, Qual_Altitude, Qual_T1, Qual_T2 " & _
                                "FROM Tk_Lnk_FEA WHERE " & _
                                "UID = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT ComprGeo, ComprCalc, Qual_Base, Qual_Decliv, " & _
                                "Qual_Manning, Qual_Veloc, Qual_Classe, Qual_Altitude, Qual_T1, Qual_T2 " & _
                                "FROM Tk_Lnk_FEA WHERE " & _
                                "UID = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        If Leitor.Read = True Then
                            ' ComprGeo is shown in column 0, then locked and given the pale fill.
                            sprDados.Sheets(0).Cells(K - 1, 0).Value = Leitor.GetValue(0)
                            sprDados.Sheets(0).Cells(K - 1, 0).Locked = True
                            sprDados.Sheets(0).Cells(K - 1, 0).BackColor = Color.FromArgb(255, 255, 204)
                            sprDados.Sheets(0).Cells(K - 1, 1).Value = Leitor.GetValue(1)
                            sprDados.Sheets(0).Cells(K - 1, 2).Value = Leitor.GetValue(2)
                            sprDados.Sheets(0).Cells(K - 1, 3).Value = Leitor.GetValue(3)
                            sprDados.Sheets(0).Cells(K - 1, 4).Value = Leitor.GetValue(4)
                            sprDados.Sheets(0).Cells(K - 1, 5).Value = Leitor.GetValue(5)
                            ' Qual_Classe is used as an index into the AcqCellCmbCaracClasse
                            ' items, and the item is written as the cell text. A stored class must
                            ' therefore be a valid 0-based item position.
                            sprDados.Sheets(0).Cells(K - 1, 6).Text = AcqCellCmbCaracClasse.Items(Leitor.GetValue(6))
                            sprDados.Sheets(0).Cells(K - 1, 7).Value = Leitor.GetValue(7)
                            sprDados.Sheets(0).Cells(K - 1, 8).Value = Leitor.GetValue(8)

                            sprDados.Sheets(0).Cells(K - 1, 9).Value = Leitor.GetValue(9)
                            ' When AcqQual_CalcVeloc is 0, column 5 (Qual_Veloc in select order)
                            ' is locked. Any other value locks columns 3 and 4 (Qual_Decliv and
                            ' Qual_Manning) instead.
                            If AcqTkG.AcqQual_CalcVeloc = 0 Then
                                sprDados.Sheets(0).Cells(K - 1, 5).Locked = True
                                sprDados.Sheets(0).Cells(K - 1, 5).BackColor = Color.FromArgb(255, 255, 204)
                            Else
                                With sprDados.Sheets(0).Cells(K - 1, 3, K - 1, 4)
                                    .Locked = True
                                    .BackColor = Color.FromArgb(255, 255, 204)
                                End With
                            End If

                        End If
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K


                ' Coliform and phosphorus coefficients take two columns per element: element 3
                ' uses columns 4 and 5. Monthly rows wrap by 12, so with start month 10 NumValor 2
                ' lands on row 4.
                Case AcqDad.AcqQual_LnkColiFosf
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefColi, Qual_CoefFosf " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefColi, Qual_CoefFosf " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        Do While Leitor.Read = True
                            Select Case AcqTkG.AcqIntervalo
                                Case 0 'Mês
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                    If ValInt < 0 Then
                                        ValInt = ValInt + 12
                                    End If
                                Case 1, 2 'Dia ou Hora
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                            End Select

                            ' Only Qual_CoefColi is checked for NULL. When it is present,
                            ' Qual_CoefFosf is copied as read; when it is NULL, the whole record
                            ' is skipped.
                            If Not Leitor.IsDBNull(Leitor.GetOrdinal("Qual_CoefColi")) Then
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 2).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefColi"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 2 + 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefFosf"))
                            End If
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' BOD/DO coefficients take five columns per element, starting at (K-1)*5. Element
                ' 2 starts at column 5.
                Case AcqDad.AcqQual_LnkDBOOD
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefKd, Qual_CoefKs, " & _
                            "Qual_FormulaK2, Qual_CoefK2, Qual_CoefSOD " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefKd, Qual_CoefKs, " & _
                            "Qual_FormulaK2, Qual_CoefK2, Qual_CoefSOD " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        Do While Leitor.Read = True
                            Select Case AcqTkG.AcqIntervalo
                                Case 0 'Mês
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                    If ValInt < 0 Then
                                        ValInt = ValInt + 12
                                    End If
                                Case 1, 2 'Dia ou Hora
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                            End Select

                            If Not Leitor.IsDBNull(Leitor.GetOrdinal("Qual_CoefKd")) Then
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefKd"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5 + 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefKs"))
                                ' The stored Qual_FormulaK2 indexes the AcqCellCmbDboOdFormulaK2
                                ' items, and the item is written as the cell value.
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5 + 2).Value = AcqCellCmbDboOdFormulaK2.Items(Leitor.GetValue(Leitor.GetOrdinal("Qual_FormulaK2")))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5 + 3).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefK2"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5 + 4).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefSOD"))
                            End If
                            ' Runs for every record, including records whose Qual_CoefKd is NULL.
                            ' It receives the sheet, the row, the K2 column and the formula cell's
                            ' current text.
                            AcqAcertaFormulaK2(sprDados.Sheets(0), ValInt, (K - 1) * 5 + 3, sprDados.Sheets(0).Cells(ValInt, (K - 1) * 5 + 2).Text)

                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K


                ' Algae parameters take eleven columns per element, starting at (K-1)*11. Element
                ' 3 starts at column 22. Monthly rows wrap by 12.
                Case AcqDad.AcqQual_LnkAlgas
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_Gmax, Qual_Kra, Qual_Va, " & _
                            "Qual_RoA, Qual_RoRA, Qual_N, Qual_P, Qual_FatorF, Qual_SD, Qual_Ia, Qual_Il " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_Gmax, Qual_Kra, Qual_Va, " & _
                            "Qual_RoA, Qual_RoRA, Qual_N, Qual_P, Qual_FatorF, Qual_SD, Qual_Ia, Qual_Il " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        Do While Leitor.Read = True
                            Select Case AcqTkG.AcqIntervalo
                                Case 0 'Mês
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                    If ValInt < 0 Then
                                        ValInt = ValInt + 12
                                    End If
                                Case 1, 2 'Dia ou Hora
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                            End Select

                            ' A NULL Qual_Gmax skips the whole record. Otherwise all eleven values
                            ' are copied as read.
                            If Not Leitor.IsDBNull(Leitor.GetOrdinal("Qual_Gmax")) Then
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 0).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Gmax"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Kra"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 2).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Va"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 3).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_RoA"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 4).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_RoRA"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 5).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_N"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 6).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_P"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 7).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_FatorF"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 8).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_SD"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 9).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Ia"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 11 + 10).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Il"))
                            End If
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' Nitrogen parameters take six columns per element, starting at (K-1)*6. Element 2
                ' starts at column 6.
                Case AcqDad.AcqQual_LnkNitro
                    For K = 1 To AcqTotDados
                        'Cria leitor de dados
                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefNitrogenio, " & _
                            "Qual_CoefAmonia, Qual_CoefNitrito, Qual_Fnit, Qual_Ksn, Qual_Ksp " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT NumValor, Qual_CoefNitrogenio, " & _
                            "Qual_CoefAmonia, Qual_CoefNitrito, Qual_Fnit, Qual_Ksn, Qual_Ksp " & _
                            "FROM AcqQualLnkParam WHERE " & _
                            "NumLnk = " & AcqVarDados(K).AcqNumElemento & _
                            " ORDER BY NumValor", AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        Do While Leitor.Read = True
                            Select Case AcqTkG.AcqIntervalo
                                Case 0 'Mês
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                                    If ValInt < 0 Then
                                        ValInt = ValInt + 12
                                    End If
                                Case 1, 2 'Dia ou Hora
                                    ValInt = CInt(Leitor.GetValue(Leitor.GetOrdinal("NumValor"))) - 1
                            End Select

                            ' A NULL Qual_CoefNitrogenio skips the record. Otherwise the six
                            ' values are copied in select order.
                            If Not Leitor.IsDBNull(Leitor.GetOrdinal("Qual_CoefNitrogenio")) Then
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 0).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefNitrogenio"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 1).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefAmonia"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 2).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_CoefNitrito"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 3).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Fnit"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 4).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Ksn"))
                                sprDados.Sheets(0).Cells(ValInt, (K - 1) * 6 + 5).Value = Leitor.GetValue(Leitor.GetOrdinal("Qual_Ksp"))
                            End If
                        Loop
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

                ' All three kinds read the eleven natural-flow concentration columns from the
                ' table of the element's own type, into row K-1.
                Case AcqDad.AcqQual_ResCorigQnat, AcqDad.AcqQual_DemCorigQnat, AcqDad.AcqQual_PasCorigQnat
                    For K = 1 To AcqTotDados
                        ' Types 1 to 4 map to the passage, reservoir, demand and consumption
                        ' tables. Any other type keeps the previous element's Tabela.
                        Select Case AcqVarDados(K).AcqTipoElemento
                            Case 1 'Nó de passagem
                                Tabela = "Tk_Pas_FEA"
                            Case 2 'Reservatório
                                Tabela = "Tk_Res_FEA"
                            Case 3 'Demanda
                                Tabela = "Tk_Dem_FEA"
                            Case 4 'Consumo
                                Tabela = "Tk_Rsl_FEA"
                        End Select

                        If Not AcqEstaComparando Then
                            CmdAccess = New OleDbCommand("SELECT Qual_QnatConcColi, Qual_QnatConcFosf, Qual_QnatConcDBO, " & _
                            "Qual_QnatConcOD, Qual_QnatConcTDS, Qual_QnatConcAlgas, Qual_QnatConcNitro, Qual_QnatConcAmonia, " & _
                            "Qual_QnatConcNitri, Qual_QnatConcNitra, Qual_QnatConcTemp " & _
                            "FROM " & Tabela & " WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, CnxTrab)
                        Else
                            CmdAccess = New OleDbCommand("SELECT Qual_QnatConcColi, Qual_QnatConcFosf, Qual_QnatConcDBO, " & _
                            "Qual_QnatConcOD, Qual_QnatConcTDS, Qual_QnatConcAlgas, Qual_QnatConcNitro, Qual_QnatConcAmonia, " & _
                            "Qual_QnatConcNitri, Qual_QnatConcNitra, Qual_QnatConcTemp " & _
                            "FROM " & Tabela & " WHERE " & _
                            "NumPonto = " & AcqVarDados(K).AcqNumElemento, AcqVarAnaComp(AcqVarDados(K).AcqNumRede).CnxTrab)
                        End If
                        Leitor = CmdAccess.ExecuteReader()

                        ' Copied by ordinal, so the SELECT order fixes the sheet column order.
                        If Leitor.Read = True Then
                            For I = 1 To 11
                                sprDados.Sheets(0).Cells(K - 1, I - 1).Value = Leitor.GetValue(I - 1)
                            Next
                        End If
                        Leitor.Close()
                        Leitor = Nothing
                        CmdAccess.Dispose()
                    Next K

            End Select

            ' Reached only when no branch left early. The compared-network connections stay as
            ' they were.
            CnxTrab.Close()

            ' Set only after every query succeeded and the work connection was closed. The early
            ' exits and the Catch leave it unchanged.
            Carregou = True

        Catch ex As Exception
            ' Leitor may still be open when a read or cell write threw, so it is closed before the
            ' connection. Closing a reader that is already closed has no effect.
            If Leitor IsNot Nothing Then Leitor.Close()
            If CnxTrab IsNot Nothing Then CnxTrab.Close()
            MessageBox.Show(TxtIdioma(0) & " frmDados_Load." _
            & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The error message ends with the exception text and the method name. Closing the form
            ' from inside Load discards the partially filled sheets.
            Me.Close()
        End Try

    End Sub


End Class
