' Draws a 3D strut in plan view onto a GDI+ Graphics surface, choosing the drawing routine by the
' strut's section type: steel, hydraulic, timber or concrete. DrawPlan_3DStrut resolves the end
' nodes and wall angles on its first call and caches them in PT, THETAWL1 and THETAWL2 for later
' calls. It then computes the end bevel angles and draws the members, connector stubs, cover
' plates and bearing plates, collecting their outlines into detection paths. On top of that it can
' place a stress-ratio label, length markers and the strut name, each rotated to run along the
' strut. DrawPlan_3DStrut_Temporary draws a strut from its first node to a node supplied by the
' caller, in fixed colours. In both methods, any exception ends drawing silently.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_WallPerimeters
Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD

        ''' <summary>
        ''' SP_Index selects the section record from the list that matches StrutSectionType. MyN
        ''' indexes the stress-check results, and MyDrawResults(25) switches the stress display on.
        ''' BETA is ByRef and is overwritten here, so the caller gets back the rotation used for the
        ''' last member drawn.
        ''' </summary>
        Public Sub DrawPlan_3DStrut(ByRef g As Graphics, ByRef NN As List(Of NODE),
                                    ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                    ByRef MyHeight As Integer, ByRef MyWidth As Integer,
                                    ByRef Xo As Double, ByRef Yo As Double,
                                    ByRef SCLP As Double, ByRef SCL As Double,
                                    ByRef BETA As Double, ByRef C_Off As Double,
                                    ByRef AutoC_off As Boolean, ByRef WLS As List(Of WaleSegment),
                                    ByRef MyN As Integer, ByRef MyDrawResults() As Boolean,
                                    ByRef OptDrawBlackWhite As Boolean, ByRef OptShowName As Boolean,
                                    ByRef WP As List(Of WallPerimeter), ByRef OptShowSTRsection As Boolean,
                                    ByRef P3 As Project3D_Deep)

            Try

                Dim SP_Index As Integer = Me.SP_Index
                Dim N1 As NODE = NN(Me.N1).Clone(False)
                Dim N2 As New NODE(False)
                ' A negative Me.N2 leaves N2 as a default node; its real position then comes from
                ' SetStartAndEndNodes below.
                If Me.N2 >= 0 Then
                    N2 = NN(Me.N2).Clone(False)
                End If
                Dim Y1 As New SteelBeam

                Dim WLBETA1 As Double = 0.0
                Dim WLBETA2 As Double = 0.0

                Dim N_Multi As Integer
                Dim iiii As Integer
                Dim WLID1 As Double = 0.0
                Dim WLID2 As Double = 0.0
                Dim OFF1 As Double = 0.0
                Dim OFF2 As Double = 0.0

                Dim NOF1 As Double = 0.0
                Dim NOF2 As Double = 0.0

                ' The wale offsets are taken only for ends that use a wale and only when
                ' GENERALTYPE is not 3; otherwise NOF1 and NOF2 stay zero.
                If Me.GENERALTYPE <> 3 Then
                    If Me.UseWaleN1 Then NOF1 = Me.OFFset1
                    If Me.UseWaleN2 Then NOF2 = Me.OFFset2
                End If

                Dim START_WALL_ANGLE As Double = 0.0
                Dim END_WALL_ANGLE As Double = 0.0
                ' For GENERALTYPE 4, both ends take the horizontal angle, in radians, of the wale
                ' segment at WL1_Index, so the end angles are identical.
                If Me.GENERALTYPE = 4 Then
                    Dim IsFirst As Boolean = False
                    START_WALL_ANGLE = P3.WaleSegments(WL1_Index).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters,
                                                                                            IsFirst)
                    END_WALL_ANGLE = START_WALL_ANGLE
                End If

                Dim Has_Start_Connector As Boolean = False
                Dim HAS_End_Connector As Boolean = False

