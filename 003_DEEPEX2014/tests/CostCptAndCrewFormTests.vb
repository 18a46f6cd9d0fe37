Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The cost form's dewatering entry, positive-number check and copy of the project's costs, the
''' CPT form's log name, and the crews form's refusal of a non-numeric area.
''' </summary>
Public Class CostCptAndCrewFormTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub CostWellsStandardDepthTypedIsStored()
        ' the box was overwritten with the stored value, so the typed 30 never reached the cost
        Using f = InputDialogTests.Build(Of FRM_COST)()
            For Each n In {"TXT_Well_INST", "TXT_Well_MAT", "TXT_Pump_INST", "TXT_Pumps_N", "TXT_Pumps_Nwell", "TXT_Well_SP", "TXT_Well_N"}
                CType(FormHandlersTests.M(f, n), TextBox).Text = "1"
            Next
            CType(FormHandlersTests.M(f, "TXT_Wells_ST_D"), TextBox).Text = "30"
            Dim args() As Object = {New MOD_COST.COST}
            GetType(FRM_COST).GetMethod("Get_Dewatering_Cost", BF).Invoke(f, args)
            Assert.Equal(30.0, CType(args(0), MOD_COST.COST).C_WTR.Wells_ST_D)
        End Using
    End Sub

    <Fact>
    Public Sub CostPositiveFieldRefusesSmallNegative()
        ' "-0.4" was rounded to 0 as a Long and passed as positive
        Dim f = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(FRM_COST))
        Dim m = GetType(FRM_COST).GetMethod("ValidatePositiveNumber", BF)
        Using t As New TextBox With {.Text = "-0.4"}
            Dim ex = Assert.Throws(Of TargetInvocationException)(Function() m.Invoke(f, {t}))
            Assert.Equal("Enter a positive value", ex.InnerException.Message)
        End Using
    End Sub

    <Fact>
    Public Sub CostCopyConvertedToAnotherCurrencyLeavesTheOriginal()
        ' the cost form edits a copy of the project's costs; the copy shared the rate arrays, so
        ' a currency change in the form (then Cancel) rescaled the project's wall and tieback rates
        Dim C1 As New MOD_COST.COST
        C1.CUR.CONV = 1.0
        C1.C_WALL.SP_INST = {10.0, 20.0} : C1.C_WALL.SHP_MAT = {10.0, 20.0}
        C1.C_WALL.SHP_INST = {10.0, 20.0} : C1.C_WALL.SCP_INST = {10.0, 20.0}
        C1.C_TB.RC = {10.0, 20.0, 30.0} : C1.C_TB.SC = {10.0, 20.0, 30.0}
        C1.C_TB.Strand_MAT = {10.0, 20.0, 30.0, 40.0}
        Dim C2 As MOD_COST.COST
        MOD_COST.Copy_Cost(C1, C2)
        MOD_COST.Convert_Cost_Data_Currency(C2.CUR, New MOD_COST.Currency With {.CONV = 2.0}, C2, False)
        Assert.Equal(80.0, C2.C_TB.Strand_MAT(3))
        For Each a In {C1.C_WALL.SP_INST, C1.C_WALL.SHP_MAT, C1.C_WALL.SHP_INST, C1.C_WALL.SCP_INST, C1.C_TB.RC, C1.C_TB.SC, C1.C_TB.Strand_MAT}
            Assert.Equal(10.0, a(0))
        Next
    End Sub

    <Fact>
    Public Sub CptEditedLogNameIsStored()
        ' the name box was refilled from the log before it was read, so the edit was lost
        Using f = InputDialogTests.Build(Of FRM_CPT)()
            f.TXT_Name.Text = "CPT north"
            For Each t In {f.TXT_WaterDepth, f.TXT_TestDepth, f.TXT_Z, f.TXT_X, f.TXT_Y}
                t.Text = "0"
            Next
            Dim C As New MOD_ImportCPT.CPTlog(1) With {.Name = "CPT 1"}
            GetType(FRM_CPT).GetMethod("GetCPTform", BF).Invoke(f, {C})
            Assert.Equal("CPT north", C.Name)
        End Using
    End Sub

    <Fact>
    Public Sub CrewAreaWithNonNumericFirstAreaIsRefusedNotThrown()
        ' the 0% area box was converted before the Try, so its bad text escaped the handler
        Dim start As New FormHandlersTests()
        Using f = InputDialogTests.Build(Of FRM_Crews)()
            For Each pair In {({"TXT_EX_E0", "TXT_EX_E1"}), ({"TXT_SUP_E0", "TXT_SUP_E1"})}
                CType(FormHandlersTests.M(f, pair(0)), Control).Text = "abc"
                Dim box = CType(FormHandlersTests.M(f, pair(1)), Control)
                box.Text = "60"
                Dim e As New ComponentModel.CancelEventArgs
                GetType(Control).GetMethod("OnValidating", BF).Invoke(box, {e})
                Assert.True(e.Cancel)
            Next
        End Using
    End Sub
End Class
