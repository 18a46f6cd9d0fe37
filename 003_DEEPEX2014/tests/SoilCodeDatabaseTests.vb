Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' FRM_SoilCodeSummary opened as the main window opens it, on a new project whose combinations are
''' the EC7 (2007) design approaches (as the wizard links a code): Save Database, then Import Database
''' (replacing all), then OK gives the project the same combinations back from TXTdata\SoilCodeDatabase.txt.
''' </summary>
Public Class SoilCodeDatabaseTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <Fact>
    Public Sub SavedCombinationsImportBackFromTheDatabase()
        Dim start As New FormHandlersTests()
        Dim EC7 = SoilCodes(2).S.Take(4).ToList
        UserSoilCodes.Clear()
        For Each C In EC7
            UserSoilCodes.Add(New MOD_SoilCodes.General_SoilCode(0) With {.Name = SoilCodes(2).Name})
            UserSoilCodes.Last.S(0) = C.Clone
        Next
        ' the user answers OK to the save's warning and Yes to "replace all existing combinations?"
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToList
                                        MainWindowRun.Descendants(F).OfType(Of Button).First(Function(b) {"OK", "Yes"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Dim failure As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of FRM_SoilCodeSummary).FirstOrDefault
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                Dim C = Function(n As String) f.GetType.GetField("_" & n, BF).GetValue(f)
                                Try
                                    C("TabControl1").SelectedIndex = 1
                                    ' the first row taken again from the standard code, as Import Combination does
                                    C("DGR").CurrentCell = C("DGR")(0, 0)
                                    C("BTN_Import_Combination").PerformClick()
                                    C("CBX_SoilCode2").SelectedIndex = 2
                                    C("BTN_Okstandard").PerformClick()
                                    C("BTN_SaveDatabase").PerformClick()
                                    C("BTN_ImportDatabase").PerformClick()
                                    C("TabControl1").SelectedIndex = 0
                                    C("BTNok").PerformClick()
                                Catch ex As Exception
                                    failure = ex
                                    f.Hide()
                                End Try
                            End Sub
        tm.Start()
        Dim frm As New FRM_SoilCodeSummary(0, False)
        tm.Dispose()
        answer.Dispose()
        If failure IsNot Nothing Then Throw failure
        Assert.Equal(EC7.Count, UserSoilCodes.Count)
        For k = 0 To EC7.Count - 1
            Dim S = UserSoilCodes(k).S(0)
            Assert.Equal("EC7, 2007", UserSoilCodes(k).Name)
            Assert.Equal(EC7(k).Name, S.Name)
            Assert.Equal({EC7(k).F_Fr, EC7(k).F_gDSTAB, EC7(k).F_gSTAB, EC7(k).F_RES, EC7(k).FS_Geosynthetics_Eq}, {S.F_Fr, S.F_gDSTAB, S.F_gSTAB, S.F_RES, S.FS_Geosynthetics_Eq})
            Assert.Equal(EC7(k).UseGlobalMultiplierInParatie, S.UseGlobalMultiplierInParatie)
        Next
    End Sub

    ''' <summary>
    ''' Each tab of the form, as SCODES EDIT opens it, shows every button it holds whole, within each
    ''' container up to the form (the generated layout put every container at (3,3), 200 x 100, so Exit
    ''' lay outside the group that held it).
    ''' </summary>
    <Fact>
    Public Sub EachTabShowsItsButtonsWhole()
        Dim start As New FormHandlersTests()
        Dim hidden As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of FRM_SoilCodeSummary).FirstOrDefault
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                Dim Tabs = CType(f.GetType.GetField("_TabControl1", BF).GetValue(f), TabControl)
                                For t = 0 To Tabs.TabCount - 1
                                    Tabs.SelectedIndex = t
                                    Application.DoEvents()
                                    For Each B In MainWindowRun.Descendants(f).OfType(Of ButtonBase).Where(Function(x) x.Visible)
                                        Dim P = B.Parent
                                        Do While P IsNot Nothing
                                            If Not P.RectangleToScreen(P.ClientRectangle).Contains(B.RectangleToScreen(B.ClientRectangle)) Then hidden.Add(B.Name & " in " & P.Name) : Exit Do
                                            P = P.Parent
                                        Loop
                                    Next
                                Next
                                f.Hide()
                            End Sub
        tm.Start()
        Dim frm As New FRM_SoilCodeSummary(0, False)
        tm.Dispose()
        Assert.Empty(hidden)
    End Sub
End Class
