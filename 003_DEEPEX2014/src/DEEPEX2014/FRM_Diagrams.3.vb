' Partial form that draws diagrams into a CorrelationValuePicker, redrawing with clearGraph and
' then addGraphs whenever a combo box, checked list, mouse release or paint event fires. Changes
' to the diagram or design sections first refresh the dependent type, stage and element lists, so
' the redraw reads the refreshed selections. addClough collects the Clough results of qualifying
' stages, sets up the axes in a GraphSetting, and draws three reference factor-of-safety curves
' through addCloughFS before plotting the stage points. The curveWidth field is shared state:
' addClough sets it before each addCloughFS call, and that call reads it for line thickness.
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic.ApplicationServices
Imports ZedGraph
Imports DeepEx2014.Reports
Imports DeepEx2014.Strings
Imports TopoMarkMapProjections
Imports DeepExCloud
Imports correlationControl


Namespace DEEPEX2014
Partial Public Class FRM_Diagrams
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Section index passed to updateMainPanel on load, so it must be assigned before the form is
    ''' shown.
    ''' </summary>
    Public nSEC As Integer

    Friend WithEvents graph As correlationControl.CorrelationValuePicker
    Friend WithEvents boxDiagram As System.Windows.Forms.ComboBox
    Friend WithEvents listStages As System.Windows.Forms.ListView
    Friend WithEvents boxType As System.Windows.Forms.ComboBox

    '**************************Diagrams******************************************************
    Private Sub FRM_Diagrams_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        updateMainPanel(nSEC)
        ' Set only after updateMainPanel returns, so stage check events raised before this point
        ' do not write into stCheck.
        initialized = True
    End Sub

    Private Sub boxDiagram_SelectedIndexChanged(sender As Object, e As EventArgs) Handles boxDiagram.SelectedIndexChanged
        ' Types and elements are refreshed before redrawing, so addGraphs reads boxType.Text after
        ' that refresh.
        updateTypes()
        updateElements()
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub boxType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles boxType.SelectedIndexChanged
        ' All three conditions are evaluated because Or does not short-circuit; the stage list is
        ' disabled for two of the types and for one diagram, and enabled otherwise.
        If boxType.Text = lstr(2308) Or
            boxType.Text = lstr(2309) Or
            boxDiagram.Text = lstr(2302) Then
            listStages.Enabled = False
        Else
            listStages.Enabled = True
        End If
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub listStages_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles listStages.ItemChecked
        If initialized Then
            ' stCheck is indexed in step with the listStages item order.
            stCheck(e.Item.Index) = e.Item.Checked
        End If
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub listElements_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles listElements.ItemChecked
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub listDesignSections_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles listDesignSections.ItemChecked
        ' A design section change cascades into the stage list and then the element list before
        ' the redraw.
        updateStages()
        updateElements()
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub graph_MouseUp(sender As Object, e As MouseEventArgs) Handles graph.MouseUp
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub

    Private Sub graph_Paint(sender As Object, e As PaintEventArgs) Handles graph.Paint
        clearGraph()
        addGraphs(graph, boxDiagram.Text, boxType.Text, 1)
    End Sub


    Private Sub addClough(ByRef graph As CorrelationValuePicker, ByRef ST As List(Of STAGE), ByRef MyI As ProjectInformation, ByRef DrawDXP As Boolean, ByRef GR1 As GraphSetting, ByRef DrawMyAxes As Boolean,
                          ByRef MyInfo As ProjectInformation)
        Dim i As Integer
        Dim n As Integer
        Dim xx As Double
        Dim yy As Double
        Dim ScaleX As Double = GR1.ScaleX
        Dim ScaleY As Double = GR1.ScaleY
        Dim ptrNSEC As Integer
        Dim dH_Cl() As Double
        Dim dxop() As Double
        Dim EIg() As Double
        Dim SFc() As Double
        Dim H_Base As Double
        ' H_Base starts at 0 and ends as the largest height between the last SurfaceL point and
        ' the first SurfaceR point of any stage. For example, heights 8 and 12 give 12.
        ' addCloughFS uses it to scale curves when DrawDXP is off.
        For i = 0 To ST.Count - 1
            ptrNSEC = ST(i).SurfaceL.GetUpperBound(0)
            H_Base = Math.Max(H_Base, Math.Abs(ST(i).SurfaceL(ptrNSEC).Y - ST(i).SurfaceR(0).Y))
        Next
        ' n stays -1 until a stage qualifies. Only stages that request Clough, are calculated and
        ' have EI_Stiff > 0 are added, and the four arrays grow together so index n matches across
        ' them.
        n = -1
        For i = 0 To ST.Count - 1
            If ST(i).Clough_Calculate Then
                If ST(i).Clough_IsCalculated Then
                    If ST(i).EI_Stiff > 0 Then
                        n = n + 1
                        ReDim Preserve dH_Cl(n)
                        ReDim Preserve dxop(n)
                        ReDim Preserve EIg(n)
                        ReDim Preserve SFc(n)
                        dH_Cl(n) = ST(i).DX_Clough
                        dxop(n) = ST(i).DX_CloughP
                        EIg(n) = ST(i).EI_Stiff
                        SFc(n) = ST(i).FS_Clouph
                    End If
                End If
            End If
        Next

        ' The X axis becomes logarithmic even when no stage qualifies and the method exits just
        ' below.
        graph.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Log

        If n < 0 Then Exit Sub

        If DrawMyAxes Then

            Call DefaultSlurryFSGraphSettings(GR1, 0, n)

            GR1.Xtitle = lstr(2048)
            GR1.LogScaleX = True
            GR1.ReverseY = True
            GR1.UseMinorGridY = False
            ' The axis maxima start from the first collected point and take the largest stiffness
            ' and the largest displacement of the selected kind.
            xx = EIg(0)
            If DrawDXP Then
                yy = dxop(0)
            Else
                yy = dH_Cl(0)
            End If
            For i = 0 To n
                xx = Math.Max(xx, EIg(i))
                If DrawDXP Then
                    yy = Math.Max(yy, dxop(i))
                Else
                    yy = Math.Max(dH_Cl(i), yy)
                End If
            Next

            GR1.Xmax = xx
            GR1.Xmin = 0
            GR1.Ymin = 0

            If DrawDXP Then

                ' Rounds down and adds one, so yy = 2.3 gives Ymax 3, which takes the 1/0.2 grid.
                ' A Ymax of 1, 2 or exactly 5 keeps the 0.1/0.05 grid.
                GR1.Ymax = Int(yy / 1) * 1 + 1
                GR1.Ymax = Math.Max(GR1.Ymax, 1)
                GR1.Ytitle = "Dx/H (%)"
                GR1.MajorGridY = 0.1
                GR1.MinorGridY = 0.05
                If GR1.Ymax > 5 Then
                    GR1.MajorGridY = 1
                    GR1.MinorGridY = 0.5
                End If
                If GR1.Ymax < 5 And GR1.Ymax > 2 Then
                    GR1.MajorGridY = 1
                    GR1.MinorGridY = 0.2
                End If
            Else

                ' Unit system 1 uses an inch title and ≥2 uses the project's UnitD. Any other
                ' value leaves the title and grid as DefaultSlurryFSGraphSettings set them.
                Select Case MyInfo.UnitSystem
                    Case Is = 1
                        GR1.Ytitle = "dx (in)"
                        GR1.MajorGridY = 1
                        GR1.MinorGridY = 1 / 4
                        If yy > 10 Then
                            GR1.MajorGridY = 5
                            GR1.MinorGridY = 1
                        End If
                    Case Is >= 2
                        GR1.Ytitle = "dx (" & MyI.UnitD & ")"
                        GR1.MajorGridY = 2
                        GR1.MinorGridY = 0.5
                        If yy > 20 Then
                            GR1.MajorGridY = 10
                            GR1.MinorGridY = 2
                        End If
                End Select

                ' Rounds up to the next multiple of the major grid strictly above yy. With unit
                ' system 1, yy = 13 gives major 5 and Ymax 15, while yy = 10 keeps major 1 and
                ' gives 11.
                GR1.Ymax = Int(yy / GR1.MajorGridY) * GR1.MajorGridY + GR1.MajorGridY
            End If
            GR1.Ymin = 0
            GR1.ReverseY = True
            If Not DrawDXP Then
                GR1.UseMinorGridY = True
            End If

            ' Replaces the Xmin of 0 set above with 10 and makes sure the X range reaches at least
            ' 10000.
            GR1.Xmax = Math.Max(GR1.Xmax, 10000)
            GR1.Xmin = 10
        End If
        If DrawMyAxes Then
            ' The reference curves for FS 1.1, 1.4 and 2 are drawn with widths 3, 2 and 1.
            ' curveWidth is left at 1 for the stage curve, unless the axes are skipped, in which
            ' case it keeps its earlier value.
            curveWidth = 3
            addCloughFS(graph, GR1, 1.1, MyI, H_Base, DrawDXP)
            curveWidth = 2
            addCloughFS(graph, GR1, 1.4, MyI, H_Base, DrawDXP)
            curveWidth = 1
            addCloughFS(graph, GR1, 2, MyI, H_Base, DrawDXP)
        End If

        ' All stage points form one red circle-marked curve, labelled with the factor of safety of
        ' the first collected stage only.
        If EIg(0) >= 0 Then
            If DrawDXP Then
                Dim CV As New GraphCurve("FS " & CStr(Math.Round(SFc(0), 2)), Color.Red, EIg, dxop)
                CV.Symbol = ZedGraph.SymbolType.Circle
                CV.Width = curveWidth
                Call graph.addCurve(CV)
            Else
                Dim CV As New GraphCurve("FS " & CStr(Math.Round(SFc(0), 2)), Color.Red, EIg, dH_Cl)
                CV.Symbol = ZedGraph.SymbolType.Circle

                CV.Width = curveWidth
                Call graph.addCurve(CV)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one reference curve from MOD_BasalFS.CloughEQ at log-spaced x values and adds it to
    ''' the graph with the current curveWidth.
    ''' </summary>
    Private Sub addCloughFS(ByRef graph As CorrelationValuePicker, ByRef MyG As GraphSetting, ByRef FS As Double,
                            ByRef MyI As ProjectInformation, ByRef Htemp As Double, ByRef DrawDXP As Boolean)
        Dim arrX() As Double
        Dim arrY() As Double
        Dim xx As Double
        Dim yy As Double
        Dim Scale As Double = 1
        Dim i As Integer
        Dim r As Integer
        Dim p As Integer
        Dim tmpInt As Double = 10
        ' With DrawDXP the values are plotted unscaled. Otherwise they are multiplied by
        ' Htemp/100, then by 12 for unit system 1 or by ConvLD for ≥2. For example, Htemp 20 in
        ' unit system 1 gives Scale 2.4.
        If Not DrawDXP Then
            Scale = Htemp / 100
            Select Case MyI.UnitSystem
                Case Is = 1
                    Scale *= 12
                Case Is >= 2
                    Scale *= MyI.ConvLD
            End Select
        End If

        p = -1
        xx = 10
        tmpInt = 10
        i = 1
        If DrawDXP Then
            ' When DrawDXP is on and Ymax is exactly 1, FS 1.4 and 1.1 get one seed point that is
            ' not range-checked. Sampling then resumes at 50 in steps of 10, or at 300 in steps of
            ' 100.
            Select Case FS
                Case Is = 1.4
                    If MyG.Ymax = 1 Then
                        p = p + 1
                        xx = 43
                        yy = MOD_BasalFS.CloughEQ(xx, FS) * Scale
                        ReDim Preserve arrX(p)
                        ReDim Preserve arrY(p)
                        arrX(p) = xx
                        arrY(p) = yy

                        xx = 50
                        tmpInt = 10
                        i = 5
                    End If
                Case Is = 1.1
                    If MyG.Ymax = 1 Then
                        p = p + 1
                        xx = 202
                        yy = MOD_BasalFS.CloughEQ(xx, FS) * Scale
                        ReDim Preserve arrX(p)
                        ReDim Preserve arrY(p)
                        arrX(p) = xx
                        arrY(p) = yy
                        xx = 300
                        tmpInt = 100
                        i = 3
                    End If
            End Select
        End If
        ' With the defaults, x runs 10, 20 … 90, then 100, 200 … 900, then 1000, and so on. Each
        ' decade multiplies the step by ten, and sampling stops once x passes Xmax.
        Do While xx <= MyG.Xmax
            For r = i To 9
                If xx > MyG.Xmax Then Exit Do
                yy = MOD_BasalFS.CloughEQ(xx, FS) * Scale
                ' Only points inside the Y range are kept, so a curve can have gaps at either end.
                If yy <= MyG.Ymax And yy >= MyG.Ymin Then
                    p = p + 1
                    ReDim Preserve arrX(p)
                    ReDim Preserve arrY(p)
                    arrX(p) = xx
                    arrY(p) = yy
                End If
                xx += tmpInt
            Next
            tmpInt *= 10
            i = 1
        Loop
        ' Fewer than two points draws nothing.
        If p < 1 Then Exit Sub
        Dim CV As New GraphCurve("FS " & CStr(Math.Round(FS, 2)), Color.Black, arrX, arrY)
        CV.Width = curveWidth
        Call graph.addCurve(CV)
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This second Load handler turns voice off for the form, and the VisibleChanged handler
        ' below turns it back on when the form is hidden.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then MOD_DeepSpeech.VoiceOffForForm = False
    End Sub
End Class
End Namespace
