' Computes, for one stage, the extra lateral pressure on the wall from a sloping ground surface by
' searching, at each wall node below the ground point on the active side, for the trial wedge
' position that gives the largest resultant from RightWedgeActiveCFS or LeftWedgeActiveCFS. The
' search is an iterative three-point fit along the ground: Mod_Math.CalculateQuadraticDerivative
' proposes the next trial x, and the search stops on convergence, on stalling or when it leaves
' the scan band. Each node's maximum goes to PA and PrsureSearch. The same wedge is then re-run at
' the best x with the last two flags inverted. The depth gradient of the difference between the
' two runs is smoothed and added to myW.QpresI and QpresJ.
Option Strict Off
Imports DEEPEX2014.MODsoils
Imports MathNet.Numerics.Distributions
Imports MathNet.Numerics.LinearRegression
Imports MathNet.Numerics.Statistics
Imports Newtonsoft.Json.Linq
Imports System.Runtime.CompilerServices

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' DR_Side selects the side: 1 runs the right-slope search and -1 runs the left-slope search.
    ''' Any other value runs neither search, so every difference stays zero and nothing is added to
    ''' the wall loads. MyN is the stage index used for the Fr(MyN) and Qpres(…, MyN) lookups.
    ''' </summary>
    Public Sub Calculate_ActiveP_Slope_Wall_WithActiveCFS_NewtonRapson_AndSurcharge(MyN As Integer, DR_Side As Integer, ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByRef MyST As Stage, ByRef MySTF As Stage, ByRef MyB As Boring, PlaceInArray As Boolean, ByRef PA() As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseOptimizationB As Boolean, ByRef TXT_Up As TextBox, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef UserSoilCase1 As Integer, InitialSurfaceWithSurcharges As Boolean)
        Dim tempS As Double
        Dim Zdelp As Double
        Dim delp As Double
        ' FirstStepRelaxation, TotalTestCount, the GWT_* factors and several scratch variables are
        ' declared here but not used in the search that follows.
        Dim FirstStepRelaxation As Double = 0.02 ' inital offset for GradientSearch
        Dim maxX As Double
        Dim MaxY As Double
        Dim tempX As Double
        Dim XL_Scan As Double
        Dim XR_Scan As Double
        Dim OptiB As Double
        Dim YL_Scan As Double
        Dim YR_Scan As Double
        Dim OptiY As Double
        Dim TotalTestCount As Integer = 0
        Dim Ideal_iz As Integer
        Dim i As Integer
        ' Each work array spans indices 0 to Nd, one entry per wall node, to match the indexing of
        ' myW.RES.EL.
        Dim MaxI As Integer = myW.Nd()
        Dim TempACT(MaxI) As Double
        Dim GWT_Test_Active_P(MaxI) As Double
        Dim GWT_Test_Depth(MaxI) As Double
        Dim PrsureSearch(MaxI) As Double
        Dim UpperLimitSearch As Integer = 10
        Dim RA As Integer
        Dim ACTVE_FS As Double
        Dim Delta_Luo As Double = 1
        Dim RamBuster As Double = 1.25
        Dim Eix2D As Integer
        Dim GWT_Factor_Resolution As Double
        Dim GWT_Results As MOD_SlopeStabl.pStabilityResults
        Dim GWT_Results3D As MOD_SlopeStabl.pStabilityResults


        ' ACTVE_FS and RamBuster scale the lower and upper edges of the horizontal scan band. A
        ' zero minimum in the stage settings falls back to 0.75.
        ACTVE_FS = MyST.WedgeSettings.Wedge_ACTmin
        If ACTVE_FS = 0 Then ACTVE_FS = 0.75
        ' The upper multiplier is raised to at least the lower one, so XR_Scan is never smaller
        ' than XL_Scan for the same node.
        RamBuster = MyST.WedgeSettings.Wedge_ACTmax
        RamBuster = Math.Max(RamBuster, ACTVE_FS)
        Dim OriginalStep As Double = ACTVE_FS
        Dim OriginalStep2 As Double = RamBuster
        Dim GWT_LeftE As Double
        Dim GWT_RightE As Double
        Dim Mystuff As String
        If Not (MyScratch Is Nothing) Then
            MyScratch.WriteMSG("        ACTIVE PRESSURES DUE TO SOIL BASED ON A SLICE INTERGRATION METHOD")
        End If
        ' Fills GWT_LeftE and GWT_RightE with the stage water elevations on each side of the wall
        ' x. Nothing below reads them.
        myST.GetLeftRightWaterElev(GWT_LeftE, GWT_RightE, myW.RES.x)
        Dim pcentX As Integer
        Dim AutoCalc_SearchFor_YbyLimits As Boolean = False
        Dim The_AUTO_SEARCH_LimitS As MOD_SlopeStabl.SlopeSearch
        The_AUTO_SEARCH_LimitS = New MOD_SlopeStabl.SlopeSearch
        ' All four automatic x-limits start at zero for either side before the limits object is
        ' handed to the 3D limit routine.
        If DR_Side <= 0 Then
            The_AUTO_SEARCH_LimitS.AUTO_XLmin = 0
            The_AUTO_SEARCH_LimitS.AUTO_XLmax = 0
            The_AUTO_SEARCH_LimitS.AUTO_XRmax = 0
            The_AUTO_SEARCH_LimitS.AUTO_XRmin = 0
        Else
            The_AUTO_SEARCH_LimitS.AUTO_XLmax = 0
            The_AUTO_SEARCH_LimitS.AUTO_XLmin = 0
            The_AUTO_SEARCH_LimitS.AUTO_XRmin = 0
            The_AUTO_SEARCH_LimitS.AUTO_XRmax = 0
        End If

        Dim SurfaceX() As Double
        Dim SurfaceY() As Double
        ' SurfaceX and SurfaceY receive the ground-surface polyline for stage MyN, and every wedge
        ' evaluation below reuses that polyline.
        MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, SurfaceX, SurfaceY, True)

        ' The out-of-plane limits worked out here give y3DMIN and Y3DMAX, which are passed
        ' unchanged into every wedge call.
        Dim Critical_3D_TEST = New MOD_SlopeActivePassive.CriticalFailureSearch
        Critical_3D_TEST.SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, The_AUTO_SEARCH_LimitS, P3)
        Dim y3DMIN As Double = Critical_3D_TEST.YlimMIN
        Dim Y3DMAX As Double = Critical_3D_TEST.YlimMax
        Dim cdn As Integer
        Dim i_root As Integer
        ' These settings are applied after SetOutOfPlane3Dlimits has already received the object.
        The_AUTO_SEARCH_LimitS.AUTO_Use = True
        The_AUTO_SEARCH_LimitS.Type = MOD_SlopeStabl.pStabilityResults.WallStabilityMethod.Ordinary_Fellinius
        If DR_Side <> 1 Then GoTo SkipThisRight
        '' RIGHT ACTIVE PRESSURES. From the slope to the right of the wall
        i_root = Find_iAtEL(myW, myST.SurfaceR(0).Y)
        ' i_root is the node at the elevation of the first right-surface point, clamped to zero.
        ' Nodes at or above it get no slope pressure.
        i_root = Math.Max(i_root, 0)
        For i = 0 To i_root
            PrsureSearch(i) = 0
        Next
        ' When the ground point is at or below the wall tip, no node is left to search, so the
        ' right-side loop is skipped entirely.
        If i_root >= myW.Nd Then GoTo SkipSearchAlreadyFixed
        For i = i_root + 1 To myW.Nd
REDOLOOP2:
            If UseOptimizationB = False Then
                ACTVE_FS = OriginalStep
                RamBuster = OriginalStep2
            End If

            cdn = -1

            Dim Zp() As Double = Nothing
            Dim Slice_Pressure() As Double = Nothing
            RA = 0
            PrsureSearch(i) = 0
            Dim TESTPressure As Double = 0
            ' H = EL(i_root) − EL(i) is the depth of node i below the ground point, and every scan
            ' width in this loop is proportional to it.
            Zdelp = Math.Min(0.25, 0.02 * (myW.RES.EL(i_root) - myW.RES.EL(i)))
            '' Starting Wall Guess out of bounds
            XL_Scan = (myW.RES.EL(i_root) - myW.RES.EL(i)) * ACTVE_FS * Math.Tan(Math.PI / 4 - myW.SpRJ(i).Fr(MyN) / 2)
            XR_Scan = (myW.RES.EL(i_root) - myW.RES.EL(i)) * RamBuster * Math.Tan(Math.PI / 4 - myW.SpRJ(i).Fr(MyN) / 2)

            ' OptiB still holds the previous node's best x here, so past the first few nodes the
            ' upper edge is widened to at least 1.4 times that value.
            If i > 5 Then XR_Scan = Math.Max(XR_Scan, OptiB * 1.4)
            ' With optimization on and more than ten nodes below the ground point, the band is
            ' re-centred on the previous optimum. For example, H = 20 and OptiB = 9 give a lower
            ' edge of max(8.5, 0.5) = 8.5 and an upper edge of 11.
            If UseOptimizationB And i > i_root + 10 Then ''' Used previous Minimum Calcs
                XL_Scan = Math.Max(OptiB - 0.025 * (myW.RES.EL(i_root) - myW.RES.EL(i)), 0.025 * (myW.RES.EL(i_root) - myW.RES.EL(i)))
                XR_Scan = OptiB + 0.1 * (myW.RES.EL(i_root) - myW.RES.EL(i))

            End If
            ' Zdelp is zero only when node i is level with the ground point (H = 0). A zero-width
            ' band would then collapse, so the upper edge is nudged to the right of SurfaceR(0).X.
            ' Zdelp itself is recomputed below.
            If Zdelp = 0 Then
                Zdelp = 0.025 * MyWinst.L
                If XR_Scan = XL_Scan Then
                    If XR_Scan = myW.RES.x Then XR_Scan = myST.SurfaceR(0).X + 0.01
                    If XL_Scan = myW.RES.x Then XR_Scan = myST.SurfaceR(0).X + 0.05 * MyWinst.L
                End If

            End If

            RA = 0
            'The Right Slope
            tempS = (myST.SurfaceR(0).X + XR_Scan + myST.SurfaceR(0).X + XL_Scan) / 2
            ' The search starts at the unscaled offset H·tan(π/4 − Fr/2) from the surface point;
            ' the midpoint computed just before is discarded.
            tempS = myST.SurfaceR(0).X + (myW.RES.EL(i_root) - myW.RES.EL(i)) * Math.Tan(Math.PI / 4 - myW.SpRJ(i).Fr(MyN) / 2)
            ' The initial bracket is a tenth of the band width, centred on the start. With a band
            ' of 4.33 to 7.22, the width is 0.289, so the bracket points lie ±0.144 from tempS.
            Zdelp = Math.Abs(XR_Scan - XL_Scan) / 10 '0.125 is good
            maxX = tempS - Zdelp / 2
            MaxY = tempS + Zdelp / 2
            Dim Press_maxX As Double = RightWedgeActiveCFS(i, myST, MyN, myW, maxX, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
            Dim Press_MaxY As Double = RightWedgeActiveCFS(i, myST, MyN, myW, MaxY, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
            ' The seed maximum is the larger of the two bracket evaluations, so a value is stored
            ' even if the loop exits on its first pass.
            PrsureSearch(i) = Math.Max(Press_maxX, Press_MaxY)
            Dim Ep_hi As Integer = 0
            ' gradeRel and gradeRer are the absolute x limits of the scan band. A proposed step
            ' outside them ends the search.
            Dim gradeRel As Double = myST.SurfaceR(0).X + XL_Scan '' borders 1.5 near SurfaceR 0
            Dim gradeRer As Double = myST.SurfaceR(0).X + XR_Scan '' borders 1.5 near SurfaceR 0
            Dim GradientAmount As Double = 0.0001
            Dim GradF As Double = 0
            Dim GradB As Double = 0
            Dim GradG As Double = 0
            Dim MOO As Double = tempS
            RA = 0
            ' The loop is capped at 100 trial positions. GradF keeps the first evaluation, GradB
            ' the previous one, and MOO the x of the last increase, which becomes the node's
            ' optimum.
            Do While Ep_hi < 100
                Dim pSearch As Double = RightWedgeActiveCFS(i, myST, MyN, myW, tempS, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)

                PrsureSearch(i) = Math.Max(PrsureSearch(i), pSearch)
                ' An increase converges once the relative change from the previous value drops
                ' below 1e-4. For example, 50.002 after 50.000 gives 4e-5, so the search stops at
                ' pSearch.
                If pSearch > GradB Then
                    If Ep_hi >= 1 Then
                        Dim paramAR As Double = Math.Abs((pSearch - GradB) / pSearch)
                        If paramAR < GradientAmount Then
                            PrsureSearch(i) = pSearch
                            MOO = tempS
                            Exit Do
                        Else
                            RA = 0
                        End If
                    Else
                        GradF = pSearch
                    End If
                    GradB = pSearch
                    MOO = tempS
                Else
                    ' RA counts trial positions that did not raise the pressure and is reset only
                    ' by a non-converged increase.
                    RA += 1

                    ' After ten such positions, the search settles on the first evaluation only if
                    ' that value beats both the current and the previous one; otherwise it carries
                    ' on.
                    If RA >= 10 Then
                        If GradF > pSearch And GradF > GradB Then
                            PrsureSearch(i) = GradF
                            MOO = tempS
                            Exit Do
                        End If
                    End If
                End If
                ' The next trial x is tempS plus half the value returned from the three current
                ' (x, pressure) pairs, and Zdelp becomes the size of that step.
                Dim NewSx As Double = Mod_Math.CalculateQuadraticDerivative(maxX, Press_maxX, tempS, pSearch, MaxY, Press_MaxY)
                Dim gradrelationw As Double = tempS + (NewSx) / 2
                Zdelp = Math.Abs(gradrelationw - tempS)
                ' A step leaving the band ends the search with the previous value, rather than
                ' evaluating a wedge outside the allowed range.
                If gradrelationw < gradeRel Or gradrelationw > gradeRer Then
                    PrsureSearch(i) = GradB
                    Exit Do
                End If
                GradB = pSearch
                ' The bracket slides in the direction of the step. The current point becomes the
                ' trailing bracket point, and the leading one is placed half a step beyond the new
                ' x, clipped to the band and re-evaluated. A zero step ends the search.
                If gradrelationw > tempS Then
                    maxX = tempS
                    Press_maxX = pSearch
                    MaxY = Math.Min(gradeRer, gradrelationw + Zdelp / 2)
                    Press_MaxY = RightWedgeActiveCFS(i, myST, MyN, myW, MaxY, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
                ElseIf gradrelationw < tempS Then
                    MaxY = tempS
                    Press_MaxY = pSearch
                    maxX = Math.Max(gradeRel, gradrelationw - Zdelp / 2)
                    Press_maxX = RightWedgeActiveCFS(i, myST, MyN, myW, maxX, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
                Else

                    PrsureSearch(i) = GradB
                    Exit Do

                End If
                tempS = gradrelationw
                Ep_hi += 1
            Loop
            ' The best x is kept in OptiB, so the next node can widen or re-centre its band around
            ' it.
            OptiB = MOO
            PA(i) = PrsureSearch(i)
            Dim ResetText As Boolean = Not (InitialSurfaceWithSurcharges)
            ' The winning wedge is evaluated again with the last two flags inverted. The
            ' difference between this value and PrsureSearch(i) is the part of the pressure the
            ' later loops turn into a load.
            GWT_Test_Active_P(i) = RightWedgeActiveCFS(i, myST, MyN, myW, OptiB, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, ResetText, ResetText)

            If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
        Next
SkipSearchAlreadyFixed:

SkipThisRight:
        '-----------------------------------------------------------------------------------
        ' COMPLETE RIGHT SIDE: Begin on the left side.
        Dim CFS_Passive_P_Str() As String
        Dim i_OfWedge As Integer

        Dim Act_Safety As Double = 0.25

        Dim bb As Integer
        Dim MA_tempCol As Double
        Dim Zp1() As Double

        Dim NDS As Integer
        ' The left-side search mirrors the right one, with positions measured leftwards from the
        ' wall x.
        If DR_Side <> -1 Then GoTo SkipThisLeft
        '' Right surcharge can only apply for Right Side Passive. No Left side Passive.
        i_OfWedge = Find_iAtEL(myW, myST.SurfaceL((myST.SurfaceL.GetUpperBound(0))).Y)
        i_OfWedge = Math.Max(i_OfWedge, 0)
        For i = 0 To i_OfWedge
            PrsureSearch(i) = 0
        Next
        ' As on the right, a ground point at or below the wall tip leaves no nodes to search.
        If i_OfWedge >= myW.Nd Then GoTo SkipSearchAlreadyFixedLEft
        For i = i_OfWedge + 1 To myW.Nd
REDOLOOP3:
            If UseOptimizationB = False Then
                ACTVE_FS = OriginalStep
                RamBuster = OriginalStep2
            End If
            cdn = -1

            Dim Zp() As Double = Nothing
            Dim Slice_Pressure() As Double = Nothing

            PrsureSearch(i) = 0
            Dim TESTPressure As Double = 0
            Zdelp = Math.Min(0.25, 0.02 * (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)))
            '' Starting Wall Guess out of bounds
            XL_Scan = (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)) * ACTVE_FS * Math.Tan(Math.PI / 4 - myW.SpLJ(i).Fr(MyN) / 2)
            XR_Scan = (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)) * RamBuster * Math.Tan(Math.PI / 4 - myW.SpLJ(i).Fr(MyN) / 2)

            ' Unlike the right side, the band is widened from OptiB only when optimization is on.
            If i > 5 Then
                If UseOptimizationB Then XR_Scan = Math.Max(XR_Scan, OptiB * 1.4)
            End If
            RA = 0
            ' The lower edge here is floored at 0.0025·H, whereas the right side uses 0.025·H.
            If UseOptimizationB And i > i_OfWedge + 10 Then ''' Used previous Minimum Calcs
                XL_Scan = Math.Max(OptiB - 0.025 * (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)), 0.0025 * (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)))
                XR_Scan = OptiB + 0.1 * (myW.RES.EL(i_OfWedge) - myW.RES.EL(i))
            End If
            If Zdelp = 0 Then
                Zdelp = 0.025 * myW.RES.L
            End If
            ' When both edges sit exactly on the wall x, the band is pushed leftwards so the
            ' bracket has a nonzero width.
            If XR_Scan = XL_Scan And XR_Scan = myW.RES.x Then
                If XR_Scan = myW.RES.x Then XR_Scan = myW.RES.x - 0.01
                If XL_Scan = myW.RES.x Then XR_Scan = myW.RES.x - 0.05 * myW.RES.L
            End If
            OptiB = myW.RES.x - (XR_Scan + XL_Scan) / 2
            tempS = (myW.RES.x - XR_Scan + myW.RES.x - XL_Scan) / 2
            Zdelp = Math.Abs(XR_Scan - XL_Scan) / 10 '0.125 is good
            ' The start replaces the band midpoint and the OptiB value set just above; the loop
            ' later overwrites OptiB with BXscr.
            tempS = myW.RES.x - (myW.RES.EL(i_OfWedge) - myW.RES.EL(i)) * Math.Tan(Math.PI / 4 - myW.SpLJ(i).Fr(MyN) / 2)

            maxX = tempS - Zdelp / 2
            Dim maxx2 As Double = tempS + Zdelp / 2

            ' gradeLex is the left limit, taken from the wider offset, and gradeRex is the right
            ' limit, so gradeLex ≤ gradeRex whenever XL_Scan ≤ XR_Scan.
            Dim gradeLex As Double = myW.RES.x - XR_Scan '' borders 1.5 near SurfaceL 0
            Dim gradeRex As Double = myW.RES.x - XL_Scan '' borders 1.5 near SurfaceL 0

            Dim Press_maxX As Double = LeftWedgeActiveCFS(i, myST, MyN, myW, maxX, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
            Dim Press_maxx2 As Double = LeftWedgeActiveCFS(i, myST, MyN, myW, maxx2, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)

            Dim Ep_hi As Integer = 0
            Dim ErrorRV As Double = 0.0001
            Dim GradF As Double = 0
            Dim GradB As Double = 0
            Dim GradG As Double = 0
            Dim BXscr As Double = tempS
            Dim pSearch As Double = 0
            RA = 0
            PrsureSearch(i) = Math.Max(Press_maxX, Press_maxx2)
            ' The roles of the trackers are swapped from the right side: GradB holds the first
            ' evaluation, GradG the previous one, and BXscr the x of the last increase.
            Do While Ep_hi < 100

                Dim musole As Integer = i
                pSearch = LeftWedgeActiveCFS(musole, myST, MyN, myW, tempS, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)

                ' The running maximum is raised only on a non-converged increase, not on every
                ' evaluation as on the right side.
                If pSearch > GradG Then ''Max
                    If Ep_hi >= 1 Then
                        Dim paramAR As Double = Math.Abs((pSearch - GradG) / pSearch)
                        If paramAR < ErrorRV Then
                            PrsureSearch(i) = pSearch
                            BXscr = tempS
                            Exit Do
                        Else
                            PrsureSearch(i) = Math.Max(PrsureSearch(i), pSearch)
                            RA = 0
                        End If
                    Else
                        GradB = pSearch
                    End If
                    GradG = pSearch
                    BXscr = tempS
                Else
                    RA += 1
                    ' After ten non-increasing positions, the left search always stops. It takes
                    ' the first value if that beats both the current and the previous one, and the
                    ' larger of the first and current values otherwise.
                    If RA >= 10 Then
                        If GradB > pSearch And GradB >= GradG Then
                            PrsureSearch(i) = GradB
                            BXscr = tempS
                            Exit Do

                        End If
                        ' BXscr is not moved on this exit, so OptiB stays at the last improving
                        ' position.
                        PrsureSearch(i) = Math.Max(GradB, pSearch)
                        Exit Do
                    End If

                End If

                ' The step rule, band check and bracket sliding below match the right side, with
                ' maxx2 as the right bracket point.
                Dim NewSx As Double = Mod_Math.CalculateQuadraticDerivative(maxX, Press_maxX, tempS, pSearch, maxx2, Press_maxx2)
                Dim gradrelationw As Double = tempS + (NewSx) / 2
                Zdelp = Math.Abs(gradrelationw - tempS)
                If gradrelationw < gradeLex Or gradrelationw > gradeRex Then
                    PrsureSearch(i) = GradG
                    Exit Do
                End If
                GradG = pSearch

                If gradrelationw > tempS Then
                    maxX = tempS
                    Press_maxX = pSearch
                    maxx2 = Math.Min(gradeRex, gradrelationw + Zdelp / 2)
                    Press_maxx2 = LeftWedgeActiveCFS(musole, myST, MyN, myW, maxx2, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
                ElseIf gradrelationw < tempS Then
                    maxx2 = tempS
                    Press_maxx2 = pSearch
                    maxX = Math.Max(gradeLex, gradrelationw - Zdelp / 2)
                    Press_maxX = LeftWedgeActiveCFS(musole, myST, MyN, myW, maxX, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, InitialSurfaceWithSurcharges, InitialSurfaceWithSurcharges)
                Else
                    PrsureSearch(i) = GradG
                    Exit Do
                End If
                tempS = gradrelationw
                Ep_hi += 1
            Loop

            OptiB = BXscr
            PA(i) = PrsureSearch(i)

            Dim ResetText As Boolean = Not (InitialSurfaceWithSurcharges)
            ' As on the right, this inverted-flag run at the best x supplies the second term of
            ' the pressure difference.
            GWT_Test_Active_P(i) = LeftWedgeActiveCFS(i, myST, MyN, myW, OptiB, Critical_3D_TEST, DS, tempUserCode, DR_Side, MyB, MySoils, MOD_DrawDeepEX2D.nWINDEX, TXT_Up, UserSoilCase1, UseCustomLineMode, SurfaceX, SurfaceY, False, y3DMIN, Y3DMAX, AutoCalc_SearchFor_YbyLimits, MyScratch, False, P3, ResetText, ResetText)
        Next
SkipSearchAlreadyFixedLEft:
SkipThisLeft:
        ' The message is only a progress note for long walls (more than 50 nodes) from stage 3
        ' onwards, when optimization is off.
        If UseOptimizationB = False Then
            If myW.Nd > 50 And MyN >= 3 Then
                Calc_Message = "Reset text to speed up performance" & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("        " & Calc_Message)
            End If
        End If
        '''FORCES CALCULATIONG
        Dim PA_Zdel_I As Double = 0
        Dim PA_Zdel_J As Double = 0
        Dim NMAX As Integer = myW.Nd
        Dim PA_Final_Zdel_I(NMAX) As Double
        Dim PA_Final_Zdel_J(NMAX) As Double
        Dim PL_tempH(NMAX) As Double
        ' Left and right walls need to be joined
        If InitialSurfaceWithSurcharges = False Then
            For i = 1 To NMAX

                PA_Zdel_J = GWT_Test_Active_P(i - 1) - PrsureSearch(i - 1)
                PA_Zdel_I = GWT_Test_Active_P(i) - PrsureSearch(i)
                If PA_Zdel_I > 0 Then
                    ' The load intensity is the change in that resultant difference between
                    ' adjacent nodes per unit of elevation drop. For example, 0 at i−1, 2.0 at i
                    ' and a drop of 0.5 give 4.0, rounded to RoundF + 2 digits.
                    Zdelp = Math.Round((PA_Zdel_I - PA_Zdel_J) / (myW.RES.EL(i - 1) - myW.RES.EL(i)), DS.ProjectInfo.RoundF + 2)
                    PA_Final_Zdel_I(i - 1) = Zdelp
                    PA_Final_Zdel_J(i) = Zdelp
                End If
            Next
        Else
            For i = 1 To NMAX

                PA_Zdel_J = PrsureSearch(i - 1) - GWT_Test_Active_P(i - 1)
                PA_Zdel_I = PrsureSearch(i) - GWT_Test_Active_P(i)
                If PA_Zdel_I > 0 Then
                    Zdelp = Math.Round((PA_Zdel_I - PA_Zdel_J) / (myW.RES.EL(i - 1) - myW.RES.EL(i)), DS.ProjectInfo.RoundF + 2)
                    PA_Final_Zdel_I(i - 1) = Zdelp
                    PA_Final_Zdel_J(i) = Zdelp
                End If
            Next
        End If

        ' At each interior node, the value from the segment below (I) and from the segment above
        ' (J) are replaced by their mean. For example, 4 and 2 both become 3, which makes the load
        ' continuous from node to node.
        For i = 1 To NMAX
            '' FIX FaiL
            If PA_Final_Zdel_I(i) <> PA_Final_Zdel_J(i) Then
                PA_Final_Zdel_I(i) = 0.5 * (PA_Final_Zdel_I(i) + PA_Final_Zdel_J(i))
                PA_Final_Zdel_J(i) = PA_Final_Zdel_I(i)
            End If
        Next
        ' PL_tempH lists the node elevations in reverse node order and serves as the abscissa for
        ' the smoothing calls.
        For i = 0 To myW.Nd
            PL_tempH(i) = myW.RES.EL(NMAX - i)
        Next
        ' The smoothing window depends on the node count, the unit system and the total height
        ' span. Each end array is averaged and then passed through RemoveNoise with a width of 3.
        Dim DivSize As Integer = Mod_Math.GetDivSize(myW.Nd, DS.ProjectInfo.UnitSystem, (Math.Abs(PL_tempH(0) - PL_tempH(myW.Nd))))
        Mod_Math.SmoothFunctionAverage(PL_tempH, PA_Final_Zdel_I, DivSize)
        Mod_Math.RemoveNoise(PL_tempH, PA_Final_Zdel_I, 3)
        Mod_Math.SmoothFunctionAverage(PL_tempH, PA_Final_Zdel_J, DivSize)
        Mod_Math.RemoveNoise(PL_tempH, PA_Final_Zdel_J, 3)
        '' this is for LEFT WALL
        If DR_Side <= 0 Then
            For i = 0 To NMAX
                If PA_Final_Zdel_I(i) > 0 Then myW.QpresI(i, MyN) += PA_Final_Zdel_I(i)
                If PA_Final_Zdel_J(i) > 0 Then myW.QpresJ(i, MyN) += PA_Final_Zdel_J(i)
            Next
        Else
            ' For the right side, the same magnitudes are added with a negative sign, because the
            ' pressure acts in the opposite horizontal direction.
            For i = 0 To NMAX
                If PA_Final_Zdel_I(i) > 0 Then myW.QpresI(i, MyN) += -PA_Final_Zdel_I(i)
                If PA_Final_Zdel_J(i) > 0 Then myW.QpresJ(i, MyN) += -PA_Final_Zdel_J(i)
            Next

        End If

    End Sub


End Module
End Namespace
