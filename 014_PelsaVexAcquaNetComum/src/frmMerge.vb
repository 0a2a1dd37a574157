' Merges two AcquaNet network databases (.mdb) into a third file chosen by the user.
' btnExecuta_Click copies network A to the output path and opens it as the target. It then reads
' network B table by table, shifts B's point, link and UID numbers past A's current maximums so
' they do not collide, and appends the rows to the output. Finally it updates the general data and
' widens the map extents. The connection to B is only read, and all writes go through the
' connection to the output copy.
Imports OleDb
Imports System.IO

''' <summary>
''' Formulário para combinar duas redes (MDB) levando em conta os IDs que não colidem.
''' </summary>
''' <remarks></remarks>
Public Class frmMerge
    ''' <summary>
    ''' Set to True only after a successful merge, so the next click on btnExecuta closes the dialog
    ''' with OK instead of merging again.
    ''' </summary>
    Dim Fechar As Boolean
    ''' <summary>
    ''' Inicializador.
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Fechar = False
    End Sub

    ''' <summary>
    ''' Picks the path of network A. The dialog starts in the folder of the last output file chosen,
    ''' or in the user's Documents folder if none was chosen yet.
    ''' </summary>
    Private Sub btnSelecionaA_Click(sender As Object, e As EventArgs) Handles btnSelecionaA.Click
        ofd.Multiselect = False
        ofd.Title = "Selecione rede AcquaNet"

        ' sfd and ofd are shared between the three buttons, so each dialog opens where the other
        ' one last pointed.
        If sfd.FileName <> "" Then
            ofd.InitialDirectory = Path.GetDirectoryName(sfd.FileName)
        Else
            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ofd.Filter = "AcquaNet (*.mdb)|*mdb"
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.RestoreDirectory = True
        ofd.ReadOnlyChecked = True
        ofd.ShowReadOnly = True

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRedeA.Text = ofd.FileName
        End If

    End Sub
    ''' <summary>
    ''' Same as btnSelecionaA_Click, but fills the path of network B.
    ''' </summary>
    Private Sub btnSelecionaB_Click(sender As Object, e As EventArgs) Handles btnSelecionaB.Click
        ofd.Multiselect = False
        ofd.Title = "Selecione rede AcquaNet"

        If sfd.FileName <> "" Then
            ofd.InitialDirectory = Path.GetDirectoryName(sfd.FileName)
        Else
            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ofd.Filter = "AcquaNet (*.mdb)|*mdb"
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.RestoreDirectory = True
        ofd.ReadOnlyChecked = True
        ofd.ShowReadOnly = True

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRedeB.Text = ofd.FileName
        End If
    End Sub
    ''' <summary>
    ''' Picks where the merged network A+B will be written. Choosing an existing file is allowed,
    ''' because the merge later overwrites it.
    ''' </summary>
    Private Sub btnSelecionaC_Click(sender As Object, e As EventArgs) Handles btnSelecionaC.Click
        sfd.Title = "Selecione rede AcquaNet"

        If ofd.FileName <> "" Then
            sfd.InitialDirectory = Path.GetDirectoryName(ofd.FileName)
        Else
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        sfd.Filter = "AcquaNet (*.mdb)|*mdb"
        sfd.RestoreDirectory = True
        sfd.DefaultExt = "mdb"

        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRedeC.Text = sfd.FileName
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole merge in order. Validate the paths, copy A to C, check that the general data
    ''' match, offset and append B's tables, then fix Tk_Gerais and ttkGISLayerSQL. Any exception
    ''' stops the remaining steps, but C keeps whatever had already been written to it.
    ''' </summary>
    Private Sub btnExecuta_Click(sender As Object, e As EventArgs) Handles btnExecuta.Click
        If Fechar Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Return
        End If

        Dim connection1 As OleDbConnection = Nothing
        Dim connection2 As OleDbConnection = Nothing
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Validation comes before File.Copy, so a bad choice of paths never overwrites
            ' anything.
            If Not (File.Exists(txtRedeA.Text)) Then
                Throw New Exception("Rede A não existe")
            End If

            If Not (File.Exists(txtRedeB.Text)) Then
                Throw New Exception("Rede B não existe")
            End If

            If txtRedeA.Text = txtRedeB.Text Then
                Throw New Exception("Redes A e B são iguais")
            End If

            If txtRedeA.Text = txtRedeC.Text Then
                Throw New Exception("Redes A e A+B são iguais")
            End If

            If txtRedeB.Text = txtRedeC.Text Then
                Throw New Exception("Redes B e A+B são iguais")
            End If

            If txtRedeC.Text = "" Then
                Throw New Exception("Escolha o local para salvar Rede A+B")
            End If

            ' The comparison is case-sensitive, so a path ending in ".MDB" is rejected.
            If Path.GetExtension(txtRedeA.Text) <> ".mdb" OrElse Path.GetExtension(txtRedeB.Text) <> ".mdb" OrElse Path.GetExtension(txtRedeC.Text) <> ".mdb" Then
                Throw New Exception("Os arquivos devem ter extensão '.mdb'")
            End If

            ' C starts as a full copy of A, including A's data, so only B's rows need to be
            ' appended afterwards.
            File.Copy(txtRedeA.Text, txtRedeC.Text, True)

            lblProgress.Text = "Verificando redes..."
            lblProgress.Refresh()
            progressBar.Value = 0
            progressBar.Refresh()

            ' The Jet 4.0 provider opens the .mdb with an empty user and password.
            Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;"

            connection1 = New OleDbConnection(String.Format(connectionString, txtRedeC.Text))
            connection1.Open()
            connection2 = New OleDbConnection(String.Format(connectionString, txtRedeB.Text))
            connection2.Open()

            ' Loads the Tk_Gerais rows of C, which are A's, followed by those of B into one table.
            ' Row 0 is A's and row 1 is B's only when A's Tk_Gerais has exactly one row.
            Dim dt As New DataTable

            Dim rdo1 As OleDbDataReader = New OleDbCommand("SELECT * FROM [Tk_Gerais]", connection1).ExecuteReader
            For i = 0 To rdo1.FieldCount - 1
                dt.Columns.Add(rdo1.GetName(i), rdo1.GetFieldType(i))
            Next
            Dim dr As DataRow
            While rdo1.Read
                dr = dt.NewRow
                For i = 0 To rdo1.FieldCount - 1
                    dr(i) = rdo1.GetValue(i)
                Next
                dt.Rows.Add(dr)
            End While
            rdo1.Close()

            Dim rdo2 As OleDbDataReader = New OleDbCommand("SELECT * FROM [Tk_Gerais]", connection2).ExecuteReader
            While rdo2.Read
                dr = dt.NewRow
                For i = 0 To rdo2.FieldCount - 1
                    dr(i) = rdo2.GetValue(i)
                Next
                dt.Rows.Add(dr)
            End While
            rdo2.Close()

            ' Compares each general-data column of the two networks. Networks that differ in any
            ' column except the point counter, the dates and the result flags cannot be merged.
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName = "OptCalc" Then
                    ' An OptCalc value of "1" in either network aborts the merge, whatever the
                    ' other network holds.
                    If dt.Rows(0)(i).ToString() = "1" Or dt.Rows(1)(i).ToString() = "1" Then
                        Throw New Exception(String.Format("Não é possível unir projetos com Opção de Cálculo igual a Estados Hidrológicos."))
                    End If
                End If
                ' The skipped columns are recomputed after the merge: LastNumPto, DataHoraIni,
                ' Duracao and the TemResul flags.
                If dt.Columns(i).ColumnName.ToString() <> "LastNumPto" AndAlso
                   dt.Columns(i).ColumnName.ToString() <> "DataHoraIni" AndAlso
                   dt.Columns(i).ColumnName.ToString() <> "Duracao" AndAlso
                   dt.Columns(i).ColumnName.ToString() <> "TemResulAloca" AndAlso
                   dt.Columns(i).ColumnName.ToString() <> "TemResulQual" AndAlso
                   dt.Columns(i).ColumnName.ToString() <> "TemResulIrriga" AndAlso
                   dt.Rows(0)(i).ToString() <> dt.Rows(1)(i).ToString() Then
                    Throw New Exception(String.Format("Campo [{0}] dos dados gerais das redes são diferentes, sendo que a rede [{1}] tem o valor de [{2}] e a rede [{3}] tem o valor de [{4}]", dt.Columns(i).ColumnName.ToString(), Path.GetFileNameWithoutExtension(txtRedeA.Text), dt.Rows(0)(i).ToString(), Path.GetFileNameWithoutExtension(txtRedeB.Text), dt.Rows(1)(i).ToString()))
                End If
            Next

            ' These are the largest point and link numbers in A, and they become the offsets for
            ' B. If a table is empty, MAX returns null, TryParse fails and the offset stays 0.
            Dim lastNumPto As Integer = 0
            Dim lastNumLnk As Integer = 0

            'obtem o maior numero de ponto
            Dim rdo As OleDbDataReader = New OleDbCommand("SELECT MAX([NumPto]) FROM [AcqPto01]", connection1).ExecuteReader
            Do While rdo.Read
                Integer.TryParse(rdo(0).ToString(), lastNumPto)
            Loop
            rdo.Close()
            rdo = New OleDbCommand("SELECT MAX([NumLnk]) FROM [AcqLnk01]", connection1).ExecuteReader
            Do While rdo.Read
                Integer.TryParse(rdo(0).ToString(), lastNumLnk)
            Loop
            rdo.Close()

            'Create a list of the names of the tables
            Dim tables = connection1.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

            ' AcqPto01 and AcqLnk01 are added first, so points and links are merged before the
            ' tables that reference them.
            Dim tablenames As New List(Of String)
            tablenames.Add("AcqPto01")
            tablenames.Add("AcqLnk01")

            ' Skips AcqIrrTabCul, which keeps A's rows, and Tk_Gerais and ttkGISLayerSQL, which
            ' are merged by hand further down. Every table whose name contains "Resul" is emptied
            ' in C instead, because results from either network no longer match the merged
            ' network.
            For Each r As DataRow In tables.Rows
                If r("TABLE_NAME").ToString <> "AcqIrrTabCul" AndAlso
                    r("TABLE_NAME").ToString <> "Tk_Gerais" AndAlso
                    r("TABLE_NAME").ToString <> "AcqPto01" AndAlso
                    r("TABLE_NAME").ToString <> "AcqLnk01" AndAlso
                    r("TABLE_NAME").ToString <> "ttkGISLayerSQL" AndAlso r("TABLE_NAME").ToString().Contains("Resul") = False Then
                    tablenames.Add(r("TABLE_NAME").ToString)
                ElseIf r("TABLE_NAME").ToString().Contains("Resul") Then
                    'limpa tabelas de resultados
                    Dim rdoCommand = New OleDbCommand(String.Format("DELETE FROM {0}", r("TABLE_NAME")), connection1)
                    rdoCommand.ExecuteNonQuery()
                End If
            Next

            ' Each table advances the bar by 90/count, rounded by CInt. With 12 tables, 90/12 =
            ' 7.5 rounds to 8, so the loop ends at 96.
            For Each tableName In tablenames
                lblProgress.Text = "Combinando tabela: " & tableName & " ..."
                lblProgress.Refresh()
                progressBar.Value += CInt(90 / tablenames.Count)
                progressBar.Refresh()

                ' Copies every row of this table from B into memory. NewRow plus Rows.Add leaves
                ' each row in the Added state, which is what makes adapter.Update insert them.
                Dim dt12 As New DataTable
                Dim rdoA As OleDbDataReader = New OleDbCommand(String.Format("Select * From {0}", tableName), connection2).ExecuteReader
                For i = 0 To rdoA.FieldCount - 1
                    dt12.Columns.Add(rdoA.GetName(i), rdoA.GetFieldType(i))
                Next
                Dim drA As DataRow
                While rdoA.Read
                    drA = dt12.NewRow
                    For i = 0 To rdoA.FieldCount - 1
                        drA(i) = rdoA.GetValue(i)
                    Next
                    dt12.Rows.Add(drA)
                End While
                rdoA.Close()

                ' If B's table is empty, nothing is written, and C keeps only A's rows.
                If dt12.Rows.Count > 0 Then

                    ' Point numbers are shifted by A's largest point. If A's maximum NumPto is
                    ' 120, B's point 5 becomes 125.
                    If (dt12.Columns.Contains("NumPto")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NumPto") = lastNumPto + Integer.Parse(dt12.Rows(k1).Item("NumPto").ToString())
                        Next
                    End If

                    If (dt12.Columns.Contains("NumPonto")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NumPonto") = lastNumPto + Integer.Parse(dt12.Rows(k1).Item("NumPonto").ToString())
                        Next
                    End If

                    If (dt12.Columns.Contains("NumNoLanc")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NumNoLanc") = lastNumPto + Integer.Parse(dt12.Rows(k1).Item("NumNoLanc").ToString())
                        Next
                    End If

                    ' The start and end nodes of a link get the same point offset, so B's links
                    ' still join B's shifted points. A link from 5 to 7 becomes a link from 125 to
                    ' 127.
                    If (dt12.Columns.Contains("NoIni")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NoIni") = lastNumPto + Integer.Parse(dt12.Rows(k1).Item("NoIni").ToString())
                        Next
                    End If

                    If (dt12.Columns.Contains("NoFim")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NoFim") = lastNumPto + Integer.Parse(dt12.Rows(k1).Item("NoFim").ToString())
                        Next
                    End If

                    ' Link numbers are shifted separately, by A's largest NumLnk.
                    If (dt12.Columns.Contains("NumLnk")) Then 'pega o ultimo ID da rede A
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            dt12.Rows(k1).Item("NumLnk") = lastNumLnk + Integer.Parse(dt12.Rows(k1).Item("NumLnk").ToString())
                        Next
                    End If
                    ' The offset is the largest UID in C's copy of this table. B's rows are only
                    ' written at adapter.Update, so every row of the table gets the same offset.
                    If (dt12.Columns.Contains("UID")) Then 'pega o ultimo ID da rede A
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            Dim uid As Integer = 0
                            Dim rdoQuery As OleDbDataReader = New OleDbCommand(String.Format("Select max(UID) From {0}", tableName), connection1).ExecuteReader
                            Do While rdoQuery.Read
                                Integer.TryParse(rdoQuery(0).ToString(), uid)
                            Loop
                            rdoQuery.Close()

                            dt12.Rows(k1).Item("UID") = uid + Integer.Parse(dt12.Rows(k1).Item("UID").ToString())
                        Next
                    End If
                    ' Every name in B that already exists in the same table of C must be renamed
                    ' through frmMergeElementoIgual before the row is stored.
                    If (dt12.Columns.Contains("Nome")) Then
                        For k1 As Integer = 0 To dt12.Rows.Count - 1
                            Dim uid As String = dt12.Rows(k1).Item("Nome").ToString()
                            Dim cmdNome As New OleDbCommand(String.Format("Select Nome From {0} Where Nome = ?", tableName), connection1)
                            cmdNome.Parameters.AddWithValue("@Nome", uid)
                            Dim rdoQuery As OleDbDataReader = cmdNome.ExecuteReader
                            Do While rdoQuery.Read
                                ' emUso forces the dialog on the first pass. After that, the
                                ' dialog reappears only while the chosen name still matches a Nome
                                ' among B's rows in dt12. That includes the current row, whose
                                ' Nome is still the old value until the row is updated.
                                Dim emUso As Boolean = True
Refaz:
                                If emUso OrElse CheckValue(dt12, "Nome", uid) Then
                                    Dim frm As New frmMergeElementoIgual
                                    frm.txtRedeA.Text = uid
                                    frm.txtRedeB.Text = uid
                                    If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                        uid = frm.txtRedeB.Text
                                    End If
                                    frm.Dispose()
                                    emUso = False
                                    GoTo Refaz
                                End If

                                ' The new name is checked again against C. The outer loop ends
                                ' only when the query finds no row with that name.
                                rdoQuery.Close()
                                cmdNome.Parameters(0).Value = uid
                                rdoQuery = cmdNome.ExecuteReader
                            Loop
                            ' The accepted name is written back, so CheckValue sees it when the
                            ' later rows of B are checked.
                            dt12.Rows(k1).Item("Nome") = uid
                            rdoQuery.Close()
                        Next
                    End If

                    ' The command builder derives the INSERT from "Select * From" on C's table.
                    ' This requires the table to have a primary key or unique column, and B's
                    ' columns must match C's.
                    Dim adapter As New OleDbDataAdapter()
                    adapter.SelectCommand = New OleDbCommand(String.Format("Select * From {0}", tableName), connection1)
                    Dim cb As OleDbCommandBuilder = New OleDbCommandBuilder(adapter)

                    ' Calling the Get methods builds the commands now. Any schema problem then
                    ' surfaces as an exception before Update runs.
                    cb.GetDeleteCommand()
                    cb.GetInsertCommand()
                    cb.GetUpdateCommand()

                    ' Inserts every Added row of dt12 into C.
                    adapter.Update(dt12)
                End If
            Next

            lblProgress.Text = "Combinando dados gerais da rede..."
            lblProgress.Refresh()
            progressBar.Value = 95
            progressBar.Refresh()

            'Verifica data
            rdo = New OleDbCommand("Select max(NumPto) From AcqPto01", connection1).ExecuteReader
            ' Reads the largest point number again after B's points were appended. This value
            ' becomes the new LastNumPto.
            Do While rdo.Read
                Integer.TryParse(rdo(0).ToString(), lastNumPto)
            Loop
            rdo.Close()
            ' Collects the start date and the end date (start plus Duracao years) of both
            ' networks. The merged period runs from the earliest start to the latest end.
            Dim datas As New List(Of Date)
            Dim rdoData As OleDbDataReader = New OleDbCommand("Select DataHoraIni, Duracao From Tk_Gerais", connection1).ExecuteReader
            Do While rdoData.Read
                datas.Add(Date.Parse(rdoData(0).ToString()))
                datas.Add(Date.Parse(rdoData(0).ToString()).AddYears(Integer.Parse(rdoData(1).ToString())))
            Loop
            rdoData.Close()
            rdoData = New OleDbCommand("Select DataHoraIni, Duracao From Tk_Gerais", connection2).ExecuteReader
            Do While rdoData.Read
                datas.Add(Date.Parse(rdoData(0).ToString()))
                datas.Add(Date.Parse(rdoData(0).ToString()).AddYears(Integer.Parse(rdoData(1).ToString())))
            Loop
            rdoData.Close()

            Dim lastNumPtoNew As Integer = lastNumPto
            ' The trip through the "yyyy-MM-dd" string drops the time of day from the earliest
            ' date.
            Dim minData As Date = datas.Min.ToString("yyyy-MM-dd")
            ' Only whole years are counted. With A from 1950 for 50 years and B from 1940 for 30
            ' years, the dates are 1950, 2000, 1940 and 1970, so the period starts in 1940 and
            ' Duracao becomes 2000 - 1940 = 60.
            Dim anos As Integer = datas.Max.Year - datas.Min.Year
            ' Clears the result flags to match the result tables that were emptied earlier. This
            ' UPDATE has no WHERE clause, so it changes every row of C's Tk_Gerais.
            Call New OleDbCommand(String.Format("UPDATE [Tk_Gerais] SET [LastNumPto] = {0}, [TemResulAloca] = 0, [TemResulQual] = 0, [TemResulIrriga] = 0, [DataHoraIni] = '{1}', [Duracao] = {2}", lastNumPtoNew, minData, anos), connection1).ExecuteNonQuery()

            'Não calcula minX,minY,maxX e maxY já que os elementos são todos da mesma dimensão
            Dim rdoQuadradoA As OleDbDataReader = New OleDbCommand("Select NAME, XMIN, XMAX, YMIN, YMAX From ttkGISLayerSQL", connection1).ExecuteReader
            ' Loads the extent of every GIS layer in C, which are A's values, and then in B.
            Dim quadradosA As New List(Of quadrado)
            Do While rdoQuadradoA.Read
                Dim q As New quadrado

                q.NAME = rdoQuadradoA("NAME").ToString()
                q.XMIN = Double.Parse(rdoQuadradoA("XMIN").ToString())
                q.XMAX = Double.Parse(rdoQuadradoA("XMAX").ToString())
                q.YMIN = Double.Parse(rdoQuadradoA("YMIN").ToString())
                q.YMAX = Double.Parse(rdoQuadradoA("YMAX").ToString())

                quadradosA.Add(q)
            Loop
            rdoQuadradoA.Close()

            Dim rdoQuadradoB As OleDbDataReader = New OleDbCommand("Select NAME, XMIN, XMAX, YMIN, YMAX From ttkGISLayerSQL", connection2).ExecuteReader
            Dim quadradosB As New List(Of quadrado)
            Do While rdoQuadradoB.Read
                Dim q As New quadrado

                q.NAME = rdoQuadradoB("NAME").ToString()
                q.XMIN = Double.Parse(rdoQuadradoB("XMIN").ToString())
                q.XMAX = Double.Parse(rdoQuadradoB("XMAX").ToString())
                q.YMIN = Double.Parse(rdoQuadradoB("YMIN").ToString())
                q.YMAX = Double.Parse(rdoQuadradoB("YMAX").ToString())

                quadradosB.Add(q)
            Loop
            rdoQuadradoB.Close()

            ' Layers are paired by position, not by NAME. This relies on both networks listing the
            ' same layers in the same order, and B must have at least as many layers as A.
            Dim indice As Integer = 0
            For Each q In quadradosA
                ' Each layer's extent becomes the union of the two boxes: minimum of the minimums,
                ' maximum of the maximums. Commas are replaced with points so the numbers stay
                ' valid SQL under cultures that use a decimal comma.
                Dim cmdQuadrado As New OleDbCommand(String.Format("UPDATE [ttkGISLayerSQL] SET [XMIN] = {0}, [XMAX] = {1}, [YMIN] = {2}, [YMAX] = {3} WHERE [NAME] = ?", Math.Min(q.XMIN, quadradosB(indice).XMIN).ToString().Replace(",", "."), Math.Max(q.XMAX, quadradosB(indice).XMAX).ToString().Replace(",", "."), Math.Min(q.YMIN, quadradosB(indice).YMIN).ToString().Replace(",", "."), Math.Max(q.YMAX, quadradosB(indice).YMAX).ToString().Replace(",", ".")), connection1)
                cmdQuadrado.Parameters.AddWithValue("@NAME", q.NAME)
                cmdQuadrado.ExecuteNonQuery()
                indice += 1
            Next

            connection1.Close()
            connection2.Close()

            lblProgress.Text = "Redes combinadas com sucesso!"
            lblProgress.Refresh()
            progressBar.Value = 100
            progressBar.Refresh()
            ' The button now closes the dialog on the next click instead of merging again.
            btnExecuta.Text = "Fechar"
            Fechar = True
        Catch ex As Exception
            ' Errors are shown in a message box and in the label, and the bar goes back to 0. The
            ' Fechar flag stays as it was, so the user can correct the paths and run again.
            MessageBox.Show(ex.Message)

            lblProgress.Text = ex.Message
            lblProgress.Refresh()
            progressBar.Value = 0
            progressBar.Refresh()
        Finally
            ' Closes both connections even after an error. Closing an already closed
            ' OleDbConnection is harmless, so the success path may close them twice.
            If connection1 IsNot Nothing Then connection1.Close()
            If connection2 IsNot Nothing Then connection2.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Changing any path undoes a finished merge state, so the next click on the button merges
    ''' again.
    ''' </summary>
    Private Sub txtRedeA_TextChanged(sender As Object, e As EventArgs)
        btnExecuta.Text = "Executar"
        Fechar = False
    End Sub
    Private Sub txtRedeB_TextChanged(sender As Object, e As EventArgs)
        btnExecuta.Text = "Executar"
        Fechar = False
    End Sub
    Private Sub txtRedeC_TextChanged(sender As Object, e As EventArgs)
        btnExecuta.Text = "Executar"
        Fechar = False
    End Sub

    ''' <summary>
    ''' Gives the caller the path of the merged network after the dialog closes.
    ''' </summary>
    Public ReadOnly Property txt_RedeC As String
        Get
            Return txtRedeC.Text
        End Get
    End Property

    ''' <summary>
    ''' Returns True as soon as any row's value in columnName, compared as text, equals searchValue.
    ''' An empty table returns False.
    ''' </summary>
    Public Function CheckValue(ByVal myTable As DataTable, ByVal columnName As String, ByVal searchValue As String) As Boolean
        For Each row As DataRow In myTable.Rows
            If row.Item(columnName).ToString() = searchValue Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
