' Plots a soil node's displacement over time for the current stage of the selected design section.
' The constructor hides the tab headers, so a combo box picks the visible tab page. loadForm
' builds the time axis from the stage's step count and step size, then lists the soil nodes in a
' grid. Selecting a node or changing the direction combo sends the node's id and direction to
' getDispTimeHistory with the shared values list, and drawPoints plots values against time.
Namespace DEEPEX2014
Public Class FRM_timeDomainResults
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' A 0 by 1 header size with Fixed mode hides the tab strip, so pages change only through
        ' CBX_results_option.
        TAB_results.ItemSize = New Size(0, 1)
        TAB_results.SizeMode = TabSizeMode.Fixed

        ' Add any initialization after the InitializeComponent() call.
        loadForm()

    End Sub

    Public Sub loadForm()
        Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(nDesignSection)
        Dim st As Integer = Project3D.DesignSections(nDesignSection).StageCur

        CBX_results_option.SelectedIndex = 0
        CBX_soilMass_options.SelectedIndex = 0
        Dim dynaN As Integer = Project3D.DesignSections(nDesignSection).Stages(st).dynaN
        ' The loop runs dynaN + 1 times, so with dynaN = 4 and dynaDt = 0.5 time is 0, 0.5, 1,
        ' 1.5, 2, and values gets one zero per entry, keeping it as long as time for drawPoints.
        For i As Integer = 0 To dynaN
            time.Add(i * Project3D.DesignSections(nDesignSection).Stages(st).dynaDt)
            values.Add(0)

        Next

        'tab 1
        Dim mstring() As String
        DGV_SoilNodes.Rows.Clear()
        ' Only the first SoilNodeNum nodes are listed, and column 0 holds the id that
        ' ReadTimeHistorySoilNode reads back.
        For i As Integer = 0 To ds.femInteractorSYS.SoilNodeNum - 1
            ReDim mstring(2)
            mstring(0) = ds.femInteractorSYS.Nodes(i).id
            mstring(1) = Math.Round(ds.femInteractorSYS.Nodes(i).x, 4)
            mstring(2) = Math.Round(ds.femInteractorSYS.Nodes(i).y, 4)
            DGV_SoilNodes.Rows.Add(mstring)
        Next

        ' Selecting the first row gives ReadTimeHistorySoilNode a node to read.
        If DGV_SoilNodes.Rows.Count > 0 Then DGV_SoilNodes.Rows(0).Selected = True

    End Sub

    Public Sub ReadTimeHistorySoilNode()
        Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(nDesignSection)
        Dim st As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim nodeID As Integer
        Dim dir As Integer
        If DGV_SoilNodes.SelectedRows.Count <= 0 Then Exit Sub
        nodeID = CInt(DGV_SoilNodes.SelectedRows(0).Cells(0).Value)

        ' Index 0 reads direction 0 (Ux) and index 1 reads direction 1 (Uz), and any other index
        ' leaves the graph as it is.
        If CBX_soilMass_options.SelectedIndex = 0 Then
            dir = 0
            ReadDisp(nodeID, dir)

            drawPoints(time, values, "Displacement Ux " + Project3D.GeneralInfo.UnitD)
        ElseIf CBX_soilMass_options.SelectedIndex = 1 Then
            dir = 1
            ReadDisp(nodeID, dir)

            drawPoints(time, values, "Displacement Uz " + Project3D.GeneralInfo.UnitD)
        End If
    End Sub

    Public Sub ReadDisp(ByRef nodeid As Integer, ByRef dir As Integer)
        Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(nDesignSection)
        Dim st As Integer = Project3D.DesignSections(nDesignSection).StageCur
        If DGV_SoilNodes.SelectedRows.Count <= 0 Then Exit Sub
        ' The results folder and the current stage pick which data is read, and the shared values
        ' list is handed over to be plotted against time.
        ds.femInteractorSYS.getDispTimeHistory(ds.FEMgetRegultsFolder(nDesignSection), dir, st, nodeid, values)
    End Sub

    ''' <summary>
    ''' Both lists are form state shared by loadForm, ReadDisp and drawPoints, and time is built
    ''' only once, in loadForm.
    ''' </summary>
    Dim values As New List(Of Double)
    Dim time As New List(Of Double)

    Private Sub CBX_soilMass_options_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_soilMass_options.SelectedIndexChanged
        ReadTimeHistorySoilNode()
    End Sub

    Private Sub DGV_SoilNodes_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_SoilNodes.SelectionChanged
        ReadTimeHistorySoilNode()
    End Sub
    Public Sub ReadTimeHistory()
        ' Only tab 0 has a reader, so tabs 1 and 2 return without plotting.
        If TAB_results.SelectedIndex = 0 Then
            ReadTimeHistorySoilNode()
        ElseIf TAB_results.SelectedIndex = 1 Then
            Return
        ElseIf TAB_results.SelectedIndex = 2 Then
            Return
        End If
    End Sub
    Private Sub CBX_results_option_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_results_option.SelectedIndexChanged
        ' The tab page follows the combo index, so the two item orders must match.
        TAB_results.SelectedIndex = CBX_results_option.SelectedIndex
    End Sub
    Private Sub close_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' yv must have at least xv.Count entries. Any exception after clearCurves is shown in a message
    ''' box, and the graph is left empty.
    ''' </summary>
    Friend Sub drawPoints(ByRef xv As List(Of Double), ByRef yv As List(Of Double), ByRef AxisYtitle As String)
        Try
            CVP_Results.clearCurves()
            CVP_Results.XAxisTitle = "time (sec)"
            CVP_Results.YAxisTitle = AxisYtitle
            ' The arrays are sized by xv, so extra yv entries are ignored, and a shorter yv throws
            ' an exception that the Catch reports.
            Dim xval(xv.Count - 1) As Double
            Dim yval(xv.Count - 1) As Double
            For j = 0 To xv.Count - 1
                xval(j) = xv(j)
                yval(j) = yv(j)
            Next
            CVP_Results.addCurve(New correlationControl.GraphCurve("Time History", Color.Black, xval, yval))

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
End Namespace
