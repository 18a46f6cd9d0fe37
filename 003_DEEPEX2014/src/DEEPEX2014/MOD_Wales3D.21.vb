' Draws a per-stage report for one waler segment laid out straight along x from 0 to its full
' length, with a plan view at the top and the selected result diagrams stacked in bands below it.
' Below the diagrams come a stress gradient strip, a length dimension and labelled support
' reaction leaders. The main sub sizes the bands from the number of enabled diagrams and builds a
' WalerBeamResults snapshot for stage MyN. It then steps a running vertical offset Yf down by
' YfStep for each band it draws. Each DrawScale_ function maps the largest value over all segments
' to half of the band's drawing height. The remaining helpers build the section description text,
' rotated labels, reaction leaders and assumed design-section loading bands.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ' Waler class
        ' Class storing data for waler location that is referred in the project data


        Public Sub DrawHorizontalStackReport(ByRef g As Graphics, ByRef MyN As Integer, ByRef WSG As List(Of WaleSection), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                             ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double,
                                             ByRef SCLP As Double, ByRef SCL As Double, ByRef OptDrawBlackWhite As Boolean, ByRef MyDrawResults() As Boolean,
                                             ByRef BETA As Double, ByRef C_Off As Double, ByRef AutoC_off As Boolean, ByRef MyIndex As Integer,
                                             ByRef HWSG As List(Of HydraulicWale), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                             ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)


            Dim Cwaler As Double
            Dim P_B As NODE, P_E As NODE
            Dim WALLlen As Double
            Dim MyPlanWidth As Double
            Dim MyScale As Double
            Dim YfStep As Double
            Dim ZoomF As Double
            Dim Yl As Double, Yu As Double
            Dim Xl As Double, Xu As Double
            Dim Hmax As Double
            Dim MyRES As WalerBeamResults
            Dim MyAnchorRes As Double

            Dim MyW = True

            ' The unfolded length fixes the end node P_E at (WALLlen, 0), so every later drawing
            ' in this report uses x from 0 to WALLlen along one straight line.
            WALLlen = ReturnLength(NN, NV, WP, P3.WaleSegments, True)

            P_B = New NODE(False)
            P_E = New NODE(False)

            Dim MyL As Integer = MyWaler.x.GetUpperBound(0)
            P_E.X = WALLlen

            Dim Yf As Double

            ' The default band step is -15 drawing units, or -4 when UnitSystem is above 1; with
            ' at most one diagram enabled these defaults stand.
            YfStep = -15
            Yf = -15

            If MyI.UnitSystem > 1 Then
                YfStep = -4
                Yf = -4
            End If

            ' MyL is reused here as the count of enabled diagrams, which drives the band height
            ' below.
            MyL = 0

            If MyDrawResults(3) Then MyL = MyL + 1    ' ("Line load")
            If MyDrawResults(8) Then MyL = MyL + 1    ' ("Moment M")
            If MyDrawResults(9) Then MyL = MyL + 1    ' ("Shear V")
            If MyDrawResults(28) Then MyL = MyL + 1   ' ("Axial P")
            If MyDrawResults(10) Then MyL = MyL + 1   ' ("Displacement DY")

            If MyL > 1 Then
                ' Splits the free height (pixels less the bottom margin) into MyL+3 bands in
                ' drawing units, e.g. MyHeight=800, Bottom=50, ScaleX=10, MyL=3 gives
                ' -(800-500)/(6*10) = -5.
                YfStep = -(MyHeight - MyI.Bottom * MyG.ScaleX) / ((MyL + 3) * MyG.ScaleX)
                Yf = YfStep
            End If

            ' For WalerSectionType 1 (described below as a hydraulic waler) the plan is drawn
            ' through a second WaleSegment filled by CopyTo. Its hydraulic segment list is rebuilt
            ' for the straight P_B–P_E line, and its offset comes from the hydraulic section depth
            ' in converted units.
            If WalerSectionType = 1 Then
                Dim PW1 = New WaleSegment(False, P3)
                Call CopyTo(PW1, True, P3)

                If PW1.HYDsegs IsNot Nothing Then
                    PW1.HYDsegs = PW1.generateHydWaleSegList(P_B, P_E)
                End If

                Cwaler = (-HWSG(WL_Index).MainSection.D * P3.GeneralInfo.ConvDX)
                Call PW1.DrawPlan(True, MyN, g, WSG, P_B, P_E, MyG, MyI, Xo, Yo, SCLP, SCL, BETA, Cwaler, True, OptDrawBlackWhite, False, HWSG, P3, False)
            Else
                Call DrawPlan(True, MyN, g, WSG, P_B, P_E, MyG, MyI, Xo, Yo, SCLP, SCL, BETA, C_Off, AutoC_off, OptDrawBlackWhite, False, HWSG, P3, False)
            End If

            ' Pixel ends of the plan line; they anchor the length dimension drawn near the end of
            ' the sub.
            Xl = Xo + (P_B.X - MyG.Xmin) * SCLP
            Yl = Yo + (MyG.Ymax - P_B.Y) * SCLP

            Xu = Xo + (P_E.X - MyG.Xmin) * SCLP
            Yu = Yo + (MyG.Ymax - P_E.Y) * SCLP

            ' The plan width sets the line-load band's extra room, the stress strip's row and the
            ' reactions' row.
            MyPlanWidth = Return_MyPlanWidth(WSG, HWSG, WL_Index, P3, True)

            Yf = YfStep

            Dim n = MyWaler.l.GetUpperBound(0)
            ' MyRES holds only stage MyN, copied into RES(0), so the draw routines below are
            ' called with stage index 0.
            Call resetBasicWalerResults(MyRES, n)

            ReDim MyRES.RES(0)
            CopyWalerBeamStageResults(MyWaler.RES(MyN), MyRES.RES(0))

            ReDim MyRES.x(n), MyRES.y(n), MyRES.l(n)

            ' Both x and l take the waler's l positions; y stays zero until the stress gradient
            ' row is set below.
            For i = 0 To n
                MyRES.x(i) = MyWaler.l(i)
                MyRES.l(i) = MyWaler.l(i)
            Next

            ' Names the neighbouring walers at each end; any failure, such as an index outside
            ' WaleSegments, only skips that label.
            If Me.StartWalerIndex >= 0 Then
                Try
                    DrawAxisNoteVertical(g, Xo, Yo, 0, 0, MyG, "Waler: " & P3.WaleSegments(Me.StartWalerIndex).Name, Brushes.Black, MyFontLarge)
                Catch ex As Exception

                End Try
            End If
            If Me.EndWalerIndex >= 0 Then
                Try
                    ' The end label is shifted past WALLlen by one large-font height converted to
                    ' drawing units, so it sits clear of the waler end.
                    Dim myY = WALLlen + MyFontLarge.Height / MyG.ScaleX
                    DrawAxisNoteVertical(g, Xo, Yo, myY, 0, MyG, "Waler: " & P3.WaleSegments(Me.EndWalerIndex).Name, Brushes.Black, MyFontLarge)
                Catch ex As Exception

                End Try
            End If

            Yf = YfStep

            ' Hmax, three quarters of one band, is the height each DrawScale_ function fits its
            ' largest value into, e.g. YfStep=-5 gives Hmax=3.75.
            Hmax = Math.Abs(Yf * 0.75)
            ' Starts the first band one and a half steps below the plan.
            Yf = Yf + 0.5 * YfStep


            If MyDrawResults(3) Then       ' Line load

                ' The line-load band is pushed a further two plan widths down, and that shift is
                ' undone when Yf advances at the end of this block.
                ZoomF = MyPlanWidth * 2
                Yf = Yf - ZoomF

                MyScale = DrawScale_LineLoad(P3.WaleSegments, MyI, MyG, Hmax)
                Call Draw_Waler_LineLoad(g, 0, MyRES, MyG, MyScale, Xo, Yo, DrawResultsSettings(3).MyFillBrush, Yf, P3.GeneralInfo, MyW)
                Call DrawAxisNoteVertical(g, Xo, Yo, 0, -Yf, MyG, "Line load", Brushes.Black, MyFontLarge)


                ' Draws the assumed design-section loading next to the line-load diagram at the
                ' same row.
                Call DrawHorizontalDSloadingAssume(g, MyN, P3.WallPerimeters(WP_Index), Xo, Yo, P3.DesignSections, -Yf, MyG, P3.GeneralInfo)

                Yf = Yf + YfStep + ZoomF

            End If


            If MyDrawResults(8) Then       ' Moment M
                MyScale = DrawScale_Moment(P3.WaleSegments, MyI, MyG, Hmax)

                Call Draw_Waler_Moments(g, 0, MyRES, MyG, MyScale, Xo, Yo, DrawResultsSettings(8).MyFillBrush, Yf, P3.GeneralInfo, MyW)
                Call DrawAxisNoteVertical(g, Xo, Yo, 0, -Yf, MyG, "Moment M", Brushes.Black, MyFontLarge)
                Yf = Yf + YfStep

            End If

            If MyDrawResults(9) Then       ' Shear V
                MyScale = DrawScale_Shears(P3.WaleSegments, MyI, MyG, Hmax)

                Call Draw_Waler_Shears(g, 0, MyRES, MyG, MyScale, Xo, Yo, DrawResultsSettings(9).MyFillBrush, Yf, P3.GeneralInfo, MyW)


                Call DrawAxisNoteVertical(g, Xo, Yo, 0, -Yf, MyG, "Shear V", Brushes.Black, MyFontLarge)

                Yf = Yf + YfStep

            End If

            If MyDrawResults(10) Then       ' Displacement DY
                MyScale = DrawScale_Displacement(P3.WaleSegments, MyI, MyG, Hmax)

                Call Draw_Waler_Displacements(g, 0, MyRES, MyG, MyScale, Xo, Yo, DrawResultsSettings(10).MyFillBrush, Yf, P3.GeneralInfo, MyW)
                Call DrawAxisNoteVertical(g, Xo, Yo, 0, -Yf, MyG, "Displacement DY", Brushes.Black, MyFontLarge)

                Yf = Yf + YfStep

            End If

            ' Axial P is counted with the others in MyL but drawn last, after displacement, so it
            ' takes the bottom band.
            If MyDrawResults(28) Then       ' Axial P
                MyScale = DrawScale_axial(P3.WaleSegments, MyI, MyG, Hmax)

                Call Draw_Waler_Axial(g, 0, MyRES, MyG, MyScale, Xo, Yo, DrawResultsSettings(28).MyFillBrush, Yf, P3.GeneralInfo, MyW)
                Call DrawAxisNoteVertical(g, Xo, Yo, 0, -Yf, MyG, "Axial P", Brushes.Black, MyFontLarge)

                Yf = Yf + YfStep
            End If


            ' Every stress gradient point gets the same y, two plan widths plus half a band less
            ' 10 pixels, which makes the strip one flat row.
            MyRES.y(0) = 2 * MyPlanWidth + Math.Abs(YfStep) / 2 - 10 / MyG.ScaleX
            For i = 0 To MyRES.y.GetUpperBound(0)
                MyRES.y(i) = MyRES.y(0)
            Next

            Call DrawStressGradient(g, MyN, MyRES, P3.WaleSections, Xo, Yo, P_B, P_E, MyG, 0, P3.HydraulicWalers, WL_Index, P3)

            ' The dimension offset in pixels is one plan width, used as the negative offset at
            ' DrawDimension so the label sits off the line.
            Dim MyLeng As Integer = (MyPlanWidth * MyG.ScaleX)
            Dim MyT As String = "L= " & Math.Round(WALLlen, 3) & P3.GeneralInfo.UnitL & ""

            MyT = MyT & " " & ReturnWaleDescription(P3.WaleSections(Me.WL_Index), True, P3)

            ' The azimuth is reported relative to 90 degrees and is only added to the label when
            ' that difference is nonzero.
            Dim AZ_ang = WaleSegment_AzAngle(P3.WaleSections, P3.DesignSections, P3.WallPerimeters) - 90
            If AZ_ang <> 0 Then MyT = MyT & ", " & Mod_Math.GREEK_ALPHA & ".waler = " & Math.Round(AZ_ang, 1) & "deg."

            Call DrawDimension(g, Xl, Yl, Xu, Yu, 15, -(MyLeng), MyT, Color.Black, MyFontMedium)

            ' Plot re-define in order to control the distance of the drawing with the plan wales
            P_B.Y = MyRES.y(0)
            ' Both ends share the strip's y so the dimension line stays horizontal.
            P_E.Y = P_B.Y
            Call DrawMyDimensions(g, MyG, Xo, Yo, MyN, MyIndex, P_B, P_E, P3, True)

            MyScale = 0.4
            MyAnchorRes = ProjectPlanDraw.DrawPlan_MaxSupportReaction(P3.Struts3D, P3.Anchors3D)

            If MyAnchorRes <> 0 Then
                ' Scales reactions so the largest drawn leader is 0.4 of a band in pixels, e.g.
                ' YfStep=-5, ScaleX=10, max 200 gives 0.1, so 200 draws 20 pixels; with no
                ' reactions the fixed 0.4 stays.
                MyScale = 0.4 * Math.Abs(YfStep) * MyG.ScaleX / Math.Abs(MyAnchorRes)
            End If


            Call DrawHorizontalStack_SupportReactions(g, MyN, MyIndex, P3.Struts3D, P3.Anchors3D, Xo, Yo, MyG, (-MyPlanWidth / 2), MyScale, NN, NV, WP, P3)

        End Sub

        ''' <summary>
        ''' Returns pixels per unit of line load so the largest line load over all segments spans
        ''' half of VALL. If the list is Nothing or that maximum is zero, the function keeps its
        ''' initial 0.
        ''' </summary>
        Public Function DrawScale_LineLoad(ByRef WL3 As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef VALL As Double) As Double
            Dim Vn_max As Double

            If WL3 IsNot Nothing Then
                Vn_max = WL3(0).ReturnMaxLineLoad(WL3)
            End If

            If Vn_max <> 0 Then
                DrawScale_LineLoad = (0.5 * VALL * MyG.ScaleX) / Vn_max
            End If

        End Function

        ''' <summary>
        ''' e.g. VALL=3.75, ScaleX=10, max displacement 0.05 gives 0.5*3.75*10/0.05 = 375 pixels per
        ''' unit; the result stays 1 when the list is Nothing or the maximum is zero.
        ''' </summary>
        Public Function DrawScale_Displacement(ByRef WL3 As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef VALL As Double) As Double
            Dim Vn_max As Double

            DrawScale_Displacement = 1
            If WL3 IsNot Nothing Then
                Vn_max = WL3(0).ReturnMaxDisplacements(WL3)
            End If

            If Vn_max <> 0 Then
                DrawScale_Displacement = (0.5 * VALL * MyG.ScaleX) / Vn_max
            End If
        End Function

        ''' <summary>
        ''' Same scaling as the displacement case, applied to the largest moment over all segments.
        ''' </summary>
        Public Function DrawScale_Moment(ByRef WL3 As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef VALL As Double) As Double
            Dim Vn_max As Double
            DrawScale_Moment = 1

            If WL3 IsNot Nothing Then
                Vn_max = WL3(0).ReturnMaxMoments(WL3)
            End If

            If Vn_max <> 0 Then
                DrawScale_Moment = (0.5 * VALL * MyG.ScaleX) / Vn_max
            End If
        End Function

        ''' <summary>
        ''' Same scaling applied to the largest shear over all segments.
        ''' </summary>
        Public Function DrawScale_Shears(ByRef WL3 As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef VALL As Double) As Double
            Dim Vn_max As Double
            DrawScale_Shears = 1

            If WL3 IsNot Nothing Then
                Vn_max = WL3(0).ReturnMaxShears(WL3)
            End If

            If Vn_max <> 0 Then
                DrawScale_Shears = (0.5 * VALL * MyG.ScaleX) / Vn_max
            End If
        End Function

        Public Function DrawScale_axial(ByRef WL3 As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef VALL As Double) As Double
            Dim Vn_max As Double
            DrawScale_axial = 1

            If WL3 IsNot Nothing Then
                ' The maximum is inflated by 1.5, so the largest axial force reaches only a third
                ' of VALL instead of half.
                Vn_max = WL3(0).ReturnMaxAxial(WL3) * 1.5
            End If

            If Vn_max <> 0 Then
                DrawScale_axial = (0.5 * VALL * MyG.ScaleX) / Vn_max
            End If
        End Function

        ''' <summary>
        ''' Looks up this segment's section by WL_Index and delegates to the overload below.
        ''' </summary>
        Public Function ReturnWaleDescription(ByVal optFull As Boolean, ByRef WaleSections As List(Of WaleSection), ByRef p3 As Project3D_Deep) As String

            Return ReturnWaleDescription(WaleSections(Me.WL_Index), optFull, p3)

        End Function


        Public Function ReturnWaleDescription(ByRef WSEC As WaleSection, ByVal optFull As Boolean, ByRef p3 As Project3D_Deep) As String

            ' Any error jumps to the end, so the caller gets whatever text had been built so far.
            On Error GoTo Err_

            Select Case Me.WalerSectionType
                ' For section type 0 the description is an optional beam count prefix ("2x") plus
                ' the beam designation; section type 1 uses width x height. Other section types
                ' leave the text unset.
                Case 0
                    Select Case WSEC.Type
                        Case 0
                            ReturnWaleDescription = ""
                            If WSEC.UseMultipleBeams Then
                                ReturnWaleDescription = WSEC.nBeams & "x"
                            End If

                            ReturnWaleDescription = ReturnWaleDescription & WSEC.BM.DES & ""

                            If optFull Then

                                ' Full mode adds the first strength value of the linked steel
                                ' material and the section name.
                                ReturnWaleDescription = ReturnWaleDescription & "/Fy= " & Math.Round(p3.Steel(WSEC.SteelMatIndex).Ft(0), 3) & p3.GeneralInfo.UnitFy

                                ReturnWaleDescription = ReturnWaleDescription & " (Section: " & WSEC.Name & ")"
                            End If

                        Case 1
                            ' Appends to the function's initial empty value; full mode adds
                            ' concrete and rebar strengths.
                            ReturnWaleDescription = ReturnWaleDescription & WSEC.SL.Bf & "x" & WSEC.SL.H
                            If optFull Then
                                ReturnWaleDescription = ReturnWaleDescription & "/Fc= " & Math.Round(p3.Concrete(WSEC.ConcMatIndex).Fb, 3) & p3.GeneralInfo.UnitFy
                                ReturnWaleDescription = ReturnWaleDescription & "/Fy= " & Math.Round(p3.RebarSteel(WSEC.RebarMatIndex).Fb, 3) & p3.GeneralInfo.UnitFy
                                ReturnWaleDescription = ReturnWaleDescription & " (Section: " & WSEC.Name & ")"
                            End If
                    End Select

                ' Hydraulic and timber walers index their own project lists with WL_Index, not the
                ' WaleSections list.
                Case 1
                    ReturnWaleDescription = "Hydraulic waler: " & p3.HydraulicWalers(Me.WL_Index).Name & " by " & p3.HydraulicWalers(Me.WL_Index).Manufacturer
                Case 2
                    ReturnWaleDescription = "Timber waler: " & p3.TimberWalerSections(Me.WL_Index).Name
            End Select

