' Builds the 3D model of one wall of a design section from the wizard inputs. It resets node
' elevations for the preliminary and design stages, makes sure a wall perimeter and an excavation
' surface tied to the perimeter exist, and removes wales already placed on that wall perimeter. It
' then walks the design section's supports on the selected wall and creates wales, struts, rakers,
' anchors and slabs. Their activity arrays are shifted by MyN0 preliminary stages that stay
' inactive. Depending on GenWallItemsModelling, support generation can be handed to a wall-item
' generator that jumps straight to the finishing steps. Those steps add hydraulic wales and
' struts, water tables, surcharges, gallery wall elements, steel connections and FEM boundaries.
' Nearly every step sits in its own Try whose exceptions are swallowed, so a failing step leaves
' later steps running on partly built state.
Option Compare Text
Imports System.Windows.Controls.Primitives
Imports DeepEx.Data
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_FormsHelper
Imports DEEPEX2014.MOD_MultiStageCalculator
Imports DEEPEX2014.MOD_Results
Imports DEEPEX2014.MOD_Struts3D
Imports WPFHostControls
Imports DEEPEX.Module_AutodeskRVT
Imports DEEPEX.Module_AutodeskRVT.modRVT.SupportElements
Imports DEEPEX.Module_AutodeskRVT.modRVT
Imports DEEPEX2014.MOD_3D_Project.Project3D_Deep
Namespace DEEPEX2014
Partial Public Module MOD_3D_Wizard
    Partial Class WizardDeepEX3D
