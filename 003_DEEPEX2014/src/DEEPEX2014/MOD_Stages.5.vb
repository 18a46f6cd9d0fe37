' Manages the stages of a design section: deleting a stage's surcharge values, inserting a new
' stage, copying surface and pressure data between stages, and pasting one stage's settings onto
' another. InsertStage does most of the work. It duplicates stage MyN for every wall and adds one
' per-stage slot to supports, loads and surcharges. When the new stage lands before the old last
' stage, it shifts each item's data up one index, then renames the stages. Almost every step runs
' inside an empty Try block, so a failure for one kind of item is ignored and the remaining items
' are still processed.
Imports DEEPEX2014.Reporting
Imports Microsoft.VisualBasic.FileIO
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.WriteCommands_Moses
Imports DEEPEX2014.MOD_ProjectManagement
Namespace DEEPEX2014
Partial Module MOD_Stages


    ''' <summary>
    ''' Removes entry MyN from each surcharge's Q list, and skips lists too short to have that
    ''' index. For example, if Q holds 3 values (last index 2), MyN = 2 removes the last value and
    ''' MyN = 3 leaves Q unchanged. nST is not read.
    ''' </summary>
    Public Sub Del_Stage_Surcharges(ByRef S As System.Collections.Generic.List(Of MOD_StripSurcharges.Surcharge), MyN As Int32, nST As Int32)
        If S.Count = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To S.Count - 1
            If S.Item(i).Q.Count - 1 >= MyN Then S.Item(i).Q.RemoveAt(MyN)
        Next
    End Sub

    Public Sub InsertStage(MyN As Int32, ByRef DS As DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Int32, k As Int32
        Dim Nstagesnew As Integer
        Dim Name As String
        Dim j As Integer


        'definisco i nuovi stages prima di inserire uno stage all'interno
        DS.Nstages = DS.GetNumberOfStages
        ' Keeps the stage count from before the insertion, so later steps can tell appending at
        ' the end (MyN = nSTd) from inserting inside the sequence.
        Dim nSTd As Int32 = DS.Nstages

        If MyN = nSTd Then
            Name = DS.Staging(0).S(MyN).Name
        End If
        DS.Nstages = DS.Nstages + 1
        Nstagesnew = DS.Nstages

        ' inoltre definisco lo stage anche per i muri
        For j = 0 To DS.GetNumberOfWalls
            Dim ST As New Stage
            DS.Staging(j).S(MyN).Copy(ST, True, True, True, True)
            DS.Staging(j).S.Insert(MyN, ST)
        Next j

        With DS
            ' These calls only grow per-stage storage to the new count. Moving existing values to
            ' their new indices is done by the loop further down.
            AddStageForSupports(.Supports, .Nstages)

            If .HeelBlocks.Count > 0 Then
                Try
                    For j = 0 To .HeelBlocks.Count - 1
                        ' Heel blocks shift their own data at MyN. An exception on one block skips
                        ' the blocks after it, without any message.
                        .HeelBlocks(j).InsertStage(MyN)
                    Next
                Catch ex As Exception

                End Try
            End If

            AddStageForLineLoads(.LineLoads, .Nstages)
            AddStageForSurcharges(.Surcharges, .Nstages)
            MOD_PrescribedConditions.PrescribedLoad.AddStage_PrescribedLoads(.PrescribedLoads)

            ' Data is shifted only when inserting before the old last stage. When appending,
            ' nothing needs to move.
            If MyN < nSTd Then
                ' Walks downward, copying stage k-1 into k, so each value is moved before its
                ' source is overwritten. Example: nSTd = 3 and MyN = 1 give Nstages = 4, so k runs
                ' 4, 3, 2 and copies 3→4, 2→3, 1→2. Stage 1 then holds the same data as stage 2.
                For k = .Nstages To MyN + 1 Step -1
                    Try
                        ' With no surcharges, the jump skips straight to the line-load copy. The
                        ' label sits inside the loop, so the rest of the current iteration still
                        ' runs.
                        If .Surcharges.Count = 0 Then GoTo line1120
                        CopyStage_Surcharges(.Surcharges, k - 1, k)
                        ' Surface loads are recalculated after every surcharge copy, which means
                        ' once per value of k.
                        AdjustSurfaceLoads(DS, P3)
                    Catch ex As Exception
                    End Try
line1120:
                    Try
                        If .LineLoads.Count > 0 Then MOD_LineLoads.LineLoad.CopyStage_LineLoads(.LineLoads, k - 1, k)
                    Catch ex As Exception
                    End Try
                    Try
                        CopyStage_Supports(.Supports, k - 1, k)
                    Catch ex As Exception
                    End Try
                Next k

                ' Support elements, footings, wall elements and wale beams shift their own stage
                ' data at MyN instead of using the k-1 → k copy above.
                For Each SE As MOD_SupportElement.SupportElement In .SupportElements
                    SE.InsertStage(MyN)
                Next

                Try
                    For j = 0 To P3.Footings.Count - 1
                        P3.Footings.Item(j).Insert_Stage(MyN, DS, P3)
                    Next
                Catch ex As Exception

                End Try
                Try
                    ' The call goes through item 0 and receives the whole list. If the list is
                    ' empty, Item(0) throws and the exception is swallowed.
                    .WallElements.Item(0).InsertStage(MyN, DS.WallElements)
                Catch ex As Exception

                End Try
                Try
                    .WaleBeams.Item(0).InsertStage(MyN, False, DS.WaleBeams)
                Catch ex As Exception

                End Try

                Try
                    ' The new stage gets zero duration and no overlap. Its start and end dates are
                    ' both set to the start date of the stage now at MyN+1.
                    .Staging.Item(0).S.Item(MyN).Stage_StartDate = DS.Staging.Item(0).S.Item(MyN + 1).Stage_StartDate
                    .Staging.Item(0).S.Item(MyN).Stage_EndDate = DS.Staging.Item(0).S.Item(MyN + 1).Stage_StartDate
                    .Staging.Item(0).S.Item(MyN).Stage_Duration = 0
                    .Staging.Item(0).S.Item(MyN).Stage_Overlap = 0
                Catch ex As Exception

                End Try

                Try
                    Insert_StageForCrews(TEAM, MyN)
                Catch ex As Exception

                End Try

                Try
                    For j = 0 To P3.Buildings.Count - 1
                        P3.Buildings.Item(j).InsertStage(MyN, DS, P3)
                    Next j
                Catch ex As Exception

                End Try
                Try
                    For j = 0 To .PrescribedLoads.Count - 1
                        ' Prescribed-load activity flags are shifted with the same downward k-1 →
                        ' k copy used for surcharges.
                        If MyN < .GetNumberOfStages Then
                            For k = .GetNumberOfStages To MyN + 1 Step -1
                                .PrescribedLoads(j).IsActive(k) = .PrescribedLoads(j).IsActive(k - 1)
                            Next
                        End If
                    Next
                Catch ex As Exception

                End Try
                Try
                    For j = 0 To .MomentLoads.Count - 1
                        .MomentLoads.Item(j).InsertStage(MyN)
                    Next
                Catch ex As Exception

                End Try
                Try
                    ' Soil changes store stage indices rather than per-stage arrays, so only their
                    ' references are renumbered.
                    For j = 0 To .Soil_Changes.Count - 1
                        ' Activation and the final stage index move only when they are at or
                        ' after the insert point.
                        If .Soil_Changes(j).nACT >= MyN Then .Soil_Changes(j).nACT += 1
                        If .Soil_Changes(j).nFIN >= MyN Then .Soil_Changes(j).nFIN += 1
                    Next
                Catch ex As Exception

                End Try
            End If
            ' Trains, soil zones, stone columns and tunnels are updated both when inserting and
            ' when appending.
            TrainTrackLoad.InsertStageForList(.Trains, MyN)
            MOD_SoilZone.SoilZone.InsertStage(MyN, .SoilZones)
            MOD_StoneColumn.StoneColumn.InsertStage(MyN, .StoneColumns)
            For Each TI As MOD_Tunnels.TunnelInstance In .TunnelInstances
                TI.InsertStage(MyN)
            Next
            ' finally define the rigth name of the new stage
            .Staging(0).S(MyN).Name = "New stage " + MyN.ToString

            ' When appending, the stage at the last index is named "Stage n". Example: nSTd = 3
            ' and MyN = 3 give a stage 3 named "New stage 3" and a stage 4 named "Stage 4".
            If MyN = nSTd Then
                j = .GetNumberOfStages
                Name = "Stage " + j.ToString
                .Staging(0).S(j).Name = Name
            End If

            ' Copies the new name to every additional wall, so all walls use the same stage names.
            If .GetNumberOfWalls > 0 Then
                For Ny As Integer = 1 To .GetNumberOfWalls
                    .Staging(Ny).S(MyN).Name = .Staging(0).S(MyN).Name
                Next
            End If

        End With

        ' Slope assumptions, soil nails and nail facings are outside the MyN < nSTd check, so they
        ' are updated on every insertion.
        MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.InsertStage(MyN, DS.SlopeStageAssumptions)
        If DS.SoilNails IsNot Nothing Then
            For Each SN As MOD_SlopeStabl.SoilNail In DS.SoilNails
                SN.InsertStage(MyN)
            Next SN
        End If
        If DS.SoilNailFacings IsNot Nothing Then
            For Each SfN As MOD_SlopeStabl.SoilNailFacing In DS.SoilNailFacings
                SfN.InsertStage(MyN)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the left and right surface arrays and the three pressure profiles from stage MyN1 to
    ''' MyN2, sizing each target to its source's upper bound. Every element is then overwritten, so
    ''' anything ReDim Preserve keeps does not survive. Copy_Methods then copies further stage
    ''' settings, selected by its flags.
    ''' </summary>
    Public Sub CopyStage_Surface(ByRef ST As System.Collections.Generic.List(Of Stage), MyN1 As Int32, MyN2 As Int32)
        Dim i As Int32

        Dim n As Int32

        n = ST.Item(MyN1).SurfaceL.GetUpperBound(0)
        Dim nR As Int32 = ST.Item(MyN1).SurfaceR.GetUpperBound(0)

        ReDim Preserve ST.Item(MyN2).SurfaceL(n)
        ReDim Preserve ST.Item(MyN2).SurfaceR(nR)

        For i = 0 To n
            'di 0 to n
            ST.Item(MyN2).SurfaceL(i) = ST.Item(MyN1).SurfaceL(i)
        Next
        For i = 0 To nR
            ST.Item(MyN2).SurfaceR(i) = ST.Item(MyN1).SurfaceR(i)
        Next
        n = ST.Item(MyN1).DR_PRESS.Y.GetUpperBound(0)
        ReDim ST.Item(MyN2).DR_PRESS.Y(n)
        ReDim ST.Item(MyN2).DR_PRESS.P(n)
        For i = 0 To n
            ST.Item(MyN2).DR_PRESS.Y(i) = ST.Item(MyN1).DR_PRESS.Y(i)
            ST.Item(MyN2).DR_PRESS.P(i) = ST.Item(MyN1).DR_PRESS.P(i)
        Next
        n = ST.Item(MyN1).UPRESSL.Y.GetUpperBound(0)
        ReDim ST.Item(MyN2).UPRESSL.Y(n)
        ReDim ST.Item(MyN2).UPRESSL.P(n)
        For i = 0 To n
            ST.Item(MyN2).UPRESSL.Y(i) = ST.Item(MyN1).UPRESSL.Y(i)
            ST.Item(MyN2).UPRESSL.P(i) = ST.Item(MyN1).UPRESSL.P(i)
        Next
        n = ST.Item(MyN1).UPRESSR.Y.GetUpperBound(0)
        ReDim ST.Item(MyN2).UPRESSR.Y(n)
        ReDim ST.Item(MyN2).UPRESSR.P(n)
        For i = 0 To n
            ST.Item(MyN2).UPRESSR.Y(i) = ST.Item(MyN1).UPRESSR.Y(i)
            ST.Item(MyN2).UPRESSR.P(i) = ST.Item(MyN1).UPRESSR.P(i)
        Next
        ST.Item(MyN1).Copy_Methods(ST.Item(MyN2), False, True, False, False, True)

    End Sub

    ''' <summary>
    ''' Resizes S2 to the length of S1 and copies X and Y point by point. An empty S1 (upper bound
    ''' -1) leaves S2 untouched.
    ''' </summary>
    Public Sub Copy_Surface(ByRef S1() As Dpoint, ByRef S2() As Dpoint)
        Dim i, n As Integer
        n = S1.GetUpperBound(0)
        If n >= 0 Then
            ReDim Preserve S2(n)
            For i = 0 To n
                S2(i).X = S1(i).X
                S2(i).Y = S1(i).Y
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each surcharge moves its own values from index MyN1 to index MyN2.
    ''' </summary>
    Public Sub CopyStage_Surcharges(ByRef S As System.Collections.Generic.List(Of MOD_StripSurcharges.Surcharge), MyN1 As Int32, MyN2 As Int32)
        Dim i As Integer
        For i = 0 To S.Count - 1
            S.Item(i).CopyStage(MyN1, MyN2)
        Next
    End Sub

    Public Sub CopyStage_Supports(ByRef SP As System.Collections.Generic.List(Of MOD_Supports.Support), MyN1 As Int32, MyN2 As Int32)

        ' If one support fails, execution resumes at the next statement, so the remaining supports
        ' are still copied.
        On Error Resume Next
        Dim j As Integer
        For j = 0 To SP.Count - 1
            SP.Item(j).CopyStage(MyN1, MyN2)
        Next
    End Sub

    ''' <summary>
    ''' Overwrites stage N2 with stage N1 for every wall and each kind of item. Unlike InsertStage,
    ''' nothing is inserted, resized or shifted, so N2 must already exist in every per-stage list.
    ''' The final Copy flag is False here, where InsertStage passes True.
    ''' </summary>
    Public Sub PasteStage(N1 As Int32, N2 As Int32, ByRef DS As DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        If N1 = N2 Then Exit Sub
        Dim n, i, j As Int32
        Try
            'copio lo stage anche per i muri aggiuntivi
            For j = 0 To DS.GetNumberOfWalls
                ' Copies into the existing stage object at N2 rather than replacing it in the
                ' list.
                DS.Staging(j).S(N1).Copy(DS.Staging(j).S(N2), True, True, True, False)
            Next
            'SUPPORTS                            ****************************
            Try
                n = DS.Supports.Count - 1
                CopyStage_Supports(DS.Supports, N1, N2)
            Catch ex As Exception

            End Try
            Try
                For Each SE As MOD_SupportElement.SupportElement In DS.SupportElements
                    SE.CopyStage(N1, N2)
                Next
            Catch ex As Exception

            End Try
            'SURCHARGES                          ****************************
            Try
                If DS.Surcharges.Count > 0 Then
                    CopyStage_Surcharges(DS.Surcharges, N1, N2)
                    ' Surface loads are recalculated only when surcharges were actually copied.
                    AdjustSurfaceLoads(DS, P3)
                End If
            Catch ex As Exception

            End Try
            Try
                If DS.LineLoads.Count > 0 Then
                    MOD_LineLoads.LineLoad.CopyStage_LineLoads(DS.LineLoads, N1, N2)
                End If
            Catch ex As Exception

            End Try
            Try
                n = P3.Footings.Count - 1
                For i = 0 To n
                    P3.Footings(i).CopyStage(N1, N2, DS, P3)
                Next
            Catch ex As Exception
            End Try
            Try
                Copy_StageForCrews(TEAM, N1, N2)
            Catch ex As Exception
            End Try
            Try
                For i = 0 To DS.MomentLoads.Count - 1
                    ' Moment and prescribed loads copy only their activity flag for N1 to N2.
                    DS.MomentLoads.Item(i).IsActive(N2) = DS.MomentLoads.Item(i).IsActive(N1)
                Next
            Catch ex As Exception

            End Try
            Try
                For i = 0 To DS.PrescribedLoads.Count - 1
                    DS.PrescribedLoads.Item(i).IsActive(N2) = DS.PrescribedLoads.Item(i).IsActive(N1)
                Next
            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try

        If DS.SoilNails.Count > 0 Then
            Try
                For i = 0 To DS.SoilNails.Count - 1
                    DS.SoilNails.Item(i).CopyStageInput(N1, N2)
                Next
            Catch ex As Exception

            End Try

        End If
        ' Count is used as a condition here: any nonzero count is treated as True.
        If DS.WallElements.Count Then
            Try
                For i = 0 To DS.WallElements.Count - 1
                    DS.WallElements.Item(i).IsActive(N2) = DS.WallElements.Item(i).IsActive(N1)
                Next
            Catch ex As Exception

            End Try
        End If
        If DS.WaleBeams.Count Then
            Try
                For i = 0 To DS.WaleBeams.Count - 1
                    DS.WaleBeams.Item(i).IsActive(N2) = DS.WaleBeams.Item(i).IsActive(N1)
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub Recheck_StagesAndItems(ByRef DS As DesignSection, ByRef nW1 As Int32, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' Errors in the load recheck do not stop Recheck_Stages from running. nW1 is passed by
        ' reference and may be changed by the first call.
        On Error Resume Next
        Recheck_LoadsWaterAndOthers(DS, nW1, P3)
        Recheck_Stages(DS.ProjectInfo, DS, P3)
    End Sub

End Module
End Namespace
