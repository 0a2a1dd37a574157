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
    ''' gets the next of arquivos (a path, or several quoted paths of one folder) typed into its
    ''' name box and confirmed, a message box is closed after its text is recorded, any other form
    ''' is handed to outro (or closed). A window that can't be answered (a file dialog with no name
    ''' left, an error while answering, a window still open after 30 s) is closed, and the call
    ''' then fails with that cause instead of waiting.
    ''' </summary>
    Function Responde(acao As Action, Optional arquivos() As String = Nothing, Optional outro As Action(Of Form) = Nothing) As List(Of String)
        Dim mensagens As New List(Of String)
        Dim fila As New Queue(Of String)(If(arquivos, New String() {}))
        Dim abertos = Application.OpenForms.Cast(Of Form)().ToList()
        Dim ocupados As New HashSet(Of Form)
        Dim falha As Exception = Nothing
        Dim prazo = Date.Now.AddSeconds(30)
        Dim relogio As New Timer With {.Interval = 100}
        ' Mono fires no tick while one runs, so a window opened inside a tick would never be
        ' answered: an answer that may open one is posted and runs after the tick.
        Dim atende = Sub(f As Form, resposta As Action)
                         ocupados.Add(f)
                         f.BeginInvoke(Sub()
                                           Try
                                               resposta()
                                           Catch ex As Exception
                                               If falha Is Nothing Then falha = ex
                                           Finally
                                               ocupados.Remove(f)
                                           End Try
                                       End Sub)
                     End Sub
        AddHandler relogio.Tick,
            Sub()
                Dim novos = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not abertos.Contains(x) AndAlso Not ocupados.Contains(x)).ToList()
                If falha Is Nothing AndAlso novos.Count > 0 AndAlso Date.Now > prazo Then
                    falha = New TimeoutException("Still open after 30 s: " & String.Join(", ", novos.Select(Function(x) x.GetType().Name & " '" & x.Text & "'")))
                End If
                For Each f In novos
                    Try
                        If falha IsNot Nothing Then
                            f.Close()
                            Continue For
                        End If
                        Select Case f.GetType().Name
                            Case "MessageBoxForm"
                                If Apertadas.Any(Function(t) TextoDaCaixa(f).Contains(t)) Then Continue For
                                mensagens.Add(TextoDaCaixa(f))
                                f.Close()
                            Case "DialogForm"
                                If fila.Count = 0 Then Throw New InvalidOperationException("File dialog '" & f.Text & "' opened with no file name left to give it.")
                                Dim resposta = fila.Dequeue()
                                atende(f, Sub() Escolhe(f, resposta))
                            Case Else
                                If outro IsNot Nothing Then atende(f, Sub() outro(f)) Else f.Close()
                        End Select
                    Catch ex As Exception
                        If falha Is Nothing Then falha = ex
                        f.Close()
                    End Try
                Next
            End Sub
        relogio.Start()
        Try
            acao()
        Finally
            relogio.Stop()
            relogio.Dispose()
        End Try
        If falha IsNot Nothing Then
            Throw New InvalidOperationException(falha.Message & If(mensagens.Count > 0, " Messages: " & String.Join(" | ", mensagens), ""), falha)
        End If
        Return mensagens
    End Function

    ''' <summary>
    ''' acao, with each message box whose text holds one of textos answered, as a user would, by
    ''' its button of that text (Yes, No); Responde leaves such a box to it, as closing it would
    ''' answer neither.
    ''' </summary>
    Function Aperta(botao As String, acao As Action, ParamArray textos() As String) As Action
        Return Sub()
                   Apertadas.AddRange(textos)
                   Dim responde As EventHandler =
                       Sub()
                           For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                               Dim texto = TextoDaCaixa(f)
                               If textos.Any(Function(t) texto.Contains(t)) Then Controles(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = botao).PerformClick()
                           Next
                       End Sub
                   AddHandler Application.Idle, responde
                   Try
                       acao()
                   Finally
                       RemoveHandler Application.Idle, responde
                       Apertadas.RemoveAll(Function(t) textos.Contains(t))
                   End Try
               End Sub
    End Function

    ''' <summary>The texts of the boxes that a running Aperta answers.</summary>
    Private ReadOnly Apertadas As New List(Of String)

    Private Function TextoDaCaixa(caixa As Form) As String
        Return CStr(caixa.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(caixa))
    End Function

    ''' <summary>
    ''' Types resposta into a file dialog and confirms it. Mono's dialog opens in the folder it last
    ''' used (or a Desktop folder that may not exist, where it refuses every name), so, as a user
    ''' would, it is first left through My Computer and sent to the folder of the first name.
    ''' </summary>
    Private Sub Escolhe(dialogo As Form, resposta As String)
        Dim computador = Controles(dialogo).First(Function(c) c.Text = "My Computer")
        computador.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(computador, {EventArgs.Empty})
        Dim nome = Controles(dialogo).OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1)
        Dim botao = Controles(dialogo).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save")
        For Each texto In {Path.GetDirectoryName(resposta.Trim(""""c, " "c).Split(""""c)(0)), resposta}
            nome.Text = texto
            botao.PerformClick()
        Next
    End Sub

    Iterator Function Controles(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each x In Controles(k)
                Yield x
            Next
        Next
    End Function

End Module
