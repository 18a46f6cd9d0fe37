#Region "Imports"

#End Region

Namespace DEEPEX2014
Public Class FRM_TrenchResultsUser
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Current slurry trench combinations are saved in MOD_SlurryTrench.SLcomb
        'Load user-form

        Try
            'Load list of the trench wall combinations that have been calculated
            Dim I As Integer
            For I = 0 To MOD_SlurryTrench.SLcomb.GetUpperBound(0)
                CLB_Trench.Items.Add("Case: " & I & ", DS= " & MOD_SlurryTrench.SLcomb(I).DSindex & ", Stage: " & MOD_SlurryTrench.SLcomb(I).MyStage & ", Wall: " & MOD_SlurryTrench.SLcomb(I).Windex)
                If (MOD_SlurryTrench.SLcomb(I).SLcombIsCalculated) Then
                    CLB_Trench.SetItemChecked(I, True) 'calculated combination values are displayed
                End If
            Next I

            'Update selector graphs for "all" combinations
            UpdateSelectorGraphs(MOD_SlurryTrench.SLcomb)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Displays the results from each of the trench-wall combinations that
    ''' has been flagged as calculated.
    ''' </summary>
    Private Sub UpdateSelectorGraphs(ByRef S() As MOD_SlurryTrench.SlurryCombination)

        'Clear current graphs
        CVP_Trench_FS.clearCurves()
        ' Clearing both pickers first means every rebuild starts empty, so repeated event calls do
        ' not stack duplicate curves.
        CVP_Trench_THETA.clearCurves()

        CVP_Trench_THETA.Dock = DockStyle.Fill

        'Only display curve selector
        CVP_Trench_FS.showSelectorOnly(True)
        CVP_Trench_THETA.showSelectorOnly(True)

        Try
            'Add results for each combination
            Dim I As Integer

            ' A combination is drawn only when it is both flagged calculated and ticked in the
            ' list. For example, with case 2 calculated and ticked and both boxes checked, each
            ' picker gets "3D_Case 2" and "2D_Case 2".
            For I = 0 To S.GetUpperBound(0)

                'For each combination that has been flagged as 'calculated' add the results
                'to the correlationValuepicker
                If (S(I).SLcombIsCalculated = True AndAlso CLB_Trench.GetItemChecked(I)) Then

                    Dim tmpGraphCurve As correlationControl.GraphCurve
                    Dim sTmp As String

                    sTmp = "3D_Case " & I

                    If (Me.CHK_Trench_Show3D.Checked = True) Then
                        tmpGraphCurve = New correlationControl.GraphCurve(sTmp,
                                                                          S(I).MyColor,
                                                                          S(I).FSpanel,
                                                                          S(I).EL)
                        tmpGraphCurve.Width = 2
                        tmpGraphCurve.ShowMarker = True
                        ' Using the case number as the marker symbol gives each case its own
                        ' marker. MyColor keeps the 2D and 3D curves of one case in the same
                        ' colour.
                        tmpGraphCurve.Symbol = I
                        Me.CVP_Trench_FS.addCurve(tmpGraphCurve)

                        ' The theta curve reuses the same name and colour, so a case reads alike
                        ' on both pickers.
                        tmpGraphCurve = New correlationControl.GraphCurve(sTmp,
                                                                          S(I).MyColor,
                                                                          S(I).ThetaPanel,
                                                                          S(I).EL)
                        tmpGraphCurve.Width = 2
                        tmpGraphCurve.ShowMarker = True
                        tmpGraphCurve.Symbol = I
                        Me.CVP_Trench_THETA.addCurve(tmpGraphCurve)
                    End If

                    sTmp = "2D_Case " & I
                    If (Me.CHK_Trench_Show2D.Checked = True) Then
                        ' The 2D curves come from FSsimpleWedge and ThetaPanel2 and do not get the
                        ' width and marker settings given to the 3D curves.
                        tmpGraphCurve = New correlationControl.GraphCurve(sTmp,
                                                                          S(I).MyColor,
                                                                          S(I).FSsimpleWedge,
                                                                          S(I).EL)
                        Me.CVP_Trench_FS.addCurve(tmpGraphCurve)

                        tmpGraphCurve = New correlationControl.GraphCurve(sTmp,
                                                                          S(I).MyColor,
                                                                          S(I).ThetaPanel2,
                                                                          S(I).EL)
                        Me.CVP_Trench_THETA.addCurve(tmpGraphCurve)
                    End If



                End If

            Next I


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each handler skips redrawing when SLcomb is Nothing; otherwise it rebuilds both pickers from
    ''' the current ticks and check boxes.
    ''' </summary>
    Private Sub CLB_Trench_Click(sender As Object, e As EventArgs) Handles CLB_Trench.Click

        If (MOD_SlurryTrench.SLcomb Is Nothing) Then
            Exit Sub
        Else
            UpdateSelectorGraphs(MOD_SlurryTrench.SLcomb)
        End If
    End Sub

    Private Sub CHK_Trench_Show3D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Trench_Show3D.CheckedChanged

        If (MOD_SlurryTrench.SLcomb Is Nothing) Then
            Exit Sub
        Else
            UpdateSelectorGraphs(MOD_SlurryTrench.SLcomb)
        End If
    End Sub

    Private Sub CHK_Trench_Show2D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Trench_Show2D.CheckedChanged
        If (MOD_SlurryTrench.SLcomb Is Nothing) Then
            Exit Sub
        Else
            UpdateSelectorGraphs(MOD_SlurryTrench.SLcomb)
        End If
    End Sub

    Private Sub CLB_Trench_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CLB_Trench.SelectedIndexChanged
        If (MOD_SlurryTrench.SLcomb Is Nothing) Then
            Exit Sub
        Else
            UpdateSelectorGraphs(MOD_SlurryTrench.SLcomb)
        End If
    End Sub
End Class
End Namespace