#Region "Model Wizard Functions"


        'this generates the shape of the supports for the template which resembles a frame
        Public Shared Sub Gen3D_ModelWizard(ByRef iPER As Integer, ByRef iSur As Integer, ByRef iWP As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef iWall As Integer, ByRef PER As List(Of MOD_Perimeters3D.Perimeter3D), ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByRef SUR As List(Of MOD_Surfaces3D.Surface3D), ByVal ResetNodeEL As Boolean, ByRef MyN0 As Integer, ByRef IsRectB As Boolean, ByRef GenAllWalesB As Boolean, ByRef PER_SP1 As Double, ByRef iHYDwale As Integer, ByRef UseHYDwale As Boolean, ByVal IgnoreDeletePerimeters As Boolean, ByVal GenWallItemsModelling As Integer, ByRef SkipProject3DInitialization As Boolean, ByRef ForceCustomStrutLocations As Boolean, ByRef dxUser As List(Of Double), ByRef dyUser As List(Of Double), ByRef ForceStrutSectionB As Boolean, ByRef StrutSectionType As Integer, ByRef UserStrutIndx As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByVal Force45Deg As Boolean = True, Optional ByVal IsCircularWizGen As Boolean = False, Optional ByVal UseSplaysForRect As Boolean = False, Optional ByVal SplayOffset As Double = 10, Optional ByVal SplayStrutMainSpacing As Double = 25, Optional ByVal SplayStrutSection As Integer = 0)
            ' These six index arrays are filled by Examine3D_PassOriginalIndexes and handed to
            ' Examine3D_Items after the old wales are deleted. i6 is trimmed in step with each
            ' wale deletion so its entries stay aligned with P3.WaleSegments. If the first call
            ' throws, the arrays stay Nothing.
            Dim i1 As Integer() = Nothing
            Dim i2 As Integer() = Nothing
            Dim i3 As Integer() = Nothing
            Dim i4 As Integer() = Nothing
            Dim i5 As Integer() = Nothing
            Dim i6 As Integer() = Nothing

            ' Scale factor applied to support spacings S to get strut and wale offsets. For
            ' example, PER_SP1 = 50 gives 0.5, so a support with S = 4 gets an offset of 2. The
            ' sign of PER_SP1 is dropped by Math.Abs.
            Dim PERoffset = Math.Abs(PER_SP1 / 100) 'scaled to be 1.0=100cm
            Dim i, j, k, kf, jf, it, iz As Integer
            Dim mystring As String

            ' Set to True only when the full-shape generator runs for some support. While it stays
            ' False, the strut-level configuration pass after the support loop is allowed to run.
            Dim HydWaleCreated As Boolean = False
            ' Crane is raised when a full-shape raker (type 2) is generated, and CraneEl keeps the
            ' highest raker elevation seen. It starts at -100000, so the first raker always
            ' replaces it. For example, rakers at -3 and -6 leave CraneEl = -3.
            Dim Crane As Boolean = False
            Dim CraneEl As Double = -100000
            Try
                ' If this throws, the i-arrays remain Nothing and the later calls receive Nothing.
                P3.Examine3D_PassOriginalIndexes(i1, i2, i3, i5, i4, i6)
            Catch ex As Exception
            End Try

            'IT RESETS THE NODE ARRAY
            If ResetNodeEL = True Then
                ' Kept as a separate Try from the stage loop, so a failure while resetting fixed
                ' node Z does not stop the variable node arrays from being rebuilt, and vice
                ' versa.
                Try
                    'resets nods Z to the min el of the selected wall
                    For i = 0 To NN.Count - 1
                        ' Every fixed node gets the top elevation of wall iWall, whatever its
                        ' previous Z.
                        NN(i).Z = DS.MyWall(iWall).Top
                    Next
                Catch ex As Exception
                End Try
                ' Each variable node needs one Z per stage, including the MyN0 preliminary stages
                ' ahead of the design stages. Any exception in this loop stops the updates for all
                ' remaining nodes.
                Try
                    Dim KST As Integer
                    KST = DS.GetNumberOfStages()
                    'check if i need to regenerate the nvar
                    For i = 0 To NV.Count - 1
                        ' Grows the array to indexes 0..KST+MyN0 and keeps existing values. For
                        ' example, KST = 3 and MyN0 = 1 gives indexes 0..4: index 0 takes the
                        ' initial staging elevation and indexes 1..4 take Stages(0..3).
                        ReDim Preserve NV(i).Z(KST + MyN0)
                        If MyN0 > 0 Then
                            For j = 0 To MyN0 - 1
                                ' Preliminary stages all use the first left surface point of the
                                ' initial staging.
                                NV(i).Z(j) = DS.Staging(0).S.Item(0).SurfaceL(0).Y ' assigns the excavation elevation
                            Next
                        End If

                        ' Reads Stages(0) through Stages(KST), so DS.Stages must hold at least
                        ' KST+1 entries or the loop throws into the Catch.
                        For j = MyN0 To KST + MyN0
                            NV(i).Z(j) = DS.Stages(j - MyN0).SurfaceL(0).Y
                        Next
                    Next
                Catch ex As Exception
                End Try
            End If

            Dim m2 As Integer = PER(iPER).PTS.Count - 1 'last node of perimeter is not needed, no segment is connected to it
            'the perimeter number is fixed and we do not neeed to generate a new one
            PER(iPER).ReadjustForMatchingNodesEND()
            '---------------WALL PERIMETER
            Try
                ' j is the last wall perimeter index. The Catch covers a WP list that is Nothing
                ' and turns it into -1, which leads to the branch that creates the first
                ' perimeter.
                j = WP.Count - 1
            Catch ex As Exception
                j = -1
            End Try

            ' When no wall perimeter exists, the list is reset to a single new perimeter and iWP
            ' is forced to 0, whatever the caller passed.
            If j < 0 Then
                j = 0
                WP.Clear()
                ' A placeholder is added first so that index j exists, then it is replaced by the
                ' fully constructed perimeter bound to P3.
                WP.Add(New MOD_WallPerimeters.WallPerimeter(False, Nothing))
                WP(j) = New MOD_WallPerimeters.WallPerimeter(True, P3)
                WP(j).Name = "Wall Perimeter " & CStr(j)
                iWP = 0
            Else
                ' A negative iWP asks for a new perimeter appended at the end. Otherwise iWP is
                ' clamped to the last existing index: iWP = 5 with three perimeters becomes 2.
                If iWP < 0 Then
                    WP.Add(New MOD_WallPerimeters.WallPerimeter(True, P3))
                    j = WP.Count - 1
                    iWP = j
                    WP(j).Name = "Wall Perimeter " & CStr(j)
                Else
                    iWP = Math.Min(iWP, j)
                End If
            End If

            ' Resizes the wall perimeter activity to indexes 0..MyN0 and keeps existing values, so
            ' k becomes MyN0 before it is passed to SetFromPerimeter.
            ReDim Preserve WP(iWP).IsActive(MyN0)
            k = WP(iWP).IsActive.GetUpperBound(0)

            ' Rebuilds the wall perimeter geometry from perimeter iPER. The support loop later
            ' reads WP(iWP) and its segments.
            WP(iWP).SetFromPerimeter(PER(iPER), iPER, DS_Index, iWall, k, MyN0, P3)

            '-------------AND WE ADD THE EXCAVATION SURFACE
            it = DS.GetNumberOfStages()
            ' j is the last surface index. A negative iSur means a new excavation surface is
            ' appended and iSur is updated by reference to point at it.
            j = SUR.Count - 1

            ' Any exception in this block leaves the surface partly configured, but generation
            ' still goes on to the wales.
            Try

                If iSur < 0 Then
                    Dim MySUR As New MOD_Surfaces3D.Surface3D
                    j = j + 1
                    SUR.Add(MySUR)
                    iSur = j
                End If

                ' The surface is bound to perimeter iPER and wall perimeter iWP. Its NFIX and NVAR
                ' lists are cleared below, so its per-stage elevations come from Zuser.
                SUR(iSur).Type = 1
                SUR(iSur).UserZ = True
                SUR(iSur).MyColor = Color.Khaki
                SUR(iSur).Name = "Excavation Surface " & CStr(iSur)

                Try
                    SUR(iSur).NFIX = Nothing
                Catch ex As Exception
                End Try
                Try
                    SUR(iSur).NVAR = Nothing
                Catch ex As Exception
                End Try

                SUR(iSur).iPER = iPER
                SUR(iSur).UsePerimeter = True
                SUR(iSur).UseWallOffset = True
                SUR(iSur).WP_Index = iWP
                SUR(iSur).ForceZ = False
                SUR(iSur).ForceZfix = False
                SUR(iSur).ForceZper = True

                'we construct the avanced stages to match the dsstages
                it = DS.GetNumberOfStages()
                'extends the array to the correct size
                ReDim Preserve SUR(iSur).IsActive(it + MyN0)
                ' Zuser and IsActive cover indexes 0..it+MyN0, matching the variable node Z arrays
                ' built above.
                ReDim Preserve SUR(iSur).Zuser(it + MyN0)

                'By default, for WizardGen, it fills the surface with the excavation
                If IsCircularWizGen = False Then
                    ' For non-circular generation, preliminary stages are inactive at the initial
                    ' right surface elevation. Each design stage is active at the elevation of the
                    ' first point of its right surface.
                    If MyN0 > 0 Then
                        For i = 0 To MyN0 - 1
                            SUR(iSur).IsActive(i) = False
                            SUR(iSur).Zuser(i) = DS.Staging(0).S(0).SurfaceR(0).Y
                        Next
                    End If

                    For i = MyN0 To it + MyN0
                        SUR(iSur).IsActive(i) = True
                        SUR(iSur).Zuser(i) = DS.Stages(i - MyN0).SurfaceR(0).Y
                    Next

                    ' If the first design stage elevation equals the last left surface point of
                    ' the initial staging, that stage has no excavation yet and the surface is
                    ' switched off. The check uses exact floating equality.
                    If SUR(iSur).Zuser(MyN0) = DS.Staging(0).S(0).SurfaceL(DS.Staging(0).S(0).SurfaceL.GetUpperBound(0)).Y Then
                        SUR(iSur).IsActive(MyN0) = False
                    End If
                Else
                    ' Circular generation takes elevations from GetSurfaceELleft instead of the
                    ' first right surface point, and otherwise follows the same activity pattern.
                    If MyN0 > 0 Then
                        For i = 0 To MyN0 - 1
                            SUR(iSur).IsActive(i) = False
                            SUR(iSur).Zuser(i) = DS.Staging(0).S(0).GetSurfaceELleft
                        Next
                    End If

                    For i = MyN0 To it + MyN0
                        SUR(iSur).IsActive(i) = True
                        SUR(iSur).Zuser(i) = DS.Stages(i - MyN0).GetSurfaceELleft()
                    Next

                    ' Same no-excavation check as the non-circular branch, applied to the circular
                    ' elevations.
                    If SUR(iSur).Zuser(MyN0) = DS.Staging(0).S(0).SurfaceL(DS.Staging(0).S(0).SurfaceL.GetUpperBound(0)).Y Then
                        SUR(iSur).IsActive(MyN0) = False
                    End If
                End If

            Catch ex As Exception
            End Try
            '-------------END EX SURFACE

            'deletes all the wales that have this wallsegment index 
            Try
                ' Iterates from the end so that deleting an entry never shifts an index still to
                ' be visited. i6 loses the same position so it stays parallel to P3.WaleSegments.
                k = P3.WaleSegments.Count - 1
                For i = k To 0 Step -1
                    If P3.WaleSegments(i).WP_Index = iWP Then
                        MOD_Wales3D.WaleSegment.Delete_WaleSegment3D(P3.WaleSegments, i, False, P3, False)
                        Array_RemoveItem(i6, i)
                    End If
                Next
            Catch ex As Exception
            End Try

            'update all the struts and wales
            Try
                ' Refreshes project items after the deletions, using the original-index arrays
                ' taken at the start.
                P3.Examine3D_Items(P3.NODES, P3.NODES_VAR, i1, i2, i3, i4, i5, i6, P3.Perimeters3D, P3.Surfaces3D, P3.Struts3D, P3.WallPerimeters, P3.WaleSegments, IgnoreDeletePerimeters, False)
            Catch ex As Exception
            End Try


            '--------------and then we add the wales
            'First we add the stiffeners
            'First,We delete all wales of the wizard -------------------
            '------------------------------------------------------
            Dim p1 As Integer
            ' p1 counts the supports found on this wall and becomes their last index in
            ' wallsupports; -1 means none. p2, As3 and ap3 hold the last anchor, strut and slab
            ' indexes before generation. ap3 is advanced as slabs are appended.
            p1 = -1
            Dim p2 As Integer
            p2 = -1

            Dim ap3 = -1
            ' The anchor count is guarded because Anchors3D may be Nothing. The strut and slab
            ' counts below are read without a guard.
            Try
                p2 = P3.Anchors3D.Count - 1
            Catch ex As Exception
                p2 = -1
            End Try
            Dim As3 = P3.Struts3D.Count - 1


            ap3 = P3.Slabs3D.Count - 1


            Try
                ' iz is the current last wale index. It is passed into each generator and reset to
                ' WLS.Count - 1 after each one, so the next support starts from the latest wale.
                j = WLS.Count - 1
            Catch ex As Exception
                j = -1
            End Try

            iz = j
            Dim wallsupports() As Integer
            Try

                ' With no supports, Exit Try skips the whole support section with p1 = -1. The
                ' later loops over wallsupports then run zero times, and wallsupports is never
                ' read while it is Nothing.
                k = DS.Supports.Count - 1

                If k < 0 Then
                    HydWaleCreated = False
                    'CHECK IF WE NEED TO GENERATE WALL ITEMS PRIOR TO ANY OTHER
                    'IF IT ALREADY GENERATES WALE OR STRUT AND ANCHORS over the wall, we exit
                    Exit Try
                End If
                ''---------------CHECK FOR WALLSUPPORTS--------

                For i = 0 To k
                    ' Collects non-pile supports that start or end on the selected wall. For
                    ' example, supports {pile, wall 0, end on wall 0} with iWall = 0 give
                    ' wallsupports = {1, 2} and p1 = 1.
                    If DS.Supports(i).IsPile = False And (DS.Supports(i).WallIndex = iWall Or DS.Supports(i).WallIndexEnd = iWall) Then
                        p1 += 1
                        ReDim Preserve wallsupports(p1)
                        wallsupports(p1) = i
                    End If
                Next
                If p1 >= 0 Then
                    ' Mode 1 and mode 2 each hand generation to a dedicated routine and then jump
                    ' to the finishing steps at label 144235. That jump skips per-support wales,
                    ' strut-level configuration and the crane slab. Any other value falls through
                    ' to the per-support generation below.
                    Select Case GenWallItemsModelling
                        Case 1
                            ' The project is initialised before delegating.
                            ' SkipProject3DInitialization is returned True so the caller can avoid
                            ' initialising it again.
                            P3.InitializeFromProject()
                            Call MOD_3D_Project.Project3D_Utilities.WallPerimeterWiz.GenerateWallItemsAndBracingLinesAndAnchors(WP(iWP), DS, iWall, DS.MyWallIndex(iWall), P3.WallSections, DS_Index, iWP, P3, True)
                            SkipProject3DInitialization = True
                            GoTo 144235
                        Case 2
