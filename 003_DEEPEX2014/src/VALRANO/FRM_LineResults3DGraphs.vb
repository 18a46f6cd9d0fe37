' Shows a modal dialog that graphs one result type along a line for one stage of a LineResults3d,
' and tabulates that stage's maxima against the maxima over all stages. The constructor stores the
' results, fills the stage list through UpdateOpts, preselects a result and a stage, then blocks
' in ShowDialog. A change to either combo redraws chart CVP1, and a stage change also rebuilds
' grid DGV. Result index 10 draws two curves through GenerateLineCorrelationGraphWithDispNode.
' Index 11 is sent as type 12, and every other index is passed on unchanged as the result type.
Imports System.Windows.Forms
Imports ZedGraph
Imports correlationControl

Namespace DEEPEX2014
Public Class FRM_LineResults3DGraphs

    ''' <summary>
    ''' Results object that every plotting and table method reads; it is set only in the
    ''' constructor.
    ''' </summary>
    Dim o As LineResults3d
    ''' <summary>
    ''' Stage index to preselect; -1 means there is no stage, so the constructor skips preselection.
    ''' </summary>
    Private MyN1 As Integer = -1

    ''' <summary>
    ''' Opens the dialog itself, so the caller is blocked until the user closes it.
    ''' </summary>
    Friend Sub New(ByRef myo As LineResults3d, ByRef MyN As Integer)

        InitializeComponent()
        o = myo
        Call UpdateOpts(o, MyN)
        ' Stage items were just added with nothing selected, so setting the result first fires its
        ' handler while the stage index is still -1, and that handler does nothing. Setting the
        ' stage next fires the stage handler, which draws the graph and fills the table once.
        If Not MyN1 < 0 Then
            CBX_Result.SelectedIndex = 0
            CBX_Stage.SelectedIndex = MyN1
        End If

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Redraws only the graph, because the table depends on the stage alone.
    ''' </summary>
    Private Sub CBX_Result_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Result.SelectedIndexChanged

        If CBX_Result.SelectedIndex >= 0 And CBX_Stage.SelectedIndex >= 0 Then
            MyN1 = CBX_Stage.SelectedIndex

            Select Case CBX_Result.SelectedIndex

                ' Index 10 plots the initial and displaced curves together, and index 11 asks for
                ' type 12. For example, index 3 plots type 3.
                Case 10
                    GenerateLineCorrelationGraphWithDispNode(CVP1, MyN1)
                Case 11
                    GenerateLineCorrelationGraph(CVP1, MyN1, 12)
                Case Else
                    GenerateLineCorrelationGraph(CVP1, MyN1, CBX_Result.SelectedIndex)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' With an empty RES the options group is disabled and MyN1 stays -1. With three stages the
    ''' list becomes "Stage 0" to "Stage 2", and a requested stage of 5 is clamped to 2; a negative
    ''' request stays negative.
    ''' </summary>
    Private Sub UpdateOpts(ByRef s As LineResults3d, ByRef MyN As Integer)

        Dim i As Integer = s.RES.Count - 1

        If i < 0 Then
            GroupBox2.Enabled = False
            Exit Sub
        End If

        For j = 0 To i
            CBX_Stage.Items.Add("Stage " & j)
        Next

        MyN1 = MyN
        MyN1 = Math.Min(MyN1, i)


    End Sub

    ''' <summary>
    ''' Clears the chart first, so a negative type, a Nothing result or an empty result leaves the
    ''' chart blank. Otherwise the Dpoint list is copied into parallel X and Y arrays for one black
    ''' curve.
    ''' </summary>
    Private Sub GenerateLineCorrelationGraph(ByRef C As CorrelationValuePicker, ByRef MyN As Integer, ByRef MyType As Integer)

        C.clearCurves()
        If MyType < 0 Then Exit Sub

        Dim MYVAL As List(Of Dpoint) = o.RES(MyN).GenerateResultArray(MyType, Project3D.GeneralInfo)
        If MYVAL Is Nothing Then Exit Sub
        If MYVAL.Count = 0 Then Exit Sub

        Dim myup As Integer = MYVAL.Count - 1
        Dim X(myup) As Double
        Dim Y(myup) As Double

        For i = 0 To myup
            X(i) = MYVAL.Item(i).X
            Y(i) = MYVAL.Item(i).Y
        Next

        C.YAxisTitle = NodeResult3DSET.GetResultYaxis(MyType, Project3D.GeneralInfo)
        C.XAxisTitle = "Position from start (" & Project3D.GeneralInfo.UnitL & ")"
        Dim curve As GraphCurve = New GraphCurve("Stage " & MyN, Color.Black, X, Y)
        curve.Width = 2
        curve.Symbol = SymbolType.Circle
        curve.ShowMarker = True
        C.SymbolSize = 6
        C.addCurve(curve)

        ' The reverse flag stays on the pane between redraws, so it is set on every call: reversed
        ' for type 1 and normal for all other types.
        If MyType = 1 Then
            C.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
        Else
            C.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
        End If
    End Sub

    ''' <summary>
    ''' Plots result types 10 and 11 of the same stage on one chart, as a thin gray initial curve
    ''' and then a thicker black displaced curve. The Y axis is forced to normal orientation because
    ''' the previous graph may have reversed it.
    ''' </summary>
    Private Sub GenerateLineCorrelationGraphWithDispNode(ByRef C As CorrelationValuePicker, ByRef MyN As Integer)

        C.clearCurves()
        C.GraphControl.GraphPane.YAxis.Scale.IsReverse = False

        Dim s As NodeResult3DSET = o.RES(MyN)

        Dim MYVAL As List(Of Dpoint) = s.GenerateResultArray(10, Project3D.GeneralInfo)
        ' If the first list is Nothing or empty, the chart stays cleared and the second curve is
        ' not built.
        If MYVAL Is Nothing Then Exit Sub
        If MYVAL.Count = 0 Then Exit Sub

        Dim myup As Integer = MYVAL.Count - 1
        Dim X(myup) As Double
        Dim Y(myup) As Double

        For i = 0 To myup
            X(i) = MYVAL.Item(i).X
            Y(i) = MYVAL.Item(i).Y
        Next

        C.YAxisTitle = "Elevation (" & Project3D.GeneralInfo.UnitL & ")"
        C.XAxisTitle = "Position from start (" & Project3D.GeneralInfo.UnitL & ")"
        Dim curve As GraphCurve = New GraphCurve("Initial " & MyN, Color.LightGray, X, Y)
        curve.Width = 1
        curve.Symbol = SymbolType.XCross
        curve.ShowMarker = True
        C.SymbolSize = 6
        C.addCurve(curve)

        Dim MYVAL1 As List(Of Dpoint) = o.RES(MyN).GenerateResultArray(11, Project3D.GeneralInfo)

        myup = MYVAL1.Count - 1
        ' ReDim allocates new arrays sized to the second list, so the arrays already given to the
        ' first curve are not overwritten.
        ReDim X(myup), Y(myup)

        For i = 0 To myup
            X(i) = MYVAL1.Item(i).X
            Y(i) = MYVAL1.Item(i).Y
        Next

        C.YAxisTitle = "Initial Position"
        C.XAxisTitle = "Position from start (" & Project3D.GeneralInfo.UnitL & ")"
        Dim curve1 As GraphCurve = New GraphCurve("Displaced " & MyN, Color.Black, X, Y)
        curve1.Width = 2
        curve1.Symbol = SymbolType.Plus
        curve1.ShowMarker = True
        C.SymbolSize = 6
        C.addCurve(curve1)
        C.Enabled = True

    End Sub

    ''' <summary>
    ''' A stage change redraws the graph with the current result type and also rebuilds the maxima
    ''' table for the new stage.
    ''' </summary>
    Private Sub CBX_Stage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Stage.SelectedIndexChanged

        If CBX_Result.SelectedIndex >= 0 And CBX_Stage.SelectedIndex >= 0 Then

            Dim myn As Integer = CBX_Stage.SelectedIndex
            Select Case CBX_Result.SelectedIndex

                Case 10
                    GenerateLineCorrelationGraphWithDispNode(CVP1, myn)
                Case 11
                    GenerateLineCorrelationGraph(CVP1, myn, 12)
                Case Else
                    GenerateLineCorrelationGraph(CVP1, myn, CBX_Result.SelectedIndex)
            End Select

            GenerateTableWithMaxResults(myn, Project3D.GeneralInfo, o)

        End If

    End Sub

    ''' <summary>
    ''' Builds a 4-column by 14-row string grid. Row 0 holds the headers, and rows 1 to 13 hold one
    ''' result each. Column 2 is the selected stage's maximum and column 3 is the maximum over all
    ''' stages stored on u. Adding a row requires enlarging the second array bound.
    ''' </summary>
    Private Sub GenerateTableWithMaxResults(ByRef MyN As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef u As LineResults3d)

        Dim myStr(3, 13) As String

        myStr(0, 0) = "Result"
        myStr(1, 0) = "Units"
        myStr(2, 0) = "Max. Stage"
        myStr(3, 0) = "Max. all"

        Dim csrow As Integer = 0

        csrow += 1
        myStr(0, csrow) = "Damage Score"
        myStr(1, csrow) = "0+"
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.CategoryScore, 3)
        myStr(3, csrow) = Math.Round(u.MaxResults.CategoryScore, 3)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_DELTA & ".max"
        myStr(1, csrow) = MyI.UnitD
        ' Displacements keep one more decimal than RoundDX; with RoundDX 2, a value of 0.01234
        ' shows as 0.012.
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.Dxyz, MyI.RoundDX + 1)
        myStr(3, csrow) = Math.Round(u.MaxResults.Dxyz, MyI.RoundDX + 1)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_DELTA & ".max.xy"
        myStr(1, csrow) = MyI.UnitD
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.Dxy, MyI.RoundDX + 1)
        myStr(3, csrow) = Math.Round(u.MaxResults.Dxy, MyI.RoundDX + 1)

        csrow += 1
        myStr(0, csrow) = "Settlement"
        myStr(1, csrow) = MyI.UnitD
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.Displacement.Z, MyI.RoundDX + 1)
        myStr(3, csrow) = Math.Round(u.MaxResults.Displacement.Z, MyI.RoundDX + 1)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_DELTA & ".axial"
        myStr(1, csrow) = MyI.UnitD
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.AxialDX, MyI.RoundDX + 1)
        myStr(3, csrow) = Math.Round(u.MaxResults.AxialDX, MyI.RoundDX + 1)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_Epsilon & ".axial"
        myStr(1, csrow) = "micro-strain"
        ' Axial strain is scaled to micro-strain, so 0.000123 becomes 123.0.
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.StrainAxial * 1000000, 1)
        myStr(3, csrow) = Math.Round(u.MaxResults.StrainAxial * 1000000, 1)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_GAMMA & ".strain.Comb"
        myStr(1, csrow) = "%"
        ' Shear strains are shown as percentages, so 0.0015 becomes 0.15.
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.ShearStrainCOMB * 100, 3)
        myStr(3, csrow) = Math.Round(u.MaxResults.ShearStrainCOMB * 100, 3)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_GAMMA & ".strain.Vert"
        myStr(1, csrow) = "%"
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.ShearStrainZ * 100, 3)
        myStr(3, csrow) = Math.Round(u.MaxResults.ShearStrainZ * 100, 3)

        csrow += 1
        myStr(0, csrow) = Mod_Math.GREEK_GAMMA & ".strain.Hor"
        myStr(1, csrow) = "%"
        myStr(2, csrow) = Math.Round(u.RES(MyN).MaxResults.ShearStrainH * 100, 3)
        myStr(3, csrow) = Math.Round(u.MaxResults.ShearStrainH * 100, 3)

        csrow += 1
        myStr(0, csrow) = "Damage x L"
        myStr(1, csrow) = MyI.UnitL
        myStr(2, csrow) = Math.Round(u.RES(MyN).DamageLengthProduct, 1)
        myStr(3, csrow) = Math.Round(u.MaxDamageLengthProduct, 1)

        csrow += 1
        myStr(0, csrow) = "Damage Cost"
        ' All cost rows take their unit label from the currency of the first DEEP_COST entry.
        myStr(1, csrow) = Project3D.DEEP_COST(0).CUR.DES
        myStr(2, csrow) = Math.Round(u.RES(MyN).DamageCost, 2)
        myStr(3, csrow) = Math.Round(u.MaxDamageCost, 2)

        csrow += 1
        myStr(0, csrow) = "Replacement Cost"
        myStr(1, csrow) = Project3D.DEEP_COST(0).CUR.DES
        myStr(2, csrow) = Math.Round(u.RES(MyN).DamageReplacementCost, 2)
        myStr(3, csrow) = Math.Round(u.MaxReplacementCost, 2)

        csrow += 1
        myStr(0, csrow) = "Disruption Cost"
        myStr(1, csrow) = Project3D.DEEP_COST(0).CUR.DES
        myStr(2, csrow) = Math.Round(u.RES(MyN).DisruptionCost, 2)
        myStr(3, csrow) = Math.Round(u.MaxDisruptionCost, 2)

        ' Row headers are widened to fit the result names, and the columns are then sized to their
        ' content.
        GenerateGridFromString(DGV, myStr, True, False)
        DGV.RowHeadersWidth = 140
        DGV.AutoResizeColumns()

    End Sub

End Class
End Namespace
