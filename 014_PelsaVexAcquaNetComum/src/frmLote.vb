' Edits input values and exports result series across a batch of Jet databases, one file per
' scenario. Loading takes the file list from the open dialog. It fills lstRes, lstDem, lstNos and
' lstLnk with name-to-id pairs read from the first file only, and every other file is then queried
' with those same ids. Selecting an item, or changing the scenario selection, reads that item's
' values from each selected scenario and shows a value only where all of them agree. The Altera
' buttons write the checked boxes back to every selected scenario. The Resul buttons write a
' semicolon-separated table with one column per loaded scenario, selected or not, and one row per
' date of the first scenario, while btnResulTotal empties the result tables of the selected
' scenarios.
Imports OleDb
Imports System.Globalization
Imports System.IO

Public Class frmLote
    ''' <summary>
    ''' Full paths of the files chosen in the last confirmed load, in dialog order. The Resul
    ''' exports walk this whole list, while the edits and the value refresh walk only
    ''' lstCenarios.SelectedItems. It is Nothing until the first confirmed load.
    ''' </summary>
    Public _cenarios As List(Of String)
    ''' <summary>
    ''' Maps Nome to NumPonto from Tk_Res_FEA of the first scenario file. A list copy of it is the
    ''' binding source of lstRes, so SelectedValue there is the NumPonto used in every WHERE clause
    ''' of the reservoir handlers.
    ''' </summary>
    Private _res As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps Nome to NumPonto from Tk_Dem_FEA of the first scenario file and backs lstDem; its ids
    ''' are matched against NumPto in the demand tables.
    ''' </summary>
    Private _dem As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps Nome to NumPonto from Tk_Pas_FEA of the first scenario file and backs lstNos.
    ''' </summary>
    Private _nos As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps Nome to UID from Tk_Lnk_FEA of the first scenario file and backs lstLnk. Its ids are
    ''' matched against UID in Tk_Lnk_FEA and against NumLnk in AcqLnkCmaxSC and AcqResulLnkSC.
    ''' </summary>
    Private _lnk As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Replaces the scenario set and rebuilds the four item lists. A duplicate Nome
    ''' (Dictionary.Add) or a non-integer id (Integer.Parse) throws, is caught and shown as a
    ''' message. The lists already bound keep their new contents, and the later lists keep their old
    ''' bindings.
    ''' </summary>
    Private Sub btnCarrega_Click(sender As System.Object, e As System.EventArgs) Handles btnCarrega.Click
        Cursor.Current = Cursors.WaitCursor
        ' The list is emptied only after the dialog is confirmed. If the dialog is cancelled,
        ' _cenarios and lstCenarios keep their previous contents.
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            _cenarios = New List(Of String)
            'change to the full list of projects
            For Each cenario In OpenFileDialog1.FileNames
                _cenarios.Add(cenario)
            Next
            ' The selection that binding makes is cleared, and the list is then set to
            ' MultiExtended. This replaces the MultiSimple mode set in the designer and leaves no
            ' scenario preselected.
            lstCenarios.DataSource = New BindingSource(_cenarios, Nothing)
            lstCenarios.ClearSelected()
            lstCenarios.SelectionMode = SelectionMode.MultiExtended

            'read reservoirs from selected file
            Dim eacqconn As OleDbConnection = Nothing
            Dim eacqcmd As OleDbCommand
            Dim eacqdr As OleDbDataReader
            Try
                ' Only Items(0), the first file in dialog order, is opened here, so the names and
                ' ids of every scenario come from that one file.
                eacqconn = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data source={0};User Id=;Password=;", lstCenarios.Items(0)))
                eacqconn.Open()
                ' The dictionaries are replaced only after Open succeeds. A file that cannot be
                ' opened therefore leaves the previous ids and list bindings in place, although
                ' _cenarios and lstCenarios already hold the new files.
                _res = New Dictionary(Of String, Integer)
                _dem = New Dictionary(Of String, Integer)
                _nos = New Dictionary(Of String, Integer)
                _lnk = New Dictionary(Of String, Integer)

                ' No scenario is selected yet, so lstRes_SelectedIndexChanged does not query
                ' scenarios while the lists are loading, and the selection binding makes is
                ' cleared.
                eacqcmd = New OleDbCommand("SELECT [Nome], [NumPonto] FROM [Tk_Res_FEA]", eacqconn)
                eacqdr = eacqcmd.ExecuteReader
                While eacqdr.Read
                    ' Each Nome must be unique within the table, and NumPonto must parse as an
                    ' integer after ToString; a null value gives an empty string and throws
                    ' FormatException.
                    _res.Add(eacqdr("Nome").ToString, Integer.Parse(eacqdr("NumPonto").ToString))
                End While
                ' The binding exposes KeyValuePair items (as a list, which Mono binds even when
                ' empty), so SelectedValue is the integer id and SelectedItem.ToString gives
                ' "[name, id]".
                lstRes.DisplayMember = "Key"
                lstRes.ValueMember = "Value"
                lstRes.DataSource = New BindingSource(_res.ToList(), Nothing)
                lstRes.ClearSelected()
                lstRes.SelectionMode = SelectionMode.One

                eacqcmd = New OleDbCommand("SELECT [Nome], [NumPonto] FROM [Tk_Dem_FEA]", eacqconn)
                eacqdr = eacqcmd.ExecuteReader
                While eacqdr.Read
                    _dem.Add(eacqdr("Nome").ToString, Integer.Parse(eacqdr("NumPonto").ToString))
                End While
                lstDem.DisplayMember = "Key"
                lstDem.ValueMember = "Value"
                lstDem.DataSource = New BindingSource(_dem.ToList(), Nothing)
                lstDem.ClearSelected()
                lstDem.SelectionMode = SelectionMode.One

                eacqcmd = New OleDbCommand("SELECT [Nome], [NumPonto] FROM [Tk_Pas_FEA]", eacqconn)
                eacqdr = eacqcmd.ExecuteReader
                While eacqdr.Read
                    _nos.Add(eacqdr("Nome").ToString, Integer.Parse(eacqdr("NumPonto").ToString))
                End While
                lstNos.DisplayMember = "Key"
                lstNos.ValueMember = "Value"
                lstNos.DataSource = New BindingSource(_nos.ToList(), Nothing)
                lstNos.ClearSelected()
                lstNos.SelectionMode = SelectionMode.One

                eacqcmd = New OleDbCommand("SELECT [Nome], [UID] FROM [Tk_Lnk_FEA]", eacqconn)
                eacqdr = eacqcmd.ExecuteReader
                While eacqdr.Read
                    ' Links use UID as their id instead of NumPonto; the same unique-Nome and
                    ' integer rules apply.
                    _lnk.Add(eacqdr("Nome").ToString, Integer.Parse(eacqdr("UID").ToString))
                End While
                lstLnk.DisplayMember = "Key"
                lstLnk.ValueMember = "Value"
                lstLnk.DataSource = New BindingSource(_lnk.ToList(), Nothing)
                lstLnk.ClearSelected()
                lstLnk.SelectionMode = SelectionMode.One

                eacqconn.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                ' Close also runs here after the Close in the Try; closing an already closed
                ' OleDbConnection does nothing, so the double call is harmless on success.
                If eacqconn IsNot Nothing Then eacqconn.Close()
            End Try
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Writes the checked reservoir fields to every selected scenario, opening one connection per
    ''' file. A reservoir must be selected in lstRes because its SelectedValue is read for each
    ''' WHERE clause. The text is parsed inside the loop, so a bad number throws at the first
    ''' scenario before that scenario's first UPDATE.
    ''' </summary>
    Private Sub btnAlteraRes_Click(sender As System.Object, e As System.EventArgs) Handles btnAlteraRes.Click
        Cursor.Current = Cursors.WaitCursor
        'open the modified projects and update
        Dim eacqconn As OleDbConnection
        Dim eacqcmd As OleDbCommand
        Dim str As String
        For Each cenario In lstCenarios.SelectedItems
            eacqconn = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            Try
                eacqconn.Open()
                ' One UPDATE carries all checked volume fields. OleDb binds ? markers by position,
                ' so the order of AddWithValue calls must match the order in which the columns are
                ' appended; the parameter names play no part in matching.
                If chkVmax.Checked OrElse chkVmin.Checked OrElse chkVini.Checked Then
                    eacqcmd = New OleDbCommand()
                    str = "UPDATE [Tk_Res_FEA] SET"
                    If chkVmax.Checked Then
                        str &= " [VolMax] = ?"
                        ' For example, "1,5" becomes "1.5" and parses to 1.5 under the invariant
                        ' culture. Text with both separators, such as "1.000,5", becomes "1.000.5"
                        ' and throws FormatException.
                        eacqcmd.Parameters.AddWithValue("VolMax", Double.Parse(txtVmax.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    If chkVmin.Checked Then
                        ' A comma is added before a column only when an earlier column has already
                        ' been appended, so the SET list never starts or ends with one.
                        If chkVmax.Checked Then
                            str &= ","
                        End If
                        str &= " [VolMin] = ?"
                        eacqcmd.Parameters.AddWithValue("VolMin", Double.Parse(txtVmin.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    If chkVini.Checked Then
                        If chkVmax.Checked OrElse chkVmin.Checked Then
                            str &= ","
                        End If
                        str &= " [VolIni] = ?"
                        eacqcmd.Parameters.AddWithValue("VolIni", Double.Parse(txtVini.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    ' SelectedValue is the bound NumPonto, appended as text. With VolMin and
                    ' VolIni checked, VolMax unchecked and NumPonto 7, the command is "UPDATE
                    ' [Tk_Res_FEA] SET [VolMin] = ?, [VolIni] = ? WHERE [NumPonto] = 7" with two
                    ' parameters in that order.
                    str &= " WHERE [NumPonto] = " & lstRes.SelectedValue.ToString
                    eacqcmd.CommandText = str
                    eacqcmd.Connection = eacqconn
                    eacqcmd.ExecuteNonQuery()
                End If
                ' The priority lives in AcqResPrior, keyed by NumPto, and is sent as its own
                ' statement. When both groups are checked, the volume UPDATE for a scenario has
                ' already run before the priority text is parsed. A bad priority then leaves that
                ' scenario with the new volumes and the old priority.
                If chkResPrior.Checked Then
                    str = "UPDATE [AcqResPrior] SET [Valor] = ? WHERE [NumPto] = " & lstRes.SelectedValue.ToString
                    eacqcmd = New OleDbCommand(str, eacqconn)
                    ' Like the volume fields, a comma in the priority text is turned into a point
                    ' before the invariant parse.
                    eacqcmd.Parameters.AddWithValue("Valor", Double.Parse(txtResPrior.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    eacqcmd.ExecuteNonQuery()
                End If
            Finally
                ' With no Catch, an error leaves the loop after this Close, and scenarios
                ' processed earlier keep their changes.
                eacqconn.Close()
            End Try
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Exports VolFim from AcqResulResSC for the selected reservoir, with one column per scenario
    ''' in _cenarios. All scenarios are read into memory before any data row is written, because
    ''' each row needs one value from every scenario.
    ''' </summary>
    Private Sub btnResulRes_Click(sender As System.Object, e As System.EventArgs) Handles btnResulResVolFim.Click
        Cursor.Current = Cursors.WaitCursor
        'create filestream
        If lstRes.SelectedIndex <> -1 AndAlso SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The existing file is deleted first because FileMode.CreateNew throws IOException
            ' when the target already exists.
            If My.Computer.FileSystem.FileExists(SaveFileDialog1.FileName) Then
                My.Computer.FileSystem.DeleteFile(SaveFileDialog1.FileName)
            End If
            Dim _File As New FileStream(SaveFileDialog1.FileName, FileMode.CreateNew)
            'create streamwriter
            Dim _StreamWriter As New StreamWriter(_File, System.Text.Encoding.Default)
            Try
                'write text to file
                _StreamWriter.Write("Reservatório - Volume armazenado (Mm³)" & vbCrLf & lstRes.SelectedItem.ToString & vbCrLf & "Data")
                Dim _rounddata As New List(Of Dictionary(Of DateTime, String))
                For Each cenario As String In _cenarios
                    ' The column name is the file name without its folder and without its last
                    ' four characters. For "C:\dados\base1.mdb", idx is 8 and the length is 18, so
                    ' Substring(9, 18 - 8 - 5 = 5) gives "base1". A path with no backslash gives
                    ' idx -1 and starts at 0.
                    Dim idx As Integer = cenario.LastIndexOf("\"c)
                    _StreamWriter.Write(";" & cenario.Substring(idx + 1, cenario.Length - idx - 5))
                    Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
                    Try
                        _acqconn.Open()
                        Dim _data As New Dictionary(Of DateTime, String)
                        Dim _acqcmd = New OleDbCommand("SELECT [Data], [VolFim] FROM [AcqResulResSC] WHERE [NumPto] = " & lstRes.SelectedValue.ToString, _acqconn)
                        Dim _acqdr = _acqcmd.ExecuteReader
                        While _acqdr.Read
                            ' Each date may appear only once per scenario, since Dictionary.Add
                            ' throws on a repeated key. VolFim is kept as the provider value's
                            ' ToString text, so its decimal separator follows the current culture.
                            _data.Add(DateTime.Parse(_acqdr("Data").ToString), _acqdr("VolFim").ToString)
                        End While
                        _rounddata.Add(_data)
                    Finally
                        _acqconn.Close()
                    End Try
                Next
                _StreamWriter.WriteLine("")
                ' Rows follow the dates of the first scenario in _cenarios. A date missing from
                ' any other scenario makes Item throw KeyNotFoundException, and dates found only
                ' in later scenarios are never written.
                For Each ddate As DateTime In _rounddata.Item(0).Keys
                    For idx As Integer = 0 To _rounddata.Count - 1
                        ' The date is written once, before the first scenario's value. With two
                        ' scenarios holding 10 and 12 on a date, the row is that date in the short
                        ' date pattern followed by ";10;12".
                        If idx = 0 Then
                            _StreamWriter.Write(String.Format("{0:d}", ddate))
                        End If
                        _StreamWriter.Write(";" & _rounddata.Item(idx).Item(ddate))
                    Next
                    _StreamWriter.WriteLine("")
                Next
            Finally
                ' Disposing the writer flushes it and closes the wrapped FileStream, also when a
                ' read fails. In that case the success message is skipped and the partly written
                ' file remains.
                _StreamWriter.Dispose()
            End Try
            MessageBox.Show("Resultados gravados.")
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub btnAlteraDem_Click(sender As System.Object, e As System.EventArgs) Handles btnAlteraDem.Click
        Cursor.Current = Cursors.WaitCursor
        Dim eacqconn As OleDbConnection
        Dim eacqcmd As OleDbCommand
        Dim str As String
        For Each cenario In lstCenarios.SelectedItems
            eacqconn = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            Try
                eacqconn.Open()
                If chkDem.Checked Then
                    str = "UPDATE [AcqDemDemSC] SET [Valor] = ? WHERE [NumPto] = " & lstDem.SelectedValue.ToString
                    eacqcmd = New OleDbCommand(str, eacqconn)
                    eacqcmd.Parameters.AddWithValue("Valor", Double.Parse(txtDem.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    eacqcmd.ExecuteNonQuery()
                End If
                If chkDemPrior.Checked Then
                    str = "UPDATE [AcqDemPrior] SET [Valor] = ? WHERE [NumPto] = " & lstDem.SelectedValue.ToString
                    eacqcmd = New OleDbCommand(str, eacqconn)
                    eacqcmd.Parameters.AddWithValue("Valor", Double.Parse(txtDemPrior.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    eacqcmd.ExecuteNonQuery()
                End If
            Finally
                eacqconn.Close()
            End Try
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Same layout as the VolFim export, using the Demanda column of AcqResulDemSC for the selected
    ''' demand. FileMode.Create truncates an existing file, so no delete step is needed here.
    ''' </summary>
    Private Sub btnResulDem_Click(sender As Object, e As EventArgs) Handles BtnResulDem.Click
        Cursor.Current = Cursors.WaitCursor
        'create filestream  
        If lstDem.SelectedIndex <> -1 AndAlso SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim _File As New FileStream(SaveFileDialog1.FileName, FileMode.Create)
            'create streamwriter
            Dim _StreamWriter As New StreamWriter(_File, System.Text.Encoding.Default)
            Try
                'write text to file
                _StreamWriter.Write("Demanda - Vazão Fornecida (m³/s)" & vbCrLf & lstDem.SelectedItem.ToString & vbCrLf & "Data")
                Dim _rounddata As New List(Of Dictionary(Of DateTime, String))
                For Each cenario As String In _cenarios
                    Dim idx As Integer = cenario.LastIndexOf("\"c)
                    _StreamWriter.Write(";" & cenario.Substring(idx + 1, cenario.Length - idx - 5))
                    Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
                    Try
                        _acqconn.Open()
                        Dim _data As New Dictionary(Of DateTime, String)
                        Dim _acqcmd = New OleDbCommand("SELECT [Data], [Demanda], [Deficit] FROM [AcqResulDemSC] WHERE [NumPto] = " & lstDem.SelectedValue.ToString, _acqconn)
                        Dim _acqdr = _acqcmd.ExecuteReader
                        While _acqdr.Read
                            ' Demanda is parsed and then formatted again with the current culture,
                            ' so the cell shows the number in that culture's form. A null value
                            ' becomes an empty string and throws FormatException.
                            _data.Add(DateTime.Parse(_acqdr("Data").ToString), Double.Parse(_acqdr("Demanda").ToString).ToString)
                        End While
                        _rounddata.Add(_data)
                    Finally
                        _acqconn.Close()
                    End Try
                Next
                _StreamWriter.WriteLine("")
                For Each ddate As DateTime In _rounddata.Item(0).Keys
                    For idx As Integer = 0 To _rounddata.Count - 1
                        If idx = 0 Then
                            _StreamWriter.Write(String.Format("{0:d}", ddate))
                        End If
                        _StreamWriter.Write(";" & _rounddata.Item(idx).Item(ddate))
                    Next
                    _StreamWriter.WriteLine("")
                Next
            Finally
                _StreamWriter.Dispose()
            End Try
            MessageBox.Show("Resultados gravados.")
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Same as btnResulDem_Click except that each cell holds Deficit from AcqResulDemSC instead of
    ''' Demanda.
    ''' </summary>
    Private Sub btnResulDemDef_Click(sender As System.Object, e As System.EventArgs) Handles btnResulDemDef.Click
        Cursor.Current = Cursors.WaitCursor
        'create filestream  
        If lstDem.SelectedIndex <> -1 AndAlso SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim _File As New FileStream(SaveFileDialog1.FileName, FileMode.Create)
            'create streamwriter
            Dim _StreamWriter As New StreamWriter(_File, System.Text.Encoding.Default)
            Try
                'write text to file
                _StreamWriter.Write("Demanda - Vazão Fornecida (m³/s)" & vbCrLf & lstDem.SelectedItem.ToString & vbCrLf & "Data")
                Dim _rounddata As New List(Of Dictionary(Of DateTime, String))
                For Each cenario As String In _cenarios
                    Dim idx As Integer = cenario.LastIndexOf("\"c)
                    _StreamWriter.Write(";" & cenario.Substring(idx + 1, cenario.Length - idx - 5))
                    Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
                    Try
                        _acqconn.Open()
                        Dim _data As New Dictionary(Of DateTime, String)
                        Dim _acqcmd = New OleDbCommand("SELECT [Data], [Demanda], [Deficit] FROM [AcqResulDemSC] WHERE [NumPto] = " & lstDem.SelectedValue.ToString, _acqconn)
                        Dim _acqdr = _acqcmd.ExecuteReader
                        While _acqdr.Read
                            _data.Add(DateTime.Parse(_acqdr("Data").ToString), Double.Parse(_acqdr("Deficit").ToString).ToString)
                        End While
                        _rounddata.Add(_data)
                    Finally
                        _acqconn.Close()
                    End Try
                Next
                _StreamWriter.WriteLine("")
                For Each ddate As DateTime In _rounddata.Item(0).Keys
                    For idx As Integer = 0 To _rounddata.Count - 1
                        If idx = 0 Then
                            _StreamWriter.Write(String.Format("{0:d}", ddate))
                        End If
                        _StreamWriter.Write(";" & _rounddata.Item(idx).Item(ddate))
                    Next
                    _StreamWriter.WriteLine("")
                Next

            Finally
                _StreamWriter.Dispose()
            End Try
            MessageBox.Show("Resultados gravados.")
        End If
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Writes the checked link fields to every selected scenario; a link must be selected in
    ''' lstLnk. Cmin, Cost and Coef share one UPDATE on Tk_Lnk_FEA keyed by UID, built with the same
    ''' comma and positional-parameter rules as the reservoir edit.
    ''' </summary>
    Private Sub btnAlteraLnk_Click(sender As System.Object, e As System.EventArgs) Handles btnAlteraLnk.Click
        Cursor.Current = Cursors.WaitCursor
        'open the modified projects and update
        Dim eacqconn As OleDbConnection
        Dim eacqcmd As OleDbCommand
        Dim str As String
        For Each cenario In lstCenarios.SelectedItems
            eacqconn = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            Try
                eacqconn.Open()
                If chkCmin.Checked OrElse chkCusto.Checked OrElse chkPerdas.Checked Then
                    eacqcmd = New OleDbCommand()
                    str = "UPDATE [Tk_Lnk_FEA] SET"
                    If chkCmin.Checked Then
                        str &= " [Cmin] = ?"
                        eacqcmd.Parameters.AddWithValue("Cmin", Double.Parse(txtCmin.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    If chkCusto.Checked Then
                        If chkCmin.Checked Then
                            str &= ","
                        End If
                        str &= " [Cost] = ?"
                        eacqcmd.Parameters.AddWithValue("Cost", Double.Parse(txtCusto.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    If chkPerdas.Checked Then
                        ' For example, Cmin and Coef checked without Cost gives "SET [Cmin] = ?,
                        ' [Coef] = ?", with the Cmin parameter first and the Coef parameter
                        ' second.
                        If chkCmin.Checked OrElse chkCusto.Checked Then
                            str &= ","
                        End If
                        str &= " [Coef] = ?"
                        eacqcmd.Parameters.AddWithValue("Coef", Double.Parse(txtPerdas.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    End If
                    str &= " WHERE [UID] = " & lstLnk.SelectedValue.ToString
                    eacqcmd.CommandText = str
                    eacqcmd.Connection = eacqconn
                    eacqcmd.ExecuteNonQuery()
                End If
                If chkCmax.Checked Then
                    ' Cmax is stored outside Tk_Lnk_FEA, in AcqLnkCmaxSC keyed by NumLnk, which
                    ' receives the same UID taken from lstLnk. It runs after the other update, so
                    ' a bad Cmax text throws after that scenario's Tk_Lnk_FEA row has changed.
                    str = "UPDATE [AcqLnkCmaxSC] SET [Valor] = ? WHERE [NumLnk] = " & lstLnk.SelectedValue.ToString
                    eacqcmd = New OleDbCommand(str, eacqconn)
                    eacqcmd.Parameters.AddWithValue("Valor", Double.Parse(txtCmax.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture))
                    eacqcmd.ExecuteNonQuery()
                End If
            Finally
                eacqconn.Close()
            End Try
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Exports VazOtima from AcqResulLnkSC for the selected link. Unlike the other exports, a
    ''' missing date in a scenario is written as a placeholder instead of throwing, so scenarios
    ''' with shorter date ranges still export. Rows still come only from the first scenario's dates.
    ''' </summary>
    Private Sub btnResulLnk_Click(sender As System.Object, e As System.EventArgs) Handles btnResulLnk.Click
        Cursor.Current = Cursors.WaitCursor
        'create filestream  
        If lstLnk.SelectedIndex <> -1 AndAlso SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim _File As New FileStream(SaveFileDialog1.FileName, FileMode.Create)
            'create streamwriter
            Dim _StreamWriter As New StreamWriter(_File, System.Text.Encoding.Default)
            Try
                'write text to file
                _StreamWriter.Write("Link - Vazão Ótima (m³/s)" & vbCrLf & lstLnk.SelectedItem.ToString & vbCrLf & "Data")
                Dim _rounddata As New List(Of Dictionary(Of DateTime, String))
                For Each cenario As String In _cenarios
                    Dim idx As Integer = cenario.LastIndexOf("\"c)
                    _StreamWriter.Write(";" & cenario.Substring(idx + 1, cenario.Length - idx - 5))
                    Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
                    Try
                        _acqconn.Open()
                        Dim _data As New Dictionary(Of DateTime, String)
                        Dim _acqcmd = New OleDbCommand("SELECT [Data], [VazOtima] FROM [AcqResulLnkSC] WHERE [NumLnk] = " & lstLnk.SelectedValue.ToString, _acqconn)
                        Dim _acqdr = _acqcmd.ExecuteReader
                        While _acqdr.Read
                            _data.Add(DateTime.Parse(_acqdr("Data").ToString), _acqdr("VazOtima").ToString)
                        End While
                        _rounddata.Add(_data)
                    Finally
                        _acqconn.Close()
                    End Try
                Next
                _StreamWriter.WriteLine("")
                For Each ddate As DateTime In _rounddata.Item(0).Keys
                    For idx As Integer = 0 To _rounddata.Count - 1
                        If idx = 0 Then
                            _StreamWriter.Write(String.Format("{0:d}", ddate))
                        End If
                        ' For example, if the first scenario has dates d1 and d2 and the second
                        ' scenario only d1, the d2 row ends with ";###".
                        If _rounddata.Item(idx).ContainsKey(ddate) Then
                            _StreamWriter.Write(";" & _rounddata.Item(idx).Item(ddate))
                        Else
                            _StreamWriter.Write(";###")
                        End If
                    Next
                    _StreamWriter.WriteLine("")
                Next
            Finally
                _StreamWriter.Dispose()
            End Try
            MessageBox.Show("Resultados gravados.")
        End If

        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Shows the selected reservoir's VolMax, VolMin, VolIni and priority for the selected
    ''' scenarios, reading each scenario file in turn. A blank box means the scenarios read differ
    ''' in that field. With no scenario selected the loop does not run, and the boxes keep their
    ''' previous text.
    ''' </summary>
    Private Sub lstRes_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstRes.SelectedIndexChanged
        Cursor.Current = Cursors.WaitCursor
        Dim _vmax As String = ""
        ' The literal "first" marks that no scenario has been read yet. Only _vmaxfirst is tested,
        ' and all four reference values are captured together on the first pass.
        Dim _vmaxfirst As String = "first"
        Dim _vmaxdiff As Boolean = False
        Dim _vmin As String = ""
        Dim _vminfirst As String = "first"
        Dim _vmindiff As Boolean = False
        Dim _vini As String = ""
        Dim _vinifirst As String = "first"
        Dim _vinidiff As Boolean = False
        Dim _prior As String = ""
        Dim _priorfirst As String = "first"
        Dim _priordiff As Boolean = False
        For Each cenario In lstCenarios.SelectedItems
            Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            _acqconn.Open()
            Dim _acqcmd = New OleDbCommand("SELECT [VolMax], [VolMin], [VolIni] FROM [Tk_Res_FEA] WHERE [NumPonto] = " & lstRes.SelectedValue.ToString, _acqconn)
            Dim _acqdr = _acqcmd.ExecuteReader
            ' If several rows match, the last one read wins. The values are not reset between
            ' scenarios, so a scenario with no matching row carries the previous scenario's values
            ' into the comparison.
            While _acqdr.Read
                _vmax = _acqdr("VolMax").ToString
                _vmin = _acqdr("VolMin").ToString
                _vini = _acqdr("VolIni").ToString
            End While
            _acqcmd = New OleDbCommand("SELECT [Valor] FROM [AcqResPrior] WHERE [NumPto] = " & lstRes.SelectedValue.ToString, _acqconn)
            _acqdr = _acqcmd.ExecuteReader
            While _acqdr.Read
                _prior = _acqdr("Valor").ToString
            End While

            _acqconn.Close()

            ' The values of the first scenario become the reference. For VolMax of 100, 100 and
            ' 120 in three selected scenarios, the box shows 100 after two passes and is cleared
            ' on the third. Values are compared as text, exactly as ToString gives them.
            If _vmaxfirst = "first" Then
                _vmaxfirst = _vmax
                _vminfirst = _vmin
                _vinifirst = _vini
                _priorfirst = _prior
            End If
            ' Each pass compares its scenario with the first one and overwrites the box. A box
            ' stays blank once any scenario differs from the first.
            If _vmax = _vmaxfirst AndAlso Not _vmaxdiff Then
                txtVmax.Text = _vmax
            Else
                txtVmax.Text = ""
                _vmaxdiff = True
            End If
            If _vmin = _vminfirst AndAlso Not _vmindiff Then
                txtVmin.Text = _vmin
            Else
                txtVmin.Text = ""
                _vmindiff = True
            End If
            If _vini = _vinifirst AndAlso Not _vinidiff Then
                txtVini.Text = _vini
            Else
                txtVini.Text = ""
                _vinidiff = True
            End If
            If _prior = _priorfirst AndAlso Not _priordiff Then
                txtResPrior.Text = _prior
            Else
                txtResPrior.Text = ""
                _priordiff = True
            End If
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Applies the same agreement rule to the selected demand's Valor in AcqDemDemSC and in
    ''' AcqDemPrior, both keyed by NumPto. A blank box means the selected scenarios differ in that
    ''' value.
    ''' </summary>
    Private Sub lstDem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstDem.SelectedIndexChanged
        Cursor.Current = Cursors.WaitCursor
        Dim _dem As String = ""
        Dim _demfirst As String = "first"
        Dim _demdiff As Boolean = False
        Dim _prior As String = ""
        Dim _priorfirst As String = "first"
        Dim _priordiff As Boolean = False
        For Each cenario In lstCenarios.SelectedItems
            Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            _acqconn.Open()
            Dim _acqcmd = New OleDbCommand("SELECT [Valor] FROM [AcqDemDemSC] WHERE [NumPto] = " & lstDem.SelectedValue.ToString, _acqconn)
            Dim _acqdr = _acqcmd.ExecuteReader
            While _acqdr.Read
                _dem = _acqdr("Valor").ToString
            End While
            _acqcmd = New OleDbCommand("SELECT [Valor] FROM [AcqDemPrior] WHERE [NumPto] = " & lstDem.SelectedValue.ToString, _acqconn)
            _acqdr = _acqcmd.ExecuteReader
            While _acqdr.Read
                _prior = _acqdr("Valor").ToString
            End While
            _acqconn.Close()
            If _demfirst = "first" Then
                _demfirst = _dem
                _priorfirst = _prior
            End If
            If _dem = _demfirst AndAlso Not _demdiff Then
                txtDem.Text = _dem
            Else
                txtDem.Text = ""
                _demdiff = True
            End If
            If _prior = _priorfirst AndAlso Not _priordiff Then
                txtDemPrior.Text = _prior
            Else
                txtDemPrior.Text = ""
                _priordiff = True
            End If
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Applies the same agreement rule to the selected link. Cmin, Cost and Coef come from
    ''' Tk_Lnk_FEA by UID, and Cmax is the Valor from AcqLnkCmaxSC by NumLnk.
    ''' </summary>
    Private Sub lstLnk_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstLnk.SelectedIndexChanged
        Cursor.Current = Cursors.WaitCursor
        Dim _cmax As String = ""
        Dim _cmaxfirst As String = "first"
        Dim _cmaxdiff As Boolean = False
        Dim _cmin As String = ""
        Dim _cminfirst As String = "first"
        Dim _cmindiff As Boolean = False
        Dim _custo As String = ""
        Dim _custofirst As String = "first"
        Dim _custodiff As Boolean = False
        Dim _perdas As String = ""
        Dim _perdasfirst As String = "first"
        Dim _perdasdiff As Boolean = False
        For Each cenario In lstCenarios.SelectedItems
            Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            _acqconn.Open()
            Dim _acqcmd = New OleDbCommand("SELECT [Cmin], [Cost], [Coef] FROM [Tk_Lnk_FEA] WHERE [UID] = " & lstLnk.SelectedValue.ToString, _acqconn)
            Dim _acqdr = _acqcmd.ExecuteReader
            While _acqdr.Read
                _cmin = _acqdr("Cmin").ToString
                _custo = _acqdr("Cost").ToString
                _perdas = _acqdr("Coef").ToString
            End While
            _acqcmd = New OleDbCommand("SELECT [Valor] FROM [AcqLnkCmaxSC] WHERE [NumLnk] = " & lstLnk.SelectedValue.ToString, _acqconn)
            _acqdr = _acqcmd.ExecuteReader
            While _acqdr.Read
                _cmax = _acqdr("Valor").ToString
            End While
            _acqconn.Close()
            If _cmaxfirst = "first" Then
                _cmaxfirst = _cmax
                _cminfirst = _cmin
                _custofirst = _custo
                _perdasfirst = _perdas
            End If
            If _cmax = _cmaxfirst AndAlso Not _cmaxdiff Then
                txtCmax.Text = _cmax
            Else
                txtCmax.Text = ""
                _cmaxdiff = True
            End If
            If _cmin = _cminfirst AndAlso Not _cmindiff Then
                txtCmin.Text = _cmin
            Else
                txtCmin.Text = ""
                _cmindiff = True
            End If
            If _custo = _custofirst AndAlso Not _custodiff Then
                txtCusto.Text = _custo
            Else
                txtCusto.Text = ""
                _custodiff = True
            End If
            If _perdas = _perdasfirst AndAlso Not _perdasdiff Then
                txtPerdas.Text = _perdas
            Else
                txtPerdas.Text = ""
                _perdasdiff = True
            End If
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Refreshes the value boxes whenever the scenario selection changes, so they describe the same
    ''' scenarios the Altera buttons write to. Each refresh runs only when its list has a selection,
    ''' because the refresh reads SelectedValue.
    ''' </summary>
    Private Sub lstCenarios_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstCenarios.SelectedIndexChanged
        If lstRes.SelectedIndex <> -1 Then
            lstRes_SelectedIndexChanged(sender, e)
        End If
        If lstDem.SelectedIndex <> -1 Then
            lstDem_SelectedIndexChanged(sender, e)
        End If
        If lstNos.SelectedIndex <> -1 Then
        End If
        If lstLnk.SelectedIndex <> -1 Then
            lstLnk_SelectedIndexChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every row of ten result tables, five SC and five PT, in each selected scenario; the
    ''' input tables are left alone. A failing statement stops the loop, so scenarios and tables
    ''' handled earlier stay emptied. The success message is shown even when no scenario is
    ''' selected.
    ''' </summary>
    Private Sub btnResulTotal_Click(sender As System.Object, e As System.EventArgs) Handles btnResulTotal.Click
        Cursor.Current = Cursors.WaitCursor
        'apaga resultados
        For Each cenario In lstCenarios.SelectedItems
            Dim _acqconn As New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id=;Password=;", cenario))
            _acqconn.Open()
            ' One command object is reused for all ten statements by swapping its CommandText; Jet
            ' accepts the "DELETE * FROM" form.
            Dim _cmd As New OleDbCommand()
            _cmd.Connection = _acqconn
            '| Tabelas SC:
            _cmd.CommandText = "DELETE * FROM AcqResulResSC"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulDemSC"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulPasSC"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulLnkSC"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulEstHidrSC"
            _cmd.ExecuteNonQuery()

            '| Tabelas PT:
            _cmd.CommandText = "DELETE * FROM AcqResulResPT"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulDemPT"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulPasPT"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulLnkPT"
            _cmd.ExecuteNonQuery()
            _cmd.CommandText = "DELETE * FROM AcqResulEstHidrPT"
            _cmd.ExecuteNonQuery()
            _acqconn.Close()
        Next
        Cursor.Current = Cursors.Arrow
        MessageBox.Show("Resultados apagados com sucesso!")
    End Sub
End Class
