' Draws helical pile analysis results onto a Graphics surface and works out shared horizontal
' scale limits for groups of piles. Entry points first check calculation state, element type, wall
' activity or elevation. They then pass each pile and its results to
' Draw_AnalysisResults_SupportElement or DrawLateralAnalysisResults, and flags in MyDrawResults
' choose which graphs are drawn. Each graph's scale stretches its value range over Width1 pixels,
' and the graphs sit side by side along a running horizontal offset. For footing piles,
' SetGraphSettingsAndAxTypesForALlFootings builds parallel lists of GraphSetting limits and AxType
' codes, and AdjustXaxisLimsForGraphSetting widens one graph's range with the matching entries so
' piles in a group can share a scale.
Imports System.Drawing
Imports MathNet.Numerics


Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
    Partial Public Class DrawHelicalPileResults
        '  '//UNDER DEVELOPMENT!//
        Public Shared ShowYYaxisType As Integer = 0 '(0)All Results, (1)At SeleectMeshlineOnly
        Public Shared ShowGlobalsAxes As Boolean
        ''' <summary>
        ''' Direction codes for results; Axis_X is the default AxisType of
        ''' Draw_AnalysisResults_SupportElement, and SetGraphSettingXscaleForAllFootings uses 0, 1
        ''' and 2 in the same order to pick the DX, DY or combined displacement range.
        ''' </summary>
        Public Const Axis_X As Integer = 0, Axis_Y As Integer = 1, Axis_Comb As Integer = 2

        ''' <summary>
        ''' Graph type codes, indexed from 0 without gaps.
        ''' </summary>
        Public Const AxType_Pressures As Integer = 0
        Public Const AxType_Moment As Integer = 1
        Public Const AxType_Shear As Integer = 2
        Public Const AxType_Axial As Integer = 3
        Public Const AxType_DX As Integer = 4


        ''' <summary>
        ''' Codes for how lateral reactions appear on plan, numbered 0 to 5.
        ''' </summary>
        Public Const LateralReact_NotShown As Integer = 0
        Public Const LateralReact_Total As Integer = 1
        Public Const LateralReact_BothXY As Integer = 2
        Public Const LateralReact_X As Integer = 3
        Public Const LateralReact_Y As Integer = 4
        Public Const LateralReact_LocalXY As Integer = 5

        ''' <summary>
        ''' Continues the lateral reaction numbering at 6, so one integer can hold either a lateral
        ''' mode or the vertical reaction mode.
        ''' </summary>
        Public Const VerticalReact As Integer = 6
        ''' <summary>
        ''' Starts at 0, which equals LateralReact_NotShown.
        ''' </summary>
        Public Shared LateralReactionOnPlan As Integer = 0
        'OTHER
        Public Shared ShowPileDirection As Boolean
        Public Shared ShowLocalReactions As Boolean = False
        Public Shared ShowOriginalMesh As Boolean
        ''' <summary>
        ''' Starts at -1.
        ''' </summary>
        Public Shared SlabStripResultVisible As Integer = -1 'o vis in list of strips
        Public Shared ShowSlabStrips As Boolean

        ''' <summary>
        ''' Draws results for every support element of type PILE in DS. Each one goes to
        ''' Draw_AnalysisResults_SupportElement with the limits in GR(0).MyGR and the X axis, so GR
        ''' must hold at least one entry. A nonzero SCLMOMENT, SCLSHEAR or SCLDISP is passed through
        ''' unchanged to every pile, and SCLMOMENT then sets the moment graph's scale. Nothing is
        ''' drawn until DS and the entry for MyN in the first staging are both marked calculated.
        ''' </summary>
        Public Shared Sub Draw_SupportElement_Pile(ByRef MyI As ProjectInformation, ByRef g As Graphics, ByRef MyN As Integer _
                                                , ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer _
                                                , ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef DS As DesignSection _
                                                , ByRef GR As List(Of GraphSettingArrays), ByRef AxType() As Integer _
                                                , ByRef yMIND3D As Double, ByRef yMAX3D As Double, Optional ByVal SCLMOMENT As Double = 0 _
                                                , Optional ByVal SCLSHEAR As Double = 0, Optional ByVal SCLDISP As Double = 0)
            '**********************************************************************
            'Name:          MOD_DrawDeepEX2DS.DrawMyAnalysisResults
            'Purpose:       Draw Analysis Results
            'Reference:                                                 09/02/2015
            '**********************************************************************
            If Not DS.IsCalculated Then Exit Sub
            ' Only the first staging entry is checked, even though each pile has its own result
            ' set.
            If Not DS.Staging(0).S(MyN).IsCalculated Then Exit Sub

            Dim SHOW_RESULTS As Boolean


            ' Upper bound for the loop, so an empty SupportElements list gives -1 and the loop
            ' body never runs.
            Dim SupportElementCounter As Integer = DS.SupportElements.Count - 1

            For k As Integer = 0 To SupportElementCounter
                ' Elements of any other type are skipped without drawing anything.
                If DS.SupportElements(k).Type = SupportElementType.PILE Then
                    Draw_AnalysisResults_SupportElement(MyI, g, MyN, MyDrawResults, MyG, MyXo, MyYo _
                                                       , Width1, OffX, DS.SupportElements(k).MyPile.MyPile.MyPile, DS.SupportElements(k).MyRes _
                                                       , GR(0).MyGR, AxType, SCLMOMENT, SCLSHEAR, SCLDISP, 0)
                End If


            Next

            ''//DRAW INFO
            If MyDrawResults((13)) And SHOW_RESULTS Then '//DRAW RESULTS INFO
                ' Scale for load drawing, worked out only when flag 13 and SHOW_RESULTS are both
                ' set.
                Dim SCLVERT = DetermineLoadDrawingScale(DS, MyN, MyG)
            End If

        End Sub
        ''' <summary>
        ''' Draws the result graphs chosen by MyDrawResults for one pile, side by side and offset
        ''' horizontally from the pile. Y1radius is the running offset in model units: before a
        ''' graph is drawn it moves past that graph's positive extent, and afterwards past its
        ''' negative extent. pressoffDIST then adds a fixed gap, and FIRST_GRAPH says whether any
        ''' graph is already drawn. Each scale is Width1 divided by the graph's value range, so each
        ''' graph spans about Width1 pixels. MyGR and AxType, matched by index, can widen the
        ''' displacement and axial ranges so that several piles share a scale.
        ''' </summary>
        Public Shared Sub Draw_AnalysisResults_SupportElement(ByRef MyI As ProjectInformation, ByRef g As Graphics, ByRef MyN As Integer _
                                                , ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer _
                                                , ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef SP As Helical_Pile _
                                                , ByRef RES As HelicalPileResults, ByRef MyGR() As GraphSetting, ByRef AxType() As Integer _
                                                , Optional ByVal SCLMOMENT As Double = 0, Optional ByVal SCLSHEAR As Double = 0 _
                                                , Optional ByVal SCLDISP As Double = 0, Optional ByVal AxisType As Integer = Axis_X)
            '**********************************************************************
            'Name:          MOD_DrawDeepEX2DS.DrawMyAnalysisResults
            'Purpose:       Draw Analysis Results
            'Reference:                                                 09/02/2015
            '**********************************************************************


            Dim SCLMOMENT1 As Double
            ' Scale for lateral soil reactions: pixels per unit of reaction.
            Dim SCLVERT As Double
            Dim SCLSHEAR1 As Double
            Dim SCLDISP1 As Double

            ' Running horizontal offset, in model units, where the next graph's zero line is
            ' placed; adding value × scale ÷ ScaleX turns a pixel width into model units.
            Dim Y1radius As Double

            ''''//LINES OFFSET
            Dim pressoffDIST As Double = 0

            ' Range of lateral reaction filled in by ReturnMaxMinHreact for the chosen AxisType.
            Dim hmax As Double
            Dim hmin As Double

            ''//////////////////////////////////////////////////////////////


            Dim AXIAL_GRAPH_INDEX As Integer
            ' Stays 0 until a graph is drawn, then 1; shear, displacement and axial graphs
            ' multiply their positive extent by it, so the first graph drawn does not add that
            ' extent before itself.
            Dim FIRST_GRAPH As Integer = 0

            '/////////////////////////////////////////////////////////////


            If (Show_Ratio_Combined) Or (Show_Ratio_Moment) Then Draw_StressRatioOnPile(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)
            ' The ratio overlays are drawn before any graph; combined and moment ratios share one
            ' routine, and shear ratio uses its own.
            If (Show_Ratio_Shear) Then Draw_StressRatioOnPileShear(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)

            ' Flag 25 puts the stress ratio notes beside the stress point at the upper bound of Z.
            If (MyDrawResults(25)) Then
                ' Upper bound of the Z array, so the note goes beside the last stress point
                ' stored.
                Dim Zmax = RES.StressPoints(MyN).Z.GetUpperBound(0)
                ' Model X to screen pixels: the distance from MyG.Xmin times ScaleX, added to the
                ' origin MyXo.
                Dim Xloc As Integer = MyXo + (RES.StressPoints(MyN).X(Zmax) - MyG.Xmin) * MyG.ScaleX
                ' Y is flipped (Ymax - Z) because screen rows grow downward; the note sits 5
                ' pixels below the point.
                Dim Yloc As Integer = MyYo + (MyG.Ymax - RES.StressPoints(MyN).Z(Zmax)) * MyG.ScaleY + 5
                Draw_StressRatioGEONotes(g, RES, MyN, SP, Xloc, Yloc, MyFontSmall, Brushes.Black)
            End If


            '////1.LATERAL SOIL REACTIONS ' 
            '\\\\\\\\\\\\\\\\\\\\\\\\\\\/////////////////////////////////////////////////////////////////////////////////
            If (MyDrawResults(0)) Then  'LATERAL SOIL REACTIONS 

                ' Flag 0 draws lateral soil reactions; hmin and hmax are the extremes for the
                ' given AxisType.
                ReturnMaxMinHreact(MyN, hmin, hmax, RES.StressPoints(MyN), AxisType)
                ' A zero range would divide by zero, so -1 pixel per unit is used instead.
                If (hmax - hmin) <> 0 Then
                    ' The negative sign flips the graph's direction. Example: hmin = -50 and hmax
                    ' = 150 with Width1 = 200 give SCLVERT = -200 / 200 = -1.
                    SCLVERT = -Width1 / (hmax - hmin)
                Else
                    SCLVERT = -1
                End If
                Draw_Pile_LateralSoilReactions(g, MyN, RES.StressPoints(MyN), MyG, SCLVERT, MyXo _
                                                                 , MyYo, DrawResultsSettings(0).MyFillBrush, Y1radius, AxisType)
                ' Moves the offset past the negative side of this graph. In the example above,
                ' |−50| × 1 = 50 pixels, added as 50 / ScaleX in model units.
                Y1radius += -Math.Abs(hmin) * SCLVERT / MyG.ScaleX + pressoffDIST
                ' Gap of 20 pixels, in model units, that the next graph adds before its own
                ' extent.
                pressoffDIST = 20 / MyG.ScaleX
                FIRST_GRAPH = 1
            End If '''ShowPressures


            '  '///////////////////////////////////////////////////////
            ''''2.moments'''
            '  '///////////////////////////////////////////////////////
            If (MyDrawResults(8)) Then
                ''''to calculate scale,we need to know max value
                Dim Mmax As Double
                Dim Mmin As Double
                Dim M1radi As Double
                ' Flag 8 draws moments; the range also reflects Show_CapacityM, which is passed to
                ' ReturnMaxMinMoment.
                ReturnMaxMinMoment(MyN, Mmin, Mmax, RES.StressPoints(MyN), Show_CapacityM, AxisType)
                ' Same zero-range fallback of -1 as the reaction graph.
                If (Mmax - Mmin) <> 0 Then
                    SCLMOMENT1 = -Width1 / (Mmax - Mmin)
                Else
                    SCLMOMENT1 = -1
                End If
                ' A nonzero SCLMOMENT from the caller replaces the computed scale, sign flipped to
                ' match, so every pile drawn in one pass uses the same moment scale.
                If SCLMOMENT <> 0 Then SCLMOMENT1 = -SCLMOMENT
                ' Only after a reaction graph does the offset first move past the positive side of
                ' the moment curve; otherwise the moment graph starts at the current offset.
                If MyDrawResults(0) = True Then Y1radius += Math.Abs(Mmax * SCLMOMENT1 / MyG.ScaleX)
                Draw_Pile_Moments(g, MyN, RES.StressPoints(MyN), MyG, SCLMOMENT1 _
                                  , MyXo, MyYo, DrawResultsSettings(8).MyFillBrush, Y1radius, AxisType)
                ' Capacity curve in red, drawn at the same scale and offset as the moments so the
                ' two can be compared directly.
                If Show_CapacityM Then Draw_PileCap_Moment(g, MyN, RES.StressPoints(MyN), MyG, SCLMOMENT1 _
                                  , MyXo, MyYo, Brushes.Red, Y1radius, AxisType, Project3D.GeneralInfo)


                ' Example: Mmin = -20, Mmax = 80 and Width1 = 200 give a scale of -2; Mmin × scale
                ' = 40 pixels, added as 40 / ScaleX.
                Y1radius += Mmin * SCLMOMENT1 / MyG.ScaleX

                pressoffDIST = 20 / MyG.ScaleX
                FIRST_GRAPH = 1
            End If  'Show Moments

            ''/////////////////////// 3 Total Shears
            ''///////////////////////////////////////////////////////
            If (MyDrawResults(9)) Then
                ''''to calculate scale,we need to know max value
                Dim Vmax As Double
                Dim Vmin As Double
                Dim V1radi As Double
                ' Flag 9 draws shears; the range comes from the stress points for the given
                ' AxisType.
                ReturnMaxMinShear(MyN, Vmin, Vmax, RES.StressPoints(MyN), AxisType)
                ' When shear capacity is shown, the range widens to ±VcapTOP of the first PY
                ' result so the capacity bounds fit inside Width1.
                If Show_CapacityV Then
                    Vmax = Math.Max(RES.StressPoints(MyN).PYpileRES(0).VcapTOP, Vmax)
                    Vmin = Math.Min(-RES.StressPoints(MyN).PYpileRES(0).VcapTOP, Vmin)
                End If
                If (Vmax - Vmin) <> 0 Then
                    SCLSHEAR1 = -Width1 / (Vmax - Vmin)
                Else
                    SCLSHEAR1 = -1
                End If
                ' Adds the gap and, if a graph was drawn before, the positive shear extent.
                ' Example: Vmax = 30, a scale of -2 and FIRST_GRAPH = 1 add 60 / ScaleX +
                ' pressoffDIST; with FIRST_GRAPH = 0 only pressoffDIST is added.
                Y1radius += -FIRST_GRAPH * Math.Abs(Vmax) * SCLSHEAR1 / MyG.ScaleX + pressoffDIST
                Draw_Pile_Shears(g, MyN, RES.StressPoints(MyN), MyG, SCLSHEAR1, MyXo _
                               , MyYo, DrawResultsSettings(9).MyFillBrush, Y1radius, AxisType)

                ' Moves past the negative side, as Vmin × scale is positive when Vmin is below
                ' zero.
                Y1radius += Vmin * SCLSHEAR1 / MyG.ScaleX
                pressoffDIST = 20 / MyG.ScaleX
                FIRST_GRAPH = 1
            End If

            ''///////////////////// 4 Lateral Displacements '' 
            ''///////////////////////////////////////////////////////
            If (MyDrawResults(10)) Then
                ''to calculate scale,we need to know max value
                Dim Dmax As Double
                Dim Dmin As Double
                Dim D1radi As Double

                ' Flag 10 draws lateral displacements; the base range is the DX extreme of this
                ' pile only, whatever AxisType is.
                ReturnMaxMinDX(MyN, Dmin, Dmax, RES.StressPoints(MyN))
                ' The range widens with every MyGR entry whose AxType code is 3, so piles drawn
                ' with the same MyGR share one displacement scale; AXIAL_GRAPH_INDEX keeps the
                ' last matching index.
                If MyGR IsNot Nothing Then
                    For k As Integer = 0 To AxType.GetUpperBound(0)
                        If AxType(k) = 3 Then
                            AXIAL_GRAPH_INDEX = k
                            Dmax = Math.Max(Dmax, MyGR(k).Xmax)
                            Dmin = Math.Min(Dmin, MyGR(k).Xmin)
                        End If
                    Next
                End If
                If (Dmax - Dmin) <> 0 Then
                    SCLDISP1 = -Width1 / (Dmax - Dmin)
                Else
                    ' Here the zero-range fallback is +1, not -1 as in the earlier graphs.
                    SCLDISP1 = 1
                End If
                ' Same offset rule as the shear graph.
                Y1radius += -FIRST_GRAPH * Math.Abs(Dmax) * SCLDISP1 / MyG.ScaleX + pressoffDIST
                Draw_Pile_LateralDisplacements(g, MyN, RES.StressPoints(MyN), MyG, SCLDISP1 _
                             , MyXo, MyYo, DrawResultsSettings(10).MyFillBrush, Y1radius, AxisType)
                Y1radius += Dmin * SCLDISP1 / MyG.ScaleX
                pressoffDIST = 20 / MyG.ScaleX
                FIRST_GRAPH = 1
            End If


            ''///////////////////// 5 AXIAL  
            ''///////////////////////////////////////////////////////
            If (MyDrawResults(28)) Then
                ''to calculate scale,we need to know max value
                Dim Pmin As Double
                Dim Pmax As Double
                Dim p1radi As Double
                Dim SCLAXIAL1 As Double
                ' Flag 28 draws axial load; flag 37 goes both to ReturnMaxMinP and to the drawing
                ' call, so the range and the curve use the same option.
                ReturnMaxMinP(MyN, Pmin, Pmax, RES.StressPoints(MyN), MyDrawResults(37))
                ' The range widens with the MyGR entries whose AxType code is 4.
                If MyGR IsNot Nothing Then
                    For k As Integer = 0 To AxType.GetUpperBound(0)
                        If AxType(k) = 4 Then
                            AXIAL_GRAPH_INDEX = k
                            Pmax = Math.Max(Pmax, MyGR(k).Xmax)
                            Pmin = Math.Min(Pmin, MyGR(k).Xmin)
                        End If
                    Next
                End If
                If (Pmax - Pmin) <> 0 Then
                    SCLAXIAL1 = -Width1 / (Pmax - Pmin)
                Else
                    SCLAXIAL1 = 1
                End If
                Y1radius += -FIRST_GRAPH * Math.Abs(Pmax) * SCLAXIAL1 / MyG.ScaleX + pressoffDIST
                ' The fill brush comes from DrawResultsSettings(42), not from index 28.
                Draw_Pile_AxialLoadDistribution(g, MyN, RES.StressPoints(MyN), MyG, SCLAXIAL1 _
                           , MyXo, MyYo, DrawResultsSettings(42).MyFillBrush, Y1radius, MyDrawResults(37))
                Y1radius += Pmin * SCLAXIAL1 / MyG.ScaleX

                pressoffDIST = 20 / MyG.ScaleX
                FIRST_GRAPH = 1
            End If

            ''''2B.ShowSlidingResistance'''
            '  '///////////////////////////////////////////////////////
            If (MyDrawResults(44) = True Or MyDrawResults(48) = True) Then 'Su or fs

                ' Flag 44 draws side shear and flag 48 draws Su or c, and both curves share one
                ' scale. The variables start at 0, so the range always includes zero.
                Dim SmaxU As Double
                Dim SminU As Double
                Dim SmaxC As Double
                Dim SminC As Double
                ' When only flag 48 is set, SminU and SmaxU are still 0 at the merge below.
                If MyDrawResults(44) Then ReturnMaxMinSideShear(MyN, SminU, SmaxU, RES.StressPoints(MyN))
                If MyDrawResults(48) Then
                    ' Saves the side shear limits before ReturnMaxMinSuOrC is called. SmaxTmp
                    ' holds the old minimum and SminTmp the old maximum, and the Min and Max below
                    ' use them in that crossed way.
                    Dim SmaxTmp = SminU
                    Dim SminTmp = SmaxU
                    ReturnMaxMinSuOrC(MyN, SminU, SmaxU, RES.StressPoints(MyN))
                    ' The merged range covers both curves: the lower of the two minima and the
                    ' higher of the two maxima.
                    SminU = Math.Min(SminU, SmaxTmp)
                    SmaxU = Math.Max(SmaxU, SminTmp)
                End If
                ' Adds 25% room above the maximum.
                SmaxU *= 1.25
                Dim SCLSlidingResistanceU As Double
                If (SmaxU - SminU) <> 0 Then
                    ' Unlike the other graphs the scale is positive. Example: SminU = 0 and SmaxU
                    ' = 40 × 1.25 = 50 with Width1 = 200 give 4 pixels per unit.
                    SCLSlidingResistanceU = +Width1 / (SmaxU - SminU)
                Else
                    SCLSlidingResistanceU = 1
                End If
                ' Only the gap is added before drawing, so these curves start at the current
                ' offset.
                Y1radius += pressoffDIST
                If MyDrawResults(48) Then Draw_Pile_SuOrC(g, MyN, RES.StressPoints(MyN), MyG, SCLSlidingResistanceU _
                                         , MyXo, MyYo, DrawResultsSettings(48).MyFillBrush, Y1radius)

                If MyDrawResults(44) Then Draw_Pile_SideShear(g, MyN, RES.StressPoints(MyN), MyG, SCLSlidingResistanceU _
                                          , MyXo, MyYo, DrawResultsSettings(44).MyFillBrush, Y1radius)
                ' Moves past the whole graph width at once; in the example, 50 × 4 = 200 pixels,
                ' so Width1 / ScaleX in model units.
                Y1radius += Math.Abs(SmaxU - SminU) * SCLSlidingResistanceU / MyG.ScaleX
                pressoffDIST = 20 / MyG.ScaleX
            End If  ''ShowSlidingResistance

        End Sub

        ''' <summary>
        ''' Draws results for each wall index from 0 to DS.GetNumberOfWalls whose UseRT_Wall flag is
        ''' set and which is active for MyN. Each wall's RT_Wal and staging go to the overload below
        ''' with that wall's GR entry. SHOW_RESULTS becomes True only when at least one wall
        ''' qualifies. It gates the load reaction pass, which uses one scale from
        ''' DetermineLoadDrawingScale for all walls.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResultsRT_Wall(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer _
                                                            , ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef DS As DesignSection _
                                                            , ByRef GR As List(Of GraphSettingArrays), ByRef AxType() As Integer, ByRef yMIND3D As Double, ByRef yMAX3D As Double)
            If Not DS.IsCalculated Then Exit Sub
            If Not DS.Staging(0).S(MyN).IsCalculated Then Exit Sub

            Dim SHOW_RESULTS As Boolean

            Dim NumWalls As Integer = DS.GetNumberOfWalls
            ' The loop bound is the value returned by GetNumberOfWalls itself, and GR and Staging
            ' are both indexed by kk.
            For kk As Integer = 0 To NumWalls
                If DS.UseRT_Wall(kk) And DS.WallIsActive(MyN, kk) Then
                    SHOW_RESULTS = True
                    DrawLateralAnalysisResultsRT_Wall(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, DS.Staging(kk).RT_Wal, DS.Staging(kk), GR(kk).MyGR _
                                       , AxType, yMIND3D, yMAX3D, DS.ProjectInfo)
                End If
            Next

            ''''''3.3 Boundary Load
            If (MyDrawResults((13))) And SHOW_RESULTS Then
                ' One scale for every wall, so the load arrows can be compared across walls.
                Dim SCLVERT = DetermineLoadDrawingScale(DS, MyN, MyG)

                For kk As Integer = 0 To DS.GetNumberOfWalls
                    If DS.UseRT_Wall(kk) And DS.WallIsActive(MyN, kk) Then
                        DrawAxialLoadReaction(g, MyN, MyG, MyXo, MyYo, DS.Staging(kk).RT_Wal, DS.Staging(kk) _
                            , SCLVERT, yMIND3D, yMAX3D, DS.ProjectInfo)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Draws results for the piles of one wall, but only when the wall's general type is
        ''' Helical_PILE and its base wall is active for MyN. Each pile whose MyPile.Y lies within
        ''' yMIND3D to yMAX3D, both ends included, goes to DrawLateralAnalysisResults with the
        ''' result at the same index k in R.MyResults.PileRES. This needs PileRES to be indexed in
        ''' the same order as Piles.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResultsRT_Wall(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting, ByRef MyXo As Integer _
                                   , ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef R As RT_Wall, ByRef S As StageHolder, ByRef MyGR() As GraphSetting _
                                   , ByRef AxType() As Integer, ByRef yMIND3D As Double, ByRef yMAX3D As Double, ByRef MyI As ProjectInformation)
            If R.GeneralType <> WallType.Helical_PILE Then Exit Sub
            If Not S.S(MyN).BaseWallIsActive Then Exit Sub

            For k As Integer = 0 To R.Piles.Count - 1
                ' Piles outside the Y band are skipped, which limits the drawing to the chosen
                ' slice of the model.
                If R.Piles(k).MyPile.Y >= yMIND3D And R.Piles(k).MyPile.Y <= yMAX3D Then
                    DrawLateralAnalysisResults(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX _
         , R.Piles(k).MyPile.MyPile, R.MyResults.PileRES(k), MyGR, AxType, 0, MyI)
                End If
            Next
        End Sub

        '//DRAW PILE CAPS
        Public Shared Sub SetGraphSettingsAndAxTypesForALlFootings(ByRef MyN As Integer, ByRef F As List(Of Footing), ByRef MyDrawResults() As Boolean _
                                               , ByRef MyGR As List(Of GraphSetting), ByRef AxType As List(Of Integer), ByRef OptAxisType As Integer)
            'Draws results for each stage after the specified Stage#. Stage# includes *user-defined base stage

            MyGR = New List(Of GraphSetting)
            MyGR.Clear()
            AxType = New List(Of Integer)
            AxType.Clear()

            Dim dd As Integer = MyDrawResults.GetUpperBound(0)
            For dr As Integer = 0 To dd
                If MyDrawResults(dr) Then
                    Select Case dr
                        ' All three flags use the lateral reaction limits of case 0, and that case
                        ' itself adds the wave and flow ranges when flags 51 or 52 are set.
                        Case 0, 51, 52
                            Dim G0 As New GraphSetting
                            Dim A0 As Integer = 0
                            SetGraphSettingXscaleForAllFootings(MyN, F, 0, G0, MyDrawResults, False, OptAxisType)
                            AxType.Add(A0)
                            MyGR.Add(G0)
                        Case 8
                            Dim G1 As New GraphSetting
                            Dim A1 As Integer = 1
                            SetGraphSettingXscaleForAllFootings(MyN, F, 1, G1, MyDrawResults, False, OptAxisType)
                            AxType.Add(A1)
                            MyGR.Add(G1)
                        Case 9
                            Dim G2 As New GraphSetting
                            Dim A2 As Integer = 2
                            SetGraphSettingXscaleForAllFootings(MyN, F, 2, G2, MyDrawResults, False, OptAxisType)
                            AxType.Add(A2)
                            MyGR.Add(G2)
                        ' Result flag 10 takes its limits from case 3, and flag 42 from case 4.
                        Case 10
                            Dim G4 As New GraphSetting
                            Dim A4 As Integer = 4
                            ' The code stored here (4) differs from the limits case used (3); the
                            ' Select in SetGraphSettingXscaleForAllFootings picks by the case
                            ' number.
                            SetGraphSettingXscaleForAllFootings(MyN, F, 3, G4, MyDrawResults, False, OptAxisType)
                            AxType.Add(A4)
                            MyGR.Add(G4)
                        Case 42
                            Dim G3 As New GraphSetting
                            Dim A3 As Integer = 3
                            SetGraphSettingXscaleForAllFootings(MyN, F, 4, G3, MyDrawResults, False, OptAxisType)
                            AxType.Add(A3)
                            MyGR.Add(G3)
                    End Select
                End If
            Next

        End Sub

        ''' <summary>
        ''' Widens MyGR.Xmin and MyGR.Xmax so they contain the range of the chosen quantity for
        ''' every pile in every footing in F. With ResetInitVals the limits start at 0, so the range
        ''' always includes zero; otherwise they grow from whatever MyGR already holds. Only case
        ''' numbers 0 to 4 do anything, and any other value leaves MyGR unchanged.
        ''' </summary>
        Public Shared Sub SetGraphSettingXscaleForAllFootings(ByRef MyN As Integer, ByRef F As List(Of Footing), ByRef AxType As Integer, ByRef MyGR As GraphSetting _
                                                                       , ByRef MyDrawResults() As Boolean, ByVal ResetInitVals As Boolean, ByRef OptAxisType As Integer)
            '//06-26-2014
            If ResetInitVals Then

                MyGR.Xmax = 0
                MyGR.Xmin = 0
            End If

            Select Case AxType
                Case 0
                    For Each f1 As Footing In F
                        For Each t1 As FootingPile In f1.Piles
                            Dim Hmin As Double
                            Dim Hmax As Double
                            ' Case 0: lateral reaction extremes for the direction given by
                            ' OptAxisType.
                            ReturnMaxMinHreact(MyN, Hmin, Hmax, t1.MyPile.MyRes.StressPoints(MyN), OptAxisType)
                            MyGR.Xmax = Math.Max(MyGR.Xmax, Hmax)
                            MyGR.Xmin = Math.Min(MyGR.Xmin, Hmin)
                        Next
                    Next
                    ' Flags 51 and 52 add the wave and flow ranges to the same limits, so those
                    ' curves share the reaction scale.
                    If MyDrawResults((51)) Then
                        For Each f1 As Footing In F
                            For Each t1 As FootingPile In f1.Piles
                                Dim Umin As Double
                                Dim Umax As Double
                                ReturnMaxMinUwave(MyN, Umin, Umax, t1.MyPile.MyRes.StressPoints(MyN), OptAxisType)
                                MyGR.Xmax = Math.Max(MyGR.Xmax, Umax)
                                MyGR.Xmin = Math.Min(MyGR.Xmin, Umin)
                            Next
                        Next
                    End If
                    If MyDrawResults((52)) Then
                        For Each f1 As Footing In F
                            For Each t1 As FootingPile In f1.Piles
                                Dim Umin As Double
                                Dim Umax As Double
                                ReturnMaxMinUflow(MyN, Umin, Umax, t1.MyPile.MyRes.StressPoints(MyN), OptAxisType)
                                MyGR.Xmax = Math.Max(MyGR.Xmax, Umax)
                                MyGR.Xmin = Math.Min(MyGR.Xmin, Umin)
                            Next
                        Next
                    End If

                Case 1
                    For Each f1 As Footing In F
                        For Each t1 As FootingPile In f1.Piles
                            Dim Mmin As Double
                            Dim Mmax As Double
                            ' Case 1: moment extremes, which also depend on Show_CapacityM.
                            ReturnMaxMinMoment(MyN, Mmin, Mmax, t1.MyPile.MyRes.StressPoints(MyN), Show_CapacityM, OptAxisType)
                            MyGR.Xmax = Math.Max(MyGR.Xmax, Mmax)
                            MyGR.Xmin = Math.Min(MyGR.Xmin, Mmin)
                        Next
                    Next

                Case 2
                    For Each f1 As Footing In F
                        For Each t1 As FootingPile In f1.Piles
                            Dim Vmin As Double
                            Dim Vmax As Double
                            ReturnMaxMinShear(MyN, Vmin, Vmax, t1.MyPile.MyRes.StressPoints(MyN), OptAxisType)
                            MyGR.Xmax = Math.Max(MyGR.Xmax, Vmax)
                            MyGR.Xmin = Math.Min(MyGR.Xmin, Vmin)
                        Next
                    Next

                Case 3
                    For Each f1 As Footing In F
                        For Each t1 As FootingPile In f1.Piles
                            Dim Dmin As Double
                            Dim Dmax As Double
                            ' OptAxisType 0, 1 or 2 chooses the DX, DY or combined displacement
                            ' range, matching Axis_X, Axis_Y and Axis_Comb; any other value calls
                            ' none of them.
                            Select Case OptAxisType
                                Case 0 : ReturnMaxMinDX(MyN, Dmin, Dmax, t1.MyPile.MyRes.StressPoints(MyN))
                                Case 1 : ReturnMaxMinDY(MyN, Dmin, Dmax, t1.MyPile.MyRes.StressPoints(MyN))
                                Case 2 : ReturnMaxMinComb(MyN, Dmin, Dmax, t1.MyPile.MyRes.StressPoints(MyN))
                            End Select
                            MyGR.Xmax = Math.Max(MyGR.Xmax, Dmax)
                            MyGR.Xmin = Math.Min(MyGR.Xmin, Dmin)
                        Next
                    Next

                Case 4
                    For Each f1 As Footing In F
                        For Each t1 As FootingPile In f1.Piles
                            Dim Pmin As Double
                            Dim Pmax As Double
                            ' Case 4: axial load extremes, with flag 37 passed on as in the
                            ' single-pile drawing.
                            ReturnMaxMinP(MyN, Pmin, Pmax, t1.MyPile.MyRes.StressPoints(MyN), MyDrawResults(37))
                            MyGR.Xmax = Math.Max(MyGR.Xmax, Pmax)
                            MyGR.Xmin = Math.Min(MyGR.Xmin, Pmin)
                        Next
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Widens valMin and valMax with the limits of every MyGR entry whose AxType code equals
        ''' AxTypeToMatch, and returns the index of the last match. It returns -1 when MyGR is
        ''' Nothing or empty or nothing matches. MyGR and AxType must be parallel lists of the same
        ''' length, as SetGraphSettingsAndAxTypesForALlFootings builds them. When MyGR is Nothing
        ''' the values are left as they were.
        ''' </summary>
        Public Shared Function AdjustXaxisLimsForGraphSetting(ByRef valMin As Double, ByRef valMax As Double, ByRef MyGR As List(Of GraphSetting), ByRef AxType As List(Of Integer) _
                                                , ByRef AxTypeToMatch As Integer) As Integer
            Dim arIndex As Integer = -1
            If MyGR IsNot Nothing Then
                ' An empty list returns early, before AxType is read.
                If MyGR.Count = 0 Then Return -1
                For k As Integer = 0 To AxType.Count - 1
                    If AxType(k) = AxTypeToMatch Then
                        arIndex = k
                        valMax = Math.Max(valMax, MyGR(k).Xmax)
                        valMin = Math.Min(valMin, MyGR(k).Xmin)
                    End If
                Next
            End If
            Return arIndex
        End Function

        ''' <summary>
        ''' Same as the list overload, but MyGR is an array; an upper bound below 0 means an empty
        ''' array and returns -1.
        ''' </summary>
        Public Shared Function AdjustXaxisLimsForGraphSetting(ByRef valMin As Double, ByRef valMax As Double, ByRef MyGR() As GraphSetting, ByRef AxType As List(Of Integer) _
                                        , ByRef AxTypeToMatch As Integer) As Integer
            Dim arIndex As Integer = -1
            If MyGR IsNot Nothing Then
                If MyGR.GetUpperBound(0) < 0 Then Return -1
                For k As Integer = 0 To AxType.Count - 1
                    If AxType(k) = AxTypeToMatch Then
                        arIndex = k
                        valMax = Math.Max(valMax, MyGR(k).Xmax)
                        valMin = Math.Min(valMin, MyGR(k).Xmin)
                    End If
                Next
            End If
            Return arIndex
        End Function

        ''' <summary>
        ''' Builds the GraphSetting and AxType lists for every footing in DS, so all footing piles
        ''' share one scale per graph type. It then passes them to the overload that takes the
        ''' lists. Nothing is drawn while DS is not calculated.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResultsPileCaps(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting _
                                                             , ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double _
                                                             , ByRef DS As DesignSection, ByRef yMIND3D As Double, ByRef yMAX3D As Double, ByRef OptAxisType As Integer)


            If (Not DS.IsCalculated) Then Exit Sub


            Dim GR As New List(Of GraphSetting)
            Dim AxType As New List(Of Integer)
            Call SetGraphSettingsAndAxTypesForALlFootings(MyN, DS.Footings, MyDrawResults, GR, AxType, OptAxisType)
            DrawLateralAnalysisResultsPileCaps(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1 _
                                               , OffX, DS, yMIND3D, yMAX3D, GR, AxType, OptAxisType)

        End Sub
    End Class

End Module
End Namespace
