' Upgrades the schema of a password-protected Access (Jet) database to the version this executable
' expects, and finds how far a block of spreadsheet rows keeps rising in value.
' AcqAtualizaVersaoBcoAcquaNet reads the stored version from Tk_Gerais, refuses a database newer
' than the executable, and otherwise runs every upgrade step above the stored version in ascending
' order inside one transaction. Two steps must rename tables through AcqRenameTable with the
' connection closed, so they commit the work done so far, write an interim version, and reopen the
' connection before continuing. After the last step the function clears the stored-result flags,
' writes the target version and commits. AcqCalcMaxRowTabCAV is independent of the upgrade and
' works only on the sheet it is given.
Option Strict Off
Option Explicit On

Imports LorlaRel.NDK
Imports FarPoint.Win.Spread
Imports OleDb

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Returns True when the database already matches VersaoExeSQL or was upgraded to it, and False
    ''' when the database is newer or any step throws; in both False cases the user is shown a
    ''' message box. QualDir and QualBco are joined without a separator, so QualDir must already end
    ''' with one.
    ''' </summary>
    Public Function AcqAtualizaVersaoBcoAcquaNet(ByVal QualDir As String, _
        ByVal QualBco As String) As Boolean

        ' Target schema version. Raising it needs a new step block below whose guard uses the new
        ' number; the final UPDATE then writes this value into Tk_Gerais.
        Const VersaoExeSQL As Single = 1.14F
        Dim Sql As String
        ' Stays 0 when Tk_Gerais has no row, and 0 is below every step, so such a database runs
        ' all steps from 1.01 on.
        Dim VersaoExeMDB As Single
        Dim Correio As OleDbConnection = Nothing
        Dim Cmd As OleDbCommand
        Dim Rst As OleDbDataReader

        'Carrega o idioma selecionado
        Call AcqMontaIdioma()

        ' Opening the connection is inside the Try, so a missing file or wrong password also ends
        ' in the error message and a False return.
        Try

            'Abre o banco de dados
            Correio = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                QualDir & QualBco & _
                ";Jet OLEDB:Database Password=<DB_PASSWORD>")
            ' The path is QualDir & QualBco concatenated as is, for example a QualDir of
            ' "C:\Dados\" with a QualBco of "rede.mdb".
            Correio.Open()

            'Verifica a versão do banco de dados
            Sql = "SELECT Versao FROM Tk_Gerais"
            Cmd = New OleDbCommand(Sql, Correio)
            Rst = Cmd.ExecuteReader
            With Rst
                If .Read Then
                    ' Option Strict Off lets the field convert implicitly to Single. Versao is
                    ' written below as quoted text from Single.ToString, which uses the current
                    ' culture, so the value reads back the same when it is written and read under
                    ' the same culture.
                    VersaoExeMDB = .Item(0)
                End If
            End With
            ' The reader is closed before the same connection runs the upgrade commands.
            Rst.Close()
            Cmd.Dispose()

            'Informa sobre a incompatibilidade do executável com o banco de dados
            If VersaoExeMDB > VersaoExeSQL Then
                MessageBox.Show(TxtIdioma(99) & VersaoExeMDB.ToString("0.00") & TxtIdioma(100) & _
                    VersaoExeSQL.ToString("0.00") & TxtIdioma(101), "PelsaVex-AcquaNet", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Correio.Close()
                Return False
            End If

            ' Equal versions skip the whole upgrade and fall through to the close and the True
            ' return.
            If VersaoExeMDB < VersaoExeSQL Then

                Cmd = New OleDbCommand
                Cmd.Connection = Correio
                ' All steps up to the next commit share this transaction. If a step throws, the
                ' catch closes the connection without committing it.
                Dim tran As OleDbTransaction = Correio.BeginTransaction(IsolationLevel.ReadCommitted)
                Cmd.Transaction = tran

                ' Every step uses this two-part guard because VersaoExeMDB is a Single and the
                ' literal is a Double. A stored 1.01 widens to about 1.0099999905, which is still
                ' below 1.01, but the difference is under 0.001, so the step is skipped; a stored
                ' 1.00 differs by 0.01 and the step runs. The guards run in order, so a database
                ' at 1.05 applies steps 1.06 through 1.14 in one call.
                If VersaoExeMDB < 1.01 And Math.Abs(VersaoExeMDB - 1.01) > 0.001 Then

                    ' The key on (NumPto, Data) allows one value per point per date.
                    Cmd.CommandText = "CREATE TABLE AcqPasLancSC (NumPto SHORT, Data DATETIME, Valor SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Data))"
                    Cmd.ExecuteNonQuery()
                    ' The foreign key is added after the table is created and needs AcqPto01 to
                    ' exist. ON DELETE CASCADE removes a point's rows here when the point is
                    ' deleted from AcqPto01.
                    Cmd.CommandText = "ALTER TABLE AcqPasLancSC ADD CONSTRAINT RelAcqPasLancSC " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.ExecuteNonQuery()

                    ' Same layout as AcqPasLancSC, except that rows are keyed by NumValor instead
                    ' of by date.
                    Cmd.CommandText = "CREATE TABLE AcqPasLancPT (NumPto SHORT, NumValor SHORT, Valor SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, NumValor))"
                    Cmd.ExecuteNonQuery()
                    Cmd.CommandText = "ALTER TABLE AcqPasLancPT ADD CONSTRAINT RelAcqPasLancPT " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.02 And Math.Abs(VersaoExeMDB - 1.02) > 0.001 Then

                    ' One ADD COLUMN statement adds all four columns. Existing rows get Null in
                    ' them, which the UPDATE below replaces with 0.
                    Sql = "ALTER TABLE Tk_Pas_FEA ADD COLUMN Qual_TratColi SINGLE, Qual_TratFosf SINGLE, " & _
                        "Qual_TratDBO SINGLE, Qual_TratNitro SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE Tk_Pas_FEA SET Qual_TratColi = 0, Qual_TratFosf = 0, " & _
                        "Qual_TratDBO = 0, Qual_TratNitro = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.03 And Math.Abs(VersaoExeMDB - 1.03) > 0.001 Then

                    ' Each table gets an added column and then an UPDATE that sets it to 0 in
                    ' existing rows, in that order, because the UPDATE needs the column to exist.
                    Sql = "ALTER TABLE AcqResulPasPT ADD COLUMN Lanc SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE AcqResulPasPT SET Lanc = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "ALTER TABLE AcqResulPasSC ADD COLUMN Lanc SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE AcqResulPasSC SET Lanc = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.04 And Math.Abs(VersaoExeMDB - 1.04) > 0.001 Then

                    ' Tk_Gerais gains Qual_CalcVeloc and Tk_Lnk_FEA gains Qual_Veloc, each
                    ' zero-filled right after it is added.
                    Sql = "ALTER TABLE Tk_Gerais ADD COLUMN Qual_CalcVeloc SHORT"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE Tk_Gerais SET Qual_CalcVeloc = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "ALTER TABLE Tk_Lnk_FEA ADD COLUMN Qual_Veloc SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE Tk_Lnk_FEA SET Qual_Veloc = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.05 And Math.Abs(VersaoExeMDB - 1.05) > 0.001 Then

                    ' DROP TABLE throws if AcqQualCondOrig does not exist, and that aborts the
                    ' whole upgrade through the catch.
                    Sql = "DROP TABLE AcqQualCondOrig"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    ' These eleven columns are dropped again by step 1.13, so a database below
                    ' 1.05 adds them, fills them and removes them within the same call.
                    Sql = "ALTER TABLE Tk_Gerais ADD COLUMN Qual_ConcColi SINGLE, " & _
                        "Qual_ConcFosf SINGLE, Qual_ConcDBO SINGLE, Qual_ConcOD SINGLE, " & _
                        "Qual_ConcTDS SINGLE, Qual_ConcAlgas SINGLE, Qual_ConcNitro SINGLE, " & _
                        "Qual_ConcAmonia SINGLE, Qual_ConcNitri SINGLE, Qual_ConcNitra SINGLE, " & _
                        "Qual_ConcTemp SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE Tk_Gerais SET Qual_ConcColi = 0, Qual_ConcFosf = 0, " & _
                        "Qual_ConcDBO = 0, Qual_ConcOD = 0, Qual_ConcTDS = 0, " & _
                        "Qual_ConcAlgas = 0, Qual_ConcNitro = 0, Qual_ConcAmonia = 0, " & _
                        "Qual_ConcNitri = 0, Qual_ConcNitra = 0, Qual_ConcTemp = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.06 And Math.Abs(VersaoExeMDB - 1.06) > 0.001 Then

                    ' The rename runs with this connection closed, so all work done so far is
                    ' committed here. Those steps stay applied even if a later step throws, so
                    ' Versao is set to 1.05 in the same commit.
                    Sql = "UPDATE Tk_Gerais SET Versao = '" & CSng(1.05).ToString & "'"
                    ' If AcqRenameTable or anything later fails, Versao already reads 1.05, so the
                    ' next call restarts at step 1.06 rather than at the start.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    tran.Commit()
                    Cmd.Dispose()
                    Correio.Close()

                    ' AcqRenameTable is called while Correio is closed; the connection is reopened
                    ' only after it returns.
                    Call AcqRenameTable("AcqQualConc", "AcqQualConcSC")

                    ' The connection string is built the same way as at the start. New connection,
                    ' command and transaction objects replace the committed ones, so the later
                    ' steps and the final commit go through this tran.
                    Correio = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                        QualDir & QualBco & _
                        ";Jet OLEDB:Database Password=<DB_PASSWORD>")
                    Correio.Open()
                    Cmd = New OleDbCommand
                    Cmd.Connection = Correio
                    tran = Correio.BeginTransaction(IsolationLevel.ReadCommitted)
                    Cmd.Transaction = tran

                    ' AcqQualConcPT is created here next to the AcqQualConcSC that the rename
                    ' produced, and is keyed by (NumPto, NumValor) with a cascading link to
                    ' AcqPto01.
                    Sql = "CREATE TABLE AcqQualConcPT (NumPto SHORT, NumValor SHORT, " & _
                    "Qual_ConcColi SINGLE, Qual_ConcFosf SINGLE, Qual_ConcDBO SINGLE, " & _
                    "Qual_ConcOD SINGLE, Qual_ConcTDS SINGLE, Qual_ConcAlgas SINGLE, " & _
                    "Qual_ConcNitro SINGLE, Qual_ConcAmonia SINGLE, Qual_ConcNitri SINGLE, " & _
                    "Qual_ConcNitra SINGLE, Qual_ConcTemp SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, NumValor))"

                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqQualConcPT ADD CONSTRAINT RelAcqQualConcPT " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.07 And Math.Abs(VersaoExeMDB - 1.07) > 0.001 Then

                    ' The five Nome columns are set to 30 characters. A database below 1.07 then
                    ' also runs step 1.08, so it ends with TEXT(100).
                    Sql = "ALTER TABLE Tk_Dem_FEA ALTER COLUMN Nome TEXT(" & 30 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Lnk_FEA ALTER COLUMN Nome TEXT(" & 30 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Pas_FEA ALTER COLUMN Nome TEXT(" & 30 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Res_FEA ALTER COLUMN Nome TEXT(" & 30 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Rsl_FEA ALTER COLUMN Nome TEXT(" & 30 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.08 And Math.Abs(VersaoExeMDB - 1.08) > 0.001 Then

                    ' The same five Nome columns are widened to 100 characters.
                    Sql = "ALTER TABLE Tk_Dem_FEA ALTER COLUMN Nome TEXT(" & 100 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Lnk_FEA ALTER COLUMN Nome TEXT(" & 100 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Pas_FEA ALTER COLUMN Nome TEXT(" & 100 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Res_FEA ALTER COLUMN Nome TEXT(" & 100 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE Tk_Rsl_FEA ALTER COLUMN Nome TEXT(" & 100 & ")"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.09 And Math.Abs(VersaoExeMDB - 1.09) > 0.001 Then

                    ' One statement adds seven YESNO columns to Tk_Gerais, and no UPDATE follows
                    ' them.
                    Sql = "ALTER TABLE Tk_Gerais ADD COLUMN Cte_ResVmeta YESNO, Cte_ResQnat YESNO, " & _
                        "Cte_PasLanc YESNO, Cte_PasQnat YESNO, Cte_DemDem YESNO, Cte_DemQnat " & _
                        "YESNO, Cte_LnkCmax YESNO"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.1 And Math.Abs(VersaoExeMDB - 1.1) > 0.001 Then

                    ' As in step 1.06, everything so far is committed before the two renames, and
                    ' the connection is reopened afterwards. Versao is set to 1.09 in that commit.
                    Sql = "UPDATE Tk_Gerais SET Versao = '" & CSng(1.09).ToString & "'"
                    ' Same interim commit as in step 1.06, but it writes 1.09. A failure in either
                    ' rename leaves the stored version at 1.09.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    tran.Commit()
                    Cmd.Dispose()
                    Correio.Close()

                    ' The two renames run one after the other while the connection is closed,
                    ' before it is reopened below.
                    Call AcqRenameTable("AcqQualResulPto", "AcqQualResulPtoSC")

                    Call AcqRenameTable("AcqQualResulLnk", "AcqQualResulLnkSC")

                    Correio = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                        QualDir & QualBco & _
                        ";Jet OLEDB:Database Password=<DB_PASSWORD>")
                    Correio.Open()
                    Cmd = New OleDbCommand
                    Cmd.Connection = Correio
                    tran = Correio.BeginTransaction(IsolationLevel.ReadCommitted)
                    Cmd.Transaction = tran

                    ' The point results are keyed by (NumPto, Rodada, NumValor), so each run and
                    ' value index holds one row per point.
                    Sql = "CREATE TABLE AcqQualResulPtoPT (NumPto SHORT, Rodada SHORT, NumValor SHORT, VazLanc SINGLE, " & _
                        "ConcColi SINGLE, ConcFosf SINGLE, ConcDBO SINGLE, ConcOD SINGLE, " & _
                        "ConcTDS SINGLE, ConcAlgas SINGLE, ConcNitro SINGLE, ConcAmonia SINGLE, " & _
                        "ConcNitri SINGLE, ConcNitra SINGLE, ConcTemp SINGLE, " & _
                        "Qnat SINGLE, QnatColi SINGLE, QnatFosf SINGLE, QnatDBO SINGLE, " & _
                        "QnatOD SINGLE, QnatTDS SINGLE, QnatAlgas SINGLE, " & _
                        "QnatNitro SINGLE, QnatAmonia SINGLE, QnatNitri SINGLE, " & _
                        "QnatNitra SINGLE, QnatTemp SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Rodada, NumValor))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    ' The link results use the same three-part key, with NumLnk in place of
                    ' NumPto. Most quantities have an Ini and a Fim column.
                    Sql = "CREATE TABLE AcqQualResulLnkPT (NumLnk SHORT, Rodada SHORT, NumValor SHORT, " & _
                        "ConcColiIni SINGLE, ConcColiFim SINGLE, " & _
                        "ConcFosfIni SINGLE, ConcFosfFim SINGLE, " & _
                        "ConcDBOIni SINGLE, ConcDBOFim SINGLE, " & _
                        "ConcODIni SINGLE, ConcODFim SINGLE, ConcODOS SINGLE, " & _
                        "ConcTDSIni SINGLE, ConcTDSFim SINGLE, " & _
                        "ConcAlgasIni SINGLE, ConcAlgasFim SINGLE, " & _
                        "ConcNitroIni SINGLE, ConcNitroFim SINGLE, " & _
                        "ConcAmoniaIni SINGLE, ConcAmoniaFim SINGLE, " & _
                        "ConcNitriIni SINGLE, ConcNitriFim SINGLE, " & _
                        "ConcNitraIni SINGLE, ConcNitraFim SINGLE, " & _
                        "ConcTempIni SINGLE, ConcTempFim SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumLnk, Rodada, NumValor))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.11 And Math.Abs(VersaoExeMDB - 1.11) > 0.001 Then

                    'Coloca a coluna "Subsist" na tabela "Tk_Res_FEA"
                    Sql = "ALTER TABLE Tk_Res_FEA ADD COLUMN CAR_Subsist SHORT"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Res_FEA SET CAR_Subsist = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Adiciona e atualiza os parametros do CAR na tabela "Tk_Gerais"
                    Sql = "ALTER TABLE Tk_Gerais ADD COLUMN " & _
                        "CAR_TemResul SHORT, " & _
                        "CAR_Horizonte SHORT, " & _
                        "CAR_AnoIni SHORT, " & _
                        "CAR_Reserva SINGLE, " & _
                        "CAR_Qmin SINGLE, " & _
                        "CAR_Qmax SINGLE, " & _
                        "CAR_Qpasso SINGLE, " & _
                        "CAR_NoDem SHORT, " & _
                        "CAR_VminHoriz SINGLE"
                    ' Adds the nine CAR columns to Tk_Gerais. The UPDATE that follows zeroes them,
                    ' including CAR_TemResul, which the final reset also clears.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Gerais SET CAR_TemResul = 0, " & _
                        "CAR_Horizonte = 0, " & _
                        "CAR_AnoIni = 0, " & _
                        "CAR_Reserva = 0, " & _
                        "CAR_Qmin = 0, " & _
                        "CAR_Qmax = 0, " & _
                        "CAR_Qpasso = 0, " & _
                        "CAR_NoDem = 0, " & _
                        "CAR_VminHoriz = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqResulCAR"
                    Sql = "CREATE TABLE AcqResulCAR (" & _
                        "Qret SINGLE, " & _
                        "NumValor SHORT, " & _
                        "VolIni SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (Qret, NumValor))"
                    ' AcqResulCAR has no foreign key. Its key (Qret, NumValor) uses a SINGLE
                    ' column, so rows are matched by exact floating-point value.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.12 And Math.Abs(VersaoExeMDB - 1.12) > 0.001 Then

                    'Coloca as colunas do modulo de Energia na tabela "Tk_Res_FEA"
                    Sql = "ALTER TABLE Tk_Res_FEA ADD COLUMN " & _
                        "Ener_TemUsi SHORT, " & _
                        "Ener_NoVazTurb SHORT, " & _
                        "Ener_PotInstalada SINGLE, " & _
                        "Ener_Rendimento SINGLE, " & _
                        "Ener_NumTurbinas SHORT, " & _
                        "Ener_IndDisponi SINGLE, " & _
                        "Ener_EngoliMin SINGLE"
                    ' Adds the seven Ener_ columns to Tk_Res_FEA, and the UPDATE below sets them
                    ' all to 0.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "UPDATE Tk_Res_FEA SET Ener_TemUsi = 0, " & _
                        "Ener_NoVazTurb = 0, " & _
                        "Ener_PotInstalada = 0, " & _
                        "Ener_Rendimento = 0, " & _
                        "Ener_NumTurbinas = 0, " & _
                        "Ener_IndDisponi = 0, " & _
                        "Ener_EngoliMin = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResPrior"
                    Sql = "CREATE TABLE AcqEnerResPrior (" & _
                        "NumPto SHORT, " & _
                        "EstHidr SHORT, " & _
                        "Valor SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr))"
                    ' Each energy table keyed by NumPto gets a cascading foreign key to AcqPto01,
                    ' as in step 1.01. The two result tables at the end of this step are created
                    ' without one.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqEnerResPrior ADD CONSTRAINT RelAcqEnerResPrior " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResCurEng"
                    Sql = "CREATE TABLE AcqEnerResCurEng (" & _
                    "NumPto SHORT, " & _
                    "Queda SINGLE, " & _
                    "EngoliMax SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Queda))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqEnerResCurEng ADD CONSTRAINT RelAcqEnerResCurEng " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResCurCha"
                    Sql = "CREATE TABLE AcqEnerResCurCha (" & _
                    "NumPto SHORT, " & _
                    "CotJus SINGLE, " & _
                    "VazJus SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, CotJus))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqEnerResCurCha ADD CONSTRAINT RelAcqEnerResCurCha " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResPotSC"
                    Sql = "CREATE TABLE AcqEnerResPotSC (" & _
                    "NumPto SHORT, " & _
                    "EstHidr SHORT, " & _
                    "Data DATETIME, " & _
                    "Valor SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr, Data))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqEnerResPotSC ADD CONSTRAINT RelAcqEnerResPotSC " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResPotPT"
                    Sql = "CREATE TABLE AcqEnerResPotPT (" & _
                    "NumPto SHORT, " & _
                    "EstHidr SHORT, " & _
                    "NumValor SHORT, " & _
                    "Valor SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr, NumValor))"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqEnerResPotPT ADD CONSTRAINT RelAcqEnerResPotPT " & _
                        "FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResulResSC"
                    Sql = "CREATE TABLE AcqEnerResulResSC (" & _
                    "NumPto SHORT, " & _
                    "Data DATETIME, " & _
                    "CotaIni SINGLE, " & _
                    "CotaFim SINGLE, " & _
                    "CotaJus SINGLE, " & _
                    "QuedaMedia SINGLE, " & _
                    "VazTurb SINGLE, " & _
                    "VazTurbMin SINGLE, " & _
                    "VazTurbMax SINGLE, " & _
                    "PotGer SINGLE, " & _
                    "PotMeta SINGLE, " & _
                    "PotGerMax SINGLE, " & _
                    "DefEner SINGLE, " & _
                    "Custo SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Data))"
                    ' The scenario result table is keyed by point and date.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria a tabela "AcqEnerResulResPT"
                    Sql = "CREATE TABLE AcqEnerResulResPT (" & _
                    "NumPto SHORT, " & _
                    "Rodada SHORT, " & _
                    "NumValor SHORT, " & _
                    "CotaIni SINGLE, " & _
                    "CotaFim SINGLE, " & _
                    "CotaJus SINGLE, " & _
                    "QuedaMedia SINGLE, " & _
                    "VazTurb SINGLE, " & _
                    "VazTurbMin SINGLE, " & _
                    "VazTurbMax SINGLE, " & _
                    "PotGer SINGLE, " & _
                    "PotMeta SINGLE, " & _
                    "PotGerMax SINGLE, " & _
                    "DefEner SINGLE, " & _
                    "Custo SINGLE, " & _
                    "CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Rodada, NumValor))"
                    ' The result table for the other layout is keyed by (NumPto, Rodada,
                    ' NumValor), matching the tables from step 1.10.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.13 And Math.Abs(VersaoExeMDB - 1.13) > 0.001 Then

                    'Apaga os parametros de condicoes originais e condicoes iniciais das usinas na tabela "Tk_Gerais"
                    Sql = "ALTER TABLE Tk_Gerais DROP COLUMN Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, " & _
                        "Qual_ConcOD, Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, " & _
                        "Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp"
                    ' Removes the columns added in step 1.05, so Tk_Gerais must already have all
                    ' eleven of them, or the statement throws.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Cria as concentracoes naturais na tabela "Tk_Dem_FEA", "Tk_Pas_FEA" e "Tk_Res_FEA"
                    Sql = "ALTER TABLE Tk_Dem_FEA ADD COLUMN Qual_QnatConcColi SINGLE, " & _
                        "Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE, " & _
                        "Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, " & _
                        "Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE, " & _
                        "Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, " & _
                        "Qual_QnatConcTemp SINGLE"
                    ' The same eleven natural-concentration columns go into each of the four
                    ' tables Tk_Dem_FEA, Tk_Pas_FEA, Tk_Res_FEA and Tk_Rsl_FEA, each add followed
                    ' by a zero-fill.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Dem_FEA SET Qual_QnatConcColi = 0, " & _
                        "Qual_QnatConcFosf = 0, " & _
                        "Qual_QnatConcDBO = 0, " & _
                        "Qual_QnatConcOD = 0, " & _
                        "Qual_QnatConcTDS = 0, " & _
                        "Qual_QnatConcAlgas = 0, " & _
                        "Qual_QnatConcNitro = 0, " & _
                        "Qual_QnatConcAmonia = 0, " & _
                        "Qual_QnatConcNitri = 0, " & _
                        "Qual_QnatConcNitra = 0, " & _
                        "Qual_QnatConcTemp = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "ALTER TABLE Tk_Pas_FEA ADD COLUMN Qual_QnatConcColi SINGLE, " & _
                        "Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE, " & _
                        "Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, " & _
                        "Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE, " & _
                        "Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, " & _
                        "Qual_QnatConcTemp SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Pas_FEA SET Qual_QnatConcColi = 0, " & _
                        "Qual_QnatConcFosf = 0, " & _
                        "Qual_QnatConcDBO = 0, " & _
                        "Qual_QnatConcOD = 0, " & _
                        "Qual_QnatConcTDS = 0, " & _
                        "Qual_QnatConcAlgas = 0, " & _
                        "Qual_QnatConcNitro = 0, " & _
                        "Qual_QnatConcAmonia = 0, " & _
                        "Qual_QnatConcNitri = 0, " & _
                        "Qual_QnatConcNitra = 0, " & _
                        "Qual_QnatConcTemp = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "ALTER TABLE Tk_Res_FEA ADD COLUMN Qual_QnatConcColi SINGLE, " & _
                        "Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE, " & _
                        "Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, " & _
                        "Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE, " & _
                        "Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, " & _
                        "Qual_QnatConcTemp SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Res_FEA SET Qual_QnatConcColi = 0, " & _
                        "Qual_QnatConcFosf = 0, " & _
                        "Qual_QnatConcDBO = 0, " & _
                        "Qual_QnatConcOD = 0, " & _
                        "Qual_QnatConcTDS = 0, " & _
                        "Qual_QnatConcAlgas = 0, " & _
                        "Qual_QnatConcNitro = 0, " & _
                        "Qual_QnatConcAmonia = 0, " & _
                        "Qual_QnatConcNitri = 0, " & _
                        "Qual_QnatConcNitra = 0, " & _
                        "Qual_QnatConcTemp = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    Sql = "ALTER TABLE Tk_Rsl_FEA ADD COLUMN Qual_QnatConcColi SINGLE, " & _
                        "Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE, " & _
                        "Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, " & _
                        "Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE, " & _
                        "Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, " & _
                        "Qual_QnatConcTemp SINGLE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "UPDATE Tk_Rsl_FEA SET Qual_QnatConcColi = 0, " & _
                        "Qual_QnatConcFosf = 0, " & _
                        "Qual_QnatConcDBO = 0, " & _
                        "Qual_QnatConcOD = 0, " & _
                        "Qual_QnatConcTDS = 0, " & _
                        "Qual_QnatConcAlgas = 0, " & _
                        "Qual_QnatConcNitro = 0, " & _
                        "Qual_QnatConcAmonia = 0, " & _
                        "Qual_QnatConcNitri = 0, " & _
                        "Qual_QnatConcNitra = 0, " & _
                        "Qual_QnatConcTemp = 0"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                If VersaoExeMDB < 1.14 And Math.Abs(VersaoExeMDB - 1.14) > 0.001 Then

                    'Recria as tabelas de parametros de qualidade de agua
                    'Recria a tabela AcqQualLnkParam
                    Sql = "CREATE TABLE AcqQualLnkParam (" & _
                        "NumLnk SHORT, " & _
                        "NumValor SHORT, " & _
                        "Qual_CoefColi SINGLE, " & _
                        "Qual_CoefFosf SINGLE, " & _
                        "Qual_CoefKd SINGLE, " & _
                        "Qual_CoefKs SINGLE, " & _
                        "Qual_FormulaK2 SHORT, " & _
                        "Qual_CoefK2 SINGLE, " & _
                        "Qual_CoefSOD SINGLE, " & _
                        "Qual_Gmax SINGLE, " & _
                        "Qual_Kra SINGLE, " & _
                        "Qual_Va SINGLE, " & _
                        "Qual_RoA SINGLE, " & _
                        "Qual_RoRA SINGLE, " & _
                        "Qual_N SINGLE, " & _
                        "Qual_P SINGLE, " & _
                        "Qual_FatorF SINGLE, " & _
                        "Qual_SD SINGLE, " & _
                        "Qual_Ia SINGLE, " & _
                        "Qual_Il SINGLE, " & _
                        "Qual_CoefNitrogenio SINGLE, " & _
                        "Qual_CoefAmonia SINGLE, " & _
                        "Qual_CoefNitrito SINGLE, " & _
                        "Qual_Fnit SINGLE, " & _
                        "Qual_Ksn SINGLE, " & _
                        "Qual_Ksp SINGLE, " & _
                        "CONSTRAINT PrimaryKey PRIMARY KEY (NumLnk, NumValor))"
                    ' The new per-link parameter table is keyed by (NumLnk, NumValor) and cascades
                    ' from AcqLnk01. It starts empty.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()
                    Sql = "ALTER TABLE AcqQualLnkParam ADD CONSTRAINT RelAcqQualLnkParam " & _
                        "FOREIGN KEY (NumLnk) REFERENCES AcqLnk01 (NumLnk) ON DELETE CASCADE"
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                    'Apaga os parametros de qualidade da agua na tabela "Tk_Lnk_FEA"
                    Sql = "ALTER TABLE Tk_Lnk_FEA DROP COLUMN " & _
                        "Qual_CoefColi, " & _
                        "Qual_CoefFosf, " & _
                        "Qual_CoefKd, " & _
                        "Qual_CoefKs, " & _
                        "Qual_FormulaK2, " & _
                        "Qual_CoefK2, " & _
                        "Qual_CoefSOD, " & _
                        "Qual_Gmax, " & _
                        "Qual_Kra, " & _
                        "Qual_Va, " & _
                        "Qual_RoA, " & _
                        "Qual_RoRA, " & _
                        "Qual_N, " & _
                        "Qual_P, " & _
                        "Qual_FatorF, " & _
                        "Qual_SD, " & _
                        "Qual_Ia, " & _
                        "Qual_Il, " & _
                        "Qual_CoefNitrogenio, " & _
                        "Qual_CoefAmonia, " & _
                        "Qual_CoefNitrito, " & _
                        "Qual_Fnit, " & _
                        "Qual_Ksn, " & _
                        "Qual_Ksp"
                    ' The shown code copies no rows into AcqQualLnkParam before these columns are
                    ' dropped from Tk_Lnk_FEA. The values they held are gone once this commits.
                    Cmd.CommandText = Sql
                    Cmd.ExecuteNonQuery()

                End If

                'Grava o novo número da versão
                Sql = "UPDATE Tk_Gerais SET " & _
                    "TemResulAloca = 0, " & _
                    "TemResulQual = 0, " & _
                    "TemResulIrriga = 0, " & _
                    "CAR_TemResul = 0"
                ' Runs after any upgrade, whichever steps ran, so every database leaves here with
                ' its result flags cleared to 0. CAR_TemResul exists by now because step 1.11 ran
                ' either in this call or in an earlier one.
                Cmd.CommandText = Sql
                Cmd.ExecuteNonQuery()
                ' Writing VersaoExeSQL makes the next call see equal versions and skip the
                ' upgrade.
                Sql = "UPDATE Tk_Gerais SET Versao = '" & VersaoExeSQL.ToString & "'"
                Cmd.CommandText = Sql
                Cmd.ExecuteNonQuery()

                ' Commits everything since the last interim commit, or since BeginTransaction if
                ' neither rename step ran.
                tran.Commit()
                Cmd.Dispose()

            End If

            'Fecha o banco de dados
            Correio.Close()
            ' Reached both for an already current database and after a completed upgrade.
            Return True

        Catch EX As Exception
            ' The message combines two TxtIdioma texts, the function name and the exception text.
            MessageBox.Show(TxtIdioma(0) & " AcqAtualizaVersaoBcoAcquaNet. " & _
                TxtIdioma(170) & "." & System.Environment.NewLine & _
                EX.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closing here discards whatever the open transaction had not yet committed. Work
            ' committed at an interim step stays, together with its interim version number.
            Correio.Close()
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns the last row index, counting from RowIni, up to which columns 0, 1 and 2 all rise
    ''' strictly from row to row, capped at RowIni + 19. Each column is scanned only as far as the
    ''' row where the previous column stopped, so the bound can only shrink.
    ''' </summary>
    Public Function AcqCalcMaxRowTabCAV(ByVal QualPlanSheet As SheetView, _
        ByVal RowIni As Integer) As Integer

        ' All three variables are Integer. The code reads i after its loop ends, so the loop
        ' variable's final value matters.
        Dim Qv, QvMax, i As Integer

        'Procura pela maior quantidade de valores nao negativos da tabela
        QvMax = RowIni + 20 - 1
        ' With RowIni = 5 the bound starts at 24. If column 0 rises through row 12 and row 13 is
        ' not larger, the loop exits with i = 12 and the bound becomes 12. Columns 1 and 2 then
        ' check only rows 5 to 11.
        For Qv = 0 To 2
            For i = RowIni To QvMax - 1
                With QualPlanSheet
                    ' Stops at the first cell that is not larger than the one above it. An empty
                    ' cell converts to 0 through CDbl, so after positive values it ends the run.
                    ' Text that cannot be converted throws.
                    If CDbl(.Cells(i + 1, Qv).Value) <= CDbl(.Cells(i, Qv).Value) Then Exit For
                End With
            Next
            ' When the inner loop finishes without Exit For, i ends at QvMax (one past QvMax - 1),
            ' so the bound stays the same. When RowIni already equals QvMax, the loop does not run
            ' and i stays at RowIni.
            QvMax = i
        Next

        ' The smallest stopping row over the three columns, and never less than RowIni.
        Return QvMax

    End Function

End Module
