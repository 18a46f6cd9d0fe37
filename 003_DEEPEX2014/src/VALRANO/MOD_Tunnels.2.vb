' Builds and draws a tunnel instance's model regions for analysis stages. GenerateRegions clears
' Models and refills it from the section shape and lining thicknesses. Draw and DrawPressures
' later find regions by their position in that list: Draw counts models in tp and compares that
' count with StageParam.ModelArea, so the order in which regions are added matters.
' GenerateRegionsWithActive regenerates the regions and copies each model's active-stage list back
' by index. AddStage and DeleteStage pass stage insertions and removals on to the models, trains,
' line loads, StageParam entries and fire options, so per-stage data stays aligned with the stage
' numbers.
Imports DEEPEX2014.MODprojectSettings
Imports DEEPEX2014.MODsoils
Imports windowManagement.ProjectManagement
Imports Newtonsoft
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_SegmentalLining
Imports DEEPEX2014.MODDocSections

Namespace DEEPEX2014
Partial Module MOD_Tunnels

    ''' <summary>
    ''' a tunnel instance Spatial properties and an ID to global tunnels 
    ''' </summary>
    Partial Class TunnelInstance



        ''' <summary>
        ''' Draw the tunnel instance
        ''' </summary>
        Public Sub Draw(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, _
                         ByRef Yo As Integer, ByRef S As TunnelSection, ByRef SL As List(Of Soil), ByRef P3 As Project3D_Deep, Optional ByVal OverrideRingIndex As Integer = -1, Optional ByVal SCLLOAD As Double = -1, Optional ByVal SCLLINELOAD As Double = -1)

            Dim b As SolidBrush
            ' Becomes True only for a circular section with at least one ring whose chosen ring
            ' has a template index of 0 or more. It then makes primary-structure regions be drawn
            ' as a segmental lining ring instead of a filled region.
            Dim DrawSegment As Boolean = False
            ' Ring 0 is used unless the caller passes a non-negative OverrideRingIndex.
            Dim ISegmentControl As Integer = 0

            If (S.SHAPE_TYPE = TECGeometryType.CIRCULAR) Then
                If Rings.Count > 0 Then
                    If OverrideRingIndex >= 0 Then
                        ISegmentControl = OverrideRingIndex
                    End If
                    If Rings(ISegmentControl).TUNNEL_RING_INDEX >= 0 Then
                        DrawSegment = True
                    End If
                End If
            End If

            ' Counts models in the order they appear in Models. It must go up once per model,
            ' including the segmental-ring path that skips the normal draw, because it is compared
            ' with StageParam.ModelArea.
            Dim tp As Integer = 0
            For Each mo In Models

                ' A fresh brush is made for each model. Inactive models, and types with no case
                ' below, still reach mo.Draw with the colour left at Color.Empty.
                b = New SolidBrush(Color.Empty)

                If mo.IsActive(MyN) Then
                    Select Case mo.Type
                        Case TunnelRegionType.PrimaryStructure

                            b.Color = Color.LightGray ' lightgray

                            'get control if active for stage
                            If DrawSegment And mo.DescriptionType <> tTunnelRegionDescription.liningInitial Then

                                ' The ring template is found through the chosen ring's
                                ' TUNNEL_RING_INDEX, while the rotation angle on the next line
                                ' always comes from ring 0.
                                Dim ringt As TunnelRingTemplate = P3.TunnelData.RINGTEMPLATES(Rings(ISegmentControl).TUNNEL_RING_INDEX)
                                Dim MyAng As Double = Rings(0).THETA_DEG_ROTATE
                                MOD_DrawDeepEX2D.DrawDeepEX2D.DrawSegmentalLiningRing(g, MyG, x, z, P3.GeneralInfo, ringt, MyAng,
                                                                           P3.TunnelData, Xo, Yo,
                                                                           P3.TunnelData.JOINTS, P3.TunnelData.PANELS)

                                ' This path draws nothing with the brush, so it disposes the brush
                                ' and advances tp itself before Continue For skips the shared draw
                                ' and increment at the end of the loop.
                                b.Dispose()
                                tp += 1
                                Continue For
                            End If

                        Case TunnelRegionType.Soil
                            ' The colour is rebuilt from the soil entry's A, R, G and B channels.
                            ' MatIndex must be a valid index into SL.
                            Dim co As Color = Color.FromArgb(SL(mo.MatIndex).Color.A, SL(mo.MatIndex).Color.R, SL(mo.MatIndex).Color.G, SL(mo.MatIndex).Color.B)
                            b.Color = co
                        Case TunnelRegionType.Fire
                            b.Color = Color.Crimson
                        Case TunnelRegionType.Deactivate
                            ' A deactivated region is white unless this stage has a
                            ' partial-deactivation entry for this model position, which gives it a
                            ' translucent white instead.
                            b.Color = Color.White

                            Dim co As Color = Color.FromArgb(SL(mo.MatIndex).Color.A, SL(mo.MatIndex).Color.R, SL(mo.MatIndex).Color.G, SL(mo.MatIndex).Color.B)

                            For i = 0 To Me.StageParam.Count - 1
                                If Me.StageParam(i).MyN = MyN Then
                                    If Me.StageParam(i).ModelArea = tp Then
                                        If Me.StageParam(i).hasPartialDeactivation = True Then
                                            Dim per As Double = StageParam(i).PercentDeactivation / 100
                                            ' Maps 0–100 % onto alpha 55–255, so even a 0 %
                                            ' partial deactivation stays faintly visible. Example:
                                            ' 50 % gives 0.5 × 200 + 55 = 155.
                                            Dim alpha As Integer = per * 200 + 55
                                            co = Color.FromArgb(alpha, 255, 255, 255)
                                            b.Color = co
                                            ' The first matching stage entry wins, and later
                                            ' entries for the same stage and area are ignored.
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                        Case TunnelRegionType.Fill
                            b.Color = Color.Gray
                    End Select

                End If

                mo.Draw(g, MyN, MyG, Xo, Yo, b)
                b.Dispose()
                tp += 1
            Next

            If Trains.Count > 0 Then
                ' The default load scale shrinks as the vertical zoom grows. Example: ScaleY = 2.5
                ' gives 100 / (8 × 2.5) = 5. A positive SCLLOAD from the caller replaces it.
                Dim LoadRatio As Double = 100 / (8 * MyG.ScaleY)
                If SCLLOAD > 0 Then LoadRatio = SCLLOAD
                Call MOD_TrainLoads.TrainTrackDrawing.Draw2D_TrainStageHolder(g, MyG, MyN, P3.GeneralInfo, Trains, LoadRatio, Xo, Yo, P3.TrainSections)

            End If

            If InternalLineLoads.Count > 0 Then

                ' The default line-load scale follows the horizontal zoom. Example: ScaleX = 2
                ' gives 100 / 170 ≈ 0.588. A positive SCLLINELOAD replaces it.
                Dim SCLL As Double = 100 / (85 * MyG.ScaleX)
                If SCLLINELOAD > 0 Then SCLL = SCLLINELOAD
                For Each lld In InternalLineLoads
                    Call MOD_DrawDeepEX2D.DrawDeepEX2D.DrawLineLoad(g, lld.MyL, MyN, Xo, Yo, MyG, P3.GeneralInfo, SCLL, False, 100, MOD_DrawDeepEX2D.MyFontMedium)
                Next
            End If

            If True Then
                ' Uses the fire properties last in force at stage MyN. The label is drawn only
                ' when such properties exist and are active.
                Dim fo As TunnelFireOptions = TunnelFireOptions.ReturnLastPropertiesAtStage(MyN, FireOptions)
                If fo IsNot Nothing Then
                    If fo.IsActive Then
                        ' Converts the instance centre to pixels. y is measured down from Ymax, so
                        ' larger z is drawn higher on screen.
                        Dim xl As Single = Xo + (Me.x - MyG.Xmin) * MyG.ScaleX
                        Dim yl As Single = Yo + (MyG.Ymax - Me.z) * MyG.ScaleY
                        DrawCenterTextAt(g, "Fire: R" & Math.Round(fo.FireRatingMin, 0) & "min",
                                         MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red, xl, yl)
                    End If
                End If
            End If

        End Sub
        ''' <summary>
        ''' draw active pressure around tunnel at this stage MyN
        ''' </summary>
        Public Sub DrawPressures(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, _
                 ByRef Xo As Integer, ByRef Yo As Integer, ByRef S As TunnelSection, ByRef SCLload As Double, _
                   ByRef Myc As Color, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font)

            Dim i As Integer

            ' Each StageParam entry for this stage with a non-zero internal pressure is drawn on
            ' its own.
            For i = 0 To StageParam.Count - 1
                If StageParam(i).MyN = MyN Then
                    If StageParam(i).InternalPressure <> 0 Then
                        ' Drawing goes ahead only when ModelArea is greater than the last area
                        ' index of the generic section.
                        If S.GenericSection.Areas.Count - 1 < StageParam(i).ModelArea Then


                            ' The same model-area index is converted twice: once to its node list
                            ' for the outline, and once to a lining object for the thickness.
                            Dim Np As List(Of MeshNode) = S.GenericSection.ModelToGenericObject(StageParam(i).ModelArea, , True)
                            Dim st As segmentLining = S.GenericSection.ModelToGenericObject(StageParam(i).ModelArea, , False)
                            DrawPressure(Np, StageParam(i).InternalPressure, st.thickness(), SCLload, Myc, g, MyG, Xo, Yo, ShowTransparentB, TranLevel, MyFont)

                        End If

                    End If

                End If
            Next
        End Sub
        Public Sub DrawPressure(ByRef Np As List(Of MeshNode), ByRef pressure As Double, ByRef Thick As Double, ByRef SClLoad As Double, ByRef Myc As Color, ByRef g As Graphics, ByRef MyG As GraphSetting,
            ByRef Xo As Integer, ByRef Yo As Integer,
            ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font)

            ' ll is the pixel length per unit of pressure. ntxt is passed to DrawLeader for every
            ' leader.
            Dim ls As Double = 8
            Dim ll As Double = SClLoad
            Dim ntxt As Integer = 8

            Dim wall As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Myc)

            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim dxx As Integer
            Dim dyy As Integer
            Dim Xmin As Double
            Dim ymin As Double

            Dim c As Integer = 0

            ' With ReverseX the axis runs from Xmax with a negative sign, so x pixels grow as x
            ' decreases. ReverseY does the same for y with Ymax.
            If MyG.ReverseX = False Then
                dxx = 1

                Xmin = MyG.Xmin
            Else
                dxx = -1

                Xmin = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                dyy = 1
                ymin = MyG.Ymin
            Else
                dyy = -1

                ymin = MyG.Ymax
            End If

            ' The width-1 settings and the first transparency step are overwritten just below. The
            ' final pen is width 2, solid, in Myc, and uses alpha TranLevel when ShowTransparentB
            ' is set.
            wall.Width = 1
            wall.Color = Myc
            If ShowTransparentB = True Then
                wall.Color = Color.FromArgb(TranLevel, wall.Color.R, wall.Color.G, wall.Color.B)
                MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
            End If

            wall.Color = Myc
            wall.Width = 2
            wall.DashStyle = Drawing2D.DashStyle.Solid
            If ShowTransparentB = True Then
                wall.Color = Color.FromArgb(TranLevel, wall.Color.R, wall.Color.G, wall.Color.B)
                MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
            End If

            Dim i As Integer
            Dim x1 As Integer
            Dim y1 As Integer
            Dim x2 As Integer
            Dim y2 As Integer
            Dim x3, y3 As Integer
            Dim dx, dy As Double
            Dim theta As Double
            Dim theta1, theta2 As Double

            ' Each pass handles the segment from node i to node i+1, so a list with fewer than two
            ' nodes draws nothing.
            For i = 0 To Np.Count - 2
                ' Node coordinates are relative to the instance centre (x, z). They are shifted by
                ' it before scaling to pixels.
                x1 = CInt(Xo + (Np(i).x + x - Xmin) * dxx * ScaleX)
                y1 = CInt(Yo + (Np(i).y + z - ymin) * dyy * ScaleY)
                x2 = CInt(Xo + (Np(i + 1).x + x - Xmin) * dxx * ScaleX)
                y2 = CInt(Yo + (Np(i + 1).y + z - ymin) * dyy * ScaleY)

                dx = Np(i + 1).x - Np(i).x
                dy = Np(i + 1).y - Np(i).y
                ' The angle of the current segment. theta1 and theta2 are the angles of the
                ' segments before and after it. Each end of the diagram is offset along the
                ' bisector of two neighbouring segments, so adjacent offsets meet without gaps.
                theta = Math.Atan2(dy, dx)
                If i <> 0 And i < Np.Count - 2 Then
                    'normal case
                    theta1 = Math.Atan2(Np(i).y - Np(i - 1).y, Np(i).x - Np(i - 1).x)
                    theta2 = Math.Atan2(Np(i + 2).y - Np(i + 1).y, Np(i + 2).x - Np(i + 1).x)
                ElseIf i = 0 Then
                    'special case i=0
                    If Np(0).id = Np(Np.Count - 1).id Then
                        'closed shape
                        theta1 = Math.Atan2(Np(i).y - Np(Np.Count - 2).y, Np(i).x - Np(Np.Count - 2).x)
                        theta2 = Math.Atan2(Np(i + 2).y - Np(i + 1).y, Np(i + 2).x - Np(i + 1).x)
                    Else
                        'open beam
                        theta1 = theta
                        theta2 = theta
                    End If
                ElseIf i = Np.Count - 2 Then
                    'special case i=Np.count-2
                    If Np(0).id = Np(Np.Count - 1).id Then
                        'closed shape
                        theta1 = Math.Atan2(Np(i).y - Np(i - 1).y, Np(i).x - Np(i - 1).x)
                        ' For the last segment of a closed shape, the next segment is the one from
                        ' node 0 to node 1, starting at the repeated end node.
                        theta2 = Math.Atan2(Np(1).y - Np(i + 1).y, Np(1).x - Np(i + 1).x)


                    Else
                        'open beam
                        theta1 = theta
                        theta2 = theta
                    End If
                End If
                ' All three angles are normalised to 0..2π before they are averaged.
                If theta1 < 0 Then theta1 += 2.0# * Math.PI
                If theta < 0 Then theta += 2.0# * Math.PI
                If theta2 < 0 Then theta2 += 2.0# * Math.PI
                '
                Dim pressurelabel As Double
                pressurelabel = Math.Round(pressure, 3)
                Dim r1b As Double = 0
                Dim r2b As Double = 0
                ' At the closing joint the two angles sit on either side of the 0/2π wrap.
                ' Example: theta1 ≈ 6.11 (350°) and theta ≈ 0.17 (10°) average to about π,
                ' pointing the wrong way. Subtracting 2π gives (0.17 + 6.11 − 6.28) / 2 ≈ 0, the
                ' true bisector.
                If i = 0 And Np(0).id = Np(Np.Count - 1).id Then r1b = -2 * Math.PI
                If i = Np.Count - 2 And Np(0).id = Np(Np.Count - 1).id Then r2b = -2 * Math.PI
                '
                DrawLeader(g, x1, y1, pressurelabel * ll, Math.PI / 2.0# - (theta + theta1 + r1b) / 2.0, ntxt, 0, _
                                 CStr(pressurelabel), wall, MyFont)
                DrawLeader(g, x2, y2, pressurelabel * ll, Math.PI / 2.0# - (theta + theta2 + r2b) / 2.0, ntxt, 0, _
                              CStr(pressurelabel), wall, MyFont)

                ' The first line runs along the lining itself. The next line runs along the
                ' pressure edge, offset by ll × pressure along each end's bisector. Negative
                ' pressure moves it to the other side.
                g.DrawLine(wall, x1, y1, x2, y2)
                x1 = CInt(x1 - ll * pressure * Math.Sin((theta + theta1 + r1b) / 2))
                y1 = CInt(y1 - ll * pressure * Math.Cos((theta + theta1 + r1b) / 2))
                x2 = CInt(x2 - ll * pressure * Math.Sin((theta + theta2 + r2b) / 2))
                y2 = CInt(y2 - ll * pressure * Math.Cos((theta + theta2 + r2b) / 2))

                g.DrawLine(wall, x1, y1, x2, y2)
                ' Joins this offset segment to the previous one, closing any step left where the
                ' two bisector offsets meet.
                If i > 0 Then
                    g.DrawLine(wall, x3, y3, x1, y1)
                End If
                ' x3,y3 keep the previous segment's offset end point so consecutive offset lines
                ' can be joined. They are only used from i = 1 on.
                x3 = x2
                y3 = y2


            Next
            ' Both GDI objects are created here, so they are disposed here.
            wall.Dispose()
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' generates the region geometry models
        ''' </summary>
        Public Sub GenerateRegions(ByRef S As TunnelSection, ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection))
            'generate the model 
            Me.Models.Clear()

            Select Case S.SHAPE_TYPE

                Case TECGeometryType.CIRCULAR

                    Dim Oleft As TunnelModelRegion
                    Dim MyRingSM As TunnelModelRegion
                    Dim OleftF As TunnelModelRegion
                    ' With an initial lining, three regions nest from the outside in. Example: r =
                    ' 5, initial heq = 0.3, final heq = 0.4 gives an initial lining from 5 inward
                    ' by 0.3, a final lining from 4.7 inward by 0.4, and an opening of radius 4.3.
                    If S.HAS_INITIAL_PROP = True Then
                        Oleft = New TunnelModelRegion
                        Oleft.Description = "tunnel opening"
                        Oleft.Type = TunnelRegionType.Deactivate
                        Oleft.DescriptionType = tTunnelRegionDescription.Opening
                        ' The 60 passed to SetCircular and SetPipe here is the same for the
                        ' opening and both linings.
                        Oleft.SetCircular(S.r - (Linings(S.LiningId_Initial).heq + Linings(S.LiningId_final).heq), Me.x, Me.z, 60)
                        Me.Models.Add(Oleft)
                        MyRingSM = New TunnelModelRegion
                        MyRingSM.Description = "initial lining"
                        MyRingSM.Type = TunnelRegionType.PrimaryStructure
                        MyRingSM.MatIndex = 0
                        MyRingSM.DescriptionType = tTunnelRegionDescription.liningInitial
                        MyRingSM.SetPipe(S.r, Linings(S.LiningId_Initial).heq, Me.x, Me.z, 60, True)
                        MyRingSM.LiningSectionIndex = S.LiningId_Initial
                        Me.Models.Add(MyRingSM)

                        OleftF = New TunnelModelRegion
                        OleftF.Type = TunnelRegionType.PrimaryStructure
                        OleftF.Description = "final lining"
                        OleftF.MatIndex = 0
                        OleftF.DescriptionType = tTunnelRegionDescription.liningFinal
                        OleftF.SetPipe(S.r - Linings(S.LiningId_Initial).heq, Linings(S.LiningId_final).heq, Me.x, Me.z, 60, True)
                        OleftF.LiningSectionIndex = S.LiningId_final
                        Me.Models.Add(OleftF)
                    Else

                        Dim O As New TunnelModelRegion
                        O.Description = "tunnel opening"
                        O.Type = TunnelRegionType.Deactivate
                        ' Without an initial lining the opening radius is r minus the final lining
                        ' thickness alone, and the final ring starts at r.
                        O.SetCircular(S.r - Linings(S.LiningId_final).heq, Me.x, Me.z, 60)
                        O.DescriptionType = tTunnelRegionDescription.Opening
                        Me.Models.Add(O)


                        Dim MyRing As New TunnelModelRegion
                        MyRing.Type = TunnelRegionType.PrimaryStructure
                        MyRing.Description = "final lining"
                        MyRing.MatIndex = 0

                        MyRing.SetPipe(S.r, Linings(S.LiningId_final).heq, Me.x, Me.z, 60, True)
                        MyRing.DescriptionType = tTunnelRegionDescription.liningFinal
                        MyRing.LiningSectionIndex = S.LiningId_final

                        Me.Models.Add(MyRing)
                    End If
                    If S.HasTunnelFiller = True Then

                        ' r1 is the total lining thickness, so the fill sits inside the innermost
                        ' lining surface (radius r − r1).
                        Dim r1 As Double = Linings(S.LiningId_final).heq
                        If S.HAS_INITIAL_PROP = True Then r1 = Linings(S.LiningId_Initial).heq + Linings(S.LiningId_final).heq


                        Dim FillerMesh = New TunnelModelRegion
                        FillerMesh.Type = TunnelRegionType.Fill
                        FillerMesh.Description = "Fill"
                        FillerMesh.MatIndex = 0

                        ' The first fill level comes from the filler for the inner radius. The
                        ' two-stage fill below receives both that level and a second one.
                        Dim mrf = S.TunnelFiller.GetZc(z, S.r - r1)

                        FillerMesh.SetCircFill(S.r - r1, Me.x, Me.z, mrf, 0)
                        FillerMesh.DescriptionType = tTunnelRegionDescription.Filler
                        Me.Models.Add(FillerMesh)

                        If S.TunnelFiller.IsTwoStage = True Then
                            '
                            Dim FillerMesh2 = New TunnelModelRegion
                            FillerMesh2.Type = TunnelRegionType.Fill
                            FillerMesh2.Description = "Fill"
                            FillerMesh2.MatIndex = 0
                            Dim mrf2 = S.TunnelFiller.GetZc2(z, S.r - r1)
                            FillerMesh2.SetCircFill_D(S.r - r1, Me.x, Me.z, mrf, mrf2, 0)
                            FillerMesh2.DescriptionType = tTunnelRegionDescription.Filler
                            Me.Models.Add(FillerMesh2)

                        End If


                    End If
                Case TECGeometryType.HORSESHOE

                    Dim iCC As New TunnelModelRegion
                    iCC.Type = TunnelRegionType.PrimaryStructure
                    iCC.MatIndex = 0
                    ' The horseshoe is centred on x with width b, and its base is at z. Example: x
                    ' = 0, b = 10 gives walls at −5 and 5.
                    Dim x1 As Double = Me.x - S.b / 2
                    Dim x2 As Double = Me.x + S.b / 2
                    Dim y1 As Double = Me.z
                    Dim y2 As Double = Me.z + S.H

                    Dim O As New TunnelModelRegion
                    O.Type = TunnelRegionType.Deactivate
                    O.Description = "tunnel opening"


                    ' The opening is inset by the wall, base and roof thicknesses. Example: wall
                    ' heq 0.5 puts the opening's sides at −4.5 and 4.5.
                    Dim xx1 As Double = x1 + Linings(S.LiningId_wall).heq
                    Dim xx2 As Double = x2 - Linings(S.LiningId_wall).heq
                    Dim yy1 As Double = y1 + Linings(S.LiningId_base).heq
                    Dim yy2 As Double = y2 - Linings(S.LiningId_roof).heq
                    Dim zv1 As Double = S.H - Linings(S.LiningId_base).heq - Linings(S.LiningId_roof).heq
                    Dim zv2 As Double = S.r - Linings(S.LiningId_roof).heq + Linings(S.LiningId_wall).heq
                    ' The opening is set through its outer perimeter directly, and it is also
                    ' cloned as a cut from the wall region further down.
                    O.outer.SetHorseShoe(xx1, yy1, xx2, zv1, zv2)
                    O.Type = TunnelRegionType.Deactivate
                    Me.Models.Add(O)

                    iCC.SetHorseShoeBox(x1, y1, x2, y2, S, False)

                    iCC.DescriptionType = tTunnelRegionDescription.liningFinal
                    iCC.LiningSectionIndex = S.LiningId_final

                    'dont overlap
                    xx1 = x1 + Linings(S.LiningId_wall).heq / 2
                    xx2 = x2 - Linings(S.LiningId_wall).heq / 2
                    yy1 = y1 + Linings(S.LiningId_base).heq / 2
                    yy2 = y2 - Linings(S.LiningId_roof).heq / 2
                    zv1 = S.H - Linings(S.LiningId_base).heq - Linings(S.LiningId_roof).heq / 2
                    zv2 = S.r - Linings(S.LiningId_roof).heq + Linings(S.LiningId_wall).heq / 2

                    iCC.CenterLine = New PerimeterLine
                    iCC.CenterLine.SetHorseShoe(xx1, yy1, xx2, zv1, zv2)

                    iCC.Cuts.Add(O.outer.Clone)
                    iCC.Description = "tunnel walls"

                    Me.Models.Add(iCC)
                Case TECGeometryType.GENERIC

                    ' add generic tunnel

                    addgenericsection(S.GenericSection)
                Case TECGeometryType.BOX_RECTANGULAR
                    Dim iCC As New TunnelModelRegion
                    iCC.Type = TunnelRegionType.PrimaryStructure
                    iCC.MatIndex = 0
                    ' The box extends leftward from x: x is its right edge and x − b its left
                    ' edge. Example: x = 12, b = 8 spans 4 to 12.
                    Dim x1 As Double = Me.x - S.b
                    Dim x2 As Double = Me.x
                    Dim y1 As Double = Me.z
                    Dim y2 As Double = Me.z + S.H
                    Dim Oh As New TunnelModelRegion

                    Oh.Type = TunnelRegionType.Deactivate
                    Dim xx1 As Double = x1 + Linings(S.LiningId_wall).heq
                    Dim xx2 As Double = x2 - Linings(S.LiningId_wall).heq
                    Dim yy1 As Double = y1 + Linings(S.LiningId_base).heq
                    Dim yy2 As Double = y2 - Linings(S.LiningId_roof).heq
                    ' The box opening is the outer box inset by the wall thickness at the sides,
                    ' the base thickness at the bottom and the roof thickness at the top.
                    Oh.outer.SetRectangular(xx1, yy1, xx2, yy2)
                    Oh.Description = "tunnel opening"
                    Oh.Type = TunnelRegionType.Deactivate
                    Me.Models.Add(Oh)


                    iCC.SetRectangularOuterBox(x1, y1, x2, y2, S, Linings)
                    iCC.DescriptionType = tTunnelRegionDescription.liningFinal
                    iCC.CenterLine = New PerimeterLine
                    ' The box walls take the wall lining's section index, while the horseshoe
                    ' walls take the final lining's index.
                    iCC.LiningSectionIndex = S.LiningId_wall
                    xx1 = x1 + Linings(S.LiningId_wall).heq / 2
                    xx2 = x2 - Linings(S.LiningId_wall).heq / 2
                    yy1 = y1 + Linings(S.LiningId_base).heq / 2
                    yy2 = y2 - Linings(S.LiningId_roof).heq / 2
                    iCC.CenterLine.SetRectangular(xx1, yy1, xx2, yy2)
                    iCC.Description = "tunnel walls"
                    Me.Models.Add(iCC)

                Case TECGeometryType.GENERIC_NOLINING

                    'add region
                    addgenericsection(S.GenericSection)

            End Select

        End Sub

        Public Sub addgenericsection(ByRef UserTunnel As genericTunnelSection)
            ' One opening region is added for each active area. Its description carries the area
            ' index, and the area is placed about the instance centre (x, z).
            For ind As Integer = 0 To UserTunnel.Areas.Count - 1
                If UserTunnel.Areas(ind).Active = True Then
                    Dim Oo As New TunnelModelRegion
                    Oo.Description = "tunnel opening" & ind
                    Oo.Type = TunnelRegionType.Deactivate
                    Oo.DescriptionType = tTunnelRegionDescription.Opening
                    Dim fx As New List(Of Double)
                    Dim fy As New List(Of Double)
                    Call UserTunnel.getAreaIds(ind, Me.x, Me.z, fx, fy)
                    Call Oo.setPolygon(fx, fy)
                    Me.Models.Add(Oo)
                End If

            Next

            'and model away external walls
            For iseg As Integer = 0 To UserTunnel.ControlableSegmentsEx.Count - 1
                ' Each lining layer of each external segment becomes its own primary-structure
                ' region. Every layer of a segment shares the segment's centre line.
                For ilin As Integer = 0 To UserTunnel.ControlableSegmentsEx(iseg).linings.Count - 1
                    Dim Oo As New TunnelModelRegion
                    Oo.Description = "segmentex: " & iseg + 1 & " lining:" & ilin + 1
                    Oo.Type = TunnelRegionType.PrimaryStructure
                    Oo.DescriptionType = tTunnelRegionDescription.liningInitial
                    Dim fx As New List(Of Double)
                    Dim fy As New List(Of Double)
                    Call UserTunnel.getexSegmentIds(iseg, ilin, Me.x, Me.z, fx, fy)
                    Call Oo.setPolygon(fx, fy)
                    Oo.CenterLine = New PerimeterLine
                    ' The PerimeterLine created on the line before is replaced at once by the one
                    ' returned here.
                    Oo.CenterLine = UserTunnel.GetCenterlineExternal(iseg, Me.x, Me.z)
                    Oo.LiningSectionIndex = UserTunnel.ControlableSegmentsEx(iseg).linings(ilin).SectionId
                    Me.Models.Add(Oo)
                Next
            Next

            ' Internal segments repeat the external pattern, using their own outlines, centre
            ' lines and lining section ids.
            For iseg As Integer = 0 To UserTunnel.ControlableSegmentsIn.Count - 1
                For ilin As Integer = 0 To UserTunnel.ControlableSegmentsIn(iseg).linings.Count - 1
                    Dim Oo As New TunnelModelRegion
                    Oo.Description = "segmentin: " & iseg + 1 & " lining:" & ilin + 1
                    Oo.Type = TunnelRegionType.PrimaryStructure
                    Oo.DescriptionType = tTunnelRegionDescription.liningInitial


                    Dim fx As New List(Of Double)
                    Dim fy As New List(Of Double)
                    Call UserTunnel.getinSegmentIds(iseg, ilin, Me.x, Me.z, fx, fy)
                    Call Oo.setPolygon(fx, fy)
                    Oo.CenterLine = New PerimeterLine
                    Oo.CenterLine = UserTunnel.GetCenterlineInternal(iseg, Me.x, Me.z)

                    Oo.LiningSectionIndex = UserTunnel.ControlableSegmentsIn(iseg).linings(ilin).SectionId
                    Me.Models.Add(Oo)
                Next

            Next

            ' Every outline and cut in Models, not only the ones added here, is turned so it is
            ' not clockwise. Later users of these regions then see one consistent winding.
            For Each o In Me.Models
                If Not o.outer Is Nothing Then
                    If o.outer.IsClockWise = True Then
                        o.outer.pt.Reverse()

                    End If
                End If

                For Each i In o.Cuts
                    If i.IsClockWise = True Then
                        i.pt.Reverse()
                    End If
                Next
            Next

        End Sub


        ''' <summary>
        ''' generate the regions and preserve the active stage property
        ''' </summary>
        Public Sub GenerateRegionsWithActive(ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection), ByRef TunnelSections As List(Of MOD_Tunnels.TunnelSection))

            Dim oldCopy As New MOD_Tunnels.TunnelInstance
            ' The copy is taken before regeneration clears Models, so the old per-model
            ' active-stage lists can still be read afterwards.
            oldCopy = Me.Clone(True)

            Dim CurSection As MOD_Tunnels.TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(Me.SectionTag, TunnelSections)

            GenerateRegions(CurSection, MyI, Linings)


            ' Active stages are copied back by list position. In this branch the loop follows the
            ' old model count, and any index that fails is skipped silently, so a mismatched count
            ' leaves the extra new models with empty lists.
            If oldCopy.SectionTag = Me.SectionTag Then
                For i = 0 To oldCopy.Models.Count - 1
                    Try
                        Dim Otemp As New List(Of Integer)
                        Otemp.AddRange(oldCopy.Models(i).ListOfActiveStages)
                        Me.Models(i).ListOfActiveStages.Clear()
                        Me.Models(i).ListOfActiveStages.AddRange(Otemp)
                    Catch ex As Exception

                    End Try
                Next
            Else
                ' In this branch the loop follows the new model count and has no Try, so it
                ' expects the old copy to have at least as many models.
                For i = 0 To Me.Models.Count - 1
                    Dim Otemp As New List(Of Integer)
                    Otemp.AddRange(oldCopy.Models(i).ListOfActiveStages)
                    Me.Models(i).ListOfActiveStages.Clear()
                    Me.Models(i).ListOfActiveStages.AddRange(Otemp)
                Next
            End If


        End Sub


        ''' <summary>
        ''' Add one extra stage at nST
        ''' </summary>
        ''' <param name="nST">the stage position</param>
        Public Sub AddStage(ByRef nST As Integer)

            ' Only the models receive the stage position. Trains and internal line loads get
            ' AddStage without it.
            For Each m In Me.Models
                m.AddStage(nST)
            Next

            For Each tr In Trains
                tr.AddStage()
            Next


            For Each ilu In Me.InternalLineLoads
                ilu.AddStage()
            Next

        End Sub
        ''' <summary>
        ''' delete Stage in MyN
        ''' </summary>
        ''' <param name="MyN">the stage to delete</param>
        Public Sub DeleteStage(ByRef MyN As Integer)

            For Each CC In Me.Models
                CC.DeleteStage(MyN)
            Next
            If StageParam.Count > 0 Then
                ' Entries are removed from the end backwards, so RemoveAt does not shift entries
                ' that have not yet been checked.
                For i = StageParam.Count - 1 To 0 Step -1
                    If StageParam(i).MyN = MyN Then StageParam.RemoveAt(i)

                Next
            End If
            ' Later stages are renumbered down by one to close the gap. Example: after deleting
            ' stage 2, entries for stage 3 become stage 2 and entries for stage 5 become stage 4.
            For Each sp In StageParam
                If sp.MyN > MyN Then sp.MyN -= 1
            Next

            For Each tr In Trains
                tr.DeleteStage(MyN)
            Next

            'delete fire options
            TunnelFireOptions.DeleteStage(MyN, FireOptions)

            'now the internal load
            For Each lll In Me.InternalLineLoads
                lll.DeleteStage(MyN)
            Next


        End Sub

    End Class

End Module

End Namespace
