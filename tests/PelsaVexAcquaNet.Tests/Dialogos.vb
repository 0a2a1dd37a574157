Imports System.IO
Imports System.Reflection
Imports OleDb

' Responde answers every modal window of the process, whichever test opened it: test classes that
' open dialogs can't run side by side.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers for the 014 form tests: databases made from the empty network that the build makes,
''' and an answerer for the modal dialogs (message boxes, file dialogs, forms) a click opens.
''' </summary>
Friend Module Dialogos

    ''' <summary>A copy of AcqBcoVazio.mdb at the given path, with the SQL statements run on it.</summary>
    Function NovaRede(arquivo As String, ParamArray sql() As String) As String
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AcqBcoVazio.mdb"), arquivo, True)
        Executa(arquivo, sql)
        Return arquivo
    End Function

    Sub Executa(arquivo As String, ParamArray sql() As String)
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & arquivo)
            cn.Open()
            For Each s In sql
                Using cmd As New OleDbCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Function Consulta(arquivo As String, sql As String) As List(Of Object())
        Dim linhas As New List(Of Object())
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & arquivo)
            cn.Open()
            Using leitor = New OleDbCommand(sql, cn).ExecuteReader()
                While leitor.Read()
                    Dim valores(leitor.FieldCount - 1) As Object
                    leitor.GetValues(valores)
                    linhas.Add(valores)
                End While
            End Using
        End Using
        Return linhas
    End Function

    ''' <summary>
    ''' Runs acao on this thread. Each modal window it opens is answered in turn: a file dialog
    ''' gets the next of arquivos typed into its name box and confirmed, a message box is closed
    ''' after its text is recorded, any other form is handed to outro (or closed).
    ''' </summary>
    Function Responde(acao As Action, Optional arquivos() As String = Nothing, Optional outro As Action(Of Form) = Nothing) As List(Of String)
        Dim mensagens As New List(Of String)
        Dim fila As New Queue(Of String)(If(arquivos, New String() {}))
        Dim abertos = Application.OpenForms.Cast(Of Form)().ToList()
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not abertos.Contains(x)).ToList()
                    Select Case f.GetType().Name
                        Case "MessageBoxForm"
                            mensagens.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                            f.Close()
                        Case "DialogForm"
                            Dim nome = Controles(f).OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1)
                            nome.Text = fila.Dequeue()
                            Controles(f).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                        Case Else
                            If outro IsNot Nothing Then outro(f) Else f.Close()
                    End Select
                Next
            End Sub
        relogio.Start()
        Try
            acao()
        Finally
            relogio.Stop()
            relogio.Dispose()
        End Try
        Return mensagens
    End Function

    Iterator Function Controles(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each x In Controles(k)
                Yield x
            Next
        Next
    End Function

End Module