#Region "GENERATE ANCHOR PILES AND WALLITEMS"
                            Dim UpperG = P3.DesignSections(DS_Index).GetNumberOfStages()

                            ' Inputs for the topography-based generator: the lowest stage is the
                            ' first design stage after the MyN0 preliminary ones, both lower stage
                            ' indexes start at 0, and bIndex is the last point of the perimeter.
                            Dim BottomG = MyN0
                            Dim LowerStageL As Integer = 0
                            Dim LowerStageR As Integer = 0
                            Dim bIndex As Integer = PER(iPER).PTS.Count - 1

                            Dim Hmax As Double = P3.DesignSections(DS_Index).GetExcavationMax(iWall)

                            ' Default minimum and maximum spacings are replaced with smaller
                            ' values when UnitSystem > 1. smax is then overridden by the largest
                            ' existing vertical support spacing on the wall whenever that spacing
                            ' is positive.
                            Dim s1 As Double = 2.0
                            Dim smax As Double = 10.0
                            If P3.GeneralInfo.UnitSystem > 1 Then
                                s1 = 0.5
                                smax = 3.5
                            End If
                            Dim L1 As Double = P3.DesignSections(DS_Index).GetCantileverHeight(iWall)
                            Dim TOPO_slope As Double = P3.DesignSections(DS_Index).GetMaxVerticalSupportSpacing(iWall)
                            If TOPO_slope > 0 Then smax = TOPO_slope 'thus we can generate with relatively large sizes if items exist already

                            GenerateWallItemsAtEveryPileAndAnchors3DfromTopo(P3, BottomG, LowerStageL, iWP, DS_Index, iWall, iPER, Hmax, LowerStageR, bIndex, L1, s1, smax, iSur, -1)