1234:           'ASSIGN START AND ENDING POINTS TO THE ELEVATION NODES OF THE 3d strut
                'EITHER WALE 2d NODES OR SIMPLE COORDINATES
                If PT.Count = 0 Then
                    ' This branch runs only while PT is empty. The ends and wall angles are
                    ' resolved from nodes, wall perimeters and wales, then stored in PT, THETAWL1
                    ' and THETAWL2. Later calls, and the jump back to label 1234, reuse the stored
                    ' values and only re-evaluate the connector flags. Emptying PT forces a fresh
                    ' resolution.
                    SetStartAndEndNodes(N1, N2, NN,
                                        START_WALL_ANGLE, END_WALL_ANGLE,
                                        WP, WLS,
                                        True, P3, Has_Start_Connector, HAS_End_Connector)
                    PT.Add(N1)
                    PT.Add(N2)
                    Me.THETAWL1 = START_WALL_ANGLE
                    Me.THETAWL2 = END_WALL_ANGLE
                Else
                    ' PT(0) holds the start end and PT(1) holds the end end, in the order they
                    ' were added above.
                    N1 = PT.Item(0).Clone(False)
                    N2 = PT.Item(1).Clone(False)
                    START_WALL_ANGLE = Me.THETAWL1
                    END_WALL_ANGLE = Me.THETAWL2
                    HasStartEndConnectors(N1, N2, NN,
                                START_WALL_ANGLE, END_WALL_ANGLE,
                                WP, WLS,
                                True, P3, Has_Start_Connector, HAS_End_Connector)
                End If

                Dim NS1 As New NODE(False)
                Dim NS2 As New NODE(False)

                ' When either end has a connector, a second pair, NS1 and NS2, is resolved with
                ' the final flag False. These are the starting points of the connector stub beams.
                ' N1 and N2 stay the ends of the main member.
                If Has_Start_Connector Or HAS_End_Connector Then
                    Dim HAs_Start_Connectors As Boolean = False
                    Dim Has_End_Connectors As Boolean = False
                    SetStartAndEndNodes(NS1, NS2, NN, START_WALL_ANGLE, END_WALL_ANGLE,
                                    WP, WLS,
                                    False, P3, HAs_Start_Connectors, Has_End_Connectors)
                End If
                Dim DTHETA As Double
                ' Fills WLBETA1 and WLBETA2 with the end bevel angles passed to every
                ' DrawPlan_Beam call. It also fills DTHETA, which orients the cover plates.
                SetStrutAnglesThetaOneTwoDegrees(WLBETA1, WLBETA2,
                             N1, N2, START_WALL_ANGLE, END_WALL_ANGLE, NN, WP, WLS, P3, DTHETA)

                ' The rotation about the member axis starts at zero; only a flat steel section
                ' raises it to 90.
                BETA = 0.0
                ' This is the default fill colour from the stress check. The timber case replaces
                ' this brush, and the single Dispose after the Select releases whichever brush is
                ' current.
                Dim BCOLOR As Color = Return_StressCheckColor(MyN, MyDrawResults, OptDrawBlackWhite, P3.Frame3DisCalculated, P3.HydraulicStruts)
                Dim BSPEN As Brush = New SolidBrush(BCOLOR)

                ' Section type 0 reads P3.Struts, 1 reads HydraulicStruts, 2 reads
                ' TimberStrutSections and 3 reads Slabs, all at SP_Index. Any other value draws no
                ' member, but the labels below are still drawn.
                Select Case Me.StrutSectionType
                    Case 0
                        Pass_Strut_To_Beam(P3.Struts(SP_Index), Y1)
                        If P3.Struts(SP_Index).BM.IsFlat = True Then BETA = 90.0

                        If P3.Struts(SP_Index).IsDoubleMember Then
                            'SPLIT STRUT FOR CORRECT POSITION OF DOUBLE MEMBERS
                            Dim NST1 As New NODE(False)
                            Dim NST2 As New NODE(False)
                            Dim NED1 As New NODE(False)
                            Dim NED2 As New NODE(False)

                            ' A double member is drawn as two parallel beams, each shifted half of
                            ' Hspace to either side of the centre line, along the direction
                            ' perpendicular to the wall angle.
                            Dim DCC As Double = P3.Struts(SP_Index).Hspace / 2.0
                            Dim AGL1 As Double = START_WALL_ANGLE + 90.0 * (Math.PI / 180.0)
                            Dim AGL2 As Double = END_WALL_ANGLE + 90.0 * (Math.PI / 180.0)
                            Dim ANGZ As Double = FindAnglefromX(N1, N2)

                            ' Dividing by the absolute cosine of the angle between strut and wall
                            ' stretches the shift. With the strut parallel to the wall angle, CSz
                            ' = 1 and each member moves Hspace/2. At a 60° difference, CSz = 0.5
                            ' and each member moves a full Hspace.
                            Dim CSz As Double = Math.Abs(Math.Cos(ANGZ - START_WALL_ANGLE))
                            Dim CEz As Double = Math.Abs(Math.Cos(ANGZ - END_WALL_ANGLE))

                            ' Member 1 runs from the start node shifted along +AGL1 to the end
                            ' node shifted along −AGL2; member 2 takes the mirrored shifts at both
                            ' ends.
                            NST1.X = N1.X + DCC * Math.Cos(AGL1) / CSz
                            NST1.Y = N1.Y + DCC * Math.Sin(AGL1) / CSz
                            NED1.X = N2.X - DCC * Math.Cos(AGL2) / CEz
                            NED1.Y = N2.Y - DCC * Math.Sin(AGL2) / CEz

                            NST2.X = N1.X - DCC * Math.Cos(AGL1) / CSz
                            NST2.Y = N1.Y - DCC * Math.Sin(AGL1) / CSz
                            NED2.X = N2.X + DCC * Math.Cos(AGL2) / CEz
                            NED2.Y = N2.Y + DCC * Math.Sin(AGL2) / CEz

                            Dim GP1 As New GraphicsPath
                            Dim GP2 As New GraphicsPath

                            DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                    SCLP, SCL,
                                    NST1, NED1, BETA, C_Off, AutoC_off,
                                    WLBETA1, WLBETA2, GP1, BSPEN, True)

                            DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                    SCLP, SCL,
                                    NST2, NED2, BETA, C_Off, AutoC_off,
                                    WLBETA1, WLBETA2, GP2, BSPEN, True)
                            ' The detection area is reset and rebuilt from the two member outlines
                            ' only, so outlines from earlier draws do not accumulate.
                            Me.DetectPath.GRP.Reset()
                            Me.DetectPath.GRP.AddPath(GP1, True)
                            Me.DetectPath.GRP.AddPath(GP2, False)
                            ' Flange braces span between the four split end points, so they follow
                            ' both members.
                            If P3.Struts(SP_Index).FlangeIsBraced = True Then
                                DrawPlan_FlangeBraces(g, NST1, NST2, NED1, NED2,
                                                  MyG, P3.Struts(SP_Index),
                                                  SCLP, Xo, Yo, MyI)
                            End If

                        Else
                            Dim G1 As GraphicsPath
                            ' Without connectors, a bearing plate is drawn at each end, oriented a
                            ' quarter turn from the wall angle. OFF1 and OFF2 are handed to the
                            ' plate routines and tested afterwards.
                            If Has_Start_Connector = False And HAS_End_Connector = False Then
                                G1 = New GraphicsPath
                                Dim G2 As New GraphicsPath
                                DrawStartPlate(g, MyG, Xo, Yo, N1, START_WALL_ANGLE + Math.PI / 2.0, OFF1, G1, P3.BearingPlates, P3.GeneralInfo)
                                DrawEndPlate(g, MyG, Xo, Yo, N2, END_WALL_ANGLE + Math.PI / 2.0, OFF2, G2, P3.BearingPlates, P3.GeneralInfo)
                                'CORRECT DISTANCES TO THE END OF BEARING PLATES

                                Dim ANG As Double = FindAnglefromX(N1, N2)
                                ' A positive plate offset moves the member end by that distance
                                ' along the wall angle minus π/2, so the beam is drawn up to the
                                ' plate.
                                If OFF1 > 0.0 Then
                                    ANG = START_WALL_ANGLE - Math.PI / 2.0
                                    N1 = OffSetNodeObj(N1, OFF1, ANG, 0.0)
                                End If
                                If OFF2 > 0.0 Then
                                    ANG = END_WALL_ANGLE - Math.PI / 2.0
                                    N2 = OffSetNodeObj(N2, OFF2, ANG, 0.0)
                                End If

                                ' The beam outline goes into the strut's existing detection path.
                                ' Plate outlines are appended only for ends whose offset is
                                ' positive.
                                DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                                                        SCLP, SCL,
                                                                        N1, N2, BETA, C_Off, AutoC_off,
                                                                        WLBETA1, WLBETA2, Me.DetectPath.GRP,
                                                                        BSPEN, True)
                                If OFF1 > 0.0 Then Me.DetectPath.GRP.AddPath(G1, False)
                                If OFF2 > 0.0 Then Me.DetectPath.GRP.AddPath(G2, False)

                            Else
                                ' BM1 is the plan length of the strut. It turns the stub length
                                ' into a fraction of the strut, for example Stub_L·ConvDX = 0.5 on
                                ' a strut of length 10 puts NCN1 5% of the way from N1 to N2.
                                Dim BM1 As Double = Node_DistancePlan(N1, N2)
                                ' The main member gets a fresh detection path, while each
                                ' connector keeps its own outline in its own DetectPath.
                                Me.DetectPath.GRP = New GraphicsPath
                                If Has_Start_Connector = True Then
                                    Dim NCN1 As New NODE(False)
                                    ' The connection is found by pairing this strut's Tag with the
                                    ' Tag of the wale at the start end.
                                    Dim C1 As SteelConnectionInstance = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, Me.Tag, WLS(Me.WL1_Index).Tag)

                                    Dim SMALL_BSPEN As SolidBrush = C1.ReturnStubStressColor(BCOLOR, MyN, MyDrawResults, P3.Frame3DisCalculated)
                                    ' Connection beam type 3 has no stub length, so the stub ends
                                    ' at N1, where its cover plate is drawn.
                                    If C1.ConnectionBeamType = 3 Then
                                        NCN1.X = N1.X
                                        NCN1.Y = N1.Y
                                    Else
                                        NCN1.X = N1.X + C1.Stub_L * MyI.ConvDX / BM1 * (N2.X - N1.X)
                                        NCN1.Y = N1.Y + C1.Stub_L * MyI.ConvDX / BM1 * (N2.Y - N1.Y)
                                    End If
                                    C1.DetectPath.GRP = New GraphicsPath
                                    ' The stub runs from the connector node NS1 to NCN1 with
                                    ' rotation 90. It is bevelled only at the wall end; its far
                                    ' end is cut square.
                                    DrawPlan_Beam(g, C1.ConnectorBeam, Xo, Yo, MyG,
                                                                        SCLP, SCL,
                                                                        NS1, NCN1, 90.0, C_Off, AutoC_off,
                                                                        WLBETA1, 0.0, C1.DetectPath.GRP, SMALL_BSPEN, False)

                                    If C1.ConnectionBeamType = 3 Then
                                        'DRAW COVER PLATES

                                        Dim P31 As BearingPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, C1.CoverPlateTag)
                                        If P31 IsNot Nothing Then
                                            ' The start cover plate is turned a quarter turn
                                            ' forward from DTHETA; the end plate below uses a
                                            ' quarter turn back.
                                            Dim ANGZ As Double = DTHETA + Math.PI / 2
                                            Dim PP As New Drawing2D.GraphicsPath
                                            P31.DrawPlan(g, NCN1, MyG, Xo, Yo, MyI, ANGZ, SMALL_BSPEN.Color, PP)
                                            C1.DetectPath.GRP.AddPath(PP, False)
                                        End If
                                    End If

                                    ' The start bevel is cleared so that the main member is cut
                                    ' square where it meets the stub, not at the wall angle.
                                    WLBETA1 = 0.0
                                End If
                                If HAS_End_Connector = True Then
                                    Dim NCN2 As New NODE(False)
                                    ' The end connection is matched through the wale at WL2_Index,
                                    ' and its stub is measured from N2 back toward N1.
                                    Dim C2 As SteelConnectionInstance = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, Me.Tag, WLS(Me.WL2_Index).Tag)
                                    Dim SMALL_BSPEN As SolidBrush = C2.ReturnStubStressColor(BCOLOR, MyN, MyDrawResults, P3.Frame3DisCalculated)
                                    If C2.ConnectionBeamType = 3 Then
                                        NCN2.X = N2.X
                                        NCN2.Y = N2.Y
                                    Else
                                        NCN2.X = N2.X + C2.Stub_L * MyI.ConvDX / BM1 * (N1.X - N2.X)
                                        NCN2.Y = N2.Y + C2.Stub_L * MyI.ConvDX / BM1 * (N1.Y - N2.Y)
                                    End If
                                    C2.DetectPath.GRP = New GraphicsPath
                                    DrawPlan_Beam(g, C2.ConnectorBeam, Xo, Yo, MyG,
                                                                        SCLP, SCL,
                                                                        NS2, NCN2, 90.0, C_Off, AutoC_off,
                                                                        WLBETA2, 0.0, C2.DetectPath.GRP, SMALL_BSPEN, False)
                                    If C2.ConnectionBeamType = 3 Then
                                        'DRAW COVER PLATES

                                        Dim P31 As BearingPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, C2.CoverPlateTag)
                                        If P31 IsNot Nothing Then
                                            Dim ANGZ As Double = DTHETA - Math.PI / 2
                                            Dim PP As New Drawing2D.GraphicsPath
                                            P31.DrawPlan(g, NCN2, MyG, Xo, Yo, MyI, ANGZ, SMALL_BSPEN.Color, PP)
                                            C2.DetectPath.GRP.AddPath(PP, False)
                                        End If

                                    End If
                                    WLBETA2 = 0.0
                                End If
                                ' The main member is drawn between the unshifted N1 and N2 with
                                ' the final flag False, as the stubs are, unlike the True used in
                                ' the other branches.
                                DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                                                    SCLP, SCL,
                                                                    N1, N2, BETA, C_Off, AutoC_off,
                                    WLBETA1, WLBETA2, Me.DetectPath.GRP,
                                    BSPEN, False)
                            End If
                        End If
                    Case 1
                        ' The hydraulic colour comes from the main section. Black-and-white mode
                        ' turns it white, and stress colours override both once the frame is
                        ' calculated and result 25 is switched on.
                        BCOLOR = P3.HydraulicStruts(SP_Index).MainStrutSection.MyColor
                        If OptDrawBlackWhite = True Then BCOLOR = Color.White
                        If P3.Frame3DisCalculated = True And MyDrawResults(25) = True Then BCOLOR = Return_StressCheckColor(MyN, MyDrawResults, OptDrawBlackWhite, P3.Frame3DisCalculated, P3.HydraulicStruts)

                        ' The hydraulic strut draws itself from raw end coordinates and both wall
                        ' angles, and writes its outline into this strut's detection path.
                        P3.HydraulicStruts(SP_Index).DrawStrut2D_PLAN(g, N1.X, N1.Y, N2.X, N2.Y, True, START_WALL_ANGLE, END_WALL_ANGLE,
                                                                  Xo, Yo, MyG, MyI, BCOLOR, Me.DetectPath.GRP, Me)

                    Case 2
                        BCOLOR = Color.BurlyWood
                        If OptDrawBlackWhite = True Then BCOLOR = Color.White
                        If P3.Frame3DisCalculated = True And MyDrawResults(25) = True Then BCOLOR = Return_StressCheckColor(MyN, MyDrawResults, OptDrawBlackWhite, P3.Frame3DisCalculated, P3.HydraulicStruts)
                        ' The default brush is disposed before it is replaced, so only one brush
                        ' remains for the final Dispose.
                        BSPEN.Dispose()
                        BSPEN = New SolidBrush(BCOLOR)
                        BETA = 0.0
                        ' The SteelBeam is used only as a carrier for timber depth and width; the
                        ' Timber type tells DrawPlan_Beam to draw a plain rectangle.
                        Y1.D = P3.TimberStrutSections(SP_Index).D
                        Y1.bf = P3.TimberStrutSections(SP_Index).b
                        Y1.Type = Section_Type.Timber
                        DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                SCLP, SCL,
                                N1, N2, BETA, C_Off, AutoC_off,
                                WLBETA1, WLBETA2, Me.DetectPath.GRP,
                                BSPEN, True)
                    Case 3
                        BETA = 0.0
                        ' Concrete uses a fixed light gray brush, so the stress colour in BCOLOR
                        ' has no effect on it.
                        DrawPlan_ConcreteBeam(g, P3.Slabs(SP_Index), Xo, Yo, MyG,
                                SCLP, SCL, N1, N2, BETA, C_Off, AutoC_off,
                                WLBETA1, WLBETA2, Me.DetectPath.GRP, Brushes.LightGray)
                End Select
                BSPEN.Dispose()

                'DRAW STRESS RATIO
                If P3.Frame3DisCalculated = True Then
                    ' The ratio label needs three conditions: a calculated frame, the global
                    ' Show_MinMax switch and result 25 switched on.
                    If MOD_DrawDeepEX2D.Show_MinMax = True Then
                        If MyDrawResults(25) = True Then
                            Dim XC As Double = (N1.X + N2.X) * 0.5
                            Dim YC As Double = (N2.Y + N1.Y) * 0.5
                            Dim XS As Integer
                            Dim YS As Integer
                            ' World-to-screen mapping: X runs right from Xmin, and Y is flipped
                            ' through Ymax because screen Y grows downward. For example, Xo = 10,
                            ' Xmin = 0, ScaleX = 20 and XC = 5 give XS = 110.
                            XS = Xo + (XC - MyG.Xmin) * MyG.ScaleX
                            YS = Yo + (MyG.Ymax - YC) * MyG.ScaleY

                            Dim WSTR_C As String = "RAT= " & Math.Round(Me.MySupport.StressCheck(MyN), 3)

                            ' The angle is taken from N2 to N1, in radians.
                            Dim wang As Double = FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
                            Dim SLEN As Double = g.MeasureString(WSTR_C, MyFontLarge).Width
                            Dim SWID As Double = g.MeasureString(WSTR_C, MyFontLarge).Height

                            ' For a strut that is not vertical, the angle is mirrored to screen
                            ' orientation. A negative cosine then turns it by π so that the text
                            ' never reads upside down. For example, a world angle of π becomes 2π
                            ' − π = π, and the flip gives 0.
                            If Math.Round(Math.Cos(wang), 2) <> 0.0 Then
                                wang = 2.0 * Math.PI - wang


                                If Math.Cos(wang) < 0 Then wang += -Math.PI

                                ' This pulls the anchor back by half the text length and half the
                                ' text height, which centres the label on the strut midpoint.
                                XS = XS + (-SLEN * Math.Cos(wang) * 0.5 - SWID * Math.Sin(wang) * 0.5)
                                YS = YS + (-SLEN * Math.Sin(wang) * 0.5 - SWID * Math.Cos(wang) * 0.5)

                                ' The label is then moved three text heights along its own
                                ' direction, which separates it from the name label centred at the
                                ' same midpoint.
                                XS = XS - 3.0 * SWID * Math.Cos(wang)
                                YS = YS - 3.0 * SWID * Math.Sin(wang)

                                wang = wang * (180.0 / Math.PI)
                            Else
                                XS = XS + (-SLEN * Math.Cos(wang) * 0.5)
                                YS = YS + (-SLEN * Math.Sin(wang) * 0.5)
                                wang = wang * (180.0 / Math.PI)
                            End If
                            RotateString(g, WSTR_C, wang, XS, YS, MyFontLarge)

                        End If
                    End If
                End If

                ' Each length marker is drawn along the strut direction with its own 3-pixel dark
                ' green pen, which is released right after use.
                If Me.LengthPTS.Count > 0 Then
                    For II As Integer = 0 To Me.LengthPTS.Count - 1
                        Dim ANGA As Double = FindAnglefromX(N1, N2)
                        Dim PP As New Pen(Color.DarkGreen, 3.0)
                        Me.LengthPTS.Item(II).DrawPlan(g, SCLP, MyG, ANGA, PP, 10, Xo, Yo)
                        PP.Dispose()
                    Next
                End If


                ' The name is drawn only when WCRIT world units span more than 15 pixels. With
                ' WCRIT = 3, ScaleX must exceed 5; under unit system 1, WCRIT is 10 and ScaleX
                ' must exceed 1.5.
                Dim WCRIT As Double = 3.0

                If P3.GeneralInfo.UnitSystem = 1 Then WCRIT = 10.0

                If MyG.ScaleX * WCRIT > 15.0 Then
                    If OptShowName = True Then
                        Dim XS As Integer
                        Dim YS As Integer
                        Dim XC As Double = (N1.X + N2.X) * 0.5
                        Dim YC As Double = (N2.Y + N1.Y) * 0.5
                        XS = Xo + (XC - MyG.Xmin) * MyG.ScaleX
                        YS = Yo + (MyG.Ymax - YC) * MyG.ScaleY

                        Dim WSTR_C As String = Me.Name
                        If OptShowSTRsection = True Then
                            ' The section description is appended after a colon, so the label
                            ' reads as the name followed by the section.
                            WSTR_C = WSTR_C & ": " & ReturnQuickDescription(P3)
                        End If
                        Dim wang As Double = FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
                        Dim SLEN As Double = g.MeasureString(WSTR_C, MyFontLarge).Width
                        Dim SWID As Double = g.MeasureString(WSTR_C, MyFontLarge).Height

                        ' The name uses the same rotation and centring as the ratio label but
                        ' without the three-height shift, so it stays centred on the midpoint.
                        If Math.Round(Math.Cos(wang), 2) <> 0.0 Then
                            wang = 2.0 * Math.PI - wang
                            If Math.Cos(wang) < 0 Then wang += -Math.PI
                            XS = XS + (-SLEN * Math.Cos(wang) * 0.5 - SWID * Math.Sin(wang) * 0.5)
                            YS = YS + (-SLEN * Math.Sin(wang) * 0.5 - SWID * Math.Cos(wang) * 0.5)

                            wang = wang * (180.0 / Math.PI)
                        Else
                            XS = XS + (-SLEN * Math.Cos(wang) * 0.5)
                            YS = YS + (-SLEN * Math.Sin(wang) * 0.5)

                            wang = wang * (180.0 / Math.PI)
                        End If
                        RotateString(g, WSTR_C, wang, XS, YS, MyFontLarge)
                    End If
                End If


                'Check for multiple struts
                If Me.GenMultiple = True And Me.UseWaleN1 = True And Me.UseWaleN2 = True Then
                    ' The number of repeats is the usable wale length at each end, minus its
                    ' offset, divided by the spacing S, taking the smaller end plus one. The
                    ' Integer assignment rounds: (10 − 1)/4 = 2.25 becomes 2, so N_Multi is 3.
                    N_Multi = (WLID1 - OFFset1) / S
                    N_Multi = Math.Min(N_Multi, (WLID2 - OFFset2) / S)
                    N_Multi = N_Multi + 1
                    ' iiii counts completed passes and ends the method once it reaches N_Multi.
                    ' Otherwise both offsets grow by S and control returns to label 1234 for
                    ' another pass.
                    iiii = iiii + 1
                    If iiii >= N_Multi Then Exit Sub
                    NOF1 = NOF1 + S
                    NOF2 = NOF2 + S
                    GoTo 1234
                End If
            Catch ex As Exception

            End Try


        End Sub

