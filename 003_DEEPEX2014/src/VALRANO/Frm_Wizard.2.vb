' Builds the soil pickers, problem-type gallery and reinforcement lists of the wizard form, and
' reacts to its buttons and check boxes. Each soil picker lists every entry of Project3D.Soils
' except entry 0, so picker index i always means Soils(i + 1). The two default-soil buttons first
' look for a matching soil and append a new one only when none is found. Repopulating the pickers
' resets their selections, so the current picks are saved before the refill and restored after it.
' The two HideItems methods cut the gallery down to one family of wall types before
' ChangeProblemTypeParameters runs.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form





    Private Sub UpdateSoilList(ByRef c As ComboBox, ByRef SL As List(Of Soil))
        c.Items.Clear()
        ' Starts at 1, so entry 0 of the list never appears. For example, with four soils the
        ' picker shows Soils(1) to Soils(3) at indexes 0 to 2.
        For isl = 1 To SL.Count - 1
            c.Items.Add(SL(isl).Name)
        Next
        ' Selects the first listed soil, which is Soils(1).
        c.SelectedIndex = 0
    End Sub

    Private Sub UpdateAllSoilsLists()
        UpdateSoilList(CBX_BASE_SOIL, Project3D.Soils)
        UpdateSoilList(CBX_FILL, Project3D.Soils)
        UpdateSoilList(CBX_NATURAL_SOIL, Project3D.Soils)
        UpdateSoilList(CBX_RELIEF_SOIL, Project3D.Soils)
        UpdateSoilList(CBX_MSE_BACK, Project3D.Soils)
    End Sub


    Private Sub CHK_MOORING_IGNORE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_MOORING_IGNORE.CheckedChanged
        PAN_MOORING.Visible = Not CHK_MOORING_IGNORE.Checked
    End Sub

    Private Sub BTN_QUAY_SELECT_ADD_TYP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_QUAY_SELECT_ADD_TYP.Click
        ' Reuses the first soil whose friction angle is exactly 40. The test is exact, so 39.99
        ' does not match.
        Dim _Phib As Double = 40
        Dim ISoilGranularBehindRelief As Integer = -1
        For iCS = 1 To Project3D.Soils.Count - 1
            If (Project3D.Soils(iCS).FR = _Phib) Then
                ISoilGranularBehindRelief = iCS
                Exit For
            End If
        Next

        Dim CohesiveSolril As Soil
        ' If nothing matched, a default relief soil is built as a template and copied into a new
        ' entry appended to the list.
        If (ISoilGranularBehindRelief <= 0) Then

            CohesiveSolril = New Soil(False)
            CohesiveSolril.SetDefaultReliefSoil(Project3D.GeneralInfo)
            Dim NewItem As Integer = Project3D.Soils.Count - 1

            Project3D.Soils.Add(New Soil(False))
            CohesiveSolril.SetNextDBIDNegative()
            ' Recomputed after the Add, so this is the index of the new entry. For example, five
            ' soils before the Add give index 5.
            NewItem = Project3D.Soils.Count - 1

            CohesiveSolril.CopyTo(Project3D.Soils(NewItem), False, False)
            ISoilGranularBehindRelief = NewItem
        End If
        '************************************************************
        _Phib = 42.5
        ' The same search is repeated for the base soil with a friction angle of exactly 42.5.
        Dim ISoilGranularBaseNoBS As Integer = -1
        For iCS = 1 To Project3D.Soils.Count - 1
            If (Project3D.Soils(iCS).FR = _Phib) Then
                ISoilGranularBaseNoBS = iCS
                Exit For
            End If
        Next

        Dim GranularSolril As Soil
        If (ISoilGranularBaseNoBS <= 0) Then

            GranularSolril = New Soil(False)
            GranularSolril.SetDefaultDenseBaseSoil(Project3D.GeneralInfo)
            ' Here the index is taken before the Add and then raised by one, which gives the same
            ' new-entry index as in the block above.
            Dim NewItem As Integer = Project3D.Soils.Count - 1
            NewItem = NewItem + 1

            Project3D.Soils.Add(New Soil(False))
            GranularSolril.SetNextDBIDNegative()


            GranularSolril.CopyTo(Project3D.Soils(NewItem), False, False)
            ISoilGranularBaseNoBS = NewItem
        End If

        ' Repopulating the pickers sends each selection back to 0, so the current picks are saved
        ' here and restored below.
        Dim iSI As Integer = CBX_FILL.SelectedIndex
        Dim iSN As Integer = CBX_NATURAL_SOIL.SelectedIndex
        Dim iMSEi As Integer = CBX_MSE_BACK.SelectedIndex
        UpdateAllSoilsLists()
        Soil.SetEmptyTags(Project3D.Soils)
        CBX_FILL.SelectedIndex = iSI
        CBX_NATURAL_SOIL.SelectedIndex = iSN
        ' Subtracting 1 turns a list index into a picker index, because the pickers skip entry 0.
        CBX_BASE_SOIL.SelectedIndex = ISoilGranularBaseNoBS - 1
        CBX_RELIEF_SOIL.SelectedIndex = ISoilGranularBehindRelief - 1
        CBX_MSE_BACK.SelectedIndex = iMSEi

    End Sub


    Private Sub BTN_MSE_BACK_SET_TYP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_MSE_BACK_SET_TYP.Click
        SetMSEbackFillSoil()
    End Sub

    Private Sub SetMSEbackFillSoil()
        Dim _Phib As Double = 34
        Dim ISoilGranularBehindMSE As Integer = -1
        For iCS = 1 To Project3D.Soils.Count - 1
            ' A soil matches only if it is granular, has a friction angle of exactly 34, zero c,
            ' and is not named "GT". A match is selected at once.
            If ((Project3D.Soils(iCS).FR = _Phib) And (Project3D.Soils(iCS).c = 0) And (Project3D.Soils(iCS).Name <> "GT") And (Project3D.Soils(iCS).SoilType = Soil.TSoilTypes.Granular)) Then
                ISoilGranularBehindMSE = iCS
                CBX_MSE_BACK.SelectedIndex = ISoilGranularBehindMSE - 1
                Exit For
            End If
        Next

        Dim GranularSolril As Soil
        If (ISoilGranularBehindMSE <= 0) Then

            GranularSolril = New Soil(False)
            GranularSolril.SetDefaultMSEbackFillSoil(Project3D.GeneralInfo)
            Dim NewItem As Integer = Project3D.Soils.Count - 1


            ' Before appending anything, existing soils of the same type are compared with the
            ' default after rounding. Friction angles are rounded to whole degrees, so 33.6 and
            ' 34.4 both count as 34. c is compared to RoundF + 1 decimals, and gd and gt to RoundF
            ' decimals.
            For [iS] = 1 To Project3D.Soils.Count - 1
                If (GranularSolril.SoilType = Project3D.Soils([iS]).SoilType) Then
                    If (Math.Round(GranularSolril.FR, 0) = Math.Round(Project3D.Soils([iS]).FR, 0)) Then
                        If (Math.Round(GranularSolril.c, Project3D.GeneralInfo.RoundF + 1) = Math.Round(Project3D.Soils([iS]).c, Project3D.GeneralInfo.RoundF + 1)) Then
                            If (Math.Round(GranularSolril.gd, Project3D.GeneralInfo.RoundF) = Math.Round(Project3D.Soils([iS]).gd, Project3D.GeneralInfo.RoundF)) Then
                                If (Math.Round(GranularSolril.gt, Project3D.GeneralInfo.RoundF) = Math.Round(Project3D.Soils([iS]).gt, Project3D.GeneralInfo.RoundF)) Then
                                    CBX_MSE_BACK.SelectedIndex = [iS] - 1
                                    ' Leaving here also skips the SetEmptyTags call at the end of
                                    ' the method.
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If

            Next [iS]
            NewItem = NewItem + 1
            Project3D.Soils.Add(New Soil(False))
            GranularSolril.SetNextDBIDNegative()


            GranularSolril.CopyTo(Project3D.Soils(NewItem), False, False)
            ' Repopulating resets every soil picker to its first entry, so the fill, natural, base
            ' and relief choices are saved first and restored before the MSE backfill is selected.
            Dim iSI As Integer = CBX_FILL.SelectedIndex
            Dim iSN As Integer = CBX_NATURAL_SOIL.SelectedIndex
            Dim iSB As Integer = CBX_BASE_SOIL.SelectedIndex
            Dim iSR As Integer = CBX_RELIEF_SOIL.SelectedIndex
            UpdateAllSoilsLists()
            CBX_FILL.SelectedIndex = iSI
            CBX_NATURAL_SOIL.SelectedIndex = iSN
            CBX_BASE_SOIL.SelectedIndex = iSB
            CBX_RELIEF_SOIL.SelectedIndex = iSR
            ' The new soil is selected last, after the other pickers have been restored.
            CBX_MSE_BACK.SelectedIndex = NewItem - 1
            ISoilGranularBehindMSE = NewItem
        End If

        Soil.SetEmptyTags(Project3D.Soils)
    End Sub

    Public Sub QuayWallOnlyHideItems()

        ' Index 4 is removed first, while the earlier indexes are still unchanged. The three
        ' removals at 0 then drop original categories 0, 1 and 2, so category 3 is the one kept.
        GAL_PROB_TYPE.ItemCategories.RemoveAt(4)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        MyProblemType = ProblemType_QuayWall
        RB_AnalysisBoth.Visible = False
        RB_Paratie.Visible = False
        PAN_LEM_NL.Visible = False
        PAN_NL.Visible = False
        RB_Conventional.Checked = True

        ' Goes backwards, so each removal does not shift the items that are still to be removed.
        For iG = ProblemType_TieredWall To 0 Step -1
            GAL_PROB_TYPE.Items.RemoveAt(iG)
        Next

        For iG = GAL_PROB_TYPE.Items.Count - 1 To 0 Step -1
            Dim item = GAL_PROB_TYPE.Items(iG)
            Dim _CategoryName As String = item.CategoryName
            ' The name test ignores case. Every item outside "cat_special" is dropped.
            If _CategoryName.ToLower <> "cat_special" Then
                GAL_PROB_TYPE.Items.RemoveAt(iG)
            End If
        Next

        ' Assumes at least five items are left. Their image tags carry the problem type that each
        ' item stands for.
        GAL_PROB_TYPE.Items(0).Image.TAG = ProblemType_QuayWall
        GAL_PROB_TYPE.Items(1).Image.TAG = ProblemType_QuayWallSegmental
        GAL_PROB_TYPE.Items(2).Image.TAG = 16
        GAL_PROB_TYPE.Items(3).Image.TAG = ProblemType_QuayWall_WaveBarrier
        GAL_PROB_TYPE.Items(4).Image.TAG = ProblemType_BreakwaterWall

        ' Runs only after MyProblemType has been set to the quay wall type above.
        ChangeProblemTypeParameters(MyProblemType)
        GRB_Toe.Visible = False

        GRB_StrutOpt.Visible = False
        PAN_FE_FULL.Left = 160
        RB_FEM.Left = 160
        Panel8.Visible = False
        Me.Width = 1200


    End Sub

    Public Sub MSEWallOnlyHideItems()

        ' Four removals at index 0 drop the first four categories.
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        GAL_PROB_TYPE.ItemCategories.RemoveAt(0)
        MyProblemType = ProblemType_MSE_PrecastPanels
        RB_AnalysisBoth.Visible = False
        RB_Paratie.Visible = False
        PAN_LEM_NL.Visible = False
        PAN_NL.Visible = False
        RB_Conventional.Checked = True

        ' Removes the first 17 items, from index 16 down to index 0.
        For iG = 16 To 0 Step -1
            GAL_PROB_TYPE.Items.RemoveAt(iG)
        Next
        ' Keeps the first two items and the last one. For example, ten items lose indexes 8 to 2,
        ' which leaves three.
        For iG = GAL_PROB_TYPE.Items.Count - 2 To 2 Step -1
            GAL_PROB_TYPE.Items.RemoveAt(iG)
        Next

        ChangeProblemTypeParameters(MyProblemType)

        GRB_Toe.Visible = False
        GRB_StrutOpt.Visible = False
        PAN_FE_FULL.Left = 160
        RB_FEM.Left = 160
        Panel8.Visible = False

        ' Sizes the form to fit the reduced gallery.
        Me.Width = GAL_PROB_TYPE.Width + 100 + GAL_PROB_TYPE.Location.X
        Me.Height = GAL_PROB_TYPE.Height + 150

    End Sub


    Private Sub CBX_RT_WALL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_RT_WALL.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and the wall section is not drawn in that
        ' case.
        If (CBX_RT_WALL.SelectedIndex >= 0) Then
            DrawWallSec()
        End If
    End Sub

    Private Sub BTN_SPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SPT.Click
        Dim iPrev As Integer = CBX_SPTS.SelectedIndex
        Dim sPT As FRM_SPT = New FRM_SPT(ModMain.nDesignSection, -1)
        ' The list is refreshed only when GetValues returns True. The old selection is capped at
        ' the new record count so that it stays in range.
        If sPT.GetValues Then
            If (Project3D.SPT_Records IsNot Nothing) Then
                iPrev = Math.Min(iPrev, Project3D.SPT_Records.Count)
            End If
            UpdateSPTlist(iPrev)
        End If
    End Sub

    Private Sub CHK_IgnoreHoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_IgnoreHoop.CheckedChanged
        ' The two options are shown only while the box is checked. Checking it also forces
        ' circular walers on, but unchecking it does not turn them off.
        CHK_CircWallInSequence.Visible = CHK_IgnoreHoop.Checked
        CHK_TreatWallAsLagging.Visible = CHK_IgnoreHoop.Checked
        If (CHK_IgnoreHoop.Checked) Then
            CHK_CircularWalers.Checked = True
        End If
    End Sub

    Private Sub CBX_MSE_R_TYPE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_MSE_R_TYPE.SelectedIndexChanged
        Dim iT As Integer = CBX_MSE_R_TYPE.SelectedIndex
        ' Adds 8 to the picker index, so picker index 0 lists steel strips, 1 lists geogrids and 2
        ' lists geotextiles. Any other index leaves the section list empty.
        iT += 8
        CBX_MSE_R_SECTION.Items.Clear()

        Select Case iT
            Case 8
                For iR = 0 To Project3D.SteelStrips.Count - 1
                    CBX_MSE_R_SECTION.Items.Add(Project3D.SteelStrips(iR).Name)
                Next
            Case 9
                For iR = 0 To Project3D.GeoGrids.Count - 1
                    CBX_MSE_R_SECTION.Items.Add(Project3D.GeoGrids(iR).Name)
                Next
            Case 10
                For iR = 0 To Project3D.Geotextiles.Count - 1
                    CBX_MSE_R_SECTION.Items.Add(Project3D.Geotextiles(iR).Name)
                Next
        End Select

        ' On an empty list, setting index 0 throws. The empty Catch leaves nothing selected.
        Try
            CBX_MSE_R_SECTION.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
