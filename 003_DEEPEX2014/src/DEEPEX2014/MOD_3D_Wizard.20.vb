' Builds 3D project objects from simple inputs and writes them into a shared Project3D_Deep. One
' helper turns a rectangle into a staged uniform area surcharge, and another copies a design
' section's wall elements onto every segment of a wall perimeter. A third creates splay struts
' beside each end of a strut, and a fourth generates a full wall perimeter with wall items,
' topography-adjusted elevations, an excavation surface and anchor levels. GenerateFrom3Dform
' reads a perimeter-options form and sends each choice to one of these paths. After each path, the
' project's Update…InModel methods refresh the model.
Imports Clipper2Lib
Imports DeepEx2.MOD_Draw2DPlan
Imports DeepEx2.MOD_Draw3DPlan
Imports DeepEx2.MOD_PropertiesForSections
Imports DeepEx2.MOD_Support_Plans_3D
Imports DeepEx2.MOD_WallPerimeters
Imports DeepExLink
Imports DeepExLinkCsharp
Imports GeometryLibNet
Imports netDxf
Imports Networker
Imports TopoMarkMapProjections

Namespace DEEPEX2014
    Partial Module MOD_3D_Wizard
        Partial Public Class WizardDeepEX3D


            ''' <summary>
            ''' Builds the corners of a rectangle whose right edge is at xMax. For example, xMax=10,
            ''' widthX=4, yMIN=2 and LengthY=5 give the corners (6,2), (6,7), (10,7) and (10,2). The
            ''' corners are made clockwise, then per-stage arrays are filled and optionally
            ''' overridden. Every per-stage array has upper bound MaxNumberOfStages, so it has one
            ''' more slot than that count.
            ''' </summary>
            Public Shared Function GenerateUniformAreaLoadRectangular(ByRef P3 As Project3D_Deep, ByRef xMax As Double, ByRef yMIN As Double, ByRef q As Double, ByRef widthX As Double, ByRef LengthY As Double, ByRef activationStage As Integer, Optional qMULT As Double(,) = Nothing, Optional IsActiveB As Boolean() = Nothing, Optional ByVal MyLoadType As Integer = -1, Optional ByVal zUSER As Double(,) = Nothing) As UniformAreaSurcharge
                Dim tempX As New List(Of Node3D)
                Dim xMinOFF As Double = xMax - widthX
                tempX.Add((New Node3D With {.X = xMinOFF, .Y = yMIN}))
                tempX.Add((New Node3D With {.X = xMinOFF, .Y = yMIN + LengthY}))
                tempX.Add((New Node3D With {.X = xMax, .Y = yMIN + LengthY}))
                tempX.Add((New Node3D With {.X = xMax, .Y = yMIN}))
                ' The corner order is made clockwise for the load polygon, so a counter-clockwise
                ' result from Path_IsClockWise is reversed in place.
                If MOD_Draw2DPlan.Path_IsClockWise(tempX) = False Then
                    Call tempX.Reverse()
                End If
                Dim qNew As New UniformAreaSurcharge()
                qNew.Name = "Load "
                Dim nStagesDS As Integer = P3.MaxNumberOfStages()
                Dim Vmax As Integer = tempX.Count - 1
                ReDim qNew.X(Vmax)
                ReDim qNew.Y(Vmax)
                For IV As Integer = 0 To Vmax
                    qNew.X(IV) = tempX(IV).X
                    qNew.Y(IV) = tempX(IV).Y
                Next
                ReDim qNew.IsActive(nStagesDS)
                ReDim qNew.qZ(nStagesDS)
                ReDim qNew.Z(nStagesDS)
                ' The load elevation comes from the first surface, sampled at the first corner
                ' only, and is applied to every stage. With no surfaces, Z stays zero.
                If P3.Surfaces3D.Count > 0 Then
                    Dim TopoZ As Double = P3.Surfaces3D(0).GetElevationAtXY(tempX(0).X, tempX(0).Y, 0)
                    ArraySetVal(qNew.Z, TopoZ)
                End If

                ArraySetVal(qNew.qZ, q)
                ' A negative activationStage is clamped to 0, so the load is then active from the
                ' first stage on.
                Dim iStartStage As Integer = Math.Max(activationStage, 0)

                For iStage As Integer = iStartStage To nStagesDS
                    qNew.IsActive(iStage) = True
                Next

                ' qMULT is only used when it has at least two rows, and only row 0 is read. Stages
                ' past its last column reuse that column: with columns 0..2, stage 5 reads column
                ' 2.
                If Not qMULT Is Nothing Then
                    If qMULT.GetUpperBound(0) > 0 Then
                        Dim i2 As Integer = qMULT.GetUpperBound(1)

                        For iStage As Integer = 0 To nStagesDS
                            qNew.qZ(iStage) = qMULT(0, Math.Min(i2, iStage))
                        Next
                    End If

                End If
                ' An IsActiveB with two or more entries replaces the activation set from
                ' activationStage for every stage. Stages beyond its end repeat its last entry.
                If Not IsActiveB Is Nothing Then
                    If IsActiveB.GetUpperBound(0) > 0 Then
                        Dim i2 As Integer = IsActiveB.GetUpperBound(0)

                        For iStage As Integer = 0 To nStagesDS
                            qNew.IsActive(iStage) = IsActiveB(Math.Min(i2, iStage))
                        Next
                    End If
                End If

                ' ReDim without Preserve clears Z, which drops the topography elevation set above.
                ' If zUSER has only one row, Z stays all zero. Otherwise each stage takes the
                ' lower of rows 0 and 1 in the matching column, and later stages reuse the last
                ' column.
                If Not zUSER Is Nothing Then
                    ReDim qNew.Z(nStagesDS)
                    If zUSER.GetUpperBound(0) > 0 Then
                        Dim i2 As Integer = zUSER.GetUpperBound(1)

                        For iStage As Integer = 0 To nStagesDS
                            qNew.Z(iStage) = Math.Min(zUSER(0, Math.Min(i2, iStage)), zUSER(1, Math.Min(i2, iStage)))
                        Next
                    End If
                End If
                ' LOADTYPE defaults to 1. Any MyLoadType of 0 or more replaces it, and the default
                ' -1 keeps 1.
                qNew.LOADTYPE = 1
                If MyLoadType >= 0 Then
                    qNew.LOADTYPE = MyLoadType
                End If

                GenerateUniformAreaLoadRectangular = qNew
            End Function
            ''' <summary>
            ''' Each segment of WP gets its own new WallElement3D for every used wall element of DS
            ''' that belongs to wall iWALL. The element copies the top, bottom and position, the
            ''' wall section tag looked up through WallProperty(0), and the active flag for each
            ''' stage. It then goes to AddWallElementAuto with the perimeter index iWP.
            ''' </summary>
            Public Shared Sub AddWallElementsToPerimeter(ByRef WP As WallPerimeter, ByRef iWP As Integer, ByRef DS As DesignSection, ByRef iWALL As Integer, ByRef P3 As Project3D_Deep)
                For Each item As WallElement In DS.WallElements
                    If item.WallIndex = iWALL Then
                        For Each SEG As WallSegment In WP.SEGS
                            If item.IsUsed(iWALL) Then
                                Dim newWIT As New WallElement3D(True)
                                newWIT.Top = item.Top
                                newWIT.Bottom = item.Bottom
                                newWIT.PositionOption = item.PositionOption
                                ' UseMainWallSection is cleared so that the copied element uses
                                ' the section named by WallSectionTag, not the perimeter's main
                                ' wall.
                                newWIT.UseMainWallSection = False
                                newWIT.WallSectionTag = P3.WallSections(item.WallProperty(0)).Tag
                                For iStageCOnv As Integer = 0 To item.IsActive.GetUpperBound(0)
                                    newWIT.StageManager.SetActiveOnStage(iStageCOnv, item.IsActive(iStageCOnv))
                                Next

                                SEG.AddWallElementAuto(P3, iWP, newWIT)
                            End If
                        Next
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Returns splay struts at OFFset ± the splay distance along the wale at each strut
            ''' end. The first end is handled only when its wale index is valid, and the second end
            ''' only when UseWaleN2 is set. Each splay keeps the parent's tag as
            ''' EndConnectionItemTag, along with the parent's activity and cloned stage properties.
            ''' The result is Nothing when the distance exceeds half the strut length. It can also
            ''' be an empty list when no offset falls inside a wale.
            ''' </summary>
            Public Shared Function GenerateSplaysOnStrut(ByRef offsetDistance As Double, ByRef s As Strut3DD, ByRef P3 As Project3D_Deep, ByRef secIndex As Integer) As List(Of Strut3DD)
                Dim OFFsetDistanceAdj As Double = offsetDistance
                Dim TempLIST As New List(Of Strut3DD)
                ' For any unit system above 1, the splay distance is fixed at 4 whatever
                ' offsetDistance was passed.
                If P3.GeneralInfo.UnitSystem > 1 Then
                    OFFsetDistanceAdj = 4

                End If


                Dim POSoff As New List(Of Double)
                POSoff.Add(s.OFFset1 - OFFsetDistanceAdj)
                POSoff.Add(s.OFFset1 + OFFsetDistanceAdj)
                ' A first end on no wale (WL1_Index -1) gives Nothing, and only the second end is
                ' processed.
                Dim w As WaleSegment = If(s.WL1_Index >= 0 AndAlso s.WL1_Index < P3.WaleSegments.Count, P3.WaleSegments(s.WL1_Index), Nothing)
                Dim WaleLength As Double = If(w IsNot Nothing, w.ReturnLength(P3, False), 0.0)
                Dim CompLen As Double = s.Return_Length(P3)
                ' This limit checks the distance as passed, not the adjusted one. For example, a
                ' strut 6 long rejects any offsetDistance above 3 and returns Nothing, not an
                ' empty list.
                If offsetDistance > CompLen / 2 Then
                    Return Nothing
                End If
                If w IsNot Nothing Then
                    For Each offVAL As Double In POSoff
                        ' Only positions strictly inside the wale are kept. With OFFset1=1, a
                        ' distance of 1.5 and a wale 10 long, -0.5 is dropped and 2.5 is kept.
                        If offVAL > 0 And offVAL < WaleLength Then
                            Dim Off1 As Double = offVAL
                            Dim newSplayStrut As New Strut3DD(True, P3)
                            newSplayStrut.Name = "SPLAY-S:" + s.Name + "-WALE " + w.Name + "@" + CStr(Math.Round(offVAL, 3))
                            newSplayStrut.StrutSectionType = StrutSecType.SPLAY
                            newSplayStrut.SP_Index = secIndex
                            newSplayStrut.UseWaleN1 = s.UseWaleN1
                            newSplayStrut.N1 = s.N1
                            newSplayStrut.WL1_TAG = s.WL1_TAG
                            newSplayStrut.WL1_Index = s.WL1_Index
                            newSplayStrut.GENERALTYPE = StrutType.SPLAY
                            newSplayStrut.UseWaleN2 = False
                            newSplayStrut.OFFset1 = offVAL
                            ' OFFset2 of the splay holds the splay distance. OffsetFromEnd is
                            ' False here and True on the second-end branch.
                            newSplayStrut.OFFset2 = OFFsetDistanceAdj
                            newSplayStrut.EndConnectionItemTag = s.Tag 'attach splay strut to basic strut item

                            newSplayStrut.OffsetFromEnd = False


                            ' Stage properties are cloned one by one, so editing a splay's stage
                            ' data does not change the parent strut's list.
                            Array_Copy(s.IsActive, newSplayStrut.IsActive, -1)
                            For Each item As SupportStageProperties In s.StageProperties
                                newSplayStrut.StageProperties.Add(item.Clone)
                            Next

                            ' Draw nodes and waler angles are computed right after creation, so
                            ' each splay has geometry before it is returned.
                            newSplayStrut.SetDrawNodesAndWalerAngles(P3.NODES, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)


                            TempLIST.Add(newSplayStrut)

                        End If

                    Next
                End If
                ' The second end takes its wale straight from WL2_Index, with no range check like
                ' the one on the first end. The splay's first end is mapped onto the parent's
                ' second wale and node N2.
                If s.UseWaleN2 = True Then
                    Dim w2 As WaleSegment = P3.WaleSegments(s.WL2_Index)
                    Dim WaleLength2 As Double = w2.ReturnLength(P3, False)


                    POSoff.Clear()
                    POSoff.Add(s.OFFset2 - OFFsetDistanceAdj)
                    POSoff.Add(s.OFFset2 + OFFsetDistanceAdj)
                    For Each offVAL As Double In POSoff
                        If offVAL > 0 And offVAL < WaleLength2 Then

                            Dim newSplayStrut As New Strut3DD(True, P3)
                            newSplayStrut.Name = "SPLAY-S:" + s.Name + "-WALE " + w2.Name + "@" + CStr(Math.Round(offVAL, 3))
                            newSplayStrut.StrutSectionType = StrutSecType.SPLAY
                            newSplayStrut.SP_Index = secIndex
                            newSplayStrut.UseWaleN1 = s.UseWaleN2
                            newSplayStrut.WL1_TAG = s.WL2_TAG
                            newSplayStrut.WL1_Index = s.WL2_Index

                            newSplayStrut.N1 = s.N2
                            newSplayStrut.GENERALTYPE = StrutType.SPLAY
                            newSplayStrut.UseWaleN2 = False
                            newSplayStrut.OFFset1 = offVAL
                            newSplayStrut.OFFset2 = OFFsetDistanceAdj
                            newSplayStrut.EndConnectionItemTag = s.Tag
                            newSplayStrut.OffsetFromEnd = True

                            Array_Copy(s.IsActive, newSplayStrut.IsActive, -1)
                            For Each item As SupportStageProperties In s.StageProperties
                                newSplayStrut.StageProperties.Add(item.Clone)
                            Next
                            newSplayStrut.SetDrawNodesAndWalerAngles(P3.NODES, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)

                            TempLIST.Add(newSplayStrut)
                        End If
                    Next
                End If

                Return TempLIST
            End Function
            ''' <summary>
            ''' Creates or reuses a wall perimeter on the chosen perimeter points and fills it with
            ''' wall items. The wall elevations are then fitted to the topography, an excavation
            ''' surface at ExcEL is created or reset, and anchor levels are generated against that
            ''' surface. The order matters: wall items must exist before the topography adjustment,
            ''' and the surface must exist before anchor generation. iWP and iSUR are ByRef, so a
            ''' new perimeter's index goes back to the caller.
            ''' </summary>
            Public Shared Sub GenerateWallItemsAtEveryPileAndAnchors3DfromTopo(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef AnchGenMode As Integer, ByRef iWP As Integer, ByRef DS_INDEX As Integer, ByRef iWALL As Integer, ByRef iPER As Integer, ByRef ExcEL As Double, ByRef iPT1 As Integer, ByRef iPT2 As Integer, ByRef CantMax As Double, ByRef dSTEPv As Double, ByRef SuppV As Double, Optional ByRef iSUR As Integer = -1, Optional ByRef wsecCustomIndx As Integer = -1)
                Dim nStages As Integer = P3.DesignSections(DS_INDEX).GetNumberOfStages
                Dim imaxWP As Integer = P3.WallPerimeters.Count - 1
                Dim WALL_DS_ As Wall
                ' A non-negative wsecCustomIndx picks the wall section directly. Otherwise the
                ' design section's first wall index is used.
                If wsecCustomIndx < 0 Then
                    WALL_DS_ = P3.WallSections(P3.DesignSections(DS_INDEX).MyWallIndex(0))
                Else
                    WALL_DS_ = P3.WallSections(wsecCustomIndx)
                End If

                If iWP < 0 Then
                    iWP = imaxWP + 1
                    P3.WallPerimeters.Add(New WallPerimeter(True, P3))
                End If
                ' IsActive is resized to the design section's stage count before SetFromPerimeter.
                ' The last argument passes True for a closed perimeter.
                ReDim Preserve P3.WallPerimeters(iWP).IsActive(nStages)
                P3.WallPerimeters(iWP).SetFromPerimeter(P3.Perimeters3D(iPER), iPER, DS_INDEX, iWALL, nStages, MyN, P3, iPT1, iPT2, P3.Perimeters3D(iPER).IsOpen = False)

                ' All stage flags are then set to -1, whatever SetFromPerimeter left in them.
                Call Mod_Math.ArraySetVal(P3.WallPerimeters(iWP).IsActive, -1)

                ' Project initialisation and wall sections are refreshed in the model before the
                ' wall items are generated from WALL_DS_.
                P3.InitializeFromProject()


                P3.UpdateWallSectionsInModel()
                MOD_3D_Project.Project3D_Utilities.WallPerimeterWiz.GenerateWallItemsForWallPerimeter(P3.WallPerimeters(iWP), P3, WALL_DS_)



                P3.UpdateWallPerimetersInModel()
                ' The perimeter is written to the model both before and after the topography
                ' elevation adjustment, so the adjustment reads the new items and the model then
                ' holds the adjusted elevations.
                MOD_3D_Project.Project3D_Deep.AdjustWallPerimeterElevationsForTopo(P3.WallPerimeters(iWP), P3, False, False, 0)
                P3.UpdateWallPerimetersInModel()
                Dim s As WallSegmentDx = P3.WallPerimeters(iWP).SEGS(0).GetSegmentDx(P3)
                Dim DxLinkWrap As DxLinkWrapperClass = P3.DxLinkWrap
                DxLinkWrap.UpdateFromProject(P3)
                Dim iSURFCOUNT As Integer = P3.Surfaces3D.Count - 1
                ' With iSUR below 0, a new surface is appended at index Count, and that index is
                ' what anchor generation uses. For example, two existing surfaces give index 2,
                ' named "Excavation surface 3". Either branch keeps Zuser at two entries, with
                ' entry 1 set to ExcEL.
                If iSUR < 0 Then
                    iSURFCOUNT = iSURFCOUNT + 1
                    Dim NewEXCsurface As New Surface3D
                    NewEXCsurface.UsePerimeter = True
                    NewEXCsurface.iPER = iPER
                    NewEXCsurface = NewEXCsurface.SetDefault_ExcavationSurface(P3.NODES_VAR, P3.DesignSections(DS_INDEX), P3.NODES, P3.Perimeters3D(iPER), iPER, 1)
                    NewEXCsurface.Name = ("Excavation surface " + ((iSURFCOUNT + 1).ToString))
                    ReDim Preserve NewEXCsurface.Zuser(1)
                    NewEXCsurface.Zuser(1) = ExcEL

                    P3.Surfaces3D.Add(NewEXCsurface)
                Else
                    P3.Surfaces3D(iSUR).UsePerimeter = True
                    P3.Surfaces3D(iSUR).iPER = iPER
                    ' SetDefault_ExcavationSurface returns a surface that replaces the stored one.
                    ' For this reason, Zuser is resized and set only after the assignment.
                    P3.Surfaces3D(iSUR) = P3.Surfaces3D(iSUR).SetDefault_ExcavationSurface(P3.NODES_VAR, P3.DesignSections(DS_INDEX), P3.NODES, P3.Perimeters3D(iPER), iPER, 1)
                    ReDim Preserve P3.Surfaces3D(iSUR).Zuser(1)

                    P3.Surfaces3D(iSUR).Zuser(1) = ExcEL
                    iSURFCOUNT = iSUR

                End If

                ' The cantilever limit, vertical step and support spacing come from the form, and
                ' GenerateLevelsAnchorsTopoWallPerimeter uses them to place supports on the new
                ' perimeter.
                Dim CantMax3D As Double = CantMax
                Dim dSTEP3D As Double = dSTEPv
                Dim CAnch3D As Double = SuppV
                GenerateLevelsAnchorsTopoWallPerimeter(CantMax3D, CAnch3D, dSTEP3D, P3.WallPerimeters(iWP), P3.Surfaces3D(iSURFCOUNT), P3, AnchGenMode, iWP)


                Dim s2 As WallSegmentDx = P3.WallPerimeters(iWP).SEGS(0).GetSegmentDx(P3)
                ' Supports are refreshed and 3D levels reset after the anchors are added, so the
                ' model reflects the new supports.
                P3.UpdateSupportsInModel(False)
                P3.RESET_3D_LEVELS()
            End Sub
            ''' <summary>
            ''' Reads the options form and runs the path that matches SelectedVal. Each path then
            ''' refreshes nodes, wall perimeters, supports, surfaces and the whole model.
            ''' </summary>
            Public Shared Sub GenerateFrom3Dform(ByRef tempFRM3 As FRM_3D_GenFromPerimeterOptions, ByRef iPER As Integer, ByRef iSUR As Integer, ByRef iWP As Integer, ByRef P3 As Project3D_Deep, ByRef MyN As Integer)

                Dim SelVal As Integer = -1
                SelVal = tempFRM3.SelectedVal
                Dim DS_INDEX As Integer = tempFRM3.DS_Index
                Dim iWALL As Integer = tempFRM3.WallIndex
                Dim iPT1 As Integer = tempFRM3.CBX_StartPT.SelectedIndex
                Dim iPT2 As Integer = tempFRM3.CBX_EndPT.SelectedIndex
                ' The text boxes are converted to Double before the Select, outside the Try below,
                ' so non-numeric text throws to the caller.
                Dim ExcEL As Double = tempFRM3.TXT_ELexc.Text
                Dim AnchGenMode As Integer = tempFRM3.CBX_AnchorGenOptions.SelectedIndex
                Dim CantMax As Double = tempFRM3.TXT_CantileverMax.Text
                Dim dSTEPv As Double = tempFRM3.TXT_DSTEP.Text
                Dim SuppV As Double = tempFRM3.TXT_SupportVert.Text
                Dim wallSecProp As Integer = tempFRM3.WallSectionIndex

                Select Case SelVal
                    Case CustomTabSelection.OPTION_FULL_WIZARD
                        ' The full wizard form is built with the chosen design section, wall,
                        ' perimeter, surface and wall perimeter indices, and the model is
                        ' refreshed afterwards.
                        Dim Frm_WizSelect As FRM_3Dwizard = New FRM_3Dwizard(DS_INDEX, iWALL, Nothing, Nothing, iPER, iSUR, iWP)
                        P3.UpdateNodesInModel()
                        P3.UpdateWallPerimetersInModel()
                        P3.UpdateSupportsInModel(False)
                        P3.UpdateSurfacesInModel()
                        P3.UpdateAllInModel(True)
                    Case CustomTabSelection.OPTION_WALL_PERIMETER

                        Dim nStagesX As Integer = P3.DesignSections(DS_INDEX).GetNumberOfStages
                        Dim imaxWPc As Integer = P3.WallPerimeters.Count - 1
                        ' The new perimeter's index goes back through ByRef iWP. This overload of
                        ' SetFromPerimeter is called without start and end points.
                        iWP = imaxWPc + 1
                        P3.WallPerimeters.Add(New WallPerimeter(True, MOD_3D_Project.Project3D))
                        ReDim Preserve P3.WallPerimeters(iWP).IsActive(nStagesX)

                        P3.WallPerimeters(iWP).SetFromPerimeter(P3.Perimeters3D(iPER), iPER, DS_INDEX, iWALL, nStagesX, MyN, P3)


                        P3.UpdateNodesInModel()
                        P3.UpdateWallPerimetersInModel()
                        P3.UpdateSupportsInModel(False)
                        P3.UpdateSurfacesInModel()
                        P3.UpdateAllInModel(True)
                    Case CustomTabSelection.OPTION_EXCAVATION
                        ' The surface is appended at index Count and named by that index plus 1.
                        ' Unlike the topography path, this path leaves Zuser unset.
                        Dim iSURFCOUNT As Integer = P3.Surfaces3D.Count - 1
                        iSURFCOUNT = iSURFCOUNT + 1
                        Dim NewEXCsurface As New Surface3D
                        NewEXCsurface.UsePerimeter = True
                        NewEXCsurface.iPER = iPER

                        NewEXCsurface = NewEXCsurface.SetDefault_ExcavationSurface(P3.NODES_VAR, P3.DesignSections(DS_INDEX), P3.NODES, P3.Perimeters3D(iPER), iPER, 1)
                        NewEXCsurface.Name = ("Excavation surface " + ((iSURFCOUNT + 1).ToString))
                        P3.Surfaces3D.Add(NewEXCsurface)
                        P3.UpdateNodesInModel()
                        P3.UpdateWallPerimetersInModel()
                        P3.UpdateSupportsInModel(False)
                        P3.UpdateSurfacesInModel()
                        P3.UpdateAllInModel(True)
                    Case CustomTabSelection.OPTION_STRUT_LINE
                        Try
                            Dim nStages As Integer = P3.DesignSections(DS_INDEX).GetNumberOfStages
                            Dim imaxWP As Integer = P3.WallPerimeters.Count - 1
                            ' The top-wall option decides the generator: wall elements use the
                            ' topography-based top, and ElevationEMB uses the fixed top elevation
                            ' typed on the form. Both receive the literal -1 for the wall
                            ' perimeter and surface, so a new perimeter and a new surface are
                            ' always created and iWP here is not updated.
                            Select Case tempFRM3.CBX_TOP_WALL.SelectedIndex
                                Case WallSectionDefType.WallElements
                                    GenerateWallItemsAtEveryPileAndAnchors3DfromTopo(P3, MyN, AnchGenMode, -1, DS_INDEX, iWALL, iPER, ExcEL, iPT1, iPT2, CantMax, dSTEPv, SuppV, -1, wallSecProp)
                                Case WallSectionDefType.ElevationEMB
                                    Dim WALL_EL As Double = tempFRM3.TXT_TOP_WALL_EL.Text
                                    GenerateWallItemsAtEveryPileAndAnchors3DfromFixedWallElevation(P3, MyN, AnchGenMode, -1, DS_INDEX, iWALL, iPER, ExcEL, iPT1, iPT2, CantMax, dSTEPv, SuppV, WALL_EL, -1, wallSecProp)


                            End Select

                        Catch ex As Exception
                            ' Any exception from the generators is shown in a message box and not
                            ' rethrown, so the tab selection below still runs.
                            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": Error generation")
                        End Try
                        ' Only the strut-line path moves the tab selection, setting it to the last
                        ' design section index.
                        UpdateSelectLastDesignSectionTab = P3.DesignSections.GetUpperBound(0)

                End Select
            End Sub

        End Class
    End Module
End Namespace