#Region "TEMP_FUNCTIONS FOR BUILDING 3D STRUTS"
        ''' <summary>
        ''' Draws the strut from its resolved first node to NN2, using a crimson brush for steel and
        ''' light gray for concrete. The first-end bevel is computed here and does not come from
        ''' SetStrutAnglesThetaOneTwoDegrees.
        ''' </summary>
        Public Sub DrawPlan_3DStrut_Temporary(ByRef g As Graphics, ByRef NN As List(Of NODE),
                                    ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                    ByRef Xo As Double, ByRef Yo As Double,
                                    ByRef SCLP As Double, ByRef SCL As Double,
                                    ByRef BETA As Double, ByRef C_Off As Double,
                                    ByRef AutoC_off As Boolean, ByRef WLS As List(Of WaleSegment),
                                    ByRef NN2 As NODE, ByRef P3 As Project3D_Deep)

            Dim IsTrue As Boolean = True
            Try

                Dim SP_Index As Integer = Me.SP_Index
                Dim N1 As NODE = NN(Me.N1).Clone(False)
                Dim N2 As New NODE(False)
                Dim Y1 As New SteelBeam

                Dim WLBETA1 As Double = 0.0
                Dim WLBETA2 As Double = 0.0
                Dim START_WALL_ANGLE As Double = 0.0
                Dim END_WALL_ANGLE As Double = 0.0
                Dim Has_Start_Connector As Boolean = False
                Dim HAS_End_Connector As Boolean = False
                ' WLBETA2 is passed in the end-angle position, so whatever value this call gives
                ' it becomes the end bevel for the drawing below.
                SetStartAndEndNodes(N1, N2, NN, START_WALL_ANGLE, WLBETA2, P3.WallPerimeters, WLS,
                                    False, P3, Has_Start_Connector, HAS_End_Connector)

                Copy_Node3D(NN2, N2)
                ' The start bevel, in degrees, is the wall angle plus 180 minus the direction
                ' toward NN2. For example, a wall angle of 0 and a direction of 90° give a bevel
                ' of 90.
                If Me.UseWaleN1 = True Or Me.GENERALTYPE = 3 Then
                    WLBETA1 = FindAnglefromX(N1, NN2) * 180.0 / Math.PI
                    WLBETA1 = START_WALL_ANGLE * 180.0 / Math.PI + 180.0 - WLBETA1
                End If

                ' The detection path is created on demand, because this method may run before the
                ' strut has one.
                If Me.DetectPath Is Nothing Then
                    Me.DetectPath = New DetectionPath(0, 0, 0, 0)
                End If
                ' IsTrue always holds True, so the second Case matches a concrete strut.
                Select Case Me.IsConcrete
                    Case False
                        Pass_Strut_To_Beam(P3.Struts(SP_Index), Y1)
                        ' Unlike the main method, the steel rotation comes straight from the
                        ' section's stored Rotation, not from the flat-section rule.
                        BETA = P3.Struts(SP_Index).BM.Rotation
                        DrawPlan_Beam(g, Y1, Xo, Yo, MyG,
                                SCLP, SCL, N1, NN2, BETA, C_Off, AutoC_off,
                                WLBETA1, WLBETA2, Me.DetectPath.GRP, Brushes.Crimson, True)

                    Case IsTrue
                        BETA = 0.0
                        DrawPlan_ConcreteBeam(g, P3.Slabs(SP_Index), Xo, Yo, MyG,
                                SCLP, SCL, N1, NN2, BETA, C_Off, AutoC_off,
                                WLBETA1, WLBETA2, Me.DetectPath.GRP, Brushes.LightGray)
                End Select
            Catch ex As Exception

            End Try


        End Sub

#End Region
    End Class

End Module
End Namespace
