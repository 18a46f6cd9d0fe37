Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The main window's handlers, on a new project made by the program's start (FormHandlersTests),
''' with the dialogs answered as a user does.
''' </summary>
Public Class MainWindowHandlerTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Sub New()
        Dim start As New FormHandlersTests
    End Sub

    ''' <summary>
    ''' Runs a handler of the main window; answer picks the button of each Yes/No box (numbered from
    ''' 0) and of the list dialog; other boxes get OK. Returns how many Yes/No boxes were shown.
    ''' </summary>
    Private Shared Function Run(handler As String, answer As Func(Of Form, Integer, String)) As Integer
        Dim main = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant))
        Return Run(main, handler, answer)
    End Function

    Private Shared Function Run(main As Object, handler As String, answer As Func(Of Form, Integer, String)) As Integer
        Dim asked = 0
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                    Dim Buttons = MainWindowRun.Descendants(f).OfType(Of Button).ToList
                                    Dim choice = "OK"
                                    If TypeOf f Is FRM_SelectFromList Then
                                        choice = answer(f, asked)
                                    ElseIf Buttons.Any(Function(c) c.Text.Replace("&", "") = "Yes") Then
                                        choice = answer(f, asked)
                                        asked += 1
                                    End If
                                    Dim b = Buttons.FirstOrDefault(Function(c) c.Text.Replace("&", "") = choice)
                                    If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                Next
                            End Sub
        tm.Start()
        Try
            GetType(DeepMainElegant).GetMethod(handler, BF).Invoke(main, {Nothing, EventArgs.Empty})
        Catch ex As TargetInvocationException When TypeOf ex.InnerException Is NullReferenceException
            ' the closing refresh of a window that was never shown
        Finally
            tm.Dispose()
        End Try
        Return asked
    End Function

    <Fact>
    Public Sub CostProfileChosenInTheListIsStored()
        Dim P = MOD_3D_Project.Project3D
        P.BuildingDamageCostProfiles.Clear()
        P.BuildingDamageCostProfiles.Add(New MOD_BuildingDamageCostProfile.BuildingDamageCostProfile("BLDGP_1") With {.NAME = "One"})
        P.BuildingDamageCostProfiles.Add(New MOD_BuildingDamageCostProfile.BuildingDamageCostProfile("BLDGP_2") With {.NAME = "Two"})
        P.BuildingDamageCostAnalysis.ProfileTag = "BLDGP_1"
        Run("BTN_DamageCost_selectProfile_Click",
            Function(f, n)
                CType(FormHandlersTests.M(f, "CBX"), ComboBox).SelectedIndex = 1
                Return "OK"
            End Function)
        Assert.Equal("BLDGP_2", P.BuildingDamageCostAnalysis.ProfileTag)
    End Sub

    <Fact>
    Public Sub CustomTiebackGeoFactorAnsweredYesGoesToEveryStageAskingOnce()
        ' "Apply this setting to all stages?" answered Yes; the command asked it again, and its
        ' answer (here No) decided
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        MOD_Stages.InsertStage(0, DS, MOD_3D_Project.Project3D)
        Dim main = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant))
        GetType(DeepMainElegant).GetProperty("CHK_Use_Custom_FS_TBGEO", BF).SetValue(main, New Elegant.Ui.CheckBox With {.Checked = True})
        Dim asked = Run(main, "CHK_Use_Custom_FS_TBGEO_Click", Function(f, n) If(n = 0, "Yes", "No"))
        Assert.Equal(1, asked)
        For s = 0 To DS.GetNumberOfStages
            Assert.True(DS.Staging(0).S(s).Use_UserTiebackGEOFS, "stage " & s)
        Next
    End Sub

End Class
