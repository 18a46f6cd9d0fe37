' Shared routines that place steel connections between wales and struts and size the plates used
' at them. One routine finds the connection node where one wale segment meets another. Two
' routines size a strut end plate and a stub cover plate from the strut's steel section. They
' reuse the first matching plate in the project's bearing plate list, or append a new plate so
' later calls can match it. Other routines copy a prototype connection onto connections of the
' same section, or recompute positions after a wale segment changes. Most paths end by calling
' SetWeldDrawingPathsPlan so the weld drawings follow the new geometry.
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionGenerator
        ''' <summary>
        ''' Gets the start/end nodes of W (cl) and S3 (sl) and the direction angle of each. It picks
        ''' a reference point on W, then shifts it along W by half of S3's plan width, and along S3
        ''' by W's full plan width. Each width is stretched by 1/|cos(AngHOR)|.
        ''' </summary>
        Public Shared Function ReturnReferenceNodeWaleToWale(ByRef v As SteelConnectionInstance, ByRef S3 As MOD_Wales3D.WaleSegment, _
         ByRef W As MOD_Wales3D.WaleSegment, ByRef MyI As ProjectInformation, ByRef NN As List(Of MOD_NodeClass.NODE), _
         ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef P3 As MOD_3D_Project.Project3D_Deep) As MOD_NodeClass.NODE

            Dim CR As New List(Of MOD_NodeClass.NODE)
            CR = W.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)


            Dim angBot, angtop As Double

            Dim cl As List(Of MOD_NodeClass.NODE) = W.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            Dim sl As List(Of MOD_NodeClass.NODE) = S3.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            ' Both angles go straight into Math.Cos/Math.Sin below, so they are treated as
            ' radians, measured from each segment's start node to its end node.
            angBot = Mod_Math.FindAnglefromX(cl(0), cl(1))
            angtop = Mod_Math.FindAnglefromX(sl(0), sl(1))

            ' AngHOR is stored in degrees. At 30° this gives 0.5236 rad, and 1/|cos| = 1.1547 is
            ' the factor applied to every width measured across the inclined member.
            Dim Angrad As Double = v.AngHOR * Math.PI / 180
            Dim sameside As Boolean

            ' Coordinates are compared after rounding to 3 decimals to absorb floating point
            ' noise. Only W's start node is tested against both ends of S3, and sameside stays
            ' False when no test matches.
            If Math.Round(cl(0).X, 3) = Math.Round(sl(0).X, 3) And Math.Round(cl(0).Y, 3) = Math.Round(sl(0).Y, 3) Then
                sameside = True
            End If
            If Math.Round(cl(0).X, 3) = Math.Round(sl(1).X, 3) And Math.Round(cl(0).Y, 3) = Math.Round(sl(1).Y, 3) Then
                sameside = True
            End If


            ' Plan widths of both segments; SectionWidthBot belongs to W and SectionWidthToProject
            ' to S3.
            Dim SectionWidthBot As Double = W.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W.WL_Index, P3, True)
            Dim SectionWidthToProject As Double = S3.Return_MyPlanWidth(WLS, P3.HydraulicWalers, S3.WL_Index, P3, True)


            Dim BM As SteelBeam = WLS(S3.WL_Index).BM

            ' Overhang uses the depth of S3's wale section, scaled by ConvDX and by the angle.
            ' With D = 12, ConvDX = 1 and AngHOR = 60°, it is 12 / 0.5 = 24.
            Dim Overhang As Double = BM.D * MyI.ConvDX / Math.Abs(Math.Cos(Angrad))


            Dim RefNode As New MOD_NodeClass.NODE(False)
            Dim ConNOde As New MOD_NodeClass.NODE(False)

            ' Half of S3's plan width, stretched for the angle. A width of 0.6 at AngHOR = 0 gives
            ' 0.3.
            Dim bottomProjectionDist As Double = SectionWidthToProject * 0.5 / Math.Abs(Math.Cos(Angrad))

            If sameside = True Then
                ' When the segments share W's start node, that node itself is the reference point.
                RefNode = cl(0).Clone(True)

                ConNOde.X = RefNode.X
                ConNOde.Y = RefNode.Y
                ConNOde.Z = RefNode.Z

                ' Moves along W's own direction by half of S3's width, so the point sits on S3's
                ' centreline.
                ConNOde.X += bottomProjectionDist * Math.Cos(angBot)
                ConNOde.Y += bottomProjectionDist * Math.Sin(angBot)

            Else
                ' When the segments do not share W's start node, the reference is W's end node,
                ' offset by -Overhang along W's direction.
                RefNode = Mod_Math.OffSetNodeObj(cl(1), -Overhang, angBot, 0)

                ConNOde.X = RefNode.X
                ConNOde.Y = RefNode.Y
                ConNOde.Z = RefNode.Z

                ConNOde.X += bottomProjectionDist * Math.Cos(angBot)
                ConNOde.Y += bottomProjectionDist * Math.Sin(angBot)

            End If
            ' Applied in both cases: moves along S3's direction by W's full width. With width 0.5
            ' and AngHOR = 0, the point moves 0.5 along angtop.
            ConNOde.X += (SectionWidthBot / Math.Abs(Math.Cos(Angrad))) * Math.Cos(angtop)
            ConNOde.Y += (SectionWidthBot / Math.Abs(Math.Cos(Angrad))) * Math.Sin(angtop)


            Return ConNOde

        End Function
        ''' <summary>
        ''' Runs AttachPlateToStrutConnection on every connection with the shared
        ''' Project3D.GeneralInfo, not P3.GeneralInfo. Connections that are not plain strut
        ''' connections are filtered out inside that routine.
        ''' </summary>
        Public Shared Sub AttachPlatesToAllStrutConnections(ByRef cl As List(Of SteelConnectionInstance), ByRef P3 As MOD_3D_Project.Project3D_Deep)
            For Each v As SteelConnectionInstance In cl
                AttachPlateToStrutConnection(v, MOD_3D_Project.Project3D.GeneralInfo, P3.BearingPlates, P3)
            Next
        End Sub
        ''' <summary>
        ''' Returns without change unless the connection is on a strut (STRUT_TAG_TYPE 0), the strut
        ''' exists, its GENERALTYPE is 0, and ConnectionBeamType is not positive. tPreffer only
        ''' matters when a new plate is created.
        ''' </summary>
        Public Shared Sub AttachPlateToStrutConnection(ByRef v As SteelConnectionInstance,
                           ByRef MyI As ProjectInformation, ByRef PL As List(Of MOD_SlopeStabl.BearingPlate), ByRef P3 As MOD_3D_Project.Project3D_Deep,
                           Optional ByVal tPreffer As Double = 0.0)

            If v.STRUT_TAG_TYPE <> 0 Then Exit Sub
            Dim strut As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, v.STRUT_TAG)
            If strut Is Nothing Then Exit Sub
            If strut.GENERALTYPE <> 0 Then Exit Sub
            If v.ConnectionBeamType > 0 Then Exit Sub 'do not attache plate to a sandwiched connection (IT WILL HAVE ON MADE IN OPEN)
            Dim BM As SteelBeam = P3.Struts(strut.SP_Index).BM
            Dim Bstory As Double
            Dim TopStory As Double
            Dim Hstory As Double

            Dim lenTot As Double
            Dim widthTot As Double

            ' Defaults are a 4.0 overhang and a 1.0 interval. For UnitSystem > 1 the overhang
            ' becomes 0.05 * ConvLD. The interval is always a quarter of the overhang, and
            ' Llow/Lhigh (2 and 5 by default) are the tolerances passed to the plate search.
            Dim minOverhang As Double = 4.0
            Dim roundingInterval As Double = 1.0

            If MyI.UnitSystem > 1 Then
                minOverhang = 0.05 * MyI.ConvLD
            End If
            roundingInterval = minOverhang / 4

            Dim Llow As Double = minOverhang / 2
            Dim Lhigh As Double = minOverhang * 1.25

            ' Bstory spans the section across the vertical angle and Hstory across the horizontal
            ' one. Flat HSS uses bf for Bstory, while non-flat HSS swaps bf and D. Any other
            ' section type leaves both at 0, so the plate is sized from the overhang alone.
            Select Case BM.Type
                Case SteelBeam.enumSteelSectionType.WIDE_FLANGE
                    Bstory = BM.D / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngVER)))
                    Hstory = BM.D / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngHOR)))
                Case SteelBeam.enumSteelSectionType.HSS
                    If BM.IsFlat = True Then
                        Bstory = BM.bf / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngVER)))
                        Hstory = BM.D / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngHOR)))
                    Else
                        Bstory = BM.D / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngVER)))
                        Hstory = BM.bf / Math.Abs(Math.Cos(Mod_Math.RAD(v.AngHOR)))
                    End If
            End Select

            ' Example with WF D = 12, AngVER = 0 and AngHOR = 30°: Bstory = 12 and Hstory ≈ 13.86,
            ' which become 16 and ≈17.86 here, before rounding to roundingInterval.
            Bstory += minOverhang
            Hstory += minOverhang

            Bstory = Mod_Math.RoundNumberUpToInterval(Bstory, roundingInterval)

            ' TopStory and widthTot add one more overhang to the rounded sizes. They are used only
            ' as search bounds for matching plates.
            TopStory = Bstory + minOverhang
            Hstory = Mod_Math.RoundNumberUpToInterval(Hstory, roundingInterval)
            widthTot = Hstory + minOverhang

            ' The first matching plate is reused, and its ShapeType is set to 1 in the shared
            ' list. Otherwise a new plate is built from the rounded sizes, its thickness taken
            ' from tPreffer or from the section's tP. It is named "PL<B>x<H>x<t>" and appended to
            ' PL.
            Dim L As List(Of Integer) = MOD_SlopeStabl.BearingPlate.ReturnListOfMatchingPlates(PL, Bstory, TopStory, Hstory, widthTot, Llow, Lhigh)
            Dim newPL As MOD_SlopeStabl.BearingPlate
            If L.Count > 0 Then

                newPL = PL(L.Item(0))
                newPL.ShapeType = 1
            Else
                newPL = New MOD_SlopeStabl.BearingPlate(True)

                newPL.B = Bstory
                newPL.Btop = Hstory

                'WE PREFER THE VALUE OF tPreffer if it is given
                If tPreffer > 0 Then
                    newPL.t1 = tPreffer
                Else
                    newPL.t1 = Mod_Math.RoundNumberUpToInterval(BM.tP, roundingInterval)
                End If

                newPL.ShapeType = 1
                newPL.Name = "PL" & Bstory & "x" & Hstory & "x" & newPL.t1
                PL.Add(newPL)

            End If

            ' The plate tag goes on the strut end this connection sits at, so a strut can carry
            ' different start and end plates.
            If v.IsAtStartOfStrut(strut, P3.WaleSegments) = True Then
                strut.AttachedStartPlateTag = newPL.TAG
            Else
                strut.AttachedEndPlateTag = newPL.TAG
            End If


            ' Weld paths are redrawn because the plate just attached changes the connection's
            ' geometry.
            SetWeldDrawingPathsPlan(v, P3)


        End Sub
        ''' <summary>
        ''' Works like AttachPlateToStrutConnection, with differences: no angle stretching, no
        ''' GENERALTYPE or sandwich checks, and the plate is enlarged to cover the connector beam.
        ''' The tag is stored on the connection as CoverPlateTag instead of on the strut.
        ''' </summary>
        Public Shared Sub GenerateOrMatchStubCoverPlate(ByRef v As SteelConnectionInstance, ByRef MyI As ProjectInformation, ByRef PL As List(Of MOD_SlopeStabl.BearingPlate), ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByVal tPreffer As Double = 0.0)
            If v.STRUT_TAG_TYPE <> 0 Then Exit Sub

            Dim strut As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, v.STRUT_TAG)
            If strut Is Nothing Then Exit Sub
            Dim BM As SteelBeam = P3.Struts(strut.SP_Index).BM
            Dim Bstory As Double
            Dim Hw As Double
            Dim TopStory As Double
            Dim Hstory As Double

            Dim lenTot As Double
            Dim widthTot As Double

            Dim minOverhang As Double = 4.0
            Dim roundingInterval As Double = 1.0

            If MyI.UnitSystem > 1 Then
                minOverhang = 0.05 * MyI.ConvLD
            End If
            roundingInterval = minOverhang / 4

            Dim Llow As Double = minOverhang / 2
            Dim Lhigh As Double = minOverhang * 1.25

            Select Case BM.Type
                Case SteelBeam.enumSteelSectionType.WIDE_FLANGE
                    Bstory = BM.D
                    Hw = BM.D
                Case SteelBeam.enumSteelSectionType.HSS
                    If BM.IsFlat = True Then
                        Bstory = BM.bf
                        Hw = BM.D
                    Else
                        Bstory = BM.D
                        Hw = BM.bf
                    End If
            End Select

            ' Angle connectors contribute their web thickness to the width, other connectors their
            ' flange width, and both contribute their depth. Example: a strut with D = 10 and an
            ' angle connector with tw = 0.5 and D = 8 keeps Bstory = 10 and Hw = 10.
            Select Case v.ConnectionBeamType
                Case SteelConnectionInstance.SteelConnectionBeamType.Angle
                    Bstory = Math.Max(Bstory, v.ConnectorBeam.tw)
                    Hw = Math.Max(Hw, v.ConnectorBeam.D)
                Case Else
                    Bstory = Math.Max(Bstory, v.ConnectorBeam.bf)
                    Hw = Math.Max(Hw, v.ConnectorBeam.D)
            End Select


            ' Continuing the example, with the default overhang both sizes become 14 before
            ' rounding.
            Bstory += minOverhang
            Hw += minOverhang

            Bstory = Mod_Math.RoundNumberUpToInterval(Bstory, roundingInterval)

            TopStory = Bstory + minOverhang
            Hw = Mod_Math.RoundNumberUpToInterval(Hw, roundingInterval)
            widthTot = Hw + minOverhang

            Dim L As List(Of Integer) = MOD_SlopeStabl.BearingPlate.ReturnListOfMatchingPlates(PL, Bstory, TopStory, Hw, widthTot, Llow, Lhigh)

            Dim newPL As MOD_SlopeStabl.BearingPlate
            If L.Count > 0 Then
                newPL = PL(L.Item(0))
                newPL.ShapeType = 1
            Else
                newPL = New MOD_SlopeStabl.BearingPlate(True)

                newPL.B = Bstory
                newPL.Btop = Hw

                'WE PREFER THE VALUE OF tPreffer if it is given
                If tPreffer > 0 Then
                    newPL.t1 = tPreffer
                Else
                    newPL.t1 = Mod_Math.RoundNumberUpToInterval(BM.tP, roundingInterval)
                End If

                newPL.ShapeType = 1
                newPL.Name = "PL" & Bstory & "x" & Hw & "x" & newPL.t1
                PL.Add(newPL)
            End If


            ' The chosen plate is tracked by tag on the connection, whether it was reused or newly
            ' added.
            v.CoverPlateTag = newPL.TAG


        End Sub
        ''' <summary>
        ''' Gives every other strut connection whose strut uses the same section index (SP_Index) as
        ''' the prototype's strut the prototype's settings. Connections are skipped when they are
        ''' the prototype (same NAME), are not on a strut, have a missing strut, or have a
        ''' non-structural strut.
        ''' </summary>
        Public Shared Sub MatchStrutConnections(ByRef PROTOTYPE As SteelConnectionInstance, ByRef vl As List(Of SteelConnectionInstance),
                                                ByRef MyI As ProjectInformation, ByRef PL As List(Of MOD_SlopeStabl.BearingPlate), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim s3 As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, PROTOTYPE.STRUT_TAG)
            If s3 Is Nothing Then Exit Sub
            If s3.StrutSectionType <> enumGeneralStrutTypes.Structural Then Exit Sub

            Dim m3 As Integer = s3.SP_Index

            For Each v In vl
                If v.NAME = PROTOTYPE.NAME Then GoTo NEXT_V
                If v.STRUT_TAG_TYPE <> 0 Then GoTo NEXT_V 'to be only applicable to struts at the moment
                Dim s4 As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, v.STRUT_TAG)

                If s4 Is Nothing Then GoTo NEXT_V
                If s4.StrutSectionType <> enumGeneralStrutTypes.Structural Then GoTo NEXT_V

                Dim m4 As Integer = s4.SP_Index

                If m4 <> m3 Then GoTo NEXT_V

                'IF NO PROBLEM WE HAVE SAME SECTION
                PROTOTYPE.CopyProperties(v)
                SetWeldDrawingPathsPlan(v, P3)


                ' Stiffeners are rebuilt only when the prototype has any, using the thickness and
                ' weld of its first stiffener. assymetric is False only when v sits on the strut's
                ' second wale (UseWaleN2 with WL2_Index matching v's waler tag).
                If PROTOTYPE.Stiffeners.Count > 0 Then
                    Dim WaleSeg As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P3.WaleSegments, v.WALER_TAG)
                    Dim assymetric As Boolean = True
                    Dim TLIST As New List(Of String)

                    If s4.GENERALTYPE = 0 Then
                        If s4.UseWaleN2 = True Then
                            If v.WALER_TAG = P3.WaleSegments(s4.WL2_Index).Tag Then
                                assymetric = False
                            End If
                        End If
                    End If
                    ' Half the difference between flange width and web thickness of the wale
                    ' section v sits on. It is passed to SetStiffeners as the horizontal offset.
                    Dim angDIF_HOR As Double = 0.5 * (P3.WaleSections(WaleSeg.WL_Index).BM.bf - P3.WaleSections(WaleSeg.WL_Index).BM.tw)
                    SetStiffeners(v, WaleSeg, s4, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, assymetric, P3.WaleSegments, MyI,
                                  PROTOTYPE.Stiffeners(0).T, PROTOTYPE.Stiffeners(0).Weld, angDIF_HOR, P3)
                End If


