' Shared helpers that convert Nothing, DBNull or bad input into a fallback value instead of
' throwing, and that check numbers, dates, lengths, CPF check digits and e-mail shape. Other
' helpers format sizes, numbers and CPFs, strip accents, blank a page or user control down to one
' red message, send mail over SMTP and hash with MD5. Two Windows Forms helpers give an input
' dialog and a ListView copy to the clipboard. The shared methods keep no state, and some build on
' others, as ValidaCPF does with IsNumeric. Value inside them is DBNull.Value, reached through the
' System.DBNull import.
Imports System.Text.RegularExpressions
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.DBNull
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Web.UI.Page
Imports System.Linq
Imports System.Net.Mail

''' <summary>
''' Holds what InputBox.Show returns: the button that closed the dialog and the text box contents at
''' that moment.
''' </summary>
Public Class InputBoxResult
    Public ReturnCode As System.Windows.Forms.DialogResult
    Public Text As String
End Class

''' <summary>
''' Asks for one line of text: a dialog with the prompt, a text box holding the default and OK/Cancel.
''' The result carries the button pressed and the text as it was left.
''' </summary>
Public Class InputBox
    Public Shared Function Show(ByVal Prompt As String, ByVal Title As String, ByVal DefaultResponse As String) As InputBoxResult
        Using frm As New System.Windows.Forms.Form, lbl As New System.Windows.Forms.Label, txt As New System.Windows.Forms.TextBox,
              btnOK As New System.Windows.Forms.Button, btnCancel As New System.Windows.Forms.Button
            frm.Text = Title
            frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            frm.MinimizeBox = False
            frm.MaximizeBox = False
            frm.ClientSize = New System.Drawing.Size(360, 110)
            lbl.SetBounds(10, 10, 340, 36)
            lbl.Text = Prompt
            txt.SetBounds(10, 48, 340, 20)
            txt.Text = DefaultResponse
            btnOK.SetBounds(194, 78, 75, 23)
            btnOK.Text = "OK"
            btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            btnCancel.SetBounds(275, 78, 75, 23)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            frm.Controls.AddRange(New System.Windows.Forms.Control() {lbl, txt, btnOK, btnCancel})
            ' Enter presses OK and Esc presses Cancel; closing the window any other way also
            ' reports Cancel.
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel

            Dim Result As New InputBoxResult
            Result.ReturnCode = frm.ShowDialog()
            ' The text is read before the Using block ends, because leaving it disposes the form
            ' and its controls.
            Result.Text = txt.Text
            Return Result
        End Using
    End Function
End Class

