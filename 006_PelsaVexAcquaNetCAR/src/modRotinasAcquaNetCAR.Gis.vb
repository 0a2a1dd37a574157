' AcqCalculaCAR, the entry point 011 calls: it takes the GIS viewers (LorlaRel.NDK, part 017)
' only to hand them to 014's AcqCompactaBco. Out of the build until 017 compiles (see README).
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports LorlaRel.NDK

Partial Public Module modRotinasAcquaNetCAR

    ''' <summary>
    ''' Calcula as Curvas de Aversão a Risco (CAR) para o Sistema
    ''' </summary> 
    ''' <param name="GisViewer">Visualizador de mapas principal</param> 
    ''' <param name="GisMiniViewer">MiniVisualizador de mapas</param> 
    ''' <param name="AcqIsol">Indica se o programa está ou não isolado (single)</param> 
    ''' <returns>True se OK, False se não</returns> 
    Public Function AcqCalculaCAR(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, AcqIsol As Boolean) As Boolean
        If Not AcqCalculaCARBco() Then Return False
        Try
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)
            Return True
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(7) & " AcqCalculaCAR." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Module
