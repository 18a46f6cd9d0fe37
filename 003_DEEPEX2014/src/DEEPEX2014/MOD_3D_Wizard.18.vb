' Shared helpers of the 3D wizard for three jobs: thinning a chain of plan nodes to a target
' spacing, generating wales and supports on the left and right cuts of a wall perimeter and then
' setting when each strut becomes active, and building subway station candidates at road
' intersections. For the station path, SetStationsForSubwayOptimization filters intersections and
' merges their road directions. It then calls FitBoxInPlan to drop directions whose station box
' would hit an extruded structure. It finally calls CreateStationPositionsForAngleList to turn the
' surviving directions into rotated rectangles stored in the optimizer's candidate lists.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_3DSoils
Imports DEEPEX2014.MOD_Geotech
Imports DEEPEX2014.MOD_Profiles
Imports DEEPEX2014.MOD_Wall_Toolbox
Imports DEEPEX2014.MOD_WallProperties
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Groups
Imports DEEPEX2014.MOD_Connection
Imports DEEPEX2014.MOD_WallSections
Imports DEEPEX2014.MOD_GROUND_WATERLEVELS
Imports DEEPEX2014.MOD_Surfaces3D
Imports DEEPEX2014.MOD_DeepEx_INP
Imports DEEPEX2014.MOD_RC_SLAB_BEAM
Imports DEEPEX2014.MOD_RC_Slab_Beam_Column
Imports DEEPEX2014.MOD_3D_GEOL_MODEL_BLOCKS
Imports DEEPEX2014.MOD_3D_DIAPH_WALL
Imports DEEPEX2014.MOD_WallProperties_3D
Imports DEEPEX2014.MOD_REINFORCEMENT_BUNDLES
Imports DEEPEX2014.MOD_REINFORCEMENT_UNLBC

Imports DEEPEX2014.Mod_Common

Imports DEEPEX2014.MOD_REINFORCEMENT_BUNDLES_CALC

Imports DEEPEX2014.MOD_PILE_SECTIONS
Imports DEEPEX2014.MOD_3D_PILE_HOLE
Imports DEEPEX2014.MOD_Combinations
Imports DEEPEX2014.MOD_ELEMENT_3D_TYPES
Imports DEEPEX2014.MOD_FORMS

Imports Microsoft.VisualBasic.FileIO


Imports DEEPEX2014.MOD_CAD_TOOLS
Imports DEEPEX2014.MOD_Global
Imports DEEPEX2014.MOD_INI
Imports DEEPEX2014.MOD_LANGUAGE
Imports DEEPEX2014.MOD_LINKS
Imports DEEPEX2014.MOD_Declarations
Imports System.Diagnostics.Eventing
Imports DEEPEX2014.MOD_3Dmodel_selections
Imports DEEPEX2014.MOD_SketchUpModelClass
Imports DEEPEX2014.MOD_CadMapperRoads

Imports Clipper2Lib
Imports System.IO.Compression
Imports System.Text.Json
Imports DEEPEX2014.Math
Imports DEEPEx_NET2014.ClsSubwayAlignmentOptimization
Imports DEEPEX2014.Connection_Web
Imports DEEPEX2014.DEEPEX2014.CalnotoCad
Imports DEEPEX2014.CalnotoCad
Imports DEEPEX2014.Mod_3D_TRIANGULATION.MOD_Grid3D
Imports MathNet.Numerics.Optimization
Imports DEEPEX2014.CalnotoCadConstructs
Imports OpenTK.Graphics


Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

#Region "3D Wizard"
    Partial Public Class WizardDeepEX3D


        ''' <summary>
        ''' Thins Nodes to roughly one node per setedwidth of plan distance, always keeping the
        ''' first and last node. The search below yields a stride in list positions, and nodes are
        ''' then sampled at multiples of that stride. With EquallyAdjust the stride is first raised
        ''' to one that divides the node count evenly.
        ''' </summary>
        Private Shared Function ModifyArcsWidth(ByRef Nodes As List(Of MOD_RC_Slab.Node3D), ByRef setedwidth As Double, ByRef EquallyAdjust As Boolean)
            Dim finalNodes As New List(Of MOD_RC_Slab.Node3D)
            Dim maxindex As Integer = 0
            ' Finds the first node pair where Nodes(indP) lies within setedwidth of Nodes(indxall)
            ' but the node before indP does not. The index gap between them is taken as how many
            ' nodes span one width.
            For indP = 1 To Nodes.Count - 1
                For indxall = 0 To Nodes.Count - 1
                    If nodesdistancexy(Nodes(indP), Nodes(indxall)) < setedwidth And nodesdistancexy(Nodes(indP - 1), Nodes(indxall)) > setedwidth Then
                        ' For example, indP = 5 and indxall = 1 give a stride of |5 - 1 - 1| = 3.
                        ' The GoTo leaves both loops at the first match, so later pairs are never
                        ' examined.
                        maxindex = Math.Abs(indP - indxall - 1)
                        GoTo maxindexfound
                    End If
                Next
            Next
