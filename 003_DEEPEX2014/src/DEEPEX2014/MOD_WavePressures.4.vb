' Wave pressures on a retaining wall are worked out per construction stage, with each step logged
' to an XML result report. A design wave height is chosen, then the far-field water depth, the
' Sainflou-type pressures and the elevations of the pressure profile are derived from it and
' returned through ByRef arguments. Ground-geometry helpers measure the berm top width, the toe
' position and the berm height from the stage surface points. The left surface is ordered from its
' far end at index 0 to the wall at its last index, and the right surface from the wall at index 0
' outward. Other routines write pressures onto wall nodes, scale them, or build segment text per
' side.
Imports System.Math
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.modPGnames
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODsettings
Imports DEEPEX2014.MOD_Preload
Imports DEEPEX2014.MODregistry
Imports DEEPEX2014.MODstructures
Imports DEEPEX2014.MODsettingsREAD
Imports DEEPEX2014.MODclass
Imports DEEPEX2014.MOD_ConversionIO
Imports DEEPEX2014.modPGtypes
Imports DEEPEX2014.MODuserAlerts
Imports DEEPEX2014.MOD_DeepCalculator


Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Class WaveAnalysisSettings
        ''' <summary>
        ''' Return_Hinc must run first, because the far depth, ho, po, p1 and all three output
        ''' elevations depend on Hinc. The stage's own report gets the opening line and the Hinc
        ''' record; every later record goes to the MyXML argument.
        ''' </summary>
        Public Sub SetSainFlouValues(ByRef pg_water As Double, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, _
                                     ByRef Windex As Integer, ByRef Lwave As Double, ByRef ELW As Double, ByRef d_water As Double, ByRef EL_TOP As Double, ByRef EL_MAX As Double, _
                                     ByRef ELBOT As Double, ByRef p1_max As Double, ByRef p2_bot As Double, ByRef p3_lowWave As Double, ByRef EL_3 As Double, ByRef MyXML As MyXML_Result, _
                                     Method_Seaward As Integer, ByRef p2_bot_seaward As Double, ByRef P3 As Project3D_Deep)

            '*ProjectInfo refers to the MyProject level class "ProjectInfo"

            'determine p1_max and p2_bot at wall using sain flou method 1, 2 or 3 

            Dim Hinc As Double 'this is the max wave height used for linea increase method 
            ' Taken from the class member H, not from Hinc. It is passed to Return_ho and
            ' Return_po alongside Hinc.
            Dim Hprotected As Double
            Dim Ground_elev_max As Double, d_water_far As Double, a As Double, ho As Double, po As Double
            Dim Xground As Double 'x location used for water depth reference and wave pressure, meant to be away from the wall 
            'e.g 1 harbor Lwaves back from wall   Out of water -> d_water_far=0
            Dim ho_seaward As Double 'wave height used for the seaward hydraulic gradient option
            Dim Lwave_factor As Double 'factor used to calcualte
            Dim p1 As Double

            'z axis points up 

            ST.MyXML.Add_SimpleText("Calculate wave pressures per Sain Flou methods:")

            'define wave height to be used
            Hinc = Return_Hinc(ST.MyXML, DS.ProjectInfo)

            'Hprotected is the waveheight as specified by the user.
            'an additional input option is available to multiply Hs by a constant 

            Hprotected = H


            'Examine water depth away from wall
            Lwave_factor = 2.5
            ' The far point lies 2.5 wavelengths out from the wall on the loaded side and is
            ' clamped to the surface extent. For example, wall X = 100, Lwave = 20 and left
            ' surface start X = 60 give 100 - 50 = 50, clamped up to 60.
            If Side = -1 Then
                Xground = DS.Staging(Windex).MyWall.X 'this is the location of the wall
                Xground = Xground - Lwave_factor * Lwave
                Xground = Math.Max(Xground, ST.SurfaceL(0).X)
            Else
                Xground = ST.SurfaceR(0).X 'this is the location of the wall
                Xground = Xground + Lwave_factor * Lwave
                Xground = Math.Min(Xground, ST.GetRightXLimit)
            End If
            ' The ground elevation at Xground for stage MyN sets the depth used for ho.
            Ground_elev_max = Y_Surface(MyN, Xground, DS, P3)

            d_water_far = d_water
            ' The first assignment is replaced at once, so the far depth is always the still-water
            ' level minus the ground elevation found at Xground.
            d_water_far = ELW - Ground_elev_max


            'Sain Flou 2 The horizontal component of the breaking wave force is also given by the relation using wave height H
            MyXML.Add_SimpleText("Examine water And surface levels away from wall:")
            MyXML.Add_SimpleEqual("x", "far", Math.Round(Xground, 3), DS.ProjectInfo.UnitL)
            MyXML.Add_SimpleEqual("EL", "gr.far", Math.Round(Ground_elev_max, 3), DS.ProjectInfo.UnitL + " ground elevation")
            MyXML.Add_SimpleEqual("d", "wat.far", Math.Round(d_water_far, 3), DS.ProjectInfo.UnitL + " water depth far")
            a = Hinc / 2
            MyXML.Add_TwoParameterMultiply("a", "loc", "0.5", "", "H", "inc", Math.Round(a, 3), DS.ProjectInfo.UnitL)

            'define ho, po, L_max if wave height is limitted by ground level time load factor 1.75

            ho = Return_ho(DesignMethod, Hinc, d_water_far, Hprotected, Lwave, MyXML, d_water, DS.ProjectInfo)

            ' po is the pressure at the wall base and is returned unchanged as p2_bot.
            po = Return_po(DesignMethod, pg_water, Hprotected, Hinc, d_water, Hprotected, Lwave, MyXML, DS.ProjectInfo)

            ' Method 2 uses pg_water*(ho+Hinc) directly, e.g. 10*(0.5+4) = 45. Method 3 and every
            ' other value make the same SainFlou_p1_Alt call and differ only in the report text.
            Select Case DesignMethod
                Case 2 '"Leidraad-Kustwerken"
                    p1 = pg_water * (ho + Hinc)
                    MyXML.Add_SimpleText("Follow Leidraad-Kustwerken 2003 for wave pressure p1:")
                    MyXML.Add_ThreeParameterMerge("p", "1", "pg", "water", "", "", "(", "h", "o", "", "+", "H", "inc", "", ")", Math.Round(p1, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS)

                Case 3 '"CEM 2002", "CEM 53 & 47, dimensions in metric units, Salt water, use d_water"
                    MyXML.Add_SimpleText("Follow CEM 2002 for wave pressure p1:")
                    p1 = SainFlou_p1_Alt(pg_water, Hinc, ho, d_water, po, MyXML, DS.ProjectInfo)
                Case Else ' 1 "sainFlou original (1:1 adjusted for d_water / d_water_far)"
                    MyXML.Add_SimpleText("Follow Sainflou original approach for wave pressure p1:")
                    p1 = SainFlou_p1_Alt(pg_water, Hinc, ho, d_water, po, MyXML, DS.ProjectInfo)
            End Select

            '2. Sain flou pressure at base of high wave level
            ho_seaward = ho


            ' Only the Sainflou & McConnell option recomputes the seaward wave height. Every other
            ' option keeps ho, so p3 is based on the same offset as p1.
            Select Case Method_Seaward
                Case WaveBaseMethod.Sainflou_McConnell '"Sainflou & McConnell"
                    'the horizontal component of the wave force is given by relation using a wave height that produces a wave pressure of zero at high tide level 
                    ho_seaward = Return_ho_Sainflou_McConnell(Hinc, Lwave, d_water, MyXML, DS.ProjectInfo)

                Case Else
                    MyXML.Add_SimpleEqual("h", "o.low.wave", Math.Round(ho_seaward, 3), DS.ProjectInfo.UnitL + " equal to ho")

            End Select

            ' The low-wave pressure uses ho_seaward, so it follows whichever seaward option was
            ' chosen above.
            p3_lowWave = SainFlou_p3(pg_water, ho_seaward, Hinc, Method_Seaward, MyXML, DS.ProjectInfo, "o.low.wave")

            p1_max = p1
            p2_bot = po

            ' The seaward base pressure is derived from po and Hinc with the same seaward method.
            p2_bot_seaward = SailFlou_p2bot_seaward(pg_water, po, Hinc, d_water, Lwave, Method_Seaward, MyXML, DS.ProjectInfo, "inc")

            ' Example: ELW = 10, Hinc = 4 and ho = 0.5 give EL_TOP = 14.5, EL_MAX = 10.5 and EL_3
            ' = 6.5. The profile rises from zero at EL_TOP to its peak at EL_MAX.
            EL_TOP = ELW + Hinc + ho 'this is the highest elevation where uwave is positive - see p1 method
            EL_MAX = ELW + ho 'this is the highest elevation where uwavemax is positive - see p1 method
            EL_3 = ELW + ho - Hinc 'this is the base of the high wave pressure, no pressures per CEM below this 


            ' Only this final block checks MyXML for Nothing; the records written earlier assume
            ' it is set.
            If Not MyXML Is Nothing Then
                MyXML.Add_ThreeParameterAdd("EL", "top.wave", "EL", "water", "", "+", "H", "inc", "", "+", "h", "o", "", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL + " including swell")

                MyXML.Add_TwoParameterAdd("EL", "max", "EL", "water", "h", "o", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)

                MyXML.Add_ThreeParameterAdd("EL", "3", "EL", "water", "", "+", "H", "o", "", "-", "h", "inc", "", Math.Round(EL_3, 3), DS.ProjectInfo.UnitL)
            End If


        End Sub

        ''' <summary>
        ''' The multiplier depends on Hdesign_Option and reads the class members Hs, H1_3 and
        ''' Hdesign. The report line is skipped when MyXML is Nothing, but the value is still
        ''' returned.
        ''' </summary>
        Public Function Return_Hinc(ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim HincDefault As Double
            HincDefault = Hdesign

            'define wave height to be used
            Select Case Hdesign_Option
                ' Example: Hs = 2 gives Hinc = 4.4 under this option, or 3.0 under the 1.5 factor
                ' below.
                Case DesignWaveOption.Leidraad
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterMultiply("H", "inc", "2.2", "", "H", "s", Round(2.2 * Hs, 3), MyI.UnitL & " per Leidrad")
                    End If
                    Return 2.2 * Hs
                Case DesignWaveOption.MeanFirstThird
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterMultiply("H", "inc", "1.8", "", "H", "1_3", Round(1.8 * H1_3, 3), MyI.UnitL & " per Leidrad")
                    End If
                    Return 1.8 * H1_3
                Case DesignWaveOption.MeanZero
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterMultiply("H", "inc", "1", "", "H", "s", Round(Hs, 3), MyI.UnitL & " from user")
                    End If
                    Return Hs
                Case DesignWaveOption.UserInput
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterMultiply("H", "inc", "1", "", "H", "user", Round(HincDefault, 3), MyI.UnitL & " from user value")
                    End If
                    Return HincDefault
                ' The plain value 4 is matched only if no earlier enum case has that value, since
                ' Select Case takes the first match.
                Case 4
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterMultiply("H", "inc", "1.5", "", "H", "s", Round(1.5 * Hs, 3), MyI.UnitL & " from ASCE 7-22")
                    End If
                    Return 1.5 * Hs
                ' Any unlisted option falls back silently to Hdesign, with no report line.
                Case Else
                    Return HincDefault
            End Select


        End Function

        ''' <summary>
        ''' Each node 0 through GetNd inclusive is scaled for stage MyN only, left and right
        ''' independently. A factor of 1 leaves a side unchanged and 0 clears it.
        ''' </summary>
        Public Sub AmplifyStageWavePressures(ByRef FactorLeft As Double, ByRef FactorRight As Double, ByRef Wres As WallResults, ByRef MyN As Integer)
            Dim i As Integer

            For i = 0 To Wres.GetNd
                Wres.uWaveL(i, MyN) *= FactorLeft
                Wres.uWaveR(i, MyN) *= FactorRight
            Next i

        End Sub
        ''' <summary>
        ''' Works the same way as the wave version, but on the flow pressure arrays.
        ''' </summary>
        Public Sub AmplifyStageFlowPressures(ByRef FactorLeft As Double, ByRef FactorRight As Double, ByRef Wres As WallResults, ByRef MyN As Integer)

            Dim i As Integer

            For i = 0 To Wres.GetNd
                Wres.uFlowL(i, MyN) *= FactorLeft
                Wres.uFlowR(i, MyN) *= FactorRight
            Next i

        End Sub

        ''' <summary>
        ''' The top is the wall-side surface point. The search walks outward until it finds the
        ''' first point lower than the top, and the berm ends at the point just before it. With no
        ''' lower point, the berm is the full surface span.
        ''' </summary>
        Public Function Return_BermWidthTop(ByRef ST As Stage, ByRef MySide As Integer) As Double
            Dim BermWidth As Double
            Dim yBermTop As Double
            Dim ic As Integer
            Dim i1 As Integer 'this is the ground index 


            Select Case MySide
                Case -1
                    ic = ST.SurfaceL.GetUpperBound(0)
                    yBermTop = ST.SurfaceL(ic).Y

                    BermWidth = ST.SurfaceL(ic).X - ST.SurfaceL(0).X
                    ' Example: left X = 0, 5, 10 with Y = 2, 6, 6. ic = 2 and the top is 6. i1 = 1
                    ' is not lower, while i1 = 0 is lower, so the width is 10 - 5 = 5. Points
                    ' above the top elevation also count as berm.
                    For i1 = ST.SurfaceL.GetUpperBound(0) - 1 To 0 Step -1
                        If ST.SurfaceL(i1).Y < yBermTop Then
                            BermWidth = ST.SurfaceL(ic).X - ST.SurfaceL(i1 + 1).X
                            Exit For
                        End If
                    Next i1
                ' Any MySide other than -1, including 0, is treated as right here, unlike the
                ' other helpers, which treat values of 0 or less as left.
                Case Else
                    ic = ST.SurfaceR.GetUpperBound(0)
                    yBermTop = ST.SurfaceR(0).Y

                    BermWidth = ST.SurfaceR(ic).X - ST.SurfaceR(0).X
                    For i1 = 1 To ST.SurfaceR.GetUpperBound(0) 'step up 
                        If ST.SurfaceR(i1).Y < yBermTop Then
                            BermWidth = ST.SurfaceR(i1 - 1).X - ST.SurfaceR(0).X
                            Exit For
                        End If
                    Next i1
            End Select

            Return BermWidth
        End Function
        ''' <summary>
        ''' Returns the berm height and also sets Width, Xtoe and TopBermWidth through ByRef
        ''' arguments. SingleStageSurfaceAlpha reports whether the surface is a single slope and
        ''' gives its angle in alpha.
        ''' </summary>
        Public Function Return_BermHeightAndBaseWidth(ByRef ST As Stage, ByRef MySide As Integer, ByRef Width As Double, ByRef Xtoe As Double,
                                                      ByRef TopBermWidth As Double, ByRef MyI As ProjectInformation) As Double
            Dim BermHeight As Double
            Dim yToe As Double
            Dim ys As Double
            Dim bIsSlope As Boolean, alpha As Double

            ' Reset so that the flat and sloped cases, which measure no top berm, return zero.
            TopBermWidth = 0

            If MySide <= 0 Then
                bIsSlope = SingleStageSurfaceAlpha(alpha, ST, True)
            Else
                bIsSlope = SingleStageSurfaceAlpha(alpha, ST, False)
            End If
            ' A single surface whose angle rounds to 0.00 counts as flat. The toe is placed at the
            ' far end and the height is zero.
            If bIsSlope = True And Math.Round(alpha, 2) = 0 Then
                If MySide <= 0 Then
                    Width = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - ST.SurfaceL(0).X
                    Xtoe = ST.SurfaceL(0).X
                Else
                    Xtoe = ST.GetRightXLimit
                    Width = Xtoe - ST.SurfaceR(0).X
                End If
                BermHeight = 0
            ElseIf bIsSlope = True Then
                If MySide <= 0 Then
                    Xtoe = ST.SurfaceL(0).X
                    Width = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - ST.SurfaceL(0).X
                    BermHeight = ST.GetSurfaceELleft - ST.SurfaceL(0).Y
                Else
                    Xtoe = ST.GetRightXLimit
                    Width = Xtoe - ST.SurfaceR(0).X
                    BermHeight = ST.SurfaceR(0).Y - ST.GetRightLimitEL
                End If
            Else 'there is a toe
                ' In the toe case, the width runs from the toe to the wall rather than across the
                ' whole surface.
                Xtoe = ReturnToeLocationX(ST, MySide, yToe, MyI)
                If MySide <= 0 Then
                    ys = ST.GetSurfaceELleft
                    Width = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - Xtoe
                Else
                    ys = ST.GetSurfaceELright
                    Width = Xtoe - ST.SurfaceR(0).X
                End If
                TopBermWidth = Return_BermWidthTop(ST, MySide)
                ' Clamped at zero, so a toe found above the wall-side surface gives no negative
                ' height.
                BermHeight = Max(ys - yToe, 0)
            End If


            Return BermHeight
        End Function
        ''' <summary>
        ''' The tolerance is 1 for foot units and 0.5 otherwise. The walk starts at the far end and
        ''' moves toward the wall, and any point no more than the tolerance above the current base
        ''' becomes the new base. The toe therefore creeps up gentle rises and stops at steep ones.
        ''' </summary>
        Public Function ReturnToeLocationX(ByRef ST As Stage, ByRef MySide As Integer, ByRef yTOE As Double, ByRef MyI As ProjectInformation) As Double
            Dim yBASE As Double
            Dim xBase As Double, i As Integer
            Dim MyTolerance As Double

            MyTolerance = 1 'foot 

            If MyI.UnitSystem = DistanceUnitSystem.Imperial_ft Then
                MyTolerance = 1
            Else
                MyTolerance = 0.5
            End If

            ' Example in metric with Y = 0, 0.3, 0.7, 3: 0.3 <= 0.5 is accepted, 0.7 <= 0.8 is
            ' accepted, and 3 > 1.2 is rejected, so the toe is at the third point with yTOE = 0.7.
            ' A lower point beyond a rejected one would still be accepted.
            If MySide <= 0 Then
                yBASE = ST.SurfaceL(0).Y
                xBase = ST.SurfaceL(0).X
                For i = 1 To ST.SurfaceL.GetUpperBound(0)
                    If ST.SurfaceL(i).Y <= yBASE + MyTolerance Then
                        xBase = ST.SurfaceL(i).X
                        yBASE = ST.SurfaceL(i).Y
                    End If
                Next i
            Else
                ' The right side starts from the stage's right limit and walks inward from the
                ' second-to-last surface point down to the wall point.
                yBASE = ST.GetRightLimitEL
                xBase = ST.GetRightXLimit
                For i = ST.SurfaceR.GetUpperBound(0) - 1 To 0 Step -1
                    If ST.SurfaceR(i).Y <= yBASE + MyTolerance Then
                        xBase = ST.SurfaceR(i).X
                        yBASE = ST.SurfaceR(i).Y
                    End If
                Next i
            End If
            yTOE = yBASE

            Return xBase
        End Function

        ''' <summary>
        ''' Only nodes with elevations in [ELBOT, EL_TOP) are written. Nodes outside that band keep
        ''' their previous uWaveL value and are not zeroed.
        ''' </summary>
        Public Sub ApplyWavePressuresLeft(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef EL_TOP As Double, ByRef EL_MAX As Double,
                                          ByRef ELBOT As Double, ByRef pMax As Double, ByRef pBase As Double)
            'now match depths to wall values 
            Dim ic As Integer = 0
            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) < EL_TOP And MyW.RES.EL(i) >= ELBOT Then
                    ' Above EL_MAX, values come from Find_VALinBetweenX between (EL_MAX, pMax) and
                    ' (EL_TOP, 0). Below it, they come from between (ELBOT, pBase) and (EL_MAX,
                    ' pMax).
                    If MyW.RES.EL(i) >= EL_MAX Then
                        MyW.uWaveL(i, MyN) = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(i), EL_MAX, pMax, EL_TOP, 0)
                    Else
                        MyW.uWaveL(i, MyN) = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(i), ELBOT, pBase, EL_MAX, pMax)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Mirrors ApplyWavePressuresLeft exactly, but writes uWaveR.
        ''' </summary>
        Public Sub ApplyWavePressuresRight(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef EL_TOP As Double, ByRef EL_MAX As Double,
                                           ByRef ELBOT As Double, ByRef pMax As Double, ByRef pBase As Double)
            'now match depths to wall values 
            Dim ic As Integer = 0
            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) < EL_TOP And MyW.RES.EL(i) >= ELBOT Then
                    If MyW.RES.EL(i) >= EL_MAX Then
                        MyW.uWaveR(i, MyN) = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(i), EL_MAX, pMax, EL_TOP, 0)
                    Else
                        MyW.uWaveR(i, MyN) = Mod_Math.Find_VALinBetweenX(MyW.RES.EL(i), ELBOT, pBase, EL_MAX, pMax)
                    End If
                End If
            Next
        End Sub


        ''' <summary>
        ''' Builds the pressure-segment text for stage MyN by joining PAR_AddWallPressure results
        ''' for the left side, then the right. Each side is built only when water stands above its
        ''' ground, and it is skipped when its water type direction is 0.
        ''' </summary>
        Public Function CalculateWavePressuresNL(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyXML As MyXML_Result,
                                                 ByRef wname As String, ByRef tempSpace1 As String, ByRef P3 As Project3D_Deep) As String

            Dim i As String
            Dim ST As Stage

            Dim ysL As Double
            Dim ysR As Double

            Dim yLWL As Double, yRWL As Double
            'LOAD PATTERNS IN PARATIE USE GAMMA = 1 FOR CALCS.
            Dim Gamma_w As Double = 1



            ST = DS.Staging(Windex).S(MyN)

            ysL = ST.GetSurfaceELleft
            ysR = ST.GetSurfaceELright

            ' An active wall top at or below the lower of the two surface elevations gets no wave
            ' load, so an empty string is returned.
            If ST.WallTopActive <= Math.Min(ysR, ysL) Then Return ""

            ST.GetLeftRightWaterElev(yLWL, yRWL, DS.Staging(Windex).MyWall.X)

            Dim bBuildLeft As Boolean
            Dim bBuildRight As Boolean
            ' Water above the wall-side ground, or above the far-end surface point, is enough to
            ' load this side.
            If yLWL > ysL Then
                bBuildLeft = True
            Else
                If yLWL > ST.SurfaceL(0).Y Then
                    bBuildLeft = True
                End If
            End If

            If bBuildLeft Then
                Dim WPO As Integer = WaterTypeDirectionLeft(ST)
                ' A direction code of 0 skips the left side entirely. The right side is still
                ' checked.
                If WPO = 0 Then GoTo lbl_Right
                'seaward pressures

                Dim ELTOP_p0 As Double 'el max for water pressure zero 
                Dim ELMAX_p0 As Double 'el for max water pressure 
                Dim ELBASE As Double
                Dim Pmax_p0 As Double
                Dim Pbase_p0 As Double
                Dim Pmax_p3 As Double
                Dim ELTOP_p3 As Double
                Dim Pbase_p3 As Double
                Dim Xtoe As Double
                Dim Pbase_uplift As Double

                GenerateWavePressureBaseValues(MyN, DS, Windex, yLWL, ysL, MyXML, -1, ELTOP_p0, ELMAX_p0, ELBASE, Pmax_p0, Pbase_p0, Pmax_p3, ELTOP_p3,
                                                       DesignMethod, Pbase_p3, Xtoe, Pbase_uplift, P3)

                ' Case 1 builds a triangle from ELTOP_p0 down to ELMAX_p0, then a trapezoid down
                ' to ELBASE. Case -1 builds negative pressures from the water level down through
                ' ELTOP_p3 to ELBASE, for the seaward low-wave case.
                Select Case WPO
                    Case 1 'wave height effects 
                        'we want sufaces at each of the wave levels for the additional forces
                        i = PAR_AddWallPressure(ELTOP_p0, ELMAX_p0, 0, Pmax_p0, tempSpace1, 0, wname, Gamma_w)
                        i += PAR_AddWallPressure(ELMAX_p0, ELBASE, Pmax_p0, Pbase_p0, tempSpace1, 0, wname, Gamma_w)

                    Case -1 'old less load cases 
                        'We wnat surfaces for the two seaward load cases 
                        i = PAR_AddWallPressure(yLWL, ELTOP_p3, 0, -Pmax_p3, tempSpace1, 0, wname, Gamma_w)
                        i += PAR_AddWallPressure(ELTOP_p3, ELBASE, -Pmax_p3, -Pbase_p3, tempSpace1, 0, wname, Gamma_w)

                        If LowWaveBaseAssumeUplift = False Then
                            Pbase_uplift = Pbase_uplift * -1
                        End If

                End Select

            End If