#End Region
                            GoTo 144235
                    End Select
                End If
                ''--------------AND WE ADD THE WALES IF ANY SUPPORT EXISTS.
                If p1 >= 0 Then
                    Dim iclass As Integer
                    iclass = WP(iWP).SEGS.Count - 1

                    Dim kH As Integer = 0

                    ' kH is the number of wales before generation, or 0 when WLS is Nothing. It is
                    ' handed to the rectangle and full-shape generators.
                    If Not WLS Is Nothing Then kH = WLS.Count

                    For l = 0 To p1 'for each support
#Region "generate the WALES AND STRUTS"
                        j = DS.Supports(wallsupports(l)).IsActive.GetUpperBound(0)
                        ' This overwrites the support's activity bound with the number of design
                        ' stages, so generators receive j + MyN0 as the last stage index.
                        j = DS.GetNumberOfStages()

                        'NEW OPTION 16/02/2022 TO SAVE TIME
                        'IF THE SUPPORT IS A RECTANGULAR STRUT LEVEL THEN WE GENERATE THE RECTSHAPE FOR THE WALES AND STRUTS
                        'AT ONCE.
                        If DS.Supports(wallsupports(l)).Type = 1 And IsRectB = True Then

                            ' Label letter from the support's position in wallsupports: the first
                            ' gets "A", the second "B".
                            mystring = Chr(65 + l)

                            ' The strut section comes from the support unless ForceStrutSectionB
                            ' is set, in which case the user's section type and index are used for
                            ' every rectangle strut level.
                            Dim StrutSect As Integer = DS.Supports(wallsupports(l)).StrutSectionType
                            Dim SectIndex As Integer = DS.Supports(wallsupports(l)).Index
                            If ForceStrutSectionB Then
                                StrutSect = StrutSectionType
                                SectIndex = UserStrutIndx
                            End If
                            ' A rectangle strut level is built in one call, either as the plain
                            ' rectangle pattern or as the splay pattern with the given offset,
                            ' main spacing and splay section.
                            If Not UseSplaysForRect Then
                                WizardRenveVo3D.Gen3D_RectShapeWalesAndStruts(NN, NV, WP(iWP), WLS, iz, 0, P3.Struts3D, MyN0, j + MyN0, DS.Supports(wallsupports(l)).Z, wallsupports(l), iWP, DS.Supports(wallsupports(l)).S * PERoffset, DS.Supports(wallsupports(l)).S, DS.Supports(wallsupports(l)).IsActive, mystring, kH, SectIndex, StrutSect, UseHYDwale, iHYDwale, ForceCustomStrutLocations, dxUser, dyUser, P3, Force45Deg)

                            Else
                                Gen3D_RectShapeWalesAndStrutsForSplayConfiguration(NN, NV, WP(iWP), WLS, iz, 0, P3.Struts3D, MyN0, j + MyN0, DS.Supports(wallsupports(l)).Z, wallsupports(l), iWP, DS.Supports(wallsupports(l)).S * PERoffset, DS.Supports(wallsupports(l)).S, DS.Supports(wallsupports(l)).IsActive, mystring, kH, SectIndex, StrutSect, UseHYDwale, iHYDwale, ForceCustomStrutLocations, dxUser, dyUser, P3, Force45Deg, SplayOffset, SplayStrutSection, SplayStrutMainSpacing)
                            End If

                            ' Re-reads the last wale index because the rectangle generators append
                            ' wales to WLS.
                            iz = WLS.Count - 1
                        Else
                            ' A type 6 support with a rectangular layout and custom strut
                            ' locations uses the same rectangle generator. GoTo 3249 then skips
                            ' the remaining checks for this support.
                            If DS.Supports(wallsupports(l)).Type = 6 And IsRectB And ForceCustomStrutLocations Then
                                mystring = Chr(65 + l)

                                Dim StrutSect As Integer = DS.Supports(wallsupports(l)).StrutSectionType
                                Dim SectIndex As Integer = DS.Supports(wallsupports(l)).Index
                                If ForceStrutSectionB Then
                                    StrutSect = StrutSectionType
                                    SectIndex = UserStrutIndx
                                End If

                                WizardRenveVo3D.Gen3D_RectShapeWalesAndStruts(NN, NV, WP(iWP), WLS, iz, 0, P3.Struts3D, MyN0, j + MyN0, DS.Supports(wallsupports(l)).Z, wallsupports(l), iWP, DS.Supports(wallsupports(l)).S * PERoffset, DS.Supports(wallsupports(l)).S, DS.Supports(wallsupports(l)).IsActive, mystring, kH, SectIndex, StrutSect, UseHYDwale, iHYDwale, ForceCustomStrutLocations, dxUser, dyUser, P3, Force45Deg)

                                iz = WLS.Count - 1

                                GoTo 3249
                            End If
                            'OLD ROUTINE
                            'NEW OPTION DISABLED
                            'IT GENERATES THE SUPPORTS IN A FULL WAY

                            If GenAllWalesB Then

                                ' The full-shape generator handles types 0, 1, 2, 4, 5, 6 and any
                                ' negative type in one call, creating the wales together with
                                ' their struts, anchors or rakers.
                                If DS.Supports(wallsupports(l)).Type <= 2 Or DS.Supports(wallsupports(l)).Type = 2 Or DS.Supports(wallsupports(l)).Type = 4 Or DS.Supports(wallsupports(l)).Type = 5 Or DS.Supports(wallsupports(l)).Type = 6 Then
                                    Dim myangle As Double = DS.Supports(wallsupports(l)).Angle
                                    'generates support as shape 1
                                    mystring = Chr(65 + l)

                                    ' Only type 6 takes a wale section index, looked up through
                                    ' the support's Index in MOD_WaleBeams.WaleSupports. Every
                                    ' other type passes 0.
                                    Dim it2 As Integer = 0
                                    If DS.Supports(wallsupports(l)).Type = 6 Then
                                        it2 = MOD_WaleBeams.WaleSupports(DS.Supports(wallsupports(l)).Index).SectionIndex
                                    End If
                                    Gen3D_FullShapeWalesAndSupportsNew(NN, NV, WP(iWP), WLS, iz, it2, P3.Struts3D, P3.Anchors3D,
                                                                  DS.Supports(wallsupports(l)).Type,
                                                                  MyN0, j + MyN0, DS.Supports(wallsupports(l)).Z, wallsupports(l), iWP, DS.Supports(wallsupports(l)).S * PERoffset, DS.Supports(wallsupports(l)).S, DS.Supports(wallsupports(l)).IsActive, mystring, DS.Supports(wallsupports(l)).Lfree, DS.Supports(wallsupports(l)).Lfix,
                                                                  myangle, kH, DS, DS.Supports(wallsupports(l)).StrutSectionType, UseHYDwale, iHYDwale, P3, IsCircularWizGen, -1, -1)

                                    ' Circular layouts also get their wall segment connection
                                    ' fixities examined after generation.
                                    If IsCircularWizGen Then
                                        ExamineWallSegmentConnectionFixities(WP(iWP), P3, iWP)
                                    End If

                                    iz = WLS.Count - 1
                                    ' Marks that full-shape wales exist, which prevents the later
                                    ' strut-level configuration pass from running.
                                    HydWaleCreated = True
                                    ' A raker level turns on the base slab step after the loop and
                                    ' raises CraneEl to the highest raker elevation.
                                    If DS.Supports(wallsupports(l)).Type = 2 Then
                                        Crane = True
                                        CraneEl = Math.Max(CraneEl, DS.Supports(wallsupports(l)).Z)
                                    End If
                                    GoTo 3249
                                End If
                            End If

                            ' Without GenAllWalesB, types up to 2 and types 4 and 5 get a single
                            ' wale on segment 0 of wall perimeter iWP at the support elevation.
                            ' Any strut, anchor or raker is attached to that wale below.
                            If DS.Supports(wallsupports(l)).Type <= 2 Or DS.Supports(wallsupports(l)).Type = 2 Or DS.Supports(wallsupports(l)).Type = 4 Or DS.Supports(wallsupports(l)).Type = 5 Then

                                WLS.Add(New MOD_Wales3D.WaleSegment(True, P3))
                                iz = WLS.Count - 1
                                WLS(iz).Name = "Wale_" & CStr(iz)
                                WLS(iz).SP_Index = wallsupports(l)
                                WLS(iz).WP_Index = iWP
                                WLS(iz).WS_Index = 0
                                WLS(iz).UseWallSegment = True
                                WLS(iz).Z = DS.Supports(wallsupports(l)).Z
                                WLS(iz).WL_Index = 0
                                WLS(iz).WalerSectionType = 0
                                ' A hydraulic waler iHYDwale (section type 1) is used only for
                                ' non-anchor types. Anchors (type 0) keep section 0 even when
                                ' UseHYDwale is set.
                                If UseHYDwale Then
                                    If DS.Supports(wallsupports(l)).Type > 0 Then
                                        WLS(iz).WL_Index = iHYDwale
                                        WLS(iz).WalerSectionType = 1
                                    End If
                                End If
                                WLS(iz).AutoZ = True
                                WLS(iz).StartPT.N1 = 0
                                WLS(iz).EndPT.N1 = 1
                                WLS(iz).UserActive = True

                                'write the correct active state
                                j = DS.Supports(wallsupports(l)).IsActive.GetUpperBound(0)
                                ' Activity is the support's own IsActive shifted right by MyN0,
                                ' with the preliminary entries set to False. For example, MyN0 = 2
                                ' and support {F,T,T} give {F,F,F,T,T}.
                                ReDim Preserve WLS(iz).IsActive(j + MyN0)

                                'MUST FILL THE BOOLEAN ARRAY TO TAKE INTO ACCOUNT FOR THE FIRST STAGES

                                For i = 0 To j
                                    WLS(iz).IsActive(i + MyN0) = DS.Supports(wallsupports(l)).IsActive(i)
                                Next
                                'project initialization should turn off all the supports not affected..but it plays with structure and surfaces
                                'element activity.
                                If MyN0 > 0 Then
                                    For i = 0 To MyN0 - 1
                                        WLS(iz).IsActive(i) = False
                                    Next
                                End If

                                'we create its hyd composition:
                                If WLS(iz).WalerSectionType = 1 Then
                                    ' Hydraulic wales get components filled from the segment
                                    ' length and the selected waler, and then their segment list
                                    ' is built from those components.
                                    Dim myH As Double = WLS(iz).HYDwaleSegmentLength(P3)
                                    WLS(iz).HYDcomponents = WLS(iz).autoCompleteHydWale(myH, P3.HydraulicWalers(WLS(iz).WL_Index))
                                    WLS(iz).HYDsegs = WLS(iz).generateHydWaleSegList(P3)
                                End If

                                ' Type 0 adds an anchor and type 2 adds a raker strut. Types 1, 4
                                ' and 5 leave only the wale created above.
                                Select Case CInt(DS.Supports(wallsupports(l)).Type)
                                    Case 0 ' ANCHOR
                                        '------------------ANCHOR TYPE-------

                                        P3.Anchors3D.Add(New MOD_Anchors3D.Anchor3D(False, P3))
                                        ' As with the wall perimeter, a placeholder is appended
                                        ' and then replaced in place by the fully constructed
                                        ' anchor.
                                        p2 = P3.Anchors3D.Count - 1
                                        jf = p2

                                        P3.Anchors3D(jf) = New MOD_Anchors3D.Anchor3D(True, P3)
                                        P3.Anchors3D(jf).Name = "Anchor: " & wallsupports(l) & "@ EL" & Math.Round(DS.Supports(wallsupports(l)).Z, 2)
                                        P3.Anchors3D(jf).angleZ = DS.Supports(wallsupports(l)).Angle
                                        P3.Anchors3D(jf).angleB = DS.Supports(wallsupports(l)).AnglePlane
                                        P3.Anchors3D(jf).AutoGEN = True
                                        P3.Anchors3D(jf).Lfix = DS.Supports(wallsupports(l)).Lfix
                                        P3.Anchors3D(jf).Lfree = DS.Supports(wallsupports(l)).Lfree
                                        ' The tieback index is clamped to the last entry of
                                        ' P3.Tiebacks, so an Index past the end falls back to the
                                        ' last tieback.
                                        P3.Anchors3D(jf).TB_Index = Math.Min(DS.Supports(wallsupports(l)).Index, P3.Tiebacks.GetUpperBound(0)) 'check here the support, we can have tieback or helical
                                        ' The anchor starts on the wale's nodes N1 and N2, with a
                                        ' start offset of half the support spacing: S = 3 gives
                                        ' Xoff1 = 1.5. Unlike the raker, this offset is not scaled
                                        ' by PERoffset.
                                        P3.Anchors3D(jf).ConnectedAtStartType = 1
                                        P3.Anchors3D(jf).N1 = WLS(iz).N1
                                        P3.Anchors3D(jf).N2 = WLS(iz).N2
                                        P3.Anchors3D(jf).Xoff2 = 0
                                        P3.Anchors3D(jf).ConnectedAtEndType = 0
                                        P3.Anchors3D(jf).Xoff1 = DS.Supports(wallsupports(l)).S / 2
                                        P3.Anchors3D(jf).WS_Index1 = iz
                                        P3.Anchors3D(jf).WS_Index2 = iz
                                        P3.Anchors3D(jf).AutoGEN = True
                                        P3.Anchors3D(jf).UserActive = True

                                        'write the correct active state
                                        j = DS.Supports(wallsupports(l)).IsActive.GetUpperBound(0)
                                        'needs redim execute narrow but  the upper bound check doesnt

