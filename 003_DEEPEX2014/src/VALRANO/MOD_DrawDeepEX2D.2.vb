' Draws labelled reaction arrows ("leaders") for the supports of one construction stage on a 2D
' excavation section. Each support is placed at the wall and projected along its inclination to an
' end point. Its reaction per unit spacing sets the arrow length and label. Some support types
' also draw extra results first: soil-reinforcement axial force, FEM support results, slab moments
' and shears, plug-slab results or pile-cap moments. In envelope mode, Rmax and Rmin labels
' replace the stage force. For ShapeType 3, a second pass labels out-of-plane supports, using the
' points and angles left by the main pass for the same support.
Imports System.Security.Policy
Imports MathNet
Imports MathNet.Numerics
Imports MathNet.Numerics.Differentiation
Imports System.Math
Imports MathNet.Numerics.Statistics.StatisticExtensions
Imports MathNet.Numerics.IntegralTransforms
Imports DEEPEX2014.MOD_PropertyGridColloction
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Optimization.TrustRegion
Imports MathNet.Numerics.Providers.LinearAlgebra.Mkl

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D



        Public Shared Sub Draw_SupportR(ByRef g As Graphics, ByVal MyN As Integer, ByRef MySP As List(Of Support), ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef DS As DesignSection, ByRef MyFont As Font, ByRef OptionDrawSlabMomentsB As Boolean, ByRef SCLmoment As Double, ByRef ShowTransparentB As Boolean,
                                        ByRef TranLevel As Integer, ByRef OptionDrawSlabShears As Boolean, ByRef SCLshear As Double, ByRef MyDrawResults() As Boolean, ByRef SCLdx As Double, ByRef SCLpressure As Double, ByRef SCLaxial As Double, ByRef P3 As Project3D_Deep)

            ' An empty list returns before any pen or brush is created, so there is nothing to
            ' dispose.
            If MySP.Count = 0 Then Exit Sub

            Dim i As Integer
            Dim MyPen As System.Drawing.Pen
            MyPen = New Pen(Color.Black)
            MyPen.Width = 2.0
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyBrushText As New SolidBrush(Color.Black)
            Dim Xx() As Integer = Nothing
            Dim Yy() As Integer = Nothing
            Dim SupportAngleChain As Double
            Dim SupportAngle As Double
            Dim HeightSupport As Double
            Dim LineLength As Double
            Dim FAngel As Double
            Dim SupportText As String
            Dim DD As Integer
            Dim WallThiccness As Double
            Dim HposLine As Integer
            Dim WposT As Double
            Dim DeltX As Double
            Dim Rmin As Double

            Dim StartXX As Integer
            Dim StartYY As Integer
            Dim EndXX As Integer
            Dim EndYY As Integer
            Dim ShiftX As Double
            Dim ShiftY As Double
            Dim LineRotation As Double
            Dim DrawEndLine As Boolean
            Dim MyX As Double
            Dim MyY As Double

            ' Pixels per model unit on each axis; they convert model X/Z to screen coordinates and
            ' correct the drawn support angle when the axes are scaled differently.
            Dim ratioX As Double = MyG.ScaleX
            Dim ratioY As Double = MyG.ScaleY
            Dim UnitForce As String = "kN"

            'For Deep Exavation 3D
            Dim Prct As Double
            Dim CenterLine As Integer


            ' Only this outer Try surrounds the loop, so an exception outside the inner Try blocks
            ' stops the remaining supports from being drawn; the Finally still disposes the
            ' drawing objects.
            Try

                ' Last valid index into MySP, used as the inclusive loop bound.
                Dim NoSupports As Integer = MySP.Count - 1
                ' Nothing is drawn unless the Y axis is reversed (screen Y grows downward while
                ' elevation Z grows upward).
                If MyG.ReverseY = True Then
                    'Reverse Y axis drawings for VB
                    For i = 0 To NoSupports
                        ' In envelope mode, supports that are inactive in stage MyN are still
                        ' drawn, because their Rmax/Rmin labels span all stages.
                        If MySP(i).IsActive(MyN) = True Or Show_Envelopes = True Then
                            'Find Support Location and Angle
                            MyPen.Color = Color.Black
                            ' Default arrow base angle; the Select below overrides it for some
                            ' types.
                            SupportAngle = PI
                            Select Case MySP(i).Type
                                ' Types 0, 8, 9 and 10 use -2π, which points the same way as 0 in
                                ' every Sin/Cos used by the leader.
                                Case 0, 8, 9, 10
                                    'Top beam connected to bottom beam

                                    SupportAngle = -2 * PI
                                    ' Soil-reinforcement axial results are drawn only when the
                                    ' stage examines LEM mobilization and result flag 28 is on; a
                                    ' failure here is swallowed so the leader is still drawn.
                                    If DS.Staging(0).S(MyN).MSE_ExamineLEMmobilization = True Then
                                        If MyDrawResults(28) = True Then
                                            Try
                                                Draw_Support_SoilReinfAxial(MySP(i).SoilReinfResults(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, 0, SCLdx, SCLaxial, P3.GeneralInfo)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If

                                    '********************************************************************************************
                                    'FEM FEM FEM
                                    '********************************************************************************************
                                    If DS.UseFE = True Then
                                        ' Zero vertical offset: FEM results for these supports are
                                        ' drawn at the support line itself.
                                        Dim dz As Double = 0
                                        If MySP(i).FEMres IsNot Nothing Then Call DrawFEMsupportResults.Draw(MySP(i).FEMres(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, dz, SCLdx, SCLaxial, P3.GeneralInfo)

                                    End If
                                ' Every listed angle gives π, the same as the default, so the
                                ' arrow base for type 1 does not depend on its angle.
                                Case 1
                                    Select Case MySP(i).Angle
                                        Case Is = -180
                                            SupportAngle = PI

                                        Case Is = 0
                                            SupportAngle = PI

                                        Case Is = 180
                                            SupportAngle = PI

                                    End Select
                                ' Type 2 is drawn with a thicker dark green pen; the colour is set
                                ' back to black at the start of the next iteration.
                                Case 2
                                    SupportAngle = PI
                                    If MySP(i).Angle = 90 Then SupportAngle = PI

                                    MyPen.Color = Color.DarkGreen
                                    MyPen.Width = 3
                                Case 3
                                    Select Case MySP(i).Angle
                                        Case Is = -180
                                            SupportAngle = PI

                                        Case Is = 0
                                            SupportAngle = PI

                                        Case Is = 180
                                            SupportAngle = PI

                                    End Select


                                    ' Slab moment/shear diagrams come from DrawFloorSlabMoments
                                    ' only in the non-FE analysis; with UseFE the branch
                                    ' deliberately draws nothing.
                                    If OptionDrawSlabMomentsB = True Or OptionDrawSlabShears = True Then
                                        Try
                                            If DS.UseFE = True Then
                                            Else
                                                ' The slab is found through the support's Index into
                                                ' P3.Slabs, so Index must be a valid slab position
                                                ' for type 3.
                                                Call DrawFloorSlabMoments(g, P3.Slabs(MySP(i).Index), MySP(i), MyN, Xo, Yo, MyG, DS.MyInfo, SCLmoment, ShowTransparentB, TranLevel, False, 0, MyFont, OptionDrawSlabMomentsB, OptionDrawSlabShears, SCLshear)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    End If

                                    Try
                                        If DS.UseFE = False Then
                                            ' The plug slab's own results are drawn only when this
                                            ' stage treats the slab as a plug and it carries a
                                            ' non-zero effective moment.
                                            If MySP(i).TreatSlabAsPlug(MyN) = True And MySP(i).MomentEffective <> 0 Then MySP(i).BaseSlabResults.Draw(MyN, g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, P3.GeneralInfo)
                                        Else
                                            ' FEM results are offset by half the slab depth in
                                            ' model units, e.g. H = 0.8 with ConvDX = 1 gives Dz =
                                            ' 0.4.
                                            Dim Dz As Double = (P3.Slabs(MySP(i).Index).H * DS.ProjectInfo.ConvDX) / 2
                                            If MySP(i).FEMres IsNot Nothing Then Call DrawFEMsupportResults.Draw(MySP(i).FEMres(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, Dz, 0, 0, P3.GeneralInfo)
                                        End If
                                    Catch ex As Exception

                                    End Try

                                ' Type 4 arrows start pointing at angle 0; type 5 reverses this to
                                ' π.
                                Case 4, 5
                                    SupportAngle = 0
                                    If MySP(i).Type = 5 Then SupportAngle = PI
                                    i = i
                                ' SupportAngle for type 6 keeps the default set before this
                                ' Select.
                                Case 6
                                    'Draw FEM results connecting to waling
                                Case 7


                                    SupportAngle = PI
                                    If MySP(i).Angle = 90 Then SupportAngle = PI

                                    MyPen.Color = Color.DarkGreen
                                    MyPen.Width = 3
                                    Try
                                        If DS.UseFE = True Then


                                            Dim Dz As Double = 0
                                            ' Unlike the other FEM calls, the axial scale is
                                            ' multiplied by ScaleFEMdraw and ProjectInfo is passed
                                            ' instead of GeneralInfo.
                                            Call DrawFEMsupportResults.Draw(MySP(i).FEMres(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, Dz, SCLdx, SCLaxial * ScaleFEMdraw, DS.ProjectInfo)

                                            ' The pile-cap moment is drawn only when the capacity
                                            ' option and the module-level result flag 8 are both
                                            ' on.
                                            If Show_CapacityM And DrawMyResults(8) Then
                                                Call DrawHelicalPileResults.Draw_PileCap_Moment(g, MyN, MySP(i).MyPileRes.StressPoints(MyN), MyG, SCLmoment, Xo, Yo, Brushes.Red, 0, MySP(i).S, DS.ProjectInfo)
                                            End If

                                        End If
                                    Catch ex As Exception

                                    End Try

                            End Select

                            ' Converts the support inclination from degrees to radians before it
                            ' is adapted to the screen scales.
                            SupportAngleChain = MySP(i).Angle * PI / 180
                            Try
                                ' Horizontal directions (0, ±180) keep their angle; a
                                ' ratioY/ratioX correction cannot change them.
                                If SupportAngleChain <> 0 And MySP(i).Angle <> 180 And MySP(i).Angle <> -180 Then
                                    Dim SaveAngleChain As Double = SupportAngleChain
                                    ' Maps the model angle to its look on screen, e.g. 30° with
                                    ' ratioX = 10 and ratioY = 20 gives atan(2·0.577) ≈ 49.1°.
                                    SupportAngleChain = Atan(ratioY * Tan(SupportAngleChain) / ratioX)

                                    ' Atan only returns -90°..90°, so angles pointing left are
                                    ' moved back a half turn: 150° gives -49.1°, then +π gives ≈
                                    ' 130.9°.
                                    If Cos(SaveAngleChain) < 0 And Cos(SupportAngleChain) > 0 Then
                                        SupportAngleChain += PI
                                    End If

                                End If

                            Catch ex As Exception

                            End Try


                            ' Reaction per unit spacing, e.g. Fx = 300 with S = 2.5 gives 120; it
                            ' sets both the label and the arrow length via SCLDraw.
                            HeightSupport = MySP(i).Fx(MyN) / MySP(i).S

                            ' The wall width shifts the projected end point, so the support end
                            ' sits on the far face of the wall.
                            WallThiccness = DS.GetWallSection(MySP(i).WallIndex, P3).W

                            ' Elevations are flipped for the screen: Yo = 50, Ymax = 0, Z = -5 and
                            ' ratioY = 20 give StartYY = 150; Double results are rounded to whole
                            ' pixels on assignment.
                            StartYY = Yo + (MyG.Ymax - MySP(i).Z) * ratioY
                            ' End point elevation: the support's full length (free plus fixed) is
                            ' projected with the screen-adjusted angle.
                            EndYY = Yo + (MyG.Ymax - MySP(i).Z - Sin(SupportAngleChain) * (MySP(i).Lfree + MySP(i).Lfix)) * ratioY

                            ' Wall index 1, and type-0 supports that end on another wall in a
                            ' two-wall section, get no wall-width shift.
                            If MySP(i).WallIndex = 1 Then WallThiccness = 0
                            If MySP(i).Type = 0 And MySP(i).WallIndexEnd > 0 And DS.UseRightWall = True Then WallThiccness = 0

                            StartXX = Xo + (MySP(i).X - MyG.Xmin) * ratioX
                            ' End X is the wall X minus the horizontal projection of the full
                            ' support length plus the wall width, measured from Xmin.
                            EndXX = Xo + (DS.MyWall(MySP(i).WallIndex).X - Cos(SupportAngleChain) * (MySP(i).Lfix + MySP(i).Lfree) + WallThiccness - MyG.Xmin) * ratioX

                            'Modify Primary Base Stage Drawings
                            If DS.MyWall(MySP(i).WallIndex).UseRT_Wall = True Then
                                '17-10-2023
                                'Change Due to Backstay Layout for Retaining walls
                                StartXX = Xo + (MySP(i).X - MyG.Xmin) * ratioX

                            End If

                            ' Wale supports start off the wall line by half the wale's effective
                            ' width times Position; e.g. width 0.6 and Position -1 shift the start
                            ' by -0.3.
                            If MySP(i).Type = 6 Then
                                WallThiccness = WaleSupports(MySP(i).Index).WaleSupportEffectiveWidth(P3.WaleSections, P3.GeneralInfo) / 2
                                WallThiccness = WallThiccness * MySP(i).Position
                                StartXX = Xo + (MySP(i).X + WallThiccness - MyG.Xmin) * ratioX
                            End If

                            ' Normal (non-envelope) drawing; the Else branch draws envelope labels
                            ' instead.
                            If Show_Envelopes = False And Show_GlobalEnvelopes = False Then

                                ' LineRotation starts from the type's base angle; the two-wall
                                ' branch may flip it by a half turn for negative forces.
                                LineRotation = SupportAngle

                                'if support is connected to wall draw on left of wall
                                If DS.UseRightWall = False Then
                                    ' For ShapeType 3, inclined-in-plan supports of type 2 or
                                    ' lower use the FxST force in place of Fx.
                                    If DS.ShapeType = 3 Then
                                        If MySP(i).Type <= 2 And MySP(i).AnglePlane <> 0 Then
                                            HeightSupport = MySP(i).FxST(MyN) / MySP(i).S
                                        End If
                                    End If
                                    ' Single-wall case: the arrow points along SupportAngle + π -
                                    ' chain angle, e.g. π + π - 0.857 for a 49.1° support, and the
                                    ' label shows the absolute value.
                                    DrawLeader(g, StartXX, StartYY, HeightSupport * SCLDraw, SupportAngle + PI - SupportAngleChain, 10, 0, Math.Round(Abs(HeightSupport), 2) & " " & DS.ProjectInfo.UnitWL, MyPen, MyFont, 1)

                                Else

                                    ' A support that has an end wall uses FxST plus the thermal
                                    ' force; this stage force plus thermal load gives its
                                    ' start-side reaction.
                                    If MySP(i).WallIndexEnd >= 0 Then

                                        HeightSupport = (MySP(i).FxST(MyN) + MySP(i).Pthermal(MyN)) / MySP(i).S
                                        '07-12-2024 Deal with issue regarding soil strut
                                        If MySP(i).Type = 3 Or MySP(i).Type = 1 Then
                                            ' For struts (types 1 and 3), a negative force is
                                            ' shown as a positive value with its arrow turned
                                            ' through a half turn.
                                            If HeightSupport < 0 Then
                                                HeightSupport = Math.Abs(HeightSupport)
                                                LineRotation = LineRotation + PI
                                            End If

                                        End If

                                        If MySP(i).Type = 0 Then
                                            If HeightSupport < 0 Then
                                                HeightSupport = Math.Abs(HeightSupport)
                                                ' For type 0, adding 2π leaves the direction
                                                ' unchanged, so only the sign of the value is
                                                ' dropped.
                                                LineRotation = LineRotation + 2 * PI
                                            End If

                                        End If

                                    Else

                                        ' Supports with no end wall use Fx and flip the chain
                                        ' angle instead of LineRotation for negative forces.
                                        HeightSupport = MySP(i).Fx(MyN) / MySP(i).S
                                        If MySP(i).Type = 1 Then
                                            If HeightSupport < 0 Then
                                                HeightSupport = Math.Abs(HeightSupport)
                                                SupportAngleChain = SupportAngleChain + PI
                                            End If
                                        End If

                                        If MySP(i).Type = 4 Then
                                            If HeightSupport < 0 Then
                                                HeightSupport = Math.Abs(HeightSupport)
                                                ' Type 4 with a negative force is set to a fixed π
                                                ' chain angle rather than being turned relative to
                                                ' its inclination.
                                                SupportAngleChain = PI
                                            End If
                                        End If

                                        If MySP(i).Type = 5 Then
                                            If HeightSupport < 0 Then
                                                HeightSupport = Math.Abs(HeightSupport)
                                                SupportAngleChain = SupportAngleChain + PI
                                            End If
                                        End If

                                    End If

                                    ' Unlike the single-wall leader, this label keeps the rounded
                                    ' value without Abs, so a negative sign left by an unhandled
                                    ' type shows in the label.
                                    DrawLeader(g, StartXX, StartYY, HeightSupport * SCLDraw, LineRotation + PI - SupportAngleChain, 10, 0,
                                                                                                        Math.Round(HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL,
                                                                                                        MyPen, MyFont)

                                    ' A second arrow is drawn at the far end only when the support
                                    ' spans two different walls.
                                    If MySP(i).WallIndexEnd <> MySP(i).WallIndex And MySP(i).WallIndexEnd >= 0 Then
                                        HeightSupport = MySP(i).FxEND(MyN) / MySP(i).S
                                        ' For struts and type 4 ending on wall index > 0,
                                        ' non-positive end forces add the thermal share to their
                                        ' magnitude; positive ones turn the base angle through a
                                        ' half turn.
                                        If MySP(i).Type = 1 Or MySP(i).Type = 3 Or MySP(i).Type = 4 Then
                                            If MySP(i).WallIndexEnd > 0 Then
                                                If HeightSupport <= 0 Then
                                                    SupportAngle = SupportAngle + 0 * PI
                                                    HeightSupport = Abs(HeightSupport) + MySP(i).Pthermal(MyN) / MySP(i).S
                                                Else
                                                    HeightSupport = HeightSupport
                                                    ' This change to SupportAngle persists into the
                                                    ' ShapeType 3 labels below for the same support.
                                                    SupportAngle = SupportAngle + PI
                                                End If
                                            End If
                                        End If

                                        ' The end arrow omits the extra π used at the start, so it
                                        ' points back toward the first wall.
                                        DrawLeader(g, EndXX, EndYY, HeightSupport * SCLDraw, SupportAngle - SupportAngleChain, 10, 0,
                                                                                                    Math.Round(HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL,
                                                                                                    MyPen, MyFont)
                                    End If

                                End If
                            Else
                                ' Envelope mode: for ShapeType 3 supports of type 0–2, values are
                                ' reduced to their in-plane share |cos(AnglePlane)|, e.g.
                                ' AnglePlane = 60 gives 0.5.
                                Dim fxCOMP As Double = 1.0

                                If DS.ShapeType = 3 Then
                                    If MySP(i).Type = 0 Or MySP(i).Type = 1 Or MySP(i).Type = 2 Then
                                        fxCOMP = Abs(Cos(MySP(i).AnglePlane * PI / 180))
                                    End If
                                End If

                                If Show_GlobalEnvelopes = False Then
                                    ' The label begins with the current stage value; the arrow
                                    ' length below uses Rmax, not the stage value.
                                    SupportText = Math.Round(fxCOMP * HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL

                                    HeightSupport = fxCOMP * MySP(i).Rmax / MySP(i).S
                                    SupportText += ",(Rmax= " & Math.Round(HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL
                                    ' Rmin is added to the label only when it is non-zero; either
                                    ' way the bracket is closed.
                                    If MySP(i).Rmin <> 0 Then
                                        Rmin = fxCOMP * MySP(i).Rmin / MySP(i).S
                                        SupportText += ", Rmin= " & Math.Round(Rmin, 2) & " " & DS.ProjectInfo.UnitWL & ")"

                                    Else
                                        SupportText += ")"
                                    End If

                                Else

                                    ' Global envelopes use RmaxGlobal/RminGlobal in the same label
                                    ' pattern.
                                    SupportText = Math.Round(fxCOMP * HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL

                                    HeightSupport = fxCOMP * MySP(i).RmaxGlobal / MySP(i).S
                                    SupportText += ",(Rmax= " & Math.Round(HeightSupport, 2) & " " & DS.ProjectInfo.UnitWL
                                    If MySP(i).RminGlobal <> 0 Then
                                        Rmin = fxCOMP * MySP(i).RminGlobal / MySP(i).S
                                        SupportText += ", Rmin= " & Math.Round(Rmin, 2) & " " & DS.ProjectInfo.UnitWL & ")"
                                    Else
                                        SupportText += ")"
                                    End If
                                End If

                                ' Envelope arrows start at the support point and use the same
                                ' direction rule as the single-wall leader.
                                DrawLeader(g, StartXX, StartYY, HeightSupport * SCLDraw, PI + SupportAngle - SupportAngleChain, 10, 0,
                                                                                                    SupportText,
                                                                                                    MyPen, MyFont)

                            End If

                            'Draw global axial
                            If MySP(i).Flat(MyN) <> 0 Then
                                ' Axial force per unit spacing; its sign picks the side and
                                ' direction of a separate horizontal leader.
                                HeightSupport = MySP(i).Flat(MyN) / MySP(i).S

                                SupportText = "" & Math.Round(Abs(HeightSupport), 2) & " " & DS.ProjectInfo.UnitWL
                                Dim FlatAngle As Double
                                ' Non-positive values point left and start 5 px left of the
                                ' support; positive values point right and start 5 px to the
                                ' right.
                                If HeightSupport <= 0 Then
                                    ' A separate angle keeps SupportAngleChain intact for the
                                    ' ShapeType 3 labels below in the same iteration.
                                    FlatAngle = -PI
                                    DeltX = -5
                                Else
                                    FlatAngle = 0
                                    DeltX = 5
                                End If

                                DrawLeader(g, StartXX + DeltX, StartYY, HeightSupport * SCLDraw, PI + FlatAngle, 10, 0,
                                                                                                    SupportText,
                                                                                                    MyPen, MyFont)


                            End If

                        End If

                        ' ShapeType 3 adds labels for supports inclined in plan; it reuses
                        ' StartXX, EndXX, EndYY, SupportAngle, SupportAngleChain and WallThiccness
                        ' from the main pass for this support.
                        If DS.ShapeType = 3 Then

                            If MySP(i).IsActive(MyN) = True Or Show_Envelopes = True Then
                                If MySP(i).AnglePlane <> 0 Then

                                    Select Case MySP(i).Type
                                        Case 0
                                            ' Type 0 spanning two walls in a two-wall section gets
                                            ' a centred text label instead of an arrow.
                                            Dim DrawHeight As Boolean = True
                                            If DS.UseRightWall = True Then
                                                If MySP(i).WallIndexEnd >= 0 And MySP(i).WallIndex <> MySP(i).WallIndexEnd Then
                                                    DrawHeight = False
                                                End If

                                            End If

                                            HeightSupport = MySP(i).Fx(MyN) / MySP(i).S
                                            ' In envelope mode the label shows Rmax per unit
                                            ' spacing; here the unit follows the number without a
                                            ' space.
                                            If Show_Envelopes Then HeightSupport = MySP(i).Rmax / MySP(i).S

                                            SupportText = Math.Round(HeightSupport, 2) & P3.GeneralInfo.UnitWL
                                            If DrawHeight = True Then
                                                ' The arrow sits at the end of the free length only,
                                                ' using the unadjusted inclination in degrees
                                                ' converted to radians.
                                                EndYY = Yo + (MyG.Ymax - (MySP(i).Z - Sin((MySP(i).Angle * PI / 180)) * MySP(i).Lfree)) * MyG.ScaleY
                                                EndXX = Xo + (DS.MyWall(MySP(i).WallIndex).X - Cos(MySP(i).Angle * PI / 180) * (MySP(i).Lfree) - MyG.Xmin) * MyG.ScaleX

                                                DrawLeader(g, EndXX, EndYY, HeightSupport * SCLDraw, SupportAngle + PI - SupportAngleChain, 10, 0, SupportText, MyPen, MyFont, True)

                                            Else

                                                ' The text is centred between the start and end of
                                                ' the support, 15 px above the start.
                                                CenterLine = 0.5 * (StartXX + EndXX)
                                                HposLine = StartYY - 15
                                                DrawStringRectangle(g, SupportText, CenterLine, HposLine, 25, 100, 0, 0, False, MyFontMedium, Brushes.Black, Pens.Black)

                                            End If

                                        Case 1
                                            Dim DrawHeight As Boolean = True
                                            If DS.UseRightWall = True Then
                                                If MySP(i).WallIndexEnd >= 0 And MySP(i).WallIndex <> MySP(i).WallIndexEnd Then
                                                    DrawHeight = False
                                                End If

                                            End If

                                            HeightSupport = MySP(i).Fx(MyN) / MySP(i).S
                                            If Show_Envelopes Then HeightSupport = MySP(i).Rmax / MySP(i).S

                                            SupportText = Math.Round(HeightSupport, 2) & P3.GeneralInfo.UnitWL
                                            If DrawHeight = True Then
                                                ' The arrow reuses the end point computed for the
                                                ' full support length in the main pass.
                                                DrawLeader(g, EndXX, EndYY, HeightSupport * SCLDraw, SupportAngle + PI - SupportAngleChain, 10, 0, SupportText, MyPen, MyFont, True)


                                            Else
                                                CenterLine = 0.5 * (StartXX + EndXX)
                                                ' Half the strut section depth in pixels raises the
                                                ' label above the strut; any other section type
                                                ' keeps the earlier WallThiccness value.
                                                Select Case MySP(i).StrutSectionType
                                                    Case 0
                                                        WallThiccness = P3.Struts(MySP(i).Index).BM.D * P3.GeneralInfo.ConvDX * MyG.ScaleY * 0.5
                                                    Case 1
                                                        WallThiccness = P3.HydraulicStruts(MySP(i).Index).MainStrutSection.BM.D * P3.GeneralInfo.ConvDX * MyG.ScaleY * 0.5
                                                    Case 2
                                                        WallThiccness = P3.TimberStrutSections(MySP(i).Index).D * P3.GeneralInfo.ConvDX * MyG.ScaleY * 0.5
                                                End Select
                                                ' StartYY is recomputed at the support elevation
                                                ' before the label height is set.
                                                StartYY = Yo + (MyG.Ymax - MySP(i).Z) * ratioY
                                                HposLine = StartYY - WallThiccness - 15
                                                DrawStringRectangle(g, SupportText, CenterLine, HposLine, 25, 100, 0, 0, False, MyFontMedium, Brushes.Black, Pens.Black)

                                            End If

                                        Case 2, 7
                                            HeightSupport = MySP(i).Fx(MyN) / MySP(i).S
                                            If Show_Envelopes Then HeightSupport = MySP(i).Rmax / MySP(i).S

                                            SupportText = Math.Round(HeightSupport, 2) & DS.ProjectInfo.UnitWL


                                            EndYY = Yo + (MyG.Ymax - (MySP(i).Z - Sin((MySP(i).Angle * PI / 180)) * MySP(i).Lfree)) * MyG.ScaleY
                                            ' This end point adds WallThiccness, which still holds
                                            ' the last value set for this support in the main
                                            ' pass.
                                            EndXX = Xo + (DS.MyWall(MySP(i).WallIndex).X - Cos((MySP(i).Angle * PI / 180)) * (MySP(i).Lfree) + WallThiccness - MyG.Xmin) * MyG.ScaleX

                                            DrawLeader(g, EndXX, EndYY, HeightSupport * SCLDraw, SupportAngle + PI - SupportAngleChain, 10, 0, SupportText, MyPen, MyFont, True)

                                    End Select
                                End If
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
            Finally
                ' Drawing objects created at the start are disposed here on both normal exit and
                ' swallowed exceptions.
                MyBrushText.Dispose()
                MyBrush.Dispose()
                MyPen.Dispose()
            End Try

        End Sub


    End Class
End Module
End Namespace
