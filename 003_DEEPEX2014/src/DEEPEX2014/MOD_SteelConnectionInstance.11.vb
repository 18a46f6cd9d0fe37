' Draws a plan-view report sketch of one steel connection, either a waler meeting a strut or
' column (tag type 0) or a waler meeting another waler (tag type 1). It then overlays the
' connection's stiffeners, welds and weld labels. DrawForReport first draws the host waler and the
' connected member around a local origin. It then shifts and rotates a clone of the connection
' onto that origin and hands the clone to DrawConnectionPlan. DrawConnectionPlan draws through
' DrawStiffenerPlan and DrawConnectionWelds and rebuilds the connection's DetectPath path and
' region from what was drawn. DetectSteelConnections3D later hit-tests those stored paths at a
' point, sets each connection's IsSelected flag and reports whether any flag changed.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionDraw
        ''' <summary>
        ''' Returns without drawing anything when the waler tag resolves to no segment. The waler is
        ''' drawn vertically, and the connected member runs from its face along the connection angle
        ''' AngHOR.
        ''' </summary>
        Public Shared Sub DrawForReport(ByRef CI As SteelConnectionInstance, ByRef g As Graphics, ByRef MyG As GraphSetting,
                                      ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer, ByRef ShowStressChecks As Boolean,
                                        ByRef MyI As ProjectInformation, ByVal OptDrawBlackWhite As Boolean, ByRef P3 As Project3D_Deep)

            Dim Plotc As Boolean
            Dim cYY As Double
            Dim cXX As Double
            Dim CoverPlate As MOD_SlopeStabl.BearingPlate
            Dim MyWaleSegment As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)
            If MyWaleSegment Is Nothing Then Exit Sub
            ' The waler's plan angle is used only at the end, to rotate the connection geometry so
            ' it lines up with the vertical waler drawn here.
            Dim WaleAngle As Double = MyWaleSegment.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)

            Dim MyWS_WALER = P3.WaleSections(MyWaleSegment.WL_Index)
            Dim Walerw As Double = MyWS_WALER.BM.D * 2.0R * MyI.ConvDX
            Dim WalerNP1 As NODE = New NODE(False)
            Dim WalerNP2 As NODE = New NODE(False)
            ' The waler spans the full vertical extent of the graph window.
            WalerNP1.Y = MyG.Ymin
            WalerNP2.Y = MyG.Ymax
            Dim ScX As Double = MyG.ScaleX
            ' The Y scale passed to DrawPlan_Beam is the horizontal scale multiplied by the unit
            ' conversion factor.
            Dim ScY As Double = MyI.ConvDX * ScX
            Dim AngRot As Double = 90.0R
            ' The waler centreline sits half a section depth left of X = 0, so its face lies on X
            ' = 0. Example: D = 0.6 and ConvDX = 1 give OFFSET = 0.3.
            Dim OFFSET As Double = 0.5R * P3.WaleSections(MyWaleSegment.WL_Index).BM.D * MyI.ConvDX
            ' All later translation and rotation is applied to CIn, not to CI, before the
            ' connection details are drawn.
            Dim CIn As SteelConnectionInstance = CI.Clone(True)
            ' MyCSN_Start is never moved here, so the connector and strut are laid out from its
            ' position along AngHOR.
            Dim MyCSN_Start As NODE = New NODE(False)
            Dim MyCSN2 As NODE = New NODE(False)
            Dim MyCSN_END As NODE = New NODE(False)

            ' Only tag types 0 and 1 are handled; any other value draws nothing.
            Select Case CI.STRUT_TAG_TYPE
                Case 0
                    ' waler to column/wall
                    ' draw waler
                    WalerNP1.X = -OFFSET
                    WalerNP2.X = -OFFSET
                    Dim PTH = New Drawing2D.GraphicsPath
                    ' The rotation of 90 turns the beam to run along the vertical waler line.
                    DrawPlan_Beam(g, MyWS_WALER.BM, Xo, Yo, MyG, ScX, ScY, WalerNP1, WalerNP2, AngRot, 0, False, 0.0R, 0.0R, PTH, Brushes.Transparent, True)
                    WalerNP2.X = 0
                    WalerNP1.X = 0

                    ' draw strut
                    Dim STrut As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, CI.STRUT_TAG)
                    Dim strutWidth As Double = STrut.PlanWidth(P3)
                    Dim MyCSN1 As New NODE(False)

                    ' The drawn strut length is fixed at twice the strut's own plan width. It is
                    ' captured before strutWidth is replaced by the connector depth in cases 1 to
                    ' 3.
                    Dim Tempw As Double = strutWidth * 2.0
                    ' In the bearing plate case the strut end is cut at -AngHOR. The connector
                    ' cases reset this to 0 because the connector beam carries the -AngHOR cut
                    ' instead.
                    Dim TempAng As Double = -CI.AngHOR
                    Select Case CI.ConnectionBeamType
                        Case 0 ' bearing plate
                            Dim MyBP As BearingPlate
                            ' Takes the start or end plate according to which strut end meets this
                            ' waler. A tag of three characters or fewer counts as no plate.
                            If CI.IsAtStartOfStrut(STrut, P3.WaleSegments) Then
                                If STrut.AttachedStartPlateTag.Length > 3 Then
                                    MyBP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, STrut.AttachedStartPlateTag)
                                End If
                            Else
                                If STrut.AttachedEndPlateTag.Length > 3 Then
                                    MyBP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, STrut.AttachedEndPlateTag)
                                End If
                            End If
                            If MyBP IsNot Nothing Then
                                Dim BPP = New Drawing2D.GraphicsPath
                                ' The plate is drawn at MyCSN2 and rotated by a quarter turn.
                                ' MyCSN2 then moves by the plate thickness so the strut begins
                                ' behind it. Example: t1 = 0.025 and ConvDX = 1 shift the strut
                                ' 0.025.
                                MyBP.DrawPlan(g, MyCSN2, MyG, Xo, Yo, MyI, 0.5 * PI, Drawing.Color.Yellow, BPP)
                                Dim BP_OFFSET As Double = MyBP.t1 * MyI.ConvDX

                                MyCSN2.X += BP_OFFSET
                            End If

                        Case 1 ' channel sections
                            ' Channel and tube connectors use the stub length for the connector
                            ' run. The welded case leaves cYY at 0.
                            Plotc = True
                            cYY = CI.Stub_L
                            TempAng = 0.0#
                            strutWidth = CI.ConnectorBeam.D * MyI.ConvDX
                        Case 2 ' circular hollow sections
                            Plotc = True
                            cYY = CI.Stub_L
                            TempAng = 0.0#
                            strutWidth = CI.ConnectorBeam.D * MyI.ConvDX
                        Case 3 ' welded connector beam
                            Plotc = True
                            TempAng = 0.0#
                            strutWidth = CI.ConnectorBeam.D * MyI.ConvDX
                    End Select
                    Dim BRSH1 = New Drawing.SolidBrush(Color.Transparent)
                    Dim GRP1 = New Drawing2D.GraphicsPath
                    If Plotc Then
                        Dim COVER_PLATE_THK As Double = 0.0#
                        Select Case CI.ConnectionBeamType
                            Case 3 ' welded connector beam
                                ' Only the welded connector looks up a cover plate, so
                                ' COVER_PLATE_THK stays 0 for channel and tube connectors.
                                CoverPlate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, CI.CoverPlateTag)
                                If CoverPlate IsNot Nothing Then COVER_PLATE_THK = CoverPlate.t1

                        End Select
                        ' This is the connector length. It is the stub distances plus half the
                        ' member width times tan|AngHOR|, so the far corner of an angled end still
                        ' reaches. Example: Stub_C = 0.1, cYY = 0.3, width 0.4, AngHOR = 45 and
                        ' ConvDX = 1 give 0.4 + 0.2 = 0.6.
                        Dim PL_W As Double = (CI.Stub_C + cYY) * Project3D.GeneralInfo.ConvDX + 0.5 * strutWidth * Math.Tan(Math.Abs(RAD(CI.AngHOR)))
                        Select Case CI.ConnectionBeamType
                            Case 1, 2 ' channel sections, circular hollow sections
                                ' The strut start offset is Stub_C plus the cover plate thickness,
                                ' with the same angled-corner allowance as PL_W.
                                Dim PL_W0 As Double = (CI.Stub_C + COVER_PLATE_THK) * Project3D.GeneralInfo.ConvDX + 0.5 * strutWidth * Math.Tan(Math.Abs(RAD(CI.AngHOR)))
                                cXX = PL_W0
                            Case 3 ' welded connector beam
                                cXX = (CI.Stub_C + COVER_PLATE_THK) * Project3D.GeneralInfo.ConvDX + 0.5 * strutWidth * Math.Tan(Math.Abs(RAD(CI.AngHOR)))
                        End Select
                        ' MyCSN1 is the connector's far end and MyCSN2 the strut's start. Both are
                        ' placed along AngHOR measured from MyCSN_Start.
                        MyCSN1.X = MyCSN_Start.X + PL_W * Math.Cos(RAD(CI.AngHOR))
                        MyCSN1.Y = MyCSN_Start.Y + PL_W * Math.Sin(RAD(CI.AngHOR))
                        MyCSN2.X = MyCSN_Start.X + cXX * Math.Cos(RAD(CI.AngHOR))
                        MyCSN2.Y = MyCSN_Start.Y + cXX * Math.Sin(RAD(CI.AngHOR))
                        Dim ANG_HOR As Double = CI.AngHOR
                        ' The connector beam runs from the start node to MyCSN1, with its end cut
                        ' at -AngHOR.
                        DrawPlan_Beam(g, CIn.ConnectorBeam, Xo, Yo, MyG, ScX, ScY, MyCSN_Start, MyCSN1, 90.0#, 0.0#, False, -ANG_HOR, 0.0#, GRP1, BRSH1, False)
                        If CoverPlate IsNot Nothing Then
                            Dim BPP = New Drawing2D.GraphicsPath
                            ' The cover plate sits at the connector's far end, turned by the
                            ' connection angle on top of a quarter turn.
                            CoverPlate.DrawPlan(g, MyCSN1, MyG, Xo, Yo, MyI, 0.5 * PI + RAD(CI.AngHOR), Drawing.Color.Yellow, BPP)
                        End If
                    End If
                    ' The strut end lies Tempw along AngHOR from the strut start.
                    MyCSN_END.X = MyCSN2.X + Tempw * Math.Cos(RAD(CI.AngHOR))
                    MyCSN_END.Y = MyCSN2.Y + Tempw * Math.Sin(RAD(CI.AngHOR))
                    ' The strut is drawn with the section found through STrut.SP_Index.
                    DrawPlan_Beam(g, P3.Struts(STrut.SP_Index).BM, Xo, Yo, MyG, ScX, ScY, MyCSN2, MyCSN_END, 90.0#, 0.0#, False, TempAng, 0.0#, GRP1, BRSH1, False)
                    ' The strut node at this connection's end becomes the reference point that is
                    ' moved to the drawing origin.
                    Dim NODES = STrut.GetStartEndNodes(0, P3.NODES, MyI, P3.WaleSegments, False, P3, False, False)
                    Dim Me_RefNode As New NODE(False)
                    If CI.IsAtStartOfStrut(STrut, P3.WaleSegments) Then
                        Me_RefNode = NODES(0).Clone(False)
                    Else
                        Me_RefNode = NODES(1).Clone(False)
                    End If
                    Dim ANGLE_OF_TRANSFORM As Double = 0.5 * PI - WaleAngle ' the waler is drawn at its horizontal angle so we need to subtract this to get the new rotation to horizontal
                    ' CIn is asked to shift by the negated reference coordinates and rotate by π/2
                    ' minus the waler angle. Example: a waler at angle 0 turns the details by 90°
                    ' to match the vertical waler.
                    CIn.TransposeAndRotate(-Me_RefNode.X, -Me_RefNode.Y, Me_RefNode, ANGLE_OF_TRANSFORM)
                    ' The details are always drawn active, with stress colouring off.
                    DrawConnectionPlan(CIn, True, g, MyG, Xo, Yo, MyN, False, P3.Frame3DisCalculated)
                    Dim NOTATIONS = GenerateWeldNotes(CIn, g, MyG, MyI, True)
                    For Each NT In NOTATIONS
                        NT.Draw(g, MyG, Xo, Yo, Pens.Black)
                    Next

                ' For this case STRUT_TAG holds the second waler's tag.
                Case 1 ' waler to waler
                    Dim Me_RefNode As New NODE(False)
                    Dim MyW2W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.STRUT_TAG)
                    Dim WalerAngleStart As Double
                    Dim WalerAngleEnd As Double
                    ' When this waler's end node N2 is the other waler's start node N1, the joint
                    ' is at NP2, so the top end is trimmed. Y = ConvDX·(D2·cos a/2 − D1/2·tan a).
                    ' Example: D1 = D2 = 0.6 and a = 0 give 0.3.
                    If MyWaleSegment.N2 = MyW2W.N1 Then
                        WalerNP2.Y = 0.0# + MyI.ConvDX * (P3.WaleSections(MyW2W.WL_Index).BM.D * Math.Cos(RAD(CI.AngHOR)) / 2.0# - 0.5 * P3.WaleSections(MyWaleSegment.WL_Index).BM.D _
                              * Math.Tan(RAD(CI.AngHOR)))
                        WalerAngleEnd = CI.AngHOR
                    Else
                        ' Otherwise the joint is at the start, and NP1 is trimmed below the origin
                        ' by ConvDX·(D2·cos a/2 + D1/2·tan a). Example: 0.6 and 0.6 at a = 0 give
                        ' −0.3.
                        WalerNP1.Y = 0.0# - MyI.ConvDX * (P3.WaleSections(MyW2W.WL_Index).BM.D * Math.Cos(RAD(CI.AngHOR)) / 2.0# + 0.5R * P3.WaleSections(MyWaleSegment.WL_Index).BM.D _
                              * Math.Tan(RAD(CI.AngHOR)))
                        WalerAngleStart = CI.AngHOR
                    End If
                    Dim BRSH1 = New Drawing.SolidBrush(Color.Transparent)

                    Dim Draw_Angle As Double = CI.AngHOR
                    WalerNP1.X = -OFFSET
                    WalerNP2.X = -OFFSET
                    Dim PTH1 = New Drawing2D.GraphicsPath
                    ' Whichever end angle the branch did not set stays 0, giving a square cut at
                    ' the free end.
                    DrawPlan_Beam(g, MyWS_WALER.BM, Xo, Yo, MyG, ScX, ScY, WalerNP1, WalerNP2, AngRot, 0.0#, False, WalerAngleStart, WalerAngleEnd, PTH1, Brushes.Transparent, True)
                    WalerNP2.X = 0
                    WalerNP1.X = 0

                    ' Walers Connected
                    Dim PTH = New Drawing2D.GraphicsPath
                    Dim Walerw2 As Double = P3.WaleSections(MyW2W.WL_Index).BM.D * MyI.ConvDX * 2.0R
                    ' The second waler runs from MyCSN2 over twice its depth along AngHOR, with
                    ' its end cut at -AngHOR.
                    MyCSN_END.X = MyCSN2.X + Walerw2 * Math.Cos(RAD(CI.AngHOR))
                    MyCSN_END.Y = MyCSN2.Y + Walerw2 * Math.Sin(RAD(CI.AngHOR))
                    DrawPlan_Beam(g, P3.WaleSections(MyW2W.WL_Index).BM, Xo, Yo, MyG, ScX, ScY,
                                  MyCSN2, MyCSN_END, AngRot, 0.0#, False, -CI.AngHOR, 0.0#, PTH, BRSH1, False)
                    Dim ANGLE_OF_TRANSFORM As Double = 0.5 * PI - WaleAngle ' the waler is drawn at its horizontal angle so we need to subtract this to get the new rotation to horizontal

                    ' For waler-to-waler joints the reference point comes from the generator
                    ' rather than a strut node.
                    Me_RefNode = SteelConnectionGenerator.WalerToWalerReferenceNode(MyWaleSegment, MyW2W, CIn, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, Project3D.GeneralInfo, P3)
                    CIn.TransposeAndRotate(-Me_RefNode.X, -Me_RefNode.Y, Me_RefNode, ANGLE_OF_TRANSFORM)
                    DrawConnectionPlan(CIn, True, g, MyG, Xo, Yo, MyN, False, P3.Frame3DisCalculated)
                    Dim NOTATIONS = GenerateWeldNotes(CIn, g, MyG, MyI, True)
                    For Each NT In NOTATIONS
                        NT.Draw(g, MyG, Xo, Yo, Pens.Black)
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Builds one label per strut weld whose side index yields a nonzero X. Every label shares
        ''' Y = Ymax/1.5. Example: Ymax = 300 gives Y = 200 and inner offsets of about 85.7.
        ''' </summary>
        Public Shared Function GenerateWeldNotes(ByRef c As SteelConnectionInstance, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByVal optLimitY As Boolean) As List(Of WeldNotation)
            Dim RESULT As New List(Of WeldNotation)
            Dim Y_Ext = MyG.Ymax / 1.5
            Dim Y_In = MyG.Ymax / 2.5
            Dim Y_InCentr = MyG.Ymax / 3.5
            ' Eighty percent of the window limits is passed on for the optLimitY clamp.
            Dim MaxYForNotation As Double = 0.8 * MyG.Ymax
            Dim MinYForNotation As Double = 0.8 * MyG.Ymin
            ' The label sign is −1 when AngHOR ≥ 0 and +1 when it is negative, which mirrors the
            ' connector-start label.
            Dim SIGN_X_AXIS As Double = -1
            If c.AngHOR < 0 Then SIGN_X_AXIS = 1


            For Each SW In c.StrutWelds
                Dim Draw_X As Double = 0
                Dim Draw_Y As Double = Y_Ext
                Dim IsConnectorSide As Boolean = False
                ' VB cases do not fall through, so only sides 0, 1, 7 and 10 set Draw_X. Empty
                ' cases, including 6, keep 0 and produce no label.
                Select Case SW.SideIndex
                    Case 0 'Path_LeftWall_Start,
                        Draw_X = Y_Ext
                    Case 1 'Path_RightWall_Start,
                        Draw_X = Y_InCentr
                        ' The label is marked as on the connector side when the connection also
                        ' has a weld on side 11. Sides 7 and 10 test sides 9 and 4 the same way.
                        If c.IncludesWeldOnSide(11) Then IsConnectorSide = True
                    Case 2 'Path_Section_Start,
                    Case 3 'Path_Section_End,
                    Case 4 'Path_RightWall_End,
                    Case 5 'Path_LeftWall_End,
                    Case 6 'Stiff_Left_Path_Start,
                    Case 7 'Stiff_Right_Path_Start,
                        Draw_X = -Y_InCentr
                        If c.IncludesWeldOnSide(9) Then IsConnectorSide = True
                    Case 8 'Stiff_Left_Path_End,
                    Case 9 'Stiff_Right_Path_End,
                    Case 10 'Path_Connector_Start,
                        Draw_X = Y_InCentr * SIGN_X_AXIS
                        If c.IncludesWeldOnSide(4) Then IsConnectorSide = True
                    Case 11 'Path_Connector_End,
                    Case 12 'Stiffener_Detail,
                End Select
                ' A zero X means no label. When Ymax is 0, every offset is 0 and the list stays
                ' empty.
                If Not Draw_X = 0 Then
                    RESULT.Add(WeldNotation.SetFromWeldAndPath(Draw_Y, Draw_X, SW, MyI, optLimitY, MaxYForNotation, MinYForNotation, IsConnectorSide))
                End If

            Next
            Return RESULT
        End Function
        ''' <summary>
        ''' Draws the stiffeners and welds of an already positioned connection and rebuilds
        ''' DetectPath. That path is what DetectSteelConnections3D tests.
        ''' </summary>
        Public Shared Sub DrawConnectionPlan(ByRef C As SteelConnectionInstance, ByRef IsActive As Boolean, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer, ByRef ShowStressChecks As Boolean, ByRef Frame3DisCalculated As Boolean)

            Dim ST As SteelConnectionDeepResults
            Dim TempshowS As Boolean = ShowStressChecks
            ' Results are fetched only when the frame is calculated and checks are requested.
            ' Without them the colours stay yellow for stiffeners and violet for welds.
            If Frame3DisCalculated And ShowStressChecks Then
                ST = SteelConnectionDeepResults.ReturnBasedOnStageNumber(C.RES, MyN)
            End If
            If ST Is Nothing Then TempshowS = False
            ' Bearing plate connections always restart the path. Other types keep an existing path
            ' of up to 12 points, so its figures stay in the hit region, and only a larger path is
            ' discarded.
            If C.ConnectionBeamType = 0 Then ' bearing plate
                If C.DetectPath.GRP IsNot Nothing Then C.DetectPath.GRP.Dispose()
                C.DetectPath.GRP = New Drawing2D.GraphicsPath
            Else
                If C.DetectPath.GRP Is Nothing Then
                    C.DetectPath.GRP = New Drawing2D.GraphicsPath
                Else
                    If C.DetectPath.GRP.PointCount > 12 Then C.DetectPath.GRP.Dispose() : C.DetectPath.GRP = New Drawing2D.GraphicsPath
                End If
            End If

            If C.DetectPath.REG IsNot Nothing Then C.DetectPath.REG.Dispose()
            C.DetectPath.REG = New Region
            Dim bColor As Color = Color.Yellow
            ' Stiffener fill comes from the stage summary stress check ratio.
            If TempshowS Then bColor = ModMain.interpolatedColor(ST.RES.StiffStageSummary.StressCheck)
            ' draw stiffeners
            For Each STF As SteelStiffener In C.Stiffeners
                If STF.LocationType = 1 Then
                    Dim STPATH = New Drawing2D.GraphicsPath

                    DrawStiffenerPlan(STF, False, g, MyG, Xo, Yo, STPATH, bColor)
                    STPATH.Dispose()

                End If
            Next
            For Each STF As SteelStiffener In C.Stiffeners
                If STF.LocationType = 0 Then
                    Dim STPATH = New Drawing2D.GraphicsPath

                    DrawStiffenerPlan(STF, IsActive, g, MyG, Xo, Yo, STPATH, bColor)
                    C.DetectPath.GRP.AddPath(STPATH, False)
                    STPATH.Dispose()
                End If
            Next


            If C.STRUT_TAG_TYPE = 0 Then ' walers
                If C.ConnectionBeamType = 3 Then
                End If
            End If
            ' A weld path is merged only if it holds at least two points.
            If C.StrutWelds.Count > 0 Or C.ConnectorWelds.Count > 0 Then
                Dim WELD = New Drawing2D.GraphicsPath
                DrawConnectionWelds(C, IsActive, g, MyG, Xo, Yo, WELD, TempshowS, ST)
                If WELD IsNot Nothing Then
                    If WELD.PathPoints IsNot Nothing Then
                        If WELD.PathPoints.GetUpperBound(0) > 0 Then
                            C.DetectPath.GRP.AddPath(WELD, False)
                        End If
                    End If
                End If
                If WELD IsNot Nothing Then WELD.Dispose()
            End If
            ' Figures are closed so the region covers filled areas. The empty Region created above
            ' is then replaced by one built from the path.
            C.DetectPath.GRP.CloseAllFigures()
            Dim Temp = New Region(C.DetectPath.GRP)
            C.DetectPath.REG.Dispose()
            C.DetectPath.REG = Temp
        End Sub

        ''' <summary>
        ''' Needs at least three path points. Maps world to pixel as x = Xo + (X − Xmin)·ScaleX and
        ''' y = Yo + (Ymax − Y)·ScaleY, so Y grows upward. Example: Xo = 10, Xmin = 0, ScaleX = 2
        ''' and X = 5 give 20.
        ''' </summary>
        Public Shared Sub DrawStiffenerPlan(ByRef C As SteelStiffener, ByRef IsActive As Boolean, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef FillColor As Color)
            Dim P1 As Pen = New Pen(Color.Black)
            Dim Brsh As SolidBrush = New SolidBrush(FillColor)
            Dim ii6 As Integer = C.Path.Count - 1
            If Not C.Path.Count > 2 Then P1.Dispose() : Brsh.Dispose() : Exit Sub
            Dim TArray() As Point = New Point(ii6) {}
            For i As Integer = 0 To ii6
                TArray(i).X = CInt(Xo + (C.Path(i).X - MyG.Xmin) * MyG.ScaleX)
                TArray(i).Y = CInt(Yo + (MyG.Ymax - C.Path(i).Y) * MyG.ScaleY)
            Next
            GRP.AddLines(TArray)
            GRP.CloseFigure()
            ' Active stiffeners are filled with FillColor and outlined in black. Inactive ones are
            ' only outlined, in dashed grey. In both cases the closed polygon stays in GRP for the
            ' caller.
            If IsActive Then
                g.FillPath(Brsh, GRP)
            Else
                P1.Color = Color.Gray
                P1.DashStyle = Drawing2D.DashStyle.Dash
            End If
            g.DrawPath(P1, GRP)
            P1.Dispose()
            Brsh.Dispose()
        End Sub
        ''' <summary>
        ''' Returns the indices of connections whose stored path contains (MyX, MyY) and updates
        ''' their IsSelected flags. It only ever sets ChangeHasOccured to True, so the caller
        ''' supplies its starting value.
        ''' </summary>
        Public Shared Function DetectSteelConnections3D(ByRef STR As List(Of SteelConnectionInstance), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef OptShowAll As Boolean, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep, ByVal OptExamineVisible As Boolean) As List(Of Integer)
            Dim ii As Integer = 0
            Dim RESULT As New List(Of Integer)
            If STR Is Nothing Then Return RESULT
            If STR.Count = 0 Then Return RESULT
            Dim IMAX As Integer = STR.Count - 1
            ' With OptExamineVisible set, the visible count bounds every loop, including the
            ' show-all loops that index STR directly.
            If OptExamineVisible Then IMAX = P3.SteelConnectionsVisible.Count - 1
            If IMAX < 0 Then Return RESULT
            Dim DETECTED_PREV(IMAX) As Boolean
            Dim PREVID As Integer = -1
            ' Show-all mode clears every flag and then tests every connection. An exception skips
            ' only that entry.
            If OptShowAll Then
                For ii = 0 To IMAX
                    If STR(ii).DetectPath Is Nothing Then STR(ii).DetectPath = New DetectionPath(0, 0, 0, 0)
                    DETECTED_PREV(ii) = STR(ii).DetectPath.IsSelected
                    STR(ii).DetectPath.IsSelected = False
                Next
                For ii = 0 To IMAX
                    Try
                        If STR(ii).DetectPath.IsDetectedOnlyGraphicsPath(MyX, MyY) Then
                            RESULT.Add(ii)
                            STR(ii).DetectPath.IsSelected = True
                        End If
                    Catch ex As Exception
                    End Try
                Next

            Else
                ' Visible mode returns indices into P3.SteelConnections, not positions in the
                ' visible list, and compares each flag as it goes.
                If OptExamineVisible Then
                    IMAX = P3.SteelConnectionsVisible.Count - 1
                    ReDim DETECTED_PREV((IMAX))
                    For ii = 0 To IMAX
                        Dim MYINDEX As Integer = P3.SteelConnectionsVisible(ii)
                        Dim MyCS As SteelConnectionInstance = P3.SteelConnections(MYINDEX)
                        If MyCS.DetectPath Is Nothing Then MyCS.DetectPath = New DetectionPath(0, 0, 0, 0)
                        DETECTED_PREV(ii) = MyCS.DetectPath.IsSelected
                        MyCS.DetectPath.IsSelected = False
                        If MyCS.DetectPath.IsDetectedOnlyGraphicsPath(MyX, MyY) Then
                            RESULT.Add(MYINDEX)
                            MyCS.DetectPath.IsSelected = True
                        End If
                        If Not DETECTED_PREV(ii) = MyCS.DetectPath.IsSelected Then ChangeHasOccured = True
                    Next
                    ' Jumping to the exit skips the final comparison loop, which indexes STR by
                    ' position.
                    GoTo EXITOPT
                End If
                For ii = 0 To IMAX
                    If STR(ii).DetectPath Is Nothing Then STR(ii).DetectPath = New DetectionPath(0, 0, 0, 0)
                    DETECTED_PREV(ii) = STR(ii).DetectPath.IsSelected
                    STR(ii).DetectPath.IsSelected = False

                Next
                ' Outside show-all mode, a connection is tested only if its waler is active at
                ' stage MyN and its Z lies within 0.5 of the lowest level.
                Dim LoweestLevel As Double = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
                For ii = 0 To IMAX
                    Try
                        Dim WaleSegments = WaleSegment.ReturnFromTag(P3.WaleSegments, STR(ii).WALER_TAG)
                        ' Jumping to cont1 skips the test. A missing waler raises inside the Try
                        ' and is skipped as well.
                        If Not WaleSegments.IsActiveGeneral(MyN) Then GoTo cont1
                        If Not VAL_IsWithinTolerance(STR(ii).Z, LoweestLevel, 0.5) Then GoTo cont1
                        If STR(ii).DetectPath.IsDetectedOnlyGraphicsPath(MyX, MyY) Then
                            RESULT.Add(ii)
                            STR(ii).DetectPath.IsSelected = True
                        End If
cont1:
                    Catch ex As Exception
                    End Try

                Next
            End If

            ' Stops at the first flag that differs from its earlier value.
            For ii = 0 To IMAX
                If Not DETECTED_PREV(ii) = STR(ii).DetectPath.IsSelected Then ChangeHasOccured = True : Exit For

            Next
EXITOPT:
            Return RESULT
        End Function
        ''' <summary>
        ''' Appends each drawn weld to GRP for hit testing and skips welds with fewer than three
        ''' points. With stress checks on, strut welds take the weld stress ratio colour and
        ''' connector welds the stub weld check colour; otherwise both are violet.
        ''' </summary>
        Public Shared Sub DrawConnectionWelds(ByRef C As SteelConnectionInstance, ByRef IsActive As Boolean, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef GRP As Drawing2D.GraphicsPath, ByRef ShowStressChecks As Boolean, ByRef RES As SteelConnectionDeepResults)

            Dim STRUT_WELD_COLOR = Color.Violet
            Dim STUB_WELD_COLOR = Color.Violet
            If ShowStressChecks Then STRUT_WELD_COLOR = ModMain.interpolatedColor(RES.RES.WeldsStressRatio)

            For Each CW In C.StrutWelds
                Dim WL = New Drawing2D.GraphicsPath
                If CW.Path.Count > 2 Then
                    DrawWeld(CW, IsActive, g, MyG, Xo, Yo, WL, STRUT_WELD_COLOR)
                    GRP.AddPath(WL, False)
                End If
                WL.Dispose()

            Next
            For Each CW In C.ConnectorWelds
                Dim Wl = New Drawing2D.GraphicsPath
                If ShowStressChecks Then STUB_WELD_COLOR = ModMain.interpolatedColor(RES.RES.Stub_WeldResistanceStressCheck)
                If CW.Path.Count > 2 Then
                    DrawWeld(CW, IsActive, g, MyG, Xo, Yo, Wl, STUB_WELD_COLOR)
                    GRP.AddPath(Wl, False)
                End If
                Wl.Dispose()

            Next

        End Sub


    End Class
End Module
End Namespace
