' Holds the settings of a microtunnel hydraulic-fracture calculation and the flags that choose
' which results are shown. HYDfractureViewResults keeps one Boolean per result plus an integer
' stress-check type. ViewAnyResults folds those flags into one answer through ViewResults, and
' ViewResultTypes turns the enabled ones into integer codes 0 to 7.
' MicroTunnelHydraulicFractureCalculator stores mode integers, each with named constants,
' alongside numeric inputs. Its constructor fills the settlement factor arrays, ModifyUnits
' rescales some inputs in place, Clone copies the settings into a fresh instance and WriteToXML
' writes them as one element with a child per setting.
Imports Elegant.Ui
Imports DeepEx

Namespace DEEPEX2014
Partial Public Module MOD_MicroTunnelHYDcalculator

    ''' <summary>
    ''' Plain flag holder with no constructor logic, so every result starts hidden until a caller
    ''' sets a field.
    ''' </summary>
    Public Class HYDfractureViewResults

        Public ViewPmax As Boolean = False
        Public ViewPallow As Boolean = False
        Public ViewSVE As Boolean = False
        Public ViewG As Boolean = False
        Public ViewFluidPressure As Boolean = False
        Public ViewU As Boolean = False
        Public ViewPullForce As Boolean = False
        ''' <summary>
        ''' Unlike the other switches this is an integer. 0 means off, any value above 0 makes
        ''' ViewAnyResults return True, and only the value 2 makes ViewStressCheckInstall return
        ''' True.
        ''' </summary>
        Public ViewStressCheckType As Integer = 0
        Public ViewSettlement As Boolean = False
        Public ViewPmin As Boolean = False
        Public ViewSurcharge As Boolean = False
        Public ViewDisplacementZ As Boolean = False
        Public ViewBendingMomentsFEM As Boolean = False
        Public ViewAxialForceFEM As Boolean = False

        ''' <summary>
        ''' Returns True if any view switch is on. The stress check, settlement, surcharge,
        ''' displacement, bending moment and axial force switches are tested here. The remaining
        ''' switches are delegated to ViewResults.
        ''' </summary>
        Public Function ViewAnyResults() As Boolean
            ' Called with its defaults, so pull force counts and settlement does not. Settlement
            ' is still caught by its own ElseIf below, which means every settlement switch affects
            ' the answer either way.
            Dim bResults = ViewResults()

            If ViewStressCheckType > 0 Then
                Return True
            ElseIf ViewSettlement Then
                Return True
            ElseIf ViewSurcharge Then
                Return True
            ElseIf ViewDisplacementZ Then
                Return True
            ElseIf ViewBendingMomentsFEM Then
                Return True
            ElseIf ViewAxialForceFEM Then
                Return True
            Else
                Return bResults
            End If

        End Function

        ''' <summary>
        ''' True only for stress-check type 2. Types 0, 1 or anything else give False.
        ''' </summary>
        Public Function ViewStressCheckInstall() As Boolean
            ViewStressCheckInstall = False
            If ViewStressCheckType = 2 Then ViewStressCheckInstall = True
        End Function


        ''' <summary>
        ''' Short-circuits on the first enabled core result. Settlement and pull force only count
        ''' when their Include flags allow it, so with the defaults a lone ViewSettlement gives
        ''' False while a lone ViewPullForce gives True.
        ''' </summary>
        Public Function ViewResults(Optional IncludePullForce As Boolean = True, Optional IncludeSettlements As Boolean = False) As Boolean


            If ViewPmax Then Return True
            If ViewPallow Then Return True
            If ViewFluidPressure Then Return True
            If ViewG Then Return True
            If ViewU Then Return True
            If ViewSVE Then Return True
            If ViewFluidPressure Then Return True
            If ViewPmin Then Return True

            ' Off by default, so a caller must pass IncludeSettlements:=True for settlement to
            ' count here.
            If IncludeSettlements Then
                If ViewSettlement Then Return True
            End If

            If IncludePullForce Then
                If ViewPullForce Then Return True
            End If

            Return False


        End Function

        ''' <summary>
        ''' Builds the result codes in ascending order: 0 Pmax, 1 fluid pressure, 2 SVE, 3 U, 4 pull
        ''' force, 5 settlement, 6 Pmin, 7 Pallow. For example, Pmax, Pmin and pull force on with
        ''' the defaults gives {0, 4, 6}. ViewG is read by ViewResults but has no code in this list.
        ''' An empty list means nothing was selected.
        ''' </summary>
        Public Function ViewResultTypes(Optional IncludePullForce As Boolean = True, Optional IncludeSettlements As Boolean = False) As List(Of Integer)

            Dim AvailableResultTypes As New List(Of Integer)

            If ViewPmax Then AvailableResultTypes.Add(0)
            If ViewFluidPressure Then AvailableResultTypes.Add(1)
            If ViewSVE Then AvailableResultTypes.Add(2)
            If ViewU Then AvailableResultTypes.Add(3)
            ' Pull force and settlement need both their Include argument and their own flag,
            ' matching the gating in ViewResults.
            If IncludePullForce = True And ViewPullForce Then AvailableResultTypes.Add(4)
            If IncludeSettlements = True And ViewSettlement Then AvailableResultTypes.Add(5)
            If ViewPmin Then AvailableResultTypes.Add(6)
            If ViewPallow Then AvailableResultTypes.Add(7)
            Return AvailableResultTypes

        End Function

    End Class

    Partial Public Class MicroTunnelHydraulicFractureCalculator

        ''' <summary>
        ''' Selects among the three OverBurden_ constants below. The Strength and RPmax fields
        ''' follow the same pattern of an integer mode plus named constant values.
        ''' </summary>
        Public OverburdenMode As Integer = 0
        Public Const OverBurden_Vertical As Integer = 0
        Public Const OverBurden_AverageLateralVertical As Integer = 1
        Public Const OverBurden_MinLateralVertical As Integer = 2

        Public StrengthMode As Integer = 0
        Public Const StrengthMode_AtPoint As Integer = 0
        Public Const StrengthMode_AverageAtRP As Integer = 1
        Public Const StrengthModel_MinAtRP As Integer = 2

        ''' <summary>
        ''' When this is RMmaxMODE_User, RPfactorUser supplies the factor. Otherwise the per-soil Rp
        ''' factors below are available.
        ''' </summary>
        Public RPmaxMode As Integer = 0 ' 0 = Calculate, 1 = User defined
        Public Const RMmaxMODE_AtPoint As Integer = 0
        Public Const RMmaxMODE_User As Integer = 1
        Public RPfactorUser As Double = 0.5 'alpha tip in DeepEx original formulation
        ''' <summary>
        ''' Math.Round(2 / 3, 3) stores 0.667, not the repeating fraction.
        ''' </summary>
        Public RpFactorSands As Double = Math.Round(2 / 3, 3)
        Public RpFactorSilts As Double = Math.Round(2 / 3, 3)
        Public RpFactorIntermediateGEO As Double = 0.5
        Public RpFactorClays As Double = 0.5

        Public FluidDensityFactor As Double = 1.19
        Public HeadPressure As Double = 0.0

        Public CalcStep As Double = 10
        Public FS As Double = 1.5

        Public ThrustCalcMode As Integer = 0 'Jacking force = Total Resistance
        Public PointMode As Integer = 0 'Use single tip level
        Public AdhesionMode As Integer = 0 : Public AdhesionPercent As Double = 50.0 'By default adhesion in 0. It's a simple percent of OB.
        Public DeltaPercent As Double = 66.0
        Public TopArchingMode As Integer = 0 : Public Const TopArching_Ignore As Integer = 0 : Public Const TopArching_ASTM_F1962 = 1

        'FLUID DRAG CALCULATION FLAG
        Public FluidDragResistance As Double = 0.025

        'CLASS VARIABLES FOR HYDROKINETIC AND KINETIC DRAG CALULATION
        Public KineticDragCalculationMode As Integer = 1 : Public Const KineticDrag_DontCalculate As Integer = 0 : Public Const KineticDrag_ConstantMu As Integer = 1
        Public FluidHydrokineticPressure As Double = 10.0 : Public HydrokineticCalcMode As Integer = 0 : Public Const Hydrokinetic_ASTM_F1962 As Integer = 0 : Public Const Hydrokinetic_UserValue As Integer = 1

        'CLASS VARIABLES FOR PIPE WEIGHT AND BUOYANCY CALULATION
        Public PipeWeightMethod As Integer = 1 : Public Const PipeWeightMethod_Ignore As Integer = 0 : Public Const PipeWeightMethod_FullWater As Integer = 1 : Public Const PipeWeightMethod_Empty As Integer = 2 : Public Const PipeWeightMethod_Partial As Integer = 3
        Public PipePercentFilled As Double = 33.0 : Public PipeUpliftMethod As Integer = 0 : Public Const PipeUplift_Ignore As Integer = 0 : Public Const PipeUplift_FullWater As Integer = 1 : Public Const PipeUplift_DrillFluid As Integer = 2

        'INSTALLATION STRESS INPUTS (AXIAL INSTALLATION STRENGTHS)
        Public InstallationStressCalculation As Integer = 0
        Public FracEquation As Integer = 0 : Public Const FracEquation_Pmax1 As Integer = 0 : Public Const FracEquation_MaxPmax123 As Integer = 1

        'SETTLEMENT CLASS VARIABLES
        Public SettlementMode As Integer = 0
        ''' <summary>
        ''' Declared with upper bound 5, so each array has six entries, indices 0 to 5, filled by
        ''' SetDefaultSettlementFactors.
        ''' </summary>
        Public SettlementFactorsSoft(5) As Double, SettlementFactorsStiff(5) As Double

        '----------------ADVANCED USER CLASS VARIABLES
        'MUD FLOW RATE
        Public MudFlowRate As Double = 300.0
        Public tFluid As Double = 12.0 ' min
        Public FluidViscocity As Double = 20 'cPoise

        Public HDPE_PHIallow_Install As Double = 0.4
        Public HDPE_PHIallow_Operational As Double = 0.3

        Public HDPE_InstallTimeHours As Double = 24.0
        Public HDPE_DesignLife As Double = 50.0

        Public HDPE_PcFS_Install As Double = 2.0
        Public HDPE_PcFS_Operation As Double = 2.0

        'TEMPERATURE INPUTS
        Public TemperatureCalc As Integer = 0 : Public InstallationTemperature As Double = 60.0 : Public OperationalTemperature As Double = 73.0


        ''' <summary>
        ''' The settlement arrays get their defaults here. Every other field takes its initializer
        ''' value.
        ''' </summary>
        Public Sub New()
            SetDefaultSettlementFactors()
        End Sub

        ''' <summary>
        ''' ArraySetVal is called first so that index 0, the only index not overwritten afterwards,
        ''' keeps the value it sets. Indices 1 to 5 end up as soft/stiff pairs (1, 0.67), (1, 0.67),
        ''' (2, 1), (0.5, 0.35) and (0.01, 0.01).
        ''' </summary>
        Public Sub SetDefaultSettlementFactors()

            ArraySetVal(SettlementFactorsSoft, 0.67)
            ArraySetVal(SettlementFactorsStiff, 0.5)


            ' These assignments must follow the two fill calls, or the fill would overwrite them.
            SettlementFactorsSoft(2) = 1
            SettlementFactorsStiff(2) = 0.67

            SettlementFactorsSoft(1) = 1
            SettlementFactorsStiff(1) = 0.67

            SettlementFactorsSoft(3) = 2
            SettlementFactorsStiff(3) = 1

            SettlementFactorsSoft(4) = 0.5
            SettlementFactorsStiff(4) = 0.35

            SettlementFactorsSoft(5) = 0.01
            SettlementFactorsStiff(5) = 0.01

        End Sub

        ''' <summary>
        ''' Rescales fields in place, so each call compounds on the last. Calling it twice applies
        ''' the factors twice. Only the fields named here change; HeadPressure, FS and the others
        ''' are untouched. U1 and U2 are only read, even though they are passed ByRef.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef U1 As Integer, ByRef U2 As Integer)

            ' CalcStep is a length, so it is scaled by U.L and rounded to 3 decimals. For example,
            ' 10 with U.L = 3.28084 becomes 32.808.
            CalcStep *= U.L : CalcStep = Math.Round(CalcStep, 3)

            'Static CONVERSION PR = PSI,PSF,KN/M2,KPA,TSF,TSM,KG/CM2
            FluidDragResistance *= U.PR

            'Static CONVERSION FOR FLUID HYDROKINETIC PRESSURE
            FluidHydrokineticPressure *= U.PR

            ' Switching flow rate to gallons per minute: the default 300 becomes about 79.252.
            ' tFluid is scaled by U.S and then by 100000.
            If U2 = 0 Then
                MudFlowRate *= 0.26417217685798894  'to gals/min 
                tFluid *= U.S : tFluid *= 100000.0
            End If

            ' The reverse branch: gallons to litres per minute (79.252 × 3.78541 ≈ 300) and tFluid
            ' scaled by 0.00001 and then U.S. If U1 and U2 are both 0, both branches run, the
            ' flow-rate factors nearly cancel, and tFluid ends up multiplied by U.S twice.
            If U1 = 0 Then
                MudFlowRate *= 3.78541   'to l/min
                tFluid *= 0.001 : tFluid *= 0.01
                tFluid *= U.S
            End If

        End Sub


        ''' <summary>
        ''' The new instance starts from the constructor defaults. Fields not assigned below keep
        ''' those defaults.
        ''' </summary>
        Public Function Clone() As MicroTunnelHydraulicFractureCalculator

            ' Assigning to the function name builds the return value. The constructor has already
            ' filled fresh settlement arrays, which are then replaced below.
            Clone = New MicroTunnelHydraulicFractureCalculator

            Clone.OverburdenMode = OverburdenMode
            Clone.StrengthMode = StrengthMode
            Clone.RpFactorClays = RpFactorClays
            Clone.RpFactorSands = RpFactorSands
            Clone.RpFactorSilts = RpFactorSilts
            Clone.RpFactorIntermediateGEO = RpFactorIntermediateGEO
            Clone.RPmaxMode = RPmaxMode
            Clone.FluidDensityFactor = FluidDensityFactor
            Clone.HeadPressure = HeadPressure
            Clone.FS = FS
            Clone.CalcStep = CalcStep
            Clone.RPfactorUser = RPfactorUser
            ' Array.Clone gives the copy its own Double arrays, so editing the clone's settlement
            ' factors leaves this instance's arrays unchanged.
            Clone.SettlementFactorsSoft = CType(SettlementFactorsSoft.Clone(), Double())
            Clone.SettlementFactorsStiff = CType(SettlementFactorsStiff.Clone(), Double())
            Clone.FracEquation = FracEquation
            Clone.ThrustCalcMode = ThrustCalcMode
            Clone.PointMode = PointMode
            Clone.TopArchingMode = TopArchingMode
            Clone.AdhesionMode = AdhesionMode
            Clone.AdhesionPercent = AdhesionPercent
            Clone.DeltaPercent = DeltaPercent
            Clone.FluidDragResistance = FluidDragResistance
            Clone.KineticDragCalculationMode = KineticDragCalculationMode
            Clone.FluidHydrokineticPressure = FluidHydrokineticPressure
            Clone.HydrokineticCalcMode = HydrokineticCalcMode
            Clone.PipePercentFilled = PipePercentFilled
            Clone.PipeWeightMethod = PipeWeightMethod
            Clone.PipeUpliftMethod = PipeUpliftMethod
            Clone.InstallationStressCalculation = InstallationStressCalculation
            Clone.SettlementMode = SettlementMode
            Clone.MudFlowRate = MudFlowRate
            Clone.tFluid = tFluid
            Clone.FluidViscocity = FluidViscocity
            Clone.HDPE_PHIallow_Install = HDPE_PHIallow_Install
            Clone.HDPE_PHIallow_Operational = HDPE_PHIallow_Operational

            Clone.HDPE_InstallTimeHours = HDPE_InstallTimeHours
            Clone.HDPE_DesignLife = HDPE_DesignLife

            Clone.HDPE_PcFS_Install = HDPE_PcFS_Install
            Clone.HDPE_PcFS_Operation = HDPE_PcFS_Operation

            Clone.InstallationTemperature = InstallationTemperature
            Clone.OperationalTemperature = OperationalTemperature
            Clone.TemperatureCalc = TemperatureCalc

        End Function

        ''' <summary>
        ''' Writes one element named GENNAME, with the ID attribute and one child per setting. The
        ''' caller must have the writer positioned where an element may start. RPmaxMode,
        ''' RPfactorUser and CalcStep are copied by Clone but are not among the elements written
        ''' here.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, Optional ByVal GENNAME As String = "MicroTunnelHydraulicFractureCalculator")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID) 'DOES NOTHING JUST HERE TO ADD THE CORRECT IDENTIFIER IF WE WANT TO ASSIGN A NAME TO THIS HYD FRACTURE PHENOMENON
            ' Integer and Double values are turned into strings by Visual Basic's implicit
            ' conversion. That conversion follows the current culture, so the decimal separator
            ' written for Double fields depends on the machine's settings.
            w.WriteElementString("OverburdenMode", OverburdenMode)
            w.WriteElementString("StrengthMode", StrengthMode)
            w.WriteElementString("RpFactorClays", RpFactorClays)
            w.WriteElementString("RpFactorSands", RpFactorSands)
            w.WriteElementString("RpFactorSilts", RpFactorSilts)
            w.WriteElementString("RpFactorIntermediateGEO", RpFactorIntermediateGEO)
            w.WriteElementString("FluidDensityFactor", FluidDensityFactor)
            w.WriteElementString("HeadPressure", HeadPressure)
            w.WriteElementString("FS", FS)
            w.WriteElementString("FracEquation", FracEquation)
            w.WriteElementString("ThrustCalcMode", ThrustCalcMode)
            w.WriteElementString("PointMode", PointMode)
            w.WriteElementString("TopArchingMode", TopArchingMode)
            w.WriteElementString("AdhesionMode", AdhesionMode)
            w.WriteElementString("AdhesionPercent", AdhesionPercent)
            w.WriteElementString("DeltaPercent", DeltaPercent)
            w.WriteElementString("FluidDragResistance", FluidDragResistance)
            w.WriteElementString("KineticDragCalculationMode", KineticDragCalculationMode)
            w.WriteElementString("FluidHydrokineticPressure", FluidHydrokineticPressure)
            w.WriteElementString("HydrokineticCalcMode", HydrokineticCalcMode)
            w.WriteElementString("PipePercentFilled", PipePercentFilled)
            w.WriteElementString("PipeWeightMethod", PipeWeightMethod)
            w.WriteElementString("PipeUpliftMethod", PipeUpliftMethod)
            w.WriteElementString("InstallationStressCalculation", InstallationStressCalculation)
            w.WriteElementString("SettlementMode", SettlementMode)
            w.WriteElementString("MudFlowRate", MudFlowRate)
            w.WriteElementString("tFluid", tFluid)
            w.WriteElementString("FluidViscocity", FluidViscocity)
            w.WriteElementString("HDPE_PHIallow_Install", HDPE_PHIallow_Install)
            w.WriteElementString("HDPE_PHIallow_Operational", HDPE_PHIallow_Operational)

            w.WriteElementString("HDPE_InstallTimeHours", HDPE_InstallTimeHours)
            w.WriteElementString("HDPE_DesignLife", HDPE_DesignLife)

            w.WriteElementString("HDPE_PcFS_Install", HDPE_PcFS_Install)
            w.WriteElementString("HDPE_PcFS_Operation", HDPE_PcFS_Operation)

            w.WriteElementString("InstallationTemperature", InstallationTemperature)
            w.WriteElementString("OperationalTemperature", OperationalTemperature)
            w.WriteElementString("TemperatureCalc", TemperatureCalc)

            ' Closes the element opened by WriteStartElement, leaving the writer at the same depth
            ' it had on entry.
            w.WriteEndElement()

        End Sub

    End Class


End Module
End Namespace