NEXT_V:
            Next


        End Sub
        ''' <summary>
        ''' Same matching as MatchStrutConnections, but for wale-to-wale connections (STRUT_TAG_TYPE
        ''' 1). Here STRUT_TAG holds a wale segment tag, and segments are matched on WL_Index.
        ''' </summary>
        Public Shared Sub MatchWalerConnections(ByRef PROTOTYPE As SteelConnectionInstance, ByRef vl As List(Of SteelConnectionInstance),
                                                ByRef MyI As ProjectInformation, ByRef PL As List(Of MOD_SlopeStabl.BearingPlate), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim W3 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P3.WaleSegments, PROTOTYPE.STRUT_TAG)
            If W3 Is Nothing Then Exit Sub
            If W3.WalerSectionType <> enumGeneralWalerTypes.Structural Then Exit Sub

            Dim m3 As Integer = W3.WL_Index

            For Each v In vl
                If v.NAME = PROTOTYPE.NAME Then GoTo NEXT_V
                If v.STRUT_TAG_TYPE <> 1 Then GoTo NEXT_V 'to be only applicable to wales at the moment
                Dim W4 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P3.WaleSegments, v.STRUT_TAG)
                If W4 Is Nothing Then GoTo NEXT_V
                If W4.WalerSectionType <> enumGeneralWalerTypes.Structural Then GoTo NEXT_V

                Dim m4 As Integer = W4.WL_Index

                If m4 <> m3 Then GoTo NEXT_V

                'IF NO PROBLEM WE HAVE SAME SECTION
                PROTOTYPE.CopyProperties(v)
                SetWeldDrawingPathsPlan(v, P3)


                If PROTOTYPE.Stiffeners.Count > 0 Then
                    Dim S3 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P3.WaleSegments, v.WALER_TAG)
                    Dim assymetric As Boolean = True
                    Dim TLIST As New List(Of String)

                    Dim angDIF_HOR As Double = 0.5 * (P3.WaleSections(S3.WL_Index).BM.bf - P3.WaleSections(S3.WL_Index).BM.tw)

                    ' S3 is the wale segment v is attached to and W4 is the segment it connects
                    ' to. Stiffeners reuse the prototype's first stiffener thickness and weld.
                    SetStiffenersWalerToWaler(S3, W4, v, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, P3.GeneralInfo,
                                              PROTOTYPE.Stiffeners(0).T, PROTOTYPE.Stiffeners(0).Weld, P3)
                End If


