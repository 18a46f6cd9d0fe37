Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The cost form's dewatering entry and positive-number check, the CPT form's log name, and the
''' crews form's refusal of a non-numeric area.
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
