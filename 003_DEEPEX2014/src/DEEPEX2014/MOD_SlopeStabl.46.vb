' Works out soil nail geometry, stage-by-stage stress ratios, their envelopes, bearing plate
' strengths and the axial force profile along each nail. GenerateNailGroup lays out a column of
' new nails between two points on the ground surface. DetermineStressRatiosOneStage must run for
' each stage before Calculate_Envelopes turns those per-stage arrays into per-nail maxima.
' SetInitialGlobalEnvelope(s) seeds the *Global fields, and SetGlobalEnvelope then raises them
' against a second nail list matched by index. DistributeNailForcesAlongNail uses
' DetermineCriticalMobFactor to build an ultimate and a mobilized force profile, which
' GenerateEnvelopeGraphs plots against distance from the nail head.
Imports System.IO
Imports System.Xml
Imports DEEPEX2014.MOD_VerySimpleSlopeModule
Imports DEEPEX2014.MOD_FiniteElementClass
Imports DEEPEX2014.MOD_SectionClassFE
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_LoadClass
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODprojectinfo
Imports DEEPEX2014.MOD_BarClass


Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SoilNail

        'Basic Geometry

        ''================Working arrays once soil nail is placed 

        ' factored lateral load resisted by nail based on FDOT using SEES.inp and procedure described in publication FHWA-RD-94-004
        ' and defined as E*S*I*d^2/T^2
        'The shear resisted by a nail is determined from M_z and L
        'L is determined from: M=VL
        'the maximum moment is multiplied by the current safety factor
        'Since the shear force is the derivative of moment, it can be reasonably approximated as
        'w_v=Phi_M*M/l (N/m)

        Public StressCheckMaxSTRV As Double 'max(StressCheckSTRV)from OneStage

        ''' <summary>
        ''' Calculate_Envelopes starts this at 0 and lowers it with Math.Min over Fx of active
        ''' stages, so it never ends above zero.
        ''' </summary>
        Public Rmin As Double ' the lowest loading condition in the structural stage = min(fx(stage))

        ''' <summary>
        ''' Copied from Rmin by SetInitialGlobalEnvelope, then only lowered by SetGlobalEnvelope.
        ''' </summary>
        Public RminGlobal As Double 'used for output

        'Tracks which stage controls the stress check for categories
        Public iSTmaxCHK As Integer
        ''' <summary>
        ''' iSTmaxSTR and iSTmaxGEO hold the stage index where the STR and GEO ratios peak; the
        ''' &gt;= tests in Calculate_Envelopes give ties to the later stage.
        ''' </summary>
        Public iSTmaxSTR As Integer
        Public iSTmaxGEO As Integer

        ''' <summary>
        ''' Places one nail per vertical step SpaceV, working down from near the higher of Z1/Z2.
        ''' Each nail runs from its ground-surface head at a fixed 15° (or 165°) for a length Lfix.
        ''' The nails replace the contents of NL and are active only in stage MyN.
        ''' </summary>
        Public Shared Sub GenerateNailGroup(ByRef DS As DesignSection, ByRef NL As List(Of SoilNail), ByRef MyN As Integer, ByRef MyX1 As Double, ByRef MyZ1 As Double, ByRef MyX2 As Double, ByRef MyZ2 As Double, ByRef SPaceH As Double, ByRef SpaceV As Double)
            Dim MyGrndSurfX() As Double
            Dim MyGrndSurfZ() As Double
            'Intersect the nail line with the soil surface
            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, MyGrndSurfX, MyGrndSurfZ, True)
            '
            Dim i As Integer
            Dim ierror As Boolean

            Dim xl As Double
            Dim zl As Double
            Dim x0 As Double
            Dim IB As Double
            Dim Angle As Double
            Dim tempSM As Double
            Dim AngleR As Double
            Dim zstart As Double
            Dim zEND As Double
            Dim Lfix As Double
            Dim Incr As Double
            Dim ANG0 As Boolean
            Dim tempDBL0 As Double
            Dim tempDBL1 As Double
            Dim MyA As Double
            ' Incr is a clearance kept at both ends of the band: 0.5 m, or 2 ft when UnitSystem is
            ' 1.
            Incr = 0.5 'm
            i = -1
            If DS.ProjectInfo.UnitSystem = 1 Then Incr = 2 'feet

            tempSM = Math.Tan(15 * Math.PI / 180)
            ' With Z1=0 and Z2=10 (metric), zEND=9.5 and zstart=0.375, so no nail sits within Incr
            ' of the top or 0.75*Incr of the bottom.
            zEND = Math.Max(MyZ1, MyZ2) - Incr
            zstart = Math.Min(MyZ1, MyZ2) + Incr * 0.75
            ' Bond length is 1.2 times the height, rounded to a whole unit, with a floor of 4 m or
            ' 12 ft. A height of 10 gives 12; a height of 2 gives round(2.4)=2, which is raised to
            ' 4.
            Lfix = Math.Round((Math.Max(MyZ1, MyZ2) - Math.Min(MyZ1, MyZ2)) * 1.2, 0)

            If DS.ProjectInfo.UnitSystem = 1 Then
                Lfix = Math.Max(Lfix, 12) 'feet
            Else
                Lfix = Math.Max(Lfix, 4) 'lfix>=4 m
            End If

            ANG0 = True
            ' Nails start at the smaller x. Going left to right uses 15°; otherwise the mirror
            ' angle 165° is used, and ANG0=False is passed to the intersection search.
            If MyX1 < MyX2 Then
                xl = MyX1
                Angle = 15
            Else
                xl = MyX2
                Angle = 165
                ANG0 = False
            End If
            Dim tempI As Integer
            ' The band is too short for any nail. The sub returns before NL.Clear, so NL keeps its
            ' previous contents.
            If zEND < zstart Then Exit Sub 'for the vertical case of this code  is there some  solution  above the surface?
            zEND = Math.Round(zEND, 2)

            zstart = Math.Round(zstart, 2)
            tempI = DS.GetNumberOfStages
            AngleR = Angle * Math.PI / 180
            NL.Clear()
            ' The Double loop runs downward and stops once zl drops below zstart. With zEND=9.5,
            ' zstart=0.375 and SpaceV=1.5 it yields 9.5, 8, 6.5, 5, 3.5, 2 and 0.5.
            For zl = zEND To zstart Step -SpaceV
                MyA = 0
                ' A nail is created only when this search returns True, with (x0, IB) taken as the
                ' head on the ground surface.
                ierror = Find_Line_SurfaceIntersection(xl, zl, MyA, x0, IB, MyGrndSurfX, MyGrndSurfZ, ANG0)
                If ierror = True Then
                    ' i counts only the nails actually added, so NL.Item(i) below is always the
                    ' nail just appended.
                    i = i + 1
                    ' The tail lies Lfix back along the nail direction. At 15° with Lfix=12 the
                    ' tail is at x0-11.59, IB-3.11. At 165° the cosine is negative, so the tail
                    ' moves to x0+11.59.
                    tempDBL0 = x0 - Lfix * Math.Cos(AngleR)
                    tempDBL1 = IB - Lfix * Math.Sin(AngleR)
                    ' The constructor receives the stage count, the current stage, the head point,
                    ' the tail point and the unit system.
                    NL.Add(New SoilNail(tempI, MyN, x0, IB, tempDBL0, tempDBL1, 0, DS.ProjectInfo.UnitSystem))

                    'x1 z1 and x2 and z2
                    NL.Item(i).X1 = x0
                    NL.Item(i).Z1 = IB
                    NL.Item(i).Lfix = Lfix
                    NL.Item(i).Angle = Angle
                    NL.Item(i).S = SPaceH 'this should be a loaded parameter
                    NL(i).IsActive(MyN) = True
                    NL.Item(i).Name = "N" & CStr(i)
                    NL.Item(i).PlateConnectPosition.X = x0
                    NL.Item(i).PlateConnectPosition.Y = IB
                    ' The plate angle is set perpendicular to the nail axis.
                    NL(i).AnglePlate = Angle + 90

                End If

            Next zl
        End Sub

        ''' <summary>
        ''' Fills this nail's ratios for stage MyN. StressCheck is the larger of the tension-STR and
        ''' shear ratios, and the GEO ratio is kept separately. An inactive nail gets zeros, so it
        ''' cannot raise any envelope.
        ''' </summary>
        Public Sub DetermineStressRatiosOneStage(ByRef MyN As Integer, ByRef UseFXdesignB As Boolean)

            Dim tempVmax As Double
            If IsActive(MyN) Then
                StressCheckSTR(MyN) = CalculateTensionSTR(MyN, UseFXdesignB)
                StressCheckGEO(MyN) = CalculateTensionSTRGEO(MyN)
                If IncludeShear = True Then
                    StressCheckSTRV(MyN) = CalculateShearSTR(MyN, tempVmax)
                    TshearMax(MyN) = tempVmax
                Else
                    StressCheckSTRV(MyN) = 0
                    TshearMax(MyN) = 0
                End If

                StressCheck(MyN) = Math.Max(StressCheckSTR(MyN), StressCheckSTRV(MyN))

            Else
                StressCheckSTR(MyN) = 0
                StressCheckSTRV(MyN) = 0
                StressCheck(MyN) = 0
                StressCheckGEO(MyN) = 0
                TshearMax(MyN) = 0
            End If

        End Sub
        ''' <summary>
        ''' Takes the largest node value in column MyN of T, starting from 0 so negative values are
        ''' ignored, and returns it through MyVmax. Divides it by PultSTRV. For example, T = 5, 12,
        ''' 8 with PultSTRV = 40 gives 12/40 = 0.3. Double division by zero gives Infinity rather
        ''' than reaching the Catch; any exception returns 100.
        ''' </summary>
        Public Function CalculateShearSTR(ByRef MyN As Integer, ByRef MyVmax As Double) As Double


            MyVmax = 0
            Try

                For i = 0 To T.GetUpperBound(0)
                    MyVmax = Math.Max(T(i, MyN), MyVmax)
                Next i
                CalculateShearSTR = MyVmax / PultSTRV(MyN)
            Catch ex As Exception
                CalculateShearSTR = 100
            End Try


        End Function

        ''' <summary>
        ''' Structural tension ratio: FxMAX over the ultimate capacity PultSTR, or over PallSTR when
        ''' UseFXdesignB is set. FxMAX=60 with PultSTR=120 gives 0.5. Any exception returns 100.
        ''' </summary>
        Public Function CalculateTensionSTR(ByRef MyN As Integer, ByRef UseFXdesignB As Boolean) As Double
            Try
                If UseFXdesignB = False Then
                    CalculateTensionSTR = FxMAX(MyN) / PultSTR(MyN)
                Else
                    CalculateTensionSTR = FxMAX(MyN) / PallSTR(MyN)
                End If
            Catch ex As Exception
                Return 100
            End Try


        End Function

        ''' <summary>
        ''' Geotechnical pullout ratio FxMAX/PallGEO, with the same fallback of 100 on an exception.
        ''' </summary>
        Public Function CalculateTensionSTRGEO(ByRef MyN As Integer) As Double

            Try

                CalculateTensionSTRGEO = FxMAX(MyN) / PallGEO(MyN)
            Catch ex As Exception
                Return 100
            End Try

        End Function

        ''' <summary>
        ''' Builds per-nail envelopes over all stages for the nails in SP; Me itself is not used.
        ''' The stage count comes from the first nail's IsActive bounds and is applied to every
        ''' nail. Only active stages contribute. DS.STRmax is never reset here, so it keeps the
        ''' largest value over all calls.
        ''' </summary>
        Public Sub Calculate_Envelopes(ByRef SP As List(Of SoilNail), ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)
            Dim N As Integer
            Dim MyN As Integer
            Dim MyM As Integer
            N = SP.Count - 1
            Dim MMax As Integer
            If N >= 0 Then
                For MyN = 0 To N
                    SP(MyN).Rmax = 0
                    SP(MyN).Rmin = 0
                Next MyN
                ' MMax is the last stage index.
                MMax = SP(0).IsActive.GetUpperBound(0)
                For MyN = 0 To N
                    SP(MyN).StressCheckMax = 0
                    SP(MyN).StressCheckMaxGEO = 0
                    SP(MyN).StressCheckMaxSTR = 0
                    SP(MyN).StressCheckMaxSTRV = 0
                    SP(MyN).PlateRATMmax = 0
                    SP(MyN).PlateRATPmax = 0

                    SP(MyN).Rmax = 0
                    SP(MyN).Rmin = 0
                    SP(MyN).FheadMax = 0
                    For MyM = 0 To MMax

                        If SP(MyN).IsActive(MyM) = True Then

                            ' Rmax covers both the stage force Fx and the peak FxMAX.
                            SP(MyN).Rmax = Math.Max(SP(MyN).Rmax, SP(MyN).Fx(MyM))
                            SP(MyN).Rmax = Math.Max(SP(MyN).Rmax, SP(MyN).FxMAX(MyM))
                            SP(MyN).Rmin = Math.Min(SP(MyN).Rmin, SP(MyN).Fx(MyM))
                            SP(MyN).FheadMax = Math.Max(SP(MyN).FheadMax, SP(MyN).Fhead(MyM))
                            'PLATE-----------------------------------------------------
                            If SP(MyN).StressCheck(MyM) >= SP(MyN).StressCheckMax Then
                                SP(MyN).StressCheckMax = Math.Max(SP(MyN).StressCheckMax, SP(MyN).StressCheck(MyM))
                                SP(MyN).iSTmaxCHK = MyM

                            End If

                            If SP(MyN).StressCheckGEO(MyM) >= SP(MyN).StressCheckMaxGEO Then
                                SP(MyN).StressCheckMaxGEO = Math.Max(SP(MyN).StressCheckMaxGEO, SP(MyN).StressCheckGEO(MyM))
                                SP(MyN).iSTmaxGEO = MyM

                            End If
                            If SP(MyN).StressCheckSTR(MyM) >= SP(MyN).StressCheckMaxSTR Then
                                SP(MyN).StressCheckMaxSTR = Math.Max(SP(MyN).StressCheckMaxSTR, SP(MyN).StressCheckSTR(MyM))
                                SP(MyN).iSTmaxSTR = MyM
                            End If

                            ' The shear ratio and the plate ratios keep maxima only, with no stage
                            ' index.
                            If SP(MyN).StressCheckSTRV(MyM) >= SP(MyN).StressCheckMaxSTRV Then SP(MyN).StressCheckMaxSTRV = Math.Max(SP(MyN).StressCheckMaxSTRV, SP(MyN).StressCheckSTRV(MyM))

                            If SP(MyN).PlateRATP(MyM) >= SP(MyN).PlateRATPmax Then SP(MyN).PlateRATPmax = SP(MyN).PlateRATP(MyM)
                            If SP(MyN).PlateRATM(MyM) >= SP(MyN).PlateRATMmax Then SP(MyN).PlateRATMmax = SP(MyN).PlateRATM(MyM)
                        End If
                        ' These messages are written for every stage, including inactive ones, and
                        ' show the running maximum up to stage MyM.
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Nail " & CStr(MyN) & " :")
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Maximum Stress check for stage " & CStr(MyM) & ": " & CStr(SP(MyN).StressCheckMax))
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Maximum Geotechnical Stress check for stage " & CStr(MyM) & ": " & CStr(SP(MyN).StressCheckMaxGEO))


                    Next MyM

                    DS.STRmax = Math.Max(DS.STRmax, SP(MyN).StressCheckMax)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Maximum stress check bending and supports: " & CStr(DS.STRmax))
                Next MyN
            End If
        End Sub
        ''' <summary>
        ''' Must run before SetGlobalEnvelope so that each *Global field starts from a computed
        ''' envelope rather than from a stale value.
        ''' </summary>
        Public Sub SetInitialGlobalEnvelopes(ByRef S As List(Of SoilNail))
            If S.Count = 0 Then Exit Sub
            Dim MyB As Integer
            For MyB = 0 To S.Count - 1
                S(MyB).SetInitialGlobalEnvelope()

            Next MyB
        End Sub

        ''' <summary>
        ''' Copies the current envelope into the *Global fields.
        ''' </summary>
        Public Sub SetInitialGlobalEnvelope()
            Me.StressCheckMaxGlobal = StressCheckMax
            Me.StressCheckMaxGEOGlobal = StressCheckMaxGEO
            StressCheckMaxSTRGlobal = StressCheckMaxSTR
            Me.PlateRATPmaxGlobal = PlateRATPmax
            Me.PlateRATMmaxGlobal = PlateRATMmax
            RmaxGlobal = Rmax
            RminGlobal = Rmin
            Me.FheadMaxGlobal = FheadMax
        End Sub
        ''' <summary>
        ''' Pairs nails by list index, so W2 must hold at least as many nails as W1. If it does not,
        ''' the exception is swallowed and the remaining W1 nails keep their old global values.
        ''' RminGlobal is lowered with Math.Min, and every other field is raised with Math.Max.
        ''' </summary>
        Public Sub SetGlobalEnvelope(ByRef W1 As List(Of SoilNail), ByRef W2 As List(Of SoilNail))
            'this sub updates the nail in 1 with the nail in 2
            If W1.Count = 0 Then Exit Sub
            Try
                Dim MyB As Integer
                For MyB = 0 To W1.Count - 1
                    W1(MyB).StressCheckMaxGlobal = Math.Max(W1(MyB).StressCheckMaxGlobal, W2(MyB).StressCheckMax)
                    W1(MyB).StressCheckMaxGEOGlobal = Math.Max(W1(MyB).StressCheckMaxGEOGlobal, W2(MyB).StressCheckMaxGEO)
                    W1(MyB).StressCheckMaxSTRGlobal = Math.Max(W1(MyB).StressCheckMaxSTRGlobal, W2(MyB).StressCheckMaxSTR)
                    W1(MyB).PlateRATMmaxGlobal = Math.Max(W1(MyB).PlateRATMmaxGlobal, W2(MyB).PlateRATMmax)
                    W1(MyB).PlateRATPmaxGlobal = Math.Max(W1(MyB).PlateRATPmaxGlobal, W2(MyB).PlateRATPmax)
                    W1(MyB).RmaxGlobal = Math.Max(W1(MyB).RmaxGlobal, W2(MyB).Rmax)
                    W1(MyB).RminGlobal = Math.Min(W1(MyB).RminGlobal, W2(MyB).Rmin)
                    W1(MyB).FheadMaxGlobal = Math.Max(W1(MyB).FheadMaxGlobal, W2(MyB).FheadMax)
                Next MyB
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Multiplies lengths by U.L, stiffness by U.E, the plate offset and corroded thickness by
        ''' U.Dx, and per-stage capacities by U.F. Each call scales again, so U must convert from
        ''' the units currently held. Rounding uses the matching digit counts.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            Dim i As Integer
            Dim N As Integer
            X *= U.L
            Z *= U.L
            X1 *= U.L
            Z1 *= U.L
            X2 *= U.L
            Z2 *= U.L
            Ltotal *= U.L
            Lfree *= U.L
            Lfix *= U.L
            DL *= U.L
            S *= U.L
            Emat *= U.E
            PlateConnectPosition.X *= U.L
            PlateConnectPosition.Y *= U.L
            PlateConnectOffset *= U.Dx

            Try
                ' The per-stage arrays are sized from IsActive; an exception here leaves the
                ' geometry converted but skips these arrays.
                N = Me.IsActive.GetUpperBound(0)
                For i = 0 To N
                    Me.Tcorroded(i) *= U.Dx
                    Me.CustomCap(i) *= U.F
                Next

            Catch ex As Exception
            End Try

            If DoRound Then
                X = Math.Round(X, U.rL)
                Z = Math.Round(Z, U.rL)
                X1 = Math.Round(X1, U.rL)
                Z1 = Math.Round(Z1, U.rL)
                X2 = Math.Round(X2, U.rL)
                Z2 = Math.Round(Z2, U.rL)
                Ltotal = Math.Round(Ltotal, U.rL)
                Lfree = Math.Round(Lfree, U.rL)
                Lfix = Math.Round(Lfix, U.rL)
                DL = Math.Round(DL, U.rL)
                S = Math.Round(S, U.rL)
                Emat = Math.Round(Emat, U.rE)
                PlateConnectOffset = Math.Round(PlateConnectOffset, U.rDx)
                Try
                    For i = 0 To N
                        Tcorroded(i) = Math.Round(Tcorroded(i), U.rDx)
                        CustomCap(i) = Math.Round(CustomCap(i), U.rF)
                    Next

                Catch ex As Exception
                End Try

            End If

        End Sub
        ''' <summary>
        ''' Bending strength of the plate is always computed. For an active nail tied to a facing,
        ''' the structural strength is the slab punching strength. Otherwise it is the geotechnical
        ''' bearing from PlateBearingGEO. Locals default to 0, so whichever values are not computed
        ''' are stored as zero for stage MyN.
        ''' </summary>
        Public Sub CalculatePlateBearingStrengths(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef UseSlopeCodeB As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim Tbase As Double
            'bearing
            Dim tempA1 As Double
            Dim tempP1 As Double
            Dim tempCritPerimeter As Double
            Dim tempBearingP1 As Double
            Dim MyMsg As String
            Dim MsgString As String
            Dim MyPlate As BearingPlate = P3.BearingPlates(PlateIndex)

            Dim PlateBendingCapacity As Double = MyPlate.BendingStrengthPlate(DS, False, MsgString, P3.Steel) 'bool=false means no to additional msg to user_report
            If IsActive(MyN) = True Then
                MyMsg = vbTab & "* Bearing plate calculations for soil nail at elevation: " & CStr(Math.Round(Z, 3)) & ", and x= " & CStr(Math.Round(X, 3))
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMsg)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MsgString)
                'find load path.
                Dim SLOPEA As Double

                If ConnectToFacing Then
                    If DS.SoilNailFacings IsNot Nothing Then
                        MyMsg = vbTab & "* Bearing plate connected to shotcrete facing, " & CStr(FacingIndex) & ", which is a slab type: " & P3.Slabs(DS.SoilNailFacings(FacingIndex).SlabIndex).Name & ", thick= " & CStr(Math.Round(P3.Slabs(DS.SoilNailFacings(FacingIndex).SlabIndex).H, P3.GeneralInfo.RoundDX)) & P3.GeneralInfo.UnitD
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMsg)
                        ' 
                        SLOPEA = DS.SoilNailFacings(FacingIndex).AngleFromVerticalAtEL(Z)
                        ' The distance from the nail head (X, Z) to the plate connection point is
                        ' projected by |cos(nail angle - facing angle)|. The facing angle is used
                        ' in radians. When they are equal, the full distance is kept.
                        tempP1 = Math.Sqrt(Math.Pow(PlateConnectPosition.X - X, 2) + Math.Pow(PlateConnectPosition.Y - Z, 2))
                        tempP1 = tempP1 * Math.Abs(Math.Cos(Angle * Math.PI / 180 - SLOPEA))
                        Tbase = MyPlate.PunchingStrengthConcrete(P3.Slabs(DS.SoilNailFacings(FacingIndex).SlabIndex), tempP1, DS, tempCritPerimeter, tempA1, MyMsg, vbTab, P3.Concrete)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMsg)

                    End If

                Else
                    tempBearingP1 = PlateBearingGEO(MyN, DS, MySoils, tempUserCode, MyB, UseSlopeCodeB, P3)
                    Tbase = tempBearingP1

                End If
            End If

            ' The area is scaled by ConvDX squared and the distance by ConvLD, while the perimeter
            ' is stored as returned.
            PlatePunchingArea(MyN) = tempA1 * DS.ProjectInfo.ConvDX ^ 2
            PlatePunchingPerimeter(MyN) = tempCritPerimeter
            PlatePunchingDistance(MyN) = tempP1 * DS.ProjectInfo.ConvLD
            PlateBendingStrength(MyN) = PlateBendingCapacity
            PlateBearingStrengthGEO(MyN) = tempBearingP1
            PlateBearingStrengthSTR(MyN) = Tbase
        End Sub
        ''' <summary>
        ''' Returns the plate's geotechnical bearing in the soil found just behind the nail head.
        ''' </summary>
        Public Function PlateBearingGEO(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef tempUsercode As General_SoilCode, ByRef MyB As Boring, ByRef UseSlopeCodeB As Boolean, ByRef p3 As Project3D_Deep) As Double
            'Returns the geotechnical bearing capacity for a soil nail.
            Dim tempBearing As Double
            Dim isoil As Soil
            Dim tempNailX1 As Double
            Dim tempNailZ1 As Double
            ' Samples soil 0.1 units back along the nail's horizontal direction at the head
            ' elevation, so the point falls inside the ground.
            tempNailX1 = X1 - 0.1 * Math.Cos(Angle * Math.PI / 180)
            tempNailZ1 = Z1
            'Because this is an annular section strength can be approximated using
            '[B m32(tan(a) (-(-B^3 e^(3 (1/4 Pi - f1/ 2 + t1))) (Tan(t0))^2 + e^(3 (1/4 Pi - f1/2 + t1))( 1 + B^2 Tan(t0)^2 )))/(2Cos(1/4 Pi + f1/2) (-1 + Sin(f1/2)) )]/  ( ( Sin(t0 - t1) (B - 1)^3 (1 + Tan(t0)^2/2) Tan(t0) )/(2(1-Sin(f1/2))Cos(    PI/4 + f1/2) )
            Dim tempDBL0 As Double
            Dim BearingArea As Double
            Dim alpha As Double
            Dim tempAcos As Double
            Dim tempDBL4 As Double
            Dim tempDBL5 As Double
            isoil = SoilAt_XYZ(MyN, tempNailX1, tempNailZ1, DS, MyB, MySoils, tempUsercode, True, DS.UseCustomLineMode, UseSlopeCodeB, False, p3.Slabs, p3, 0.0)
            ' The square plate area uses side B. B=0.2 with ConvDX=1 gives 0.04.
            BearingArea = (p3.BearingPlates(PlateIndex).B * DS.ProjectInfo.ConvDX) ^ 2
            alpha = AnglePlate * Math.PI / 180.0 'in radians
            ' For soil type 5 the bearing is 9·c·A; c=50 with A=0.04 gives 18.
            If isoil.SoilType = 5 Then
                'cohesive
                tempBearing = BearingArea * 9 * isoil.c * DS.ProjectInfo.ConvC
            Else
                'This is for a frictional material (unfinished)
                tempAcos = Math.Acos(Math.Abs(Math.Cos(Angle * Math.PI / 180)))
                tempDBL4 = 3 * (Math.PI / 4.0 - isoil.FR / 2 + tempAcos)
                tempDBL5 = 2 * Math.Cos(Math.PI / 4 + isoil.FR / 2) * (1 - Math.Sin(isoil.FR / 2))
                tempDBL0 = isoil.gd * Math.Tan(alpha) * Math.Exp(tempDBL4) / tempDBL5
                tempBearing = BearingArea ^ 3 * tempDBL0
            End If
            '
            PlateBearingGEO = tempBearing

        End Function

        ''' <summary>
        ''' Runs DistributeNailForcesAlongNail for stage MyN on every nail in DS. An exception stops
        ''' the remaining nails without any report.
        ''' </summary>
        Public Sub DistributeNailForcesAlongAllNails(ByRef MyN As Integer, ByRef DS As DesignSection)
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                For i = 0 To DS.SoilNails.Count - 1
                    DS.SoilNails(i).DistributeNailForcesAlongNail(MyN)
                Next i

            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Builds two node profiles for stage MyN. Index 0 holds the head load and index 1 copies
        ''' it. Nodes from the last index down to IintShearMAX take SFu, capped at FxMAX. Nodes 2 to
        ''' IintShearMAX-1 rise from the head load by dF per unit distance from the head, also
        ''' capped.
        ''' </summary>
        Public Sub DistributeNailForcesAlongNail(ByRef MyN As Integer)

            'This Allocates SFu into SFdistribute and SFdistributeMOB for stage MyN and nail i

            Dim tempDouble As Double
            Dim DIncrement As Double
            Dim dF As Double
            Dim Fincrement As Double
            Dim MobStage As Integer
            Dim Forig As Double
            Dim ReducedLoad As Double
            Dim i As Integer


            On Error GoTo ExitPoint

            If IsActive(MyN) = False Then GoTo ExitPoint
            '1) distribute the loads along each nail
            DIncrement = Math.Sqrt((XintShearMAX(MyN) - X2) ^ 2 + (ZintShearMAX(MyN) - Z2) ^ 2)
            ' A zero length would divide by zero below, so nothing is distributed.
            If DIncrement = 0 Then
                GoTo ExitPoint
            End If
            ' FxMAX=100 with DIncrement=4 gives dF=25. A node 2 from the head with Fhead=30 gets
            ' 30+50=80; a node 3 away gets 105, which is capped at 100.
            dF = FxMAX(MyN) / DIncrement
            SFdistribute(0, MyN) = Fhead(MyN) 'notice the storage of the head load at location 0
            For i = Xi.GetUpperBound(0) To IintShearMAX(MyN) Step -1
                SFdistribute(i, MyN) = SFu(i, MyN)
                'limit the friction above the node to the max force
                SFdistribute(i, MyN) = Math.Min(SFdistribute(i, MyN), FxMAX(MyN))
            Next i

            For i = 2 To IintShearMAX(MyN) - 1

                'limit the frictional resistance to the maximum force
                SFdistribute(i, MyN) = Math.Min(FxMAX(MyN), SFu(i, MyN))
                'need to add a load below the shear

                Fincrement = Math.Sqrt((X - Xi(i)) ^ 2 + (Z - Zi(i)) ^ 2)
                SFdistribute(i, MyN) = SFdistribute(0, MyN) + Fincrement * dF
                'cut off at the maximum load that can be applied.
                SFdistribute(i, MyN) = Math.Min(SFdistribute(i, MyN), FxMAX(MyN))
            Next i

            SFdistribute(1, MyN) = SFdistribute(0, MyN)

            '===========================Mobilization================================


            ReducedLoad = DetermineCriticalMobFactor(MyN, MobStage)


            ' With no mobilized row, or a factor of exactly 1, the ultimate profile is scaled by
            ' ReducedLoad. A factor of 0 (no positive mobilized force) therefore makes the
            ' mobilized profile all zero.
            If MobStage < 0 Or ReducedLoad = 1 Then
                MobStage = IintShearMAX(MyN)
                Forig = FxMAX(MyN) * ReducedLoad
                tempDouble = Fhead(MyN) * ReducedLoad
            Else
                Forig = FXmobilized(MobStage, MyN)
                tempDouble = Fhead(MyN) * ReducedLoad
            End If
            'limits the maximum force along the lenght of the nail
            SFdistributeMOB(0, MyN) = tempDouble
            dF = Forig / DIncrement

            ' MobStage, the row found in FXmobilized, serves here as the node boundary. Those
            ' nodes take the ultimate profile times ReducedLoad, capped at Forig.
            For i = Xi.GetUpperBound(0) To MobStage Step -1

                SFdistributeMOB(i, MyN) = SFu(i, MyN) * ReducedLoad
                SFdistributeMOB(i, MyN) = Math.Min(SFdistribute(i, MyN) * ReducedLoad, Forig)

            Next i

            ' Same linear ramp as the ultimate profile, starting from the scaled head load and
            ' capped at Forig.
            For i = 2 To MobStage - 1
                SFdistributeMOB(i, MyN) = Forig
                Fincrement = Math.Sqrt((X - Xi(i)) ^ 2 + (Z - Zi(i)) ^ 2)
                SFdistributeMOB(i, MyN) = SFdistributeMOB(0, MyN) + Fincrement * dF
                '
                SFdistributeMOB(i, MyN) = Math.Min(SFdistributeMOB(i, MyN), Forig)

            Next i
            SFdistributeMOB(1, MyN) = SFdistributeMOB(0, MyN)
            '=====================================================================
ExitPoint:
        End Sub
        ''' <summary>
        ''' Finds the row with the largest positive FXmobilized for nail column MyN. It returns that
        ''' row's MOB_Factor, with the row index in iMOB. Ties keep the first row. With no positive
        ''' value, or an error before any match, it returns 0 and iMOB=-1.
        ''' </summary>
        Public Function DetermineCriticalMobFactor(ByRef MyN As Integer, ByRef iMOB As Integer) As Double
            Dim MaxFX As Double
            Dim i As Integer
            On Error GoTo ExitPoint
            'Use the values from CheckLoadResidual to determine the maximum factor of safety

            iMOB = -1
            For i = 0 To MOB_Factor.GetUpperBound(0)
                If FXmobilized(i, MyN) > MaxFX Then
                    MaxFX = FXmobilized(i, MyN)
                    iMOB = i

                    DetermineCriticalMobFactor = MOB_Factor(i, MyN)
                End If
            Next i
