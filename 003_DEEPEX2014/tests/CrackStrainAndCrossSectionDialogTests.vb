Imports System.ComponentModel
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The crack strain profiles' Cancel, the water pressure tables' From/To stages and the
''' cross-section line's type and new grid row, on the opened dialogs.
''' </summary>
Public Class CrackStrainAndCrossSectionDialogTests

    ''' <summary>Types the text and leaves the box as WinForms does: Validating, then Validated unless cancelled.</summary>
    Private Shared Function Enter(c As Control, text As String) As Boolean
        c.Text = text
        Dim e As New CancelEventArgs
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        If Not e.Cancel Then GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Return Not e.Cancel
    End Function

    <Fact>
    Public Sub CancelledCriticalStrainEditLeavesTheStoredProfile()
        Dim L = MOD_CriticalCrackinStrainProfile.CriticalCrackingStrainProfiles
        Dim kept As New List(Of MOD_CriticalCrackinStrainProfile.CriticalCrackingStrainProfile)(L)
        Try
            Call New MOD_CriticalCrackinStrainProfile.CriticalCrackingStrainProfile().SetDefaults(L)
            Dim before = L(0).ModeOfDeformation(0).eCrit
            ' profile 0 shown; its first critical strain edited, then the dialog is cancelled
            FormHandlersTests.OpenDialog("FRM_CriticalCrackStrainProfile",
                Sub(f)
                    CType(FormHandlersTests.M(f, "DGV"), DataGridView)(3, 0).Value = before * 2 + 0.001
                End Sub, 0)
            Assert.Equal(before, L(0).ModeOfDeformation(0).eCrit)
        Finally
            L.Clear()
            L.AddRange(kept)
        End Try
    End Sub

    <Fact>
    Public Sub WaterTableFromStageAboveTheToStageIsRefused()
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DeepCommandCenter.AddStageDS(DS, MOD_3D_Project.Project3D)
        Assert.Equal(1, DS.Nstages)
        ' To is stage 0: a From of 1 would write no stage at all
        FormHandlersTests.OpenDialog("FRM_CustomUpress",
            Sub(f)
                FormHandlersTests.M(f, "TXT_Pr2").Text = "0"
                Assert.False(Enter(FormHandlersTests.M(f, "TXT_Pr1"), "1"))
                Assert.True(Enter(FormHandlersTests.M(f, "TXT_Pr1"), "0"))
            End Sub, 0, False, 0)
    End Sub

    <Fact>
    Public Sub CrossSectionLineKeepsTheTypeChosenOnOk()
        Dim start As New FormHandlersTests()
        Dim sec As New MOD_CrossSectionPlan.CrossSectionPlan("") With {.Name = "S"}
        sec.Path.Type = 0
        Dim args As Object() = {sec}
        FormHandlersTests.OpenDialog("FRM_CrossSectionPlan",
            Sub(f)
                FormHandlersTests.M(f, "CBX_Type").SelectedIndex = 1
                FormHandlersTests.M(f, "BTNOk").PerformClick()
            End Sub, args)
        Assert.Equal(1, CType(args(0), MOD_CrossSectionPlan.CrossSectionPlan).Path.Type)
    End Sub

    <Fact>
    Public Sub NewGridRowOfACrossSectionLineGetsItsOwnPoint()
        Dim sec As New MOD_CrossSectionPlan.CrossSectionPlan("")
        sec.Path.Type = 1
        sec.Path.PT.Add(New sNodeCl With {.x = 5, .y = 7})
        FormHandlersTests.OpenDialog("FRM_CrossSectionPlan",
            Sub(f)
                ' entering the grid's new row adds a point for it
                Dim D As DataGridView = FormHandlersTests.M(f, "DGV_EXT")
                D.CurrentCell = D(0, D.NewRowIndex)
                Dim PT = CType(FormHandlersTests.M(f, "p"), MOD_CrossSectionPlan.CrossSectionPlan).Path.PT
                Assert.Equal(2, PT.Count)
                ' the point above keeps its values (Mono passes the entered row, not the one below it)
                Assert.Equal({"5", "7"}, {CStr(D(0, 0).Value), CStr(D(1, 0).Value)})
            End Sub, sec)
    End Sub

    <Fact>
    Public Sub DeletedGridRowOfACrossSectionLineRemovesOnlyItsPoint()
        Dim sec As New MOD_CrossSectionPlan.CrossSectionPlan("")
        sec.Path.Type = 1
        sec.Path.PT.Add(New sNodeCl With {.x = 1, .y = 2})
        sec.Path.PT.Add(New sNodeCl With {.x = 3, .y = 4})
        sec.Path.PT.Add(New sNodeCl With {.x = 5, .y = 6})
        FormHandlersTests.OpenDialog("FRM_CrossSectionPlan",
            Sub(f)
                ' the user deletes the first row: Deleting, the row goes, then Deleted
                Dim D As DataGridView = FormHandlersTests.M(f, "DGV_EXT")
                Dim R = D.Rows(0)
                GetType(DataGridView).GetMethod("OnUserDeletingRow", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D, {New DataGridViewRowCancelEventArgs(R)})
                D.Rows.Remove(R)
                GetType(DataGridView).GetMethod("OnUserDeletedRow", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D, {New DataGridViewRowEventArgs(R)})
                Dim PT = CType(FormHandlersTests.M(f, "p"), MOD_CrossSectionPlan.CrossSectionPlan).Path.PT
                Assert.Equal(2, PT.Count)
                Assert.Equal(3.0, PT(0).x)
                Assert.Equal(5.0, PT(1).x)
            End Sub, sec)
    End Sub

End Class