NEXT_V:
            Next
        End Sub
        ''' <summary>
        ''' Recomputes every strut connection attached to the wale segment with this tag, using an
        ''' angle difference of 0. Connections whose strut cannot be found are skipped.
        ''' </summary>
        Public Shared Sub RegenerateForMatchingWaleSegment(ByRef walerTag As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim angDIF As Double = 0

            For Each v In P3.SteelConnections
                If v.WALER_TAG = walerTag Then
                    If v.STRUT_TAG_TYPE = 0 Then
                        Dim s3 As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, v.STRUT_TAG)
                        If s3 Is Nothing Then GoTo NEXT_V
                        RegeneratePosition(v, P3, s3, angDIF)
                    End If
                End If
NEXT_V:
            Next
        End Sub
        ''' <summary>
        ''' g is True when the connection is at the strut's start node and False when it sits on the
        ''' strut's second wale. That choice sets which strut end, which plate tag and which offset
        ''' sign are used.
        ''' </summary>
        Public Shared Sub RegeneratePosition(ByRef c As SteelConnectionInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef s3 As MOD_Struts3D.Strut3DD, ByRef angDIF As Double)
            ' Any exception in the body is caught and ignored, so the caller gets no signal, and
            ' steps done before the failure stay in place.
            Try

                Dim w3 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P3.WaleSegments, c.WALER_TAG)
                Dim W As List(Of MOD_NodeClass.NODE)
                W = New List(Of MOD_NodeClass.NODE)
                W = w3.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                Dim S As List(Of MOD_NodeClass.NODE)
                S = New List(Of MOD_NodeClass.NODE)


                Dim g As Boolean = True
                ' S(0) and S(1) are the strut's start and end nodes; angTop below is the strut's
                ' direction from start to end.
                S = s3.GetStartEndNodes(0, P3.NODES, MOD_3D_Project.Project3D.GeneralInfo, P3.WaleSegments, False, P3, False, False)


                Dim v As New MOD_NodeClass.NODE(False)
                If s3.GENERALTYPE = 0 Then
                    If s3.UseWaleN2 = True Then
                        If c.WALER_TAG = P3.WaleSegments(s3.WL2_Index).Tag Then
                            g = False
                        End If
                    End If
                End If
                If g = True Then
                    v = S(0)
                Else
                    v = S(1)
                End If

                Dim angBot, angTop As Double
                angBot = Mod_Math.FindAnglefromX(W(0), W(1))
                angTop = Mod_Math.FindAnglefromX(S(0), S(1))

                Dim cv As MOD_NodeClass.NODE = v.Clone(False)
                'C position is same as V. That is the position of stub plate
                'but we want also the position of the end plate. 
                'so we check what is the tag of strut/wale
                'and then add offsets based on the thickness of end plates


                If g = True Then
                    ' Only tags longer than 2 characters are looked up. The node moves by the
                    ' plate thickness, backwards at the start and forwards at the end. With t1 =
                    ' 1, ConvDX = 1 and angDIF = 0, the shift is 1.
                    If s3.AttachedStartPlateTag.Length > 2 Then
                        Dim plate As MOD_SlopeStabl.BearingPlate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedStartPlateTag)
                        If Not plate Is Nothing Then
                            Dim plateT As Double = plate.t1 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX / Math.Abs(Math.Cos(angDIF))
                            v = Mod_Math.OffSetNodeObj(S(0), -plateT, angTop, 0)
                        End If
                    End If
                Else

                    If s3.AttachedEndPlateTag.Length > 2 Then
                        Dim plate As MOD_SlopeStabl.BearingPlate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedEndPlateTag)
                        If Not plate Is Nothing Then
                            Dim plateT As Double = plate.t1 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX / Math.Abs(Math.Cos(angDIF))
                            v = Mod_Math.OffSetNodeObj(S(1), plateT, angTop, 0)
                        End If
                    End If

                End If

                ' Weld paths get both positions: v at the end plate face and cv at the stub plate.
                ' SetFromWalerAndStrut then recomputes the connection from the wale and strut.
                SetWeldDrawingPathsPlan(c, s3, angDIF, g, MOD_3D_Project.Project3D.GeneralInfo, angBot, v, w3, cv, P3)
                SetFromWalerAndStrut(c, w3, s3, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, g, False, P3.WaleSegments, MOD_3D_Project.Project3D.GeneralInfo, False, P3)
            Catch ex As Exception

            End Try
        End Sub

    End Class

    Partial Public Class SteelConnectionDraw

    End Class

End Module
End Namespace
