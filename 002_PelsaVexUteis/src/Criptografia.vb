Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Module Criptografia
    ''' <summary>
    ''' Module-level DES key and IV, rewritten through ChaveIni on every Encripta or Decripta call.
    ''' </summary>
    Dim IV(7) As Byte
    Dim key(7) As Byte

    Public Function Encripta(chave As String, Valor As String) As String

        If ChaveIni(chave) = True Then
            ' A key whose UTF-8 form is exactly 8 bytes becomes the DES key itself, replacing the
            ' hashed key, while the IV still comes from the hash; keys of any other length keep
            ' the hashed key.
            If Encoding.UTF8.GetByteCount(chave) = 8 Then key = Encoding.UTF8.GetBytes(chave)
        Else
            ' A Nothing key makes ChaveIni fail, and the result is "Erro".
            Return "Erro"
        End If

        Try
            Dim DES As New DESCryptoServiceProvider
            Dim plaintext As Byte() = Encoding.UTF8.GetBytes(Valor)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, DES.CreateEncryptor(key, IV), CryptoStreamMode.Write)

            cs.Write(plaintext, 0, plaintext.Length)
            cs.FlushFinalBlock()
            ' Output is Base64 of the DES ciphertext, padded to a multiple of 8 bytes, so a 5-byte
            ' value gives 8 bytes or 12 Base64 characters.
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            Return "Erro"
        End Try
    End Function

    Public Function Decripta(chave As String, Valor As String) As String

        If ChaveIni(chave) = True Then
            If Encoding.UTF8.GetByteCount(chave) = 8 Then key = Encoding.UTF8.GetBytes(chave)
        Else
            Return "Erro"
        End If

        Dim tmp(Valor.Length()) As Byte

        Try
            Dim DES As New DESCryptoServiceProvider
            ' Invalid Base64 or bad padding throws here or at FlushFinalBlock, and the Catch
            ' returns "Erro".
            tmp = Convert.FromBase64String(Valor)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, DES.CreateDecryptor(key, IV), CryptoStreamMode.Write)

            cs.Write(tmp, 0, tmp.Length())
            cs.FlushFinalBlock()

            Return Encoding.UTF8.GetString(ms.ToArray())
        Catch ex As Exception
            Return "Erro"
        End Try
    End Function

    Public Function ChaveIni(chave As String) As Boolean
        Try
            ' Key text becomes ASCII bytes, with non-ASCII characters turned into "?", and is
            ' hashed with SHA-1. Bytes 0–7 of the 20-byte hash become the key, bytes 8–15 the IV,
            ' and bytes 16–19 are unused.
            Dim tmp(chave.Length - 1) As Byte
            Dim ascii As New ASCIIEncoding
            ascii.GetBytes(chave, 0, chave.Length, tmp, 0)

            Dim md5 As New SHA1CryptoServiceProvider
            Dim pwdHash As Byte() = md5.ComputeHash(tmp)
            Dim i As Integer

            For i = 0 To 7
                key(i) = pwdHash(i)
            Next

            For i = 8 To 15
                IV(i - 8) = pwdHash(i)
            Next

            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function SenhaMD5(ByRef resp() As Byte, dado As String) As String
        Try
            Dim codsenha As New UnicodeEncoding
            ' UTF-16 bytes are hashed, so results differ from a hash of UTF-8 text. The 16-byte
            ' MD5 hash goes out through resp, and a return of "" means success.
            Dim senha As Byte() = codsenha.GetBytes(dado)
            Dim md5 As New MD5CryptoServiceProvider
            Dim pwdHash As Byte() = md5.ComputeHash(senha)
            resp = pwdHash
            Return ""
        Catch ex As Exception
            Return "Erro"
        End Try
    End Function
    Public Function SenhaSHA(ByRef resp() As Byte, dado As String) As String
        Try
            Dim codsenha As New UnicodeEncoding
            ' Works like SenhaMD5 but uses SHA-1, so resp receives 20 bytes.
            Dim senha As Byte() = codsenha.GetBytes(dado)
            Dim md5 As New SHA1CryptoServiceProvider
            Dim pwdHash As Byte() = md5.ComputeHash(senha)
            resp = pwdHash
            Return ""
        Catch ex As Exception
            Return "Erro"
        End Try
    End Function
End Module
