' Lets the user pick a column of the first building from a combo box and highlights it in the 3D
' model: the chosen column is coloured red and every beam reached through its beam-to-beam
' connections yellow, each refreshed through updateGraphics_Pre. Combo index i is column i of
' buildings(0), because loadColums fills the list in column order.
Imports DEEPEX2014.MOD_3D_Project.Project3D

Namespace DEEPEX2014
Public Class BuildingEdit
    Dim FRM_3DgraphicsRef As FRM_3DFEM
  
    Public Sub New(ByRef FRM_3Dgraphics As FRM_3DFEM)
        ' This call is required by the designer.
        FRM_3DgraphicsRef = FRM_3Dgraphics
        InitializeComponent()
        ' loadColums must run after InitializeComponent, since it fills CBX_columns, which the
        ' designer code creates.
        loadColums()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Public Sub loadColums()
        CBX_columns.Items.Clear()
        For i As Integer = 0 To Project3D.systematic3d.buildings(0).columns.Count - 1
            CBX_columns.Items.Add(Project3D.systematic3d.buildings(0).columns(i).tag)
        Next
    End Sub

    Private Sub CBX_columns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_columns.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, for example right after Items.Clear, and
        ' then nothing is recoloured.
        If (CBX_columns.SelectedIndex > -1) Then
            Project3D.systematic3d.buildings(0).columns(CBX_columns.SelectedIndex).GraphicsSection.colorS = Color.Red
            Project3D.systematic3d.buildings(0).columns(CBX_columns.SelectedIndex).updateGraphics_Pre()
            For i As Integer = 0 To Project3D.systematic3d.buildings(0).columns(CBX_columns.SelectedIndex).beamToBeamConnections.Count - 1
                ' Only the beam named by Beam2Tag is highlighted; it is looked up by tag across
                ' the whole system through getComponent.
                Dim beam2 = Project3D.systematic3d.getComponent(Project3D.systematic3d.buildings(0).columns(CBX_columns.SelectedIndex).beamToBeamConnections(i).Beam2Tag)
                beam2.GraphicsSection.colorS = Color.Yellow
                beam2.updateGraphics_Pre()
            Next

        End If
    End Sub
End Class
End Namespace
