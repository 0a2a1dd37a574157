''' <summary>
''' A layer's bounding box as ttkGISLayerSQL stores it (NAME, XMIN, XMAX, YMIN, YMAX); frmMerge
''' joins the boxes of the two merged networks.
''' </summary>
Public Class quadrado
    Public NAME As String
    Public XMIN As Double
    Public XMAX As Double
    Public YMIN As Double
    Public YMAX As Double
End Class
