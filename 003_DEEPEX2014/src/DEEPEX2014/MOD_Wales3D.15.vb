' For one wale segment, this code works out where struts bear along it, as distances from the
' segment's start node, so the wale can later be modelled with supports at those points. The older
' routines append to four parallel arrays: distance, type, end flag and strut index. These arrays
' are grown with ReDim Preserve. The newer routines append WalerFixityHelper items to a shared
' fixPT list instead. A strut end counts when it uses a wale whose index equals MyIndex and,
' except in the DontLookForActiveStage variant and when OptIngoreActive is set, when the strut is
' active at stage MyN. The combined entry points run struts, then anchors, then extended walers,
' so their entries pile up in that order in the same output.
Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Will use the Anchor L3, and Walerextended means based on L4
        ''' </summary>
        ''' <param name="P3"></param>
        ''' <param name="MyN"></param>
        ''' <param name="LS3">Will add distance form start node</param>
        ''' <param name="typ3">Will add strut node type</param>
        ''' <param name="MySD"></param>
        ''' <param name="MyIndex"></param>
        ''' <param name="N_SP"></param>
        ''' <remarks></remarks>
        Private Sub PositionAllAStrutAnchorWalerExtendedArrays(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer,
                                                               ByRef MyIndex As Integer, ByRef N_SP() As Integer,
                                                               ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                                               ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean, ByRef Lwaler As Double)


            ' All three calls share LS3, typ3, MySD and N_SP by reference, and each one appends
            ' after the last entry, so strut entries come first, then anchors, then extended
            ' walers. The lists passed on are P3's own collections rather than the NN, NV, WP and
            ' WLS parameters.
            Call Me.PositionStrutArrays(P3.Struts3D, MyN, LS3, typ3, MySD, MyIndex, N_SP, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt)
            ' Only the anchor step receives Lwaler; the strut and extended-waler steps are called
            ' without it.
            Call PositionAnchorArrays(P3.Anchors3D, MyN, LS3, typ3, MySD, MyIndex, N_SP, Lwaler, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt)
            'check also later in Modelling algorythm for Circular geometries..... does the MyIndex Works?
            Call PositionExtendedWalerArrays(P3.WaleSegments, MyN, LS3, typ3, MySD, MyIndex, N_SP, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, OptConsiderWalerExt, P3)

        End Sub

        ''' <summary>
        ''' Keeps the same order of struts, anchors and extended walers as the array version, but
        ''' every step adds WalerFixityHelper items to the one fixPT list, which the caller owns and
        ''' may already hold entries.
        ''' </summary>
        Private Sub PositionAllAStrutAnchorWalerExtendedArraysNew(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer,
                                                               ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                                               ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean, ByRef Lwaler As Double)

            ' Called without its optional argument, so struts whose GENERALTYPE is 4 are left out
            ' of this pass.
            Call PositionStrutArraysWalerFixities(P3.Struts3D, MyN, fixPT, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt, P3)
            ' Anchors are placed with the same fixPT list and MyIndex, plus Lwaler, so their
            ' entries follow the strut entries.
            Call PositionAnchorArraysWalerFixities(P3.Anchors3D, MyN, fixPT, MyIndex, Lwaler, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt)
            'check also later in Modelling algorythm for Circular geometries..... does the MyIndex Works?
            Call PositionExtendedWalerArraysWalerFixities(P3.WaleSegments, MyN, fixPT, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, OptConsiderWalerExt, P3)

        End Sub

        ''' <summary>
        ''' We probably should remove tis one..... as the Anchor has been updated
        ''' </summary>
        ''' <param name="S3"></param>
        ''' <param name="MyN"></param>
        ''' <param name="LS3">Will Add distance from Start node</param>
        ''' <param name="typ3">Will add Strut Node Type</param>
        ''' <param name="MySD"></param>
        ''' <param name="MyIndex"></param>
        ''' <param name="N_SP"></param>
        ''' <remarks></remarks>
        Private Sub PositionStrutArrays(ByRef S3 As List(Of Strut3DD), ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef MyIndex As Integer, ByRef N_SP() As Integer,
                                        ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean)

            Dim j As Integer
            ' ArrayUB holds the last used slot. Starting it at LS3's current upper bound turns
            ' each new entry into an append, and starting at -1 for a Nothing array makes the
            ' first ReDim create a single element. Only LS3's bound is read, so typ3, MySD and
            ' N_SP must already be as long as LS3 on entry.
            Dim ArrayUB As Integer = -1
            If LS3 IsNot Nothing Then ArrayUB = LS3.GetUpperBound(0)

            ' With no strut list the arrays are left exactly as they came in.
            If S3 IsNot Nothing Then
                Dim MyNS As Integer
                For j = 0 To S3.Count - 1

                    'we need to find the type of storage and work out the stage and coeffecient accordignly........
                    MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                    ' MyNS clamps the stage to IsActive's last index, so a stage past the end
                    ' reuses the final flag. For example, MyN 7 with IsActive(0 To 4) reads
                    ' IsActive(4). IsActive needs at least one element, or index -1 is read.
                    If S3(j).IsActive(MyNS) = False Then Continue For

                    ' Each end of the strut is tested separately. An end counts only if it uses a
                    ' wale and that wale's index is MyIndex, so a strut with both ends on this
                    ' segment adds two entries.
                    If S3(j).UseWaleN1 = True Then
                        If S3(j).WL1_Index = MyIndex Then
                            ArrayUB = ArrayUB + 1
                            ' All four arrays grow together so that index k of each describes the
                            ' same support point. Every append copies the arrays, so the cost
                            ' rises with the number of entries.
                            ReDim Preserve LS3(ArrayUB), typ3(ArrayUB), MySD(ArrayUB), N_SP(ArrayUB)
                            'struts only.. for anchors this may change
                            typ3(ArrayUB) = 0
                            ' True asks for the distance of end 1 from this segment's start node;
                            ' Me tells the strut which segment to measure along.
                            LS3(ArrayUB) = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                            MySD(ArrayUB) = 0       '9/11/2020... not used I think
                            ' N_SP records the strut's position in S3, which lets a caller get
                            ' back from an entry to its strut.
                            N_SP(ArrayUB) = j
                        End If
                    End If
                    ' End 2 is matched on WL2_Index, measured with False, and marked with MySD 1,
                    ' which tells it apart from end 1's 0.
                    If S3(j).UseWaleN2 = True Then
                        If S3(j).WL2_Index = MyIndex Then
                            ArrayUB = ArrayUB + 1
                            ReDim Preserve LS3(ArrayUB), typ3(ArrayUB), MySD(ArrayUB), N_SP(ArrayUB)
                            typ3(ArrayUB) = 0       'struts only for the time being
                            LS3(ArrayUB) = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                            MySD(ArrayUB) = 1
                            N_SP(ArrayUB) = j
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' New position called at design stage
        ''' </summary>
        ''' <param name="S3"></param>
        ''' <param name="MyN"></param>
        ''' <param name="LS3"></param>
        ''' <param name="typ3"></param>
        ''' <param name="MySD"></param>
        ''' <param name="MyIndex"></param>
        ''' <param name="N_SP"></param>
        ''' <param name="NN"></param>
        ''' <param name="NV"></param>
        ''' <param name="WP"></param>
        ''' <param name="WLS"></param>
        ''' <remarks></remarks>
        Public Sub PositionStrutArrays(ByRef S3 As List(Of Strut3DD), ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef MyIndex As Integer, ByRef N_SP() As Integer,
                                       ByRef OptIngoreActive As Boolean,
                                       ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExtensions As Boolean)

            ' Follows the same appending rules as the private overload. OptIngoreActive True keeps
            ' every attached strut regardless of stage, and OptConsiderWalerExtensions is passed
            ' straight to the distance calls.
            Dim j As Integer
            Dim ArrayUB As Integer = -1
            ' As in the private overload, the four arrays must start with equal lengths, because
            ' only LS3's bound sets where appending begins.
            If LS3 IsNot Nothing Then ArrayUB = LS3.GetUpperBound(0)

            If S3 IsNot Nothing Then
                Dim MyNS As Integer
                For j = 0 To S3.Count - 1

                    'we need to find the type of storage and work out the stage and coeffecient accordignly........
                    MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                    ' MyNS is still computed when OptIngoreActive is True, so IsActive must exist
                    ' even then. It is only read when the flag is False.
                    If OptIngoreActive = False Then
                        If S3(j).IsActive(MyNS) = False Then Continue For
                    End If

                    ' An entry for end 1 needs both UseWaleN1 and a WL1_Index equal to this
                    ' segment's MyIndex.
                    If S3(j).UseWaleN1 = True Then
                        If S3(j).WL1_Index = MyIndex Then
                            ArrayUB = ArrayUB + 1
                            ReDim Preserve LS3(ArrayUB), typ3(ArrayUB), MySD(ArrayUB), N_SP(ArrayUB)
                            'struts only... for anchors this may change
                            typ3(ArrayUB) = 0
                            LS3(ArrayUB) = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(ArrayUB) = 0       '9/11/2020 - NOt used I think
                            N_SP(ArrayUB) = j

                        End If
                    End If
                    ' End 2 follows the same test on UseWaleN2 and WL2_Index and gets MySD 1.
                    If S3(j).UseWaleN2 = True Then
                        If S3(j).WL2_Index = MyIndex Then
                            ArrayUB = ArrayUB + 1
                            ReDim Preserve LS3(ArrayUB), typ3(ArrayUB), MySD(ArrayUB), N_SP(ArrayUB)
                            typ3(ArrayUB) = 0    'struts only for the time being
                            LS3(ArrayUB) = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(ArrayUB) = 1
                            N_SP(ArrayUB) = j

                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same matching as PositionStrutArrays, but each point becomes a WalerFixityHelper added
        ''' to fixPT. StrutPositionAnalysis decides whether a strut end gives one point or a pair
        ''' around it.
        ''' </summary>
        Private Sub PositionStrutArraysWalerFixities(ByRef S3 As List(Of Strut3DD), ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer,
                                        ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean,
                                        ByRef P3 As Project3D_Deep, Optional ExludeGeneralType As Integer = 4)

            Dim j As Integer
            ' fixPT may already hold entries from earlier calls; the entries made here are added
            ' after them in loop order.
            Dim ArrayUB As Integer = fixPT.Count - 1

            ' StrutPositionAnalysis picks the mode. With 0, each matching end gives one point at
            ' its distance. With 1, each matching end gives two points, one on either side of that
            ' distance. Any other value adds nothing to fixPT.
            Select Case StrutPositionAnalysis
                Case 0
                    If S3 IsNot Nothing Then
                        Dim MyNS As Integer
                        For j = 0 To S3.Count - 1

                            ' Struts whose GENERALTYPE equals ExludeGeneralType (4 unless the
                            ' caller passes another) are skipped before the stage test.
                            If S3(j).GENERALTYPE = ExludeGeneralType Then Continue For
                            'we need to find the type of storage and work out the stage and coeffecient accordignly........
                            MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                            ' Same stage clamp as the array routines: a stage past the end of
                            ' IsActive uses its last flag.
                            If S3(j).IsActive(MyNS) = False Then Continue For

                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    'struts only.. for anchors this may change
                                    x.typ3 = 0
                                    ' Mode 0 stores the plain distance of end 1, the same value
                                    ' the array routines write into LS3.
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0       'struts only for the time being
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 1
                                    x.N_SP = j
                                    ' Both ends of one strut on this segment give two helpers with
                                    ' the same N_SP and MySD 0 and 1.
                                    Call fixPT.Add(x)
                                End If
                            End If
                        Next
                    End If
                Case 1
                    ' walAngle is this segment's horizontal angle from GetHorizontalAngleRAD,
                    ' turned by -π/2, and it is worked out once for all struts before the loop.
                    Dim walAngle As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                    walAngle = walAngle + (-Math.PI / 2)
                    ' sWidth is the multiple of the projected width placed on each side of a
                    ' strut's centre distance.
                    Dim sWidth As Double = 0.45

                    If S3 IsNot Nothing Then
                        Dim MyNS As Integer
                        For j = 0 To S3.Count - 1
                            ' The GENERALTYPE filter and the stage test are the same as in mode 0.
                            If S3(j).GENERALTYPE = ExludeGeneralType Then Continue For

                            'we need to find the type of storage and work out the stage and coeffecient accordignly........
                            MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                            If S3(j).IsActive(MyNS) = False Then Continue For

                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    ' PlanWidth gives the strut's width in plan; the next steps
                                    ' project it along the wale.
                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    ' MyAngle gives the strut angle that is compared with walAngle
                                    ' below.
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)


                                    ' Dividing by |cos| of the angle between walAngle and the
                                    ' strut widens the footprint when the strut meets the wale
                                    ' obliquely. Example: width 1.0 and an angle difference of π/3
                                    ' give cos 0.5, so myWidth becomes 2.0 and the points fall at
                                    ' LS3_Start − 0.9 and LS3_Start + 0.9. As the difference nears
                                    ' π/2 the cosine nears zero and the width becomes very large,
                                    ' because Double division does not throw.
                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))

                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0
                                    ' The first point sits before the centre by sWidth times the
                                    ' projected width.
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)

                                    ArrayUB = ArrayUB + 1
                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The second point sits after the centre by the same amount,
                                    ' so the pair is symmetric about LS3_Start.
                                    x1.LS3 = LS3_Start + sWidth * myWidth
                                    x1.MySD = 0       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    ' Both helpers carry the same N_SP, so one strut end is now
                                    ' two consecutive entries in fixPT.
                                    Call fixPT.Add(x1)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1

                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    ' End 2 is measured with False, which gives the distance of
                                    ' the strut's second wale node.
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)

                                    ' The same projection as for end 1 is used to widen the end 2
                                    ' footprint.
                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))


                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0   'struts only... for anchors this may change
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 1       '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    ' The end 2 points carry MySD 1, which keeps them apart from
                                    ' end 1 points of the same strut.
                                    Call fixPT.Add(x)

                                    ArrayUB = ArrayUB + 1
                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The literal 0.45 equals sWidth, so the end 2 pair is also
                                    ' symmetric about its centre.
                                    x1.LS3 = LS3_Start + 0.45 * myWidth
                                    x1.MySD = 1       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    Call fixPT.Add(x1)
                                End If
                            End If
                        Next
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Posiiton for Wales only 
        ''' </summary>
        ''' <param name="S3"></param>
        ''' <param name="MyN"></param>
        ''' <param name="fixPT"></param>
        ''' <param name="MyIndex"></param>
        ''' <param name="NN"></param>
        ''' <param name="NV"></param>
        ''' <param name="WP"></param>
        ''' <param name="WLS"></param>
        ''' <param name="OptConsiderWalerExt"></param>
        ''' <param name="P3"></param>
        ''' <remarks></remarks>
        Private Sub PositionStrutArraysWalerFixitiesForMatchType(ByRef S3 As List(Of Strut3DD), ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer,
                                        ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean,
                                        ByRef P3 As Project3D_Deep, ByVal MatchGeneralType As Integer)


            ' Mirrors PositionStrutArraysWalerFixities in both modes, but keeps only struts whose
            ' GENERALTYPE equals MatchGeneralType instead of excluding one type. This lets a
            ' caller gather the points for a single type.
            Dim j As Integer
            Dim ArrayUB As Integer = fixPT.Count - 1

            Select Case StrutPositionAnalysis
                Case 0
                    If S3 IsNot Nothing Then
                        Dim MyNS As Integer
                        For j = 0 To S3.Count - 1
                            ' This is the reverse of the exclusion test: any other type is skipped
                            ' before its stage is even checked.
                            If S3(j).GENERALTYPE <> MatchGeneralType Then Continue For
                            'we need to find the type of storage and work out the stage and coeffecient accordignly........
                            MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                            ' A strut of the matching type still needs to be active at the clamped
                            ' stage.
                            If S3(j).IsActive(MyNS) = False Then Continue For

                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    'struts only.. for anchors this may change
                                    x.typ3 = 0
                                    ' Mode 0 places end 1 at its measured distance, just as in the
                                    ' excluding variant.
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0       'struts only for the time being
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 1
                                    x.N_SP = j
                                    Call fixPT.Add(x)
                                End If
                            End If
                        Next
                    End If
                Case 1
                    ' The segment angle is taken once per call, turned by -π/2 as in the excluding
                    ' variant.
                    Dim walAngle As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                    walAngle = walAngle + (-Math.PI / 2)
                    Dim sWidth As Double = 0.45

                    If S3 IsNot Nothing Then
                        Dim MyNS As Integer
                        For j = 0 To S3.Count - 1
                            ' In mode 1, type matching again comes before the width and angle
                            ' work, so struts of other types never call PlanWidth or MyAngle.
                            If S3(j).GENERALTYPE <> MatchGeneralType Then Continue For

                            'we need to find the type of storage and work out the stage and coeffecient accordignly........
                            MyNS = System.Math.Min(MyN, S3(j).IsActive.GetUpperBound(0))
                            If S3(j).IsActive(MyNS) = False Then Continue For

                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)


                                    ' Example: width 0.6 with the strut square to walAngle
                                    ' (difference 0) gives cos 1, so the width is unchanged and
                                    ' the points fall at LS3_Start − 0.27 and LS3_Start + 0.27.
                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))

                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)

                                    ArrayUB = ArrayUB + 1
                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The pair sits symmetrically about end 1's distance.
                                    x1.LS3 = LS3_Start + sWidth * myWidth
                                    x1.MySD = 0       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    Call fixPT.Add(x1)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1

                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    ' End 2 is measured with False before projecting its width.
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)

                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))


                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0   'struts only... for anchors this may change
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 1       '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)

                                    ArrayUB = ArrayUB + 1
                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The literal 0.45 matches sWidth, as in the end 2 branch of
                                    ' the excluding variant.
                                    x1.LS3 = LS3_Start + 0.45 * myWidth
                                    x1.MySD = 1       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    Call fixPT.Add(x1)
                                End If
                            End If
                        Next
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Works like PositionStrutArraysWalerFixities but has no stage parameter and no IsActive
        ''' test, so every strut attached to this segment counts whatever stage is being analysed.
        ''' ExcludeGeneralType defaults to -1, which skips a strut only if its GENERALTYPE is -1.
        ''' </summary>
        Private Sub PositionStrutArraysWalerFixitiesDontLookForActiveStage(ByRef S3 As List(Of Strut3DD), ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer,
                                        ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean,
                                        ByRef P3 As Project3D_Deep, Optional ByVal ExcludeGeneralType As Integer = -1)

            Dim j As Integer
            Dim ArrayUB As Integer = fixPT.Count - 1

            Select Case StrutPositionAnalysis
                Case 0
                    If S3 IsNot Nothing Then
                        For j = 0 To S3.Count - 1

                            ' The type filter is the only reason a strut attached here is passed
                            ' over.
                            If S3(j).GENERALTYPE = ExcludeGeneralType Then Continue For

                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    'struts only.. for anchors this may change
                                    x.typ3 = 0
                                    ' The end 1 distance is measured with True, with no stage
                                    ' check beforehand.
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0       'struts only for the time being
                                    ' End 2 is measured with False and marked with MySD 1.
                                    x.LS3 = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    x.MySD = 1
                                    x.N_SP = j
                                    Call fixPT.Add(x)
                                End If
                            End If
                        Next
                    End If
                Case 1
                    ' Mode 1 uses the same turned segment angle and sWidth as the other fixity
                    ' routines.
                    Dim walAngle As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                    walAngle = walAngle + (-Math.PI / 2)
                    Dim sWidth As Double = 0.45

                    If S3 IsNot Nothing Then

                        For j = 0 To S3.Count - 1

                            If S3(j).GENERALTYPE = ExcludeGeneralType Then Continue For


                            If S3(j).UseWaleN1 = True Then
                                If S3(j).WL1_Index = MyIndex Then
                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)


                                    ' Example: width 0.5 and an angle difference of π/4 give cos ≈
                                    ' 0.707, so myWidth ≈ 0.707 and the offsets are about ±0.318
                                    ' around LS3_Start.
                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))

                                    ArrayUB = ArrayUB + 1
                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0
                                    ' The first of three points for this end lies before the
                                    ' centre.
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 0      '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)


                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The middle point sits exactly at LS3_Start, so mode 1 here
                                    ' gives three points per end: before, at and after the centre.
                                    x1.LS3 = LS3_Start
                                    x1.MySD = 0       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    Call fixPT.Add(x1)

                                    ArrayUB = ArrayUB + 1
                                    Dim x2 As WalerFixityHelper = New WalerFixityHelper
                                    x2.typ3 = 0   'struts only... for anchors this may change
                                    ' The last point mirrors the first, giving the sequence centre
                                    ' − offset, centre, centre + offset in fixPT.
                                    x2.LS3 = LS3_Start + sWidth * myWidth
                                    x2.MySD = 0       '9/11/2020 - NOt used I think
                                    x2.N_SP = j
                                    Call fixPT.Add(x2)
                                End If
                            End If
                            If S3(j).UseWaleN2 = True Then
                                If S3(j).WL2_Index = MyIndex Then
                                    ArrayUB = ArrayUB + 1

                                    Dim myWidth As Double = S3(j).PlanWidth(P3)
                                    ' End 2 is measured with False before projecting its width.
                                    Dim LS3_Start As Double = S3(j).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExt)
                                    Dim mySAngle As Double = S3(j).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)

                                    ' The same |cos| projection widens the end 2 footprint.
                                    myWidth = myWidth / Math.Abs(Math.Cos(walAngle - mySAngle))


                                    Dim x As WalerFixityHelper = New WalerFixityHelper
                                    x.typ3 = 0   'struts only... for anchors this may change
                                    x.LS3 = LS3_Start - sWidth * myWidth
                                    x.MySD = 1       '9/11/2020 - NOt used I think
                                    x.N_SP = j
                                    Call fixPT.Add(x)

                                    Dim x1 As WalerFixityHelper = New WalerFixityHelper
                                    x1.typ3 = 0   'struts only... for anchors this may change
                                    ' The end 2 middle point is also at the bare distance, so this
                                    ' end gives three points too.
                                    x1.LS3 = LS3_Start
                                    x1.MySD = 1       '9/11/2020 - NOt used I think
                                    x1.N_SP = j
                                    Call fixPT.Add(x1)

                                    ArrayUB = ArrayUB + 1
                                    Dim x2 As WalerFixityHelper = New WalerFixityHelper
                                    x2.typ3 = 0   'struts only... for anchors this may change
                                    ' The literal 0.45 equals sWidth, so the three end 2 points
                                    ' are evenly spaced about the centre.
                                    x2.LS3 = LS3_Start + 0.45 * myWidth
                                    x2.MySD = 1       '9/11/2020 - NOt used I think
                                    x2.N_SP = j
                                    Call fixPT.Add(x2)
                                End If
                            End If
                        Next
                    End If
            End Select
        End Sub

    End Class

End Module
End Namespace
