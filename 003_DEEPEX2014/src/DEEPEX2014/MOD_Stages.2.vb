' Removes one construction stage from a design section and from the project-wide objects that keep
' per-stage data. DeleteStage passes the stage index through each category in turn: wall staging,
' crews, wall elements, wales, soil and pore-pressure lines, supports, reinforcements, loads,
' footings, water, buildings, soil and material changes, trains, tunnels, zones and stone columns.
' Several calls also receive the stage count read before any deletion. Most steps sit in their own
' Try block, so a failure in one category is ignored and the rest still run.
Option Strict Off
Imports System.Data.OleDb
Imports System.Speech

Namespace DEEPEX2014
Partial Module MOD_Stages

#Region "Stage Erasing"

    Public Sub DeleteStage(ByVal MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim MaxNFT As Integer, PointCount As Integer, MaxF As Integer
        Dim NWP As Integer, MaxNStage As Integer, NSTART As Integer

        ' NSTART is read before anything is removed, so every helper that takes it sees the
        ' original stage count; with no stages there is nothing to delete.
        NSTART = DS.GetNumberOfStages()
        If NSTART <= 0 Then Exit Sub

        Try
            ' The loop runs from 0 to the wall count inclusive, so with 2 walls the Staging
            ' entries 0, 1 and 2 each drop stage MyN.
            MaxF = DS.GetNumberOfWalls()

            ' Delete all progression data for this stage
            For NWP = 0 To MaxF
                DS.Staging(NWP).DeleteStage(MyN)
            Next

        Catch ex As Exception
            Dim mStr As String
            mStr = ex.ToString
            ' Only this step shows its error to the user; failures in the later steps are caught
            ' silently.
            MsgBox(mStr, MsgBoxStyle.OkOnly, ModMain.MyProgName & ": Error deleting stage for stage options")
        End Try

        ' Delete crew assignments for this stage, and renumber crew assignments
        Try
            MOD_ProjectManagement.Delete_StageForCrews(MOD_ProjectManagement.TEAM, MyN)
        Catch ex As Exception

        End Try

        Try
            ' The wall data is taken from the first staging entry only, and the original stage
            ' count goes with it.
            Call Del_Stage_Wall(DS.Staging(0).Wres, MyN, NSTART)
        Catch ex As Exception

        End Try
        Try
            ' The call is made on the first element but receives the whole list, so it acts on
            ' every wall element; an empty list throws and the exception is swallowed.
            DS.WallElements(0).DeleteStage(MyN, DS.WallElements)
        Catch ex As Exception

        End Try
        Try
            DS.WaleBeams(0).DeleteStage(MyN, False, DS.WaleBeams)
        Catch ex As Exception

        End Try

        Try

            ' With an empty list PointCount becomes -1 and the loop body never runs.
            PointCount = DS.LayerLines.Count - 1
            For MaxNFT = 0 To PointCount
                DS.LayerLines.Item(MaxNFT).RemoveStage(MyN)
            Next MaxNFT

        Catch ex As Exception

        End Try

        Try

            PointCount = DS.PorePressureLines.Count - 1
            For MaxNFT = 0 To PointCount
                DS.PorePressureLines.Item(MaxNFT).RemoveStage(MyN)
            Next MaxNFT

        Catch ex As Exception

        End Try

        Try

            PointCount = DS.Supports.Count - 1
            Call Del_Stage_Supports(DS.Supports, MyN, NSTART)

        Catch ex As Exception

        End Try


        Try
            For Each mSupportElement As MOD_SupportElement.SupportElement In DS.SupportElements
                mSupportElement.DeleteStage(MyN, NSTART)
            Next
        Catch ex As Exception

        End Try


        Try
            PointCount = DS.SoilNails.Count - 1
            For MaxNFT = 0 To PointCount
                DS.SoilNails.Item(MaxNFT).DeleteStage(MyN)
            Next MaxNFT

        Catch ex As Exception

        End Try

        Try
            PointCount = DS.SoilReinforcements.Count - 1
            For MaxNFT = 0 To PointCount
                DS.SoilReinforcements.Item(MaxNFT).DeleteStage(MyN)
            Next MaxNFT

        Catch ex As Exception

        End Try

        Try
            Call MOD_SlopeStabl.SoilNailFacing.DeleteStage(MyN, DS.SoilNailFacings)
        Catch ex As Exception

        End Try

        Try
            ' Line-load stage data is removed first; the loop that follows then re-adjusts surface
            ' line loads against the section and project after that removal.
            If DS.LineLoads.Count > 0 Then MOD_LineLoads.LineLoad.Delete_Stage_LineLoads(DS.LineLoads, MyN, NSTART)
        Catch ex As Exception

        End Try
        Try
            PointCount = DS.LineLoads.Count - 1
            For MaxNFT = 0 To PointCount
                If DS.LineLoads.Item(MaxNFT).IsSurface Then Call ModMain.AdjustSurfaceLineLoad(DS.LineLoads.Item(MaxNFT), DS, P3)
            Next MaxNFT

        Catch ex As Exception

        End Try

        Try
            PointCount = DS.Surcharges.Count - 1
            Call Del_Stage_Surcharges(DS.Surcharges, MyN, NSTART)
        Catch ex As Exception

        End Try

        Try
            ' Surface surcharges are adjusted only after Del_Stage_Surcharges has run, as with
            ' line loads.
            PointCount = DS.Surcharges.Count - 1
            For MaxNFT = 0 To PointCount
                If DS.Surcharges.Item(MaxNFT).IsSurface Then Call ModMain.AdjustSurfaceSurcharge(DS.Surcharges.Item(MaxNFT), DS)
            Next MaxNFT

        Catch ex As Exception

        End Try
        ' MaxNStage starts at 0 and ends as the largest stage count among all design sections in
        ' the project.
        Try
            ' Find the largest number of stages in the project
            PointCount = P3.DesignSections.GetUpperBound(0)
            For MaxNFT = 0 To PointCount
                MaxNStage = Math.Max(MaxNStage, P3.DesignSections(MaxNFT).GetNumberOfStages())
            Next
        Catch ex As Exception
        End Try

        Try
            ' Delete RF stage info
            NWP = P3.Footings.Item(0).IsActive.GetUpperBound(0)
            ' Footings are shared by the project, so they are erased only when their active-flag
            ' array is longer than any section needs: if the largest section has 5 stages, an
            ' upper bound of 5 leaves footings alone and 6 erases stage MyN from each.
            If NWP > MaxNStage Then
                PointCount = P3.Footings.Count - 1
                For MaxNFT = 0 To PointCount
                    P3.Footings.Item(MaxNFT).Erase_Stage(MyN, DS, P3)
                Next MaxNFT
            End If
        Catch ex As Exception
        End Try


        Try
            ' Delete Water stage info
            MODwater.Set_GroundWaterEL(DS.Staging(0).Water, MyN, NSTART, DS, 0)
        Catch ex As Exception

        End Try

        Try
            ' MaxF is reassigned here but the building test uses only NWP and MaxNStage.
            MaxF = DS.GetNumberOfStages()
            NWP = P3.Buildings(0).IsActive.GetUpperBound(0)
            ' Buildings follow the same rule as footings, using the upper bound of the first
            ' building's active-flag array.
            If NWP > MaxNStage Then
                PointCount = P3.Buildings.Count - 1
                For MaxNFT = 0 To PointCount
                    P3.Buildings.Item(MaxNFT).DeleteStage(MyN, DS, P3)
                Next MaxNFT
            End If
        Catch ex As Exception
        End Try


        Try
            Call MOD_PrescribedConditions.PrescribedLoad.DeleteStage_PrescribedLoads(DS.PrescribedLoads, MyN)
        Catch ex As Exception

        End Try
        Try
            PointCount = DS.MomentLoads.Count - 1
            For MaxNFT = 0 To PointCount
                DS.MomentLoads.Item(MaxNFT).DeleteStage(MyN)
            Next MaxNFT
        Catch ex As Exception

        End Try
        Try
            Call MOD_PARATIE.SOIL_CHANGE.Delete_Stage_ForSoilChange(DS.Soil_Changes, MyN)
        Catch ex As Exception

        End Try
        Try
            PointCount = DS.MAT_Changes.Count - 1
            For MaxNFT = 0 To PointCount
                DS.MAT_Changes.Item(MaxNFT).DeleteStage(MyN)
            Next MaxNFT
        Catch ex As Exception

        End Try
        ' This call and the two unguarded calls below are outside any Try, so their exceptions
        ' reach the caller.
        Call MOD_HeelBlocks.HeelBlocks_DeleteStage(DS, MyN)
        Try
            If DS.Trains.Count > 0 Then
                PointCount = DS.Trains.Count - 1
                For MaxNFT = 0 To PointCount
                    DS.Trains.Item(MaxNFT).DeleteStage(MyN)
                Next MaxNFT
            End If
        Catch ex As Exception

        End Try
        ' Embankment base points are rebuilt for all stages and trains after the train stage data
        ' has been removed.
        Call MOD_TrainLoads.TrainTrackLoad.SetEmbankmentBasePTSallStagesAllTrains(DS, P3)

        Try
            For Each T As MOD_Tunnels.TunnelInstance In DS.TunnelInstances
                T.DeleteStage(MyN)
            Next
        Catch ex As Exception

        End Try

        Try
            MOD_SoilZone.SoilZone.DeleteStage(MyN, DS.SoilZones)
        Catch ex As Exception

        End Try
        Try
            MOD_StoneColumn.StoneColumn.DeleteStage(MyN, DS.StoneColumns)
        Catch ex As Exception

        End Try
        ' Slope-stability stage assumptions are the last step, so an exception here leaves every
        ' earlier deletion in place.
        Call MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.DeleteStage(MyN, DS.SlopeStageAssumptions)
    End Sub

    ''' <summary>
    ''' Forwards the deletion to each support, passing the stage count from the caller unchanged.
    ''' </summary>
    Public Sub Del_Stage_Supports(ByRef SP As List(Of MOD_Supports.Support), ByVal MyN As Integer, ByVal nST As Integer)
        Dim MaxNFT1 As Integer

        MaxNFT1 = SP.Count() - 1
        ' An empty support list returns at once.
        If MaxNFT1 < 0 Then Exit Sub

        For Each mSupp As MOD_Supports.Support In SP
            mSupp.DeleteStage(MyN, nST)
        Next
    End Sub

#End Region
End Module
End Namespace
