' AcqCalculaQual, the entry point 011 calls: it takes the GIS viewers (LorlaRel.NDK, part 017)
' only to hand them to 014's AcqCompactaBco. Out of the build until 017 compiles (see README).
Imports PelsaVex.AcquaNetComum

Partial Public Module modRotinasAcquaNetQual

    ''' <summary>
    ''' Computes water quality (AcqCalculaQualBco), then compacts the database. GisViewer,
    ''' GisMiniViewer and AcqIsol are only passed on to AcqCompactaBco, which is called after
    ''' both cn and myConn are closed.
    ''' </summary>
    Public Function AcqCalculaQual(ByRef GisViewer As LorlaRel.NDK.TGIS_ViewerWnd,
                                   ByRef GisMiniViewer As LorlaRel.NDK.TGIS_ViewerWnd,
                                   ByVal AcqIsol As Boolean) As Boolean
        If Not AcqCalculaQualBco() Then Return False
        Try
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)
            Return True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(58) & " " & "AcqCalculaQual." & Environment.NewLine & ex.Message,
                            "PelsaVex-AcquaNet",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Module