#Disable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.
                                        ' Same shifted activity layout as the wale: indexes
                                        ' 0..j+MyN0, with the preliminary stages forced inactive.
                                        ReDim Preserve P3.Anchors3D(jf).IsActive(j + MyN0)
#Enable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.

                                        For i = 0 To j
                                            P3.Anchors3D(jf).IsActive(i + MyN0) = DS.Supports(wallsupports(l)).IsActive(i)
                                        Next
                                        If MyN0 > 0 Then
                                            For i = 0 To MyN0 - 1
                                                P3.Anchors3D(jf).IsActive(i) = False
                                            Next
                                        End If

                                        jf = jf

                                    Case 1 ' STUDS
                                        '----------------STUDS-----------------
                                    Case 2  ' RAKERS
                                        ' GENERALTYPE 1 marks the strut as a raker. The crane
                                        ' block after the loop tests for it.
                                        P3.Struts3D.Add(New MOD_Struts3D.Strut3DD(True, P3))
                                        As3 = P3.Struts3D.Count - 1
                                        jf = As3
                                        P3.Struts3D(jf).Name = "Raker3D: " & wallsupports(l) & "@ EL" & Math.Round(DS.Supports(wallsupports(l)).Z, 2)
                                        P3.Struts3D(jf).AngleZ = DS.Supports(wallsupports(l)).Angle
                                        P3.Struts3D(jf).AngleXY = DS.Supports(wallsupports(l)).AnglePlane
                                        P3.Struts3D(jf).GENERALTYPE = 1

                                        ' Raker length comes from the support's free length. Its
                                        ' offset along the wale is S * PERoffset: S = 4 with
                                        ' PER_SP1 = 50 gives 2.
                                        P3.Struts3D(jf).Luser = DS.Supports(wallsupports(l)).Lfree
                                        P3.Struts3D(jf).SP_Index = DS.Supports(wallsupports(l)).Index
                                        P3.Struts3D(jf).UseWaleN1 = True
                                        P3.Struts3D(jf).N1 = WLS(iz).N1
                                        P3.Struts3D(jf).N2 = WLS(iz).N2
                                        P3.Struts3D(jf).OFFset2 = 0
                                        P3.Struts3D(jf).UseWaleN2 = False
                                        P3.Struts3D(jf).OFFset1 = DS.Supports(wallsupports(l)).S * PERoffset
                                        P3.Struts3D(jf).WL1_Index = iz
                                        P3.Struts3D(jf).WL2_Index = iz
                                        P3.Struts3D(jf).GenMultiple = True
                                        P3.Struts3D(jf).UserActive = True

                                        'write the correct active state
                                        j = DS.Supports(wallsupports(l)).IsActive.GetUpperBound(0)
