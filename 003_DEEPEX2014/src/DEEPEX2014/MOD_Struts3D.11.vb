' Prepares one strut for the finite-element model and keeps its stage data. It converts the
' section and material data into scaled section properties, finds the start and end nodes on
' walers, on other struts or on the strut's own geometry, and supplies the connection stiffness
' arrays, connection codes and connection tags. It also sets activation and prestress per stage,
' where the IsActive array grows on demand by repeating its last stage. The node, tag and
' connection-type methods each branch on GENERALTYPE, so a change to one type's handling usually
' needs the matching change in the others. Shared helpers work on lists of struts: plan
' intersection, plan distance, filtering by waler, deletion by index and proximity search.
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_Struts3D


    Partial Public Class Strut3DD

        ''' <summary>
        ''' Fills every output by reference in the units set by GeneralInfo. A, E, Ixx, Iyy and J
        ''' are read in section units and scaled at the end, and G is derived from the scaled E. A
        ''' Poisson ratio of zero or less is replaced by a default: 0.15 for steel, hydraulic and
        ''' concrete sections, and 0.25 for timber.
        ''' </summary>
        Public Sub SetFEMProperties(ByRef P3 As Project3D_Deep, ByRef A As Double, ByRef Ixx As Double, ByRef Iyy As Double, ByRef E As Double, ByRef G As Double, ByRef J As Double, ByRef W As Double, ByRef THETAmember As Double, ByRef v As Double)

            Dim L As Double = Return_Length(P3)
            ' THETAmember stays zero unless a flat one-dimensional section, other than beam types
            ' 1 and 5, sets it to a quarter turn.
            THETAmember = 0

            Select Case Me.StrutSectionType
            Case 0 ' one dimensional section

                A = P3.Struts(SP_Index).BM.A
                If P3.Struts(SP_Index).IsDoubleMember Then
                    ' A double member doubles only the area; Ixx, Iyy and J stay those of a single
                    ' section.
                    A *= 2
                End If
                E = P3.Steel(P3.Struts(SP_Index).SteelMatIndex).E
                Ixx = P3.Struts(SP_Index).BM.Ixx
                Iyy = P3.Struts(SP_Index).BM.Iyy

                J = P3.Struts(SP_Index).BM.J
                v = P3.Steel(P3.Struts(SP_Index).SteelMatIndex).v
                If v <= 0 Then v = 0.15
                Select Case P3.Struts(SP_Index).BM.Type
                Case 1, 5 ' rotation should not be considered

                Case Else
                    If P3.Struts(SP_Index).BM.IsFlat Then
                        THETAmember = Math.PI / 2
                    End If
                End Select

            Case 1 ' hydraulic strut
                ' The hydraulic strut's area is an equivalent area that depends on the strut
                ' length L and on the main section's E, not the plain section area.
                A = P3.HydraulicStruts(Me.SP_Index).ReturnEquivalenArea(L, P3.HydraulicStruts(Me.SP_Index).MainStrutSection.BM.E)
                E = P3.HydraulicStruts(Me.SP_Index).MainStrutSection.BM.E
                Ixx = P3.HydraulicStruts(Me.SP_Index).MainStrutSection.BM.Ixx
                Iyy = P3.HydraulicStruts(Me.SP_Index).MainStrutSection.BM.Iyy
                J = P3.HydraulicStruts(Me.SP_Index).MainStrutSection.BM.J

                ' The Poisson ratio for hydraulic struts always comes from the first steel
                ' material, whatever the strut's own material.
                v = P3.Steel(0).v
                If v <= 0 Then v = 0.15
                Case 2 ' timber section
                    A = P3.TimberStrutSections(SP_Index).A
                    E = P3.TimberStrutSections(SP_Index).ReturnE(P3.GeneralInfo, P3.Timber)
                    Ixx = P3.TimberStrutSections(SP_Index).ReturnIxx()
                    Iyy = P3.TimberStrutSections(SP_Index).ReturnIyy
                    ' Timber and concrete sections use sqrt(Ixx² + Iyy²) in place of a torsion
                    ' constant; for example, Ixx = 3 and Iyy = 4 give J = 5 before scaling.
                    J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
                    v = P3.Timber(P3.TimberStrutSections(SP_Index).TimbMatIndex).v
                    If v <= 0 Then v = 0.25

                Case 3 ' rectangular section

                    A = P3.Slabs(SP_Index).A
                    E = P3.Concrete(P3.Slabs(SP_Index).ConcMatIndex).E
                    v = P3.Concrete(P3.Slabs(SP_Index).ConcMatIndex).v
                    Ixx = P3.Slabs(SP_Index).Ixx
                    Iyy = P3.Slabs(SP_Index).Iyy
                    J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
                    If v <= 0 Then v = 0.15

                End Select


            ' The weight is taken in force units directly and is not scaled by the conversion
            ' factors below.
            W = Return_Weight_perunitlength_ForceUnits(P3)

            ' The scaling follows the dimension of each quantity: area by ConvDX², modulus by
            ' ConvFY/ConvDX², second moments by ConvDX⁴. For example, ConvDX = 2 turns A = 3 into
            ' 12.
            A *= P3.GeneralInfo.ConvDX ^ 2
            E *= P3.GeneralInfo.ConvFY / P3.GeneralInfo.ConvDX ^ 2
            Ixx *= P3.GeneralInfo.ConvDX ^ 4
            Iyy *= P3.GeneralInfo.ConvDX ^ 4
            J *= P3.GeneralInfo.ConvDX ^ 4
            ' Shear modulus from isotropic elasticity; E = 200 with v = 0.25 gives G = 80.
            G = E / (2 * (1 + v))


        End Sub

        ''' <summary>
        ''' Extends IsActive so that index nST exists, and gives every new stage the value of the
        ''' former last stage. If the upper bound is 2 and nST = 5, stages 3 to 5 copy stage 2.
        ''' IsActive must already be allocated, because GetUpperBound on Nothing throws.
        ''' </summary>
        Sub RecheckStages(ByRef nST As Integer)
            Dim uu As Integer = IsActive.GetUpperBound(0)
            If nST > uu Then
                ReDim Preserve IsActive(nST)
                For i = uu + 1 To nST
                    IsActive(i) = IsActive(uu)
                Next

            End If
        End Sub

        ''' <summary>
        ''' Works on clones of the two axis points and returns Nothing when Find_NodeBetweenNodes
        ''' reports failure for offset xOFF. The P argument is not read.
        ''' </summary>
        Public Function GetNodeAlongAxis(ByRef xOFF As Double, ByRef P As Project3D_Deep, ByVal OptConsiderLimits As Boolean) As NODE
            Dim Nout As New NODE(False)
            Dim n1, n2 As NODE
            n1 = Me.PT(0).Clone(False)
            n2 = Me.PT(1).Clone(False)
            If Find_NodeBetweenNodes(n1, n2, xOFF, Nout, OptConsiderLimits) Then
                Return Nout
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' A strut with no stage array counts as active in every stage. A stage past the end of the
        ''' array uses the last stored stage, so with an upper bound of 3, stage 7 reads
        ''' IsActive(3).
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean

            If IsActive Is Nothing Then Return True
            Dim nup As Integer
            nup = IsActive.GetUpperBound(0)
            nup = Math.Min(MyN, nup)
            Return IsActive(nup)

        End Function
        ''' <summary>
        ''' Scans stages 0 to nMAX and returns -1 when none is active.
        ''' </summary>
        Public Function GetFirstActiveStage(ByRef nMAX As Integer) As Integer
            For i = 0 To nMAX
                If GetActiveState(i) Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Looks for deactivation only from the first active stage onward, so inactive stages
        ''' before activation don't count. It returns -1 if the strut is never active, or if it
        ''' stays active up to nMAX.
        ''' </summary>
        Public Function GetFirstDeactivatedStage(ByRef nMAX As Integer) As Integer
            Dim iActive As Integer = GetFirstActiveStage(nMAX)
            If iActive < 0 Then Return -1

            For i = iActive To nMAX
                If Not GetActiveState(i) Then Return i
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Sets stages iST1 to iST2 (inclusive) to val, growing the array first. New stages take
        ''' the value of the previous last stage, as in RecheckStages. Both blocks swallow every
        ''' exception, so a bad index leaves the array partly updated without any signal, and iST1
        ''' greater than iST2 changes nothing.
        ''' </summary>
        Public Sub SetActiveState(ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef val As Boolean)
            Try
                ' When the array is created here it already reaches the larger index, so the
                ' extension step below is skipped.
                If IsActive Is Nothing Then ReDim IsActive(Math.Max(iST1, iST2))
                Dim nup As Integer = IsActive.GetUpperBound(0)

                If nup < Math.Max(iST1, iST2) Then
                    Dim nMAx As Integer = Math.Max(iST1, iST2)
                    ReDim Preserve IsActive(nMAx)
                    If nup >= 0 Then
                        For i = nup To nMAx
                            IsActive(i) = IsActive(nup)
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                For i = iST1 To iST2
                    IsActive(i) = val
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Finds the model's start node by strut type. Type 5 takes the start from
        ''' SetStartAndEndNodes. Type 3 sits on the strut named by StartConnectionItemTag. All other
        ''' types use the base node at the start of waler WL1. For type 3 the result is Nothing when
        ''' the tag is the strut's own tag or matches no strut.
        ''' </summary>
        Public Function getStartNodeFEM(ByRef P3 As Project3D_Deep) As NODE
            Dim Nout As NODE = Nothing
            Dim ang1, ang2 As Double
            Dim Nother As NODE
            Dim S As Strut3DD
            Dim NS1, NS2 As NODE
            Dim angS1, angS2, Lplan As Double

            Select Case GENERALTYPE
                Case 5
                    Nother = New NODE(False)
                    SetStartAndEndNodes(Nout, Nother, P3.NODES, ang1, ang2, P3.WallPerimeters, P3.WaleSegments, False, MOD_3D_Project.Project3D, False, False)
                Case 3
                    If StartConnectionItemTag <> Tag Then
                        S = ReturnFromTag(P3.Struts3D, StartConnectionItemTag)
                        If S IsNot Nothing Then
                            Nout = New NODE(False)
                            NS1 = New NODE(False)
                            NS2 = New NODE(False)
                            S.SetStartAndEndNodes(NS1, NS2, P3.NODES, angS1, angS2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)
                            ' The offset fraction divides by the plan length but is applied to X,
                            ' Y and Z, so the point lies on the 3D segment at a plan distance
                            ' along it. With Lplan = 10 and OFFset1 = 2 the fraction is 0.2, or
                            ' 0.8 when measured from the end. Nodes that coincide in plan give
                            ' Lplan = 0 and non-finite coordinates.
                            Lplan = Node_DistancePlan(NS1, NS2)
                            If OffsetStartFromEnd Then
                                Nout.X = NS1.X + (Lplan - OFFset1) / Lplan * (NS2.X - NS1.X)
                                Nout.Y = NS1.Y + (Lplan - OFFset1) / Lplan * (NS2.Y - NS1.Y)
                                Nout.Z = NS1.Z + (Lplan - OFFset1) / Lplan * (NS2.Z - NS1.Z)
                            Else
                                Nout.X = NS1.X + OFFset1 / Lplan * (NS2.X - NS1.X)
                                Nout.Y = NS1.Y + OFFset1 / Lplan * (NS2.Y - NS1.Y)
                                Nout.Z = NS1.Z + OFFset1 / Lplan * (NS2.Z - NS1.Z)
                            End If
                        End If
                    End If
                Case Else
                    Nout = GetBaseNodeAtWaler(P3.WaleSegments(WL1_Index), True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments)
            End Select

            Return Nout
        End Function

        ''' <summary>
        ''' Mirrors getStartNodeFEM for the end: types 1, 4 and 5 use SetStartAndEndNodes, types 2
        ''' and 3 sit on the strut named by EndConnectionItemTag, and the rest use the end base node
        ''' of waler WL2. Nout starts as a new node, so an unmatched tag returns a default node
        ''' rather than Nothing.
        ''' </summary>
        Public Function getEndNodeFEM(ByRef P3 As Project3D_Deep) As NODE
            Dim Nout As New NODE(False)
            Dim ang1, ang2 As Double
            Dim Nother As NODE
            Dim S As Strut3DD
            Dim NS1, NS2 As NODE
            Dim angS1, angS2, Lplan As Double

            Select Case GENERALTYPE
                Case 1, 4, 5
                    Nother = New NODE(False)
                    SetStartAndEndNodes(Nother, Nout, P3.NODES, ang1, ang2, P3.WallPerimeters, P3.WaleSegments, False, MOD_3D_Project.Project3D, False, False)
                Case 2, 3
                    If EndConnectionItemTag <> Tag Then
                        S = ReturnFromTag(P3.Struts3D, EndConnectionItemTag)
                        If S IsNot Nothing Then
                            NS1 = New NODE(False)
                            NS2 = New NODE(False)
                            S.SetStartAndEndNodes(NS1, NS2, P3.NODES, angS1, angS2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)
                            Lplan = Node_DistancePlan(NS1, NS2)
                            If OffsetFromEnd Then
                                ' Same plan-length interpolation as the start node, using OFFset2
                                ' and the OffsetFromEnd flag.
                                Nout.X = NS1.X + (Lplan - OFFset2) / Lplan * (NS2.X - NS1.X)
                                Nout.Y = NS1.Y + (Lplan - OFFset2) / Lplan * (NS2.Y - NS1.Y)
                                Nout.Z = NS1.Z + (Lplan - OFFset2) / Lplan * (NS2.Z - NS1.Z)
                            Else
                                Nout.X = NS1.X + OFFset2 / Lplan * (NS2.X - NS1.X)
                                Nout.Y = NS1.Y + OFFset2 / Lplan * (NS2.Y - NS1.Y)
                                Nout.Z = NS1.Z + OFFset2 / Lplan * (NS2.Z - NS1.Z)
                            End If
                        End If
                    End If
                Case Else
                    Nout = GetBaseNodeAtWaler(P3.WaleSegments(WL2_Index), False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments)
            End Select

            Return Nout
        End Function

        ''' <summary>
        ''' Types 0, 1, 2 and 4 start on waler WL1. Type 3 starts on another strut, matching the
        ''' type 3 branch of getStartNodeFEM. Type 5 and unknown types return an empty string.
        ''' </summary>
        Public Function getStartTagForFEM() As String
            Select Case GENERALTYPE
                Case 0
                    Return WL1_TAG
                Case 1
                    Return WL1_TAG
                Case 2
                    Return WL1_TAG
                Case 3
                    Return StartConnectionItemTag
                Case 4
                    Return WL1_TAG
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Always returns code 0 and only shapes Kcon. The first three of the six entries get the
        ''' large value, and the last three are 1 unless StartConnectionFixity is 1. Type 4
        ''' overrides all six with the large value whatever the fixity.
        ''' </summary>
        Public Function StartConnectionTypeFEM(ByRef Kcon() As Double) As Integer
            Kcon = New Double() {90000000.0, 90000000.0, 90000000.0, 1, 1, 1}
            If StartConnectionFixity = 1 Then
                Kcon(3) = 90000000.0
                Kcon(4) = Kcon(3)
                Kcon(5) = Kcon(3)
            End If

            Select Case GENERALTYPE
                Case 4
                    Kcon = New Double() {90000000.0, 90000000.0, 90000000.0, 90000000.0, 90000000.0, 90000000.0}
            End Select

            Return 0
        End Function

        ''' <summary>
        ''' Builds Kcon the same way as the start connection and returns an integer code chosen by
        ''' GENERALTYPE and the end item. In most branches the tag "-1" yields code 5, and unknown
        ''' types also end at 5. getEndTagForFEM follows the same branches, so a change here should
        ''' be matched there.
        ''' </summary>
        Public Function EndConnectionTypeFEM(ByRef Kcon() As Double) As Integer
            Kcon = New Double() {90000000.0, 90000000.0, 90000000.0, 1, 1, 1}
            If EndConnectionFixity = 1 Then
                Kcon(3) = 90000000.0
                Kcon(4) = Kcon(3)
                Kcon(5) = Kcon(3)
            End If

            Select Case GENERALTYPE
                Case 0
                    Return 0
                Case 1
                    Select Case ConnectEndItemType
                        Case 0
                            If EndConnectionItemTag = "-1" Then Return 5
                            Return 4
                        Case 1
                            If EndConnectionItemTag = "-1" Then Return 5
                            ' The slab is found by tag in the module-level project, not in a
                            ' project passed by the caller. A slab modelled as volume elements
                            ' gives code 3; otherwise the code is 1.
                            Dim iSlab As Integer = Slab3D.ReturnIndexFromTag(MOD_3D_Project.Project3D.Slabs3D, EndConnectionItemTag)
                            Dim SL As Slab3D = MOD_3D_Project.Project3D.Slabs3D(iSlab)
                            If SL.ModelAsVolumeElement Then Return 3
                            Return 1
                        Case Else
                            Return 5
                    End Select
                Case 2
                    If EndConnectionItemTag = "-1" Then Return 5
                    Return 0
                Case 3
                    If EndConnectionItemTag = "-1" Then Return 5
                    Return 0
                Case 4
                    If EndConnectionItemTag = "-1" Then Return 5
                    ' Type 4 replaces the whole stiffness array before choosing its code, so any
                    ' fixity applied above has no effect for this type.
                    Kcon = New Double() {90000000.0, 90000000.0, 90000000.0, 90000000.0, 90000000.0, 90000000.0}
                    If ConnectEndItemType = 3 Then Return 0
                    Return 1
                Case 5
                    If EndConnectionItemTag = "-1" Then Return 5
                    If ConnectEndItemType = 3 Then Return 0
                    Return 1
            End Select

            Return 5
        End Function

        ''' <summary>
        ''' Returns the tag of the item at the strut's end. For type 1 only a slab end (item type 1)
        ''' gives a tag. For type 4 an item type of 3 gives an empty string. Type 5 and unknown
        ''' types also return an empty string.
        ''' </summary>
        Public Function getEndTagForFEM() As String
            Select Case GENERALTYPE
                Case 0
                    Return WL2_TAG
                Case 1
                    Select Case ConnectEndItemType
                        Case 0
                            Return ""
                        Case 1
                            Return EndConnectionItemTag
                        Case Else
                            Return ""
                    End Select
                Case 2
                    Return EndConnectionItemTag
                Case 3
                    Return EndConnectionItemTag
                Case 4
                    If ConnectEndItemType <> 3 Then Return EndConnectionItemTag
                    Dim WS As WaleSegment = MOD_3D_Project.Project3D.WaleSegments(WL1_Index)
                    Dim iWP As Integer = WS.WP_Index
            End Select

            Return ""
        End Function

        ''' <summary>
        ''' The IsActive parameter hides the field of the same name; Me.IsActive is the strut's own
        ''' array. The caller's array must be at least as long as the field's array, which must not
        ''' be Nothing.
        ''' </summary>
        Public Sub getActivationPrestressFEM(ByRef IsActive() As Boolean, ByRef Prestress As Double, ByRef HasPrestress As Boolean)
            Dim iFirst As Integer = -1
            For i = 0 To Me.IsActive.GetUpperBound(0)
                IsActive(i) = Me.IsActive(i)
                If iFirst < 0 And IsActive(i) Then iFirst = i
            Next

            ' Prestress is taken from the first active stage only and is forced negative, so 50
            ' and -50 both give -50. If no stage is active or that stage has no properties,
            ' Prestress and HasPrestress keep the caller's values.
            If iFirst >= 0 Then
                Dim SSP As SupportStageProperties = GetStageProperties(iFirst, True)
                If SSP IsNot Nothing Then
                    HasPrestress = SSP.IsPrestressed
                    Prestress = SSP.Prestress
                    Prestress = -Math.Abs(Prestress)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Compares the two struts at stage 0 and returns False when either end-node list is
        ''' missing or holds fewer than two nodes. The intersection point Nint is computed but
        ''' thrown away; only the yes/no result is returned.
        ''' </summary>
        Public Shared Function ItemsIntersectPlan(ByRef S1 As Strut3DD, ByRef s2 As Strut3DD, ByRef P3 As Project3D_Deep) As Boolean
            Dim L1, L2 As List(Of NODE)
            Dim Nint As NODE

            L1 = S1.GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            L2 = s2.GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)

            If L1 Is Nothing Then Return False
            If L2 Is Nothing Then Return False
            If L1.Count < 2 Then Return False
            If L2.Count < 2 Then Return False

            Nint = New NODE(False)
            Return LineSegmentsIntesect(L1(0), L1(1), L2(0), L2(1), Nint)
        End Function

        ''' <summary>
        ''' Returns the plan distance between the two stage-0 start nodes, or -1 when either node
        ''' list is missing or too short; callers must treat -1 as no result.
        ''' </summary>
        Public Shared Function DistanceStartPlanItems(ByRef S1 As Strut3DD, ByRef S2 As Strut3DD, ByRef P3 As Project3D_Deep) As Double
            Dim L1, L2 As List(Of NODE)

            L1 = S1.GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            L2 = S2.GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)

            If L1 Is Nothing Then Return -1
            If L2 Is Nothing Then Return -1
            If L1.Count < 2 Then Return -1
            If L2.Count < 2 Then Return -1

            Return Node_DistancePlan(L1(0), L2(0))
        End Function

        ''' <summary>
        ''' Returns positions in L of struts of the given general type that use either waler end
        ''' with index MatchingWalerIndex. Continue For stops a strut that matches at both ends from
        ''' being added twice.
        ''' </summary>
        Public Shared Function ReturnListFromCriteriaOnWaler(ByRef GENTYPE As Integer, ByRef MatchingWalerIndex As Integer, ByRef L As List(Of Strut3DD)) As List(Of Integer)
            Dim lst As New List(Of Integer)
            For i = 0 To L.Count - 1
                If L(i).GENERALTYPE = GENTYPE Then
                    If L(i).UseWaleN1 Then
                        If L(i).WL1_Index = MatchingWalerIndex Then
                            lst.Add(i)
                            Continue For
                        End If
                    End If
                    If L(i).UseWaleN2 Then
                        If L(i).WL2_Index = MatchingWalerIndex Then lst.Add(i)
                    End If
                End If
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Sorts the caller's index list in place, then removes from the highest index down so
        ''' earlier removals don't shift indices still waiting. For {1, 4}, index 4 goes first, then
        ''' 1. A duplicate index removes the item that moved into that slot, or throws if it is now
        ''' out of range.
        ''' </summary>
        Public Shared Sub DeleteFromList(ByRef L As List(Of Strut3DD), ByRef iDEL As List(Of Integer))
            If iDEL Is Nothing Then Return
            If L Is Nothing Then Return
            If iDEL.Count = 0 Then Return
            If L.Count = 0 Then Return
            iDEL.Sort()
            For i = iDEL.Count - 1 To 0 Step -1
                L.RemoveAt(iDEL(i))
            Next
        End Sub

        ''' <summary>
        ''' Tests the point against the strut's geometry at the first stage in the active-stage
        ''' list. It returns False if there is no such stage, if the projection has a negative
        ''' distance along the strut, or if the projection falls outside the segment. Otherwise it
        ''' compares the plan distance with TOL: 0.08 passes the default 0.1. The nST argument is
        ''' not read.
        ''' </summary>
        Public Function IsWithinDistanceFromNodePlan(ByRef pt As NODE, ByRef P3 As Project3D_Deep, ByRef nST As Integer, Optional ByVal TOL As Double = 0.1) As Boolean
            Dim lstST As List(Of Integer) = ReturnListOfActiveStages(False, 0)
            If lstST Is Nothing Then Return False
            If lstST.Count = 0 Then Return False

            Dim iST As Integer = lstST(0)
            Dim SE As List(Of NODE)
            Dim Nproj As NODE
            Dim dAlong, dPlan As Double

            SE = GetStartEndNodes(iST, P3.NODES, P3.GeneralInfo, P3.WaleSegments, True, P3, False, False)
            Nproj = New NODE(False)
            dAlong = ReturnDistanceFromStartNode(pt, P3, iST, Nproj)
            If dAlong < 0 Then Return False
            If Not PointBelongsToLine(SE(0), SE(1), Nproj, 6) Then Return False

            dPlan = Node_DistancePlan(Nproj, pt)
            If dPlan <= TOL Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing when the project has no struts, but an empty list when struts exist and
        ''' none is near; callers must handle both.
        ''' </summary>
        Public Shared Function ListWithinDistanceFromNodePlan(ByRef pt As NODE, ByRef P3 As Project3D_Deep, ByRef nST As Integer, Optional ByVal TOL As Double = 0.1) As List(Of Integer)
            If P3.Struts3D.Count = 0 Then Return Nothing

            Dim lst As New List(Of Integer)
            For i = 0 To P3.Struts3D.Count - 1
                If P3.Struts3D(i).IsWithinDistanceFromNodePlan(pt, P3, nST, TOL) Then lst.Add(i)
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Returns two nodes: the strut's FEM start node and a stub point. Returns Nothing when the
        ''' first node placement reports failure for the start. The steel connection is matched by
        ''' this strut's tag and the tag of waler WL1, and N2 &lt; 0 leaves NS2 as a fresh node.
        ''' </summary>
        Public Function GetStubStartEndCoordinate(ByRef P3 As Project3D_Deep) As List(Of NODE)
            Dim SC As SteelConnectionInstance = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, Tag, P3.WaleSegments(WL1_Index).Tag)
            Dim Nstub As New NODE(False)
            Dim NS1 As New NODE(False)
            Dim NS2 As New NODE(False)
            NS1 = P3.NODES(N1).Clone(False)
            If N2 >= 0 Then NS2 = P3.NODES(N2).Clone(False)

            Dim ang1 As Double = 0
            Dim ang2 As Double = 0

            ' Type 4 struts use the WL1 waler's horizontal angle at both ends.
            If GENERALTYPE = 4 Then
                ang1 = P3.WaleSegments(WL1_Index).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                ang2 = ang1
            End If

            Dim ok1, ok2 As Boolean
            SetStartAndEndNodes(NS1, NS2, P3.NODES, ang1, ang2, P3.WallPerimeters, P3.WaleSegments, True, P3, ok1, ok2)
            If Not ok1 Then Return Nothing

            Dim Nstart As New NODE(False)
            Dim Nend As New NODE(False)
            Dim Lplan As Double
            Dim lst As List(Of NODE)

            If ok1 Or ok2 Then
                SetStartAndEndNodes(Nstart, Nend, P3.NODES, ang1, ang2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)
            End If

            ' The stub length is scaled by ConvDX and, like the FEM offsets, applied as a fraction
            ' of the plan length. With Stub_L = 0.5, ConvDX = 1 and Lplan = 5 the stub point sits
            ' one tenth of the way from NS1 to NS2. For connection beam type 3 the stub point is
            ' NS1 itself.
            Lplan = Node_DistancePlan(NS1, NS2)
            If SC.ConnectionBeamType = 3 Then
                Nstub.X = NS1.X
                Nstub.Y = NS1.Y
                Nstub.Z = NS1.Z
            Else
                Nstub.X = NS1.X + SC.Stub_L * P3.GeneralInfo.ConvDX / Lplan * (NS2.X - NS1.X)
                Nstub.Y = NS1.Y + SC.Stub_L * P3.GeneralInfo.ConvDX / Lplan * (NS2.Y - NS1.Y)
                Nstub.Z = NS1.Z + SC.Stub_L * P3.GeneralInfo.ConvDX / Lplan * (NS2.Z - NS1.Z)
            End If

            lst = New List(Of NODE)
            lst.Add(Nstart.Clone(False))
            lst.Add(Nstub.Clone(False))
            Return lst
        End Function

    End Class

End Module
End Namespace