lbl_Right:
            ' Mirrors the left test, using the right surface's last point as the far-end point.
            If yRWL > ysR Then
                bBuildRight = True
            Else
                If yRWL > ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y Then
                    bBuildRight = True
                End If
            End If

            If bBuildRight Then

                Dim ELTOP_p0 As Double 'el max for water pressure zero 
                Dim ELMAX_p0 As Double 'el for max water pressure 
                Dim ELBASE As Double
                Dim Pmax_p0 As Double
                Dim Pbase_p0 As Double
                Dim Pmax_p3 As Double
                Dim ELTOP_p3 As Double
                Dim Pbase_p3 As Double
                Dim Xtoe As Double
                Dim Pbase_uplift As Double

                'seaward base water pressures 
                Dim WPO As Integer = WaterTypeDirectionRight(ST)
                ' This jump still returns whatever the left side produced.
                If WPO = 0 Then GoTo NextDs
                GenerateWavePressureBaseValues(MyN, DS, Windex, yRWL, ysR, MyXML, 1, ELTOP_p0, ELMAX_p0, ELBASE, Pmax_p0, Pbase_p0, Pmax_p3, ELTOP_p3,
                                                       DesignMethod, Pbase_p3, Xtoe, Pbase_uplift, P3)

                ' The right side enters both cases with the opposite sign to the left, so the same
                ' profile acts from the mirrored direction.
                Select Case WPO
                    Case 1
                        'we want sufaces at each of the wave levels for the additional forces
                        i += PAR_AddWallPressure(ELTOP_p0, ELMAX_p0, 0, -Pmax_p0, tempSpace1, 0, wname, Gamma_w)
                        i += PAR_AddWallPressure(ELMAX_p0, ELBASE, -Pmax_p0, -Pbase_p0, tempSpace1, 0, wname, Gamma_w)
                    Case -1
                        i += PAR_AddWallPressure(yRWL, ELTOP_p3, 0, Pmax_p3, tempSpace1, 0, wname, Gamma_w)
                        i += PAR_AddWallPressure(ELTOP_p3, ELBASE, Pmax_p3, Pbase_p3, tempSpace1, 0, wname, Gamma_w)
                        If LowWaveBaseAssumeUplift = False Then
                            Pbase_uplift = Pbase_uplift * -1
                        End If
                End Select
            End If
NextDs:

            ' If neither side adds a segment, i is never assigned and the function returns Nothing
            ' rather than the empty string.
            Return i

        End Function

    End Class
End Module
End Namespace
