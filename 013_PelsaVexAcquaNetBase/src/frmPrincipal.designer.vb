Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Por padrão, o Windows Forms Designer necessita do componente IContainer
    Private components As System.ComponentModel.IContainer
    Private DefaultPath As String = PelsaVex.AcquaNetComum.modRotinasAcquaNetComum.NomeArq_Rota(System.Windows.Forms.Application.ExecutablePath, False)
    Public GisPath As String = DefaultPath & "ArquivosGis\"
    Private WithEvents tsmnuAcqCompDeselec_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqCompInfo_btn As New System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmnuAcqCompInfo_mnu As New System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmnuAcqCompSelec_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqCompSelec_btn As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLay As New System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmnuAcqLayDeselec_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayExporta_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayImp_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayIncExc_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayLeBco_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayRetBco_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLayRetLeg_mnu As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqLocalizar As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqProjAbre As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqProjSalva As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqZoomAjustaJan As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqZoomArea As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqZoomMais As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqZoomMenos As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmnuAcqZoomPan As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsspbtnAcqComp As New System.Windows.Forms.ToolStripSplitButton
    Private WithEvents tsspbtnAcqZoom As New System.Windows.Forms.ToolStripSplitButton
    Public WithEvents tsmnuAcqFerrGIS As New System.Windows.Forms.ToolStripMenuItem
    Private projecaoUTM As New LorlaRel.NDK.TGIS_ProjectionUTM
    Private UTMzona As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