maxindexfound:
            ' No such pair means the whole chain lies within setedwidth. The stride then passes
            ' the end, so only the first and last nodes are kept; a single node is kept once.
            If maxindex = 0 Then
                If Nodes.Count < 2 Then Return New List(Of MOD_RC_Slab.Node3D)(Nodes)
                maxindex = Nodes.Count
            End If
            ' Plain sampling with the stride. With 10 nodes and stride 3, step1 = 3, so indices 0,
            ' 3 and 6 are taken (9 is not below 9), and the last node 9 is appended below.
            If EquallyAdjust = False Then
                Dim step1 As Integer = Math.Floor(CDbl(Nodes.Count) / CDbl(maxindex))
                For indNODES = 0 To step1
                    ' Only indices before the last are taken here; the last node is added once
                    ' after the branches.
                    If indNODES * maxindex < Nodes.Count - 1 Then finalNodes.Add(Nodes(indNODES * maxindex))
                Next
            Else
                ' Looks for the smallest stride at or above maxindex that splits the node count
                ' into whole parts. Both tests can only pass when Count / maxind is itself a whole
                ' number.
                Dim result As Integer = 0
                Dim maxindexequal As Integer = 0
                ' With 10 nodes and maxindex 3, the checks fail for 3 (3.33) and 4 (2.5) and pass
                ' for 5, giving maxindexequal = 5 and result = 2. If no stride up to Count - 1
                ' divides the count, as for 7 nodes with maxindex 2, both values stay 0. Only node
                ' 0 is then taken, plus the last node.
                For maxind = maxindex To Nodes.Count - 1
                    Dim numbStep As Double = CDbl(Nodes.Count) / CDbl(maxind)
                    Dim step2 As Integer = Math.Floor(CDbl(Nodes.Count) / CDbl(maxind))
                    Dim step3 As Integer = Math.Round(CDbl(Nodes.Count) / CDbl(maxind))
                    If step2 = numbStep Then
                        maxindexequal = maxind
                        result = Math.Round(numbStep)
                        Exit For
                    ElseIf step3 = numbStep Then
                        maxindexequal = maxind
                        result = Math.Round(numbStep)
                        Exit For
                    End If
                Next
                ' Continuing the 10-node example, indices 0 and 5 are taken; 10 fails the bound,
                ' and node 9 is appended after the loop.
                For indNODES = 0 To result
                    If indNODES * maxindexequal < Nodes.Count - 1 Then finalNodes.Add(Nodes(indNODES * maxindexequal))
                Next
            End If
            ' The last node is appended here, outside both branches, so it appears exactly once
            ' whichever branch ran.
            finalNodes.Add(Nodes(Nodes.Count - 1))
            Return finalNodes
        End Function
        ''' <summary>
        ''' Horizontal distance only; Z is ignored, so nodes at different heights but the same plan
        ''' position count as coincident.
        ''' </summary>
        Private Shared Function nodesdistancexy(ByRef Node1 As MOD_RC_Slab.Node3D, ByRef Node2 As MOD_RC_Slab.Node3D)
            Dim result As Double = 0
            result = Math.Sqrt((Node1.X - Node2.X) ^ 2 + (Node1.Y - Node2.Y) ^ 2)
            Return result
        End Function

        ''' <summary>
        ''' Builds wales and supports for a two-sided cut on perimeter iWP, using the supports of
        ''' one design section. A diaphragm wall (type 2) on the left and/or right side gets its
        ''' supports, named by letter with a _L or _R suffix. Afterwards the surface iSUR is
        ''' regenerated from the surface and excavation elevations, and struts from iSTR1 + 1 onward
        ''' get their IsActive stages reset from where they sit against those elevations.
        ''' </summary>
        Public Shared Sub GenerateWaleSegmentsEtcForLeftAndRightCuts(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef iPER As Integer, ByRef iSUR As Integer, ByRef LeftSOEType As Integer, ByRef RightSOEtype As Integer, ByRef ExcWidth As Double, Optional ByRef supELS As List(Of Double) = Nothing, Optional ByRef iSTR1 As Integer = 0)
            ' The surface's user elevations bound the total excavation height used to size the
            ' stage count below.
            Dim MAXZ As Double = Mod_Math.Array_FindMax(P3.Surfaces3D(iSUR).Zuser)

            Dim MINZ As Double = Mod_Math.Array_FindMin(P3.Surfaces3D(iSUR).Zuser)

            ' Captured before any generation, so struts added to P3.Struts3D during this call sit
            ' past this index. The two activation loops at the end rely on that split.
            Dim LastStrutIndex As Integer = P3.Struts3D.Count - 1

            Dim FirstDsIndex As Integer = 0
            ' A design section that already has stages is left untouched; a new empty one is added
            ' and used instead.
            If P3.DesignSections(0).GetNumberOfStages > 0 Then
                MOD_DesignSections.ADD_DesignSectionEmpty(P3.DesignSections, False, P3)

                FirstDsIndex = P3.DesignSections.GetUpperBound(0)
            End If

            ' Every staging entry of the chosen section gets the wall section of the perimeter's
            ' first segment.
            For iSTAGE = 0 To P3.DesignSections(FirstDsIndex).GetNumberOfWalls

                P3.DesignSections(FirstDsIndex).Staging(iSTAGE).MyWall.MyWallIndex = P3.WallPerimeters(iWP).SEGS(0).WallSectionIndex
                P3.DesignSections(FirstDsIndex).Staging(iSTAGE).MyWall.MyWallIndexTag = P3.WallPerimeters(iWP).SEGS(0).WallSectionTag
                P3.DesignSections(FirstDsIndex).Staging(iSTAGE).MyWall.L = P3.WallPerimeters(iWP).SEGS(0).L1
            Next

            Dim TotalHeight As Double = MAXZ - MINZ

            ' Stage height of 12 or, when UnitSystem > 1, 4. NSTAGES is then height divided by
            ' this.
            Dim dZVert As Double = 12

            If P3.GeneralInfo.UnitSystem > 1 Then

                dZVert = 4

            End If
            ' The Double-to-Integer conversion rounds to nearest, with halves going to even. A
            ' height of 30 with dZVert 12 gives 2.5, which becomes 2 stages.
            Dim NSTAGES As Integer = TotalHeight / dZVert
            Dim setfreestanding As Boolean = True
            Dim nSup As Integer = 1

            Dim forMyabstru As New FRM_Wizard(FirstDsIndex, TotalHeight, NSTAGES, nSup, setfreestanding, ExcWidth, supELS, Nothing, -1)
            Dim str1index, str2index As Integer
            If LeftSOEType = 2 Then 'Diaphragm Wall

                With P3.WallPerimeters(iWP)
                    ' Scans for the first consecutive pair of segment start vertices with equal X
                    ' (to 3 decimals) and different Y. The segments one before and one after that
                    ' pair bound the left-side supports.
                    For iSEG = 0 To .SEGS.Count - 2
                        Dim vertex1 As MOD_RC_Slab.Node3D = .SEGS(iSEG).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                        Dim vertex2 As MOD_RC_Slab.Node3D = .SEGS(iSEG + 1).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                        If Math.Round(vertex1.X, 3) = Math.Round(vertex2.X, 3) Then

                            If vertex1.Y <> vertex2.Y Then
                                str1index = iSEG - 1
                                str2index = iSEG + 1
                                Exit For
                            End If
                        End If
                    Next

                    'Now generate supports for every strut

                    If str1index > 0 Then
                        Dim strutStaggerRow = 0
                        Dim strutStaggerColumn = 0

                        ' Runs only when the left-side match gave a start index above 0. Without a
                        ' match str1index keeps its default 0, and no left supports are generated.
                        Dim DSection As MOD_DesignSectionClass.DesignSection = P3.DesignSections(FirstDsIndex)
                        With DSection

                            Dim supportIndices As New List(Of Integer)

                            Dim LastStrutIndex1 As Integer = P3.WaleSegments.Count - 1
                            Dim UseHYDwale As Boolean = False
                            Dim iHYDwale As Integer = 0
                            Dim CorrectIndex As Integer = LastStrutIndex1 + 1
                            Dim ForFreeStanding As Integer = 0
                            Dim SectionforStrutName As String = ""
                            Dim angleToUse As Double = 0.0
                            ' The first spacing passed is one third of the support spacing S, and
                            ' S itself is passed as well. For S = 6 the two values are 1.98 and 6.
                            Dim spacemuliplier As Double = 0.33
                            For iSup = 0 To .Supports.Count - 1
                                supportIndices.Add(iSup)
                                Dim KATWIndex As Integer = .Supports(supportIndices(iSup)).IsActive.GetUpperBound(0)
                                angleToUse = .Supports(supportIndices(iSup)).Angle
                                ' Chr(65 + iSup) names supports A_L, B_L, C_L and so on in support
                                ' order. Beyond 26 supports the character leaves the letter range.
                                SectionforStrutName = Chr(65 + iSup) + "_L"
                                Gen3D_FullShapeWalesAndSupportsNew(P3.NODES, P3.NODES_VAR, P3.WallPerimeters(iWP), P3.WaleSegments, LastStrutIndex1, strutStaggerColumn, P3.Struts3D, P3.Anchors3D, .Supports(supportIndices(iSup)).Type, ForFreeStanding, KATWIndex + ForFreeStanding, .Supports(supportIndices(iSup)).Z, supportIndices(iSup), iWP, .Supports(supportIndices(iSup)).S * spacemuliplier, .Supports(supportIndices(iSup)).S, .Supports(supportIndices(iSup)).IsActive, SectionforStrutName, .Supports(supportIndices(iSup)).Lfree, .Supports(supportIndices(iSup)).Lfix, angleToUse, CorrectIndex, DSection, .Supports(supportIndices(iSup)).StrutSectionType, UseHYDwale, iHYDwale, P3, False, str1index, str2index)
                            Next
                        End With

                    End If
                End With


            End If
            Dim str3index, str4index As Integer
            If RightSOEtype = 2 Then 'Diaphragm Wall

                With P3.WallPerimeters(iWP)
                    ' The right side is scanned from the middle of the segment list. CInt(Count /
                    ' 2 - 1) gives 9 for 20 segments, so a pair found on the left half is not
                    ' picked up again here.
                    For iSEG = CInt(.SEGS.Count / 2 - 1) To .SEGS.Count - 2
                        Dim vertex1 As MOD_RC_Slab.Node3D = .SEGS(iSEG).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                        Dim vertex2 As MOD_RC_Slab.Node3D = .SEGS(iSEG + 1).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                        If Math.Round(vertex1.X, 3) = Math.Round(vertex2.X, 3) Then

                            If vertex1.Y <> vertex2.Y Then
                                str3index = iSEG - 1
                                str4index = iSEG + 1
                                Exit For
                            End If
                        End If
                    Next

                    ' As on the left, the right supports are generated only when the match
                    ' produced an index above 0. Names take the _R suffix so they stay apart from
                    ' the left ones.
                    If str3index > 0 Then
                        Dim strutStaggerRow = 0
                        Dim strutStaggerColumn = 0
                        Dim DSection As MOD_DesignSectionClass.DesignSection = P3.DesignSections(FirstDsIndex)
                        With DSection
                            Dim supportIndices As New List(Of Integer)

                            Dim LastStrutIndex1 As Integer = P3.WaleSegments.Count - 1
                            Dim UseHYDwale As Boolean = False
                            Dim iHYDwale As Integer = 0
                            Dim CorrectIndex As Integer = LastStrutIndex1 + 1
                            Dim ForFreeStanding As Integer = 0
                            Dim SectionforStrutName As String = ""
                            Dim angleToUse As Double = 0.0
                            Dim spacemuliplier As Double = 0.33
                            For iSup = 0 To .Supports.Count - 1
                                supportIndices.Add(iSup)
                                Dim KATWIndex As Integer = .Supports(supportIndices(iSup)).IsActive.GetUpperBound(0)
                                angleToUse = .Supports(supportIndices(iSup)).Angle
                                SectionforStrutName = Chr(65 + iSup) + "_R"
                                Gen3D_FullShapeWalesAndSupportsNew(P3.NODES, P3.NODES_VAR, P3.WallPerimeters(iWP), P3.WaleSegments, LastStrutIndex1, strutStaggerColumn, P3.Struts3D, P3.Anchors3D, .Supports(supportIndices(iSup)).Type, ForFreeStanding, KATWIndex + ForFreeStanding, .Supports(supportIndices(iSup)).Z, supportIndices(iSup), iWP, .Supports(supportIndices(iSup)).S * spacemuliplier, .Supports(supportIndices(iSup)).S, .Supports(supportIndices(iSup)).IsActive, SectionforStrutName, .Supports(supportIndices(iSup)).Lfree, .Supports(supportIndices(iSup)).Lfix, angleToUse, CorrectIndex, DSection, .Supports(supportIndices(iSup)).StrutSectionType, UseHYDwale, iHYDwale, P3, False, str3index, str4index)
                            Next
                        End With

                    End If
                End With


            End If

            Dim ADDSupports As Boolean = True
            ' Clearance a strut needs below an elevation before that elevation counts as above it:
            ' 1 or, when UnitSystem > 1, 0.25.
            Dim ELbetweens As Double = 1
            If P3.GeneralInfo.UnitSystem > 1 Then
                ELbetweens = 0.25
            End If

            If ADDSupports = True Then 'Δημιουργία τελευταίου επιπέδου αντιστήριξης 

                ' Elevation list is the surface's user levels plus the excavation levels of stages
                ' 1 and up from wall 0.
                Dim SuplistElevattion As New List(Of Double)
                For Each elements In P3.Surfaces3D(iSUR).Zuser
                    SuplistElevattion.Add(elements)
                Next

                With P3.DesignSections(FirstDsIndex)
                    For iSTAGE = 1 To .GetNumberOfStages - 1
                        SuplistElevattion.Add(.GetExcavationLevel(0, iSTAGE))
                    Next
                    ' Sorted descending, so index 0 is the highest elevation. The surface is
                    ' rebuilt from this same ordered list, so list positions line up with its
                    ' levels.
                    SuplistElevattion.Sort()
                    SuplistElevattion.Reverse()
                    P3.Surfaces3D(iSUR).GenerateFromElevationList(SuplistElevattion)

                    ' One activation slot per elevation in the list, from 0 to this index.
                    Dim lastSuportindex = SuplistElevattion.Count - 1

                    ' Struts from before this call, from iSTR1 + 1 up to the count captured at the
                    ' start. With the default iSTR1 of 0, strut 0 is never reset.
                    For StrtIndex = iSTR1 + 1 To LastStrutIndex
                        Dim MyStrut As Strut3DD = P3.Struts3D(StrtIndex)
                        Dim strutElevation1 = MyStrut.ReturnMyElevation(P3.NODES, P3.WaleSegments, P3.Struts3D)

                        ' Walks from the lowest elevation upward and stops at the first one higher
                        ' than the strut plus the clearance. A strut with no such elevation keeps
                        ' its previous IsActive.
                        For SupIndex = SuplistElevattion.Count - 1 To 0 Step -1
                            If SuplistElevattion(SupIndex) > strutElevation1 + ELbetweens Then
                                MyStrut.IsActive = New Boolean(lastSuportindex) {}
                                ' Example: elevations 10, 8, 5, 2, 0 with a strut at 4 and
                                ' clearance 1. 0, 2 and 5 are not above 5, and 8 at index 1 is.
                                ' The start becomes max(1, 2) = 2, so the strut is set active from
                                ' slot 2 through slot 4; the start never falls below 2.
                                MyStrut.SetActiveState(Math.Max(SupIndex, 2), lastSuportindex, True)
                                Exit For
                            End If
                        Next
                    Next

                    ' Struts added to P3.Struts3D during this call use the same search, but their
                    ' start is shifted two slots later.
                    For StrtIndex = LastStrutIndex + 1 To P3.Struts3D.Count - 1
                        Dim MyStrut As Strut3DD = P3.Struts3D(StrtIndex)
                        Dim strutElevation1 = MyStrut.ReturnMyElevation(P3.NODES, P3.WaleSegments, P3.Struts3D)

                        For SupIndex = SuplistElevattion.Count - 1 To 0 Step -1
                            If SuplistElevattion(SupIndex) > strutElevation1 + ELbetweens Then
                                MyStrut.IsActive = New Boolean(lastSuportindex) {}
                                ' In the example above, index 1 gives min(max(3, 2), 4) = 3. The
                                ' Min keeps the start within the last slot.
                                MyStrut.SetActiveState(Math.Min(Math.Max(SupIndex + 2, 2), lastSuportindex), lastSuportindex, True)
                                Exit For
                            End If
                        Next
                    Next
                End With
            End If

        End Sub

        ''' <summary>
        ''' Returns a list whose element 0 holds the angles at which an LX by LY box centred on PT
        ''' clears every nearby extruded structure. Elements 1 onward hold, as Doubles, the road
        ''' references of each kept angle in the same order. Callers convert these back to integers.
        ''' </summary>
        Public Shared Function FitBoxInPlan(ByRef P3 As Project3D_Deep, ByRef PT As NODE, ByRef LX As Double, ByRef LY As Double, ByRef angRAD As List(Of Double), ByRef roadref As List(Of List(Of Integer))) As List(Of List(Of Double))
            Dim finalAngAndRefs As New List(Of List(Of Double))
            finalAngAndRefs.Add(New List(Of Double))
            'check if any structure (Xstructure.PER(0).SEGS.Count>2 )exist near given point within rally
            'if any structure exist then check for angles
            Dim searchRadious As Double = Math.Sqrt((LX * 0.5) ^ 2 + (LY * 0.5) ^ 2)
            ' The search radius is the box's half-diagonal, so any structure the box could touch
            ' at any angle is listed. LX = 100 and LY = 20 give sqrt(2500 + 100), about 50.99.
            Dim XstructuresList As New List(Of Integer)
            XstructuresList = MOD_ExtrudedStructure.ExtrudedStructure.ListOfStructuresNearPoint(P3.ExtrudedStructures, PT, searchRadious)
            ' With nothing nearby, every angle and every reference list is returned without
            ' testing.
            If XstructuresList.Count = 0 Then 'Does not intersect strucures
                finalAngAndRefs(0).AddRange(angRAD)
                For tt = 0 To roadref.Count - 1
                    Dim dummyVar As New List(Of Double)
                    For ttx = 0 To roadref(tt).Count - 1
                        dummyVar.Add(roadref(tt)(ttx))
                    Next
                    finalAngAndRefs.Add(dummyVar)
                Next
                Return finalAngAndRefs
            End If

            Dim angleIndex As Integer = -1
            For Each eleme In angRAD
                angleIndex = angleIndex + 1
                Dim box1 As New List(Of sVertexType)
                ' The box is built around the origin, rotated by the negated angle in degrees,
                ' then moved to PT.
                box1.Add(New sVertexType(-0.5 * LX, -0.5 * LY, 0.0))
                box1.Add(New sVertexType(0.5 * LX, -0.5 * LY, 0.0))
                box1.Add(New sVertexType(0.5 * LX, 0.5 * LY, 0.0))
                box1.Add(New sVertexType(-0.5 * LX, 0.5 * LY, 0.0))
                Dim polyx1 As New sPolylineType
                polyx1.closed = True
                polyx1.addVertexArray(box1)
                polyx1.rotateDeg(-Mod_Math.DEG(eleme))
                polyx1.move(PT.X, PT.Y, PT.Z)
                For Each itm In XstructuresList
                    Dim dummyStructure As MOD_ExtrudedStructure.ExtrudedStructure = P3.ExtrudedStructures(itm)
                    ' The jump to the label just before Next skips this angle, so it and its
                    ' references are left out of the result.
                    If dummyStructure.StructureIntersectsPolygon(polyx1) = True Then
                        GoTo nextstep
                    End If
                Next
                ' Kept angles and their reference lists are appended together, so element k of the
                ' result belongs to the k-th kept angle in element 0.
                finalAngAndRefs(0).Add(eleme) 'add angle
                Dim dummyVarX As New List(Of Double)
                For ttx = 0 To roadref(angleIndex).Count - 1
                    dummyVarX.Add(roadref(angleIndex)(ttx))
                Next
                finalAngAndRefs.Add(dummyVarX) 'add refrences 
