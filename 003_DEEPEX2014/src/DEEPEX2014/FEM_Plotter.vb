' Draws finite-element results for one design section and stage onto a GDI+ Graphics surface.
' importData loads result triangles and gravity-wall triangles through the section's
' femInteractorSYS and remembers which section and stage it holds. CalculateMinMax then fills the
' public min/max fields that the colour fills, arrow lengths, deformation scale and legend labels
' read, so it must run before any drawing. DrawFEMresults is the main drawing pass: it colours
' each triangle by the quantity selected in RESULT_VISIBLE, then adds water-table lines, wall
' deformation, a colour legend, section-line diagrams and a safety-factor label. Water-table lines
' come from a zero-contour search inside each triangle that clips a straight line against the
' three edges, and getColor maps a value in a range onto a blue–cyan–green–yellow–red scale.
Imports DeepEx2
Namespace DEEPEX2014
''' <summary>
''' All loaded results, display switches and value ranges are public fields of the instance;
''' importData and CalculateMinMax write them, and the drawing methods only read them.
''' </summary>
Public Class FEM_Plotter
    ''' <summary>
    ''' Codes stored in RESULT_VISIBLE to choose what DrawTriangle colours and which legend
    ''' DrawFEMresults draws; plotSectionResults reads the codes 1 to 7 on its own terms for its
    ''' diagram values.
    ''' </summary>
    Public Const RES_NONE = 0
    Public Const RES_DX = 1
    Public Const RES_DZ = 2
    Public Const RES_SIGMAXX = 3
    Public Const RES_SIGMAZZ_TOT = 4
    Public Const RES_SIGMAZZ_EFF = 5
    Public Const RES_SHEAR_T = 6
    Public Const RES_WATER_U = 7
    Public Const RES_WATER_H = 8
    Public Const RES_DEFORMATION = 9
    ''' <summary>
    ''' This mode draws markers instead of a colour fill, and its value 10 is also what
    ''' DrawFEMresults passes to DrawShadeMeasur as the number of legend bands.
    ''' </summary>
    Public Const RES_YIELDEDELEMENTS = 10
    Public Const RES_WATER_EXCESPOREPRESSURE = 11
    Public Const RES_Qx = 12
    Public Const RES_Qy = 13
    Public Const RES_Qabs = 14
    Public Const RES_s1 = 14
    Public Const RES_s3 = 15
    Public Const RES_s1_plus_s3=16
    Public Const RES_s1_minus_s3 = 17
    public const RES_abs_DU = 18
    public const RES_lodeAngle = 19
    Public Const Res_failureRatio = 20
    ''' <summary>
    ''' Section and stage whose results are loaded; -1 matches no real index, so the first
    ''' importData call always loads.
    ''' </summary>
    Public currentNsection As Integer = -1
    Public currentStageCur As Integer = -1
    ''' <summary>
    ''' Result triangles of the loaded stage; importData replaces the whole list, and
    ''' CalculateMinMax, the drawing methods and plotSectionResults read it.
    ''' </summary>
    Public TriangleList As New List(Of ResultTriangle)
    ''' <summary>
    ''' Gravity-wall results, each holding its own triangle list that DrawFEMresultsStruct draws
    ''' when the wall is active.
    ''' </summary>
    Public gravityWallList As New List(Of resultGravityWall)
    ''' <summary>
    ''' Extremes over the active triangles, written by CalculateMinMax; they scale colours, arrows
    ''' and the deformed shape, and supply the legend labels.
    ''' </summary>
    Public SxxMin As Double
    Public SzzMin As Double
    Public SzztotMin As Double
    Public SxzMin As Double
    Public uMin As Double
    Public uMax As Double
    Public uxMin As Double
    Public uzMin As Double
    Public SxxMax As Double
    Public SzzMax As Double
    Public SzztotMax As Double
    Public SxzMax As Double
    Public uxMax As Double
    Public uzMax As Double
    Public HeadMin As Double
    Public HeadMax As Double
    Public PressureMin As Double
    Public PressureMax As Double
    Public PexcesMin As Double
    Public PexcesMax As Double
    Public qxMin As Double
    Public qyMin As Double
    Public qabsMin As Double
    Public qxMax As Double
    Public qyMax As Double
    Public qabsMax As Double
    Public lodeAngleMin As Double
    Public lodeAngleMax As Double
    ''' <summary>
    ''' Selected result code from the RES_ constants; with RES_NONE no fill and no legend are drawn.
    ''' </summary>
    Public RESULT_VISIBLE As Integer = RES_NONE
    Public MESH_VISIBLE As Boolean
    ''' <summary>
    ''' Displacement arrows at the corners: 1 draws the full vector, 2 only the horizontal part, 3
    ''' only the vertical part; any other value draws none.
    ''' </summary>
    Public DISP_ARR0WS_TYPE As Integer = 0
    Public DISP_ARROW_SHOWVALS As Boolean
    Public Show_CiPhi As Boolean = False
    Public NODEIDS_VISIBLE As Boolean = False
    Public ELEIDS_VISIBLE As Boolean = False
    ''' <summary>
    ''' Length, in model units, that the largest displacement component is stretched to when the
    ''' deformed mesh and walls are drawn.
    ''' </summary>
    Public scaleCoef As Double = 5

    ''' <summary>
    ''' Loads results for section nSection and stage StageCur only when something changed, so
    ''' repeated repaints of one stage reuse TriangleList and the ranges. When the stage has results
    ''' it builds the triangles, then the gravity walls, then the ranges; for a dynamic stage with a
    ''' chosen time step it then hands TriangleList and the time-step index to the dynamic import
    ''' and runs DS's follow-up calls in the order shown.
    ''' </summary>
    Friend Sub importData(ByRef url As String, ByRef nSection As Integer, ByRef StageCur As Integer, ByRef DS As DesignSection, Optional ByVal Import As Boolean = False)


        ' Reloads when the section or stage differs from the cached pair, when Import forces it,
        ' or when the stage is flagged DynImport; that flag is read from the shared Project3D, not
        ' from DS.
        If Not currentStageCur = StageCur Or Not currentNsection = nSection Or Import = True Or Project3D.DesignSections(nSection).Stages(StageCur).DynImport = True Then
            ' The pair is recorded before the results check, so a stage without results still
            ' counts as loaded, and later calls for the same pair do nothing until Import or
            ' DynImport is set.
            currentNsection = nSection
            currentStageCur = StageCur
            If DS.Stages(StageCur).FEM_IsCalculated = True Or DS.Stages(StageCur).FEM_ResultsAvailable = True Then
                TriangleList = DS.femInteractorSYS.CreatePostProcessTriangles(url, nSection, StageCur, DS)
                ' On a failed pre-analysis the new triangles stay in TriangleList while
                ' gravityWallList and the ranges keep their earlier contents.
                If DS.femInteractorSYS.PreAnalysisFail = True Then Exit Sub
                gravityWallList = DS.femInteractorSYS.CreatePostProcessGravityWalls(url, nSection, StageCur, DS)
                ' The ranges are computed before the dynamic import below; for dynamic stages
                ' CalculateMinMax merges the dynamic extremes itself.
                CalculateMinMax(DS, StageCur, url)

                ' Same test that CalculateMinMax uses to decide a stage is dynamic: AnalysisType 3
                ' with a time-step index of 0 or more.
                If DS.Stages(StageCur).AnalysisType = 3 And DS.Stages(StageCur).currentDtIndex > -1 Then
                    DS.femInteractorSYS.ImportDataStructDyna(url, nSection, StageCur, TriangleList, DS, DS.Stages(StageCur).currentDtIndex)
                    DS.AdjustMomentShearSupportFEM() 'we do it also in dynamics, adjust it importing from element results. Just one line where many calculations are made. Not precise since a stage is dynamic
                    DS.SetLeftRightMomentsFEMslabs() 'adjust slab moments, they were not exported
                    DS.PassSupportElementAxialForcesFromFEM() 'possibly needed from FEM

                    DS.PassSupportPileAxialForcesFromFEM() 'possibly needed from FEM
                    DS.SetSegmentalJointResultsForAllTunnels(Project3D)

                    SegmentalJointCalculator.CalculateStressesForAllStagesForAllTunnelInstances(DS.TunnelInstances, Nothing, DS.ProjectInfo)

                    DS.SetTBMsegmentalOtherChecksForAllTunnels(Project3D)

                    DS.FEM_RTWALL_MOMENTSBELOWSTEM_ADJUST()

                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans the active triangles once, widening each min/max pair over that triangle's result
    ''' arrays. Then, for a dynamic stage with a chosen time step, it widens the stress,
    ''' excess-pressure and displacement ranges further with the extremes returned by
    ''' ImportMaxMinStressDyna and ImportMaxMinDispDyna. Triangles with activeWater False add
    ''' nothing to the head, pressure or discharge ranges.
    ''' </summary>
    Friend Sub CalculateMinMax(ByRef DS As DesignSection, ByRef StageCur As Integer, ByRef url As String)

        ' Sentinels of ±10000 are replaced by the first real value; with no active triangles every
        ' min stays 10000 and every max stays -10000.
        SxxMin = 10000
        SzzMin = 10000
        SzztotMin = 10000
        SxzMin = 10000
        SxxMax = -10000
        SzzMax = -10000
        SzztotMax = -10000
        SxzMax = -10000

        uxMin = 10000
        uzMin = 10000
        uMin = 10000
        uxMax = -10000
        uzMax = -10000
        uMax = -10000

        HeadMin = 10000
        HeadMax = -10000

        PressureMin = 10000
        PressureMax = -10000

        PexcesMin = 10000
        PexcesMax = -10000


        qxMin = 10000
        qyMin = 10000
        qabsMin = 10000
        qxMax = -10000
        qyMax = -10000
        qabsMax = -10000

        lodeAngleMin = 10000
        lodeAngleMax = -10000

        For i As Integer = 0 To TriangleList.Count - 1

            If TriangleList(i).active Then
                ' Stress arrays are read at indices 0 to 2, one per corner.
                SxxMin = Math.Min(SxxMin, Math.Min(TriangleList(i).Sxx(0), Math.Min(TriangleList(i).Sxx(1), TriangleList(i).Sxx(2))))
                SzzMin = Math.Min(SzzMin, Math.Min(TriangleList(i).Szz(0), Math.Min(TriangleList(i).Szz(1), TriangleList(i).Szz(2))))
                SzztotMin = Math.Min(SzztotMin, Math.Min(TriangleList(i).Szztot(0), Math.Min(TriangleList(i).Szztot(1), TriangleList(i).Szztot(2))))
                SxzMin = Math.Min(SxzMin, Math.Min(TriangleList(i).Sxz(0), Math.Min(TriangleList(i).Sxz(1), TriangleList(i).Sxz(2))))

                SxxMax = Math.Max(SxxMax, Math.Max(TriangleList(i).Sxx(0), Math.Max(TriangleList(i).Sxx(1), TriangleList(i).Sxx(2))))
                SzzMax = Math.Max(SzzMax, Math.Max(TriangleList(i).Szz(0), Math.Max(TriangleList(i).Szz(1), TriangleList(i).Szz(2))))
                SzztotMax = Math.Max(SzztotMax, Math.Max(TriangleList(i).Szztot(0), Math.Max(TriangleList(i).Szztot(1), TriangleList(i).Szztot(2))))
                SxzMax = Math.Max(SxzMax, Math.Max(TriangleList(i).Sxz(0), Math.Max(TriangleList(i).Sxz(1), TriangleList(i).Sxz(2))))

                ' Displacements, excess pressure, Lode angle and the water arrays are read at
                ' indices 0 to 3, so these arrays hold at least four entries; the drawing methods
                ' use only 0 to 2.
                uxMin = Math.Min(uxMin, Math.Min(Math.Min(TriangleList(i).ux(3), TriangleList(i).ux(2)), Math.Min(TriangleList(i).ux(0), TriangleList(i).ux(1))))
                uzMin = Math.Min(uzMin, Math.Min(Math.Min(TriangleList(i).uz(3), TriangleList(i).uz(2)), Math.Min(TriangleList(i).uz(0), TriangleList(i).uz(1))))
                ' uMin and uMax use the magnitude sqrt(ux² + uz²) at each entry, e.g. ux 0.003 and
                ' uz -0.004 give 0.005.
                uMin = Math.Min(uMin, Math.Min(Math.Min(Math.Sqrt(TriangleList(i).uz(3) ^ 2 + TriangleList(i).ux(3) ^ 2), Math.Sqrt(TriangleList(i).uz(2) ^ 2 + TriangleList(i).ux(2) ^ 2)), Math.Min(Math.Sqrt(TriangleList(i).uz(0) ^ 2 + TriangleList(i).ux(0) ^ 2), Math.Sqrt(TriangleList(i).uz(1) ^ 2 + TriangleList(i).ux(1) ^ 2))))

                uMax = Math.Max(uMax, Math.Max(Math.Max(Math.Sqrt(TriangleList(i).uz(3) ^ 2 + TriangleList(i).ux(3) ^ 2), Math.Sqrt(TriangleList(i).uz(2) ^ 2 + TriangleList(i).ux(2) ^ 2)), Math.Max(Math.Sqrt(TriangleList(i).uz(0) ^ 2 + TriangleList(i).ux(0) ^ 2), Math.Sqrt(TriangleList(i).uz(1) ^ 2 + TriangleList(i).ux(1) ^ 2))))
                uxMax = Math.Max(uxMax, Math.Max(Math.Max(TriangleList(i).ux(3), TriangleList(i).ux(2)), Math.Max(TriangleList(i).ux(0), TriangleList(i).ux(1))))
                uzMax = Math.Max(uzMax, Math.Max(Math.Max(TriangleList(i).uz(3), TriangleList(i).uz(2)), Math.Max(TriangleList(i).uz(0), TriangleList(i).uz(1))))
                PexcesMax = Math.Max(PexcesMax, Math.Max(Math.Max(TriangleList(i).Pexces(3), TriangleList(i).Pexces(2)), Math.Max(TriangleList(i).Pexces(0), TriangleList(i).Pexces(1))))
                PexcesMin = Math.Min(PexcesMin, Math.Min(Math.Min(TriangleList(i).Pexces(3), TriangleList(i).Pexces(2)), Math.Min(TriangleList(i).Pexces(0), TriangleList(i).Pexces(1))))

                lodeAngleMax = Math.Max(lodeAngleMax, Math.Max(Math.Max(TriangleList(i).lodeAngle(3), TriangleList(i).lodeAngle(2)), Math.Max(TriangleList(i).lodeAngle(0), TriangleList(i).lodeAngle(1))))
                lodeAngleMin = Math.Min(lodeAngleMin, Math.Min(Math.Min(TriangleList(i).lodeAngle(3), TriangleList(i).lodeAngle(2)), Math.Min(TriangleList(i).lodeAngle(0), TriangleList(i).lodeAngle(1))))

                ' Water ranges count only triangles with activeWater, as DrawTriangle does when it
                ' fills pressure and head.
                If TriangleList(i).activeWater Then
                    HeadMax = Math.Max(HeadMax, Math.Max(Math.Max(TriangleList(i).Head(3), TriangleList(i).Head(2)), Math.Max(TriangleList(i).Head(0), TriangleList(i).Head(1))))
                    HeadMin = Math.Min(HeadMin, Math.Min(Math.Min(TriangleList(i).Head(3), TriangleList(i).Head(2)), Math.Min(TriangleList(i).Head(0), TriangleList(i).Head(1))))

                    PressureMax = Math.Max(PressureMax, Math.Max(Math.Max(TriangleList(i).Pressure(3), TriangleList(i).Pressure(2)), Math.Max(TriangleList(i).Pressure(0), TriangleList(i).Pressure(1))))
                    PressureMin = Math.Min(PressureMin, Math.Min(Math.Min(TriangleList(i).Pressure(3), TriangleList(i).Pressure(2)), Math.Min(TriangleList(i).Pressure(0), TriangleList(i).Pressure(1))))

                    qxMax = Math.Max(qxMax, Math.Max(Math.Max(TriangleList(i).qx(3), TriangleList(i).qx(2)), Math.Max(TriangleList(i).qx(0), TriangleList(i).qx(1))))
                    qxMin = Math.Min(qxMin, Math.Min(Math.Min(TriangleList(i).qx(3), TriangleList(i).qx(2)), Math.Min(TriangleList(i).qx(0), TriangleList(i).qx(1))))

                    qyMax = Math.Max(qyMax, Math.Max(Math.Max(TriangleList(i).qy(3), TriangleList(i).qy(2)), Math.Max(TriangleList(i).qy(0), TriangleList(i).qy(1))))
                    qyMin = Math.Min(qyMin, Math.Min(Math.Min(TriangleList(i).qy(3), TriangleList(i).qy(2)), Math.Min(TriangleList(i).qy(0), TriangleList(i).qy(1))))

                    qabsMax = Math.Max(qabsMax, Math.Max(Math.Max(TriangleList(i).qabs(3), TriangleList(i).qabs(2)), Math.Max(TriangleList(i).qabs(0), TriangleList(i).qabs(1))))
                    qabsMin = Math.Min(qabsMin, Math.Min(Math.Min(TriangleList(i).qabs(3), TriangleList(i).qabs(2)), Math.Min(TriangleList(i).qabs(0), TriangleList(i).qabs(1))))
                End If
                ' After each active triangle, a range whose ends are equal is widened by 0.001 at
                ' the top; e.g. a mesh with ux 0 everywhere ends as 0 to 0.001, so the scale
                ' divisions by the largest displacement component stay away from zero. Sxx, Szz,
                ' Szztot, Sxz, pressure, excess pressure and uMin/uMax are not widened here;
                ' getColor handles a zero range on its own.
                If HeadMin = HeadMax Then HeadMax += 0.001
                If uxMin = uxMax Then uxMax += 0.001
                If uzMin = uzMax Then uzMax += 0.001
                If qxMin = qxMax Then qxMax += 0.001
                If qyMin = qyMax Then qyMax += 0.001
                If qabsMin = qabsMax Then qabsMax += 0.001
                If lodeAngleMin = lodeAngleMax Then lodeAngleMax += 0.001
            End If
        Next
        ' Szztot, head, pressure, discharge and Lode angle keep their mesh-only ranges in this
        ' dynamic merge.
        If DS.Stages(StageCur).AnalysisType = 3 And DS.Stages(StageCur).currentDtIndex > -1 Then
            ' Eight entries as read below: minima of Sxx, Szz, Sxz and excess pressure at 0 to 3,
            ' maxima in the same order at 4 to 7.
            Dim MaxStressDyna(7) As Double
            DS.femInteractorSYS.ImportMaxMinStressDyna(url, StageCur, MaxStressDyna)
            SxxMin = Math.Min(SxxMin, MaxStressDyna(0))
            SzzMin = Math.Min(SzzMin, MaxStressDyna(1))
            SxzMin = Math.Min(SxzMin, MaxStressDyna(2))
            PexcesMin = Math.Min(PexcesMin, MaxStressDyna(3))
            SxxMax = Math.Max(SxxMax, MaxStressDyna(4))
            SzzMax = Math.Max(SzzMax, MaxStressDyna(5))
            SxzMax = Math.Max(SxzMax, MaxStressDyna(6))
            PexcesMax = Math.Max(PexcesMax, MaxStressDyna(7))
            ' Six entries as read below: minima of ux, uz and |u| at 0 to 2, maxima in the same
            ' order at 3 to 5.
            Dim MaxDispDyna(5) As Double
            DS.femInteractorSYS.ImportMaxMinDispDyna(url, StageCur, DS, MaxDispDyna)
            uxMin = Math.Min(uxMin, MaxDispDyna(0))
            uzMin = Math.Min(uzMin, MaxDispDyna(1))
            uMin = Math.Min(uMin, MaxDispDyna(2))
            uxMax = Math.Max(uxMax, MaxDispDyna(3))
            uzMax = Math.Max(uzMax, MaxDispDyna(4))
            uMax = Math.Max(uMax, MaxDispDyna(5))
        End If

    End Sub
    ''' <summary>
    ''' Draws one active triangle in three layers: an optional gradient fill, deformed outline or
    ''' yield marker for the selected result; then the frame and id labels when ShowFrame is set;
    ''' then displacement arrows chosen by DISP_ARR0WS_TYPE. Colours and arrow lengths depend on the
    ''' ranges from CalculateMinMax, so that must have run for the current TriangleList. MyI is not
    ''' read here.
    ''' </summary>
    Friend Sub DrawTriangle(ByRef T As ResultTriangle, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, Optional ByVal ShowFrame As Boolean = True)
        If T.active Then

            Dim Pi(2) As Point
            ' Model-to-pixel mapping: x is shifted by MyG.Xmin and y is measured down from
            ' MyG.Ymax because pixel Y grows downward; e.g. with Ymax 0 and ScaleY 10, a node at y
            ' = -3 lands 30 px below Zo. Assigning to Point's Integer fields rounds the result.
            Pi(0).X = Xo + (T.Nodei.X - MyG.Xmin) * MyG.ScaleX
            Pi(0).Y = Zo + (MyG.Ymax - T.Nodei.Y) * MyG.ScaleY
            Pi(1).X = Xo + (T.nodej.X - MyG.Xmin) * MyG.ScaleX
            Pi(1).Y = Zo + (MyG.Ymax - T.nodej.Y) * MyG.ScaleY
            Pi(2).X = Xo + (T.nodek.X - MyG.Xmin) * MyG.ScaleX
            Pi(2).Y = Zo + (MyG.Ymax - T.nodek.Y) * MyG.ScaleY


            Dim p As New Drawing2D.GraphicsPath

            Dim pt As New Point
            ' Pixel centroid, used for the element id label and the yield marker.
            pt.X = (Pi(0).X + Pi(1).X + Pi(2).X) / 3
            pt.Y = (Pi(0).Y + Pi(1).Y + Pi(2).Y) / 3
            ' Pixel height and width of the bounding box, which size the yield marker.
            Dim Y As Integer = Math.Max(Math.Max(Pi(0).Y, Pi(1).Y), Pi(2).Y) - Math.Min(Math.Min(Pi(0).Y, Pi(1).Y), Pi(2).Y)
            Dim X As Integer = Math.Max(Math.Max(Pi(0).X, Pi(1).X), Pi(2).X) - Math.Min(Math.Min(Pi(0).X, Pi(1).X), Pi(2).X)

            ' If two corners fall on the same pixel the triangle is skipped entirely, including
            ' its frame, labels and arrows.
            If Pi(0).X = Pi(1).X And Pi(0).Y = Pi(1).Y Then Exit Sub
            If Pi(0).X = Pi(2).X And Pi(0).Y = Pi(2).Y Then Exit Sub
            If Pi(2).X = Pi(1).X And Pi(2).Y = Pi(1).Y Then Exit Sub

            ' Three corners on one pixel column, or on one pixel row, are moved one pixel apart so
            ' the path encloses some area for the gradient brush.
            If Pi(0).X = Pi(1).X And Pi(0).X = Pi(2).X Then Pi(1).X += 1
            If Pi(0).Y = Pi(1).Y And Pi(0).Y = Pi(2).Y Then Pi(1).Y += 1


            p.AddLines(Pi)
            p.CloseFigure()
            ' Each fill branch builds a PathGradientBrush over the three-point path:
            ' SurroundColors gives each corner the colour of its nodal value and CenterColor uses
            ' the mean of the three, so the fill blends between them. Any exception, such as a
            ' colour channel outside 0..255 from a value outside the range, leaves the triangle
            ' unfilled.
            If RESULT_VISIBLE = RES_SIGMAXX Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    ' reverse True maps the range maximum to blue and the minimum to red; see
                    ' getColor.
                    myC(0) = getColor(T.Sxx(0), SxxMin, SxxMax, True)
                    myC(1) = getColor(T.Sxx(1), SxxMin, SxxMax, True)
                    myC(2) = getColor(T.Sxx(2), SxxMin, SxxMax, True)

                    myPGB.CenterColor = getColor((T.Sxx(0) + T.Sxx(1) + T.Sxx(2)) / 3, SxxMin, SxxMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_SIGMAZZ_EFF Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.Szz(0), SzzMin, SzzMax, True)
                    myC(1) = getColor(T.Szz(1), SzzMin, SzzMax, True)
                    myC(2) = getColor(T.Szz(2), SzzMin, SzzMax, True)

                    myPGB.CenterColor = getColor((T.Szz(0) + T.Szz(1) + T.Szz(2)) / 3, SzzMin, SzzMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_SHEAR_T Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.Sxz(0), SxzMin, SxzMax, True)
                    myC(1) = getColor(T.Sxz(1), SxzMin, SxzMax, True)
                    myC(2) = getColor(T.Sxz(2), SxzMin, SxzMax, True)
                    myPGB.CenterColor = getColor((T.Sxz(0) + T.Sxz(1) + T.Sxz(2)) / 3, SxzMin, SxzMax, True)
                    myPGB.SurroundColors = myC

                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_DX Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    ' ux is coloured with reverse False, so its largest value is red, unlike the
                    ' stress and uz fills; DrawShadeMeasur turns its legend around for RES_DX and
                    ' RES_abs_DU to match.
                    myC(0) = getColor(T.ux(0), uxMin, uxMax, False)
                    myC(1) = getColor(T.ux(1), uxMin, uxMax, False)
                    myC(2) = getColor(T.ux(2), uxMin, uxMax, False)
                    myPGB.CenterColor = getColor((T.ux(0) + T.ux(1) + T.ux(2)) / 3, uxMin, uxMax, False)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_DZ Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.uz(0), uzMin, uzMax, True)
                    myC(1) = getColor(T.uz(1), uzMin, uzMax, True)
                    myC(2) = getColor(T.uz(2), uzMin, uzMax, True)
                    myPGB.CenterColor = getColor((T.uz(0) + T.uz(1) + T.uz(2)) / 3, uzMin, uzMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_abs_DU Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    ' The magnitude is taken per corner, and the centre colour averages the three
                    ' magnitudes rather than using the magnitude of the averaged vector.
                    myC(0) = getColor(Math.Sqrt(T.uz(0) ^ 2 + T.ux(0) ^ 2), uMin, uMax, False)
                    myC(1) = getColor(Math.Sqrt(T.uz(1) ^ 2 + T.ux(1) ^ 2), uMin, uMax, False)
                    myC(2) = getColor(Math.Sqrt(T.uz(2) ^ 2 + T.ux(2) ^ 2), uMin, uMax, False)
                    myPGB.CenterColor = getColor((Math.Sqrt(T.uz(0) ^ 2 + T.ux(0) ^ 2) + Math.Sqrt(T.uz(1) ^ 2 + T.ux(1) ^ 2) + Math.Sqrt(T.uz(2) ^ 2 + T.ux(2) ^ 2)) / 3, uMin, uMax, False)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_WATER_U Then
                Try
                    ' Dry triangles stay unfilled for pore pressure and head.
                    If T.activeWater Then
                        Dim myPGB As New Drawing2D.PathGradientBrush(p)
                        Dim myC(2) As Color
                        myC(0) = getColor(T.Pressure(0), PressureMin, PressureMax, True)
                        myC(1) = getColor(T.Pressure(1), PressureMin, PressureMax, True)
                        myC(2) = getColor(T.Pressure(2), PressureMin, PressureMax, True)
                        myPGB.CenterColor = getColor((T.Pressure(0) + T.Pressure(1) + T.Pressure(2)) / 3, PressureMin, PressureMax, True)
                        myPGB.SurroundColors = myC
                        g.FillPath(myPGB, p)
                    End If
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_WATER_H Then
                Try
                    If T.activeWater Then
                        Dim myPGB As New Drawing2D.PathGradientBrush(p)
                        Dim myC(2) As Color
                        myC(0) = getColor(T.Head(0), HeadMin, HeadMax, True)
                        myC(1) = getColor(T.Head(1), HeadMin, HeadMax, True)
                        myC(2) = getColor(T.Head(2), HeadMin, HeadMax, True)
                        myPGB.CenterColor = getColor((T.Head(0) + T.Head(1) + T.Head(2)) / 3, HeadMin, HeadMax, True)
                        myPGB.SurroundColors = myC
                        g.FillPath(myPGB, p)
                    End If
                Catch ex As Exception

                End Try

            ElseIf RESULT_VISIBLE = RES_SIGMAZZ_TOT Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.Szztot(0), SzztotMin, SzztotMax, True)
                    myC(1) = getColor(T.Szztot(1), SzztotMin, SzztotMax, True)
                    myC(2) = getColor(T.Szztot(2), SzztotMin, SzztotMax, True)
                    myPGB.CenterColor = getColor((T.Szztot(0) + T.Szztot(1) + T.Szztot(2)) / 3, SzztotMin, SzztotMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_Qx Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.qx(0), qxMin, qxMax, True)
                    myC(1) = getColor(T.qx(1), qxMin, qxMax, True)
                    myC(2) = getColor(T.qx(2), qxMin, qxMax, True)
                    myPGB.CenterColor = getColor((T.qx(0) + T.qx(1) + T.qx(2)) / 3, qxMin, qxMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_Qy Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.qy(0), qyMin, qyMax, True)
                    myC(1) = getColor(T.qy(1), qyMin, qyMax, True)
                    myC(2) = getColor(T.qy(2), qyMin, qyMax, True)
                    myPGB.CenterColor = getColor((T.qy(0) + T.qy(1) + T.qy(2)) / 3, qyMin, qyMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_Qabs Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.qabs(0), qabsMin, qabsMax, True)
                    myC(1) = getColor(T.qabs(1), qabsMin, qabsMax, True)
                    myC(2) = getColor(T.qabs(2), qabsMin, qabsMax, True)
                    myPGB.CenterColor = getColor((T.qabs(0) + T.qabs(1) + T.qabs(2)) / 3, qabsMin, qabsMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_lodeAngle Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.lodeAngle(0), lodeAngleMin, lodeAngleMax, True)
                    myC(1) = getColor(T.lodeAngle(1), lodeAngleMin, lodeAngleMax, True)
                    myC(2) = getColor(T.lodeAngle(2), lodeAngleMin, lodeAngleMax, True)
                    myPGB.CenterColor = getColor((T.lodeAngle(0) + T.lodeAngle(1) + T.lodeAngle(2)) / 3, lodeAngleMin, lodeAngleMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = Res_failureRatio Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    ' Failure ratio uses the fixed range 0 to 1; a ratio of 0.5 gives getColor
                    ' 510, pure green, and a ratio above 1 pushes a channel out of range, so that
                    ' triangle is not filled.
                    myC(0) = getColor(T.failRatio(0), 0, 1, True)
                    myC(1) = getColor(T.failRatio(1), 0, 1, True)
                    myC(2) = getColor(T.failRatio(2), 0, 1, True)
                    myPGB.CenterColor = getColor((T.failRatio(0) + T.failRatio(1) + T.failRatio(2)) / 3, 0, 1, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try
            ElseIf RESULT_VISIBLE = RES_DEFORMATION Then
                ' Exaggeration that makes the largest displacement component scaleCoef model units
                ' long; e.g. scaleCoef 5 and a largest component of 0.02 give 250.
                ' DrawTriangleStructural and DrawWall compute the same factor, so all deformed
                ' pieces share one scale.
                Dim scaleFact As Double = scaleCoef / Math.Max(Math.Max(uxMax, Math.Abs(uxMin)), Math.Max(uzMax, Math.Abs(uzMin)))

                ' Corners are moved by the scaled displacement in model units before the pixel
                ' mapping; the outline is drawn, not filled, and from here on Pi holds the
                ' displaced corners, so node labels and arrows below follow them.
                Pi(0).X = Xo + (T.Nodei.X + scaleFact * T.ux(0) - MyG.Xmin) * MyG.ScaleX
                Pi(0).Y = Zo + (MyG.Ymax - (T.Nodei.Y + scaleFact * T.uz(0))) * MyG.ScaleY
                Pi(1).X = Xo + (T.nodej.X + scaleFact * T.ux(1) - MyG.Xmin) * MyG.ScaleX
                Pi(1).Y = Zo + (MyG.Ymax - (T.nodej.Y + scaleFact * T.uz(1))) * MyG.ScaleY
                Pi(2).X = Xo + (T.nodek.X + scaleFact * T.ux(2) - MyG.Xmin) * MyG.ScaleX
                Pi(2).Y = Zo + (MyG.Ymax - (T.nodek.Y + scaleFact * T.uz(2))) * MyG.ScaleY

                Dim pD As New Drawing2D.GraphicsPath()
                pD.AddLines(Pi)
                pD.CloseFigure()
                g.DrawPath(Pens.LightGray, pD)

            ElseIf RESULT_VISIBLE = RES_YIELDEDELEMENTS Then
                ' Only yielding triangles get a marker; its colour follows state(0), with codes 1
                ' to 5 in the same colours as the key in DrawYieldingTable.
                If T.isYielding = True Then
                    Dim B(2) As Brush
                    For i As Integer = 0 To 2
                        ' A code outside 1 to 5 leaves B(0) as Nothing; FillEllipse then throws
                        ' and the Try below skips the marker.
                        If T.state(i) = 1 Then B(i) = Brushes.DarkRed
                        If T.state(i) = 2 Then B(i) = Brushes.Aquamarine
                        If T.state(i) = 3 Then B(i) = Brushes.Blue
                        If T.state(i) = 4 Then B(i) = Brushes.Yellow
                        If T.state(i) = 5 Then B(i) = Brushes.Magenta
                    Next
                    Try
                        ' Marker diameter is 30% of the smaller bounding-box side, centred on the
                        ' centroid; e.g. a 40 by 20 px box gives 6 px. Int truncates.
                        Dim MyFact As Integer = Int(0.3 * Math.Min(Y, X))
                        Dim xl As Integer = Int(pt.X - MyFact / 2)
                        Dim yt As Integer = Int(pt.Y - MyFact / 2)
                        g.FillEllipse(B(0), xl, yt, MyFact, MyFact)
                        g.DrawEllipse(Pens.Black, xl, yt, MyFact, MyFact)
                    Catch ex As Exception

                    End Try

                End If
            ElseIf RESULT_VISIBLE = RES_WATER_EXCESPOREPRESSURE Then
                Try
                    Dim myPGB As New Drawing2D.PathGradientBrush(p)
                    Dim myC(2) As Color
                    myC(0) = getColor(T.Pexces(0), PexcesMin, PexcesMax, True)
                    myC(1) = getColor(T.Pexces(1), PexcesMin, PexcesMax, True)
                    myC(2) = getColor(T.Pexces(2), PexcesMin, PexcesMax, True)
                    myPGB.CenterColor = getColor((T.Pexces(0) + T.Pexces(1) + T.Pexces(2)) / 3, PexcesMin, PexcesMax, True)
                    myPGB.SurroundColors = myC
                    g.FillPath(myPGB, p)
                Catch ex As Exception

                End Try

            End If
            ' The frame uses the path p built from the undeformed corners, even in deformation
            ' mode.
            If ShowFrame Then
                g.DrawPath(MyPen, p)
                If ELEIDS_VISIBLE Then
                    Dim MyBrushEL As New SolidBrush(Color.SlateGray)
                    Dim myfontEL As New Font("Arial", 8)
                    Dim B6 As New SolidBrush(Color.SlateGray)

                    ' Each label call creates a font and brush per triangle and disposes them
                    ' afterwards.
                    g.DrawString(T.triangleid, myfontEL, B6, pt.X, pt.Y - 5)
                    MyBrushEL.Dispose() : myfontEL.Dispose() : B6.Dispose()

                End If
                If NODEIDS_VISIBLE Then
                    Dim MyBrushEL As New SolidBrush(Color.DarkGreen)
                    Dim myfontEL As New Font("Arial", 8)
                    Dim B6 As New SolidBrush(Color.DarkGreen)

                    ' Corner node ids go 5 px below each corner; idl, idm and idn go at the
                    ' midpoints of edges i–j, j–k and k–i.
                    g.DrawString(T.Nodei.ID, myfontEL, B6, Pi(0).X, Pi(0).Y + 5)
                    g.DrawString(T.nodej.ID, myfontEL, B6, Pi(1).X, Pi(1).Y + 5)
                    g.DrawString(T.nodek.ID, myfontEL, B6, Pi(2).X, Pi(2).Y + 5)

                    g.DrawString(T.idl, myfontEL, B6, (Pi(0).X + Pi(1).X) / 2, (Pi(0).Y + Pi(1).Y) / 2 + 5)
                    g.DrawString(T.idm, myfontEL, B6, (Pi(1).X + Pi(2).X) / 2, (Pi(1).Y + Pi(2).Y) / 2 + 5)
                    g.DrawString(T.idn, myfontEL, B6, (Pi(0).X + Pi(2).X) / 2, (Pi(2).Y + Pi(0).Y) / 2 + 5)
                    MyBrushEL.Dispose() : myfontEL.Dispose() : B6.Dispose()
                End If
            End If

            ' Mode 1 draws the full displacement vector at each corner that has one; the value
            ' text is added only when DISP_ARROW_SHOWVALS is set, otherwise myL stays empty.
            If DISP_ARR0WS_TYPE = 1 Then
                Dim myL As String = ""
                Dim MyFont = MyFontSmall
                If Math.Sqrt(T.ux(0) ^ 2 + T.uz(0) ^ 2) <> 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(0) ^ 2 + T.uz(0) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    ' Arrow length in pixels is 30 times the corner's displacement magnitude over
                    ' the largest absolute ux or uz in the mesh, so the largest component maps to
                    ' 30 px and a diagonal vector can reach about 42 px.
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(0) ^ 2 + T.uz(0) ^ 2) / Math.Max(Math.Max(Math.Abs(uzMax), Math.Abs(uzMin)), Math.Max(Math.Abs(uxMax), Math.Abs(uxMin)))
                    ' uz is negated because pixel Y points down, so an upward displacement gives a
                    ' negative angle that points up on screen.
                    Dim TT As Double = Math.Atan2(-T.uz(0), T.ux(0))
                    ' The point handed to DrawLeader lies L1 px from the corner along the
                    ' displacement direction.
                    DrawLeader(g, Pi(0).X + L1 * Math.Cos(TT), Pi(0).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
                If Math.Sqrt(T.ux(1) ^ 2 + T.uz(1) ^ 2) <> 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(1) ^ 2 + T.uz(1) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(1) ^ 2 + T.uz(1) ^ 2) / Math.Max(Math.Max(Math.Abs(uzMax), Math.Abs(uzMin)), Math.Max(Math.Abs(uxMax), Math.Abs(uxMin)))
                    Dim TT As Double = Math.Atan2(-T.uz(1), T.ux(1))
                    DrawLeader(g, Pi(1).X + L1 * Math.Cos(TT), Pi(1).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If


                If Math.Sqrt(T.ux(2) ^ 2 + T.uz(2) ^ 2) <> 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(2) ^ 2 + T.uz(2) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(2) ^ 2 + T.uz(2) ^ 2) / Math.Max(Math.Max(Math.Abs(uzMax), Math.Abs(uzMin)), Math.Max(Math.Abs(uxMax), Math.Abs(uxMin)))
                    Dim TT As Double = Math.Atan2(-T.uz(2), T.ux(2))
                    DrawLeader(g, Pi(2).X + L1 * Math.Cos(TT), Pi(2).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
            ElseIf DISP_ARR0WS_TYPE = 2 Then
                Dim myL As String = ""
                Dim MyFont As Font = MyFontSmall
                ' Mode 2 keeps only ux: length scales with the largest absolute ux, and Atan2(0,
                ' ux) is 0 for positive and π for negative ux, so the arrow points right or left.
                If Not T.ux(0) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(0) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(0) ^ 2) / Math.Max(Math.Abs(uxMax), Math.Abs(uxMin))
                    Dim TT As Double = Math.Atan2(0, T.ux(0))
                    DrawLeader(g, Pi(0).X + L1 * Math.Cos(TT), Pi(0).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
                If Not T.ux(1) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(1) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(1) ^ 2) / Math.Max(Math.Abs(uxMax), Math.Abs(uxMin))
                    Dim TT As Double = Math.Atan2(0, T.ux(1))
                    DrawLeader(g, Pi(1).X + L1 * Math.Cos(TT), Pi(1).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If


                If Not T.ux(2) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.ux(2) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.ux(2) ^ 2) / Math.Max(Math.Abs(uxMax), Math.Abs(uxMin))
                    Dim TT As Double = Math.Atan2(0, T.ux(2))
                    DrawLeader(g, Pi(2).X + L1 * Math.Cos(TT), Pi(2).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
            ElseIf DISP_ARR0WS_TYPE = 3 Then
                Dim myL As String = ""
                Dim MyFont = MyFontSmall
                ' Mode 3 keeps only uz: Atan2(-uz, 0) is -π/2 for positive uz, pointing up on
                ' screen, and π/2 for negative uz, pointing down.
                If Not T.uz(0) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.uz(0) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.uz(0) ^ 2) / Math.Max(Math.Abs(uzMax), Math.Abs(uzMin))
                    Dim TT As Double = Math.Atan2(-T.uz(0), 0)
                    DrawLeader(g, Pi(0).X + L1 * Math.Cos(TT), Pi(0).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
                If Not T.uz(1) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.uz(1) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.uz(1) ^ 2) / Math.Max(Math.Abs(uzMax), Math.Abs(uzMin))
                    Dim TT As Double = Math.Atan2(-T.uz(1), 0)
                    DrawLeader(g, Pi(1).X + L1 * Math.Cos(TT), Pi(1).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If


                If Not T.uz(2) = 0 Then
                    If DISP_ARROW_SHOWVALS Then myL = Math.Round(Math.Sqrt(T.uz(2) ^ 2), 3) & " " & Project3D.GeneralInfo.UnitD
                    Dim L1 As Double = 30 * Math.Sqrt(T.uz(2) ^ 2) / Math.Max(Math.Abs(uzMax), Math.Abs(uzMin))
                    Dim TT As Double = Math.Atan2(-T.uz(2), 0)
                    DrawLeader(g, Pi(2).X + L1 * Math.Cos(TT), Pi(2).Y + L1 * Math.Sin(TT), L1, TT, 8, 0, myL, Pens.Red, MyFont)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the zero line of PressureUn inside one active triangle as a 3 px dark-blue line;
    ''' DrawFEMresults calls it for each triangle when the stage's water Mode is 7.
    ''' </summary>
    Friend Sub DrawWatertable(ByRef T As ResultTriangle, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, Optional ByVal ShowFrame As Boolean = True)
        If T.active Then
            Dim xp As New List(Of Double)
            Dim yp As New List(Of Double)
            Dim p As New Drawing2D.GraphicsPath
            Dim myPen2 As New Pen(Color.DarkBlue, 3)
            If isolineWaterTableInTriangle(T, xp, yp) Then
                ' At least two distinct points are needed; with exactly two, CloseFigure only runs
                ' back along the same segment, so a single line shows.
                If xp.Count > 1 Then
                    Dim xi(xp.Count - 1) As Point
                    For i As Integer = 0 To xp.Count - 1
                        xi(i).X = Xo + (xp(i) - MyG.Xmin) * MyG.ScaleX
                        xi(i).Y = Zo + (MyG.Ymax - yp(i)) * MyG.ScaleY
                    Next
                    p.AddLines(xi)
                    p.CloseFigure()
                    g.DrawPath(myPen2, p)
                End If
            End If
            myPen2.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Treats pressure as linear over the triangle from the three PressureUn corner values, finds
    ''' where it equals zw = 0, and appends that line's crossings with the edges to xp and yp.
    ''' Returns False when all three values are equal or all lie strictly on one side of zero.
    ''' Otherwise it builds the zero line as x = const, y = const or y = m·x + q and clips it
    ''' against each edge with LineToLineIntersec.
    ''' </summary>
    Friend Function isolineWaterTableInTriangle(ByVal T As ResultTriangle, ByRef xp As List(Of Double), ByRef yp As List(Of Double))
        Dim x1 As Double = T.Nodei.X
        Dim x2 As Double = T.nodej.X
        Dim x3 As Double = T.nodek.X
        Dim y1 As Double = T.Nodei.Y
        Dim y2 As Double = T.nodej.Y
        Dim y3 As Double = T.nodek.Y
        Dim u1 As Double = T.PressureUn(0)
        Dim u2 As Double = T.PressureUn(1)
        Dim u3 As Double = T.PressureUn(2)
        Dim zw As Double = 0
        ' A corner value exactly at zero passes these checks; e.g. 0, 2, 3 gives only corner 1 as
        ' a crossing, and DrawWatertable then draws nothing because it needs two points.
        If u1 = u2 And u2 = u3 Then
            Return False
        ElseIf u1 > zw And u2 > zw And u3 > zw Then
            Return False
        ElseIf u1 < zw And u2 < zw And u3 < zw Then
            Return False
        End If
        Dim p1 As Double
        Dim p2 As Double
        Dim xf As Double
        Dim yf As Double
        ' When u1 equals u3 the field is constant along edge 1–3, so the zero line runs parallel
        ' to it; p1 is the fraction from corner 3 toward corner 2 where u reaches zero, e.g. u3 =
        ' 4 and u2 = -4 give p1 = 0.5, the midpoint of edge 3–2.
        If u1 = u3 Then
            p1 = (zw - u3) / (u2 - u3)
            ' Edge 1–3 vertical: the zero line is x = x3 + p1·(x2 − x3).
            If x1 = x3 Then '! vertical intersection
                p2 = (x3 - p1 * x3 + p1 * x2)
                LineToLineIntersec(x1, y1, x2, y2, p2, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, p2, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, p2, xp, yp)
                Return True
            ElseIf y1 = y3 Then
                ' Edge 1–3 horizontal: xf here holds the height y3 + p1·(y2 − y3) of the zero
                ' line, and the slope–intercept overload gets slope yf = 0 and intercept xf.
                xf = y3 - p1 * y3 + p1 * y2
                yf = 0
                LineToLineIntersec(x1, y1, x2, y2, yf, xf, xp, yp)
                yf = 0
                LineToLineIntersec(x2, y2, x3, y3, yf, xf, xp, yp)
                yf = 0
                LineToLineIntersec(x3, y3, x1, y1, yf, xf, xp, yp)
                Return True
            Else
                ' Otherwise the zero line has the slope m3 of edge 1–3 and passes through the
                ' point at fraction p1 along edge 3–2; p3 is its intercept.
                Dim m3 As Double = (y1 - y3) / (x1 - x3)
                Dim p3 As Double = -(y1 - y3) / (x1 - x3) * (x3 - p1 * x3 + p1 * x2) + (y3 - p1 * y3 + p1 * y2)
                LineToLineIntersec(x1, y1, x2, y2, m3, p3, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, m3, p3, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, m3, p3, xp, yp)
                Return True
            End If
        ElseIf u2 = u3 Then
            ' Same construction with edge 2–3 as the constant edge and the zero point at fraction
            ' p1 from corner 3 toward corner 1.
            p1 = (zw - u3) / (u1 - u3)
            If x2 = x3 Then '! vertical intersection
                p2 = (x3 - p1 * x3 + p1 * x1)
                LineToLineIntersec(x1, y1, x2, y2, p2, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, p2, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, p2, xp, yp)
                Return True
            ElseIf y2 = y3 Then
                xf = (y3 - p1 * y3 + p1 * y1)
                yf = 0
                LineToLineIntersec(x1, y1, x2, y2, yf, xf, xp, yp)
                yf = 0
                LineToLineIntersec(x2, y2, x3, y3, yf, xf, xp, yp)
                yf = 0
                LineToLineIntersec(x3, y3, x1, y1, yf, xf, xp, yp)
                Return True
            Else
                Dim m3 As Double = (y2 - y3) / (x2 - x3)
                Dim p3 As Double = -(y2 - y3) / (x2 - x3) * (x3 - p1 * x3 + p1 * x1) + (y3 - p1 * y3 + p1 * y1)
                LineToLineIntersec(x1, y1, x2, y2, m3, p3, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, m3, p3, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, m3, p3, xp, yp)
                Return True
            End If
        Else
            ' General case: with t as the weight on corner 2, the points where u = zw are x = a2 +
            ' a1·t and y = q1 + m1·t, found by solving the linear field for the weight on corner
            ' 1; u1 differs from u3 here, so the divisions are defined.
            Dim a1 As Double = (x1 - x3) * (u3 - u2) / (u1 - u3) + (x2 - x3)
            Dim a2 As Double = x3 - (u3 - zw) * (x1 - x3) / (u1 - u3)
            Dim m1 As Double = (y1 - y3) * (u3 - u2) / (u1 - u3) + (y2 - y3)
            Dim q1 As Double = y3 - (u3 - zw) * (y1 - y3) / (u1 - u3)
            ' a1 = 0 means x does not change along the line, so it is the vertical x = a2; m1 = 0
            ' below makes it the horizontal y = q1.
            If a1 = 0 Then
                LineToLineIntersec(x1, y1, x2, y2, a2, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, a2, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, a2, xp, yp)
                Return True
            ElseIf m1 = 0 Then
                yf = 0
                LineToLineIntersec(x1, y1, x2, y2, yf, q1, xp, yp)
                yf = 0
                LineToLineIntersec(x2, y2, x3, y3, yf, q1, xp, yp)
                yf = 0
                LineToLineIntersec(x3, y3, x1, y1, yf, q1, xp, yp)
                Return True
            Else
                ' Otherwise eliminating t gives slope m1/a1 and intercept q1 − m1·a2/a1.
                Dim m2 As Double = m1 / a1
                Dim q2 As Double = q1 - m1 * a2 / a1
                LineToLineIntersec(x1, y1, x2, y2, m2, q2, xp, yp)
                LineToLineIntersec(x2, y2, x3, y3, m2, q2, xp, yp)
                LineToLineIntersec(x3, y3, x1, y1, m2, q2, xp, yp)
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Clips the vertical line x = xo against the segment (x1, y1)–(x2, y2) and appends any hit
    ''' through checkaddonlynewXY. Comparisons round to 8 decimals so values that differ only by
    ''' floating-point noise count as equal. A vertical segment on the line adds both endpoints; a
    ''' vertical segment off it adds nothing.
    ''' </summary>
    Friend Sub LineToLineIntersec(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xo As Double, ByRef xi As List(Of Double), ByRef yi As List(Of Double))
        If Math.Round(x2, 8) = Math.Round(x1, 8) Then 'vertical line

            If Math.Round(x2, 8) = Math.Round(xo, 8) Then
                checkaddonlynewXY(xi, yi, x1, y1)
                checkaddonlynewXY(xi, yi, x2, y2)

            End If
        ElseIf Math.Round(xo, 8) >= Math.Round(Math.Min(x1, x2), 8) And Math.Round(xo, 8) <= Math.Round(Math.Max(x1, x2), 8) Then
            ' Any other edge meets x = xo only when xo lies between x1 and x2.
            If Math.Round(y2, 8) = Math.Round(y1, 8) Then 'horizontal line
                ' A horizontal edge meets x = xo at height y1.
                checkaddonlynewXY(xi, yi, xo, y1)
            Else
                ' Sloped edge: y at xo from the edge's slope and intercept, e.g. edge (0,0)–(2,4)
                ' with xo = 1 gives y = 2.
                Dim m As Double = (y2 - y1) / (x2 - x1)
                Dim q As Double = y1 - x1 * (y2 - y1) / (x2 - x1)
                Dim yf As Double = m * xo + q
                checkaddonlynewXY(xi, yi, xo, yf)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Clips the line y = a·x + c against one segment and appends the crossing, or both endpoints
    ''' when the segment lies on the line. For a non-vertical edge parallel to the line, either both
    ''' endpoints or nothing is added.
    ''' </summary>
    Friend Sub LineToLineIntersec(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef a As Double, ByRef c As Double, ByRef xi As List(Of Double), ByRef yi As List(Of Double))
        Dim xf As Double
        Dim yf As Double
        ' Vertical edge: evaluate the line at x1 and keep the point only when it lies within the
        ' edge's y-span.
        If Math.Round(x2, 8) = Math.Round(x1, 8) Then 'vertical line
            xf = x1
            yf = a * x1 + c
            If Math.Round(yf, 8) >= Math.Round(Math.Min(y1, y2), 8) And Math.Round(yf, 8) <= Math.Round(Math.Max(y1, y2), 8) Then
                checkaddonlynewXY(xi, yi, xf, yf)
            End If
        ElseIf Math.Round(y2, 8) = Math.Round(y1, 8) And Math.Round(a, 8) = 0 Then 'horizontal line
            If Math.Round(y1 - x1 * (y2 - y1) / (x2 - x1), 8) = Math.Round(c, 8) Then
                checkaddonlynewXY(xi, yi, x1, y1)
                checkaddonlynewXY(xi, yi, x2, y2)
            End If
        Else
            Dim m As Double = (y2 - y1) / (x2 - x1)
            Dim q As Double = y1 - x1 * (y2 - y1) / (x2 - x1)
            If Math.Round(a, 8) = Math.Round(m, 8) Then
                If Math.Round(c, 8) = Math.Round(q, 8) Then
                    checkaddonlynewXY(xi, yi, x1, y1)
                    checkaddonlynewXY(xi, yi, x2, y2)
                End If
            Else
                ' Crossing of y = a·x + c with y = m·x + q, kept when its x lies within the edge's
                ' x-span; e.g. a = 1, c = 0 against edge (0,2)–(2,0), where m = -1 and q = 2,
                ' gives (1, 1).
                xf = (q - c) / (a - m)
                yf = a * (q - c) / (a - m) + c
                If Math.Round(xf, 8) >= Math.Round(Math.Min(x1, x2), 8) And Math.Round(xf, 8) <= Math.Round(Math.Max(x1, x2), 8) Then
                    checkaddonlynewXY(xi, yi, xf, yf)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Appends (xp, yp) unless an equal point to 8 decimals is already listed; a line through a
    ''' corner crosses two edges there, and this keeps that corner only once.
    ''' </summary>
    Sub checkaddonlynewXY(ByRef xi As List(Of Double), ByRef yi As List(Of Double), ByRef xp As Double, ByRef yp As Double)
        For j As Integer = 0 To xi.Count - 1
            If Math.Round(xi(j), 8) = Math.Round(xp, 8) Then
                If Math.Round(yi(j), 8) = Math.Round(yp, 8) Then
                    Exit Sub
                End If
            End If
        Next
        xi.Add(xp)
        yi.Add(yp)
    End Sub
    ''' <summary>
    ''' Draws a gravity-wall triangle: a black frame with optional ids, and in deformation mode a
    ''' MediumAquamarine outline of the displaced corners. Unlike DrawTriangle it fills nothing,
    ''' draws no arrows and does not skip degenerate triangles.
    ''' </summary>
    Friend Sub DrawTriangleStructural(ByRef T As ResultTriangle, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, Optional ByVal ShowFrame As Boolean = True)
        If T.active Then
            Dim Pi(2) As Point
            Pi(0).X = Xo + (T.Nodei.X - MyG.Xmin) * MyG.ScaleX
            Pi(0).Y = Zo + (MyG.Ymax - T.Nodei.Y) * MyG.ScaleY
            Pi(1).X = Xo + (T.nodej.X - MyG.Xmin) * MyG.ScaleX
            Pi(1).Y = Zo + (MyG.Ymax - T.nodej.Y) * MyG.ScaleY
            Pi(2).X = Xo + (T.nodek.X - MyG.Xmin) * MyG.ScaleX
            Pi(2).Y = Zo + (MyG.Ymax - T.nodek.Y) * MyG.ScaleY


            Dim p As New Drawing2D.GraphicsPath

            Dim pt As New Point
            pt.X = (Pi(0).X + Pi(1).X + Pi(2).X) / 3
            pt.Y = (Pi(0).Y + Pi(1).Y + Pi(2).Y) / 3
            Dim Y As Integer = Math.Max(Math.Max(Pi(0).Y, Pi(1).Y), Pi(2).Y) - Math.Min(Math.Min(Pi(0).Y, Pi(1).Y), Pi(2).Y)
            Dim X As Integer = Math.Max(Math.Max(Pi(0).X, Pi(1).X), Pi(2).X) - Math.Min(Math.Min(Pi(0).X, Pi(1).X), Pi(2).X)

            p.AddLines(Pi)
            p.CloseFigure()


            ' Frame and labels use the undeformed corners because the deformation step runs after
            ' them, whereas in DrawTriangle the node labels follow the displaced corners.
            If ShowFrame Then
                g.DrawPath(Pens.Black, p)

                If ELEIDS_VISIBLE Then
                    Dim MyBrushEL As New SolidBrush(Color.SlateGray)
                    Dim myfontEL As New Font("Arial", 8)
                    Dim B6 As New SolidBrush(Color.SlateGray)

                    g.DrawString(T.triangleid, myfontEL, B6, pt.X, pt.Y - 5)

                End If
                If NODEIDS_VISIBLE Then
                    Dim MyBrushEL As New SolidBrush(Color.Black)
                    Dim myfontEL As New Font("Arial", 8)
                    Dim B6 As New SolidBrush(Color.Black)

                    g.DrawString(T.Nodei.ID, myfontEL, B6, Pi(0).X, Pi(0).Y + 5)
                    g.DrawString(T.nodej.ID, myfontEL, B6, Pi(1).X, Pi(1).Y + 5)
                    g.DrawString(T.nodek.ID, myfontEL, B6, Pi(2).X, Pi(2).Y + 5)

                    g.DrawString(T.idl, myfontEL, B6, (Pi(0).X + Pi(1).X) / 2, (Pi(0).Y + Pi(1).Y) / 2 + 5)
                    g.DrawString(T.idm, myfontEL, B6, (Pi(1).X + Pi(2).X) / 2, (Pi(1).Y + Pi(2).Y) / 2 + 5)
                    g.DrawString(T.idn, myfontEL, B6, (Pi(0).X + Pi(2).X) / 2, (Pi(2).Y + Pi(0).Y) / 2 + 5)

                End If
            End If
            If RESULT_VISIBLE = RES_DEFORMATION Then
                ' Same exaggeration factor as DrawTriangle, taken from the soil-mesh ranges.
                Dim scaleFact As Double = scaleCoef / Math.Max(Math.Max(uxMax, Math.Abs(uxMin)), Math.Max(uzMax, Math.Abs(uzMin)))

                Pi(0).X = Xo + (T.Nodei.X + scaleFact * T.ux(0) - MyG.Xmin) * MyG.ScaleX
                Pi(0).Y = Zo + (MyG.Ymax - (T.Nodei.Y + scaleFact * T.uz(0))) * MyG.ScaleY
                Pi(1).X = Xo + (T.nodej.X + scaleFact * T.ux(1) - MyG.Xmin) * MyG.ScaleX
                Pi(1).Y = Zo + (MyG.Ymax - (T.nodej.Y + scaleFact * T.uz(1))) * MyG.ScaleY
                Pi(2).X = Xo + (T.nodek.X + scaleFact * T.ux(2) - MyG.Xmin) * MyG.ScaleX
                Pi(2).Y = Zo + (MyG.Ymax - (T.nodek.Y + scaleFact * T.uz(2))) * MyG.ScaleY


                Dim pD As New Drawing2D.GraphicsPath
                pD.AddLines(Pi)
                pD.CloseFigure()
                g.DrawPath(Pens.MediumAquamarine, pD)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws one wall's deformed line for stage stg as an open 4 px light-gray polyline through its
    ''' result elevations. Each point is x = Wall.RES.x + width + scaled dx and y = EL(i) + scaled
    ''' dz; DrawFEMresults passes half the wall's W as width. The factor matches the mesh, so wall
    ''' and soil deformations share one exaggeration.
    ''' </summary>
    Friend Sub DrawWall(ByRef Wall As WallResults, ByRef width As Double, ByRef stg As Integer, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation)

        Dim scaleFact As Double = scaleCoef / Math.Max(Math.Max(uxMax, Math.Abs(uxMin)), Math.Max(uzMax, Math.Abs(uzMin)))
        Dim xi(Wall.RES.EL.GetUpperBound(0)) As Point
        For i As Integer = 0 To Wall.RES.EL.GetUpperBound(0)
            ' dx and dz are indexed by result point and stage, so stg must be a valid stage
            ' column.
            xi(i).X = Xo + (Wall.RES.x + width + scaleFact * Wall.dx(i, stg) - MyG.Xmin) * MyG.ScaleX
            xi(i).Y = Zo + (MyG.Ymax - (Wall.RES.EL(i) + scaleFact * Wall.dz(i, stg))) * MyG.ScaleY
        Next
        Dim pD As New Drawing2D.GraphicsPath
        pD.AddLines(xi)
        Dim myP As New Pen(Color.LightGray, 4)
        g.DrawPath(myP, pD)
    End Sub
    ''' <summary>
    ''' Draws a vertical colour legend of nINT bands with value labels; band i is labelled VAL1 +
    ''' i·(VAL2 − VAL1)/nINT, and VAL2 is written at the bottom edge. Callers pass the maximum as
    ''' VAL1, so the top reads highest. Band colours come from getColor on 1 − i/(nINT − 1) over
    ''' 0..1, matching the triangle fills: blue at the top and red at the bottom, or the other way
    ''' round for RES_DX and RES_abs_DU.
    ''' </summary>
    Sub DrawShadeMeasur(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer, ByRef MyW As Integer, ByRef MyH As Integer, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef nINT As Integer, ByRef myTitle As String, ByRef Fsize As Single, ByRef R1 As Integer, ByRef R2 As Integer, ByRef G1 As Integer, ByRef G2 As Integer, ByRef B1 As Integer, ByRef B2 As Integer, ByVal rounding As Integer)
        Dim myPen As New Pen(Color.Black)
        Dim myBr As New SolidBrush(Color.Red)
        Dim myf As New Font("Arial", Fsize)
        Dim MyBack As New SolidBrush(Color.Black)
        myBr.Color = Color.FromArgb(R1, G1, B1)
        Dim myS As String

        ' e.g. VAL1 = 100, VAL2 = 0 and nINT = 10 give INC = -10 and labels 100, 90, …, 10, then 0
        ' at the bottom.
        Dim INC As Double = (VAL2 - VAL1) / nINT
        Try
            Dim N As Integer = nINT
            Dim Xi As Integer = MyX
            Dim DX As Integer = MyW
            Dim XTXT As Integer = MyX + MyW + 5
            Dim R As Double = (R2 - R1) / (N)
            Dim GL As Double = (G2 - G1) / N
            Dim BL As Double = (B2 - B1) / N
            ' Band height in whole pixels; a height of 150 with 10 bands gives 15.
            Dim DY As Integer = MyH / N
            Dim rankstep As Integer = 1
            ' Short bands can thin the labels: DY = 10 gives Min(2, 1.5) = 1.5, which the Integer
            ' assignment rounds to 2, so every second band is labelled, while DY = 14 rounds to 1
            ' and keeps every label.
            If DY < 15 Then rankstep = Math.Min(2, 15 / DY)
            ' k starts one below rankstep so the first band is always labelled.
            Dim k As Integer = rankstep - 1

            For i As Integer = 0 To N - 1

                Dim Ri As Integer = R1 + R * i
                Dim Gi As Integer = G1 + GL * i
                Dim Bi As Integer = B1 + BL * i
                ' i/(nINT − 1) runs from 0 at the top band to 1 at the last band.
                If RESULT_VISIBLE = RES_DX Or RESULT_VISIBLE = RES_abs_DU Then
                    myBr.Color = getColor(1 - i / (nINT - 1), 0, 1, False)
                Else
                    myBr.Color = getColor(1 - i / (nINT - 1), 0, 1, True)
                End If
                Dim Yi As Integer = MyY + DY * i

                g.FillRectangle(myBr, Xi, Yi, DX, DY)
                g.DrawRectangle(myPen, Xi, Yi, DX, DY)
                ' Rounded to the caller's number of decimals.
                myS = Math.Round(VAL1 + i * INC, rounding)
                'WRITE NUMBER
                k += 1
                If k = rankstep Then
                    g.DrawString(myS, myf, MyBack, XTXT, Yi - 5)
                    g.DrawLine(myPen, Xi + DX, Yi, Xi + DX + 5, Yi)
                    k = 0
                End If
            Next
            myS = Math.Round(VAL2, rounding)

            g.DrawString(myS, myf, MyBack, XTXT, MyY + MyH - 5)

            ' The title goes 20 px above the bar; any drawing exception ends the legend at that
            ' point.
            g.DrawString(myTitle, myf, MyBack, MyX - 5, MyY - 20)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Draws the five yield-state markers 12 px apart with their labels, in the same colours
    ''' DrawTriangle uses for state codes 1 to 5.
    ''' </summary>
    Public Sub DrawYieldingTable(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer)
        Dim myPen As New Pen(Color.Black)
        Dim myf As New Font("Arial", 8)
        Dim MyBack As New SolidBrush(Color.Black)
        Dim myBr As Brush
        Dim myD As Integer = 6
        myBr = Brushes.DarkRed
        g.FillEllipse(myBr, MyX, MyY, myD, myD)
        g.DrawEllipse(Pens.Black, MyX, MyY, myD, myD)
        g.DrawString(" Shear Failure", myf, MyBack, MyX + 5, MyY - 5)
        myBr = Brushes.Aquamarine
        g.FillEllipse(myBr, MyX, MyY + 12, myD, myD)
        g.DrawEllipse(Pens.Black, MyX, MyY + 12, myD, myD)
        g.DrawString(" Tension Failure", myf, MyBack, MyX + 5, MyY + 12 - 5)
        myBr = Brushes.Blue
        g.FillEllipse(myBr, MyX, MyY + 24, myD, myD)
        g.DrawEllipse(Pens.Black, MyX, MyY + 24, myD, myD)
        g.DrawString(" shear soil hardening", myf, MyBack, MyX + 5, MyY + 24 - 5)

        myBr = Brushes.Yellow
        g.FillEllipse(myBr, MyX, MyY + 36, myD, myD)
        g.DrawEllipse(Pens.Black, MyX, MyY + 36, myD, myD)
        g.DrawString(" cap hardening", myf, MyBack, MyX + 5, MyY + 36 - 5)

        myBr = Brushes.Magenta
        g.FillEllipse(myBr, MyX, MyY + 48, myD, myD)
        g.DrawEllipse(Pens.Black, MyX, MyY + 48, myD, myD)
        g.DrawString(" shear+cap soil hardening", myf, MyBack, MyX + 5, MyY + 48 - 5)
    End Sub
    ''' <summary>
    ''' Draws the triangles of each active gravity wall; MESH_VISIBLE decides whether frames and ids
    ''' appear. DS, MyStageNo and the legend position are not read.
    ''' </summary>
    Friend Sub DrawFEMresultsStruct(ByRef DS As DesignSection,
                              ByRef MyStageNo As Integer, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, ByRef legendx As Integer, ByRef legendy As Integer)
        For j As Integer = 0 To gravityWallList.Count - 1
            If gravityWallList(j).active Then
                For i As Integer = 0 To gravityWallList(j).TriangleList.Count - 1
                    DrawTriangleStructural(gravityWallList(j).TriangleList(i), MyPen, g, MyG, Xo, Zo, MyI, MESH_VISIBLE)
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Main drawing pass for the soil mesh. Later drawing covers earlier drawing, so the order is
    ''' fills and frames, water-table lines, wall deformation, legend, section-line diagrams, then
    ''' the safety-factor text. It reads the current TriangleList and ranges, so importData must
    ''' have loaded MyStageNo's results first.
    ''' </summary>
    Friend Sub DrawFEMresults(ByRef DS As DesignSection,
                             ByRef MyStageNo As Integer, ByRef MyPen As Pen, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, ByRef legendx As Integer, ByRef legendy As Integer,
        Optional ByVal MyWidth As Integer = 15, Optional ByVal MyHeight As Integer = 150, Optional ByVal MyFontSize As Integer = 8)

        ' now we check what is it that we want to draw so far
        For i As Integer = 0 To TriangleList.Count - 1
            ' ShowFrame comes from MESH_VISIBLE, so mesh lines and ids appear only when it is set.
            DrawTriangle(TriangleList(i), MyPen, g, MyG, Xo, Zo, MyI, MESH_VISIBLE)
        Next
        ' Water-table lines are drawn only for water Mode 7.
        If DS.Stages(MyStageNo).Water.Mode = 7 Then
            For i As Integer = 0 To TriangleList.Count - 1
                DrawWatertable(TriangleList(i), MyPen, g, MyG, Xo, Zo, MyI)
            Next
        End If

        ' Walls come from femInteractorSYS.walls, each pointing by WallIndex into DS.Staging; half
        ' the wall W is passed as the x offset.
        If RESULT_VISIBLE = RES_DEFORMATION Then
            For j As Integer = 0 To DS.femInteractorSYS.walls.Count - 1
                DrawWall(DS.Staging(DS.femInteractorSYS.walls(j).WallIndex).Wres, DS.Staging(DS.femInteractorSYS.walls(j).WallIndex).MyWall.W / 2, MyStageNo, MyPen, g, MyG, Xo, Zo, MyI)
            Next
        End If


        ' DEFORMATION,YIELDEDELEMENTS
        Select Case RESULT_VISIBLE
            ' Each legend passes its range as top then bottom and asks for RES_YIELDEDELEMENTS,
            ' that is 10, bands; the RGB endpoints passed are not used for the band colours, which
            ' come from getColor.
            Case RES_SIGMAXX
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, SxxMax, SxxMin, RES_YIELDEDELEMENTS, Mod_Math.GREEK_Sigma + "'.xx (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_SIGMAZZ_TOT
                ' Vertical stresses are labelled with flipped sign and the top clipped at zero:
                ' e.g. Szztot from -200 to -5 gives 0 at the top and 200 at the bottom.
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -Math.Max(0, SzztotMax), -SzztotMin, RES_YIELDEDELEMENTS, Mod_Math.GREEK_Sigma + ".zz (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_SIGMAZZ_EFF
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -Math.Max(0, SzzMax), -SzzMin, RES_YIELDEDELEMENTS, Mod_Math.GREEK_Sigma + "'.zz (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_SHEAR_T
                ' Shear keeps its sign; only the top label is clipped to at least 0.
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, Math.Max(0, SxzMax), SxzMin, RES_YIELDEDELEMENTS, Mod_Math.GREEK_TAU + ".xz (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_DX
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, uxMax, uxMin, RES_YIELDEDELEMENTS, "disp ux (" + MyI.UnitD + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 5)
            Case RES_DZ
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, uzMax, uzMin, RES_YIELDEDELEMENTS, "disp uz (" + MyI.UnitD + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 5)
            Case RES_abs_DU
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, uMax, uMin, RES_YIELDEDELEMENTS, "disp ||u|| (" + MyI.UnitD + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 5)
            Case RES_WATER_U
                ' Pressure, excess pressure and the discharge components are labelled with flipped
                ' sign; head, displacements and Lode angle are shown as computed.
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -PressureMax, -PressureMin, RES_YIELDEDELEMENTS, "Pressure (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_WATER_H
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, HeadMax, HeadMin, RES_YIELDEDELEMENTS, "Head (" + MyI.UnitL + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_WATER_EXCESPOREPRESSURE
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -PexcesMax, -PexcesMin, RES_YIELDEDELEMENTS, "Excess Pore Pressure (" + MyI.UnitS + ")", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_Qx
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -qxMax, -qxMin, RES_YIELDEDELEMENTS, "Specific Discharge qx (" + MyI.UnitL + "/day)", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_Qy
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -qyMax, -qyMin, RES_YIELDEDELEMENTS, "Specific Discharge qy (" + MyI.UnitL + "/day)", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_Qabs
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, -qabsMax, -qabsMin, RES_YIELDEDELEMENTS, "Specific Discharge ||q|| (" + MyI.UnitL + "/day)", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case RES_YIELDEDELEMENTS
                ' Yielded elements get the state key instead of a colour bar.
                DrawYieldingTable(g, legendx, legendy)
            Case RES_lodeAngle
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, lodeAngleMax, lodeAngleMin, RES_YIELDEDELEMENTS, "Lode angle  (rad)", MyFontSize, 255, 0, 0, 0, 0, 255, 2)
            Case Res_failureRatio
                ' The failure-ratio legend is fixed at 1 to 0, matching the fixed range in
                ' DrawTriangle.
                DrawShadeMeasur(g, legendx, legendy, MyWidth, MyHeight, 1, 0, RES_YIELDEDELEMENTS, "soil failure ratio", MyFontSize, 255, 0, 0, 0, 0, 255, 2)

        End Select
        ' Section-line diagrams use the same result code and are drawn for each line in
        ' DS.FEM_sectionLines unless postprocessingSectionFEM is hidden.
        If Not postprocessingSectionFEM.IsHidden Then
            For posit As Integer = 0 To DS.FEM_sectionLines.Count - 1
                plotSectionResults(DS.FEM_sectionLines(posit).getX, DS.FEM_sectionLines(posit).getY, RESULT_VISIBLE, g, MyG, Xo, Zo)
            Next
        End If

        'SC-PHI
        Dim myfont As New Font("Arial", 16)
        Dim mybrush As New SolidBrush(Color.Black)
        ' The text starts at the horizontal middle between femInteractorSYS left and right, at its
        ' top, mapped to pixels as nodes are; AnalysisType 2 shows the stored FS_FEM_C_PHI, and
        ' other types show that it was not calculated.
        If Show_CiPhi = True Then
            Dim x As Double = (DS.femInteractorSYS.left + DS.femInteractorSYS.right) / 2
            Dim z As Double = DS.femInteractorSYS.top
            x = Xo + (x - MyG.Xmin) * MyG.ScaleX
            z = Zo + (MyG.Ymax - z) * MyG.ScaleY
            If DS.Stages(MyStageNo).AnalysisType = 2 Then
                g.DrawString("FSc-φ: " & DS.Stages(MyStageNo).FS_FEM_C_PHI, myfont, mybrush, x, z)
            Else
                g.DrawString("FSc-φ: Not calculated.", myfont, mybrush, x, z)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Maps value within min..max to a colour along blue (0,0,255), cyan, green, yellow and red
    ''' (255,0,0) using 1020 steps, 255 per leg. Without reverse the minimum is blue and the maximum
    ''' red; reverse measures from the maximum instead, so the maximum is blue. Arguments are
    ''' Object, so the arithmetic is late-bound.
    ''' </summary>
    Friend Function getColor(ByVal value As Object, ByVal min As Object, ByVal max As Object, Optional ByVal reverse As Object = False) As Object
        Dim pIntervals As Integer = 765 + 255
        Dim nColor As New Color

        Dim delta As Double = max - min
        If delta = 0 Then delta = 1 ' to avoid dividing by 0 in the next statement
        ' e.g. value 5 in 0..10 gives 510, which lands in the second branch as pure green (0, 255,
        ' 0); value 2.5 gives 255, cyan.
        Dim nTmp As Object = ((value - min) * pIntervals / delta)
        If reverse Then nTmp = (delta - (value - min)) * pIntervals / delta

        ' A value below min (or above max with reverse) makes nTmp negative, and a value past the
        ' other end makes it exceed 1020; either gives a channel outside 0..255, which
        ' Color.FromArgb rejects with an exception.
        If (nTmp <= 255) Then
            nColor = Color.FromArgb(0, Int(nTmp), 255)
        ElseIf (nTmp <= 510) Then
            nColor = Color.FromArgb(0, 255, 255 - Int(nTmp - 255))
        ElseIf (nTmp <= 765) Then
            nColor = Color.FromArgb(Int(nTmp - 510), 255, 0)
        Else
            nColor = Color.FromArgb(255, 255 - Int(nTmp - 765), 0)

        End If
        Return nColor
    End Function
    ''' <summary>
    ''' Samples the section line's points on the mesh and draws a diagram of one quantity along
    ''' them. For each point, the first active triangle containing it supplies interpolated values
    ''' through GetValuesAtPoint. Code 1 picks ux, 2 uz, 3 Sxx, 4 excess pressure plus Szz, 5 Szz, 6
    ''' Sxz and 7 excess pressure; other codes collect and draw nothing.
    ''' </summary>
    Friend Sub plotSectionResults(ByVal X As List(Of Double), ByVal Y As List(Of Double), ByVal c As Integer,
                                  ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)
        'c are the results plotted, see above
        Dim VALI As New List(Of Double)
        Dim Xin As New List(Of Double)
        Dim Yin As New List(Of Double)
        Dim mySig As Double
        For j As Integer = 0 To X.Count - 1
            For i As Integer = 0 To TriangleList.Count - 1
                If TriangleList(i).active Then
                    ' A point outside every active triangle adds nothing, and it is left out of the
                    ' coordinates passed on, so VALI lines up index by index with X and Y, which
                    ' Draw_Along_PointsSingle expects.
                    If TriangleList(i).PointInTriangle(X(j), Y(j)) Then
                        Dim SxxR As Double
                        Dim SzzR As Double
                        Dim pExcesR As Double
                        Dim SxzR As Double
                        Dim uxR As Double
                        Dim uzR As Double
                        ' GetValuesAtPoint fills the six ByRef locals in the order shown.
                        TriangleList(i).GetValuesAtPoint(X(j), Y(j), SxxR, SzzR, pExcesR, SxzR, uxR, uzR)
                        If c = 0 Then
                        ElseIf c = 1 Then
                            VALI.Add(uxR)
                        ElseIf c = 2 Then
                            VALI.Add(uzR)
                        ElseIf c = 3 Then
                            VALI.Add(SxxR)
                        ElseIf c = 5 Then
                            VALI.Add(SzzR)
                        ElseIf c = 6 Then
                            VALI.Add(SxzR)
                        ElseIf c = 7 Then
                            VALI.Add(pExcesR)
                        ElseIf c = 4 Then
                            VALI.Add(pExcesR + SzzR)
                        End If
                        Xin.Add(X(j))
                        Yin.Add(Y(j))
                        ' Stops at the first containing triangle, so a point on a shared edge
                        ' takes that triangle's values.
                        Exit For
                    End If
                End If
            Next
        Next
        ' Rebinding the ByVal parameters changes only this call's lists; the caller's variables
        ' are untouched.
        X = Xin
        Y = Yin
        ' mySig ends as the largest absolute sampled value, and the scale 40/mySig puts that value
        ' 40 px from the line, e.g. values up to 0.02 give 2000 px per unit.
        mySig = -1
        For i As Integer = 0 To VALI.Count - 1
            mySig = Math.Max(Math.Abs(VALI(i)), mySig)
        Next
        ' All-zero samples draw nothing, which also keeps the scale division off zero; with no
        ' samples mySig stays -1, so a drawing call still runs on empty lists and its Try catches
        ' the failed first index.
        If mySig = 0 Then
        Else
            If c = 0 Then
            ElseIf c = 1 Then
                ' Displacement diagrams use the settings at index RES_YIELDEDELEMENTS and the
                ' length unit, stress diagrams use index 0 and the stress unit; all show RoundF +
                ' 2 decimals and arrows about 50 px apart.
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(RES_YIELDEDELEMENTS).MyFillBrush, DrawResultsSettings(RES_YIELDEDELEMENTS).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitD, True, 50)
            ElseIf c = 2 Then
                ' uz uses a negative scale, so its diagram falls on the opposite side of the line
                ' from the others.
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, -40 / mySig, Xo, Yo, DrawResultsSettings(RES_YIELDEDELEMENTS).MyFillBrush, DrawResultsSettings(RES_YIELDEDELEMENTS).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitD, True, 50)
            ElseIf c = 3 Then
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(0).MyFillBrush, DrawResultsSettings(0).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitS, True, 50)

            ElseIf c = 5 Then
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(0).MyFillBrush, DrawResultsSettings(0).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitS, True, 50)
            ElseIf c = 6 Then
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(0).MyFillBrush, DrawResultsSettings(0).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitS, True, 50)
            ElseIf c = 7 Then
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(0).MyFillBrush, DrawResultsSettings(0).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitS, True, 50)
            ElseIf c = 4 Then
                Draw_Along_PointsSingle(X, Y, VALI, g, MyG, 40 / mySig, Xo, Yo, DrawResultsSettings(0).MyFillBrush, DrawResultsSettings(0).MyPen, 0, Project3D.GeneralInfo.RoundF + 2, Project3D.GeneralInfo.UnitS, True, 50)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws a filled diagram along the polyline xi, zi: each point is pushed off the line by
    ''' VALI(i)·SCLDraw pixels along one shared normal, the pushed points are joined, and the shape
    ''' is closed back along the base line, filled with a transparent copy of MyFillBrush's colour
    ''' and outlined with MyPen. Optional arrows run from the diagram edge back to the line. Offset
    ''' shifts the whole base line along the normal by that many model units.
    ''' </summary>
    Friend Sub Draw_Along_PointsSingle(ByVal xi As List(Of Double), ByVal zi As List(Of Double), ByVal VALI As List(Of Double), ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByVal iR As Integer, ByVal MyUnit As String, Optional ByVal DrawArrowsB As Boolean = False, Optional DXmin As Integer = 100)

        Dim Xf As Integer
        Dim Zf As Integer
        Dim Xs As Integer
        Dim Zs As Integer
        Dim myfontb As New Font("Arial", 8, FontStyle.Regular)

        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyBrush2 As New SolidBrush(Color.Black)

        Dim xp2 As Double = MyG.ScaleX
        Dim yp2 As Double = MyG.ScaleY

        Dim p As New Drawing2D.GraphicsPath()
        Try
            'GETTING ANGLE
            Dim iZero As Integer = VALI.Count - 1 ' the one before 0, since 0 uses i+1 to draw the same path
            ' The normal comes from the chord between the last and first points, turned a quarter
            ' turn, so a curved line still gets one direction for all offsets.
            Dim a0 As Double = FindAnglefromX(xi(iZero), zi(iZero), xi(0), zi(0))
            Dim biso As Double = a0
            biso += Math.PI / 2 ' 90° with respect to x-line

            Dim i As Integer = 0

            ' The path starts on the base line at the first point, so its first segment rises from
            ' the line to the first pushed point.
            Zs = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + Offset * Math.Sin(biso) * yp2
            Xs = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - Offset * Math.Cos(biso) * xp2
            For i = 0 To iZero
                'from left to right
                Zf = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + VALI(i) * SCLDraw * Math.Sin(biso) + Offset * Math.Sin(biso) * yp2
                Xf = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - VALI(i) * SCLDraw * Math.Cos(biso) - Offset * Math.Cos(biso) * xp2
                p.AddLine(Xs, Zs, Xf, Zf)
                Xs = Xf
                Zs = Zf
            Next
            'ADD FIRST AND LAST AT RIGHT ANGLES
            i = iZero
            ' Drops back from the last pushed point to the base line at the last point.
            Zs = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + Offset * Math.Sin(biso) * yp2
            Xs = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - Offset * Math.Cos(biso) * xp2
            p.AddLine(Xf, Zf, Xs, Zs)


            ' Base line back to the start: each AddLine here has equal ends, so these points
            ' become path vertices, and CloseFigure joins the last of them to the start.
            For i = 1 To iZero - 1
                'from right to left

                Zf = Yo + (MyG.Ymax - zi(iZero - i)) * MyG.ScaleY + Offset * Math.Sin(biso) * yp2
                Xf = Xo + (xi(iZero - i) - MyG.Xmin) * MyG.ScaleX - Offset * Math.Cos(biso) * xp2
                Zs = Yo + (MyG.Ymax - zi(iZero - i)) * MyG.ScaleY + Offset * Math.Sin(biso) * yp2
                Xs = Xo + (xi(iZero - i) - MyG.Xmin) * MyG.ScaleX - Offset * Math.Cos(biso) * xp2
                p.AddLine(Xf, Zf, Xs, Zs)
            Next

            p.CloseFigure()
            ' The transparency level is never below 25.
            Dim ColorTransp As Integer = Math.Max(ShowTransparentLevel, 25)
            MyBrush.Color = ReturnColor(ShowTransparentModel, ColorTransp, MyFillBrush.Color)
            g.FillPath(MyBrush, p)
            g.DrawPath(MyPen, p)
            If DrawArrowsB Then
                'DRAWG ARROWS ALONG DIRECTION
                Dim LL As Double = Math.Sqrt((xi(iZero) - xi(0)) ^ 2 * MyG.ScaleX ^ 2 + (zi(iZero) - zi(0)) ^ 2 * (MyG.ScaleY) ^ 2)
                ' Point step that spaces arrows about DXmin px apart; e.g. 101 points, LL = 500 px
                ' and DXmin = 50 give 10.1, rounded to 10. A step of 1 or less draws no arrows at
                ' all.
                Dim n As Integer = (iZero + 1) * DXmin / LL

                If n > 1 Then
                    For i = 0 To iZero Step n
                        Zf = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + VALI(i) * SCLDraw * Math.Sin(biso) + Offset * Math.Sin(biso) * yp2
                        Xf = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - VALI(i) * SCLDraw * Math.Cos(biso) - Offset * Math.Cos(biso) * xp2

                        Zs = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + Offset * Math.Sin(biso) * yp2
                        Xs = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - Offset * Math.Cos(biso) * xp2

                        ' Zero values get no arrow.
                        If Not VALI(i) = 0 Then
                            Draw_Arrow_FromToGR(g, 1, 5, Xf, Zf, Xs, Zs, "", False, MyPen.Color, MyFontSmall)
                        End If

                    Next

                End If

            End If

        Catch ex As Exception

        End Try
        ' Min and max labels are added when Show_MinMax is set, even if the drawing above failed.
        If Show_MinMax Then
            PlotValuesLocalMaxMin(xi, zi, g, MyG, SCLDraw, Xo, Yo, Offset, VALI, iR, MyUnit)
        End If

    End Sub
    ''' <summary>
    ''' Writes the value at the point with the largest value and at the point with the smallest,
    ''' each at the diagram's edge, rounded to iR decimals with MyUnit appended directly.
    ''' </summary>
    Friend Sub PlotValuesLocalMaxMin(ByVal xi As List(Of Double), ByVal zi As List(Of Double), ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Offset As Double, ByRef VALI As List(Of Double), ByVal iR As Integer, ByRef MyUnit As String)

        Dim Xf As Integer
        Dim Zf As Integer
        Dim Xp2 As Double = MyG.ScaleX
        Dim Yp2 As Double = MyG.ScaleY
        Dim imin As Integer = -1
        Dim imax As Integer = -1
        ' valmin and valmax start at 0, so only a value above 0 can become the max and only one
        ' below 0 the min; e.g. values 2, 5, 3 label only 5, and an all-zero diagram gets no
        ' labels.
        Dim valmin As Double
        Dim valmax As Double
        Try
            'GETTING ANGLE
            Dim iZero As Integer = zi.Count - 1 ' the one before 0, since 0 uses i+1 to draw the same path
            Dim a0 As Double = FindAnglefromX(xi(iZero), zi(iZero), xi(0), zi(0))
            Dim bIso As Double = a0
            bIso += Math.PI / 2 ' 90° with respect to x-line
            Dim i As Integer
            For i = 0 To iZero

                'from left to right
                If VALI(i) > valmax Then
                    valmax = VALI(i)
                    imax = i
                End If
                If VALI(i) < valmin Then
                    valmin = VALI(i)
                    imin = i
                End If
            Next
            Dim myT As String
            ' imin or imax stays -1 when no value crossed zero in that direction, and that label
            ' is skipped.
            If imin >= 0 Then
                i = imin
                Zf = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + VALI(i) * SCLDraw * Math.Sin(bIso) + Offset * Math.Sin(bIso) * Yp2
                Xf = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - VALI(i) * SCLDraw * Math.Cos(bIso) - Offset * Math.Cos(bIso) * Xp2
                myT = Math.Round(VALI(i), iR) & MyUnit
                g.DrawString(myT, MyFontSmall, Brushes.Black, Xf, Zf)
            End If
            If imax >= 0 Then
                i = imax
                Zf = Yo + (MyG.Ymax - zi(i)) * MyG.ScaleY + VALI(i) * SCLDraw * Math.Sin(bIso) + Offset * Math.Sin(bIso) * Yp2
                Xf = Xo + (xi(i) - MyG.Xmin) * MyG.ScaleX - VALI(i) * SCLDraw * Math.Cos(bIso) - Offset * Math.Cos(bIso) * Xp2
                myT = Math.Round(VALI(i), iR) & MyUnit
                g.DrawString(myT, MyFontSmall, Brushes.Black, Xf, Zf)
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
End Namespace
