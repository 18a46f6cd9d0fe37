' Sets up one construction stage of a finite element model built from a design section and writes
' some of its input files. ActivateForStage copies each item's activity for the stage from the DS
' lists into the matching model lists. It then recomputes node and soil element flags from the
' stage surface: DeactivateNodes and DeactivateSoilElements mark items by the surface and cut out
' active gravity walls and heel blocks, DeactivateNodesInWalls overrides wall contact nodes side
' by side, and gravity wall nodes are finally forced active. The cutting reads the gravitywalls
' and heelblocks active flags, so those flags must be set before the Deactivate calls. The
' hydrostatic routines pass the stage water table and surface to each wall, gravity wall and
' active soil element, which all write to one shared stream.
Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    ''' <summary>
    ''' Writes one line of "id flag flag" for each constrained two-DOF node. A node on the left or
    ''' right edge gets "1 0" unless it is also on the bottom, and a bottom node gets "1 1".
    ''' Interior nodes and nodes with any other DOF count are not written. For example, node 7 on
    ''' the left edge above the bottom writes "7 1 0". The edge tests use exact equality with left,
    ''' right and bottom.
    ''' </summary>
    Sub exportConstraints(ByVal dir)
        Dim i As Integer
        Dim filename As String = dir & "\constraints.txt"

        Using outputfile As New System.IO.StreamWriter(filename)
            For i = 0 To Nodes.Count - 1
                If Nodes(i).ndofs = 2 Then
                    If Nodes(i).x = left Or Nodes(i).x = right Then
                        If Nodes(i).y = bottom Then
                            outputfile.WriteLine(Nodes(i).id & " " & 1 & " " & 1)
                        Else
                            outputfile.WriteLine(Nodes(i).id & " " & 1 & " " & 0)
                        End If

                    Else
                        If Nodes(i).y = bottom Then
                            outputfile.WriteLine(Nodes(i).id & " " & 1 & " " & 1)
                        End If
                    End If

                End If
            Next
        End Using
    End Sub

    Sub recordLoads(ByVal dir As String)
        Dim i As Integer
        Dim filename As String
        filename = dir & "\loads.txt"
        Using outputfile As New System.IO.StreamWriter(filename)

        End Using
    End Sub

    ''' <summary>
    ''' Uses the stage 0 surface and whatever gravity wall and heel block active flags are already
    ''' set; walls, supports and the other lists are not touched.
    ''' </summary>
    Sub ActivateForGreenfieldStage()
        DeactivateNodes(0)
        DeactivateSoilElements(0)
    End Sub

    Sub ActivateForStage(ByVal stg)
        Dim i, g, r As Integer
        Dim count As Integer
        Dim k, m, sumcol As Integer
        Dim elcount As Integer
        count = 0

        ' count walks gravitywalls and r walks walls, each in DS.Staging order, and each advances
        ' even when its wall is inactive. The two lists must be built in that same order, split as
        ' addWalls splits them.
        For i = 0 To DS.Staging.Count - 1


            'walls
            If DS.Staging(i).MyWall.UseRT_Wall And ((DS.Staging(i).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.MONOLITHIC) Or (DS.Staging(i).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.DIAPHRAGM)) Then
                ' This only raises the flag, so when no wall is active in this stage the gravity
                ' wall keeps its earlier value. For example, staging entries diaphragm, other,
                ' monolithic, other go to gravitywalls(0), walls(0), gravitywalls(1), walls(1).
                If DS.Staging(i).S(stg).AnyWallIsActive Then
                    gravitywalls(count).active = True
                End If
                count += 1
            Else

                If DS.Staging(i).S(stg).AnyWallIsActive Then
                    walls(r).active = True


                    ' elcount restarts for each wall, so the wall elements of DS.WallElements with
                    ' WallIndex i fill walls(r).wallelements in the order they are met; matches at
                    ' k=4 and k=9 fill slots 0 and 1.
                    elcount = 0
                    'check
                    If IsNothing(DS.WallElements) = False Then
                        For k = 0 To DS.WallElements.Count - 1
                            If DS.WallElements(k).WallIndex = i Then
                                walls(r).wallelements(elcount).IsActive = DS.WallElements(k).IsActive(stg)
                                elcount += 1
                            End If
                        Next

                    End If
                End If
                r += 1
            End If
        Next

        'tunnels

        For m = 0 To tunnels.Count - 1
            ' Tunnels are active in every stage.
            tunnels(m).active = True
        Next


        'heelblocks
        For m = 0 To heelblocks.Count - 1


            ' From here each model list is matched to its DS list by index, so both lists must
            ' hold the same items in the same order.
            If DS.HeelBlocks(m).IsActive(stg) Then

                heelblocks(m).active = True
            Else
                heelblocks(m).active = False
            End If
        Next

        'supports
        For m = 0 To Supports.Count - 1

            If DS.Supports(m).IsActive(stg) Then
                Supports(m).active = True
            Else
                Supports(m).active = False
            End If

        Next

        For m = 0 To SupportElements.Count - 1
            If DS.SupportElements(m).IsActive(stg) Then
                SupportElements(m).active = True
            Else
                SupportElements(m).active = False
            End If
        Next

        For r = 0 To SoilNails.Count - 1
            If DS.SoilNails(r).IsActive(stg) Then
                SoilNails(r).active = True
            Else
                SoilNails(r).active = False
            End If
        Next

        For r = 0 To concretefacings.Count - 1
            If DS.SoilNailFacings(r).IsActive(stg) Then
                concretefacings(r).Active = True
            Else
                concretefacings(r).Active = False
            End If

        Next

        For r = 0 To soilzones.Count - 1
            If DS.SoilZones(r).IsActive(stg) Then
                soilzones(r).active = True
            Else
                soilzones(r).active = False
            End If
        Next


        For r = 0 To soilReinforcements.Count - 1
            If DS.SoilReinforcements(r).IsActive(stg) Then
                soilReinforcements(r).active = True
            Else
                soilReinforcements(r).active = False
            End If
        Next


        For sumcol = 0 To StoneColumns.Count - 1

            ' A stone column's soil zone follows the activity of its DS zone in this stage.
            If DS.StoneColumns(sumcol).MyZone.IsActive(stg) Then
                StoneColumns(sumcol).soilzoneFE.active = True
            Else
                StoneColumns(sumcol).soilzoneFE.active = False
            End If
        Next

        'deactivate nodes

        DeactivateNodes(stg)

        ' The order matters. DeactivateNodes sets nodes from the surface, and
        ' DeactivateNodesInWalls then overrides wall contact nodes. The loop below re-activates
        ' gravity wall nodes that the perimeter test may have switched off. All three steps read
        ' the flags set above.
        DeactivateSoilElements(stg)
        DeactivateNodesInWalls(stg)

        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).active Then
                For r = 0 To gravitywalls(i).wallNodes.Count - 1
                    ' Node ids are one-based, so id 12 is Nodes(11); this relies on Nodes being
                    ' ordered by id.
                    Nodes(gravitywalls(i).wallNodes(r).id - 1).active = True

                Next
            End If
        Next

        For ld As Integer = 0 To Loads.Count - 1
            ' All loads are active in every stage.
            Loads(ld).active = True
        Next

    End Sub

    Sub DeactivateNodes(ByVal stg)
        Dim i, k, sl As Integer


        For i = 0 To Nodes.Count - 1
            ' Nodes with three DOFs keep their flag. All other nodes are active only if they lie
            ' on or below the stage surface, tested with side argument 0.
            If Nodes(i).ndofs <> 3 Then
                'active soils only
                If StageSurfaces(stg).isbelowOrOnSurface(Nodes(i).x, Nodes(i).y, 0) Then
                    Nodes(i).active = True
                Else
                    Nodes(i).active = False
                End If
            End If
        Next


        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).active Then
                For k = 0 To Nodes.Count - 1
                    ' For each active gravity wall, a node that is not superstructure and for
                    ' which withinperimeteR is true but inperimeteR is false is switched off. This
                    ' loop covers every node, including three-DOF ones, and only ever turns nodes
                    ' off.
                    If Not Nodes(k).SuperStructure Then
                        If gravitywalls(i).withinperimeteR(Nodes(k).x, Nodes(k).y) Then
                            If gravitywalls(i).inperimeteR(Nodes(k).x, Nodes(k).y) = False Then
                                Nodes(k).active = False
                            End If
                        End If
                    End If
                Next

            End If
        Next


        ' Heel blocks cut nodes out by the same rule as gravity walls.
        For i = 0 To heelblocks.Count - 1

            If heelblocks(i).active Then


                For sl = 0 To Nodes.Count - 1
                    If Not Nodes(sl).SuperStructure Then
                        If heelblocks(i).withinperimeteR(Nodes(sl).x, Nodes(sl).y) Then
                            If heelblocks(i).inperimeteR(Nodes(sl).x, Nodes(sl).y) = False Then
                                Nodes(sl).active = False
                            End If
                        End If
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Soil elements are judged by their centroid (xc, yc). An element is active if its centroid
    ''' lies on or below the stage surface, and it is then switched off when the centroid lies
    ''' withinperimeteR of any active gravity wall or heel block. Unlike nodes, elements get no
    ''' inperimeteR exception.
    ''' </summary>
    Sub DeactivateSoilElements(ByVal stg)

        Dim i, k, j As Integer
        Dim k1, k2, k3


        'active soilelements
        For i = 0 To SoilElements.Count - 1

            'active soils only


            If StageSurfaces(stg).isbelowOrOnSurface(SoilElements(i).xc, SoilElements(i).yc, 0) Then
                SoilElements(i).active = True
            Else
                SoilElements(i).active = False
            End If


        Next


        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).active Then
                For k = 0 To SoilElements.Count - 1

                    If gravitywalls(i).withinperimeteR(SoilElements(k).xc, SoilElements(k).yc) Then
                        SoilElements(k).active = False
                    End If

                Next
            End If
        Next

        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).active Then

            End If
        Next


        For i = 0 To heelblocks.Count - 1

            If heelblocks(i).active Then


                For k = 0 To SoilElements.Count - 1
                    If heelblocks(i).withinperimeteR(SoilElements(k).xc, SoilElements(k).yc) Then
                        SoilElements(k).active = False
                    End If


                Next

            End If
        Next

    End Sub

    ''' <summary>
    ''' Left contact nodes use side 0 of the surface test and right contact nodes use side 1, so
    ''' each side of a wall can be excavated to a different level. Each node and its contact get the
    ''' same flag, overriding what DeactivateNodes set.
    ''' </summary>
    Sub DeactivateNodesInWalls(ByVal stg)

        Dim i, j, nindex As Integer
        For i = 0 To walls.Count - 1


            For j = 0 To walls(i).ContactLeft.Count - 1


                nindex = walls(i).ContactLeft(j).id - 1
                If StageSurfaces(stg).isbelowOrOnSurface(Nodes(nindex).x, Nodes(nindex).y, 0) Then
                    Nodes(nindex).active = True


                    walls(i).ContactLeft(j).active = True


                Else
                    Nodes(nindex).active = False


                    walls(i).ContactLeft(j).active = False


                End If

            Next

            For j = 0 To walls(i).ContactRight.Count - 1


                nindex = walls(i).ContactRight(j).id - 1
                If StageSurfaces(stg).isbelowOrOnSurface(Nodes(nindex).x, Nodes(nindex).y, 1) Then
                    Nodes(nindex).active = True


                    walls(i).ContactRight(j).active = True


                Else
                    Nodes(nindex).active = False


                    walls(i).ContactRight(j).active = False


                End If

            Next

        Next


        For i = 0 To gravitywalls.Count - 1
            ' Each gravity wall sets its interface activity from the stage surface itself.
            gravitywalls(i).AreActiveInterfaces(StageSurfaces(stg))
        Next

    End Sub

    ''' <summary>
    ''' Every wall writes its hydrostatic record to the same stream. The water unit weight always
    ''' comes from the first Staging entry times ConvG, whatever the stage.
    ''' </summary>
    Sub recordStageHydrostatic(ByRef stg, ByRef outputfile)
        Dim i As Integer
        For i = 0 To walls.Count - 1
            walls(i).recordHydrostatic(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG, StageWaterTable(stg), stg, outputfile)
        Next

    End Sub

    ''' <summary>
    ''' DS here is the parameter, which hides the DS used by the other methods.
    ''' </summary>
    Sub recordStageHydrostaticSurfaceAbove(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef stg As Integer, ByRef outputfile As System.IO.StreamWriter)
        Dim i, j As Integer

        ' The arrays are sized by walls.Count; with no walls they are empty and the wall loop
        ' below does nothing.
        Dim Active_lws(walls.Count - 1) As Boolean
        Dim Active_rws(walls.Count - 1) As Boolean

        Dim Pluggedlw As Boolean
        Dim Pluggedrw As Boolean


        Pluggedrw = DS.Stages(stg).WaterIsPluggedRight


        Pluggedlw = DS.Stages(stg).WaterIsPluggedLeft


        ' Example: with three walls and both plugged flags set, Active_rws is True, False, False
        ' and Active_lws is True, True, False. All other flags stay False.
        If Pluggedrw AndAlso walls.Count > 0 Then
            Active_rws(0) = True
            If walls.Count > 1 Then
                Active_lws(1) = True
            End If
        End If
        If Pluggedlw AndAlso walls.Count > 0 Then
            Active_lws(0) = True
        End If
        For i = 0 To walls.Count - 1
            walls(i).recordHydrostaticSurfaceAbove(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG,
             StageSurfaces(stg), StageWaterTable(stg), stg, outputfile, Active_lws(i), Active_rws(i))
        Next
        For i = 0 To gravitywalls.Count - 1
            'should be able to address this the same way
            gravitywalls(i).recordHydrostaticSurfaceAbove(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG, stg, StageWaterTable(stg), StageSurfaces(stg), outputfile)
        Next


        ' Only soil elements that are active get a surface record, so the result depends on the
        ' last DeactivateSoilElements call.
        For j = 0 To SoilElements.Count - 1

            If SoilElements(j).active Then
                recordhydrostaticsoilsurface(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG, stg, StageWaterTable(stg), StageSurfaces(stg), j, outputfile)
            End If
        Next

    End Sub

End Class
End Namespace
