' Edits a MeshZone in a modal dialog. The constructor copies the zone's name, points and mesh
' density into the form, then shows it. The zone is written back only if OK was pressed. Points
' are kept in a separate list (PT), which is handed to FRM_PointList, so the zone is untouched
' until then.
Namespace DEEPEX2014
Public Class FRM_MeshZone
    Public GetVals As Boolean

    Private myz As New MeshZone
    Private MyStage As Integer
    ''' <summary>
    ''' Holds copies of the zone's points, so changes reach o only through GetFRM.
    ''' </summary>
    Private PT As New List(Of Dpoint)

    Friend Sub New(ByRef o As MeshZone, ByRef MyN As Integer, ByRef DS As DesignSection)

        ' This call is required by the designer.
        Dim tmpN As Integer
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tmpN = DS.GetNumberOfStages
        MyStage = MyN

        Call UpdateFRM(o, tmpN)
        ' Blocks until either button hides the form, so GetVals is read only after the user is
        ' done.
        Me.ShowDialog()

        ' GetVals stays False on Cancel or on closing the window, so o is left unchanged.
        If GetVals = True Then Call GetFRM(o)

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub UpdateFRM(ByRef o As MeshZone, ByRef nST As Integer)

        TXT_Name.Text = o.Name

        For Each djL In o.PT
            PT.Add(New Dpoint With {.X = djL.X, .Y = djL.Y})
        Next
        TXT_Mesh.Text = o.MeshDensity
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
    End Sub

    Private Sub GetFRM(ByRef o As MeshZone)
        o.Name = TXT_Name.Text
        ' Clearing first replaces the zone's points rather than appending. SetMinMaxXY then runs
        ' on the new list.
        o.PT.Clear()
        For Each djL In PT
            o.PT.Add(New Dpoint With {.X = djL.X, .Y = djL.Y})
        Next
        o.SetMinMaxXY()
        o.MeshDensity = TXT_Mesh.Text
    End Sub


    Private Sub BTN_COORD_Click(sender As Object, e As EventArgs) Handles BTN_COORD.Click
        Dim Frm1 As FRM_PointList = New FRM_PointList(PT)

    End Sub

End Class
End Namespace