#Disable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.
                                        ' Raker activity follows the same MyN0-shifted pattern as
                                        ' the wale and the anchor.
                                        ReDim Preserve P3.Struts3D(jf).IsActive(j + MyN0)
#Enable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.

                                        For i = 0 To j
                                            P3.Struts3D(jf).IsActive(i + MyN0) = DS.Supports(wallsupports(l)).IsActive(i)
                                        Next
                                        If MyN0 > 0 Then
                                            For i = 0 To MyN0 - 1
                                                P3.Struts3D(jf).IsActive(i) = False
                                            Next
                                        End If

                                        jf = jf
                                End Select

                            Else
                                ' Type 3 supports create a slab instead of a wale. ap3 is advanced
                                ' first so that it matches the index of the slab just appended.
                                If DS.Supports(wallsupports(l)).Type = 3 Then

                                    ap3 = ap3 + 1
                                    P3.Slabs3D.Add(New MOD_Slabs3D.Slab3D(True, P3))
                                    jf = ap3
                                    P3.Slabs3D(jf).Name = "Slab: " & wallsupports(l) & "@ EL" & Math.Round(DS.Supports(wallsupports(l)).Z, 2)

                                    ' Each slab takes its tag from the shared slab tag counter.
                                    Project3D.SetNextSlab3DTag(P3.Slabs3D(jf), Project3D.CounterNextSlab3D)

                                    ' The slab is tied to perimeter iPER, the excavation surface
                                    ' iSur and this design section support, at the support
                                    ' elevation.
                                    P3.Slabs3D(jf).PER_Index = iPER
                                    P3.Slabs3D(jf).RelateToDS = True
                                    P3.Slabs3D(jf).DS_Index = DS_Index
                                    P3.Slabs3D(jf).SL_Index = DS.Supports(wallsupports(l)).Index
                                    P3.Slabs3D(jf).UserActive = True
                                    P3.Slabs3D(jf).SP_Index = wallsupports(l)
                                    P3.Slabs3D(jf).Type = 0
                                    P3.Slabs3D(jf).UserZ = True
                                    P3.Slabs3D(jf).SUR_Index = iSur
                                    P3.Slabs3D(jf).AutoSupZ = True
                                    P3.Slabs3D(jf).Z = DS.Supports(wallsupports(l)).Z


                                    j = DS.Supports(wallsupports(l)).IsActive.GetUpperBound(0)