ExitPoint:
            If iMOB < 0 Then DetermineCriticalMobFactor = 0
        End Function

        ''' <summary>
        ''' Plots four node curves against distance from the nail head, with axis titles and units
        ''' added only when OptResetTitle is set. Any exception leaves the graph as it was.
        ''' </summary>
        Public Sub GenerateEnvelopeGraphs(ByRef gr As correlationControl.CorrelationValuePicker, ByRef MyN As Integer, ByRef OptResetTitle As Boolean, ByRef MyI As ProjectInformation)
            Try
                Dim i As Integer
                Dim N As Integer
                ' The node count is taken from the first dimension of SFu; Xi, Zi, T and both
                ' distributions must be at least that long.
                N = SFu.GetUpperBound(0)
                Dim X(N) As Double, ySTR(N) As Double, yu(N) As Double, yD(N) As Double, ydmob(N) As Double
                Dim MyCurve As correlationControl.GraphCurve
                Dim MyCurve2 As correlationControl.GraphCurve
                Dim MyCurve3 As correlationControl.GraphCurve
                Dim MyCurve4 As correlationControl.GraphCurve

                For i = 0 To N
                    ' The local array X shadows the field, so Me.X is needed to reach the nail
                    ' head coordinate.
                    X(i) = Math.Sqrt((Me.X - Xi(i)) ^ 2 + (Me.Z - Zi(i)) ^ 2)
                    ySTR(i) = T(i, MyN)
                    yu(i) = SFu(i, MyN)
                    yD(i) = SFdistribute(i, MyN)
                    ydmob(i) = SFdistributeMOB(i, MyN)

                Next
                MyCurve = New correlationControl.GraphCurve("Shear at node", Drawing.Color.Red, X, ySTR)


                MyCurve.Symbol = ZedGraph.SymbolType.Diamond
                MyCurve.Width = 2
                gr.addCurve(MyCurve, True)

                MyCurve2 = New correlationControl.GraphCurve("Cumulative geotech resistance", Drawing.Color.Black, X, yu)


                MyCurve2.Symbol = ZedGraph.SymbolType.Circle
                MyCurve2.Width = 2
                gr.addCurve(MyCurve2, True)
                '=======================================================
                MyCurve3 = New correlationControl.GraphCurve("ULT Mobilized force along nail", Drawing.Color.OrangeRed, X, yD)


                MyCurve3.Symbol = ZedGraph.SymbolType.XCross
                MyCurve3.Width = 2
                gr.addCurve(MyCurve3, True)

                MyCurve4 = New correlationControl.GraphCurve("Mobilized force along nail", Drawing.Color.DarkGreen, X, ydmob)


                MyCurve4.Symbol = ZedGraph.SymbolType.Square
                MyCurve4.Width = 2
                gr.addCurve(MyCurve4, True)


                If OptResetTitle = True Then
                    gr.XAxisTitle = "Position along nail "
                    gr.YAxisTitle = "Force "
                    gr.XAxisTitle = gr.XAxisTitle & " (" & MyI.UnitL & ")"
                    gr.YAxisTitle = gr.YAxisTitle & " (" & MyI.UnitF & ")"
                End If

                gr.showSelectorOnly(True)
                gr.CurveSelectorVisible = True
                gr.Enabled = True
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Writes one GENNAME element with ID="List" and each nail inside it, in list order, with
        ''' its zero-based index.
        ''' </summary>
        Public Shared Sub WriteToXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SoilNail), ByRef GENNAME As String)


            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim i As Integer
            i = -1
            For Each ii In L
                i += 1
                ii.WriteToXML(w, i)
            Next ii


            w.WriteEndElement()

        End Sub

    End Class


End Module
End Namespace
