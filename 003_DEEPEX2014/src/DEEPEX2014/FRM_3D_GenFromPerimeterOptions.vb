' Dialog that collects options for generating 3D content from a perimeter: a generation type, a
' design section and wall (or a project wall section), and for the topography/excavation type a
' start and end point and an excavation elevation. The perimeter constructor fills every list from
' Project3D and then shows itself modally, so creating the form blocks until OK or Cancel hides
' it. The caller then reads SelectedVal, DS_Index, WallIndex and WallSectionIndex. ELv holds one
' elevation per perimeter point, in the same order as the start/end point combo items.
Namespace DEEPEX2014
Public Class FRM_3D_GenFromPerimeterOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays -1 unless OK is pressed with one of the four type buttons checked.
    ''' </summary>
    Public SelectedVal As Integer = -1
    Public DS_Index As Integer
    Public WallIndex As Integer
    ''' <summary>
    ''' Stays -1 unless OK is pressed while wall-section selection mode (index 1) is active.
    ''' </summary>
    Public WallSectionIndex As Integer = -1
    Public ELv As New List(Of Double)

    ''' <summary>
    ''' Builds the form without filling or showing it, and hands it to AddControlFormToXml with the
    ''' given document and node.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        Call InitializeComponent()
        Call InitFormLocale(Me)
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub


    Friend Sub New(ByRef PER As Perimeter3D)
        ' This call is required by the designer.
        Call InitializeComponent()
        Dim i As Integer

        Call InitFormLocale(Me)
        With Project3D

            Call Update_DS_List(.DesignSections)
            ' Setting this index raises CBX_DS_SelectedIndexChanged, which fills CBX_WI, so CBX_WI
            ' has items before index 0 is selected on the next line.
            CBX_DS.SelectedIndex = nDesignSection
            CBX_WI.SelectedIndex = 0
            CBX_AnchorGenOptions.SelectedIndex = 0

            LAB_L1.Text = Project3D.GeneralInfo.UnitL
            LAB_L2.Text = Project3D.GeneralInfo.UnitL
            LAB_L3.Text = Project3D.GeneralInfo.UnitL
            LAB_L4.Text = Project3D.GeneralInfo.UnitL

            If PER IsNot Nothing Then
                If PER.PTS.Count > 0 Then
                    i = 0
                    For i = 0 To PER.PTS.Count - 1
                        ' Variable nodes take their first Z value. Combo text is the 1-based point
                        ' number and the node name, e.g. "1: " followed by the name.
                        If PER.IsVAR(i) Then
                            CBX_StartPT.Items.Add(CStr(i + 1) & ": " & Project3D.NODES_VAR(PER.N1(i)).Name)
                            CBX_EndPT.Items.Add(CStr(i + 1) & ": " & Project3D.NODES_VAR(PER.N1(i)).Name)
                            ELv.Add(Math.Round(Project3D.NODES_VAR(PER.N1(i)).Z(0), 3))
                        Else
                            CBX_StartPT.Items.Add(CStr(i + 1) & ": " & Project3D.NODES(PER.N1(i)).Name)
                            CBX_EndPT.Items.Add(CStr(i + 1) & ": " & Project3D.NODES(PER.N1(i)).Name)
                            ELv.Add(Math.Round(Project3D.NODES(PER.N1(i)).Z, 3))
                        End If
                    Next

                    Dim ELmin As Double = List_FindMIN(ELv)
                    Dim Hd As Double = 35
                    Dim ELexc As Double

                    ' Unit systems above 1 use 12 instead of 35. Example: lowest point 102.4 with
                    ' system 1 gives 102.4 - 35 = 67.4, shown as "67".
                    If .GeneralInfo.UnitSystem > 1 Then Hd = 12
                    ELexc = ELmin - Hd
                    TXT_ELexc.Text = CStr(Math.Round(ELexc, 0))

                    ' These selections raise the point combo handlers, which copy the matching ELv
                    ' values into the elevation labels.
                    CBX_StartPT.SelectedIndex = 0
                    CBX_EndPT.SelectedIndex = CBX_EndPT.Items.Count - 1

                    i = 0
                    If PER.IsVAR(i) Then
                        LAB_EL1.Text = CStr(Math.Round(Project3D.NODES_VAR(PER.N1(i)).Z(0), 3))
                    Else
                        LAB_EL1.Text = CStr(Math.Round(Project3D.NODES(PER.N1(i)).Z, 3))
                    End If
                End If
            Else
                ' With no perimeter there are no points, so the topography/excavation type is
                ' disabled.
                RB_TYPE_4_TOPO_EXC.Enabled = False
            End If

            ' Unit system 1 gets 10, 10 and 2; every other system gets 3.5, 3.5 and 0.5.
            If .GeneralInfo.UnitSystem = 1 Then
                TXT_CantileverMax.Text = CStr(10)
                TXT_SupportVert.Text = CStr(10)
                TXT_DSTEP.Text = CStr(2)
            Else
                TXT_CantileverMax.Text = CStr(3.5)
                TXT_SupportVert.Text = CStr(3.5)
                TXT_DSTEP.Text = CStr(0.5)
            End If

            'INIZIALIZO WALL SECTION
            For i = 0 To .WallSections.GetUpperBound(0)
                ' Names are added in array order, so the combo index equals the WallSections
                ' index.
                Me.CBX_wallSections.Items.Add(.WallSections(i).Name)
            Next
            Me.CBX_wallSections.SelectedIndex = 0
            Me.CBX_WallSelectionType.SelectedIndex = 0
            ' Blocks inside the constructor; Hide in the OK and Cancel handlers ends the modal
            ' display.
            Me.ShowDialog()
        End With

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' The radio buttons are exclusive, so at most one assignment applies; the
        ' topography/excavation button maps to 3.
        If RB_TYPE_0_WP_ALL.Checked Then SelectedVal = 0
        If RB_TYPE_1_WP.Checked Then SelectedVal = 1
        If RB_TYPE_2_SUR.Checked Then SelectedVal = 2
        If RB_TYPE_4_TOPO_EXC.Checked Then SelectedVal = 3
        DS_Index = CBX_DS.SelectedIndex
        WallIndex = CBX_WI.SelectedIndex
        If CBX_WallSelectionType.SelectedIndex = 1 Then WallSectionIndex = CBX_wallSections.SelectedIndex
        ' Hiding rather than disposing keeps the public fields readable after the constructor
        ' returns.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub RB_TYPE_1_WP_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TYPE_1_WP.CheckedChanged
        ' Types 0 and 1 show the wall group and type 2 hides it; the topography/excavation type
        ' leaves it as it was.
        If RB_TYPE_1_WP.Checked Then GRB_Wall.Visible = True
    End Sub

    Private Sub RB_TYPE_2_SUR_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TYPE_2_SUR.CheckedChanged
        If RB_TYPE_2_SUR.Checked Then GRB_Wall.Visible = False
    End Sub

    Private Sub RB_TYPE_0_WP_ALL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TYPE_0_WP_ALL.CheckedChanged
        If RB_TYPE_0_WP_ALL.Checked Then GRB_Wall.Visible = True
    End Sub

    Private Sub Update_DS_List(ByRef DS() As DesignSection)
        Dim k As Integer
        ' Cleared and refilled in array order so the combo index matches the DesignSections index.
        Me.CBX_DS.Items.Clear()
        For k = 0 To DS.GetUpperBound(0)
            Me.CBX_DS.Items.Add(DS(k).Name)
        Next
    End Sub

    Private Sub CBX_DS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS.SelectedIndexChanged
        Dim k As Integer
        Dim i As Integer = Me.CBX_DS.SelectedIndex
        Try
            ' Index -1 (no selection) leaves the wall list untouched. Any exception is swallowed,
            ' which can leave the list partly filled.
            If i >= 0 Then
                With Project3D
                    Me.CBX_WI.Items.Clear()
                    For k = 0 To .DesignSections(i).GetNumberOfWalls
                        Me.CBX_WI.Items.Add(.DesignSections(i).Staging(k).MyWall.Name)
                    Next
                End With
            End If
        Catch ex As Exception

        End Try

    End Sub

   
    Private Sub RB_TYPE_4_TOPO_EXC_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TYPE_4_TOPO_EXC.CheckedChanged
        Panel6.Enabled = RB_TYPE_4_TOPO_EXC.Checked
    End Sub


    Private Sub CBX_StartPT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StartPT.SelectedIndexChanged
        Try
            ' ELv is aligned with the combo items; index -1 throws, is caught, and leaves the
            ' label unchanged.
            LAB_EL1.Text = CStr(ELv.Item(CBX_StartPT.SelectedIndex))
        Catch ex As Exception

        End Try
       
    End Sub

    Private Sub CBX_EndPT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_EndPT.SelectedIndexChanged
        Try
            LAB_EL2.Text = CStr(ELv.Item(CBX_EndPT.SelectedIndex))
        Catch ex As Exception

        End Try
        
    End Sub

    Private Sub CBX_WallSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallSelectionType.SelectedIndexChanged
        ' Index 0 chooses by design section and wall, index 1 by project wall section, matching
        ' the test in BTNOk_Click.
        Select Case CBX_WallSelectionType.SelectedIndex
            Case 0
                PanelDS.Visible = True
                PAN_wallSections.Visible = False
            Case 1
                PanelDS.Visible = False
                PAN_wallSections.Visible = True
        End Select
    End Sub

    Private Sub BTN_EditSection_Click(sender As Object, e As EventArgs) Handles BTN_EditSection.Click
        Dim newdoc As Boolean
        Dim wsi As Integer = CBX_wallSections.SelectedIndex
        ' Opens the wall editor on the selected section; when newdoc comes back True the combo
        ' text is refreshed from the section's current name.
        Dim wall As New FRM_Wall(False, wsi, newdoc, False)
        If newdoc Then
            CBX_wallSections.Items.Item(wsi) = Project3D.WallSections(wsi).Name
        End If
    End Sub

    Private Sub BTN_AddWall_Click(sender As Object, e As EventArgs) Handles BTN_AddWall.Click
        ' Grows WallSections by one and copies the previous last section into the new slot.
        ' Example: sections 0 to 2 give new index 3, named "New wall 3". The name is appended to
        ' the combo so indexes stay aligned, and the new section is then opened in the editor.
        Dim wsi As Integer = Project3D.WallSections.GetUpperBound(0)
        wsi += 1
        ReDim Preserve Project3D.WallSections(wsi)
        Project3D.WallSections(wsi) = New Wall
        Project3D.WallSections(wsi).Tag = Project3D.SetNextWallSectionTag

        With Project3D
            MOD_Walls.CopyWallSection(Project3D.WallSections(wsi - 1), Project3D.WallSections(wsi), False, False, False)
            Project3D.WallSections(wsi).Name = "New wall " & CStr(wsi)
            Me.CBX_wallSections.Items.Add(Project3D.WallSections(wsi).Name)
            CBX_wallSections.SelectedIndex = wsi
        End With
        Dim newdoc As Boolean
        Dim wall As New FRM_Wall(False, wsi, newdoc, False)
        If newdoc Then
            CBX_wallSections.Items.Item(wsi) = Project3D.WallSections(wsi).Name
        End If
    End Sub

    Private Sub CBX_TOP_WALL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TOP_WALL.SelectedIndexChanged
        ' Only index 1 shows the top wall panel; every other index hides it.
        Select Case CBX_TOP_WALL.SelectedIndex
            Case 1
                PAN_TOP_WALL.Visible = True

            Case Else
                PAN_TOP_WALL.Visible = False
        End Select
    End Sub
End Class
End Namespace