#Disable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.
                                    ' Slab activity follows the same MyN0-shifted pattern, with
                                    ' the preliminary stages inactive.
                                    ReDim Preserve P3.Slabs3D(jf).IsActive(j + MyN0)
#Enable Warning BC42016 ' Implicit conversion from 'Integer' to 'String'.
                                    For i = 0 To j
                                        P3.Slabs3D(jf).IsActive(i + MyN0) = DS.Supports(wallsupports(l)).IsActive(i)
                                    Next
                                    If MyN0 > 0 Then
                                        For i = 0 To MyN0 - 1
                                            P3.Slabs3D(jf).IsActive(i) = False
                                        Next
                                    End If


                                End If
                            End If
3249:                    End If
#End Region
                    Next

                End If
            Catch ex As Exception
            End Try

            'Lastly we connect the anchor levels

            If HydWaleCreated = False Then

                'here we check all the anchors-levels to create automatically the ONEway multistage analysis
                'that connects all 
                If GenAllWalesB And IsRectB = False Then
                    ' Runs only when no full-shape wales were created, GenAllWalesB is set and the
                    ' layout is not rectangular. Each strut level (type 1) then gets a strut
                    ' configuration at its elevation over the wall perimeters. The last flag is
                    ' True when the support has a non-zero strut section type.
                    For l = 0 To p1 'for each support
                        If DS.Supports(wallsupports(l)).Type = 1 Then
                            'create a shape 2 config at those levels.
                            'those levels are connected only to one level above.

                            MOD_3D_Project.Project3D_Utilities.StrutSmartGeneration.GenerateConfigurationAtElevation(DS.Supports(wallsupports(l)).Z, DS.Supports(wallsupports(l)).IsActive, it, iWP, WP, WLS, DS.Supports(wallsupports(l)).S, P3.Struts3D, DS.Supports(wallsupports(l)).Index, (DS.Supports(wallsupports(l)).StrutSectionType <> 0), P3, False)

                        End If
                    Next
                End If
            End If

            ' The lowest stage elevation of the excavation surface sets the level of a base slab
            ' added under the wale perimeter. Rakers whose first wale belongs to that perimeter,
            ' matched by tag, get their end connected to the slab.
            If Crane Then
                'lets find the lowest surface point for crane application--->
                Dim h1 = Array_FindMin(SUR(iSur).Zuser, 0)

                'we add a base slab under the wale perimeter to hold the rakers
                Dim cSlab3D = GenerateBaseSlabForRakerWizard(P3, iWP, h1)
                ' The slab is added before the raker links are set, and the links use its Tag. The
                ' excavation surface is then adjusted using the slab's perimeter with spacing 5,
                ' or 1.5 when UnitSystem > 1.
                P3.Slabs3D.Add(cSlab3D)
                'we connect all the rakers of the base slab to the wall crane
                Dim bWales = MOD_Wales3D.WaleSegment.ReturnListOnWallPerimeter(iWP, P3.WaleSegments)

                Dim bwalesCodes As New List(Of String)
                For Each item In bWales
                    bwalesCodes.Add(item.Tag)
                Next

                For Each item In P3.Struts3D
                    If item.GENERALTYPE = 1 Then
                        'if is rooted to a bale crane, we connect it
                        If bwalesCodes.Contains(item.WL1_TAG) Then
                            item.ConnectEndItemType = 1
                            item.EndConnectionItemTag = cSlab3D.Tag
                        End If
                    End If
                Next

                'here we redefine the surface in case is internal rakers
                Dim sp1 As Double = 5
                If P3.GeneralInfo.UnitSystem > 1 Then sp1 = 1.5 'USxxx change spacing for inch
                'ADD ROUTINE FOR SLAB3Ds TO ASSIGN BASE EXCAVATION IF IT IS INTERNAL SLAB

                AdjustExcavationForInternalSlabRakers(SUR(iSur), iPER, sp1, P3.Perimeters3D(cSlab3D.PER_Index), P3)

            End If

