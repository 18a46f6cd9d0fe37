' Extends a support's per-stage data by one construction stage. Every per-stage array grows to
' hold index MyN. Geometry, fixity, load and activity settings are copied forward from stage
' MyN-1, while prestress, results and the stress check start empty for the new stage. The soil
' reinforcement parameter list also gains a clone of the previous stage's entry.
Option Strict Off
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.Linq

Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_Supports


    Partial Public Class Support



        ''' <summary>
        ''' MyN must be at least 1, and the arrays must already reach index MyN-1, because stage
        ''' MyN-1 is read as the source. For example, MyN = 3 grows each array to upper bound 3 and
        ''' copies values from index 2.
        ''' </summary>
        Public Sub AddStage(ByVal MyN As Integer)

            Dim MyNminus As Integer
            MyNminus = MyN - 1


            ' ReDim Preserve keeps the existing stages, and the new slot starts at the type's
            ' default: False, 0 or Nothing.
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

            ' These result arrays are only resized, not copied, so the new stage keeps default
            ' values until its results are computed.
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
            ' The new stage has no results yet, so its stress check is reset rather than
            ' inherited.
            StressCheck(MyN) = 0.0#

            IsActive(MyN) = IsActive(MyNminus)
            Fx(MyN) = Fx(MyNminus)

            ' Prestress is not carried over, so every added stage starts unprestressed with zero
            ' prestress.
            IsPrestressed(MyN) = False
            Prestress(MyN) = 0.0#

            IsActive(MyN) = IsActive(MyNminus)
            IsFixedatEnd(MyN) = IsFixedatEnd(MyNminus)
            IsFixedatWall(MyN) = IsFixedatWall(MyNminus)
            AutoLength(MyN) = AutoLength(MyNminus)
            wL(MyN) = wL(MyNminus)
            ThermalE(MyN) = ThermalE(MyNminus)
            Temperature(MyN) = Temperature(MyNminus)
            TreatSlabAsPlug(MyN) = TreatSlabAsPlug(MyNminus)

            PaccidentH(MyN) = PaccidentH(MyNminus)
            PaccidentY(MyN) = PaccidentY(MyNminus)

            ' Add appends at the end of the list, so the clone lands at index MyN only if the list
            ' held exactly MyN items beforehand.
            SoilReinfStageParam.Add(SoilReinfStageParam(MyNminus).Clone())


        End Sub


    End Class

End Module
End Namespace
