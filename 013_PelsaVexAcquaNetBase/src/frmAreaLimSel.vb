Imports PelsaVex.AcquaNetComum

Public Class frmAreaLimSel

    ''' <summary>
    ''' The designer must create cboxLayers before FunGis fills it with layers.
    ''' </summary>
    Public Sub New(ByVal FunGis As AcqFuncoesGis)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FunGis.GIS_CarregaCombolayer(cboxLayers, True)
    End Sub

End Class