nextstep:
            Next
            Return finalAngAndRefs
        End Function

        ''' <summary>
        ''' Rebuilds the station option list from road intersections whose type is in
        ''' IntersectionType. It merges each intersection's road directions and keeps those where
        ''' the station box fits. Each intersection that keeps at least one direction yields one
        ''' candidate through CreateStationPositionsForAngleList.
        ''' </summary>
        Public Shared Sub SetStationsForSubwayOptimization(ByRef p3 As Project3D_Deep, ByRef IntersectionType As List(Of Integer))
            Dim mainOpt As SubwayPositionOptimization = p3.SubwayOptimizer
            mainOpt.StationOptions.Clear()

            Dim dpolyonexistss As Boolean = False
            ' A search zone with at least 3 perimeter points limits the intersections to those
            ' whose centre lies inside it. With fewer points, every intersection is considered.
            If mainOpt.SearchZone.Perimeter.PT.Count > 2 Then
                dpolyonexistss = True
            End If

            Dim found As Integer
            For Each Interss As MOD_CadMapperRoads.RoadInterSection In p3.CadMapperRoads.RoadInterSectionList
                If dpolyonexistss = True Then
                    If Mod_Math.PointInPolygon(p3.SubwayOptimizer.SearchZone.Perimeter.PT, Interss.center.X, Interss.center.Y) = False Then
                        Continue For
                    End If
                End If

                If IntersectionType.Contains(Interss.InterSectiontype) Then
                    Dim AngleList As New List(Of Double)
                    Dim roadreflist As New List(Of List(Of Integer))

                    ' The first road seeds the direction list. Each later road either joins an
                    ' existing direction's reference list or starts a new direction.
                    AngleList.Add(Interss.RoadsAngles(0))
                    Dim dummuID As New List(Of Integer)
                    dummuID.Add(Interss.RoadsIndicator(0))
                    roadreflist.Add(dummuID)

                    For tt = 1 To Interss.RoadsAngles.Count - 1
                        Dim AngleToaccept As Boolean = True
                        For ts = 0 To AngleList.Count - 1
                            ' Same direction: both cosine and sine differ by under 0.1. For
                            ' example, 0.05 rad against 0 differs by about 0.00125 in cosine and
                            ' 0.05 in sine, so the two merge. The road's ID is added to the list
                            ' of the matching direction unless that ID already appears in any
                            ' list.
                            If Math.Abs(Math.Cos(Interss.RoadsAngles(tt)) - Math.Cos(AngleList(ts))) < 0.1 And Math.Abs(Math.Sin(Interss.RoadsAngles(tt)) - Math.Sin(AngleList(ts))) < 0.1 Then
                                AngleToaccept = False
                                Dim AddID As Boolean = True
                                For tt1 = 0 To roadreflist.Count - 1
                                    For tt2 = 0 To roadreflist(tt1).Count - 1
                                        If Interss.RoadsIndicator(tt) = roadreflist(tt1)(tt2) Then
                                            AddID = False
                                        End If
                                    Next
                                Next
                                If AddID = True Then roadreflist(ts).Add(Interss.RoadsIndicator(tt))

                            ElseIf Math.Abs(Math.Cos(Interss.RoadsAngles(tt)) + Math.Cos(AngleList(ts))) < 0.1 And Math.Abs(Math.Sin(Interss.RoadsAngles(tt)) + Math.Sin(AngleList(ts))) < 0.1 Then
                                ' Opposite direction: cosines and sines nearly cancel, as for 0
                                ' and π (1 + -1 = 0, 0 + 0 = 0). A road running back along an
                                ' accepted direction merges with it too.
                                AngleToaccept = False
                                Dim AddID As Boolean = True
                                For tt1 = 0 To roadreflist.Count - 1
                                    For tt2 = 0 To roadreflist(tt1).Count - 1
                                        If Interss.RoadsIndicator(tt) = roadreflist(tt1)(tt2) Then
                                            AddID = False
                                        End If
                                    Next
                                Next
                                If AddID = True Then roadreflist(ts).Add(Interss.RoadsIndicator(tt))
                            End If
                        Next
                        ' A road whose ID is already listed under some direction never starts a
                        ' new one, even if its angle matched nothing.
                        Dim AddAngle As Boolean = True
                        For tt1 = 0 To roadreflist.Count - 1
                            For tt2 = 0 To roadreflist(tt1).Count - 1
                                If Interss.RoadsIndicator(tt) = roadreflist(tt1)(tt2) Then
                                    AddAngle = False
                                End If
                            Next
                        Next
                        If AngleToaccept = True And AddAngle = True Then
                            AngleList.Add(Interss.RoadsAngles(tt))
                            dummuID = New List(Of Integer)
                            dummuID.Add(Interss.RoadsIndicator(tt))
                            roadreflist.Add(dummuID)
                        End If
                    Next
                    ' Station length runs along each direction and width across it. FitBoxInPlan
                    ' drops directions blocked by nearby extruded structures.
                    Dim angleRefList As List(Of List(Of Double)) = FitBoxInPlan(p3, Interss.center, mainOpt.StationLength, mainOpt.StationWidth, AngleList, roadreflist)
                    Dim angles1 = angleRefList(0)
                    Dim refsList As New List(Of List(Of Integer))
                    ' References come back as Doubles and are turned back into integer lists, in
                    ' the order of the kept angles.
                    For tt = 1 To angleRefList.Count - 1
                        Dim dummivar As New List(Of Integer)
                        For Each ellit In angleRefList(tt)
                            dummivar.Add(CInt(ellit))
                        Next
                        refsList.Add(dummivar)
                    Next

                    If angles1 IsNot Nothing Then
                        If angles1.Count > 0 Then
                            ' Insert type 0 sends the candidate to the station options, and True
                            ' routes it through AddSubwayStationCandidates rather than a plain
                            ' Add.
                            CreateStationPositionsForAngleList(p3, mainOpt.StationLength, mainOpt.StationWidth, angles1, Interss.center, 0, refsList, True)
                        End If
                    End If

                End If


            Next

            found = 0
        End Sub
        ''' <summary>
        ''' Makes one station candidate holding one rectangular station template per angle, centred
        ''' on CenterPT. Each template comes with an entry point, an exit point and its road
        ''' references. The candidate goes to the options, start or end list of
        ''' MOD_3D_Project.Project3D.SubwayOptimizer according to inserttype; values other than 0, 1
        ''' or 2 add nothing.
        ''' </summary>
        Public Shared Sub CreateStationPositionsForAngleList(ByRef p3 As Project3D_Deep, ByRef Lx As Double, ByRef ly As Double, ByRef AngleRad As List(Of Double), ByRef CenterPT As MOD_NodeClass.NODE, ByRef inserttype As Integer, ByRef roadref As List(Of List(Of Integer)), ByRef examineExisting As Boolean)
            Dim oneStationCandidate As New MOD_SubwayAlignmentOptimization.StationPositionCandidate

            ' Templates, entry points, exit points and road references are filled in parallel, one
            ' entry per angle in AngleRad order.
            oneStationCandidate.ST = New List(Of MOD_SubwayAlignment.StationTemplate)
            Dim Ind As Integer = -1

            For Each Ang In AngleRad
                Ind = Ind + 1
                Dim newStation As New MOD_SubwayAlignment.StationTemplate
                newStation.PointOfRef = New MOD_RC_Slab.Node3D With {.X = CenterPT.X, .Y = CenterPT.Y}
                newStation.GENERAL_SHAPE_TYPE = 0
                newStation.width = ly
                newStation.Length = Lx
                Dim ptlist As New List(Of MOD_RC_Slab.Node3D)
                ' A closed outline around the origin, with the first corner repeated as a fifth
                ' point. Length runs along X before rotation.
                ptlist.Add(New MOD_RC_Slab.Node3D With {.X = -0.5 * Lx, .Y = -0.5 * ly})
                ptlist.Add(New MOD_RC_Slab.Node3D With {.X = 0.5 * Lx, .Y = -0.5 * ly})
                ptlist.Add(New MOD_RC_Slab.Node3D With {.X = 0.5 * Lx, .Y = 0.5 * ly})
                ptlist.Add(New MOD_RC_Slab.Node3D With {.X = -0.5 * Lx, .Y = 0.5 * ly})
                ptlist.Add(New MOD_RC_Slab.Node3D With {.X = -0.5 * Lx, .Y = -0.5 * ly})
                ' Rotation is about the origin before the move. Doing it after the move would
                ' swing the rectangle about the drawing origin instead of CenterPT.
                Mod_Math.Rotate_CoordinatesMult(ptlist, 0, 0, Ang)
                Mod_Math.Move_Coordinates(ptlist, CenterPT.X, CenterPT.Y)
                For Each elemt In ptlist
                    newStation.AddPoint(elemt.Clone, 0)
                Next

                newStation.Name = "Station " & Ind
                oneStationCandidate.ST.Add(newStation)
                ' Entry and exit are the midpoints of the two short ends. For Lx = 100, ly = 20,
                ' angle 0 and centre (500, 300), PT_IN is (450, 300) and PT_OUT is (550, 300).
                oneStationCandidate.PT_IN.Add(Mod_Math.FindMidPoint(ptlist(0), ptlist(3)))
                oneStationCandidate.PT_OUT.Add(Mod_Math.FindMidPoint(ptlist(1), ptlist(2)))
                ' roadref is indexed by the angle's position, so it needs at least as many entries
                ' as AngleRad.
                oneStationCandidate.RoadRef.Add(roadref(Ind))

            Next
            If oneStationCandidate.PT_IN.Count > 0 Then
                Dim yantanui As Double = Mod_Math.FindAnglefromX(oneStationCandidate.PT_IN(0), oneStationCandidate.PT_OUT(0))
                Dim yantanui1 As Integer = 0
            End If

            ' With examineExisting, the candidate is handed to AddSubwayStationCandidates together
            ' with the target list. Otherwise it is appended directly.
            If examineExisting = True Then
                Select Case inserttype
                    Case 0
                        AddSubwayStationCandidates(MOD_3D_Project.Project3D.SubwayOptimizer.StationOptions, oneStationCandidate)
                    Case 1
                        AddSubwayStationCandidates(MOD_3D_Project.Project3D.SubwayOptimizer.StartStations, oneStationCandidate)
                    Case 2
                        AddSubwayStationCandidates(MOD_3D_Project.Project3D.SubwayOptimizer.EndStations, oneStationCandidate)
                End Select
            Else
                ' Direct append with no check against what the target list already holds.
                Select Case inserttype
                    Case 0

                        MOD_3D_Project.Project3D.SubwayOptimizer.StationOptions.Add(oneStationCandidate)

                    Case 1

                        MOD_3D_Project.Project3D.SubwayOptimizer.StartStations.Add(oneStationCandidate)
                    Case 2

                        MOD_3D_Project.Project3D.SubwayOptimizer.EndStations.Add(oneStationCandidate)

                End Select
            End If

        End Sub
    End Class
#End Region

End Module
End Namespace
