' Draws plan-view graphics for a staged support model: a strut as one beam or a pair of parallel
' beams with bracing, with optional unbraced-length marks and a prestress label, plus wale-segment
' result diagrams for line and point loads, displacements, moments, shears and axial force. Each
' result routine first derives a pixel scale from the maximum returned for the whole segment list,
' then passes each chosen segment, a clamped stage index and that scale to the segment's own draw
' method. Segments are chosen in one of three modes: an index list of visible segments, every
' segment active at the stage, or active segments whose Z lies between the lowest level and the
' viewing height. DrawPlan_Strut creates its pens and brush per call and disposes them at the end,
' while the result routines stop drawing silently on any runtime error.
Option Explicit On

Imports System.Math
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Partial Public Class ProjectPlanDraw
        ''' <summary>
        ''' Draws one strut for stage MyStage, starting at world point (Xcoord, Ycoord) and heading
        ''' along THETArad in radians. The beams are drawn only while the support is active at that
        ''' stage. The unbraced-length marks and prestress label are drawn only when THETArad equals
        ''' PI exactly, as a Double comparison.
        ''' </summary>
        Public Shared Sub DrawPlan_Strut(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, ByRef MyStrut As MOD_Struts.Strut, ByRef MyStage As Integer, Xo As Integer, _
                                   Yo As Integer, ByRef Ycoord As Double, ByRef MyG As MODgraphs.GraphSetting, _
                                   ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Xcoord As Double, ByRef THETArad As Double, ByRef P3 As Project3D_Deep)


            ' Pk1 draws the unbraced-length ticks and brace circles; Pk2 only receives a dash
            ' style and colour chosen from the section type.
            Dim Pk1 As New Pen(Color.DimGray)
            Dim Pk2 As New Pen(Color.DimGray)

            Dim ScaleX As Double
            Dim ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY


            Dim kx As Integer
            Dim ky As Integer
            Dim MinX As Double
            Dim MinY As Double

            ' kx and ky flip an axis when the graph is reversed, and MinX/MinY become the matching
            ' origin, so screen = origin + (world - Min) * k * scale. Example: ReverseX with Xmax
            ' 50, ScaleX 10 and X 40 gives Xo + (40 - 50) * -1 * 10 = Xo + 100.
            If MyG.ReverseX = False Then
                kx = 1
                MinX = MyG.Xmin
            Else
                kx = -1
                MinX = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                ky = 1
                MinY = MyG.Ymin
            Else
                ky = -1
                MinY = MyG.Ymax
            End If



            Dim MyX1 As Integer
            Dim MyX2 As Integer
            Dim MyY As Integer
            Dim MyY1 As Integer
            Dim MyY2 As Integer
            Dim Y2 As Integer

            Dim LLx As Single
            Dim LLo As String

            Dim StrushFillBrush As New SolidBrush(Color.LightGray)
            Dim c As Integer

            Dim MyPath As New Drawing2D.GraphicsPath
            Dim MyH As Double
            Dim MytW As Double

            Dim ConvX As Double
            ' ConvDX from the project information converts section dimensions; it scales the
            ' member width given to DrawPlan_Beam and the half-depths computed further down.
            ConvX = MyI.ConvDX

            Dim TempBM As New MOD_SteelBeams.SteelBeam
            Dim BEAMFILL As Double

            Dim N1 As New NODE
            Dim N2 As New NODE

            Dim N3 As New NODE
            Dim N4 As New NODE

            Dim i As Integer

            If MySP.IsActive(MyStage) Then

                N1.X = Xcoord
                N1.Y = Ycoord

                Dim ScX As Double = MyG.ScaleX
                ' Both scales given to DrawPlan_Beam come from the horizontal scale, ScY being ScX
                ' * ConvX; MyG.ScaleY is not used for the beam.
                Dim ScY As Double = ScX * ConvX

                ' TempBM is filled from the strut so the generic beam routine can draw it, and the
                ' section's Rotation value is passed in as the fill argument.
                Pass_Strut_To_Beam(MyStrut, TempBM)
                BEAMFILL = MyStrut.BM.Rotation


                If MyStrut.IsDoubleMember = False Then
                    ' Lfree is projected onto plan by the cosine of the support's inclination in
                    ' degrees, then laid along THETArad. Example: Lfree 10, Angle 60 and THETArad
                    ' 0 put N2 five units to the right of N1.
                    N2.X = Xcoord + MySP.Lfree * Cos(THETArad) * Cos(MySP.Angle * PI / 180)
                    N2.Y = Ycoord + MySP.Lfree * Sin(THETArad) * Cos(MySP.Angle * PI / 180)


                    Call DrawPlan_Beam(g, TempBM, Xo, Yo, MyG, ScX, ScY, N1, N2, BEAMFILL, , , , , , Brushes.Crimson, True)

                Else


                    ' A double member becomes two parallel beams, each offset by half of Hspace
                    ' from the strut axis along the normal (sin θ, -cos θ). Example: θ = 0 and
                    ' Hspace 2 place N1-N2 at Ycoord - 1 and N3-N4 at Ycoord + 1.
                    N1.X = Xcoord + MyStrut.Hspace * 0.5 * Sin(THETArad)
                    N1.Y = Ycoord - MyStrut.Hspace * 0.5 * Cos(THETArad)
                    N2.X = Xcoord + MySP.Lfree * Cos(THETArad) * Cos(MySP.Angle * PI / 180) + MyStrut.Hspace * 0.5 * Sin(THETArad)
                    N2.Y = Ycoord + MySP.Lfree * Sin(THETArad) * Cos(MySP.Angle * PI / 180) - MyStrut.Hspace * 0.5 * Cos(THETArad)

                    Call DrawPlan_Beam(g, TempBM, Xo, Yo, MyG, ScX, ScY, N1, N2, BEAMFILL, , , , , , Brushes.Crimson, True)


                    N3.X = Xcoord - MyStrut.Hspace * 0.5 * Sin(THETArad)
                    N3.Y = Ycoord + MyStrut.Hspace * 0.5 * Cos(THETArad)
                    N4.X = Xcoord + MySP.Lfree * Cos(THETArad) * Cos(MySP.Angle * PI / 180) - MyStrut.Hspace * 0.5 * Sin(THETArad)
                    N4.Y = Ycoord + MySP.Lfree * Sin(THETArad) * Cos(MySP.Angle * PI / 180) + MyStrut.Hspace * 0.5 * Cos(THETArad)

                    Call DrawPlan_Beam(g, TempBM, Xo, Yo, MyG, ScX, ScY, N3, N4, BEAMFILL, , , , , , Brushes.Crimson, True)

                    ' Runs after both members are drawn, when N1 to N4 hold the end points of the
                    ' two beams the braces join.
                    Call DrawPlan_StrutFlangeBracesDoubleStrut(g, MyStrut, Xo, Yo, MyG, ScX, ScY, N1, N2, N3, N4)

                End If
            End If


            If THETArad = Math.PI Then

                ' Screen end points come from MySP.X and MySP.X + Lfree, not from Xcoord, while
                ' the screen height of the line comes from Ycoord through the same origin and flip
                ' rule.
                MyX1 = CInt(Xo + (MySP.X - MinX) * kx * ScaleX)
                MyY = CInt(Yo + (Ycoord - MinY) * ky * ScaleY)
                MyX2 = CInt(Xo + (MySP.X + MySP.Lfree - MinX) * kx * ScaleX)

                ' Y2 equals MyY, so the label height (MyY + Y2) / 2 - 12 works out to 12 px above
                ' the strut line.
                Y2 = MyY

                ' Section sizes: Type 0 takes flange width and web thickness, or D and D - 2 * tf
                ' when IsFlat; Type 1 takes D and D - 2 * tP. Any other Type leaves MytW and MyH
                ' at zero.
                If MyStrut.BM.Type = 0 Then

                    If MyStrut.BM.IsFlat = True Then
                        MytW = MyStrut.BM.D
                        MyH = MyStrut.BM.D - 2 * MyStrut.BM.tf

                        Pk2.DashStyle = Drawing2D.DashStyle.Solid
                    Else
                        MytW = MyStrut.BM.bf
                        MyH = MyStrut.BM.tw

                        Pk2.DashStyle = Drawing2D.DashStyle.Dash
                    End If
                ElseIf MyStrut.BM.Type = 1 Then
                    MytW = MyStrut.BM.D
                    MyH = MyStrut.BM.D - 2 * MyStrut.BM.tP
                    Pk2.DashStyle = Drawing2D.DashStyle.Dash
                End If

                ' These defaults stand for an inactive support: dashed DimGray, with the width
                ' lowered by 2 but kept at 1 or more, so a new pen of width 1 stays at 1.
                Pk1.Color = Color.DimGray
                Pk1.DashStyle = Drawing2D.DashStyle.Dash

                If MySP.IsActive(MyStage) Then

                    Pk1.DashStyle = Drawing2D.DashStyle.Solid
                    Pk1.Color = Color.Black
                    Pk2.Color = Color.Black
                    StrushFillBrush.Color = Color.LightGray

                    Pk1.Width = 1

                    ' Half-depths in pixels are the dimension times ConvX, halved, times ScaleY.
                    ' Example: MyH 0.4, ConvX 1 and ScaleY 20 give 4 px.
                    MyY1 = CInt((MyH * ConvX / 2) * ScaleY)
                    MyY2 = CInt((MytW * ConvX / 2) * ScaleY)
                Else
                    Pk1.Width = Max(Pk1.Width - 2, 1)
                End If

                'draw lfree
                If MySP.IsActive(MyStage) Then
                    Pk1.Width = 1
                    Pk1.Color = Color.White

                    ' Marks appear only for custom unbraced lengths: ticks every LuV and circles
                    ' every LuH, both in world units converted by ScaleX.
                    If MySP.UseCustomUnbraced Then
                        Pk1.Color = Color.Green
                        Pk1.Width = 2

                        Dim mypos1 As Double, mypos2 As Double

                        ' The step sign follows the drawing direction, so each loop below walks
                        ' from MyX1 toward MyX2. In the increasing direction, lengths below 1 are
                        ' raised to 1 before scaling, and the step to at least 1 px.
                        If MyX2 >= MyX1 Then
                            mypos1 = Max(Max(MySP.LuV, 1) * ScaleX, 1)
                            mypos2 = Max(Max(MySP.LuH, 1) * ScaleX, 1)
                        Else
                            mypos1 = -MySP.LuV * ScaleX
                            mypos2 = -MySP.LuH * ScaleX
                        End If

                        'draw lu ticks
                        MyY1 = MyY - 6
                        ' Each tick is two 4-px segments, from 6 to 2 px above MyY and from 2 to 6
                        ' px below it, leaving a 4-px gap around the strut line.
                        MyY2 = MyY - 2
                        Dim MyY3 As Single = MyY + 2
                        Dim MyY4 As Single = MyY + 6

                        ' Example: MyX1 100, MyX2 160, LuV 5 and ScaleX 4 give a 20-px step and
                        ' ticks at 100, 120, 140 and 160; the far end gets a tick only when the
                        ' span is a whole number of steps.
                        For c = MyX1 To MyX2 Step CInt(mypos1)
                            g.DrawLine(Pk1, c, MyY1, c, MyY2)
                            g.DrawLine(Pk1, c, MyY3, c, MyY4)
                        Next

                        'draw ellipses for braces
                        For c = MyX1 To MyX2 Step CInt(mypos2)
                            ' Each brace circle is 4 px across, and the 2-px offsets centre it on
                            ' (c, MyY).
                            g.DrawEllipse(Pk1, c - 2, MyY - 2, 4, 4)
                        Next


                    End If

                End If


                ' The label value is the stage prestress divided by MySP.S, rounded to a whole
                ' number; the unit text follows the design section's unit system, not MyI.
                If MySP.IsPrestressed(MyStage) = True Then

                    Dim F As New Font("Arial", 12, FontStyle.Bold)

                    If DS.MyInfo.UnitSystem = UnitSystem.British Then
                        LLo = "p " & CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S)) & " k/ft"
                    Else
                        LLo = "p " & CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S)) & " kN/m"
                    End If
                    ' Text is centred by allowing about 5 px per character. Example: "p 120 kN/m"
                    ' has 10 characters, so it starts 50 px left of the midpoint between MyX1 and
                    ' MyX2, and it is painted with the light-gray brush.
                    LLx = CSng((MyX1 + MyX2) / 2 - (LLo.Length * 5))
                    MyY2 = CInt((MyY + Y2) / 2 - 12)
                    g.DrawString(LLo, F, StrushFillBrush, LLx, MyY2)
                    F.Dispose()


                End If

                ' The pen is reset to width 2, DimGray, before it is released.
                Pk1.Width = 2
                Pk1.Color = Color.DimGray

            End If

            ' Every pen, brush and path made at the top is released here on both the active and
            ' inactive paths.
            Pk1.Dispose()
            Pk2.Dispose()
            StrushFillBrush.Dispose()
            MyPath.Dispose()

        End Sub

        ''' <summary>
        ''' Draws wale line-load diagrams, and point loads when any exist, for stage MyN. The
        ''' largest line load maps to 0.5 * MyU * ScaleX pixels, and the largest point load to half
        ''' of that.
        ''' </summary>
        Public Shared Sub DrawPlan_Results_LineLoad(ByRef MyN As Integer, ByRef g As Graphics, ByRef WL3 As List(Of WaleSegment), ByRef MyG As MODgraphs.GraphSetting,
                              ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyOffset As Double, ByRef OptShowAll As Boolean _
                              , ByRef MyCurrentLevel As Integer, ByRef p3 As Project3D_Deep, ByRef ShowMinMax As Boolean, OptShowVisible As Boolean)
            ' Any runtime error, such as reading WL3(0) from an empty list, jumps to out and
            ' leaves whatever has already been drawn.
            On Error GoTo out

            ' Both scales stay 1 when no maximum is found, which also keeps the divisions below
            ' from running with a zero divisor.
            Dim MyWLD_LL As Double = 1
            Dim MyWLD_PT As Double = 1

            Dim MyMaxLL As Double
            Dim MyMaxPT As Double
            If WL3 IsNot Nothing Then

                ' Both maxima come from methods on the first segment that are given the whole
                ' list.
                MyMaxLL = WL3(0).ReturnMaxLineLoad(WL3)
                MyMaxPT = WL3(0).ReturnMaxPointoad(WL3)

            End If


            Dim MyU As Integer = 3
            If MyI.UnitSystem = UnitSystem.British Then
                MyU = 10
            End If

            If MyMaxLL <> 0 Then
                ' Example: metric units, ScaleX 20 and a peak line load of 60 give a 30-px peak
                ' and MyWLD_LL = 0.5 px per unit; a peak point load of 60 gives MyWLD_PT = 0.25.
                MyWLD_LL = (0.5 * MyU * MyG.ScaleX) / MyMaxLL
            End If

            If MyMaxPT <> 0 Then
                MyWLD_PT = 0.5 * (0.5 * MyU * MyG.ScaleX) / MyMaxPT
            End If

            Dim N As Integer

            If OptShowVisible Then

                ' Visible mode uses the entries of WaleSegmentsVisible as indices into WL3, skips
                ' the IsActive check, and draws point loads as well as line loads.
                For Each i In p3.WaleSegmentsVisible

                    ' The stage index is clamped to the last stage stored for the segment.
                    ' Example: IsActive bounds 0 to 4 and MyN 7 give N = 4.
                    N = Min(WL3(i).IsActive.GetUpperBound(0), MyN)

                    WL3(i).Draw_Waler_LineLoad(g, N, WL3(i).MyWaler, MyG, MyWLD_LL, MyXo, MyYo,
                                          DrawResultsSettings(3).MyFillBrush, MyOffset, p3.GeneralInfo, ShowMinMax)

                    If MyMaxPT <> 0 Then
                        WL3(i).Draw_Waler_PointLoads(g, N, WL3(i).MyWaler, MyG, MyWLD_PT, MyXo, MyYo, Pens.Red, MyOffset, p3.GeneralInfo)
                    End If

                Next

            Else

                ' Show-all mode draws line loads for each segment active at its clamped stage;
                ' this mode draws no point loads.
                If OptShowAll Then
                    If WL3 IsNot Nothing Then

                        For j = 0 To WL3.Count - 1
                            N = Min(WL3(j).IsActive.GetUpperBound(0), MyN)

                            If WL3(j).IsActive(N) Then
                                WL3(j).Draw_Waler_LineLoad(g, N, WL3(j).MyWaler, MyG, MyWLD_LL, MyXo, MyYo, DrawResultsSettings(3).MyFillBrush, MyOffset, p3.GeneralInfo, ShowMinMax)
                            End If
                        Next j

                    End If
                Else
                    ' Otherwise a segment is drawn only when it is active and its Z passes
                    ' VAL_IsWithinTolerance between the level from Return_3D_LowestLevel and the
                    ' current viewing height.
                    Dim Up = p3.ViewingHeight
                    Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, p3.WaleSegments, MyCurrentLevel, p3)

                    If WL3 IsNot Nothing Then

                        For n2 = 0 To WL3.Count - 1
                            N = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)

                            If WL3(n2).IsActive(N) Then

                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_LineLoad(g, N, WL3(n2).MyWaler, MyG, MyWLD_LL, MyXo, MyYo, DrawResultsSettings(3).MyFillBrush, MyOffset, p3.GeneralInfo, ShowMinMax)
                                End If
                            End If
                        Next n2

                    End If


                End If


                ' Point loads for the level-filtered mode are drawn in a second pass with the same
                ' filter, after every line load, so they are painted over the line-load diagrams.
                If (OptShowAll = False) And (MyMaxPT <> 0) Then

                    Dim Up = p3.ViewingHeight
                    Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, p3.WaleSegments, MyCurrentLevel, p3)

                    If WL3 IsNot Nothing Then

                        For n2 = 0 To WL3.Count - 1
                            N = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)

                            If WL3(n2).IsActive(N) Then
                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_PointLoads(g, N, WL3(n2).MyWaler, MyG, MyWLD_PT, MyXo, MyYo, Pens.Red, MyOffset, p3.GeneralInfo)
                                End If
                            End If
                        Next n2

                    End If

                End If

            End If

out:
        End Sub

        ''' <summary>
        ''' Draws wale displacement diagrams in green for stage MyN, with the same three selection
        ''' modes and the same stage clamping as the line-load routine.
        ''' </summary>
        Public Shared Sub DrawPlan_Results_Displacements(ByRef MyN As Integer, ByRef g As Graphics, ByRef WL3 As List(Of WaleSegment), ByRef MyG As MODgraphs.GraphSetting,
                              ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyOffset As Double, ByRef OptShowAll As Boolean _
                              , ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep, ByRef ShowMinMax As Boolean, OptShowVisible As Boolean)
            ' A runtime error, for example an empty WL3, ends drawing at out without reporting
            ' anything.
            On Error GoTo out

            Dim MyWLD As Double = 1

            Dim MyMax As Double
            If WL3 IsNot Nothing Then

                MyMax = WL3(0).ReturnMaxDisplacements(WL3)

            End If

            Dim MyU As Integer = 3
            If MyI.UnitSystem = UnitSystem.British Then
                MyU = 10
            End If

            If MyMax <> 0 Then
                ' The scale is negated, so a positive displacement is drawn with the opposite sign
                ' from the other diagrams, while the peak still spans 0.5 * MyU * ScaleX pixels in
                ' size.
                MyWLD = -(0.5 * MyU * MyG.ScaleX) / MyMax
            End If

            Dim N As Integer

            If OptShowVisible Then
                ' Visible mode draws each listed segment without checking whether it is active at
                ' the stage.
                For Each i In P3.WaleSegmentsVisible

                    N = Min(WL3(i).IsActive.GetUpperBound(0), MyN)

                    WL3(i).Draw_Waler_Displacements(g, N, WL3(i).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                Next

            Else

                ' With WL3 set to Nothing the show-all and level-filtered modes draw nothing, and
                ' MyWLD stays 1.
                If OptShowAll Then
                    If WL3 IsNot Nothing Then

                        For j = 0 To WL3.Count - 1
                            N = Min(WL3(j).IsActive.GetUpperBound(0), MyN)

                            If WL3(j).IsActive(N) Then
                                WL3(j).Draw_Waler_Displacements(g, N, WL3(j).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                            End If

                        Next j

                    End If
                Else

                    ' Only active segments whose Z passes the tolerance check between this lowest
                    ' level and the viewing height are drawn.
                    Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)

                    Dim Up = P3.ViewingHeight

                    If WL3 IsNot Nothing Then

                        For n2 = 0 To WL3.Count - 1
                            N = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)

                            If WL3(n2).IsActive(N) Then
                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_Displacements(g, N, WL3(n2).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                                End If
                            End If

                        Next n2

                    End If
                End If

            End If

out:
        End Sub

        ''' <summary>
        ''' Draws wale moment diagrams in green, scaled so the largest moment spans 0.5 * MyU *
        ''' ScaleX pixels, using the same selection modes as the other result routines.
        ''' </summary>
        Public Shared Sub DrawPlan_Results_Moments(ByRef MyN As Integer, ByRef g As Graphics, ByRef WL3 As List(Of WaleSegment), ByRef MyG As MODgraphs.GraphSetting,
                              ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyOffset As Double, ByRef OptShowAll As Boolean _
                              , ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep, ByRef ShowMinMax As Boolean, OptShowVisible As Boolean)
            On Error GoTo out

            Dim MyWLD As Double = 1

            Dim MyMax As Double
            If WL3 IsNot Nothing Then

                MyMax = WL3(0).ReturnMaxMoments(WL3)

            End If

            Dim MyU As Integer = 3
            If MyI.UnitSystem = UnitSystem.British Then
                MyU = 10
            End If


            If MyMax <> 0 Then
                ' Example: British units give MyU 10, so ScaleX 5 and a peak moment of 250 give a
                ' 25-px peak and 0.1 px per unit.
                MyWLD = (0.5 * MyU * MyG.ScaleX) / MyMax
            End If

            Dim N As Integer

            If OptShowVisible Then
                ' Entries of WaleSegmentsVisible index WL3 directly; if WL3 is Nothing here the
                ' error handler ends the routine.
                For Each i In P3.WaleSegmentsVisible

                    N = Min(WL3(i).IsActive.GetUpperBound(0), MyN)

                    WL3(i).Draw_Waler_Moments(g, N, WL3(i).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                Next

            Else

                If OptShowAll Then
                    If WL3 IsNot Nothing Then

                        For j = 0 To WL3.Count - 1
                            N = Min(WL3(j).IsActive.GetUpperBound(0), MyN)

                            If WL3(j).IsActive(N) Then
                                WL3(j).Draw_Waler_Moments(g, N, WL3(j).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                            End If

                        Next j

                    End If
                Else

                    Dim Up = P3.ViewingHeight
                    ' The level band spans from the lowest level returned for this stage and
                    ' current level up to the viewing height.
                    Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)

                    If WL3 IsNot Nothing Then

                        For n2 = 0 To WL3.Count - 1
                            N = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)

                            If WL3(n2).IsActive(N) Then
                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_Moments(g, N, WL3(n2).MyWaler, MyG, MyWLD, MyXo, MyYo, Brushes.Green, MyOffset, P3.GeneralInfo, ShowMinMax)
                                End If
                            End If

                        Next n2

                    End If
                End If

            End If
out:
        End Sub

        ''' <summary>
        ''' Draws wale shear diagrams with the fill brush held at DrawResultsSettings(9), using the
        ''' same scaling rule and selection modes as the moment routine.
        ''' </summary>
        Public Shared Sub DrawPlan_Results_Shears(ByRef MyN As Integer, ByRef g As Graphics, ByRef WL3 As List(Of WaleSegment), ByRef MyG As MODgraphs.GraphSetting,
                              ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyOffset As Double, ByRef OptShowAll As Boolean _
                              , ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep, ByRef ShowMinMax As Boolean, OptShowVisible As Boolean)

            On Error GoTo out
            Dim n As Integer

            Dim MyWLD As Double = 1

            Dim MyMax As Double
            If WL3 IsNot Nothing Then

                MyMax = WL3(0).ReturnMaxShears(WL3)

            End If

            Dim MyU As Integer = 3
            If MyI.UnitSystem = UnitSystem.British Then
                MyU = 10
            End If


            If MyMax <> 0 Then
                MyWLD = (0.5 * MyU * MyG.ScaleX) / MyMax
            End If

            If OptShowVisible Then
                For Each i In P3.WaleSegmentsVisible
                    ' Clamping keeps the stage index inside the segment's IsActive array when MyN
                    ' runs past its last stage.
                    n = Min(WL3(i).IsActive.GetUpperBound(0), MyN)

                    WL3(i).Draw_Waler_Shears(g, n, WL3(i).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                         DrawResultsSettings(9).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                Next

            Else

                If OptShowAll Then
                    If WL3 IsNot Nothing Then

                        For j = 0 To WL3.Count - 1
                            n = Min(WL3(j).IsActive.GetUpperBound(0), MyN)
                            If WL3(j).IsActive(n) Then
                                WL3(j).Draw_Waler_Shears(g, n, WL3(j).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                             DrawResultsSettings(9).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                            End If

                        Next j

                    End If
                Else

                    If WL3 IsNot Nothing Then

                        ' The level band is only computed when a segment list exists to filter.
                        Dim Up = P3.ViewingHeight
                        Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)

                        For n2 = 0 To WL3.Count - 1
                            n = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)
                            If WL3(n2).IsActive(n) Then
                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_Shears(g, n, WL3(n2).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                             DrawResultsSettings(9).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                                End If
                            End If

                        Next n2

                    End If
                End If

            End If


out:
        End Sub

        ''' <summary>
        ''' Draws wale axial-force diagrams with the fill brush held at DrawResultsSettings(28),
        ''' using the same selection modes as the other result routines.
        ''' </summary>
        Public Shared Sub DrawPlan_Results_Axial(ByRef MyN As Integer, ByRef g As Graphics, ByRef WL3 As List(Of WaleSegment), ByRef MyG As MODgraphs.GraphSetting,
                        ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyOffset As Double, ByRef OptShowAll As Boolean _
                        , ByRef MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep, ByRef ShowMinMax As Boolean, OptShowVisible As Boolean)

            On Error GoTo out
            Dim n As Integer

            Dim MyWLD As Double = 1

            Dim MyMax As Double
            If WL3 IsNot Nothing Then

                ' The maximum is raised by half, so the largest axial value spans two thirds of
                ' 0.5 * MyU * ScaleX. Example: metric units and ScaleX 20 give a 20-px peak
                ' instead of 30.
                MyMax = WL3(0).ReturnMaxAxial(WL3) * 1.5

            End If

            Dim MyU As Integer = 3
            If MyI.UnitSystem = UnitSystem.British Then
                MyU = 10
            End If

            If MyMax <> 0 Then
                MyWLD = (0.5 * MyU * MyG.ScaleX) / MyMax
            End If

            If OptShowVisible Then

                For Each i In P3.WaleSegmentsVisible
                    n = Min(WL3(i).IsActive.GetUpperBound(0), MyN)

                    WL3(i).Draw_Waler_Axial(g, n, WL3(i).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                         DrawResultsSettings(28).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                Next

            Else


                ' Show-all mode still skips segments that are inactive at their clamped stage.
                If OptShowAll Then

                    If WL3 IsNot Nothing Then
                        For j = 0 To WL3.Count - 1
                            n = Min(WL3(j).IsActive.GetUpperBound(0), MyN)
                            If WL3(j).IsActive(n) Then
                                WL3(j).Draw_Waler_Axial(g, n, WL3(j).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                                     DrawResultsSettings(28).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                            End If

                        Next j
                    End If

                Else

                    If WL3 IsNot Nothing Then

                        Dim Up = P3.ViewingHeight
                        ' Segments outside the band between this lowest level and the viewing
                        ' height are left out.
                        Dim Low = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)

                        For n2 = 0 To WL3.Count - 1
                            n = Min(WL3(n2).IsActive.GetUpperBound(0), MyN)
                            If WL3(n2).IsActive(n) Then
                                If VAL_IsWithinTolerance(WL3(n2).Z, Low, Up) = True Then
                                    WL3(n2).Draw_Waler_Axial(g, n, WL3(n2).MyWaler, MyG, MyWLD, MyXo, MyYo,
                                                     DrawResultsSettings(28).MyFillBrush, MyOffset, P3.GeneralInfo, ShowMinMax)
                                End If
                            End If

                        Next n2

                    End If

                End If

            End If

out:
        End Sub

        ''' <summary>
        ''' Returns the larger of the strut and anchor maximum forces from their Return_MaxFX
        ''' methods. The out label sits before Return, so on an error the value found so far is
        ''' still returned: 0 if the strut call fails, the strut maximum if the anchor call fails.
        ''' </summary>
        Public Shared Function DrawPlan_MaxSupportReaction(ByRef S3 As List(Of Strut3DD), ByRef A3 As List(Of Anchor3D)) As Double
            Dim MaxR As Double

            On Error GoTo out

            MaxR = Strut3DD.Return_MaxFX(S3)

            MaxR = Max(MaxR, MOD_Anchors3D.Anchor3D.Return_MaxFX(A3))

out:

            Return MaxR
        End Function

    End Class

End Module

End Namespace