Public Class FuncoesComuns

    ''' <summary>
    ''' Hashes the string's UTF-16 little-endian bytes, so the 16-byte result differs from an MD5 of
    ''' the same text's UTF-8 bytes.
    ''' </summary>
    Public Shared Function MD5Encripta(ByVal strEnc As String) As Byte()
        Dim iNC As New UnicodeEncoding
        Dim iNByte() As Byte = iNC.GetBytes(strEnc)
        Dim myMD5 As New MD5CryptoServiceProvider

        Return myMD5.ComputeHash(iNByte)
    End Function

    ''' <summary>
    ''' The code passes through Int16, so characters whose codes are above 32767 raise an overflow
    ''' instead of returning a value.
    ''' </summary>
    Public Shared Function ASC(ByVal c As Char) As Integer
        Return Convert.ToInt16(c)
    End Function

    Public Shared Function CHR(ByVal i As Integer) As Char
        Return Convert.ToChar(i)
    End Function

    Public Shared Function TestaExp(ByVal Testar As String, ByVal Pattern As String) As Boolean
        Return Regex.IsMatch(Testar, Pattern, RegexOptions.None)
    End Function

    ''' <summary>
    ''' Keeps the date and drops the time of day; the result has Unspecified kind.
    ''' </summary>
    Public Shared Function SoData(ByVal Data As Date) As Date
        Return New Date(Data.Year, Data.Month, Data.Day)
    End Function

    ''' <summary>
    ''' A database null becomes Nothing, and anything else, Nothing included, comes back unchanged.
    ''' </summary>
    Public Shared Function IsNull(ByVal obj As Object) As Object
        If obj IsNot Nothing Then
            If obj.Equals(Value) Then Return Nothing
            Return obj
        Else
            Return obj
        End If
    End Function

    ''' <summary>
    ''' Compares by reference with the DBNull.Value singleton. CBool decides every other value, so
    ''' "True" or 1 give True, while text such as "abc" throws instead of returning OQueVolta.
    ''' </summary>
    Public Shared Function ToBool(ByVal obj As Object, ByVal OQueVolta As Boolean) As Boolean
        If obj IsNot Nothing AndAlso obj IsNot Value Then
            Return CBool(obj)
        Else
            Return OQueVolta
        End If
    End Function

    ''' <summary>
    ''' Compares the text forms, so ToNothing("0", 0) and ToNothing(0, 0) both return Nothing. Valor
    ''' must not be Nothing, because its ToString runs whenever Obj is set.
    ''' </summary>
    Public Shared Function ToNothing(ByVal Obj As Object, ByVal Valor As Object) As Object
        If Obj Is Nothing OrElse Obj.ToString.Equals(Valor.ToString) Then
            Return Nothing
        Else
            Return Obj
        End If
    End Function

    ''' <summary>
    ''' Returns Object so that Nothing can mark empty or unconvertible input, which a Date result
    ''' could not do.
    ''' </summary>
    Public Shared Function ToDate(ByVal Obj As Object) As Object
        If Obj IsNot Nothing AndAlso Obj.ToString <> String.Empty Then
            Try
                Return Convert.ToDateTime(Obj)
            Catch ex As Exception
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Empty input and text that Convert.ToDateTime rejects both give ""; the next overload lets
    ''' the caller choose that fallback.
    ''' </summary>
    Public Shared Function ToDateStr(ByVal Obj As Object, ByVal Formato As String) As String
        If Obj IsNot Nothing AndAlso Obj.ToString <> String.Empty Then
            Try
                Return Convert.ToDateTime(Obj).ToString(Formato)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    Public Shared Function ToDateStr(ByVal Obj As Object, ByVal Formato As String, ByVal strRetorno As String) As String
        If Obj IsNot Nothing AndAlso Obj.ToString <> String.Empty Then
            Try
                Return Convert.ToDateTime(Obj).ToString(Formato)
            Catch ex As Exception
                Return strRetorno
            End Try
        Else
            Return strRetorno
        End If
    End Function

    Public Shared Function IsNumeric(ByVal num As Object) As Boolean
        Try
            Convert.ToDouble(num)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' And evaluates both sides, so num.ToString runs even when PodeNulo is False and num must not
    ''' be Nothing. With PodeNulo True an empty string passes.
    ''' </summary>
    Public Shared Function IsNumeric(ByVal num As Object, ByVal PodeNulo As Boolean) As Boolean
        If PodeNulo And num.ToString.Length = 0 Then Return True
        Return IsNumeric(num)
    End Function

    ''' <summary>
    ''' Convert.ToDateTime returns DateTime.MinValue for Nothing, so Nothing counts as a date here
    ''' too.
    ''' </summary>
    Public Shared Function IsDate(ByVal obj As Object) As Boolean
        Try
            Convert.ToDateTime(obj)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function IsDate(ByVal obj As Object, ByVal PodeNulo As Boolean) As Boolean
        If PodeNulo And obj.ToString.Length = 0 Then Return True
        Return IsDate(obj)
    End Function

    ''' <summary>
    ''' str is passed ByRef but is left unchanged, and it must not be Nothing. With TamMax 10, ""
    ''' fails unless PodeNulo is True, and 11 characters always fail.
    ''' </summary>
    Public Shared Function TestaTamanho(ByRef str As String, ByVal TamMax As Integer, Optional ByVal PodeNulo As Boolean = False) As Boolean
        Dim Ok = True
        If str.Length > TamMax Then Ok = False
        If PodeNulo = False And str.Length = 0 Then Ok = False
        Return Ok
    End Function

    ''' <summary>
    ''' Nothing, DBNull and empty text go to the fallback, "0" or "", and any other value comes back
    ''' trimmed.
    ''' </summary>
    Public Shared Function ToStr(ByVal obj As Object, ByVal VoltaZero As Boolean) As String
        If obj IsNot Nothing AndAlso obj IsNot Value AndAlso obj.ToString <> "" Then
            Return CStr(obj).Trim
        Else
            If VoltaZero Then
                Return "0"
            Else
                Return ""
            End If
        End If
    End Function

    Public Shared Function ToStr(ByVal obj As Object, ByVal OqueVolta As String) As String
        If obj IsNot Nothing AndAlso obj IsNot Value AndAlso obj.ToString <> "" Then
            Return obj.ToString.Trim
        Else
            Return OqueVolta
        End If
    End Function

    ''' <summary>
    ''' Unlike the other overloads, Nothing gives Nothing, and DBNull.Value, whose text is empty,
    ''' gives Numero's text. Other values come back untrimmed.
    ''' </summary>
    Public Shared Function ToStr(ByVal obj As Object, ByVal Numero As Double) As String
        Try
            If obj Is Nothing Then
                Return Nothing
            ElseIf obj.ToString.Equals(String.Empty) Then
                Return Numero.ToString
            Else
                Return obj.ToString
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' With two String arguments this overload is chosen over ToStr(Object, String), so the second
    ''' string is read as a number format. ToStr("3.5", "0.00") gives "3.50" under a culture that
    ''' uses '.', and non-numeric valor makes CDbl throw.
    ''' </summary>
    Public Shared Function ToStr(ByVal valor As String, ByVal formato As String) As String
        If valor.Length > 0 Then
            Return CDbl(valor).ToString(formato)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The "F" format fixes the decimal places: 3.14159 with Ncasas 2 gives "3.14". A failed
    ''' conversion returns OqueVolta instead of throwing.
    ''' </summary>
    Public Shared Function ObjDblToStr(ByVal obj As Object, ByVal Ncasas As Integer, ByVal OqueVolta As String) As String
        Try
            If obj IsNot Nothing AndAlso obj IsNot Value Then
                Return CDbl(obj).ToString("F" & Ncasas.ToString)
            Else
                Return OqueVolta
            End If
        Catch ex As Exception
            Return OqueVolta
        End Try
    End Function

    ''' <summary>
    ''' The loop bound is read once, so the loop runs Count times and each pass removes whatever
    ''' control is first, emptying the collection before the red label goes in. The other three
    ''' overloads repeat this for a custom message or a UserControl.
    ''' </summary>
    Public Shared Sub DescarregaPagina(ByVal pag As Page)
        For X = 0 To pag.Controls.Count - 1
            pag.Controls.Remove(pag.Controls.Item(0))
        Next

        Dim Msg As New Label
        Msg.Text = "Sem acesso a este item."
        Msg.Font.Name = "Verdana"
        Msg.Font.Bold = True
        Msg.ForeColor = Color.Red
        Msg.Font.Size = FontUnit.XSmall
        pag.Controls.Add(Msg)
    End Sub

    Public Shared Sub DescarregaPagina(ByVal pag As Page, ByVal msg As String)
        For X = 0 To pag.Controls.Count - 1
            pag.Controls.Remove(pag.Controls.Item(0))
        Next

        Dim lblMsg As New Label
        lblMsg.Text = msg
        lblMsg.Font.Name = "Verdana"
        lblMsg.Font.Bold = True
        lblMsg.ForeColor = Color.Red
        lblMsg.Font.Size = FontUnit.XSmall
        pag.Controls.Add(lblMsg)
    End Sub

    Public Shared Sub DescarregaPagina(ByVal pag As UserControl)
        For X = 0 To pag.Controls.Count - 1
            pag.Controls.Remove(pag.Controls.Item(0))
        Next

        Dim Msg As New Label
        Msg.Text = "Sem acesso a este item."
        Msg.Font.Name = "Verdana"
        Msg.Font.Bold = True
        Msg.ForeColor = Color.Red
        Msg.Font.Size = FontUnit.XSmall
        pag.Controls.Add(Msg)
    End Sub

    Public Shared Sub DescarregaPagina(ByVal pag As UserControl, ByVal msg As String)
        For X = 0 To pag.Controls.Count - 1
            pag.Controls.Remove(pag.Controls.Item(0))
        Next

        Dim lblMsg As New Label
        lblMsg.Text = msg
        lblMsg.Font.Name = "Verdana"
        lblMsg.Font.Bold = True
        lblMsg.ForeColor = Color.Red
        lblMsg.Font.Size = FontUnit.XSmall
        pag.Controls.Add(lblMsg)
    End Sub

    ''' <summary>
    ''' Packs red into the low byte: RGB(255, 0, 0) is 255 and RGB(0, 0, 1) is 65536. Multiplying by
    ''' the Integer literals widens the Byte operands to Integer.
    ''' </summary>
    Public Shared Function RGB(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As Integer
        Return R + (G * 256) + (B * 65536)
    End Function

    <CLSCompliant(False)>
    Public Shared Function RGB_UInt32(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As UInt32
        Return Convert.ToUInt32(R + (G * 256) + (B * 65536))
    End Function

    ''' <summary>
    ''' Picks the largest unit the size reaches and shows two decimals. 1536 gives "1.50 KB", with
    ''' the decimal separator depending on the culture, and 1023 gives "1023 B".
    ''' </summary>
    Public Shared Function FormataTam(ByVal tamanho As Long) As String
        Dim KB As Long = 1024
        Dim MB As Long = KB * 1024
        Dim GB As Long = MB * 1024
        If (tamanho < GB) Then
            If (tamanho < MB) Then
                If (tamanho < KB) Then
                    Return (tamanho.ToString & " B")
                Else
                    Return (CDbl(tamanho / KB).ToString("#.00") & " KB")
                End If
            Else
                Return (CDbl(tamanho / MB).ToString("#.00") & " MB")
            End If
        Else
            Return (CDbl(tamanho / GB).ToString("#.00") & " GB")
        End If
    End Function


    ''' <summary>
    ''' Every address in para is added as a recipient before sending. Errors from address parsing or
    ''' from the send reach the caller with their stack trace, because the catch only rethrows.
    ''' </summary>
    Public Shared Sub EnviaEmail(ByVal para As List(Of String), ByVal de As String, ByVal texto As String, ByVal assunto As String, ByVal smtpserver As String, ByVal porta As Integer, Optional ByVal FlagIsHTML As Boolean = False)
        Try
            Using cliente As New SmtpClient
                Using msg As New MailMessage
                    For X = 0 To para.Count - 1
                        msg.To.Add(para.Item(X))
                    Next
                    msg.From = New MailAddress(de)
                    msg.Body = texto
                    msg.Subject = assunto
                    msg.IsBodyHtml = FlagIsHTML
                    cliente.Host = smtpserver
                    cliente.Port = porta
                    cliente.Send(msg)
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads an angle packed as g.mmss: 12.3045 splits into 12, 30 and 45, giving 12 + 30/60 +
    ''' 45/3600 = 12.5125.
    ''' </summary>
    Public Shared Function GMStoGD(ByVal GMS As Double) As Double
        Dim g As Integer = CInt(Math.Floor(GMS))
        Dim m As Integer = CInt(Math.Floor((GMS - g) * 100))
        Dim s As Double = (GMS - g - (m / 100)) * 10000
        Return g + (m / 60) + (s / 3600)
    End Function


    ''' <summary>
    ''' Builds tab-separated text with one line per row and a tab after every cell, plus a header
    ''' line when IncluiHeaders is set. A row is copied when it is selected or when CopiaTudo is
    ''' True. Any exception, a clipboard failure included, returns False.
    ''' </summary>
    Public Shared Function ListViewToClipboard(ByVal LView As System.Windows.Forms.ListView, Optional ByVal IncluiHeaders As Boolean = False, Optional ByVal CopiaTudo As Boolean = False) As Boolean
        Dim I, N, M As Integer
        Dim precopy, copy As String
        precopy = ""
        copy = ""
        Try
            Dim itens1 As System.Windows.Forms.ListView.ListViewItemCollection
            itens1 = LView.Items
            M = LView.Columns.Count
            If IncluiHeaders = True Then
                For N = 0 To (M - 1)
                    precopy = precopy & LView.Columns(N).Text & CHR(9)
                Next
                copy = copy & precopy & System.Environment.NewLine
            End If
            For I = 0 To (itens1.Count - 1)
                If (itens1(I).Selected = True) Or (CopiaTudo = True) Then
                    precopy = ""
                    For N = 0 To (itens1(I).SubItems.Count - 1)
                        precopy = precopy & itens1(I).SubItems(N).Text & CHR(9)
                    Next
                    copy = copy & precopy & System.Environment.NewLine
                End If
            Next
            itens1 = Nothing
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(copy)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The two strings line up by position, so each accented letter maps to the plain letter at the
    ''' same index, and letters not listed, such as Ï, stay as they are. Each swap keeps the length,
    ''' so i stays valid.
    ''' </summary>
    Public Shared Function TrocaAcento(ByVal Palavra As String) As String
        Dim comAcentos As String = "àáâãäèéêëìíîïòóôõöùúûüÀÁÂÃÄÈÉÊËÌÍÎÒÓÔÕÖÙÚÛÜçÇñÑ"
        Dim semAcentos As String = "aaaaaeeeeiiiiooooouuuuAAAAAEEEEIIIOOOOOUUUUcCnN"
        If Palavra <> "" Then
            For i = 0 To Palavra.Length - 1
                'procura o caractere na String Compara
                Dim pos As Integer = comAcentos.IndexOf(Palavra(i))
                If pos >= 0 Then
                    'remove o caractere original
                    Palavra = Palavra.Remove(i, 1)
                    'insere o caractere predefinido especialmente para troca
                    Palavra = Palavra.Insert(i, semAcentos(pos))
                End If
            Next
        End If

        Return Palavra
    End Function

    ''' <summary>
    ''' Value/text pair (both fixed once made). ToString returns the text so list controls display Texto.
    ''' </summary>
    Public Class ParValorTexto
        Private Vlr As Object
        Private Txt As String

        Public ReadOnly Property Valor() As Object
            Get
                Return Vlr
            End Get
        End Property

        Public ReadOnly Property Texto() As String
            Get
                Return Txt
            End Get
        End Property

        Public Sub New(ByVal NovoValor As Object, ByVal NovoTexto As String)
            Vlr = NovoValor
            Txt = NovoTexto
        End Sub

        ''' <summary>
        ''' Any value the caller keeps with the pair (013's layer lists keep the layer name).
        ''' </summary>
        Public Property Tag As Object

        Public Overrides Function ToString() As String
            Return Txt
        End Function

    End Class


    ''' <summary>
    ''' The text must be numeric, exactly 11 characters long, all digits, and not one digit
    ''' repeated. The first pass weights the first nine digits from 10 down to 2, and the second
    ''' weights the first ten from 11 down to 2.
    ''' </summary>
    Public Shared Function ValidaCPF(ByVal CPF As String) As Boolean

        ' Verifica se existem apenas números no CPF
        If Not IsNumeric(CPF) Then Return False

        ' Verifica se o CPF possui 11 dígitos
        If CPF.Length <> 11 Then Return False
        ' IsNumeric also accepts signs and separators, such as "-1234567890", so each character is
        ' checked to be a digit.
        If Not CPF.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return False
        ' Eleven equal digits pass the check-digit arithmetic, so they are rejected here instead.
        If CPF.Distinct().Count() = 1 Then Return False

        Dim soma As Integer
        For a = 0 To 1
            soma = 0
            For b = 0 To 8 + a
                soma += CInt(CPF.Substring(b, 1)) * (10 + a - b)
            Next
            ' soma - (soma \ 11 * 11) is soma mod 11. A sum of 295 leaves 9 and gives the digit 2,
            ' while remainders 0 or 1 give 11 or 10, which become 0.
            Dim digito As Integer = 11 - (soma - (soma \ 11 * 11))
            If digito > 9 Then digito = 0
            If digito <> CInt(CPF.Substring(9 + a, 1)) Then Return False
        Next

        Return True

    End Function


    ''' <summary>
    ''' Each insert index counts the marks already added, so "12345678901" becomes "123.456.789-01";
    ''' other lengths come back unchanged.
    ''' </summary>
    Public Shared Function FormataCPF(ByVal cpf As String) As String
        If cpf.Length = 11 Then
            Return cpf.Insert(3, ".").Insert(7, ".").Insert(11, "-")
        Else
            Return cpf
        End If
    End Function

    ''' <summary>
    ''' Requires an @, a dot anywhere and no space. A second @ fails, and the part after the @ may
    ''' hold at most two dots. Contains("@") guarantees at least two parts after the split, so s(1)
    ''' exists.
    ''' </summary>
    Public Shared Function ValidaEmail(ByVal Email As String) As Boolean
        If Email.Length > 0 Then
            If Email.Contains("@") And Email.Contains(".") And Not Email.Contains(" ") Then
                Dim s As String()
                s = Email.Split("@"c)
                If s.Length > 2 Then
                    Return False
                End If
                s = s(1).Split("."c)
                If s.Length > 3 Then
                    Return False
                End If
                Return True
            End If
            Return False
        End If
        Return False
    End Function


End Class
