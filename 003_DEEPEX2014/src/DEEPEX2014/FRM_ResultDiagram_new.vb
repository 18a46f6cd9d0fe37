' Shows one result diagram or cost table for a design section, chosen by an integer graph type.
' Each drawing constructor stores the section index and the graph type. It may prepare the shared
' MyGR graph description through SetStandardGraph or take it from a saved report. It then calls
' Call_routines123 once, passing the form's Graph control as the picker. Call_routines123 clears
' the form and draws the output for that type. For most types it then adds the wall result graph,
' and for types 30 to 32 with a slice index it adds a slice force polygon. All data comes from the
' shared Project3D model, and most drawing errors are caught and ignored.
Imports correlationControl

Namespace DEEPEX2014
Public Class FRM_ResultDiagram_new
    ''' <summary>
    ''' Graph description that SetStandardGraph fills or that is taken from a saved report, and then
    ''' passed to Draw_ResultGraph_new.
    ''' </summary>
    Dim MyGR As Graph_I
    ''' <summary>
    ''' Graph type that picks the branch in Call_routines123 and decides whether the result graph is
    ''' drawn after it.
    ''' </summary>
    Dim MyGRtype As Integer
    Dim nSectionCur As Integer
    Dim nStages As Integer
    ''' <summary>
    ''' These fonts are used only by types 16 to 18, for table titles and cells.
    ''' </summary>
    Dim MyFontTitle As New Drawing.Font("Times New Roman", 10, FontStyle.Bold)
    Dim MyFontCells As New Drawing.Font("Times New Roman", 10, FontStyle.Regular)

    ''' <summary>
    ''' Builds the form without drawing anything: after localization, the form, document and node go
    ''' to AddControlFormToXml. MyGRtype keeps its default of 0 and Call_routines123 is never
    ''' called.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Sub New(n As Integer, nSectionCur1 As Integer, stageNo As Integer, wallNo As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        nSectionCur = nSectionCur1
        nStages = Project3D.DesignSections(nSectionCur).Nstages

        ' A negative wall number falls back to index 0 for the MyWall, Staging and WallResult
        ' lookups below.
        If (wallNo < 0) Then
            wallNo = 0
        End If
        MyGRtype = n
        ' Type 15 draws its Clough diagram without MyGR, so no standard graph is set up for it. If
        ' SetStandardGraph throws, MyGR stays Nothing and drawing still goes on.
        If (n <> 15) Then
            Try
                SetStandardGraph(n, stageNo, MyGR, Project3D.DesignSections(nSectionCur).MyWall(wallNo), Project3D)
            Catch ex As Exception
            End Try
        End If
        Dim Res1 As correlationControl.GraphCurve = Nothing
        ' Index -1 means no slice force polygon is drawn for types 30 to 32.
        Call Call_routines123(Graph, stageNo, wallNo, -1)
    End Sub
    ''' <summary>
    ''' Shows a graph saved in the first report. MyGRtype 0 matches no case, so only
    ''' Draw_ResultGraph_new runs with that graph. InitFormLocale is not called here.
    ''' </summary>
    Sub New(graphic As Integer, nSectionCur1 As Integer, stageNo As Integer, wallNo As Integer, globally As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        nSectionCur = nSectionCur1
        nStages = Project3D.DesignSections(nSectionCur).Nstages
        If (wallNo < 0) Then
            wallNo = 0
        End If
        MyGR = MyReports(0).graph(graphic)
        MyGRtype = 0
        Dim Res1 As correlationControl.GraphCurve = Nothing
        Call Call_routines123(Graph, stageNo, wallNo, -1)

    End Sub

    ''' <summary>
    ''' Variant that carries a slice index for types 30 to 32. The graph is set up for the section's
    ''' StageCur rather than stageNo, and for the walls of the staging chosen by nWINDEX, clamped to
    ''' 0. wallNo is not clamped here.
    ''' </summary>
    Sub New(n As Integer, nSectionCur1 As Integer, stageNo As Integer, wallNo As Integer, Index As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        nSectionCur = nSectionCur1
        nStages = Project3D.DesignSections(nSectionCur).Nstages

        MyGRtype = n
        Dim ires As Integer = 0
        If (n <> 15) Then  ''then select wind if more forces have saved
            Try
                ires = nWINDEX
                If (ires < 0) Then ires = 0
                SetStandardGraph(n, Project3D.DesignSections(nSectionCur).StageCur, MyGR, Project3D.DesignSections(nSectionCur).Staging(ires).MyWall, Project3D)
            Catch exex As Exception
            End Try
        End If
        Dim Res1 As correlationControl.GraphCurve = Nothing
        Call Call_routines123(Graph, stageNo, wallNo, Index)

    End Sub


    Private Sub Call_routines123(ByRef picker As CorrelationValuePicker, stageNo As Integer, wallNo As Integer, ByRef Index As Integer)

        ' Wipes anything already painted on the form before drawing, and releases the Graphics
        ' object at once.
        Dim gabout As Drawing.Graphics = Me.CreateGraphics
        gabout.Clear(Drawing.Color.White)
        gabout.Dispose()

        Dim Left_graph As Integer = 40, top_graph As Integer = 60
        ' Plot box with 40 px side margins and 60 px top and bottom margins; for example, an 800 x
        ' 600 form gives right 760 and bottom 540.
        Dim right_graph As Integer = Me.Width - Left_graph, bottom_graph As Integer = Me.Height - top_graph
        Dim width_half As Integer = 40, height_half As Integer = 60
        Dim NStage = stageNo

        Select Case MyGRtype

            Case 8 ''totalcost-stage
                Try
                    ' Cost output needs both the analysis and the cost results of the first
                    ' staging's first step, otherwise nothing is drawn. Types 8 and 10 to 13 use
                    ' this same guard.
                    If (Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated) Then
                        ' With the 800 x 600 example, the cost graph box ends at 760 - 40 - 60 =
                        ' 660 across and 540 - 60 = 480 down.
                        Draw_TotalCostGraph_vs_STage_new(picker, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DEEP_COST(0), right_graph - width_half - 60, bottom_graph - height_half, Left_graph, top_graph, width_half, height_half)
                    End If
                Catch ex As Exception
                End Try
                ' Types 8 and 10 leave here, so no wall result graph is added after them.
                Exit Sub

            Case 10 ''Excavation/Backfilling cost
                Try
                    If (Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated) Then
                        Call Draw_ExcavationCostTable(Me, NStage, Project3D.DesignSections(nSectionCur).Stages(NStage).Cost_S, Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception
                End Try
                Exit Sub

            ' This case, and types 12 to 14, 17 and 18, do not exit, so the wall result graph
            ' below is also drawn after them.
            Case 11 ''wall &anchor cost
                Try
                    If (Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated) Then
                        Call Draw_WallCostTable(Me, NStage, Project3D.DesignSections(nSectionCur).Stages(NStage).Cost_S, Project3D.DEEP_COST(0), Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception
                End Try

            Case 12 ''support cost
                Try
                    If (Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated) Then
                        Call Draw_SupportCostTable(Me, NStage, Project3D.DesignSections(nSectionCur).Stages(NStage).Cost_S, Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception
                End Try
            Case 13 ''dewatering cost
                Try
                    If (Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated) Then
                        Call Draw_DewateringCostTable(Me, NStage, Project3D.DesignSections(nSectionCur).Stages(NStage).Cost_S, Project3D.DesignSections(nSectionCur).Stages(NStage), Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception
                End Try
            Case 14 ''cost-time
                Try
                    ' Draws on the form itself, without the cost-calculated guard that the other
                    ' cost types use.
                    Call Draw_TotalCostGraph_vs_Time(Me, Project3D.DesignSections(nSectionCur).Staging(0).S, ExpenseTrack, Project3D.DEEP_COST(0), True, Project3D)
                Catch ex As Exception
                End Try
            Case 15
                Try
                    Dim gr As New GraphSetting
                    Dim Nwalls As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
                    ' Every wall's staging result goes onto the same picker with one shared
                    ' GraphSetting. Because the Try wraps the whole loop, an exception stops the
                    ' remaining walls.
                    For iwall As Integer = 0 To Nwalls
                        Draw_Clough_new(picker, 60, 40, Me.Width, Me.Height, Project3D.DesignSections(nSectionCur).Staging(iwall).S, Project3D.DesignSections(nSectionCur).ProjectInfo, True, gr, True, Drawing.Color.Red, Project3D.DesignSections(nSectionCur).MyInfo)
                    Next
                Catch ex As Exception
                End Try
            Case 16 ''action diagram like theo
                Try
                    ' Draws on the form surface with the title and cell fonts, not on the picker.
                    Dim g As Drawing.Graphics = Me.CreateGraphics()
                    Dim gr As New GraphSetting
                    Dim Nwalls As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
                    For iwall As Integer = 0 To Nwalls
                        Draw_Clough(g, 60, 40, Me.Width, Me.Height, Project3D.DesignSections(nSectionCur).Staging(iwall).S, Project3D.DesignSections(nSectionCur).ProjectInfo, False, gr, True, Drawing.Color.Red, Project3D.DesignSections(nSectionCur).MyInfo,
                                     MyFontTitle, MyFontCells)
                    Next
                    g.Dispose()
                Catch ex As Exception
                End Try
            Case 17 ''theo
                ' No Try surrounds types 17 and 18, so an error here reaches the constructor's
                ' caller.
                Dim g As Drawing.Graphics = Me.CreateGraphics()
                Call DRAW_StatisticalSummaryTable(g, Project3D.DesignSections(nSectionCur).Staging(wallNo).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " + Project3D.DesignSections(nSectionCur).MyWall(wallNo).Name, Project3D.DesignSections(nSectionCur), MyFontTitle, MyFontCells)
                g.Dispose()

            Case 18 ''table statis for stage
                Dim g As Drawing.Graphics = Me.CreateGraphics()
                Call DRAW_StatisticalSummaryTableStage(NStage, g, Project3D.DesignSections(nSectionCur).Staging(wallNo).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " + Project3D.DesignSections(nSectionCur).MyWall(wallNo).Name, Project3D.DesignSections(nSectionCur), MyFontTitle, MyFontCells)
                g.Dispose()
        End Select

        ' Every type that reaches this point except 15 and 16, including 0 and 30 to 32, gets the
        ' wall's result graph drawn with MyGR for the chosen stage.
        If (MyGRtype <> 15 And MyGRtype <> 16) Then
            Try
                Draw_ResultGraph_new(picker, Project3D.DesignSections(nSectionCur).WallResult(wallNo), NStage, MyGR, 40, 60, right_graph, bottom_graph, 120, 50, Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).MyWall(wallNo), Project3D)
            Catch ex As Exception
            End Try
        End If
        If (MyGRtype = 30) Then ''slip sur
            Try
                ' Only the constructor given a slice index can pass 0 or more; the other drawing
                ' constructors pass -1.
                If (Index >= 0) Then
                    Project3D.DesignSections(nSectionCur).Stages(NStage).SlopeSur.Slices(Index).GenerateSliceForcePolygon(picker, Project3D.DesignSections(nSectionCur).Stages(NStage).SlopeSur.Slices(Index), Project3D.GeneralInfo)
                End If
            Catch ex As Exception
            End Try
        End If
        If (MyGRtype = 31) Then ''circ sur
            Try
                If (Index >= 0) Then
                    Project3D.DesignSections(nSectionCur).Stages(NStage).CircSurface.Slices(Index).GenerateSliceForcePolygon(picker, Project3D.DesignSections(nSectionCur).Stages(NStage).CircSurface.Slices(Index), Project3D.GeneralInfo)
                End If
            Catch ex As Exception
            End Try
        End If
        If (MyGRtype = 32) Then ''circ sur
            Try
                If (Index >= 0) Then
                    ' Same as type 31, but reads the slice from StagesR instead of Stages.
                    Project3D.DesignSections(nSectionCur).StagesR(NStage).CircSurface.Slices(Index).GenerateSliceForcePolygon(picker, Project3D.DesignSections(nSectionCur).StagesR(NStage).CircSurface.Slices(Index), Project3D.GeneralInfo)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Shared flag that is set while this form is loaded and cleared once it is hidden.
        VoiceOffForForm = True
    End Sub
    Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        If (Me.Visible = False) Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
