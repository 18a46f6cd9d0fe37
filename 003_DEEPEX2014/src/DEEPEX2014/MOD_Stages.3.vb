' Removes one stage's entry from every per-stage array held by a Support. Later stages move down
' one slot and each array is then shortened. Both branches shrink the same set of arrays to an
' upper bound of nST - 1, so the fields stay aligned by stage index. The caller must pass the
' current highest stage index as nST, and the arrays must still reach that index when the call is
' made.
Imports g3
Imports System.Math
Imports GMap.NET.Internals
Imports System.EnterpriseServices


Namespace DEEPEX2014
    Partial Module MOD_Stages

        ''' <summary>
        ''' MyN is the index of the stage to remove and nST is the current top index of the arrays.
        ''' The loop reads SP.X(nST), so every shifted array must have an upper bound of at least
        ''' nST on entry. ByRef lets the caller's variable receive the resized arrays even if
        ''' Support is a structure.
        ''' </summary>
        Public Sub Del_Stage_Support(ByRef SP As Support, ByVal MyN As Integer, ByVal nST As Integer) 'delete stage 1... copy st2 to every other st1
            Dim iqq As Integer
            Dim iq2 As Integer
            ' Only a stage below the top has later entries to move down. For example, with nST = 4
            ' and MyN = 2, index 2 takes index 3 and index 3 takes index 4. When MyN is nST or
            ' higher, nothing is copied and the Else branch only trims.
            If MyN < nST Then
                For iqq = MyN To nST - 1
                    ' The loop runs in ascending order, so each slot is overwritten only after its
                    ' old value has already been copied down to the slot before it. A descending
                    ' loop would spread the top stage's values across every slot.
                    iq2 = iqq + 1
                    ' The fields before the Try are copied unguarded. An out-of-range index or a
                    ' Nothing array among them throws out of the Sub before any array is resized.
                    SP.AutoLength(iqq) = SP.AutoLength(iq2)
                    SP.Prestress(iqq) = SP.Prestress(iq2)
                    SP.IsActive(iqq) = SP.IsActive(iq2)
                    SP.wL(iqq) = SP.wL(iq2)

                    SP.ThermalE(iqq) = SP.ThermalE(iq2)
                    SP.Temperature(iqq) = SP.Temperature(iq2)
                    SP.PaccidentH(iqq) = SP.PaccidentH(iq2)
                    SP.PaccidentY(iqq) = SP.PaccidentY(iq2)
                    SP.TreatSlabAsPlug(iqq) = SP.TreatSlabAsPlug(iq2)

                    ' An exception on any assignment in this block is swallowed. The block's
                    ' remaining assignments are then skipped for that stage only, and the loop
                    ' goes on to the next index. Those fields can keep their old values at that
                    ' slot.
                    Try
                        SP.Fx(iqq) = SP.Fx(iq2)

                        SP.IsFixedatEnd(iqq) = SP.IsFixedatEnd(iq2)
                        SP.IsFixedatWall(iqq) = SP.IsFixedatWall(iq2)
                        SP.IsPrestressed(iqq) = SP.IsPrestressed(iq2)
                        SP.Pall(iqq) = SP.Pall(iq2)
                        SP.Pthermal(iqq) = SP.Pthermal(iq2)


                        SP.PallGEO(iqq) = SP.PallGEO(iq2)
                        SP.PallSTR(iqq) = SP.PallSTR(iq2)

                        SP.Pult(iqq) = SP.Pult(iq2)
                        SP.PultGEO(iqq) = SP.PultGEO(iq2)
                        SP.PultSTR(iqq) = SP.PultSTR(iq2)

                        ' ResultsExist moves with the result arrays around it. A shifted stage's
                        ' flag therefore still describes the moment and shear values now stored at
                        ' the same index.
                        SP.ResultsExist(iqq) = SP.ResultsExist(iq2)
                        SP.StressCheck(iqq) = SP.StressCheck(iq2)
                        SP.ML(iqq) = SP.ML(iq2)
                        SP.MR(iqq) = SP.MR(iq2)
                        SP.MCFactored(iqq) = SP.MCFactored(iq2)
                        SP.MLfactored(iqq) = SP.MLfactored(iq2)
                        SP.MRfactored(iqq) = SP.MRfactored(iq2)
                        SP.MxULTtop(iqq) = SP.MxULTtop(iq2)
                        SP.VL(iqq) = SP.VL(iq2)
                        SP.VR(iqq) = SP.VR(iq2)
                        SP.VLfactored(iqq) = SP.VLfactored(iq2)
                        SP.VRfactored(iqq) = SP.VRfactored(iq2)
                        SP.VultL(iqq) = SP.VultL(iq2)
                        SP.VultR(iqq) = SP.VultR(iq2)
                        SP.RmaxDYNAMIC(iqq) = SP.RmaxDYNAMIC(iq2)
                        SP.RminDYNAMIC(iqq) = SP.RminDYNAMIC(iq2)
                        SP.FxBasic(iqq) = SP.FxBasic(iq2)
                        SP.uBottom(iqq) = SP.uBottom(iq2)
                        SP.CapGEOcalc(iqq) = SP.CapGEOcalc(iq2)
                        SP.CapSTRcalc(iqq) = SP.CapSTRcalc(iq2)
                    Catch ex As Exception

                    End Try


                Next iqq
                ' After the shift, slot nST holds a copy of slot nST - 1. Cutting the upper bound
                ' to nST - 1 drops that copy. For nST = 4 each array ends with indices 0 to 3.
                ' Preserve keeps the values already moved down.
                iq2 = nST - 1
                ReDim Preserve SP.AutoLength(iq2)
                ' RmaxDYNAMIC, RminDYNAMIC, FxBasic, uBottom, CapGEOcalc and CapSTRcalc are
                ' shifted inside the Try block above and trimmed here like the others.
                ReDim Preserve SP.RmaxDYNAMIC(iq2)
                ReDim Preserve SP.RminDYNAMIC(iq2)
                ReDim Preserve SP.Fx(iq2)
                ReDim Preserve SP.FxBasic(iq2)
                ReDim Preserve SP.IsActive(iq2)

                ReDim Preserve SP.IsFixedatEnd(iq2)
                ReDim Preserve SP.IsFixedatWall(iq2)
                ReDim Preserve SP.IsPrestressed(iq2)
                ReDim Preserve SP.Pall(iq2)
                ReDim Preserve SP.Pthermal(iq2)

                ReDim Preserve SP.PallGEO(iq2)
                ReDim Preserve SP.PallSTR(iq2)

                ReDim Preserve SP.Prestress(iq2)
                ReDim Preserve SP.Pult(iq2)
                ReDim Preserve SP.PultGEO(iq2)
                ReDim Preserve SP.PultSTR(iq2)
                ReDim Preserve SP.ResultsExist(iq2)
                ReDim Preserve SP.StressCheck(iq2)
                ReDim Preserve SP.wL(iq2)
                ReDim Preserve SP.ThermalE(iq2)
                ReDim Preserve SP.Temperature(iq2)
                ReDim Preserve SP.PaccidentH(iq2)
                ReDim Preserve SP.PaccidentY(iq2)

                ReDim Preserve SP.TreatSlabAsPlug(iq2)
                ReDim Preserve SP.uBottom(iq2)
                ReDim Preserve SP.ML(iq2)
                ReDim Preserve SP.MR(iq2)
                ReDim Preserve SP.MCFactored(iq2)

                ReDim Preserve SP.MLfactored(iq2)
                ReDim Preserve SP.MRfactored(iq2)
                ReDim Preserve SP.MxULTtop(iq2)

                ReDim Preserve SP.VL(iq2)
                ReDim Preserve SP.VR(iq2)
                ReDim Preserve SP.VLfactored(iq2)
                ReDim Preserve SP.VRfactored(iq2)
                ReDim Preserve SP.VultL(iq2)
                ReDim Preserve SP.VultR(iq2)
                ReDim Preserve SP.CapGEOcalc(iq2)
                ReDim Preserve SP.CapSTRcalc(iq2)

            Else
                ' Here MyN is the top stage, or beyond it, so its slot is simply cut off by the
                ' same resize. Lower stages keep their values and positions. With MyN = nST = 3,
                ' index 3 is dropped and indices 0 to 2 stay.
                iq2 = nST - 1
                ReDim Preserve SP.AutoLength(iq2)
                ReDim Preserve SP.Fx(iq2)
                ReDim Preserve SP.RmaxDYNAMIC(iq2)
                ReDim Preserve SP.RminDYNAMIC(iq2)
                ReDim Preserve SP.FxBasic(iq2)
                ReDim Preserve SP.IsActive(iq2)

                ReDim Preserve SP.IsFixedatEnd(iq2)
                ReDim Preserve SP.IsFixedatWall(iq2)
                ReDim Preserve SP.IsPrestressed(iq2)
                ReDim Preserve SP.Pall(iq2)
                ReDim Preserve SP.Pthermal(iq2)

                ReDim Preserve SP.PallGEO(iq2)
                ReDim Preserve SP.PallSTR(iq2)

                ReDim Preserve SP.Prestress(iq2)
                ReDim Preserve SP.Pult(iq2)
                ReDim Preserve SP.PultGEO(iq2)
                ReDim Preserve SP.PultSTR(iq2)
                ReDim Preserve SP.ResultsExist(iq2)
                ReDim Preserve SP.StressCheck(iq2)
                ReDim Preserve SP.wL(iq2)
                ReDim Preserve SP.ThermalE(iq2)
                ReDim Preserve SP.Temperature(iq2)
                ReDim Preserve SP.PaccidentH(iq2)
                ReDim Preserve SP.PaccidentY(iq2)

                ReDim Preserve SP.TreatSlabAsPlug(iq2)
                ReDim Preserve SP.ML(iq2)
                ReDim Preserve SP.MR(iq2)
                ReDim Preserve SP.MCFactored(iq2)

                ReDim Preserve SP.MLfactored(iq2)
                ReDim Preserve SP.MRfactored(iq2)
                ReDim Preserve SP.MxULTtop(iq2)

                ReDim Preserve SP.VL(iq2)
                ReDim Preserve SP.VR(iq2)
                ReDim Preserve SP.VLfactored(iq2)
                ReDim Preserve SP.VRfactored(iq2)
                ReDim Preserve SP.VultL(iq2)
                ReDim Preserve SP.VultR(iq2)

                ' These three arrays are trimmed last in this branch but to the same bound as the
                ' others. Every per-stage array of SP therefore ends the call with the same
                ' length.
                ReDim Preserve SP.uBottom(iq2)
                ReDim Preserve SP.CapGEOcalc(iq2)
                ReDim Preserve SP.CapSTRcalc(iq2)
            End If
        End Sub


    End Module
End Namespace
