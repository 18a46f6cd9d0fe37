' Extends the hydraulic fracture calculator with pipe stress work: it assigns point temperatures
' and thermal axial stress, builds a report table of analysis assumptions, maps 2D FEM results
' onto each stage's result points, and turns those displacements into moments, strains and
' stresses. It also runs CEPA-style hoop and longitudinal checks for steel pipe.
' SetFEM2D_HDDresults fills FEM values and makes displacements relative to the first stage.
' PerformBendingAnalysis_FEM2D then derives moments and axial stresses, which Set_CEPA_Checks
' reads. Several steps add into INST stress fields, so each should run once per result set.
Option Strict Off

Imports DEEPEX2014.MOD_HDPE_MATERIALS
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_UtilitySection


Namespace DEEPEX2014


Partial Module MOD_MicroTunnelHYDcalculator

    Partial Class MicroTunnelHydraulicFractureCalculator
#Region "BASE"
#End Region

        ''' <summary>
        ''' Calculates the Axial Force/Stress due to Reissner Restrained Axial Effect
        ''' </summary>
        ''' <param name="Dpipe"></param>
        ''' <param name="v"></param>
        ''' <param name="tPipe"></param>
        ''' <param name="RcurveLength">ARC LENGTH IN FT!!!!</param>
        ''' <param name="MyI"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function HDPE_OvalityReissnerEffect(ByRef Dpipe As Double, ByRef v As Double, ByRef tPipe As Double, ByRef RcurveLength As Double, ByRef MyI As ProjectInformation) As Double
            'P
            Dim P = 1.5 * (1 - v ^ 2) * (Dpipe - tPipe) ^ 4 / (16 * tPipe ^ 2 * (RcurveLength * MyI.ConvLD) ^ 2)
            ' The factor is 2/3·P plus 0.5259…·P², so P = 0.1 gives 0.0667 + 0.0053 ≈ 0.0719. P
            ' above grows with the fourth power of mean diameter (D − t) and falls with the square
            ' of the converted curve length.
            Dim Reissner_StressFactor_HDPE = 2 / 3 * P + 0.5259259259259259 * P ^ 2
            Return Reissner_StressFactor_HDPE
        End Function

        ''' <summary>
        ''' Copies the calculator's single install and operate temperatures onto every result point,
        ''' so that AddTemperatureStress and the HDPE material lookup see a temperature at each
        ''' point.
        ''' </summary>
        Public Sub SetResTemperatures(ByRef RES As HydFractureStageResults)
            ' When TemperatureCalc is above 1, the points keep whatever temperatures they already
            ' hold; when it is 0 or 1, they are overwritten.
            If TemperatureCalc > 1 Then Exit Sub
            For Each p In RES.PT
                p.Temperature_Operate = OperationalTemperature
                p.Temperature_Install = InstallationTemperature
            Next
        End Sub
        ''' <summary>
        ''' Adds thermal axial stress ΔT·E·α to each point's operational axial stress. For example,
        ''' ΔT = 40, E = 29e6 and α = 6.5e-6 give 7540 in the converted stress unit. The addition is
        ''' cumulative, so temperatures must be set first and this must not run twice on the same
        ''' result.
        ''' </summary>
        Public Sub AddTemperatureStress(ByRef u As UtilitySection, ByRef RES As HydFractureStageResults, ByRef P3 As Project3D_Deep)
            ' HDPE pipes get no thermal stress from this routine; every other utility type goes
            ' through the loop.
            If u.TYPE = eUtilityType.HDPE Then Exit Sub

            Dim EpipeF = u.BM.E * P3.GeneralInfo.ConvFY
            Dim Cthermal = u.ReturnThermalExpansionCoefficient(P3.GeneralInfo.UnitSystem)

            For Each p In RES.PT

                ' Operate minus install, so heating after installation gives a positive value and
                ' cooling a negative one.
                p.INST.AxialStressTemperature = (p.Temperature_Operate - p.Temperature_Install) * EpipeF * Cthermal
                p.INST.AxialStressOperational += p.INST.AxialStressTemperature

            Next

        End Sub

#Region "REPORTS"
        ''' <summary>
        ''' Builds a two-row string array for reports: row 0 holds headers and row 1 holds
        ''' descriptions. There is one column per assumption, collected first in a list because the
        ''' number of rows depends on modes and on which utility types are present.
        ''' </summary>
        Public Function GenerateAssumptionsTable(ByRef MyI As ProjectInformation, MyUtilityType As List(Of Integer)) As String(,)
            Dim MyRows As New List(Of TableRow2)
            Dim myText As String = ""

            ' The first column is the table's own caption pair.
            MyRows.Add(New TableRow2 With {.Header = "Subject", .Text = "Description"})

            myText = "Pmax1"
            Select Case FracEquation
                Case eFracEquation.FullDelftEquations : myText = "Full Delft Equations"
            End Select
            MyRows.Add(New TableRow2 With {.Header = "Frac Equation", .Text = myText})


            myText = "Vertical stress"
            Select Case OverburdenMode
                Case eOverburden.VerticalStress : myText = "Vertical stress"
                Case eOverburden.Average_HE_VE : myText = "0.5(" & GREEK_Sigma & ".he + " & GREEK_Sigma & ".ve)"
                Case eOverburden.Min_HE_VE : myText = "min(" & GREEK_Sigma & ".he, " & GREEK_Sigma & ".ve)"
            End Select
            MyRows.Add(New TableRow2 With {.Header = "Overburden calc.", .Text = myText})


            myText = "Center line"
            Select Case StrengthMode
                Case eStrengthMode.Center : 'do nothing
                Case eStrengthMode.Averange : myText = "Average for Rp"
                Case eStrengthMode.MIN : myText = "Min for Rp"
            End Select
            MyRows.Add(New TableRow2 With {.Header = "Soil strength (frac)", .Text = myText})


            myText = "RPmax mode"
            Select Case RPmaxMode
                Case eRPmaxMode.SoilType : myText = "From soil type (center)"
                Case eRPmaxMode.User : myText = "User: Rpf=" & Math.Round(Me.RPfactorUser, 3)
            End Select
            MyRows.Add(New TableRow2 With {.Header = "RPmax mode", .Text = myText})

            MyRows.Add(New TableRow2 With {.Header = GREEK_GAMMA & ".fluid", .Text = Math.Round(Me.FluidDensityFactor, 3) & " " & GREEK_GAMMA & ".w"})

            MyRows.Add(New TableRow2 With {.Header = "Calc step", .Text = Math.Round(Me.CalcStep, 3) & MyI.UnitL})

            MyRows.Add(New TableRow2 With {.Header = "FS Frac", .Text = Math.Round(Me.FS, 3)})


            Select Case ThrustCalcMode
                Case eThrustCalcMode.NotCalculated : MyRows.Add(New TableRow2 With {.Header = "Pull thrust", .Text = "Not calculated"})
                Case eThrustCalcMode.Calculated : MyRows.Add(New TableRow2 With {.Header = "Pull thrust", .Text = "Calculated"})
            End Select


            Select Case Me.PointMode
                Case eSoilPointMode.OneSoilLayer : MyRows.Add(New TableRow2 With {.Header = "Soil properties", .Text = "At pipe center"})
                Case eSoilPointMode.TopCenterBottom : MyRows.Add(New TableRow2 With {.Header = "Soil properties", .Text = "Top/Center/Bottom"})
            End Select


            Select Case TopArchingMode
                Case eArchingMode.Ignore : MyRows.Add(New TableRow2 With {.Header = "Arching", .Text = "Ignored (use " & GREEK_Sigma & ".v"})
                Case eArchingMode.Astm : MyRows.Add(New TableRow2 With {.Header = "Arching", .Text = "ASTM F1962"})
            End Select


            Select Case AdhesionMode
                Case eAdhesionMode.DefaultAstm : MyRows.Add(New TableRow2 With {.Header = "Adhesion", .Text = "100% of c' or Su"})
                Case eAdhesionMode.UserPercent : MyRows.Add(New TableRow2 With {.Header = "Adhesion", .Text = Math.Round(AdhesionPercent, 3) & "% of c' or Su"})
            End Select

            MyRows.Add(New TableRow2 With {.Header = "Friction", .Text = Math.Round(DeltaPercent, 3) & "% tan(" & GREEK_PHI & ")"})

            ' Unit label for pressure-like values: "psi" for US, otherwise the project's stress
            ' unit string. The same variable is reassigned below for flow, yield stress and
            ' temperature labels.
            Dim u = "psi" : If MyI.UnitSystem > eUnitSystem.US Then u = MyI.UnitS


            Select Case KineticDragCalculationMode
                Case eKineticDrag.Ignore : MyRows.Add(New TableRow2 With {.Header = "Kinetic drag", .Text = "Ignored"})
                Case eKineticDrag.Calculate : MyRows.Add(New TableRow2 With {.Header = "Kinetic drag", .Text = GREEK_M & "u= " & Math.Round(Me.FluidDragResistance, 4) & CStr(u)}) 'MOD 4.12
            End Select

            Select Case HydrokineticCalcMode
                Case eHydrokineticP.ASTM : MyRows.Add(New TableRow2 With {.Header = "Hydrokinetic p", .Text = "ASTM F1962"})
                Case eHydrokineticP.user : MyRows.Add(New TableRow2 With {.Header = "Hydrokinetic p", .Text = "User value=" & Math.Round(Me.FluidHydrokineticPressure, MyI.RoundF + 1) & CStr(u)})
            End Select


            myText = "Ignored"
            Select Case PipeWeightMethod
                Case ePipeWeight.PipeFullWater : myText = "Pipe full water"
                Case ePipeWeight.PipeEmpty : myText = "Pipe empty"
                Case ePipeWeight.CustomPercent : myText = Math.Round(Me.PipePercentFilled, 1) & "% filled water"
            End Select
            MyRows.Add(New TableRow2 With {.Header = "Pipe weight", .Text = myText})

            u = "gal/min" : If MyI.UnitSystem > eUnitSystem.US Then u = "lt/min"
            MyRows.Add(New TableRow2 With {.Header = "Mud flowrate Q", .Text = Math.Round(Me.MudFlowRate, 1) & CStr(u)})

            u = "lb/100ft^2" : If MyI.UnitSystem > eUnitSystem.US Then u = "Pa"
            MyRows.Add(New TableRow2 With {.Header = "Fluid t.yield", .Text = Math.Round(Me.tFluid, 1) & CStr(u)})

            MyRows.Add(New TableRow2 With {.Header = "Fluid viscocity", .Text = Math.Round(Me.FluidViscocity, 1) & "cP"})


            u = "F" : If MyI.UnitSystem > eUnitSystem.US Then u = "C"
            MyRows.Add(New TableRow2 With {.Header = "Install Temperature", .Text = Math.Round(Me.InstallationTemperature, 1) & CStr(u)})
            MyRows.Add(New TableRow2 With {.Header = "Operate Temperature", .Text = Math.Round(Me.OperationalTemperature, 1) & CStr(u)})


            'Steel pipe options
            If MyUtilityType.Contains(eUtilityType.Steel) Then
                myText = "Ignored"
                ' Only 1 reports "Defined temperatures"; any other value leaves the text as
                ' "Ignored".
                Select Case TemperatureCalc
                    Case 1 : myText = "Defined temperatures"
                    Case 0 : 'do nothing
                End Select
                MyRows.Add(New TableRow2 With {.Header = "Thermal stress (steel)", .Text = myText})
            End If

            ' A settlement row appears only for the Estimate mode; other non-Ignore modes add
            ' nothing.
            If SettlementMode > eSettlementMode.Ignore Then
                Select Case SettlementMode
                    Case eSettlementMode.Estimate
                        MyRows.Add(New TableRow2 With {.Header = "Settlement", .Text = "Estimated"})
                End Select
            End If

            MyRows.Add(New TableRow2 With {.Header = "Design life", .Text = Math.Round(Me.HDPE_DesignLife, 3) & " years"})
            'HDPE Options
            If MyUtilityType.Contains(eUtilityType.HDPE) Then
                MyRows.Add(New TableRow2 With {.Header = "HDPE Parameters", .Text = " Following"})
                MyRows.Add(New TableRow2 With {.Header = GREEK_PHI & "all.Install", .Text = Math.Round(Me.HDPE_PHIallow_Install, 3)})
                MyRows.Add(New TableRow2 With {.Header = GREEK_PHI & "all.Operate", .Text = Math.Round(Me.HDPE_PHIallow_Operational, 3)})
                MyRows.Add(New TableRow2 With {.Header = "Install time", .Text = Me.HDPE_InstallTimeHours & " hours"})
                MyRows.Add(New TableRow2 With {.Header = "Cripling FS.Pc.Install", .Text = Math.Round(Me.HDPE_PcFS_Install, 3)})
                MyRows.Add(New TableRow2 With {.Header = "Cripling FS.Pc.Operate", .Text = Math.Round(Me.HDPE_PcFS_Operation, 3)})
            End If

            'convert to string(,)
            Dim MyUpB = MyRows.Count - 1
            ' The array is sized (1, Count − 1), so the first dimension picks header or text and
            ' the second the row. For example, 20 rows give OutStr(1, 19).
            Dim OutStr(1, MyUpB) As String

            For i = 0 To MyUpB
                OutStr(0, i) = MyRows(i).Header
                OutStr(1, i) = MyRows(i).Text
            Next

            Return OutStr
        End Function
