' Draws two result views for a pile at a given analysis stage. DrawCapacity builds a multi-line
' text label of geotechnical capacities, optionally with required torque and a settlement-based
' value, and places it beside the pile head on the main elevation graph. DrawDepthCapGraph sizes
' and draws a separate capacity-versus-depth chart aligned with the pile's depth. It plots the
' compression or tension capacity curves and vertical lines for the demand and structural loads.
' Both read the shared MyRes results, indexed by stage, and the pile's MyPile position and angle,
' so results must exist for the requested stage before either method is called.
Imports MathNet.Numerics.LinearAlgebra
Imports System.Math

Namespace DEEPEX2014
Partial Public Module MOD_PileClass

    Partial Public Class Pile

        ''' <summary>
        ''' Builds up to four capacity strings (or eight when all failure modes are shown), joins
        ''' them into one block and draws it above and to the left of the pile head; nothing is
        ''' drawn unless the design section is calculated and results exist for MyStage.
        ''' </summary>
        Public Sub DrawCapacity(ByRef g As System.Drawing.Graphics, ByVal MyTB As MOD_Helical.Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As System.Drawing.Font, ByRef SCLdraw As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean, ByRef OptShowCapOnlyFailureModeB As Boolean, ByRef OptShowAllFailureModesB As Boolean)
            Dim CapTxt As String
            Dim FpyComp As String
            Dim Fcylinder_Tension As String
            Dim Fplates_Tension As String
            Dim Fcylinder_Tension_ULT As String
            Dim Fplates_Tension_ULT As String
            Dim Fcylinder_comp As String
            Dim Fplates_comp As String
            Dim Fcylinder_comp_ULT As String
            Dim Fplates_comp_ULT As String
            ' The display switches are copied into locals here, but the branches below read the
            ' ByRef parameters directly.
            Dim ShowCylinderMethodB As Boolean = Show_ResultCylinderB
            Dim ShowPlatesB As Boolean = Show_ResultPlatesB
            Dim ShowTenB As Boolean = Show_ResultTensionB
            Dim ShowAllDesignB As Boolean = True

            ' The bounds check must come before any MyRes.ResultsExist(MyStage) lookup; a stage
            ' past the array's upper bound would otherwise throw when indexed.
            If DS.IsCalculated = False Then Exit Sub
            If MyRes.ResultsExist.GetUpperBound(0) < MyStage Then Exit Sub

            If DS.IsCalculated = True And MyRes.ResultsExist(MyStage) = True Then
                'round the results
                If OptShowCapOnlyFailureModeB = False Then
                    ' Default mode shows the overall allowable and ultimate capacities in tension
                    ' and compression; all-failure-modes mode shows cylinder and individual-plate
                    ' results separately, each as design (DES) and ultimate (ULT).
                    If OptShowAllFailureModesB = False Then
                        Fcylinder_Tension = "Fcap.tension= " & Math.Round(MyRes.PallGEOtension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_comp = "Fcap.comp= " & Math.Round(MyRes.PallGEO(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_Tension_ULT = "Fcap.ten.ULT= " & Math.Round(MyRes.PultGEOtension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_comp_ULT = "Fcap.comp.ULT= " & Math.Round(MyRes.PultGEO(MyStage), MyI.RoundF) & " " & MyI.UnitF
                    Else
                        Fcylinder_Tension = "Cylinder.tension.DES= " & Math.Round(MyRes.FXcylinderMethod_Tension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_Tension_ULT = "Cylinder.tension.ULT= " & Math.Round(MyRes.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fplates_Tension = "Plate.tension.DES= " & Math.Round(MyRes.FXindividualPlateTension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fplates_Tension_ULT = "Plate.tension.ULT= " & Math.Round(MyRes.FXindividualPlateTension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF

                        Fplates_comp = "Plate.comp.DES= " & Math.Round(MyRes.FXindividualPlate(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fplates_comp_ULT = "Plate.comp.ULT= " & Math.Round(MyRes.FXindividualPlate_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_comp = "Cylinder.comp.DES= " & Math.Round(MyRes.FXcylinderMethod(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        Fcylinder_comp_ULT = "Cylinder.comp.ULT= " & Math.Round(MyRes.FXcylinderMethod_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF

                        ' For a non-helical pile the cylinder-method values are kept but
                        ' relabelled "CAP", so the four cylinder strings set just above are
                        ' replaced; the plate strings are still filled.
                        If IsHelical() = False Then
                            Fcylinder_Tension = "CAP.tension.DES= " & Math.Round(MyRes.FXcylinderMethod_Tension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            Fcylinder_Tension_ULT = "CAP.tension.ULT= " & Math.Round(MyRes.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            Fcylinder_comp = "CAP.comp.DES= " & Math.Round(MyRes.FXcylinderMethod(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            Fcylinder_comp_ULT = "CAP.comp.ULT= " & Math.Round(MyRes.FXcylinderMethod_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                        End If
                    End If

                    ' The settlement-based compression capacity is added only when it is positive
                    ' and the stage both performs a settlement analysis and takes its capacity
                    ' from settlement; otherwise FpyComp stays Nothing.
                    If MyRes.PYcriteria IsNot Nothing Then
                        If MyRes.PYcriteria(MyStage).PallGEO > 0 And DS.Stages(MyStage).HelicalSettings.DefineCapFromSettlement = True And DS.Stages(MyStage).HelicalSettings.PerformSettlementAnalysis = True Then
                            FpyComp = "Fcap.comp.PY= " & Math.Round(MyRes.PYcriteria(MyStage).PallGEO, MyI.RoundF) & " " & MyI.UnitF
                        End If
                    End If
                Else
                    If Show_ResultTensionB = True Then
                        If IsHelical() = True Then
                            'show tension
                            If Show_ResultCylinderB = True Then
                                Fcylinder_Tension = "Cylinder.tension= " & Math.Round(MyRes.FXcylinderMethod_Tension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_Tension_ULT = "Cylinder.tensionULT= " & Math.Round(MyRes.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If

                            If Show_ResultPlatesB = True Then
                                Fcylinder_comp = "Plate.tension= " & Math.Round(MyRes.FXindividualPlateTension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_comp_ULT = "Plate.tensionULT= " & Math.Round(MyRes.FXindividualPlateTension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If
                        Else
                            'show tension for shaft
                            If Show_ResultCylinderB = True Then
                                Fcylinder_Tension = "Shaft.tension= " & Math.Round(MyRes.FXcylinderMethod_Tension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_Tension_ULT = "Shaft.tensionULT= " & Math.Round(MyRes.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If

                            If Show_ResultPlatesB = True Then
                                Fcylinder_comp = "Plate.tension= " & Math.Round(MyRes.FXindividualPlateTension(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_comp_ULT = "Plate.tensionULT= " & Math.Round(MyRes.FXindividualPlateTension_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If
                        End If
                    Else
                        ' Compression in cap-only mode: the plate option applies only to helical
                        ' piles; a non-helical pile shows just its cylinder-method values,
                        ' labelled "CAP".
                        If IsHelical() = True Then
                            If Show_ResultCylinderB = True Then
                                Fcylinder_Tension = "Cylinder.comp= " & Math.Round(MyRes.FXcylinderMethod(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_Tension_ULT = "Cylinder.compULT= " & Math.Round(MyRes.FXcylinderMethod_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If

                            If Show_ResultPlatesB = True Then
                                Fcylinder_comp = "Plate.comp= " & Math.Round(MyRes.FXindividualPlate(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_comp_ULT = "Plate.compULT= " & Math.Round(MyRes.FXindividualPlate_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If
                        Else
                            If Show_ResultCylinderB = True Then
                                Fcylinder_Tension = "CAP.comp= " & Math.Round(MyRes.FXcylinderMethod(MyStage), MyI.RoundF) & " " & MyI.UnitF
                                Fcylinder_Tension_ULT = "CAP.compULT= " & Math.Round(MyRes.FXcylinderMethod_ULT(MyStage), MyI.RoundF) & " " & MyI.UnitF
                            End If
                        End If
                    End If
                End If

                ' In VB a string left as Nothing compares equal to "", so any value not filled by
                ' the branches above becomes a single space, which keeps its line in the joined
                ' text.
                If Fcylinder_Tension = "" Then Fcylinder_Tension = " "
                If Fcylinder_comp = "" Then Fcylinder_comp = " "
                If Fcylinder_Tension_ULT = "" Then Fcylinder_Tension_ULT = " "
                If Fcylinder_comp_ULT = "" Then Fcylinder_comp_ULT = " "

                'initialize
                Dim U As Integer
                Dim V As Integer
                Dim PosX As Integer
                Dim PosY As Integer
                Dim CallC As New Pen(Color.DimGray)
                Dim CapPen As New SolidBrush(Color.Black)
                ' ScaleX and ScaleY are graph units to pixels; a reversed axis measures from its
                ' maximum and runs in the negative pixel direction.
                Dim sclX As Double = MyG.ScaleX
                Dim sclY As Double = MyG.ScaleY
                Dim dirX As Integer
                Dim dirY As Integer
                Dim sX As Double
                If MyG.ReverseX = False Then
                    dirX = 1
                    sX = MyG.Xmin
                Else
                    dirX = -1
                    sX = MyG.Xmax
                End If
                Dim sY As Double
                If MyG.ReverseY = False Then
                    dirY = 1
                    sY = MyG.Ymin
                Else
                    dirY = -1
                    sY = MyG.Ymax
                End If

                'assign value to xo, yo
                U = CInt(Xo + (MyPile.X - sX) * dirX * MyG.ScaleX)
                ' Maps the pile head (X, Z) to pixels; e.g. Xo=100, X=12, Xmin=0, ScaleX=5 gives
                ' U=160, and V is lifted 20 px so the label clears the pile head.
                V = CInt(Yo + (MyPile.Z - sY) * dirY * MyG.ScaleY - 20)

                'now determine the font size
                Dim TxtHeight As Integer = CInt(6 * g.MeasureString("A", MyFont).Height)
                ' HR is one rendered text line height in pixels; TxtHeight starts at six lines and
                ' is used as the measurement box height and as the extra lift applied for the pile
                ' angle.
                Dim HR As Integer = CInt(g.MeasureString("A", MyFont).Height) 'height

                ' The default block is ULT tension, ULT compression, allowable tension, allowable
                ' compression; the all-failure-modes block lists tension plate and cylinder
                ' values, then compression plate and cylinder values, each line ending in a
                ' newline.
                If OptShowAllFailureModesB = False Then
                    CapTxt = Fcylinder_Tension_ULT & vbNewLine & Fcylinder_comp_ULT & vbNewLine & Fcylinder_Tension & vbNewLine & Fcylinder_comp
                Else
                    CapTxt = Fplates_Tension & vbNewLine
                    CapTxt = CapTxt & Fplates_Tension_ULT & vbNewLine
                    CapTxt = CapTxt & Fcylinder_Tension & vbNewLine
                    CapTxt = CapTxt & Fcylinder_Tension_ULT & vbNewLine
                    CapTxt = CapTxt & Fplates_comp & vbNewLine
                    CapTxt = CapTxt & Fplates_comp_ULT & vbNewLine
                    CapTxt = CapTxt & Fcylinder_comp & vbNewLine
                    CapTxt = CapTxt & Fcylinder_comp_ULT & vbNewLine
                End If

                ' FpyComp is Nothing when the settlement conditions were not met, and Nothing <>
                ' "" is False in VB, so no extra line is added; when present, TxtHeight is reset
                ' to exactly six whole line heights.
                If FpyComp <> "" Then
                    CapTxt = CapTxt & vbNewLine & FpyComp
                    TxtHeight = HR * 6
                End If
                ' Four extra lines are reserved for the longer all-failure-modes block; e.g. HR=15
                ' gives 90 + 60 = 150 px.
                If OptShowAllFailureModesB = True Then TxtHeight = TxtHeight + HR * 4
                ' Required torque is put in front of the block, rounded to 3 decimals with the
                ' moment unit appended directly, and adds 4/3 of a line; e.g. 150 + 20 = 170 px.
                If MyRes.TorqueIsCalculated = True Then
                    If MyRes.TorqueRequired > 0 Then
                        CapTxt = "Torque= " & Math.Round(MyRes.TorqueRequired, 3) & MyI.UnitM & vbNewLine & CapTxt
                        TxtHeight = CInt(TxtHeight + HR * (4 / 3))
                    End If
                End If
                ' The layout width is 225 px at a 15 px line height and scales with the font, e.g.
                ' HR=30 gives 450 px.
                Dim MySize As New SizeF(CSng(225 * HR / 15), TxtHeight)

                ' MeasureString with a layout size returns the size of the text wrapped to that
                ' width, so MySize afterwards is the actual block size, not the requested box.
                MySize = g.MeasureString(CapTxt, MyFont, MySize) 'measure # of lines...

                PosX = CInt(U - MySize.Width - (HR * 1.5))
                ' Places the block's lower-right corner 1.5 lines left of and one third of a line
                ' above (U, V). The next line then lifts it by TxtHeight times |cos(angle)|: no
                ' lift at 90 degrees, the full TxtHeight at 0 degrees.
                PosY = CInt(V - MySize.Height - (HR / 3))
                'match the anchor size
                PosY = CInt(PosY + (-TxtHeight) * Abs(Cos(MyPile.Angle * PI / 180)))

                ' CapPen is a brush, not a pen, as DrawString requires; text is drawn in black
                ' from the top-left point found above.
                g.DrawString(CapTxt, MyFont, CapPen, PosX, PosY)
            End If
        End Sub

        ''' <summary>
        ''' Draws a capacity-versus-depth chart of width MyWidth, whose depth axis shares SCLy and
        ''' the Y range of the main graph MyGS, so each curve point sits level with its depth on the
        ''' pile.
        ''' </summary>
        Public Sub DrawDepthCapGraph(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByVal MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As MODgraphs.GraphSetting, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Dim GS As MODgraphs.GraphSetting
            Dim Xmin_start As Double

            ' Any runtime error jumps straight to label 1, skipping the remaining curve drawing;
            ' the code after the label then checks whether the depth array was ever built.
            On Error GoTo 1

            'get the default capacity
            Dim MyCap As Double
            Dim MyTitle As String = "Comp. GEO Cap."

            ' The sign of the stage demand Fx picks the direction: zero or positive plots
            ' compression curves, negative plots tension. MyCap becomes the largest value among
            ' the curves and lines that will be drawn, so none of them run off the axis.
            If MyRes.Fx(MyN) >= 0 Then
                MyCap = Array_FindMax(MyRes.FdepthCOMP)
                MyCap = Math.Max(MyCap, MyRes.PultGEO(MyN))
                If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)) = True Then
                    MyCap = Math.Max(MyCap, Array_FindMax(MyRes.FdepthCOMP_ULT))
                End If
                MyCap = Math.Max(MyCap, MyRes.Fx(MyN))
            Else
                MyCap = Array_FindMax(MyRes.FdepthTEN)
                MyCap = Math.Max(MyCap, MyRes.PultGEOtension(MyN))
                If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)) = True Then
                    MyCap = Math.Max(MyCap, Array_FindMax(MyRes.FdepthTEN_ULT))
                End If
                MyCap = Math.Max(MyCap, Math.Abs(MyRes.Fx(MyN)))
                MyTitle = "Tension GEO Cap."
            End If

            ' Settlement (P-y) response values also extend the axis when present for this stage,
            ' even though this method draws no P-y curve.
            If MyRes.PYresponse IsNot Nothing Then
                If MyRes.PYresponse(MyN).P IsNot Nothing Then
                    Dim PyMaxCap As Double
                    PyMaxCap = Array_FindMax(MyRes.PYresponse(MyN).P)
                    MyCap = Math.Max(MyCap, PyMaxCap)
                End If
            End If

            ' Structural capacities are compared by magnitude, since they are drawn as vertical
            ' lines at their absolute values.
            If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL)) = True Then
                MyCap = Math.Max(MyCap, Math.Abs(MyRes.PallSTR(MyN)))
            End If
            If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL_ULT)) = True Then
                MyCap = Math.Max(MyCap, Math.Abs(MyRes.PultSTR(MyN)))
            End If

            'now assign the xmin/xmax
            GS.Xmax = MyCap
            ' These first grid spacings are overwritten by the unit-system choice below: Imperial
            ' keeps 10/5, SI and any higher unit value use 50/10.
            GS.Xmin = 0
            GS.MajorGridX = 10
            GS.MinorGridX = 5

            Select Case MyInfo.UnitSystem
                Case Is = UnitsSystem.Units_Imperial
                    Xmin_start = 0
                    GS.MajorGridX = 10
                    GS.MinorGridX = 5
                Case Is >= UnitsSystem.Units_SI
                    Xmin_start = 0
                    GS.MajorGridX = 50
                    GS.MinorGridX = 10
            End Select

            'force the gmax to have an integer multiple of the min grid space away from gmin
            GS.Xmax = Int(MyCap / GS.MinorGridX) * GS.MinorGridX
            If GS.Xmax < MyCap Then GS.Xmax += GS.MinorGridX
            Const MyG As Integer = 5

            ' Doubles both grid steps until the axis holds at most five major intervals. E.g. SI,
            ' MyCap=730: 14.6 intervals, so major 100 and MyCap becomes 800; then 8 intervals, so
            ' major 200 and MyCap stays 800; 4 intervals ends the loop.
            If (MyCap - Xmin_start) / GS.MajorGridX > MyG Then
                Do While (MyCap - Xmin_start) / GS.MajorGridX > MyG
                    GS.MajorGridX *= 2
                    GS.MinorGridX *= 2

                    'force the gmax to have an integer multiple of the min grid space away from gmin
                    If Not (-Int(Math.Abs(Xmin_start / GS.MajorGridX)) * GS.MajorGridX = Xmin_start) Then
                        ' Xmin_start is only used to count intervals here; it starts at zero and
                        ' stays zero, since zero is already a multiple of any major step.
                        Xmin_start = -Int(Math.Abs(Xmin_start / GS.MajorGridX)) * GS.MajorGridX - GS.MajorGridX
                    Else
                        Xmin_start = -Int(Math.Abs(Xmin_start / GS.MajorGridX)) * GS.MajorGridX
                    End If
                    If Not (Int(MyCap / GS.MajorGridX) * GS.MajorGridX = MyCap) Then
                        MyCap = Int(MyCap / GS.MajorGridX) * GS.MajorGridX + GS.MajorGridX
                    Else
                        MyCap = Int(MyCap / GS.MajorGridX) * GS.MajorGridX
                    End If
                Loop
            End If
            ' Final axis maximum is rounded up to whole major intervals from Xmin; continuing the
            ' example, Ceiling(730/200)*200 = 800, giving four labelled major gridlines.
            GS.Xmax = Math.Ceiling((GS.Xmax - GS.Xmin) / GS.MajorGridX) * GS.MajorGridX + GS.Xmin

            GS.XaxisPen = New Pen(Color.Black)
            GS.XaxisPen.Width = 1

            GS.UseAutoScale = False
            GS.MajorGridPenX = New Pen(Color.DarkGray)
            GS.MajorGridPenX.Width = 1 'gray
            GS.MajorGridPenY = New Pen(Color.LightGray)
            GS.MajorGridPenY.Width = 1 'gray
            GS.MinorGridPenX = New Pen(Color.LightGray)
            GS.MinorGridPenX.Width = 1 'gray
            GS.MinorGridPenY = New Pen(Color.DarkGray)
            GS.MinorGridPenY.Width = 1 'gray
            GS.LegendLocate = GraphSetting.LegendLocation.TopLeft
            GS.ShowLegend = True
            'show the tick space
            GS.TickSizeX = 8
            GS.TickSizeY = 10
            GS.UseMajorGridX = True
            GS.UseMajorGridY = True
            GS.UseMajorTickX = True
            GS.UseMajorTickY = True
            GS.UseMinorGridX = False
            GS.UseMinorGridY = False
            GS.UseMinorTickX = True
            GS.UseMinorTickY = False
            ' ReverseY and the shared Ymin/Ymax follow the main graph so that depth increases
            ' downward exactly as on the pile elevation.
            GS.ReverseY = True
            GS.Xtitle = MyTitle & MyInfo.UnitF
            GS.ScaleY = SCLy 'this works fine...mathches the y scaling
            GS.UseAutoScale = False
            GS.ReverseX = False
            GS.Ymax = MyGS.Ymax
            GS.Ymin = MyGS.Ymin
            GS.CustomLocateZeroX = True

            'locate the plot
            Dim LocX As Integer
            Dim LocY As Integer
            ' The chart sits against the right edge of the project area in main-graph pixels, 30
            ' px in from it and extending MyWidth to the left; its top is level with the pile head
            ' Z.
            LocX = CInt(Xo + (DS.ProjectInfo.Right - MyGS.Xmin) * MyGS.ScaleX - 30)
            LocX = LocX - MyWidth
            LocY = CInt(Yo + (MyInfo.Top - MyPile.Z) * SCLy)
            GS.CustomLocation.X = LocX
            GS.CustomLocation.Y = LocY
            'now calculate the x-value that lines up with the depth for a pt. load at the zero coordinate
            Dim CapZeroX As Double
            ' CapZeroX converts the chart's left pixel edge back into main-graph X units; it is
            ' passed to the tracking calls so those results can be related to the main graph.
            CapZeroX = MyGS.Xmin + (LocX - Xo) / MyGS.ScaleX
            ' Horizontal scale spreads the rounded axis over the chart width; e.g. 200 px over
            ' 0..800 is 0.25 px per capacity unit.
            GS.ScaleX = MyWidth / (GS.Xmax - GS.Xmin)
            If MyRes.Fx(MyN) < 0 Then GS.Xtitle = "Tension GEO Cap." & MyInfo.UnitF
            ' The X axis is drawn 20 px above the chart origin so its title and labels sit above
            ' the first depth point.
            MODgraphs.DrawXAxis(g, LocX, LocY - 20, GS, MyFontTitle, MyFont)

            'now draw the cap
            Dim ThrCount As Integer
            Dim TmpY() As Double
            Dim i As Integer

            'store the draw pts in a temporary array z based on the defining angle
            ThrCount = MyRes.Zdepth.GetUpperBound(0)
            ' TmpY holds the elevation of each result point, so every capacity array plotted
            ' against it must have the same number of entries as Zdepth.
            ReDim TmpY(ThrCount)
            For i = 0 To ThrCount
                ' Converts distance along the pile to elevation using the pile angle; e.g. Z=100,
                ' Zdepth=10 at 90 degrees gives 90, and at 30 degrees gives 95.
                TmpY(i) = MyPile.Z - MyRes.Zdepth(i) * Sin(MyPile.Angle * PI / 180)
            Next

            ' The ultimate curve is drawn first so the design curve is painted over it; each drawn
            ' curve is also registered with PileResultsTracking, with the last argument True for
            ' tension.
            If MyRes.Fx(MyN) >= 0 Then
                If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)) = True Then
                    Draw_NewSingleArrayGraph(g, MyRes.FdepthCOMP_ULT, TmpY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)), GS.ScaleX, LocX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)).MyFillBrush, False, GS, 2, MyFont)
                    PileResultsTracking.SetFromGEOULT(MyN, Me, MyGS, CapZeroX, Xo, Yo, GS, False)
                End If

                Draw_NewSingleArrayGraph(g, MyRes.FdepthCOMP, TmpY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO)), GS.ScaleX, LocX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO)).MyFillBrush, False, GS, 2, MyFont)
                PileResultsTracking.SetFromGEOALL(MyN, Me, MyGS, CapZeroX, Xo, Yo, GS, False)
            Else
                If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)) = True Then
                    Draw_NewSingleArrayGraph(g, MyRes.FdepthTEN_ULT, TmpY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)), GS.ScaleX, LocX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO_ULT)).MyFillBrush, False, GS, 2, MyFont)
                    PileResultsTracking.SetFromGEOULT(MyN, Me, MyGS, CapZeroX, Xo, Yo, GS, True)
                End If

                Draw_NewSingleArrayGraph(g, MyRes.FdepthTEN, TmpY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO)), GS.ScaleX, LocX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_comp_GEO)).MyFillBrush, False, GS, 2, MyFont)
                PileResultsTracking.SetFromGEOALL(MyN, Me, MyGS, CapZeroX, Xo, Yo, GS, True)
            End If