Err_:


        End Function

        Public Sub DrawAxisNoteVertical(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyX As Double, ByRef MyY As Double,
                              ByRef MyG As GraphSetting, ByRef MyNote As String, ByRef MyBrush As Brush,
                              ByRef MyFont As Font)

            Dim PosX As Integer
            Dim PosY As Integer
            Dim MyHeight As Integer
            Dim MyWidth As Integer

            ' Text size is measured before rotation, so after turning by -89 degrees the height
            ' spans x and the width spans y.
            MyHeight = g.MeasureString(MyNote, MyFont).Height
            MyWidth = g.MeasureString(MyNote, MyFont).Width

            ' Converts the model point to pixels and offsets it left by the text height and down
            ' by half the text width, centring the rotated label beside the point.
            PosX = Xo + (MyX - MyG.Xmin) * MyG.ScaleX - MyHeight
            PosY = Yo + (MyG.Ymax - MyY) * MyG.ScaleX + MyWidth / 2

            RotateString(g, MyNote, -89, PosX, PosY, MyFont)

        End Sub

        Private Sub DrawHorizontalStack_SupportReactions(ByRef g As Graphics, ByRef MyN1 As Integer, ByRef MyIndex As Integer, ByRef S3 As List(Of Strut3DD), ByRef A3 As List(Of Anchor3D),
                                                        ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting,
                                                        ByRef MyY As Double, ByRef SCLdraw As Double, ByRef NN As List(Of NODE),
                                                        ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)

            Dim LOC_X(0) As Double
            Dim zz(0), vv(0), uu(0) As Integer
            Dim InR_F As Double, InR_f1 As Double

            Dim AngleRaw As Double
            Dim AngleStrut As Double
            Dim lxF As Integer
            Dim lyF As Integer
            Dim yr As Double
            Dim str As String

            ' zz, vv and uu are filled in parallel by the positioning call: zz picks struts (0),
            ' anchors (1) or entries that draw nothing (2), vv picks a strut's start (0) or end
            ' (1), and uu is the index into the chosen list.
            zz(0) = 2

            Dim MyN As Integer

            ' Waler direction minus 90 degrees; strut angles are measured relative to this below.
            AngleRaw = GetHorizontalAngleRAD(NN, NV, WP, False)
            AngleRaw = AngleRaw + (-Math.PI / 2)

            ' Clamps the stage to the stages stored for this segment; each strut or anchor is
            ' clamped again to its own array.
            MyN = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))

            ' first calculates the length - xwala is used for this puprose
            Dim xwala = ReturnLength(NN, NV, WP, P3.WaleSegments, True)

            ' position all struts, anchors and walers along the waler
            Dim dayName As String
            Call PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, LOC_X, zz, vv, MyIndex, uu, NN, NV, WP, P3.WaleSegments, True, xwala)


            If uu Is Nothing Then Exit Sub
            ' A result with a single entry draws nothing.
            If uu.GetUpperBound(0) = 0 Then Exit Sub

            For i = 0 To uu.GetUpperBound(0)

                Select Case zz(i)
                    Case 0
                        MyN = Math.Min(MyN1, S3(uu(i)).IsActive.GetUpperBound(0))

                        dayName = S3(uu(i)).Name

                        Select Case vv(i)
                            Case 0
                                AngleStrut = (S3(uu(i)).MyAngle(P3.NODES, P3.WaleSegments, True, WP, P3))
                                ' Reaction is taken at whichever strut end meets this waler; Rmax
                                ' is the strut's Fx at the same stage.
                                InR_F = S3(uu(i)).MySupport.FxST(MyN)
                            Case 1

                                AngleStrut = (S3(uu(i)).MyAngle(P3.NODES, P3.WaleSegments, False, WP, P3))
                                InR_F = S3(uu(i)).MySupport.FxEND(MyN)

                        End Select
                        InR_f1 = S3(uu(i)).MySupport.Fx(MyN)


                    Case 1
                        MyN = Math.Min(MyN1, A3(uu(i)).IsActive.GetUpperBound(0))

                        dayName = A3(uu(i)).Name

                        Select Case vv(i)
                            Case 0
                                ' Anchor reaction is projected to horizontal by |cos(angleZ)|,
                                ' e.g. 100 at 30 degrees gives 86.6, and the same value is shown
                                ' as Rmax.
                                InR_F = A3(uu(i)).MySupport.FxST(MyN) * Math.Abs(Math.Cos(A3(uu(i)).angleZ * Math.PI / 180))

                            Case 1

                        End Select
                        InR_f1 = InR_F


                    Case 2

                End Select


                If zz(i) <> 2 Then
                    ' Leader origin is at the support's position along the waler, on the row
                    ' passed in as MyY.
                    lxF = Xo + (LOC_X(i) - MyG.Xmin) * MyG.ScaleX
                    lyF = Yo + (MyG.Ymax - MyY) * MyG.ScaleY

                    yr = InR_F * SCLdraw
                    str = "R= " & Math.Round(InR_F, P3.GeneralInfo.RoundF)
                    str = str & vbCrLf & "Rmax= " & Math.Round(InR_f1, P3.GeneralInfo.RoundF)

                    str = str & vbCrLf & dayName

                    ' myA is the strut angle relative to the waler normal, less a further quarter
                    ' turn; the leader is drawn along it with length R times SCLdraw.
                    Dim myA As Double = AngleStrut - AngleRaw
                    myA = myA + (-Math.PI / 2)

                    Dim Ain As Double = 0
                    Dim Aend As Double = (-myA)
                    Dim str3 As String = Math.Abs(Math.Round((myA * 180 / Math.PI), 0))

                    ' When the arc would open to the left, it is mirrored to start from pi, e.g.
                    ' myA = 150 degrees gives Aend = -150, cos < 0, so Aend becomes 210 and the
                    ' label reads 30.
                    If Math.Round(Math.Cos(Aend), 3) < 0 Then
                        Ain = Math.PI
                        Aend = Ain - (myA - Ain)
                        str3 = Math.Abs(Math.Round(((Aend - Ain) * 180 / Math.PI), 0))
                    End If


                    Dim myAng = Math.Round(((Aend - Ain) * 180 / Math.PI), 0)
                    Call DrawLeaderAngle(g, lxF, lyF, Ain, Aend, 1, 10, 15, str3, Color.Red)

                    Call DrawLeaderTo(g, lxF, lyF, yr, myA, (10), 0, str, Pens.Green, MyFontLarge, 10)

                End If
            Next


        End Sub

        Private Sub DrawHorizontalDSloadingAssume(ByRef g As Graphics, ByRef MyN As Integer,
                                                  ByRef WP As WallPerimeter, ByRef Xo As Integer,
                                                  ByRef Yo As Integer, ByRef DS() As DesignSection,
                                                  ByRef Yplot As Double, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation)

            Dim iA As Integer
            Dim iB As Integer

            ' The design section comes from the wall perimeter unless this waler's wall segment
            ' sets a custom one.
            iA = WP.DS_Index
            iB = SP_Index

            If WP.SEGS(WS_Index).UseCustomDS Then
                iA = WP.SEGS(WS_Index).DSindex
            End If

            Dim Xin As Double = 0
            ' The default loading band covers the waler from 0 to its last l position.
            Dim Xi = MyWaler.l(MyWaler.l.GetUpperBound(0))
            Call DrawHorizontalLoadAssume(g, Yplot, MyN, iA, iB, DS, Xo, Yo, MyG, Xin, Xi, MyI)

            ' If this waler belong to a specific loading pattern, then draw the Waler loading patterns
            If Me.UseLoadingPatters Then
                ' Pattern bands are drawn 40 pixels further down, converted to drawing units
                ' through ScaleY.
                Dim Yplot1 = Yplot + (40 / MyG.ScaleY)


                If LoadingPatterns.Count <> 0 Then
                    Dim lMin As Double, lMax As Double
                    For i = 0 To LoadingPatterns.Count - 1
                        ' Taking min and max lets a pattern list its ends in either order.
                        lMin = Math.Min(LoadingPatterns(i).L1, LoadingPatterns(i).L2)
                        lMax = Math.Max(LoadingPatterns(i).L1, LoadingPatterns(i).L2)

                        ' Each pattern draws with its own design-section and SP indices over its
                        ' own span.
                        iA = LoadingPatterns(i).DSindex
                        iB = LoadingPatterns(i).SPindex
                        Call DrawHorizontalLoadAssume(g, Yplot1, MyN, iA, iB, DS, Xo, Yo, MyG, lMin, lMax, MyI)

                    Next
                End If
            End If



        End Sub


    End Class


End Module
End Namespace