#End Region


#Region "ADD FEM RESULTS TO EXISTING DESIGN SECTION"
        ''' <summary>
        ''' Fills each point's external surcharge q for stage MyN by evaluating the 3D vertical
        ''' stress at the point's X and Z. The Y used for every point is taken from the design
        ''' section's first wall.
        ''' </summary>
        Public Sub CalculateExternalSurchargeDS_DefaultApproach(ByRef r As HydFractureStageResults, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, OptInclude3Dloads As Boolean)
            Dim myCode As New General_SoilCode
            DS.Return_TempUserCode(MyN, myCode)
            Dim y = DS.MyWall(0).Y
            For Each p In r.PT 'MOD 3.92
                ' Poisson's ratio defaults to 0.35. Soil index 0, as well as any point without a
                ' soil index above 0, keeps that default instead of reading P3.Soils(0).
                Dim nu = 0.35
                If p.SoilIndex > 0 Then nu = P3.Soils(p.SoilIndex).v
                p.INST.q = Calculate_SZ3D_AtPointQuick(MyN, p.PT.X, y, p.PT.Z, nu, DS, myCode, False, True, P3)
            Next
        End Sub
        ''' <summary>
        ''' Converts the alignment's relative displacements into bending moments, bending stress,
        ''' axial strain, axial stress and axial force for interior points. The first and last
        ''' points are never updated. The results are added onto the existing INST stresses, so
        ''' displacements must already be set by SetFEM2D_HDDresults.
        ''' </summary>
        Public Sub PerformBendingAnalysis_FEM2D(ByRef r As HydFractureStageResults, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)
            ' At least three points are needed because each interior point uses both neighbours.
            If r.PT.Count <= 2 Then Exit Sub
            Dim EpipeF = Project3D.Steel(0).E

            ' Without a matching utility section there is no cross-section, so nothing is
            ' calculated.
            Dim myU = UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)
            Dim pType = eUtilityType.Steel
            If myU Is Nothing Then Exit Sub
            If myU IsNot Nothing Then EpipeF = myU.BM.E : pType = myU.TYPE
            Select Case pType
                Case eUtilityType.Steel
                    ' Bending stiffness uses the section's own modulus and Ixx, with unit
                    ' conversions, before moments are computed from curvature.
                    Dim EI = EpipeF * MyI.ConvEA * myU.BM.Ixx * MyI.ConvDX ^ 2
                    CalculateFEMmomentsFromFEMDX_2D(r, EI)

                    Dim PipeStrain = 0.0#
                    For i = 1 To r.PT.Count - 2
                        ' Bending stress is |M|/Sxx with the moment converted by ConvLD. It is
                        ' added to any bending stress already present.
                        r.PT(i).INST.BendingStressOperational += Math.Abs(r.PT(i).Mz_FEM * MyI.ConvLD / myU.BM.Sxx)
                        PipeStrain = AxialStrainFEM2d(r.PT(i - 1), r.PT(i), r.PT(i + 1))
                        r.PT(i).INST.AxialStressOperational += PipeStrain * EpipeF * MyI.ConvFY
                        ' Axial force is the strain times E times the area, with the same strain
                        ' used for stress above.
                        r.PT(i).P_FEM = PipeStrain * EpipeF * MyI.ConvFY * myU.BM.A
                    Next


                Case eUtilityType.HDPE
                    ' The HDPE material is found by the section's material name and cloned, so
                    ' that the later time and temperature queries run on that clone.
                    Dim myI_Mat = HDPE_Material.ReturnIndexFromTag(P3.HPDE_Materials, myU.MATERIAL_NAME)
                    Dim myMat = P3.HPDE_Materials(myI_Mat).Clone()

                    ' Default DateTime values are advanced by 50 years, the install hours and the
                    ' design life. Each is then turned into an OLE Automation date for the
                    ' material's time-dependent modulus queries.
                    Dim myTime As New DateTime
                    myTime = myTime.AddYears(50)
                    Dim myDateOADate_EARLY = myTime.ToOADate
                    Dim myTimeInstall As New DateTime
                    myTimeInstall = myTimeInstall.AddHours(Me.HDPE_InstallTimeHours)
                    Dim myDateOADate_INSTALL = myTimeInstall.ToOADate
                    Dim myTimeEND As New DateTime
                    myTimeEND = myTimeEND.AddYears(CInt(Me.HDPE_DesignLife))
                    Dim myDateOADate_END = myTimeEND.ToOADate
                    Dim myEratio As Double

                    myEratio = myMat.GetChangeRatioFromEref(myDateOADate_EARLY, myDateOADate_INSTALL)

                    ' The moments are first computed with the modulus of the first material point,
                    ' then rescaled per point by temperature below.
                    Dim EI = myMat.PT(0).E * MyI.ConvEA * myU.BM.Ixx * MyI.ConvDX ^ 2
                    CalculateFEMmomentsFromFEMDX_2D(r, EI)

                    Dim PipeStrain As Double
                    For i = 1 To r.PT.Count - 2

                        ' Looks up the material point for this result point's operating
                        ' temperature, which SetResTemperatures may have assigned.
                        Dim myMatPoint As HDPE_MaterialPoint = myMat.ReturnMaterialPointAtTemperature(r.PT(i).Temperature_Operate)

                        ' Rescales the moment by E(T)/E0. For example, E0 = 100000 and E(T) =
                        ' 80000 reduce the moment to 80%.
                        r.PT(i).Mz_FEM *= myMatPoint.E / myMat.PT(0).E
                        r.PT(i).INST.BendingStressOperational += Math.Abs(r.PT(i).Mz_FEM * MyI.ConvLD / myU.BM.Sxx)
                        PipeStrain = AxialStrainFEM2d(r.PT(i - 1), r.PT(i), r.PT(i + 1))
                        r.PT(i).P_FEM = PipeStrain * myMatPoint.E * MyI.ConvFY * myU.BM.A
                        r.PT(i).INST.AxialStressOperational += PipeStrain * myMatPoint.E * MyI.ConvFY
                    Next

            End Select
        End Sub

        ''' <summary>
        ''' For each stage with FEM results, builds post-processing triangles once and copies values
        ''' into every result set of that stage across all holders. Afterwards it makes
        ''' displacements relative to each holder's first result.
        ''' </summary>
        Public Sub SetFEM2D_HDDresults(ByRef L As List(Of HYDfractureStageResultHolder), ByRef DS As DesignSection, ByRef nSection As Integer)
            'DS.GET_FEM_GRID run this first
            'pos&strain&stress
            Dim pFName = DS.FEMgetRegultsFolder(nSection)
            Dim NSTAGES = DS.GetNumberOfStages
            ' The loop runs from 0 to NSTAGES inclusive, matching stage indices against r.MyN.
            For i = 0 To NSTAGES
                ' A stage is processed if results are either available or already calculated.
                If DS.Staging(0).S(i).FEM_ResultsAvailable Or DS.Staging(0).S(i).FEM_IsCalculated Then
                    Dim TriangleList As New List(Of ResultTriangle)
                    TriangleList = DS.femInteractorSYS.CreatePostProcessTriangles(pFName, nSection, i, DS)

                    For Each L1 In L
                        For Each r In L1.RES
                            If r.MyN = i Then
                                getFEM2Dresults(TriangleList, r, 0)
                            End If
                        Next
                    Next
                End If
            Next

            ' This must follow the stage loop, because differences need the FEM displacements of
            ' every stage.
            For Each l1 In L
                SetResultHolderDisplacementDifferences(l1, DS.ProjectInfo)
            Next
        End Sub

        ''' <summary>
        ''' For each result point, takes values from the first active triangle that contains the
        ''' point's X,Z. A point outside all active triangles keeps its previous FEM values.
        ''' </summary>
        Shared Sub getFEM2Dresults(ByVal TriangleList As List(Of ResultTriangle), ByRef res As HydFractureStageResults, ByVal c As Integer)
            For Each p In res.PT
                Dim sx, X, Z, Ty, M, KBLI As Double
                For i = 0 To TriangleList.Count - 1
                    If TriangleList(i).active = True Then
                        If TriangleList(i).PointInTriangle(p.PT.X, p.PT.Z) Then
                            ' The outputs map by position: the second goes to SVE_FEM, the third
                            ' to u_FEM, and the fifth and sixth to displacement X and Z. The first
                            ' and fourth are read but not stored.
                            TriangleList(i).GetValuesAtPoint(p.PT.X, p.PT.Z, sx, Z, X, KBLI, Ty, M)
                            p.DisplacementFEM.X = Ty
                            p.DisplacementFEM.Z = M
                            p.SVE_FEM = Z
                            p.u_FEM = X
                            Exit For
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Displacement of each later result is its FEM displacement minus that of result 0 at the
        ''' same point index, so both results must list points in the same order and number. Result
        ''' 0's own Displacement is not set here.
        ''' </summary>
        Shared Sub SetResultHolderDisplacementDifferences(ByRef o As HYDfractureStageResultHolder, ByRef MyI As ProjectInformation)
            If o.RES.Count > 1 Then
                For i = 1 To o.RES.Count - 1
                    For p = 0 To o.RES(i).PT.Count - 1
                        o.RES(i).PT(p).Displacement = o.RES(i).PT(p).DisplacementFEM - o.RES(0).PT(p).DisplacementFEM
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Computes moments as EI times the curvature of the deflected shape. X is the cumulative
        ''' distance along the points and Y is the converted vertical displacement.
        ''' </summary>
        Shared Sub CalculateFEMmomentsFromFEMDX_2D(ByRef r As HydFractureStageResults, ByRef EI As Double)
            Dim X As New List(Of Double)
            Dim Y As New List(Of Double)

            X.Add(0)
            Y.Add(r.PT(0).Displacement.Z)

            ' Chainage accumulates segment lengths. For example, points 10 apart give X = 0, 10,
            ' 20, ….
            For i = 1 To r.PT.Count - 1
                X.Add(X(i - 1) + Node_Distance(r.PT(i - 1).PT, r.PT(i).PT))
                Y.Add(r.PT(i).Displacement.Z * Project3D.GeneralInfo.ConvDX)
            Next
            ' The first station takes the second station's deflection, so the start of the curve
            ' has no jump from its unconverted first value.
            If Y.Count > 1 Then Y(0) = Y(1)


            Dim Curvature = InclinationFitting.CalculateCurvature(X, Y)
            For i = 0 To Curvature.Count - 1
                ' NaN curvatures become zero moment instead of spreading NaN into the stresses.
                If Double.IsNaN(Curvature(i)) Then Curvature(i) = 0.0#
            Next
            ListMultiplyByVal(Curvature, EI)
            ' Only interior points receive a moment; the end points keep their existing Mz_FEM.
            For i = 1 To r.PT.Count - 2
                r.PT(i).Mz_FEM = Curvature(i)
            Next
        End Sub

        ''' <summary>
        ''' Axial strain at a point is the change in X displacement over the segment behind and the
        ''' segment ahead, divided by each segment length. The larger of the two is returned.
        ''' </summary>
        Shared Function AxialStrainFEM2d(ByRef ptPREV As HYDfractureResultPoint, ByRef pt As HYDfractureResultPoint, ByRef ptNEXT As HYDfractureResultPoint) As Double
            Dim dN = pt.Displacement - ptPREV.Displacement
            Dim dNext = ptNEXT.Displacement - pt.Displacement
            Dim l1 = Node_Distance(pt.PT, ptPREV.PT)
            Dim l2 = Node_Distance(pt.PT, ptNEXT.PT)
            Dim strain1 = dN.X * Project3D.GeneralInfo.ConvDX / l1  'Y is where it deflects from Z
            Dim strain2 = dNext.X * Project3D.GeneralInfo.ConvDX / l2
            ' Taking the maximum favours tension. For example, strains of 0.001 and −0.0005 return
            ' 0.001.
            Dim MyStrain = Math.Max(strain1, strain2)
            Return MyStrain
        End Function

#End Region

#Region "CEPA STRESS FACTOR"
        ''' <summary>
        ''' Returns a utilisation ratio: the effective stress over 0.9·Fy. For example, se = 36 and
        ''' Fy = 50 give 36/45 = 0.8.
        ''' </summary>
        Public Function CEPA_StressChecks(ByRef p As HYDfractureResultPoint, ByRef SB As SteelBeam, ByRef v As Double, ByRef Epipe As Double, ByRef MyI As ProjectInformation, Moment_Calc_Type As Integer) As Double
            Set_CEPA_Checks(p, SB, v, Epipe, MyI, Moment_Calc_Type)
            Dim Fmat = SB.Fy * 0.9
            Return p.INST.se / Fmat
        End Function

        ''' <summary>
        ''' Combines hoop stress S1 and longitudinal stress S2 at a point into Tresca and von Mises
        ''' values. It stores them in the point's INST fields, with se set to the Tresca value.
        ''' </summary>
        Public Sub Set_CEPA_Checks(ByRef p As HYDfractureResultPoint, ByRef SB As SteelBeam, ByRef v As Double, ByRef Epipe As Double, ByRef MyI As ProjectInformation, Moment_Calc_Type As Integer)

            ' For US units, point stresses are multiplied by 144 (divided by 1/144) to be combined
            ' with the hoop terms, and the results are multiplied back. For example, 1000 becomes
            ' 144000 and then 1000 again.
            Dim STR_CONV As Double = 1 : If MyI.UnitSystem = eUnitSystem.US Then STR_CONV *= 1 / 144

            'CEPA P.97
            Dim sigmahoopLL = sigma_hoop_CEPA_PT(p, SB, Epipe, MyI, eLoadType.LiveLoad)
            Dim sigmahoopARCH = sigma_hoop_CEPA_PT(p, SB, Epipe, MyI, eLoadType.SoilArching)
            ' Net internal pressure over pore pressure gives the thin-wall hoop stress (p −
            ' u)·D/(2t).
            Dim sigmahoopPINT = (p.pInternal - p.u) * SB.D / (2 * SB.tP)
            ' The Poisson's ratio fraction of the total hoop stress acts longitudinally and is
            ' added to S2.
            Dim sigmahoop = v * (sigmahoopARCH + sigmahoopLL + sigmahoopPINT)

            Dim sigmaX_BM = 0.0#
            Dim sigmaX_BM6 = (p.INST.BendingStressOperational) / STR_CONV
            Dim sigmaX_TEMP = p.INST.AxialStressTemperature / STR_CONV
            Dim PHI2 = 90.0#

            Select Case Moment_Calc_Type
                Case eMomentCalculation.ASTM_CPALpt1
                    ' For v = 0.3, m1⁴ = √10.92 ≈ 3.30, so the bending term is about
                    ' 0.153·3.30/1.56 ≈ 0.324 times the live-load hoop stress.
                    Dim m1 = (12 * (1 - v ^ 2)) ^ (1 / 8)

                    sigmaX_BM = sigmahoopLL * 0.153 * m1 ^ 4 / 1.56

                Case eMomentCalculation.FEM_2d
                    ' The moment magnitude is combined from the Mz and Mx FEM moments and divided
                    ' by the converted section modulus.
                    sigmaX_BM = Math.Sqrt(p.Mz_FEM ^ 2 + p.Mx_FEM ^ 2) / (SB.Sxx * MyI.ConvDX ^ 3)

            End Select
            Dim S1 = sigmahoopLL + sigmahoopARCH + sigmahoopPINT
            Dim S2 = sigmaX_BM6 + sigmaX_BM + sigmahoop + sigmaX_TEMP  'add bending only becore its not consideredin my model
            'FOR Sz NO CONTACT EXISTS
            'VONMISCES
            Dim SMAX = Math.Max(Math.Abs(S1), Math.Abs(S2))
            ' Tresca is the largest of |S1|, |S2| and |S1 − S2|. For example, S1 = 100 and S2 =
            ' −50 give 150, while von Mises below gives √17500 ≈ 132.3.
            SMAX = Math.Max(SMAX, Math.Abs(S1 - S2))

            Dim SZMAX = Math.Sqrt(S1 ^ 2 - S1 * S2 + S2 ^ 2)
            Dim se = 0.0#
            se = Math.Max(se, SMAX)
            p.INST.se_Tresca = SMAX * STR_CONV
            p.INST.se_VonMisceses = SZMAX * STR_CONV
            p.INST.se = se * STR_CONV

        End Sub

        ''' <summary>
        ''' CEPA P.97  Uniform pipe hoop stress caused by Pload in PSI or KN/ m 
        ''' </summary>
        ''' <param name="p"></param>
        ''' <param name="SB"></param>
        ''' <param name="Epipe"></param>
        ''' <param name="MyI"></param>
        ''' <returns></returns>
        Function sigma_hoop_CEPA_PT(ByRef p As HYDfractureResultPoint, ByRef SB As SteelBeam, ByRef Epipe As Double, ByRef MyI As ProjectInformation, Optional ByRef LOAD_TYPE As Integer = eLoadType.All) As Double
            ' The bedding angle is fixed at 90°, so the Spangler lookups give Kb = 0.157 and Kz =
            ' 0.096 from their tables.
            Dim PHI = 90# 'degrees
            Dim KB = Spangler_Kb(PHI)
            Dim KZ = Spangler_Kz(PHI)
            Dim Pload = p.INST.q  'q = external soil pressure or load - Dead load (calculated at pipe invert)
            ' With the default All, the load is surcharge q plus vertical soil stress sv; arching
            ' uses only sv and live load uses only q.
            Select Case LOAD_TYPE
                Case eLoadType.All : Pload = p.INST.q + p.sv
                Case eLoadType.SoilArching : Pload = p.sv
                Case eLoadType.LiveLoad : Pload = p.INST.q
            End Select
            ' Internal pressure is zero here, so the deflection term in shoop_CEPA uses only minus
            ' the pore pressure.
            Dim Pinternal = 0.0#
            Dim Pwater = p.u  'u external pore pressure
            Dim tPipe = SB.tP * MyI.ConvDX
            Dim dPipe = SB.D * MyI.ConvDX
            ' Pipe dimensions and modulus are converted with the project factors so that they
            ' match the point pressures and soil modulus.
            Dim Epipe2 = Epipe * MyI.ConvFY * MyI.ConvLD ^ 2
            Dim Esoil = p.E
            Dim sh = shoop_CEPA(KB, KZ, Pload, tPipe, dPipe, Epipe2, Esoil, Pinternal, Pwater)
            Return sh
        End Function
        ''' <summary>
        ''' Hoop stress is 3·Kb·P·(D/t)² divided by a stiffness term built from pressure over pipe
        ''' modulus and soil over pipe modulus, both scaled by (D/t)³.
        ''' </summary>
        Public Function shoop_CEPA(ByRef Kb As Double, ByRef Kz As Double, ByRef Pload As Double, ByRef tPipe As Double, ByRef dPipe As Double, ByRef Epipe As Double, ByRef Esoil As Double, ByRef Pinternal As Double, ByRef Pwater As Double) As Double
            ' D/t ratio. For example, D = 24 and t = 0.5 give 48.
            Dim RDR = dPipe / tPipe
            Dim A = 3 * Kb * Pload * RDR ^ 2
            Dim iDEFLparam = Pinternal - Pwater
            Dim B = 1 + 3 * Kz * (iDEFLparam / Epipe) * RDR ^ 3 + 0.0915 * (Esoil / Epipe) * RDR ^ 3
            ' Using |B| keeps the sign of the result tied to the load.
            If Not B = 0.0# Then
                Return A / Math.Abs(B)
            Else
                ' When B is exactly zero, the result is the thin-wall value P·D/(2t). For example,
                ' P = 10, D = 24 and t = 0.5 give 240.
                Return Pload * dPipe / (2 * tPipe)
            End If
        End Function

        ''' <summary>
        ''' Returns the Spangler bending coefficient for a bedding angle from a table running from
        ''' 0° to 180°. 0.235 is the starting value, and both branches return MyKb, so the lookup's
        ''' Boolean result does not change the outcome.
        ''' </summary>
        Public Function Spangler_Kb(ByRef beddingAngleDEG As Double) As Double
            Dim Angles() As Double = {0, 30, 60, 90, 120, 150, 180}
            Dim KbValues() As Double = {0.294, 0.235, 0.189, 0.157, 0.138, 0.128, 0.125}
            Dim MyKb = 0.235
            If Find_VALatX(Angles, KbValues, beddingAngleDEG, MyKb, 0) Then
                Return MyKb
            Else
                Return MyKb
            End If
        End Function

        ''' <summary>
        ''' Returns the Spangler deflection coefficient from the same angle table. It starts from
        ''' 0.108, and both branches return MyKz, whatever the lookup reports.
        ''' </summary>
        Public Function Spangler_Kz(ByRef beddingAngleDEG As Double) As Double
            Dim Angles() As Double = {0, 30, 60, 90, 120, 150, 180}
            Dim KzValues() As Double = {0.11, 0.108, 0.103, 0.096, 0.089, 0.085, 0.083}
            Dim MyKz = 0.108
            If Find_VALatX(Angles, KzValues, beddingAngleDEG, MyKz, 0) Then
                Return MyKz
            Else
                Return MyKz
            End If
        End Function
#End Region


    End Class


End Module

End Namespace
