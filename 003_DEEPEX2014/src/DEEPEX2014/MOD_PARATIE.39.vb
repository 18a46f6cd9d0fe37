' Computes a resistance force along a straight trial line that runs from (X0, Y) up to the ground
' surface at X1. The line is split into equal-width segments. At each node the code samples soil
' strength, vertical stress and water pressure, both on the line and on the ground surface above
' it. These samples feed per-segment lengths, slopes, trapezoid-integrated loads and averaged
' strengths, and one to three force-balance loops then sum the segments. Every array is filled
' before any loop runs, because each loop reads every segment. The function returns the main sum
' clamped at zero. Through ByRef arguments it also reports a sign tally of the segment normal
' forces and, when UseClayRXB is set, separate totals that use the FRcv and FRpeak soil angles.
Option Explicit On
Imports DEEPEX2014.MOD_Tieback_Level_Design
Imports System.Math
Imports StageClass.XSControl
Imports MathNet.Numerics
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' MyDIR, MyDIRcv, MyDIRpk, RX_cv and RX_pk are written as outputs. R_Side is compared with 1
    ''' and -1 to choose how segment forces are clamped. The sign of X1 - X0 selects which stage
    ''' surface end clamps the water lookups.
    ''' </summary>
    Function Rx_Pass_NEW(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef GWT As MODwater.GroundWaterStageData, ByRef R_Side As Integer _
                        , ByVal Y As Double, ByVal X0 As Double, ByVal X1 As Double, ByRef MyST As MOD_StageClass.Stage, ByRef MySTF As MOD_StageClass.Stage _
                        , ByRef MyB As MOD_BoringClass.Boring, ByVal Pwater As Double, ByVal DX As Double, ByVal MyD As Double _
                        , ByRef MyDIR As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil) _
                        , ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection _
                        , ByRef UseCustomLineMode As Boolean, ByRef UseClayRXB As Boolean, ByRef RX_cv As Double, ByRef RX_pk As Double, ByRef MyDIRcv As Integer, ByRef MyDIRpk As Integer _
                        , ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim SLICE_WIDTH As Double
        Dim i As Integer
        Dim NUMdzv As Integer
        Dim LL_Y() As Double
        Dim LL_Y1() As Double
        Dim LL_X() As Double
        Dim LL_C2() As Double
        Dim LL_PHI2K() As Double
        Dim LL_PHI() As Double 'phi
        Dim LL_C2k() As Double
        Dim LL_AWWPk() As Double
        Dim LL_Alpha() As Double
        Dim LL_YW() As Double
        Dim LL_YWS() As Double
        Dim LL_SU() As Double
        Dim LL_JT() As Double
        Dim LL_LineF() As Double
        Dim LL_FORCNT() As Double
        Dim LL_DQ() As Double

        Dim LL_ARCLEN() As Double
        Dim LL_DELY() As Double
        Dim LL_WallSlope() As Double
        Dim LL_Alpha2() As Double
        Dim LL_DLY() As Double
        Dim LL_TILO() As Double
        Dim LL_JA1() As Double
        Dim LL_JA2() As Double
        Dim LL_TERT() As Double
        Dim LL_TERT2() As Double
        Dim LL_WayLen() As Double
        Dim LL_WayLen2() As Double
        Dim LL_AW() As Double
        Dim LL_JA() As Double
        Dim LL_DL() As Double
        Dim LL_TILO2() As Double
        Dim LL_JCT() As Double
        Dim LL_COHESION() As Double 'cohesion
        Dim LL_PHI2() As Double
        Dim LL_CcvAV() As Double
        Dim LL_PHIcvAV() As Double
        Dim LL_PHIpkAV() As Double
        Dim LL_EL() As Double

        Dim LL_TERTI As Double
        Dim LL_SUM_DL As Double
        Dim LL_SUM_JA As Double
        Dim LL_SUM_AW As Double
        Dim LL_SUMA As Double

        Dim SS As Double
        Dim SLICE_F As Double
        Dim SHEAR_STRENGTH2 As Double

        Dim A1 As Double
        Dim D1 As Double

        Dim AV As Double
        Dim MyEQ_ay As Double
        Dim MyEQ_ax As Double
        Dim IsClay As Boolean
        Dim X_Lim As Double

        Dim tmpI As MODsoils.Soil
        Dim SloDLY As Double
        Dim KTA As Integer
        Dim RX_RX0, RX_RX1 As Double

        ' A DX of zero would divide by zero when the segment count is computed, so this path
        ' returns 0 with MyDIR = 2 and skips all sampling. The change to DX stays local because DX
        ' is passed ByVal.
        If (DX = 0) Then
            DX = 0.1
            Rx_Pass_NEW = 0
            MyDIR = 2
        Else

            ' Without earthquake loading the factors are 1 and 0, which leaves the loads
            ' unchanged. With it, vertical stresses are divided by (1 + EQ_ay), and the horizontal
            ' coefficient is kept only when EQ_ax times R_Side is positive. For example, EQ_ax =
            ' 0.1 with R_Side = -1 gives 0.
            MyEQ_ay = 1.0
            MyEQ_ax = 0.0
            If MyST.EQ_Use Then
                MyEQ_ay = 1 / (1 + MyST.EQ_ay)
                MyEQ_ax = Max(MyST.EQ_ax * R_Side, 0.0)
            End If

            ' The segment count comes from the requested spacing, rounded by Math.Round (to even
            ' on .5) and never less than 5. DX is then recomputed with its sign so the last node
            ' lands exactly on X1. Example: X0 = 0, X1 = -2.3 and DX = 0.5 give 4.6, rounded to 5
            ' segments, and DX = -0.46.
            NUMdzv = CInt(Math.Round(Math.Abs(X1 - X0) / DX, 0))
            NUMdzv = Math.Max(NUMdzv, 5)

            DX = (X1 - X0) / NUMdzv

            ' Arrays sized 0..NUMdzv hold values at nodes. Arrays sized 0..NUMdzv-1 hold values
            ' for the segment between node k and node k+1; LL_EL is the exception and is per node.
            ReDim LL_Y(0 To NUMdzv)
            ReDim LL_Y1(0 To NUMdzv)
            ReDim LL_X(0 To NUMdzv)
            ReDim LL_C2(0 To NUMdzv)
            ReDim LL_PHI2K(0 To NUMdzv)
            ReDim LL_PHI(0 To NUMdzv)
            ReDim LL_C2k(0 To NUMdzv)
            ReDim LL_AWWPk(0 To NUMdzv)
            ReDim LL_Alpha(0 To NUMdzv)
            ReDim LL_YW(0 To NUMdzv)
            ReDim LL_YWS(0 To NUMdzv)
            ReDim LL_SU(0 To NUMdzv)
            ReDim LL_JT(0 To NUMdzv)
            ReDim LL_LineF(0 To NUMdzv)
            ReDim LL_FORCNT(0 To NUMdzv)
            ReDim LL_DQ(0 To NUMdzv)

            ReDim LL_ARCLEN(0 To NUMdzv - 1)
            ReDim LL_DELY(0 To NUMdzv - 1)
            ReDim LL_WallSlope(0 To NUMdzv - 1)
            ReDim LL_Alpha2(0 To NUMdzv - 1)
            ReDim LL_DLY(0 To NUMdzv - 1)
            ReDim LL_TILO(0 To NUMdzv - 1)
            ReDim LL_JA1(0 To NUMdzv - 1)
            ReDim LL_JA2(0 To NUMdzv - 1)
            ReDim LL_TERT(0 To NUMdzv - 1)
            ReDim LL_TERT2(0 To NUMdzv - 1)
            ReDim LL_WayLen(0 To NUMdzv - 1)
            ReDim LL_WayLen2(0 To NUMdzv - 1)
            ReDim LL_AW(0 To NUMdzv - 1)
            ReDim LL_JA(0 To NUMdzv - 1)
            ReDim LL_DL(0 To NUMdzv - 1)
            ReDim LL_TILO2(0 To NUMdzv - 1)
            ReDim LL_JCT(0 To NUMdzv - 1)
            ReDim LL_COHESION(0 To NUMdzv - 1)
            ReDim LL_PHI2(0 To NUMdzv - 1)
            ReDim LL_CcvAV(0 To NUMdzv - 1)
            ReDim LL_PHIcvAV(0 To NUMdzv - 1)
            ReDim LL_PHIpkAV(0 To NUMdzv - 1)
            ReDim LL_EL(0 To NUMdzv)

            ' This is the cohesion divisor: 1000 when MyU is below 1, otherwise 1/ConvC, which in
            ' effect multiplies cohesion by ConvC.
            SloDLY = 1000
            If MyU = 1 Then
                SloDLY = 1 / (P3.GeneralInfo.ConvC)
            ElseIf MyU >= 2 Then
                SloDLY = 1 / (P3.GeneralInfo.ConvC)
            End If

            ' The end node sits on the ground surface at X1. Its soil is sampled 0.1 below that
            ' point so the lookup falls inside the ground rather than on the surface boundary.
            LL_Y(NUMdzv) = MOD_DeepCalculator.Y_Surface(MyN, X1, MyST, MyWi, P3, False)
            LL_X(NUMdzv) = X1

            tmpI = ModMain.SoilAt_XYZ(MyN, LL_X(NUMdzv), LL_Y(NUMdzv) - (0.1), MyST, MyB, MyWi, MySoils _
                               , tempUserCode, False _
                               , DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)

            ' Angles are converted to radians. For SoilType 1, LL_C2k holds FRcv and LL_AWWPk
            ' holds FRpeak. For other soils both copy FR, so the later cv and pk passes use the
            ' same angle as the main pass.
            LL_C2(NUMdzv) = tmpI.c / SloDLY
            LL_PHI(NUMdzv) = tmpI.FR * PI / 180
            If tmpI.SoilType = 1 Then
                LL_C2k(NUMdzv) = tmpI.FRcv * PI / 180
                LL_AWWPk(NUMdzv) = tmpI.FRpeak * PI / 180
            Else
                LL_C2k(NUMdzv) = LL_PHI(NUMdzv)
                LL_AWWPk(NUMdzv) = LL_PHI(NUMdzv)
            End If

            LL_EL(NUMdzv) = MODwater.Water_EL(MyN, GWT, LL_X(NUMdzv), MyW.RES.X, DS.Staging(0).S(MyN))
            ' At the end node SVE receives the surface Y twice; at the other nodes the third
            ' argument is the node's LL_EL.
            LL_SU(NUMdzv) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, LL_X(NUMdzv), LL_Y(NUMdzv), LL_Y(NUMdzv), 0.0 _
                        , MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)

            ' X_Lim is the far end of the stage surface on the side the line runs toward: the last
            ' SurfaceR point when going right, the first SurfaceL point when going left. Later
            ' water lookups that take an X clamp it to this value.
            If (X1 >= X0) Then ' right flow
                X_Lim = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
                LL_YW(NUMdzv) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Min(LL_X(NUMdzv), X_Lim), LL_Y(NUMdzv), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
            Else 'LEFT FLOW
                X_Lim = MyST.SurfaceL(0).X
                LL_YW(NUMdzv) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Max(LL_X(NUMdzv), X_Lim), LL_Y(NUMdzv), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
            End If

            ' LL_Y1 is the ground surface above each node. At the end node it equals LL_Y, since
            ' that node lies on the surface. LL_YWS is the water pressure at the surface, floored
            ' at zero.
            LL_Y1(NUMdzv) = MOD_DeepCalculator.Y_Surface(MyN, LL_X(NUMdzv), MyST, MyWi, P3, False)

            If (X1 >= X0) Then ' right flow
                LL_YWS(NUMdzv) = Max(0, MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Min(LL_X(NUMdzv), X_Lim), LL_Y1(NUMdzv), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3))
            Else 'LEFT FLOW
                LL_YWS(NUMdzv) = Max(0, MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Max(LL_X(NUMdzv), X_Lim), LL_Y1(NUMdzv), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3))
            End If

            ' The start node is the given point (X0, Y), which may lie below ground. Its water
            ' lookups are not clamped to X_Lim.
            LL_Y(0) = Y
            LL_X(0) = X0

            tmpI = ModMain.SoilAt_XYZ(MyN, LL_X(0), LL_Y(0), MyST, MyB, MyWi, MySoils _
                               , tempUserCode, False _
                               , DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)

            LL_C2(0) = tmpI.c / SloDLY

            LL_PHI(0) = tmpI.FR * PI / 180

            ' LL_PHI2K is set to zero in both branches, so the LL_CcvAV averages built from it are
            ' zero as well.
            If tmpI.SoilType = 1 Then
                LL_PHI2K(0) = 0
                LL_C2k(0) = tmpI.FRcv * PI / 180
                LL_AWWPk(0) = tmpI.FRpeak * PI / 180
            Else
                LL_PHI2K(0) = 0
                LL_C2k(0) = LL_PHI(0)
                LL_AWWPk(0) = LL_PHI(0)
            End If

            LL_Alpha(NUMdzv) = 0.0
            If tmpI.SoilType = 1 Then
                LL_Alpha(NUMdzv) = -1.0
            End If

            LL_EL(0) = MODwater.Water_EL(MyN, GWT, LL_X(0), MyW.RES.X, DS.Staging(0).S(MyN))
            LL_SU(0) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, LL_X(0), LL_Y(0), LL_EL(0), 0.0, MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
            LL_YW(0) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, LL_X(0), LL_Y(0), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)

            ' Despite its name, SLICE_WIDTH is the slope dY/dX of the straight line from the start
            ' node to the end node, and it is used to interpolate the inner nodes. Example: a
            ' start at (0, -5) and an end at (5, 0) give 1.
            SLICE_WIDTH = (LL_Y(NUMdzv) - LL_Y(0)) / (LL_X(NUMdzv) - LL_X(0))
            LL_Y1(0) = MOD_DeepCalculator.Y_Surface(MyN, LL_X(0), MyST, MyWi, P3, False)

            LL_YWS(0) = Max(0, MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, LL_X(0), LL_Y1(0), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3))
            ' This is the water line force between the line point and the surface point at X0, and
            ' it becomes the left-node value for segment 0.
            LL_WayLen(0) = MODwater.Water_LineF(MyN, GWT, MyWi, MyST, LL_X(0), LL_Y(0), LL_X(0), LL_Y1(0), 1.0, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)

            ' Each pass samples inner node i and then builds segment KTA = i-1, which joins node
            ' i-1 and node i. The last segment is built after the loop, because the end node was
            ' already sampled before it.
            For i = 1 To NUMdzv - 1
                KTA = i - 1
                LL_X(i) = LL_X(0) + DX * i
                LL_Y(i) = LL_Y(0) + (LL_X(i) - LL_X(0)) * SLICE_WIDTH
                LL_EL(i) = MODwater.Water_EL(MyN, GWT, LL_X(i), MyW.RES.X, DS.Staging(0).S(MyN))

                tmpI = ModMain.SoilAt_XYZ(MyN, LL_X(i), LL_Y(i), MyST, MyB, MyWi, MySoils _
                                   , tempUserCode, False _
                                   , DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)

                LL_C2(i) = tmpI.c / SloDLY
                LL_PHI(i) = tmpI.FR * PI / 180
                If tmpI.SoilType = 1 Then
                    LL_PHI2K(i) = 0
                    IsClay = True
                    LL_C2k(i) = tmpI.FRcv * PI / 180
                    LL_AWWPk(i) = tmpI.FRpeak * PI / 180
                Else
                    LL_PHI2K(i) = 0
                    LL_C2k(i) = LL_PHI(i)
                    LL_AWWPk(i) = LL_PHI(i)
                End If

                LL_Alpha(i) = 0.0
                If tmpI.SoilType = 1 Then
                    LL_Alpha(i) = -1.0
                End If

                LL_SU(i) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, LL_X(i), LL_Y(i), LL_EL(i), 0.0, MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)

                If (X1 >= X0) Then
                    LL_YW(i) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Min(LL_X(i), X_Lim), LL_Y(i), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
                Else
                    LL_YW(i) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Max(LL_X(i), X_Lim), LL_Y(i), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
                End If

                LL_Y1(i) = MOD_DeepCalculator.Y_Surface(MyN, LL_X(i), MyST, MyWi, P3, False)

                If (X1 >= X0) Then
                    ' Inner nodes get their surface pressure from Water_U, while the two end nodes
                    ' use Water_UatXYZ.
                    LL_YWS(i) = Max(0, MODwater.Water_U(MyN, GWT, Min(LL_X(i), X_Lim), LL_Y1(i), MyW.RES.X, MyU, DS.ProjectInfo, DS))
                Else
                    LL_YWS(i) = Max(0, MODwater.Water_U(MyN, GWT, Max(LL_X(i), X_Lim), LL_Y1(i), MyW.RES.X, MyU, DS.ProjectInfo, DS))
                End If

                ' ARCLEN is the segment length along the line, and DELY is the length of the
                ' ground surface over the same X interval. WallSlope and Alpha2 are their
                ' inclinations in radians. Because DX keeps its sign, A1 is negative on leftward
                ' lines, so a line rising to the left gets a negative angle.
                LL_ARCLEN(KTA) = Math.Sqrt((LL_X(i) - LL_X(i - 1)) ^ 2 + (LL_Y(i) - LL_Y(i - 1)) ^ 2)
                LL_DELY(KTA) = Math.Sqrt((LL_X(i) - LL_X(i - 1)) ^ 2 + (LL_Y1(i) - LL_Y1(i - 1)) ^ 2)
                A1 = LL_X(i) - LL_X(i - 1)
                LL_WallSlope(KTA) = Math.Atan((LL_Y(i) - LL_Y(i - 1)) / (A1))
                LL_Alpha2(KTA) = Math.Atan((LL_Y1(i) - LL_Y1(i - 1)) / (A1))

                ' LL_WayLen(i) is the water line force at node i. Copying it into LL_WayLen2(KTA)
                ' gives each segment its right-node value, while LL_WayLen(KTA) already holds its
                ' left-node value, so the force loops work with the difference of the two.
                If (X1 >= X0) Then
                    LL_WayLen(i) = MODwater.Water_LineF(MyN, GWT, MyWi, MyST, Min(LL_X(i), X_Lim), LL_Y(i), Min(LL_X(i), X_Lim), LL_Y1(i), 1.0, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
                Else
                    LL_WayLen(i) = MODwater.Water_LineF(MyN, GWT, MyWi, MyST, Max(LL_X(i), X_Lim), LL_Y(i), Max(LL_X(i), X_Lim), LL_Y1(i), 1.0, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
                End If

                LL_WayLen2(KTA) = LL_WayLen(i)
                ' All three loads use the trapezoid rule. AW is the surface water pressure over
                ' the surface length, and JA is the line water pressure over the line length. DL
                ' is the vertical stress times the horizontal width, scaled by the earthquake
                ' vertical factor; the zero-weighted water terms add nothing. Example: SU values
                ' of 20 and 30 over a width of 0.5 give DL = 12.5.
                LL_AW(KTA) = (LL_YWS(i) + LL_YWS(i - 1)) * (LL_DELY(KTA)) / 2
                LL_SUM_AW = LL_SUM_AW + LL_AW(i - 1)
                LL_JA(KTA) = (LL_YW(i) + LL_YW(i - 1)) * (LL_ARCLEN(KTA)) / 2
                LL_SUM_JA = LL_SUM_JA + LL_JA(i - 1)
                LL_DL(KTA) = (LL_SU(i) + LL_SU(KTA) - 0 * LL_YWS(i) - 0 * LL_YWS(i - 1)) * Math.Abs(LL_X(i) - LL_X(i - 1)) / 2
                LL_DL(KTA) = LL_DL(KTA) * MyEQ_ay
                LL_SUM_DL = LL_SUM_DL + LL_DL(i - 1)
                ' Segment strengths are the mean of their two node values. LL_PHIcvAV averages the
                ' FRcv angles and LL_PHIpkAV averages the FRpeak angles.
                LL_PHI2(KTA) = (LL_PHI(i) + LL_PHI(i - 1)) / 2
                LL_COHESION(KTA) = (LL_C2(i) + LL_C2(i - 1)) / 2
                LL_PHIcvAV(KTA) = (LL_C2k(i) + LL_C2k(KTA)) / 2
                LL_PHIpkAV(KTA) = (LL_AWWPk(i) + LL_AWWPk(KTA)) / 2
                LL_CcvAV(KTA) = (LL_PHI2K(i) + LL_PHI2K(KTA)) / 2
            Next

            ' These lines close the last segment, between node NUMdzv-1 and the end node. Its
            ' LL_WayLen entry is taken again at node NUMdzv-1, and its LL_WayLen2 is set to zero,
            ' so the difference treats the surface end as zero.
            i = NUMdzv
            KTA = i - 1
            LL_ARCLEN(KTA) = Math.Sqrt((LL_X(i) - LL_X(i - 1)) ^ 2 + (LL_Y(i) - LL_Y(i - 1)) ^ 2)
            LL_DELY(KTA) = Math.Sqrt((LL_X(i) - LL_X(i - 1)) ^ 2 + (LL_Y1(i) - LL_Y1(i - 1)) ^ 2)
            If (X1 >= X0) Then
                LL_WayLen(KTA) = MODwater.Water_LineF(MyN, GWT, MyWi, MyST, Min(LL_X(i - 1), X_Lim), LL_Y(i - 1) _
                    , Min(LL_X(i - 1), X_Lim), LL_Y1(i - 1), 1.0, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            Else
                LL_WayLen(KTA) = MODwater.Water_LineF(MyN, GWT, MyWi, MyST, Max(LL_X(i - 1), X_Lim), LL_Y(i - 1) _
                    , Max(LL_X(i - 1), X_Lim), LL_Y1(i - 1), 1.0, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            End If

            LL_WayLen2(KTA) = 0

            If (X1 >= X0) Then
                LL_YW(i) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Min(LL_X(i), X_Lim), LL_Y(i), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
            Else
                LL_YW(i) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Max(LL_X(i), X_Lim), LL_Y(i), 0.0, MyU, DS.ProjectInfo, DS, MyW, P3)
            End If
            LL_EL(i) = MODwater.Water_EL(MyN, GWT, LL_X(i), MyWi.X, DS.Staging(0).S(MyN))

            LL_AW(KTA) = (LL_YWS(i) + LL_YWS(KTA)) * (LL_DELY(KTA)) / 2
            LL_SUM_AW = LL_SUM_AW + LL_AW(KTA)
            LL_JA(KTA) = (LL_YW(i) + LL_YW(KTA)) * (LL_ARCLEN(KTA)) / 2
            LL_SUM_JA = LL_SUM_JA + LL_JA(KTA)
            A1 = LL_X(i) - LL_X(KTA)
            LL_WallSlope(KTA) = Math.Atan((LL_Y(i) - LL_Y(KTA)) / A1)
            LL_Alpha2(KTA) = Math.Atan((LL_Y1(i) - LL_Y1(KTA)) / A1)
            LL_DL(KTA) = (LL_SU(i) + LL_SU(KTA) - 0 * LL_YWS(i) - 0 * LL_YWS(KTA)) * Math.Abs(LL_X(i) - LL_X(KTA)) / 2
            LL_DL(KTA) = LL_DL(KTA) * MyEQ_ay
            LL_SUM_DL = LL_SUM_DL + LL_DL(KTA)
            LL_PHI2(KTA) = (LL_PHI(i) + LL_PHI(KTA)) / 2
            LL_COHESION(KTA) = (LL_C2(i) + LL_C2(KTA)) / 2
            LL_PHIcvAV(KTA) = (LL_C2k(i) + LL_C2k(KTA)) / 2
            LL_PHIpkAV(KTA) = (LL_AWWPk(i) + LL_AWWPk(KTA)) / 2
            LL_CcvAV(KTA) = (LL_PHI2K(i) + LL_PHI2K(KTA)) / 2
            ' When R_Side = -1 every segment inclination is made non-negative, so the sin terms in
            ' the force loops keep one sign whichever way the line runs.
            If R_Side = -1 Then
                For i = 0 To NUMdzv - 1
                    LL_WallSlope(i) = Math.Abs(LL_WallSlope(i))
                Next
            End If

            ' MyDIR ends as the number of segments with a positive normal force minus the number
            ' with a negative one; segments with zero force leave it unchanged. MyDIRcv and
            ' MyDIRpk count the same way in their own passes.
            MyDIR = 0
            MyDIRcv = 0
            MyDIRpk = 0
            ' For each segment, SS = cosθ - tanφ·sinθ turns the driving load AV into the normal
            ' force N. The shear is T = N·tanφ + c·L minus the horizontal earthquake part. The
            ' segment force is N·sinθ + T·cosθ plus the water term. Example: θ = 60° and φ = 35°
            ' give SS ≈ 0.5 - 0.700·0.866 ≈ -0.11, so this pass stops.
            If UseClayRXB = False Then
                D1 = 1.0
                For i = 0 To NUMdzv - 1
                    SS = Math.Cos(LL_WallSlope(i)) - Math.Tan(LL_PHI2(i)) * Math.Sin(LL_WallSlope(i))
                    ' A negative SS ends this pass at once with a result of 0 and MyDIR = -1,
                    ' which discards the segments already summed.
                    If SS < 0 Then
                        MyDIR = -1
                        Rx_Pass_NEW = 0.0
                        Exit For
                    End If
                    ' AV is the vertical load, minus the line water load projected by |cosθ|, plus
                    ' the surface water load projected by |cos α|, plus the cohesion force times
                    ' sinθ.
                    AV = LL_LineF(i) + LL_JCT(i) + LL_DL(i) - LL_JA(i) * Math.Abs(Math.Cos(LL_WallSlope(i))) + LL_AW(i) * Math.Abs(Math.Cos(LL_Alpha2(i))) + D1 * LL_COHESION(i) * LL_ARCLEN(i) * Math.Sin(LL_WallSlope(i))
                    LL_DLY(i) = AV / SS
                    LL_DLY(i) += LL_DL(i) * MyEQ_ax * Math.Abs(Math.Sin(LL_WallSlope(i)))
                    If LL_DLY(i) > 0 Then MyDIR = MyDIR + 1
                    ' A negative normal force is cut to zero so it adds no friction, and it is
                    ' counted against MyDIR.
                    If LL_DLY(i) < 0 Then
                        LL_DLY(i) = 0
                        MyDIR = MyDIR - 1
                    End If
                    LL_TILO(i) = LL_DLY(i) * Math.Tan(LL_PHI2(i)) + LL_COHESION(i) * LL_ARCLEN(i)
                    LL_TILO(i) += -LL_DL(i) * MyEQ_ax * Math.Abs(Math.Cos(LL_WallSlope(i)))
                    LL_TERTI += LL_DLY(i)
                    SLICE_F = LL_DLY(i) * Math.Sin(LL_WallSlope(i)) + LL_TILO(i) * Math.Cos(LL_WallSlope(i))
                    ' The water term is the right-node line force minus the left-node one, plus
                    ' the line water load times sinθ, minus the surface water load times sin α
                    ' with the sign of R_Side.
                    SHEAR_STRENGTH2 = LL_WayLen2(i) + LL_JA(i) * Math.Sin(LL_WallSlope(i)) - LL_WayLen(i) - LL_AW(i) * Math.Sin(LL_Alpha2(i)) * R_Side
                    LL_SUMA += SHEAR_STRENGTH2
                    SLICE_F = SLICE_F + SHEAR_STRENGTH2
                    ' When R_Side = 1, negative segment forces are dropped. When R_Side = -1,
                    ' magnitudes are taken. Any other value keeps the sign.
                    If R_Side = 1 Then
                        SLICE_F = Max(SLICE_F, 0)
                    ElseIf R_Side = -1 Then
                        SLICE_F = Math.Abs(SLICE_F)
                    End If
                    Rx_Pass_NEW = Rx_Pass_NEW + SLICE_F
                Next
            Else
                ' With UseClayRXB the main pass runs the same balance, but a negative SS only
                ' resets the running sum to 0 and sets MyDIR = -1. The loop does not stop, so
                ' later segments still add to the sum and still change MyDIR.
                D1 = 1.0
                For i = 0 To NUMdzv - 1
                    SS = Math.Cos(LL_WallSlope(i)) - Math.Tan(LL_PHI2(i)) * Math.Sin(LL_WallSlope(i))
                    If SS < 0 Then
                        MyDIR = -1
                        Rx_Pass_NEW = 0.0
                    End If
                    AV = LL_LineF(i) + LL_JCT(i) + LL_DL(i) - LL_JA(i) * Math.Abs(Math.Cos(LL_WallSlope(i))) + LL_AW(i) * Math.Abs(Math.Cos(LL_Alpha2(i))) + D1 * LL_COHESION(i) * LL_ARCLEN(i) * Math.Sin(LL_WallSlope(i))
                    LL_DLY(i) = AV / SS
                    LL_DLY(i) = LL_DLY(i) + LL_DL(i) * MyEQ_ax * Math.Abs(Math.Sin(LL_WallSlope(i)))
                    If LL_DLY(i) > 0 Then MyDIR = MyDIR + 1
                    If LL_DLY(i) < 0 Then
                        LL_DLY(i) = 0.0
                        MyDIR = MyDIR - 1
                    End If
                    LL_TILO(i) = LL_DLY(i) * Math.Tan(LL_PHI2(i)) + LL_COHESION(i) * LL_ARCLEN(i)
                    LL_TILO(i) = LL_TILO(i) + -LL_DL(i) * MyEQ_ax * Math.Abs(Math.Cos(LL_WallSlope(i)))
                    LL_TERTI += LL_DLY(i)
                    SLICE_F = LL_DLY(i) * Math.Sin(LL_WallSlope(i)) + LL_TILO(i) * Math.Cos(LL_WallSlope(i))
                    SHEAR_STRENGTH2 = LL_WayLen2(i) + LL_JA(i) * Math.Sin(LL_WallSlope(i)) - LL_WayLen(i) - LL_AW(i) * Math.Sin(LL_Alpha2(i)) * R_Side
                    LL_SUMA = LL_SUMA + SHEAR_STRENGTH2
                    SLICE_F = SLICE_F + SHEAR_STRENGTH2
                    If R_Side = 1 Then
                        SLICE_F = Max(SLICE_F, 0)
                    ElseIf R_Side = -1 Then
                        SLICE_F = Math.Abs(SLICE_F)
                    End If
                    Rx_Pass_NEW = Rx_Pass_NEW + SLICE_F
                Next
                ' RX_cv and RX_pk start out as the main result and are then replaced by the
                ' results of their own passes below.
                RX_cv = Rx_Pass_NEW
                RX_pk = Rx_Pass_NEW

                ' The second pass repeats the balance with the averaged FRcv angle, using LL_CcvAV
                ' as cohesion; that cohesion is zero because LL_PHI2K is zero. A negative SS
                ' resets RX_RX0 and sets MyDIRcv = -1 but does not stop the loop.
                For i = 0 To NUMdzv - 1
                    SS = Math.Cos(LL_WallSlope(i)) - Math.Tan(LL_PHIcvAV(i)) * Math.Sin(LL_WallSlope(i))
                    If SS < 0 Then
                        MyDIRcv = -1
                        RX_RX0 = 0.0
                    End If

                    AV = LL_LineF(i) + LL_JCT(i) + LL_DL(i) - LL_JA(i) * Math.Abs(Math.Cos(LL_WallSlope(i))) + LL_AW(i) * Math.Abs(Math.Cos(LL_Alpha2(i))) + D1 * LL_CcvAV(i) * LL_ARCLEN(i) * Math.Sin(LL_WallSlope(i))

                    LL_DLY(i) = AV / SS
                    LL_DLY(i) = LL_DLY(i) + LL_DL(i) * MyEQ_ax * Math.Abs(Math.Sin(LL_WallSlope(i)))
                    If LL_DLY(i) > 0 Then MyDIRcv = MyDIRcv + 1
                    If LL_DLY(i) < 0 Then
                        LL_DLY(i) = 0
                        MyDIRcv = MyDIRcv - 1
                    End If
                    LL_TILO(i) = LL_DLY(i) * Math.Tan(LL_PHIcvAV(i)) + LL_CcvAV(i) * LL_ARCLEN(i)
                    LL_TILO(i) = LL_TILO(i) + -LL_DL(i) * MyEQ_ax * Math.Abs(Math.Cos(LL_WallSlope(i)))
                    LL_TERTI += LL_DLY(i)
                    SLICE_F = LL_DLY(i) * Math.Sin(LL_WallSlope(i)) + LL_TILO(i) * Math.Cos(LL_WallSlope(i))

                    SHEAR_STRENGTH2 = LL_WayLen2(i) + LL_JA(i) * Math.Sin(LL_WallSlope(i)) - LL_WayLen(i) - LL_AW(i) * Math.Sin(LL_Alpha2(i)) * R_Side
                    LL_SUMA = LL_SUMA + SHEAR_STRENGTH2
                    SLICE_F = SLICE_F + SHEAR_STRENGTH2

                    If R_Side = 1 Then
                        SLICE_F = Max(SLICE_F, 0)
                    ElseIf R_Side = -1 Then
                        SLICE_F = Math.Abs(SLICE_F)
                    End If
                    RX_RX0 = RX_RX0 + SLICE_F
                Next

                RX_cv = RX_RX0

                ' The third pass uses the averaged FRpeak angle with the same zero cohesion, and
                ' it accumulates into RX_RX1 and MyDIRpk.
                For i = 0 To NUMdzv - 1
                    SS = Math.Cos(LL_WallSlope(i)) - Math.Tan(LL_PHIpkAV(i)) * Math.Sin(LL_WallSlope(i))
                    If SS < 0 Then
                        MyDIRpk = -1
                        RX_RX1 = 0.0
                    End If

                    AV = LL_LineF(i) + LL_JCT(i) + LL_DL(i) - LL_JA(i) * Math.Abs(Math.Cos(LL_WallSlope(i))) + LL_AW(i) * Math.Abs(Math.Cos(LL_Alpha2(i))) + D1 * LL_CcvAV(i) * LL_ARCLEN(i) * Math.Sin(LL_WallSlope(i))

                    LL_DLY(i) = AV / SS
                    LL_DLY(i) = LL_DLY(i) + LL_DL(i) * MyEQ_ax * Math.Abs(Math.Sin(LL_WallSlope(i)))
                    If LL_DLY(i) > 0 Then MyDIRpk = MyDIRpk + 1
                    If LL_DLY(i) < 0 Then
                        LL_DLY(i) = 0
                        MyDIRpk = MyDIRpk - 1
                    End If
                    LL_TILO(i) = LL_DLY(i) * Math.Tan(LL_PHIpkAV(i)) + LL_CcvAV(i) * LL_ARCLEN(i)
                    LL_TILO(i) = LL_TILO(i) + -LL_DL(i) * MyEQ_ax * Math.Abs(Math.Cos(LL_WallSlope(i)))
                    LL_TERTI += LL_DLY(i)
                    SLICE_F = LL_DLY(i) * Math.Sin(LL_WallSlope(i)) + LL_TILO(i) * Math.Cos(LL_WallSlope(i))

                    SHEAR_STRENGTH2 = LL_WayLen2(i) + LL_JA(i) * Math.Sin(LL_WallSlope(i)) - LL_WayLen(i) - LL_AW(i) * Math.Sin(LL_Alpha2(i)) * R_Side
                    LL_SUMA = LL_SUMA + SHEAR_STRENGTH2
                    SLICE_F = SLICE_F + SHEAR_STRENGTH2

                    If R_Side = 1 Then
                        SLICE_F = Max(SLICE_F, 0)
                    ElseIf R_Side = -1 Then
                        SLICE_F = Math.Abs(SLICE_F)
                    End If
                    RX_RX1 = RX_RX1 + SLICE_F
                Next

                ' RX_cv and RX_pk are returned without clamping, unlike the function's own result.
                RX_cv = RX_RX0
                RX_pk = RX_RX1
            End If
        End If
        ' The result is clamped at zero. The DX = 0 path also reaches this line, and there the
        ' result stays 0.
        Rx_Pass_NEW = Max(Rx_Pass_NEW, 0)
    End Function

End Module
End Namespace
