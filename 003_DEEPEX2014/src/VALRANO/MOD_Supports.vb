Option Strict Off
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.Linq

Imports VALRANO
Namespace VALRANO
Partial Module MOD_Supports


    Partial Public Class Support


        ''' <summary>
        ''' All per-stage arrays are indexed by stage number and are kept at the same upper bound by
        ''' AddStage.
        ''' </summary>
        Public IsActive() As Boolean              'TRUE when this support is active in this stage
        Public Fx() As Double                     'Support force in this stage (kN/m')        ( positive for Tension (fixed ends) or Compression (Fixed Walls), negative when sliding)
        Public FxBasic() As Double                'Support "basic" force in this stage  (kN/m')       ( positive for Tension (fixed ends) or Compression (Fixed Walls), negative when sliding)
        Public IsPrestressed() As Boolean
        Public Prestress() As Double              'Applied prestress P at this support  (kN/m')
        Public IsFixedatWall() As Boolean
        Public IsFixedatEnd() As Boolean          'IsFixedatEnd[I] is TRUE for a tension (ground, tieback, single pile, ...) support; is FALSE for a prop (bottom of beam) - Pile Group support
        Public AutoLength() As Boolean
        Public ResultsExist() As Boolean          'TRUE when this support has results to show after the calculations of the present stage, possibly in an array box
        Public wL() As Double                     'Distance of the support from the retaining wall (if it is fixed there) or the position of the (fixed) support (m) 
        Public ThermalE() As Double
        Public Temperature() As Double
        Public StressCheck() As Double
        Public Pall() As Double                   ' the required rock bolt group capacity (kN)
        Public Pult() As Double                   ' factored load needed to calculate the required bolt size
        Public PallSTR() As Double               ' the available rock bolt group capacity (kN)
        Public PallGEO() As Double
        Public PultSTR() As Double
        Public PultGEO() As Double
        Public Pthermal() As Double
        Public RmaxDYNAMIC() As Double
        Public RminDYNAMIC() As Double
        Public ML() As Double                     ' moment  force at left of cap (kN.m/m)
        Public MR() As Double                     'moment  force at right of cap (kN.m/m)
        Public MLfactored() As Double             'factored moment  force at left of cap (kN.m/m)
        Public MRfactored() As Double             'factored moment  force at right of cap (kN.m/m)
        Public MxULTtop() As Double               'top face reinf area
        Public VL() As Double                     'shear  force at left of cap (kN.m/m)
        Public VR() As Double                     'shear  force at right of cap (kN.m/m)
        Public VLfactored() As Double             'shear  force at left of cap (kN.m/m)
        Public VRfactored() As Double             'shear  force at right of cap (kN.m/m)
        Public VultL() As Double
        Public VultR() As Double
        Public TreatSlabAsPlug() As Boolean
        Public uBottom() As Double
        Public CapGEOcalc() As String
        Public CapSTRcalc() As String
        Public PaccidentY() As Double
        Public PaccidentH() As Double
        Public SoilReinfStageParam As List(Of SoilReinforcementStageParameters)
        Public MSE_Eccentricity() As Double
        Public MSE_DirectFSsliding() As Double

        ''' <summary>
        ''' Extends every per-stage array to upper bound MyN and fills slot MyN from stage MyN - 1.
        ''' MyN must be at least 1, or reading index MyNminus throws IndexOutOfRangeException.
        ''' </summary>
        Public Sub AddStage(ByVal MyN As Integer)

            Dim MyNminus As Integer
            MyNminus = MyN - 1


            ' Preserve keeps the earlier stages' values. For example, MyN = 3 gives indices 0..3,
            ' four elements, with slots 0..2 unchanged. A MyN below the current upper bound would
            ' truncate later stages.
            ReDim Preserve IsActive(MyN)
            ReDim Preserve Fx(MyN)
            ReDim Preserve RmaxDYNAMIC(MyN)     ' note may not be applicable for all walls
            ReDim Preserve RminDYNAMIC(MyN)
            ReDim Preserve FxBasic(MyN)
            ReDim Preserve IsPrestressed(MyN)
            ReDim Preserve Prestress(MyN)
            ReDim Preserve IsActive(MyN)
            ReDim Preserve IsFixedatEnd(MyN)
            ReDim Preserve IsFixedatWall(MyN)
            ReDim Preserve AutoLength(MyN)
            ReDim Preserve Pall(MyN)
            ReDim Preserve Pthermal(MyN)
            ReDim Preserve PallGEO(MyN)
            ReDim Preserve Pult(MyN)
            ReDim Preserve PallSTR(MyN)
            ReDim Preserve PultGEO(MyN)
            ReDim Preserve PultSTR(MyN)
            ReDim Preserve ResultsExist(MyN)
            ReDim Preserve StressCheck(MyN)
            ReDim Preserve wL(MyN)
            ReDim Preserve ThermalE(MyN)
            ReDim Preserve Temperature(MyN)

            ReDim Preserve PaccidentH(MyN)
            ReDim Preserve PaccidentY(MyN)

            ReDim Preserve uBottom(MyN)

            ReDim Preserve ML(MyN)
            ReDim Preserve MR(MyN)
            ReDim Preserve MLfactored(MyN)
            ReDim Preserve MRfactored(MyN)
            ReDim Preserve MxULTtop(MyN)
            ReDim Preserve VL(MyN)
            ReDim Preserve VR(MyN)
            ReDim Preserve VLfactored(MyN)
            ReDim Preserve VRfactored(MyN)
            ReDim Preserve VultL(MyN)
            ReDim Preserve VultR(MyN)
            ReDim Preserve TreatSlabAsPlug(MyN)
            ReDim Preserve CapGEOcalc(MyN)
            ReDim Preserve CapSTRcalc(MyN)
            ReDim Preserve MSE_DirectFSsliding(MyN)
            ReDim Preserve MSE_Eccentricity(MyN)

            '-------------------------------------------------------------------------------------

            ResultsExist(MyN) = False
            ' The new stage starts with no results until the calculation for that stage runs.
            StressCheck(MyN) = 0.0#

            IsActive(MyN) = IsActive(MyNminus)
            ' Only Fx is carried forward among the results. FxBasic, Pall, the moments, the shears
            ' and the cap strings are not set here, so new slots stay at 0, False or Nothing.
            Fx(MyN) = Fx(MyNminus)

            ' Prestress is never inherited and must be entered for each stage.
            IsPrestressed(MyN) = False
            Prestress(MyN) = 0.0#

            IsActive(MyN) = IsActive(MyNminus)
            ' Support type, position and temperature settings carry over, so a new stage repeats
            ' the previous layout.
            IsFixedatEnd(MyN) = IsFixedatEnd(MyNminus)
            IsFixedatWall(MyN) = IsFixedatWall(MyNminus)
            AutoLength(MyN) = AutoLength(MyNminus)
            wL(MyN) = wL(MyNminus)
            ThermalE(MyN) = ThermalE(MyNminus)
            Temperature(MyN) = Temperature(MyNminus)
            TreatSlabAsPlug(MyN) = TreatSlabAsPlug(MyNminus)

            PaccidentH(MyN) = PaccidentH(MyNminus)
            PaccidentY(MyN) = PaccidentY(MyNminus)

            ' The new entry is appended rather than stored at index MyN. It lines up with the
            ' arrays only if the list held exactly MyN entries before this call. A list that is
            ' Nothing throws here.
            SoilReinfStageParam.Add(SoilReinfStageParam(MyNminus).Clone())


        End Sub


    End Class

End Module
End Namespace
