' Adds a new construction stage to a design section and extends every stage-dependent component
' (walls, beams, soil lines, supports, loads, tunnels, nails, footings, buildings, crews) to cover
' it. The main AddStage works on a stage list it is given, while the short overload passes the
' stage list of wall 0 and can rename the result. The new stage copies the previous one, and most
' component updates sit in their own Try block, so a failure in one is dropped and the remaining
' updates still run. Clone builds a separate section through Copy_DesignSection.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Class DesignSection
        Public Sub AddStage(ByRef ST As List(Of Stage), ByVal MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

            Dim i As Integer, j As Integer, Nton As Integer

            ' N_Prev is taken from the caller's MyN before MyN is reused, so the caller's value
            ' only chooses which stage is copied. Called from the overload with 3 existing stages,
            ' MyN = 3 gives N_Prev = 2.
            Dim N_Prev As Integer = MyN - 1

            ' MyN is reset to the index of the appended stage; in the example above it becomes 3,
            ' and the stage is named "Stage 3" (or "Fase 3" when LangNumber is 1).
            ST.Add(New Stage) : MyN = ST.Count - 1

            If N_Prev >= 0 Then

                ' The new stage starts as a copy of the previous one, with FE_resetdisps then
                ' turned off.
                ST(N_Prev).Copy(ST(MyN), True, True, True, True)
                ST(MyN).FE_resetdisps = False

            End If

            If LangNumber = 1 Then
                ST(MyN).Name = "Fase " & MyN
            Else
                ST(MyN).Name = "Stage " & MyN
            End If

            ST(MyN).FlowNetIsCalculated = False
            If N_Prev >= 0 Then ST(MyN).IncludeInReport = ST(N_Prev).IncludeInReport

            ' Each wall's staging gets the new stage index; the loop runs up to GetNumberOfWalls
            ' inclusive.
            Try
                '//to guarantee added stages for fully accomplished projects.
                For i = 0 To DS.GetNumberOfWalls

                    MOD_Stages.AddStageWall(DS.Staging(i), MyN)

                Next
            Catch ex As Exception

            End Try


            Try
                If DS.WallElements.Count > 0 Then

                    ' The call is made on the first element but is handed the whole list, so that
                    ' one call covers every wall element. The WaleBeams and SoilNailFacings calls
                    ' below follow the same pattern.
                    DS.WallElements.Item(0).AddStage(DS.WallElements)

                End If
            Catch ex As Exception

            End Try


            Try
                If DS.WaleBeams IsNot Nothing Then
                    DS.WaleBeams.Item(0).AddStage(False, DS.WaleBeams)
                End If
            Catch ex As Exception

            End Try


            Try
                If DS.LayerLines.Count > 0 Then

                    Nton = DS.LayerLines.Count - 1
                    For i = 0 To Nton

                        DS.LayerLines(i).AddStage(MyN)

                    Next

                End If
            Catch ex As Exception

            End Try

            Try
                If DS.PorePressureLines.Count > 0 Then

                    Nton = DS.PorePressureLines.Count - 1
                    For i = 0 To Nton

                        DS.PorePressureLines(i).AddStage(MyN)

                    Next

                End If
            Catch ex As Exception

            End Try

            Try
                MOD_Stages.AddStageForSupports(DS.Supports, MyN) ' add displacment or not (how it works)
            Catch ex As Exception

            End Try
            Try

                Dim l As SupportElement
                For Each l In DS.SupportElements
                    l.AddStage()
                Next

            Catch ex As Exception

            End Try

            Try
                Dim y As MOD_Tunnels.TunnelInstance
                For Each y In DS.TunnelInstances

                    y.AddStage(MyN)

                Next
            Catch ex As Exception

            End Try

            Try
                If DS.SoilNails.Count > 0 Then

                    For i = 0 To DS.SoilNails.Count - 1
                        DS.SoilNails(i).AddStage()
                    Next

                End If
            Catch ex As Exception
            End Try

            Try
                If DS.SoilReinforcements.Count > 0 Then

                    For i = 0 To DS.SoilReinforcements.Count - 1
                        DS.SoilReinforcements.Item(i).AddStage()
                    Next

                End If
            Catch ex As Exception
            End Try

            Try
                If DS.SoilNailFacings.Count > 0 Then
                    MOD_SlopeStabl.SoilNailFacing.AddStage(DS.SoilNailFacings)
                End If
            Catch ex As Exception

            End Try

            Try
                MOD_Stages.AddStageForSurcharges(DS.Surcharges, MyN)
            Catch ex As Exception

            End Try
            Try
                MOD_Stages.AddStageForLineLoads(DS.LineLoads, MyN)
            Catch ex As Exception

            End Try


            Dim maxMyT As Integer

            ' maxMyT ends as the largest stage count of any design section in the project, for
            ' example 5 when the sections have 4 and 5 stages.
            Try
                For i = 0 To P3.DesignSections.GetUpperBound(0)
                    maxMyT = Math.Max(maxMyT, P3.DesignSections(i).GetNumberOfStages)
                Next
            Catch ex As Exception

            End Try

            Dim cnt As Integer

            Try
                If P3.Footings.Count > 0 Then

                    cnt = P3.Footings(0).IsActive.GetUpperBound(0)

                    ' Footings are extended only while the first footing's IsActive upper bound is
                    ' below maxMyT. Adding a stage to a section that is not the longest therefore
                    ' leaves project-wide footings unchanged. Buildings are checked the same way
                    ' further down.
                    If cnt < maxMyT Then

                        For i = 0 To P3.Footings.Count - 1

                            P3.Footings(i).Add_Stage(MyN, DS, P3)

                        Next

                    End If

                End If
            Catch ex As Exception

            End Try

            Dim k As Integer
            k = MyN

            ' The new stage begins when the previous one ends and lasts 30 days with no overlap.
            ' When there is no previous stage, ST(k - 1) throws and the catch block starts it
            ' today instead.
            Try

                ST(k).Stage_StartDate = ST(k - 1).Stage_EndDate '//Overlap is ZERO!
                ST(k).Stage_EndDate = DateAdd(DateInterval.Day, 30.0, ST(k).Stage_StartDate)
                ST(k).Stage_Overlap = 0.0
                ST(k).Stage_Duration = 30.0

            Catch ex As Exception

                ST(k).Stage_StartDate = Date.Today
                ST(k).Stage_EndDate = DateAdd(DateInterval.Day, 30.0, ST(k).Stage_StartDate)
                ST(k).Stage_Overlap = 0.0
                ST(k).Stage_Duration = 30.0

            End Try

            ST(MyN).IncludeInReport = True

            Try
                ' i is the last stage index, which is the same as MyN, and is used to add crew
                ' work activities for the new stage.
                i = ST.Count - 1
                'Work Activities for NEW  STAGE CREATED
                Add_StageForCrews(MOD_ProjectManagement.TEAM, i, False, False)
            Catch ex As Exception

            End Try

            '///Add Stage to geometry - in fact it will be updated with or without stage .....
            Try
                If P3.Buildings.Count > 0 Then

                    k = ST.Count - 1
                    j = P3.Buildings(0).IsActive.GetUpperBound(0)

                    If j < maxMyT Then
                        For i = 0 To P3.Buildings.Count - 1

                            P3.Buildings(i).AddStage(k, DS, P3)

                        Next
                    End If

                End If
            Catch ex As Exception

            End Try

            Try
                PrescribedLoad.AddStage_PrescribedLoads(DS.PrescribedLoads)
            Catch ex As Exception

            End Try
            Try
                Dim m As MomentLoad
                For Each m In DS.MomentLoads
                    m.AddStage()
                Next
            Catch ex As Exception
            End Try

            Try
                ' Soil changes are given the section's updated stage count rather than the new
                ' index.
                SOIL_CHANGE.Set_SoilChange_nFIN(DS.Soil_Changes, DS.GetNumberOfStages)
            Catch ex As Exception
            End Try

            HeelBlocks_AddStage(DS)
            TrainTrackLoad.AddStageForList(DS.Trains)
            TrainTrackLoad.SetEmbankmentBasePTSallStagesAllTrains(DS, P3)

            SoilZone.AddStage(DS.SoilZones)

            StoneColumn.AddStage(DS.StoneColumns)

            ' Nstages is refreshed last, after every component has been extended.
            DS.Nstages = DS.GetNumberOfStages

        End Sub

        ''' <summary>
        ''' Appends one stage after the last stage of this section (the stages of wall 0) and names it MyName, if given.
        ''' </summary>
        Public Sub AddStage(ByRef P3 As Project3D_Deep, ByVal MyName As String)
            ' Passing the current count as MyN makes the new stage a copy of wall 0's last stage.
            AddStage(Staging(0).S, Staging(0).S.Count, Me, P3)
            If MyName <> "" Then Staging(0).S(Staging(0).S.Count - 1).Name = MyName
        End Sub

        Public Function Clone(ByRef P3 As Project3D_Deep) As DesignSection

            Dim D As DesignSection = New DesignSection

            ' The section is copied into a fresh instance using a fixed set of flags, in which
            ' only the eleventh flag is False.
            Copy_DesignSection(D, True, True, True, True, True, True, True, True, True, True, False, True, True, P3)

            Return D

        End Function

    End Class

End Module
End Namespace
