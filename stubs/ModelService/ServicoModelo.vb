' Stand-in for the model web service that AcquaNetWS.jsonOUT calls (the address of the setting
' EnderecoAcquaNetWS, with the network in the query parameter Network). The real service runs a
' whole allocation model remotely and can't be had here; this one computes no model. It reads the
' posted network with 014's own classes (AcquaNetWS.AcquaNetIN) and answers in the form jsonOUT
' reads: an XML element whose first node is the result JSON (AcquaNetWS.AcquaNetOUT), with an entry
' for each node and link of the network and one value per month from the start to the end month of
' Config. The values are plain: a node's Inflow echoes its posted Inflow (the last posted value past
' its end), VolumeInitial and VolumeFinal echo its posted VolumeInitial, everything else (Outflow,
' DemandSupplied, DemandExceeded, Transfers, Elevation, Lostflow, Evaporation, a link's Flow) is
' zero. A network that doesn't parse gets HTTP 500 with the error's text, which jsonOUT shows.
Imports System.Net
Imports System.Threading
Imports Newtonsoft.Json
Imports PelsaVex.AcquaNetComum

''' <summary>Answers the model service's requests on http://127.0.0.1:porta/ (any path).</summary>
Public Class ServicoModelo
    Implements IDisposable

    Private ReadOnly Ouvinte As New HttpListener

    Public Sub New(porta As Integer)
        Ouvinte.Prefixes.Add($"http://127.0.0.1:{porta}/")
        Ouvinte.Start()
        Call New Thread(AddressOf Atende) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Atende()
        While Ouvinte.IsListening
            Dim contexto As HttpListenerContext
            Try
                contexto = Ouvinte.GetContext()
            Catch
                Return ' the listener was closed
            End Try
            Dim corpo As String
            Try
                corpo = New XElement("string", Resultados(contexto.Request.QueryString("Network"))).ToString()
                contexto.Response.ContentType = "text/xml; charset=utf-8"
            Catch ex As Exception
                corpo = ex.Message
                contexto.Response.StatusCode = 500
                contexto.Response.ContentType = "text/plain; charset=utf-8"
            End Try
            Dim bytes = Text.Encoding.UTF8.GetBytes(corpo)
            contexto.Response.ContentLength64 = bytes.Length
            contexto.Response.OutputStream.Write(bytes, 0, bytes.Length)
            contexto.Response.Close()
        End While
    End Sub

    ''' <summary>The result JSON of a posted network; throws where the network doesn't parse.</summary>
    Public Shared Function Resultados(rede As String) As String
        Dim entrada = JsonConvert.DeserializeObject(Of AcquaNetWS.AcquaNetIN)(rede)
        Dim meses = (entrada.Config.EndYear - entrada.Config.StartYear) * 12 + entrada.Config.EndMonth - entrada.Config.StartMonth + 1
        Dim zeros = Function() New Double(meses - 1) {}
        Dim saida As New AcquaNetWS.AcquaNetOUT With {
            .Nodes = entrada.Nodes.Select(Function(no) New AcquaNetWS.NodeOUT With {
                .Name = no.Name,
                .Inflow = Enumerable.Range(0, meses).Select(Function(i) no.Inflow(Math.Min(i, no.Inflow.Length - 1))).ToArray(),
                .VolumeInitial = Enumerable.Repeat(no.VolumeInitial, meses).ToArray(),
                .VolumeFinal = Enumerable.Repeat(no.VolumeInitial, meses).ToArray(),
                .Outflow = zeros(), .DemandSupplied = zeros(), .DemandExceeded = zeros(), .Transfers = zeros(),
                .Elevation = zeros(), .Lostflow = zeros(), .Evaporation = zeros()}).ToArray(),
            .Links = entrada.Links.Select(Function(l) New AcquaNetWS.LinkOUT With {.Name = l.Name, .Flow = zeros()}).ToArray()}
        Return JsonConvert.SerializeObject(saida, Formatting.Indented)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ouvinte.Close()
    End Sub

End Class
