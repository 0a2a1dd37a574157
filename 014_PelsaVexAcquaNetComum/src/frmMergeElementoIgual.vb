''' <summary>
''' Troca and Enter both return DialogResult.OK; txtRedeA stays disabled.
''' </summary>
Public Class frmMergeElementoIgual

    Sub New()

        ' A call to 'InitializeComponent' is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