1:
            ' Normal flow and the error jump both arrive here; if the error happened before TmpY
            ' was sized there are no depths to draw the load lines against, so the method returns.
            If TmpY Is Nothing Then Exit Sub
            'plot the demand and design loads
            Dim TestY(1) As Double
            Dim TestX(1) As Double

            ' Each load line runs from the pile head down to the last result depth, using the same
            ' elevation conversion as the curves.
            TestY(0) = MyPile.Z
            TestY(1) = TmpY(ThrCount)

            'plot the demand load
            If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_Fdes)) = True Then
                ' Demand is drawn as a vertical line at |Fx|, so tension and compression demands
                ' both plot on the positive axis.
                TestX(0) = Abs(MyRes.Fx(MyN))
                TestX(1) = TestX(0)
                Draw_NewSingleArrayGraph(g, TestX, TestY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_Fdes)), GS.ScaleX, LocX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GS, 2, MyFont)
            End If

            'plot the design load
            If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL)) = True Then
                ' Allowable and ultimate structural capacities follow the same two-point
                ' vertical-line pattern, each drawn only when its display option is on.
                TestX(0) = Abs(MyRes.PallSTR(MyN))
                TestX(1) = TestX(0)
                Draw_NewSingleArrayGraph(g, TestX, TestY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL)), GS.ScaleX, LocX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GS, 2, MyFont)
            End If

            'plot the design load
            If MOD_DrawDeepEX2D.DrawMyResults(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL_ULT)) = True Then
                TestX(0) = Abs(MyRes.PultSTR(MyN))
                TestX(1) = TestX(0)
                Draw_NewSingleArrayGraph(g, TestX, TestY, 1, GS, MOD_DrawDeepEX2D.DrawResultsSettings(CInt(MOD_DrawDeepEX2D.DrawResTypeENUM.CapDepth_STRUCTURAL_ULT)), GS.ScaleX, LocX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GS, 2, MyFont)
            End If
        End Sub

    End Class

End Module
End Namespace
