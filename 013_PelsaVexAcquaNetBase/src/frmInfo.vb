' Shows the attribute fields of one GIS shape in a list view. AcqMostraInfo sets the language
' texts, clears the highlight on any previously shown shape, and selects the new one. It then
' fills one row per non-deleted field and shows the form. AcqShpObj holds the shape currently
' shown, and closing the form clears its selection.
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports LorlaRel.NDK

Public Class frmInfo
    Dim TxtIdioma() As String
    Dim AcqShpObj As TGIS_Shape
    Public Sub New()

        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Fills TxtIdioma(0) with the error-message prefix for the current language. Column headers
    ''' and the title are set only for Portuguese.
    ''' </summary>
    Private Sub AcqMontaIdioma()

        ReDim TxtIdioma(0)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPortugues
                botOk.Text = "Ok"
                clh1.Text = "Campo"
                clh2.Text = "Valor"
                TxtIdioma(0) = "Erro na rotina"
                Me.Text = "Informações"
            Case AcqIdioma.AcqIngles
                botOk.Text = "Ok"
                TxtIdioma(0) = "Error in the routine"
            Case AcqIdioma.AcqEspanhol
                botOk.Text = "Ok"
                TxtIdioma(0) = "Error en la rutina"
        End Select
    End Sub

    Public Sub AcqMostraInfo(ByRef shp As TGIS_Shape)

        Dim i As Integer
        Dim IndItem As Integer
        Dim TypeField As Type
        Dim NomeTabela As String

        Dim layer As TGIS_LayerVector

        AcqMontaIdioma()

        Try

            ' When the form is reused for another shape, the previous one is unselected so only
            ' the current shape stays highlighted.
            If Not AcqShpObj Is Nothing Then
                With AcqShpObj
                    .IsSelected = False
                    .Invalidate()
                End With
            End If


            AcqShpObj = shp.MakeEditable()
            AcqShpObj.IsSelected = True
            AcqShpObj.Invalidate()

            NomeTabela = AcqGetNomesTabLayer(AcqShpObj.Layer.Name).AcqNomeTable

            lblNomeLayer.Text = AcqShpObj.Layer.Name

            layer = CType(AcqShpObj.Layer, TGIS_LayerVector)
            With lstvInfo

                .Items.Clear()                          'retira todas as linhas do listView antes de adicionar
                .Visible = True

                ' IndItem counts only the rows added, so skipped deleted fields leave no gap. With
                ' fields 0, 1 (deleted) and 2, the rows are 0 and 1.
                IndItem = 0
                For i = 0 To layer.Fields.Count - 1
                    If layer.FieldInfo(i).Deleted = True Then
                        Continue For
                    Else
                        ' The field name is held in the form's own Name property and read back
                        ' through Me.Name below.
                        Name = layer.FieldInfo(i).NewName
                        .Items.Add("")
                        .Items(IndItem).SubItems(0).Text = Me.Name
                        ' The first field shows the shape's Uid rather than a stored value.
                        If i = 0 Then
                            .Items(IndItem).SubItems.Add(AcqShpObj.Uid.ToString)
                        Else
                            ' A field with no value gets no value column, so its row shows only
                            ' the name.
                            If Not AcqShpObj.GetField(Me.Name) Is Nothing Then
                                TypeField = AcqShpObj.GetField(Me.Name).GetType
                                ' Double and Single values are shown with three decimals, so 2.5
                                ' becomes "2.500".
                                If TypeField Is GetType(System.Double) Then
                                    .Items(IndItem).SubItems.Add(CDbl(AcqShpObj.GetField(Me.Name)).ToString("0.000"))
                                ElseIf TypeField Is GetType(System.Single) Then
                                    .Items(IndItem).SubItems.Add(CSng(AcqShpObj.GetField(Me.Name)).ToString("0.000"))
                                Else
                                    .Items(IndItem).SubItems.Add(AcqShpObj.GetField(Me.Name).ToString)
                                End If
                            End If
                        End If

                        IndItem += 1
                    End If
                Next
            End With

            Me.Show()
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqMostraInfo." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub botOk_Click(sender As Object, e As EventArgs) Handles botOk.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' This relies on AcqMostraInfo having already set AcqShpObj.
    ''' </summary>
    Private Sub frmInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        With AcqShpObj
            .IsSelected = False
            .Invalidate()
        End With
    End Sub
End Class
