Imports System.Data.OleDb
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Functions
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Struts3D

Namespace DEEPEX2014

Partial Module MOD_Wales3D

#Region "==SEGMENT class=============================================================================================================="
    Partial Public Class WaleSegment

        ''' <summary>
        ''' Resets and then fills stage MyN's FxST/FxEND on every strut and anchor listed in fixPT.
        ''' fixPT is read by the same index as FXtotal, so it must hold at least as many entries as
        ''' FXtotal. Anchor end sides and waler entries get no load.
        ''' </summary>
        Private Sub PassLoadToSupportsNew(ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef S3 As List(Of Strut3DD), ByRef FXtotal() As Double, ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep, Optional AddToExistingLoad As Boolean = False)
            If fixPT Is Nothing Then Exit Sub
            If fixPT.Count = 0 Then Exit Sub

            ' Subtracting pi/2 turns the wall direction into its normal. A wall along global X (0
            ' rad) gives -pi/2.
            Dim GLOBAL_ANGLE_RAD As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) ' global angle of Wall Segment with Respect to X_global Axis
            GLOBAL_ANGLE_RAD = GLOBAL_ANGLE_RAD - PI_OVER_TWO   ' MAKES Local Angle ( Q to Y? )

            ' Without this reset, calling again for the same stage would stack loads.
            ' AddToExistingLoad = True keeps the current values and adds on top of them.
            If AddToExistingLoad = False Then
                For cnt = 0 To FXtotal.GetUpperBound(0)
                    Dim fpTH As WalerFixityHelper = fixPT(cnt)
                    Dim N_RESET As New List(Of Integer)
                    N_RESET.Add(fpTH.N_SP)
                    N_RESET.AddRange(fpTH.n_SP_common)
                    For Each i As Integer In N_RESET
                    Select Case fpTH.typ3
                        Case 0 'STRUT
                            Select Case fpTH.MySD
                                Case 0
                                    S3(i).MySupport.FxST(MyN) = 0
                                Case 1
                                    S3(i).MySupport.FxEND(MyN) = 0
                            End Select
                        Case 1 'ANCHOR

                            Select Case fpTH.MySD
                                Case 0
                                    A3(i).MySupport.FxST(MyN) = 0
                                Case 1

                            End Select
                        Case 2 'WALER
                    End Select
                    Next

                Next

            End If

            For cnt = 0 To FXtotal.GetUpperBound(0)
                Dim fpTH As WalerFixityHelper = fixPT(cnt)

                ' The load is split evenly over the main and common supports. For example, FXtotal
                ' = 90 with two common supports gives 90 / 3 = 30 each.
                Dim N_But_Common As Integer = 1 + fpTH.n_SP_common.Count  'NUMBER of ALL BUT COMMON SUPPORTS
                Dim FxPerSupport As Double = FXtotal(cnt) / N_But_Common    ' COMMON LOAD OVERALL AMONG ALL ( COMMON AND MAIN) SUPPORT

                ' add the Main Support N_SP into a common array ( that includes both main and common )
                Dim N_OV_ALL As New List(Of Integer)
                N_OV_ALL.Add(fpTH.N_SP)
                If fpTH.n_SP_common.Count > 0 Then N_OV_ALL.AddRange(fpTH.N_SP_Common)

                ' PASS THE LOAD IN WHATEVER SUPPORT TYPE WE WANT HERE
                For Each i As Integer In N_OV_ALL
                    Select Case fpTH.typ3
                        Case 0 'STRUT
                            Select Case fpTH.MySD
                                Case 0

                                    ' The share is divided by the plan and vertical cosines to get
                                    ' the strut's own axial force. For example, 30 on a strut 30
                                    ' degrees off the wall normal gives 30 / 0.866 = 34.6. A strut
                                    ' lying along the wall makes the cosine zero, and the Double
                                    ' result is infinite.
                                    Dim ST_AngleZ As Double = S3(i).MyAngleZ(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                    Dim ST_Angle As Double = S3(i).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)

                                    ' PASSAGE OF LOAD FROM WALER TO STRUT....
                                    S3(i).MySupport.FxST(MyN) += FxPerSupport / Math.Abs(Math.Cos(ST_Angle - GLOBAL_ANGLE_RAD)) / Math.Abs(Math.Cos(ST_AngleZ))


                                ' The end side reads the strut angles with False, the start side
                                ' with True.
                                Case 1

                                    Dim ST_AngleZ As Double = S3(i).MyAngleZ(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                    Dim ST_Angle As Double = S3(i).MyAngle(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)

                                    ' PASSAGE OF LOAD FROM WALER TO STRUT.... 1.12
                                    S3(i).MySupport.FxEND(MyN) += FxPerSupport / Math.Abs(Math.Cos(ST_Angle - GLOBAL_ANGLE_RAD)) / Math.Abs(Math.Cos(ST_AngleZ))
                            End Select
                        Case 1 'ANCHOR
                            Select Case fpTH.MySD
                                Case 0
                                    ' Anchors use only their vertical inclination angleZ, which is
                                    ' in degrees and goes through RAD. No plan angle is applied.
                                    A3(i).MySupport.FxST(MyN) += FxPerSupport / Math.Abs(Math.Cos(RAD(A3(i).angleZ)))
                                Case 1
                                    ' DO NOTHING
                            End Select

                        Case 2 'WALER

                    End Select
                Next

            Next


        End Sub




        ''' <summary>
        ''' Turns the axial force of each strut attached along this waler into a force along the
        ''' waler axis at the strut's position. Only entries with ZSt_position 0 carry load; entries
        ''' with 1 or 2 keep a zero load but are still passed on.
        ''' </summary>
        Sub PassAxialLoadFromStruts(ByRef MyN As Integer, ByRef S3 As List(Of Strut3DD), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep, OptConsiderWalerExtensions As Boolean)
            ' here we store values of struts connected to the walers
            Dim ZSt_at_X() As Double = Nothing
            Dim ZSt_position() As Integer = Nothing
            Dim strut_START_END() As Integer = Nothing
            Dim STRUT_N_ARRAY() As Integer = Nothing

            PositionStrutArrays(P3.Struts3D, MyN,
                                ZSt_at_X,
                                ZSt_position,
                                strut_START_END, MyIndex, STRUT_N_ARRAY, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions)

            If ZSt_at_X Is Nothing Then Exit Sub

            ' STEP 1 - overall support angle with respect to WALER
            ' ----------------------------------------------------


            Dim GLOBAL_ANGLE_RAD As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) ' global angle of Wall Segment with Respect to X_global Axis
            GLOBAL_ANGLE_RAD = GLOBAL_ANGLE_RAD - PI_OVER_TWO   ' MAKES Local Angle ( Q to Y? )


            Dim NARR As Integer = STRUT_N_ARRAY.GetUpperBound(0)
            Dim IstrInAxArr(NARR) As Integer
            Dim ST_AngleZ As Double

            Dim WALER_ANGLE As Double = WaleSegment_AzAngle(P3.WaleSections, P3.DesignSections, P3.WallPerimeters) - 90

            Dim ST_Angle(NARR) As Double

            Dim SUPPORT_NODAL_LOAD As Double
            Dim IstOFS As Integer


            For K = 0 To STRUT_N_ARRAY.GetUpperBound(0)
                ST_Angle(K) = GLOBAL_ANGLE_RAD
                SUPPORT_NODAL_LOAD = 0

                ' position in axial loads data is ::
                IstrInAxArr(K) = Find_iAtX(ZSt_at_X(K))


                Select Case ZSt_position(K)
                    Case 0 '  start displacement from support
                        Select Case strut_START_END(K)
                            Case 0 '  start displacement from support
                                ST_AngleZ = S3(STRUT_N_ARRAY(K)).MyAngleZ(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                ST_Angle(K) = S3(STRUT_N_ARRAY(K)).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)

                            Case 1
                                ST_AngleZ = S3(STRUT_N_ARRAY(K)).MyAngleZ(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                ST_Angle(K) = S3(STRUT_N_ARRAY(K)).MyAngle(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                        End Select
                        ' A support may hold fewer stage entries than MyN, so its last stage is
                        ' used in that case.
                        IstOFS = Math.Min(MyN, S3(STRUT_N_ARRAY(K)).IsActive.GetUpperBound(0))
                        SUPPORT_NODAL_LOAD = S3(STRUT_N_ARRAY(K)).MySupport.Fx(IstOFS)


                        SUPPORT_NODAL_LOAD = SUPPORT_NODAL_LOAD * Math.Abs(Math.Cos(RAD(WALER_ANGLE) - ST_AngleZ))

                        ' Mode 1 keeps only the friction part. With deltaInterface = 30 degrees,
                        ' tan = 0.577, so a load of 100 becomes 57.7.
                        If FrictionReductionMode = 1 Then SUPPORT_NODAL_LOAD *= Math.Tan(deltaInterface * Math.PI / 180)

                    Case 1 '  end displacement from support

                    Case 2 '  REAL mid STRUTS - displacement from support Untouched intermediate strut

                End Select

                ' Only the component along the waler axis passes. A strut along the wall normal
                ' gives sin 0 = 0, and one 30 degrees off gives half. ST_Angle defaults to the
                ' normal, so entries not set above give zero.
                SUPPORT_NODAL_LOAD *= Math.Sin(GLOBAL_ANGLE_RAD - ST_Angle(K))

                AddForceToAxialFromJnode(MyN, IstrInAxArr(K), SUPPORT_NODAL_LOAD)

            Next

        End Sub

        ''' <summary>
        ''' Same scheme as the struts, but for anchors only entries with ZSt_position 1 carry load.
        ''' </summary>
        Sub PassAxialLoadFromAnchors(ByRef MyN As Integer, ByRef S3 As List(Of Anchor3D), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep, OptConsiderWalerExt As Boolean)
            Dim ZSt_at_X() As Double = Nothing
            Dim ZSt_position() As Integer = Nothing
            Dim strut_START_END() As Integer = Nothing
            Dim STRUT_N_ARRAY() As Integer = Nothing
            ' The last entry of l is passed on to PositionAnchorArrays.
            Dim WLength As Double = MyWaler.l(MyWaler.l.GetUpperBound(0))

            PositionAnchorArrays(S3,
                            MyN,
                            ZSt_at_X,
                            ZSt_position,
                            strut_START_END, MyIndex, STRUT_N_ARRAY, WLength, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt)

            If ZSt_at_X Is Nothing Then Exit Sub

            Dim GLOBAL_ANGLE_RAD As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) ' global angle of Wall Segment with Respect to X_global Axis
            GLOBAL_ANGLE_RAD = GLOBAL_ANGLE_RAD - PI_OVER_TWO   ' MAKES Local Angle ( Q to Y? )

            ' STEP 1 - overall support angle with respect to WALER
            ' ----------------------------------------------------

            Dim WALER_ANGLE As Double = WaleSegment_AzAngle(P3.WaleSections, P3.DesignSections, P3.WallPerimeters) - 90

            Dim NARR As Integer = STRUT_N_ARRAY.GetUpperBound(0)
            Dim IstrInAxArr(NARR) As Integer
            Dim ST_Angle(NARR) As Double

            Dim SUPPORT_NODAL_LOAD As Double
            Dim IstOFS As Integer


            For K = 0 To STRUT_N_ARRAY.GetUpperBound(0)
                ST_Angle(K) = GLOBAL_ANGLE_RAD
                SUPPORT_NODAL_LOAD = 0

                ' position in axial loads data is ::
                IstrInAxArr(K) = Find_iAtX(ZSt_at_X(K))


                Select Case ZSt_position(K)
                    Case 0

                    Case 1
                        Select Case strut_START_END(K)
                            Case 0 '  start displacement from support
                                ST_Angle(K) = S3(STRUT_N_ARRAY(K)).MyAngle(P3.NODES, P3.WaleSegments, True)

                            Case 1
                                ' DOES NOT EXIST
                                ST_Angle(K) = S3(STRUT_N_ARRAY(K)).MyAngle(P3.NODES, P3.WaleSegments, False)
                        End Select
                        ' An anchor with fewer stages than MyN uses its last stage.
                        IstOFS = Math.Min(MyN, S3(STRUT_N_ARRAY(K)).IsActive.GetUpperBound(0))
                        SUPPORT_NODAL_LOAD = S3(STRUT_N_ARRAY(K)).MySupport.Fx(IstOFS)


                        ' angleZ is in degrees here and goes through RAD.
                        SUPPORT_NODAL_LOAD *= Math.Abs(Math.Cos(RAD(WALER_ANGLE) - RAD(S3(STRUT_N_ARRAY(K)).angleZ)))

                        If FrictionReductionMode = 1 Then SUPPORT_NODAL_LOAD *= Math.Tan(deltaInterface * Math.PI / 180)

                    Case 2 '  REAL mid STRUTS - displacement from support Untouched intermediate strut

                End Select
                SUPPORT_NODAL_LOAD *= Math.Sin(GLOBAL_ANGLE_RAD - ST_Angle(K))
                AddForceToAxialFromJnode(MyN, IstrInAxArr(K), SUPPORT_NODAL_LOAD)
            Next

        End Sub

        ''' <summary>
        ''' Shear at the touching end of a neighbouring start or end waler becomes axial load in
        ''' this waler. The start side adds at element 0. The end side overwrites PJ at the last
        ''' element rather than adding to it.
        ''' </summary>
        Sub PassAxialLoadFromConnectedWalers(ByRef MyN As Integer, ByRef W3 As List(Of WaleSegment), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)
            Dim GLOBAL_ANGLE_RAD As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) ' global angle of Wall Segment with Respect to X_global Axis
            Dim jndex As Integer
            Dim wrIndex As Integer
            Dim LoadInWaler As Double
            Dim LoadToPassOnAxialX As Double
            Dim axIndex As Integer
            Dim ZSt_at_X As Double
            Dim NodeAngle As Double

            ' EG. REAL Waler (W3) End Adjacent to current Waler (Me)
            If StartWalerIndex >= 0 And StartWalerIndex <> MyIndex Then
                ' wrIndex = W3 waler INDEX
                wrIndex = StartWalerIndex
                ' The stage is clamped to the neighbour's own stage count.
                axIndex = Math.Min(MyN, W3(wrIndex).IsActive.GetUpperBound(0))
                ' The angle is TOTAL ADDING the WALER angle
                ' EXCEPT if it is the support itself 
                NodeAngle = W3(wrIndex).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                ' The neighbour's direction plus pi/2 is compared with this waler's unshifted
                ' angle. For perpendicular walers (0 and 90 degrees), cos(0 - 180 degrees) = -1,
                ' so the full shear passes.
                NodeAngle = NodeAngle + PI_OVER_TWO


                ' A neighbour sharing the same N1 touches at its first element, so VJ(0) is read.
                ' Otherwise it touches at its last element, so VI at the last index is read.
                If Me.N1 = W3(wrIndex).N1 Then
                    ' follow X global ____BUT NOT the support itself if it iss somewhere on the waler (not a corner!)
                    LoadInWaler = W3(wrIndex).MyWaler.RES(axIndex).VJ(0) ' must + or - one depending on direction of bending!

                    ' FOLLOW LOCAL X coordinates .. for the displacement of the end pin support in order to read the VI
                Else
                    ' JUST -- THE LAST POINT ... is often the CORRECT ONE !!
                    jndex = W3(wrIndex).MyWaler.x.GetUpperBound(0)

                    LoadInWaler = W3(wrIndex).MyWaler.RES(axIndex).VI(jndex)
                End If
                '  TAKE WHOLE SHEAR!!! FROM NOW

                ' here the PINNED SUPPORT of a WALER
                If W3(wrIndex).StartFixPointType > 0 And W3(wrIndex).StartWalerIndex >= 0 Then
                    ' When the neighbour has a pin at its start and a start waler of its own, the
                    ' value named displ replaces the end shear. It is the jump in shear across the
                    ' pin, and needs standardIndex + 1 to lie within RES.
                    ZSt_at_X = W3(wrIndex).ReturnCornerPointPinDistanceFromStart(W3(wrIndex).StartFixPointType, P3)

                    Dim standardIndex As Integer = W3(wrIndex).Find_iAtX(ZSt_at_X)
                    Dim nextIndex As Integer = standardIndex + 1 '.... FIND displacement for the pin.....
                    Dim displ As Double = W3(wrIndex).MyWaler.RES(axIndex).VI(nextIndex) - W3(wrIndex).MyWaler.RES(axIndex).VJ(standardIndex) '.... FIND displacement for the pin.....
                    LoadInWaler = displ
                End If

                ' Abs drops the sign, so the passed load is never negative.
                LoadToPassOnAxialX = Math.Abs(LoadInWaler * Math.Cos(GLOBAL_ANGLE_RAD - NodeAngle))

                AddForceToAxialFromJnode(MyN, 0, LoadToPassOnAxialX)
            End If

            ' EG REAL End Adjacent to current WALER ( Me )

            If EndWalerIndex >= 0 And EndWalerIndex <> MyIndex Then
                ' wrIndex = W3 waler INDEX
                wrIndex = EndWalerIndex
                axIndex = Math.Min(MyN, W3(wrIndex).IsActive.GetUpperBound(0)) ' FIND AXIAL LOAD MODE

                ' AXIAL LOAD has the load..... as PZ.....
                ' PY____ WHOLE LOAD IT HAS AXIAL LOAD SO....
                ' WE ARE in X WALER LOCAL ... and correct the force back to Y angle local 
                ' P (WALER LOCAL ) * end angle cos --> Py
                NodeAngle = W3(wrIndex).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                NodeAngle += PI_OVER_TWO

                If Me.N1 = W3(wrIndex).N1 Then
                    ' follow X global ____BUT NOT the support itself if it iss somewhere on the waler (not a corner!)
                    LoadInWaler = W3(wrIndex).MyWaler.RES(axIndex).VJ(0) ' must + or - one depending on direction of bending!

                    ' FOLLOW LOCAL X coordinates .. for the displacement of the end pin support in order to read the VI
                Else
                    ' JUST -- THE LAST POINT ... is often the CORRECT ONE !!
                    jndex = W3(wrIndex).MyWaler.x.GetUpperBound(0)

                    LoadInWaler = W3(wrIndex).MyWaler.RES(axIndex).VI(jndex)
                End If
                '  TAKE WHOLE SHEAR!!! FROM NOW

                ' here the PINNED SUPPORT of a WALER
                If W3(wrIndex).EndFixPointType > 0 And W3(wrIndex).EndWalerIndex >= 0 Then
                    ' The end side reverses the pair: VJ after the pin minus VI before it.
                    ZSt_at_X = W3(wrIndex).ReturnCornerPointPinDistanceEndFromStart(W3(wrIndex).EndFixPointType, W3(wrIndex), P3, False)
                    Dim standardIndex As Integer = W3(wrIndex).Find_iAtX(ZSt_at_X)
                    Dim nextIndex As Integer = standardIndex + 1 '.... FIND displacement for the pin.....
                    Dim displ As Double = W3(wrIndex).MyWaler.RES(axIndex).VJ(nextIndex) - W3(wrIndex).MyWaler.RES(axIndex).VI(standardIndex) '.... FIND displacement for the pin.....

                    LoadInWaler = displ

                End If

                LoadToPassOnAxialX = Math.Abs(LoadInWaler * Math.Cos(GLOBAL_ANGLE_RAD - NodeAngle))

                jndex = MyWaler.x.GetUpperBound(0)
                ' PJ is rebuilt from PI minus the load, which replaces any earlier PJ value at
                ' this element.
                MyWaler.RES(MyN).PJ(jndex) = MyWaler.RES(MyN).PI(jndex) - LoadToPassOnAxialX
            End If


            ' S3(k).MySupport.FxST(MyN) will be ADDED to our WALER
            ' SO HERE WE ONLY have THE POSSIBILITIES OF WALERS LOADING OUR WALER
            ' 1. EXT of END 
            ' 2. EXT of START
            ' 3. PIN SUPPORT END WALER

            ' here we DO NOT consider any INTERMEDIATE WALER in EVERY WALERICITY

            ' 4. PIN SUPPORT START WALER


        End Sub

        ''' <summary>
        ''' Same transfer as PassAxialLoadFromConnectedWalers, but a neighbour that is also the
        ''' extension waler is passed only once. eleIndex stays 0 unless a start extension with more
        ''' than one first end node exists.
        ''' </summary>
        Sub PassAxialLoadFromConnectedWalersWithExtension(ByRef MyN As Integer, ByRef W3 As List(Of WaleSegment), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)
            Dim GLOBAL_ANGLE_RAD As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) ' global angle of Wall Segment with Respect to X_global Axis
            ' ADJUST FOR CONTINUOUS WALERS WITH EXTENSION
            Dim axIndex As Integer
            Dim eleIndex As Integer
            Dim stNodes As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, False)
            Dim enNodes As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            Dim enNodesFirst As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)

            Dim axExtensionStIndex As Integer = -1
            ' IS THERE ANY WALER WITH EXTENSION
            Dim axExtensionEnIndex As Integer = -1
            If HasExtensionStart(W3) Then
                If enNodesFirst.Count > 1 Then

                    Dim disX01 As Double = Node_DistancePlan(stNodes(0), enNodes(0))
                    eleIndex = Find_iAtX(disX01)
                    'Finds the index at LENGTH LL
                    axExtensionStIndex = GetStartWalerIndex(W3, True)
                End If
            End If

            ' START
            If StartWalerIndex >= 0 And StartWalerIndex <> MyIndex Then

                ' axIndex = W3 waler INDEX
                axIndex = StartWalerIndex
                ' A real start neighbour uses the element found from the start extension distance.
                AddAxialWalerLoadBaseStart(MyN, P3, W3, W3(axIndex), GLOBAL_ANGLE_RAD, eleIndex, True)
            End If

            If axExtensionStIndex >= 0 And axExtensionStIndex <> StartWalerIndex Then
                ' The extension waler is applied at element 0, with True as for the real start
                ' neighbour.
                AddAxialWalerLoadBaseStart(MyN, P3, W3, W3(axExtensionStIndex), GLOBAL_ANGLE_RAD, 0, True)
            End If


            ' END
            If HasExtensionEnd(W3) Then

            End If
            If EndWalerIndex >= 0 And EndWalerIndex <> MyIndex And EndWalerIndex <> axExtensionEnIndex Then

                ' axIndex = W3 waler INDEX
                axIndex = EndWalerIndex

                AddAxialWalerLoadBaseEND(MyN, P3, W3, W3(axIndex), GLOBAL_ANGLE_RAD, eleIndex, True)

            End If


            If HasExtensionEnd(W3) Then
                If enNodes.Count > 1 Then
                    ' IS THERE ANY WALER WITH EXTENSION
                    axExtensionEnIndex = GetEndWalerIndex(W3, True)
                End If

            End If

            If axExtensionEnIndex >= 0 And axExtensionEnIndex <> EndWalerIndex Then

                ' ADD thevirtual First (FLIP!)end DISPLACEMENT with minus SIGN-- losing normaly
                AddAxialWalerLoadBaseEND(MyN, P3, W3, W3(axExtensionEnIndex), GLOBAL_ANGLE_RAD, eleIndex, False)


            End If

        End Sub

        ''' <summary>
        ''' Picks up walers whose start or end extension lands part-way along this waler. Walers
        ''' already handled as real or extension neighbours are in COMBINED_LIST and are skipped, so
        ''' no load is counted twice.
        ''' </summary>
        Sub PassAxialLoadFromIntermediateWalersNotAssociatedWithRealAndExtendedEnds(ByRef MyN As Integer, ByRef W3 As List(Of WaleSegment), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)

            Dim COMBINED_LIST As New List(Of Integer)    ' order does not matter
            If StartWalerIndex >= 0 Then COMBINED_LIST.Add(StartWalerIndex)
            If EndWalerIndex >= 0 Then COMBINED_LIST.Add(EndWalerIndex)
            If HasExtensionStart(W3) Then COMBINED_LIST.Add(GetStartWalerIndex(W3, True))
            If HasExtensionEnd(W3) Then COMBINED_LIST.Add(GetEndWalerIndex(W3, True))
            ' Start and end indices may coincide with the extension indices. Duplicates are
            ' removed so a waler is excluded only once.
            ListRemoveDuplicates(COMBINED_LIST)

            Dim stNodes As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)

            ' All others will be checked from JNODES
            For k = 0 To W3.Count - 1
                ' This waler's own loads are already on its supports.
                If k <> MyIndex Then 'we Exclude this waler because it's LOADS ON SUPPORTS ADDED already 

                    ' Only walers active at stage MyN contribute.
                    If W3(k).IsActiveGeneral(MyN) Then

                        Dim kStartExt As Integer = W3(k).GetStartWalerIndex(W3, True)
                        Dim kEndExt As Integer = W3(k).GetEndWalerIndex(W3, True)

                        ' <----SUPPORT---- WALER -- kstart 
                        If kStartExt = MyIndex Then
                            If COMBINED_LIST.Contains(k) = False Then

                                Dim stNodes2 As List(Of NODE) = W3(k).GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)

                                Dim disX01 As Double
                                disX01 = Node_DistancePlan(stNodes(0), stNodes2(0))
                                ' jj = 0 means the extension lands on this waler's first element,
                                ' where that load is already counted. Only points beyond it are
                                ' used.
                                Dim jj As Integer = Find_iAtL(disX01, Me.MyWaler.l)
                                ' only if the ZLOAD is away from supports ( WE DO NOT COUNT THE LOADS FROM OTHER WALERS EXTENSIONS (DUPLICATION of load ALREADY) )


                                If jj > 0 Then

                                    ' passage 1: TRANSFORM AXIAL LOAD to main LOCAL X AXIS
                                    Dim ang1 As Double = FindAnglefromX(stNodes(0), stNodes(1))

                                    ' Shifting by pi/2 gives the normal of waler k. The shear
                                    ' along that normal, projected on this waler, is Load0 *
                                    ' cos(ang1 - ang2). For a perpendicular k, with ang1 = 0 and
                                    ' ang2_O = 90 degrees, cos 0 = 1 and the full shear passes.
                                    Dim ang2_O As Double = FindAnglefromX(stNodes2(0), stNodes2(1)) ' in PY these angles CANNOT be CHANGED!!!! NEVER
                                    Dim ang2 As Double = ang2_O - PI_OVER_TWO

                                    Dim stNUm As Integer = W3(k).MyWaler.RES.GetUpperBound(0)
                                    ' The stage is clamped to the number of results waler k holds.
                                    stNUm = Math.Min(stNUm, MyN)
                                    Dim Load0 As Double = W3(k).MyWaler.RES(stNUm).VJ(0)
                                    Dim LoadX As Double = Load0 * Math.Cos(ang1 - ang2)

                                    AddForceToAxialFromJnode(MyN, jj, LoadX)
                                    ' A waler counted through its start extension is not checked
                                    ' again through its end extension.
                                    Continue For

                                End If

                            End If
                        End If

                        'kend
                        If kEndExt = MyIndex Then
                            If COMBINED_LIST.Contains(k) = False Then

                                Dim stNodes2 As List(Of NODE) = W3(k).GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)

                                Dim disX01 As Double
                                disX01 = Node_DistancePlan(stNodes(0), stNodes2(1))
                                Dim jj As Integer = Find_iAtL(disX01, Me.MyWaler.l)
                                ' only if the ZLOAD is away from supports ( WE DO NOT COUNT THE LOADS FROM OTHER WALERS EXTENSIONS (DUPLICATION of load ALREADY) )


                                If jj > 0 Then

                                    ' passage 1: TRANSFORM AXIAL LOAD to main LOCAL X AXIS
                                    Dim ang1 As Double = FindAnglefromX(stNodes(0), stNodes(1))


                                    ' The node order is reversed so the angle points from k's end
                                    ' back toward its start, matching the end-side shear read
                                    ' below.
                                    Dim ang2_O As Double = FindAnglefromX(stNodes2(1), stNodes2(0)) ' in PY these angles CANNOT be CHANGED!!!! NEVER
                                    Dim ang2 As Double = ang2_O - PI_OVER_TWO

                                    Dim stNUm As Integer = W3(k).MyWaler.RES.GetUpperBound(0)
                                    stNUm = Math.Min(stNUm, MyN)
                                    Dim idxLast As Integer = W3(k).MyWaler.RES(stNUm).VI.GetUpperBound(0)
                                    ' The end-side shear of waler k is the VI at its last element.
                                    Dim Load0 As Double = W3(k).MyWaler.RES(stNUm).VI(idxLast)
                                    Dim LoadX As Double = Load0 * Math.Cos(ang1 - ang2)

                                    AddForceToAxialFromJnode(MyN, jj, LoadX)

                                End If

                            End If
                        End If

                    End If  ' end active general

                End If
            Next
        End Sub

    End Class
#End Region '==SEGMENT class=============


End Module
End Namespace