144235:     'generates the hydwale
            ' Label 144235 is the target of both delegated wall-item modes, so every path reaches
            ' these finishing steps. An instance is created only to call AutoGenerateHYDwale over
            ' all project wale segments.
            Try
                If UseHYDwale Then
                    Dim hs As New MOD_Wales3D.WaleSegment(False, Nothing)
                    hs.AutoGenerateHYDwale(P3.WaleSegments, P3)
                End If

            Catch ex As Exception
            End Try

            Try
                'generates the hyd strut
                Dim hs As New MOD_Struts3D.Strut3DD(False, P3)
                ' Hydraulic struts are completed only when at least one exists in P3.Struts3D.
                If MOD_Struts3D.Strut3DD.HYDstrutExist(P3.Struts3D) Then
                    MOD_Struts3D.Strut3DD.AutocompleteHydStruts(P3.Struts3D, P3)
                End If
            Catch ex As Exception
            End Try
            '_____________________________________________________------------

            '---------------------WATERLEVELS AND PRESSURE TABLES

            Try
                ' Water tables and pressure tables are generated from the design section and
                ' perimeter iPER. Failures are ignored.
                GenerateWaterTablesProject(P3, iPER, DS)
                '-------------------------------------------------------

            Catch ex As Exception
            End Try

            'WE ASSIGN THE SURCHARGES
            Try
                ' Uniform area surcharges are added on the wall perimeter only when the design
                ' section has surcharges.
                If DS.Surcharges.Count > 0 Then
                    GenerateUniformAreaSuchargesToProject(P3, iWP, IsCircularWizGen)
                End If
            Catch ex As Exception

            End Try


            'if the design section has elements in the gallery (Wall elements for gallery perimeters), we add them to the perimeters
            If DS IsNot Nothing Then
                ' Gallery wall elements of the design section are added to the wall perimeter only
                ' when there are any.
                If DS.WallElements.Count > 0 Then
                    AddWallElementsToPerimeter(WP(iWP), iWP, DS, 0, Project3D)
                End If
            End If



            ' Steel connections are set for all struts. Waler-to-waler connections are skipped for
            ' circular layouts, as the existing comment notes. These calls and the boundary steps
            ' below are not wrapped in Try.
            SteelConnectionGenerator.SetForAllStruts(P3.SteelConnections, P3.WaleSegments, P3.Struts3D, P3.WallPerimeters, DS.ProjectInfo, P3.NODES, P3.NODES_VAR, True, P3)
            If IsCircularWizGen = False Then
                'we donot want uniform connections automatically generated for circular geom
                SteelConnectionGenerator.SetWalerToWalerConnections(P3.SteelConnections, P3)
            End If


            'border condition for elements 
            P3.FEM3D_modelproperties.Zmin = P3.ReturnProjectBottom(True)
            ' The FEM lower boundary is set from the project bottom first, then the boundaries are
            ' adjusted for the nodes. Surfaces and water bodies still lacking tags or indexes get
            ' them last.
            P3.AdjustFEMBoundariesForNodes()
            P3.SetMissingSurfaceTagsAndIndexes(P3.Surfaces3D)
            P3.SetMissingSurfaceTagsAndIndexes(P3.Water3D)
        End Sub

#End Region

    End Class

End Module
End Namespace
