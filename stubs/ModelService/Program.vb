' Starts the model service stand-in (ServicoModelo.vb): ModelService.exe [port], 8731 by default.
Module Program

    Sub Main(args As String())
        Dim porta = If(args.Length > 0, CInt(args(0)), 8731)
        Using servico As New ServicoModelo(porta)
            Console.WriteLine($"Model service stand-in on http://127.0.0.1:{porta}/ (no model is computed); Ctrl+C ends it.")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub

End Module
