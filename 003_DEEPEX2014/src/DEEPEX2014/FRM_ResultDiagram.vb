' Draws one of several result views for a single design section of Project3D. The views are cost
' graphs and tables, Draw_Clough plots, statistical summary tables and a standard result graph,
' and an integer graph type fixed at construction chooses among them. The second constructor
' stores the section index and graph type and prepares the standard graph for the current wall.
' Every Paint, Resize and Move event then repaints everything through Call_routines123. The first
' constructor only records the form and its context menu in an XML document. A right click opens
' the context menu, and load and hide switch VoiceOffForForm.
Imports System.Drawing
Imports System.Drawing.Printing
Namespace DEEPEX2014
Public Class FRM_ResultDiagram

#Region "Designer"
    Dim nStages As Integer
    ''' <summary>
    ''' Standard graph filled by SetStandardGraph in the constructor and handed to Draw_ResultGraph
    ''' on every redraw; it stays unset if that setup throws.
    ''' </summary>
    Dim MyGR As Graph_I
    ''' <summary>
    ''' Graph type that picks the Select Case branch in Call_routines123; a value with no matching
    ''' case draws only the trailing result graph.
    ''' </summary>
    Dim MyGRtype As Integer
    ''' <summary>
    ''' Index into Project3D.DesignSections used by every drawing call.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Builds and localizes the form, then writes its controls and, recursively, each top-level
    ''' context menu item under a new subnode of node. MyGRtype and nSectionCur keep their default
    ''' zero, so a repaint matches no case and runs only the result-graph step.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Localization
        InitFormLocale()
        Dim oSubNode As Xml.XmlElement = AddControlFormToXml(Me, xDoc, node)
        Dim oMenu As MenuItem
        For Each oMenu In CNTM_1.MenuItems
            RecurseMenuItemItemXml(oMenu, xDoc, oSubNode)
        Next


        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' n is the graph type and nSectionCur1 the design section; the section must exist, because its
    ''' Nstages is read before any Try.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal nSectionCur1 As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'Localization
        InitFormLocale()
        With Project3D
            nSectionCur = nSectionCur1
            Me.nStages = Project3D.DesignSections(nSectionCur).Nstages
            MyGRtype = n
            Dim nwall As Integer = 0
            ' Type 15 draws both walls itself and the result graph is skipped for it, so no
            ' standard graph is prepared.
            If n <> 15 Then
                Try
                    ' nWINDEX selects the wall; a negative value is clamped to 0, so nWINDEX = -1
                    ' uses Staging(0).
                    nwall = nWINDEX
                    If nwall < 0 Then nwall = 0
                    ' A failure here is swallowed and leaves MyGR unset; the later
                    ' Draw_ResultGraph call is also inside a Try.
                    SetStandardGraph(n, Project3D.DesignSections(nSectionCur).StageCur, MyGR, Project3D.DesignSections(nSectionCur).Staging(nwall).MyWall, Project3D)
                Catch ex As Exception

                End Try
            End If

            Call_routines123()

        End With

    End Sub

#End Region


    ''' <summary>
    ''' Drawing goes to a Graphics from CreateGraphics, not pe.Graphics, so nothing persists and
    ''' each event redraws the whole view.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal pe As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Call_routines123()
    End Sub
    Private Sub Form_Rezise(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call_routines123()
    End Sub
    Private Sub Form_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        Call_routines123()
    End Sub

    ''' <summary>
    ''' Clears the client area to white and draws the view chosen by MyGRtype, reading the section
    ''' and its current stage from Project3D on every call. The drawing size is the form size less
    ''' dx/dy; for an 800 by 600 form, Width = 760 and Height = 540, and the cost graph gets 760 -
    ''' 40 - 60 = 660 by 540 - 60 = 480.
    ''' </summary>
    Private Sub Call_routines123()
        Using g As Graphics = Me.CreateGraphics
        g.Clear(System.Drawing.Color.White)
        Dim dx As Integer = 40
        Dim dy As Integer = 60
        Dim Width As Integer = Me.Width - dx
        Dim Height As Integer = Me.Height - dy
        Dim OffsetX As Integer = 40
        Dim OffsetY As Integer = 60
        Dim stageNo As Integer = Project3D.DesignSections(nSectionCur).StageCur

        Using FontTimes1 As New Font("Times New Roman", 10, System.Drawing.FontStyle.Bold)
        Using FontTimes2 As New Font("Times New Roman", 10, System.Drawing.FontStyle.Regular)
        ' Cases 8 and 10 to 13 draw only when the first result of wall 0 has both IsCalculated and
        ' CostIsCalculated set. Both operands of And are evaluated.
        Select Case MyGRtype
            Case 8
                Try
                    'COST GRAPHS
                    If Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated Then
                        Draw_TotalCostGraph_vs_STage(g, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DEEP_COST(0), Width - OffsetX - 60, Height - OffsetY, dx, dy, OffsetX, OffsetY, Project3D.GeneralInfo)
                    End If
                Catch ex As Exception

                End Try
                ' Exit Sub skips the result graph below; the enclosing Using blocks still dispose
                ' the Graphics and both fonts.
                Exit Sub
            Case 10
                Try
                    If Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated Then
                        Draw_ExcavationCostTable(Me, stageNo, Project3D.DesignSections(nSectionCur).Stages(stageNo).Cost_S, Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception

                End Try
                Exit Sub

            ' Cases 11 to 14 have no Exit Sub, so the result graph is also drawn afterwards on the
            ' same surface.
            Case 11
                Try
                    If Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated Then
                        ' The wall section for table 11 is always fetched for index 0, not from
                        ' nWINDEX.
                        Dim myWall As Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
                        Draw_WallCostTable(Me, stageNo, Project3D.DesignSections(nSectionCur).Stages(stageNo).Cost_S, Project3D.DEEP_COST(0), myWall, 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception

                End Try
            Case 12
                Try
                    If Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated Then
                        Draw_SupportCostTable(Me, stageNo, Project3D.DesignSections(nSectionCur).Stages(stageNo).Cost_S, Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception

                End Try
            Case 13
                Try
                    If Project3D.DesignSections(nSectionCur).Staging(0).S(0).IsCalculated And Project3D.DesignSections(nSectionCur).Staging(0).S(0).CostIsCalculated Then
                        Draw_DewateringCostTable(Me, stageNo, Project3D.DesignSections(nSectionCur).Stages(stageNo).Cost_S, Project3D.DesignSections(nSectionCur).Stages(stageNo), Project3D.DEEP_COST(0), 20, 20, Project3D.DesignSections(nSectionCur).ProjectInfo)
                    End If
                Catch ex As Exception

                End Try
            Case 14
                Try
                    ' Unlike the other cost views, this one runs without checking the calculation
                    ' flags.
                    Draw_TotalCostGraph_vs_Time(Me, Project3D.DesignSections(nSectionCur).Staging(0).S, ExpenseTrack, Project3D.DEEP_COST(0), True, Project3D)
                Catch ex As Exception

                End Try

            Case 15
                Try
                    ' A second Graphics is drawn on in addition to g. It is released when this
                    ' Using ends.
                    Using g1 As Graphics = Me.CreateGraphics
                    Dim Mysetting As MODgraphs.GraphSetting
                    Dim dxg As Integer = 60
                    Dim dyg As Integer = 40
                    Dim wx As Integer = Me.Width
                    Dim wy As Integer = Me.Height
                    Dim ShowLeft As Boolean = True
                    Dim ShowRight As Boolean = True
                    Dim Mycolor As Color = System.Drawing.Color.Red
                    ' The left wall is drawn in red from Staging(0). wx and wy start at the form
                    ' size and are then written back to the form.
                    Draw_Clough(g1, dxg, dyg, wx, wy, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).ProjectInfo,
                        ShowLeft, Mysetting, ShowRight, Mycolor, Project3D.DesignSections(nSectionCur).MyInfo, FontTimes1, FontTimes2)
                    ' Setting Height or Width raises Resize when the size actually changes, which
                    ' re-enters Call_routines123 and redraws.
                    Me.Height = wy
                    Me.Width = wx
                    ' With a right wall, Staging(1) is drawn in blue on the same surface.
                    ' ShowRight and ShowLeft swap argument positions, so the first flag parameter
                    ' receives True and the second False.
                    If Project3D.DesignSections(nSectionCur).UseRightWall Then
                        Dim dxg1 As Integer = 60
                        Dim dyg1 As Integer = 40
                        Dim wx1 As Integer = Me.Width
                        Dim wy1 As Integer = Me.Height
                        ShowRight = True
                        ShowLeft = False
                        Mycolor = System.Drawing.Color.Blue
                        Draw_Clough(g1, dxg1, dyg1, wx1, wy1, Project3D.DesignSections(nSectionCur).Staging(1).S, Project3D.DesignSections(nSectionCur).ProjectInfo, ShowRight, Mysetting, ShowLeft, Mycolor, Project3D.DesignSections(nSectionCur).MyInfo, FontTimes1, FontTimes2)
                        Me.Height = wy1
                        Me.Width = wx1
                    End If
                    End Using
                Catch ex As Exception

                End Try

            Case 16
                Try
                    Using g1 As Graphics = Me.CreateGraphics
                    Dim Mysetting As MODgraphs.GraphSetting
                    Dim dxg As Integer = 60
                    Dim dyg As Integer = 40
                    Dim wx As Integer = Me.Width
                    Dim wy As Integer = Me.Height
                    ' For type 16 the first call passes ShowLeft False and ShowRight True; the
                    ' right-wall call below passes False for both.
                    Dim ShowLeft As Boolean = False
                    Dim ShowRight As Boolean = True
                    Dim Mycolor As Color = System.Drawing.Color.Red
                    Draw_Clough(g1, dxg, dyg, wx, wy, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).ProjectInfo, ShowLeft, Mysetting, ShowRight, Mycolor, Project3D.DesignSections(nSectionCur).MyInfo, FontTimes1, FontTimes2)
                    Me.Height = wy
                    Me.Width = wx
                    If Project3D.DesignSections(nSectionCur).UseRightWall Then
                        Dim dxg1 As Integer = 60
                        Dim dyg1 As Integer = 40
                        Dim wx1 As Integer = Me.Width
                        Dim wy1 As Integer = Me.Height
                        ShowRight = False
                        ShowLeft = False
                        Mycolor = System.Drawing.Color.Blue
                        Draw_Clough(g1, dxg1, dyg1, wx1, wy1, Project3D.DesignSections(nSectionCur).Staging(1).S, Project3D.DesignSections(nSectionCur).ProjectInfo, ShowRight, Mysetting, ShowLeft, Mycolor, Project3D.DesignSections(nSectionCur).MyInfo, FontTimes1, FontTimes2)
                        Me.Height = wy1
                        Me.Width = wx1
                    End If
                    End Using
                Catch ex As Exception

                End Try

            ' The summary table covers the wall picked by nWINDEX. 0 gives the left wall, and 1
            ' gives the right wall only when UseRightWall is set. Any other value draws no table.
            Case 17
                Using g1 As Graphics = Me.CreateGraphics
                If nWINDEX = 0 Then
                    DRAW_StatisticalSummaryTable(g1, Project3D.DesignSections(nSectionCur).Staging(0).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " & Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Name, Project3D.DesignSections(nSectionCur), FontTimes1, FontTimes2)
                End If
                If Project3D.DesignSections(nSectionCur).UseRightWall And nWINDEX = 1 Then
                    DRAW_StatisticalSummaryTable(g1, Project3D.DesignSections(nSectionCur).Staging(1).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " & Project3D.DesignSections(nSectionCur).Staging(1).MyWall.Name, Project3D.DesignSections(nSectionCur), FontTimes1, FontTimes2)
                End If
                End Using
            ' Same selection as type 17, but the table is limited to the current stage stageNo.
            Case 18
                Using g1 As Graphics = Me.CreateGraphics
                If nWINDEX = 0 Then
                    DRAW_StatisticalSummaryTableStage(stageNo, g1, Project3D.DesignSections(nSectionCur).Staging(0).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " & Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Name, Project3D.DesignSections(nSectionCur), FontTimes1, FontTimes2)
                End If
                If Project3D.DesignSections(nSectionCur).UseRightWall And nWINDEX = 1 Then
                    DRAW_StatisticalSummaryTableStage(stageNo, g1, Project3D.DesignSections(nSectionCur).Staging(1).S, False, Project3D.GeneralInfo.UnitSystem, 40, 20, "For Wall: " & Project3D.DesignSections(nSectionCur).Staging(1).MyWall.Name, Project3D.DesignSections(nSectionCur), FontTimes1, FontTimes2)
                End If
                End Using

        End Select

        ' Draws the standard result graph for every type except 15 and 16, and except 8 and 10,
        ' which have already left the routine.
        If MyGRtype <> 15 And MyGRtype <> 16 Then
            Dim nwall As Integer = 0

            Try
                nwall = nWINDEX
                If nwall < 0 Then nwall = 0
                ' Uses WallResult and Staging at the same clamped wall index as the constructor,
                ' at a fixed origin of 40, 60 with the reduced Width and Height.
                DrawDeepEX2D.Draw_ResultGraph(g, Project3D.DesignSections(nSectionCur).WallResult(nwall), stageNo, MyGR, 40, 60, Width, Height, 120, 50,
                                            Project3D.DesignSections(nSectionCur), MyFontMedium, MyFontMedium, Project3D.DesignSections(nSectionCur).Staging(nwall).MyWall, Project3D)
            Catch ex As Exception

            End Try

        End If
        End Using
        End Using
        End Using
    End Sub
    Public Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim myPoint As Point
        myPoint.X = e.X
        myPoint.Y = e.Y
        ' Only the right button opens the context menu, at the click point in form coordinates.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            CNTM_1.Show(Me, myPoint)
        End If
    End Sub

#Region "Voice"


    ''' <summary>
    ''' Localizes the form, then each top-level context menu item keyed by the form name.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
        For Each oMenu As MenuItem In CNTM_1.MenuItems
            InitMenuItem(oMenu, Me.Name)
        Next
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set True while this form is loaded and back to False once it is hidden.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then
            VoiceOffForForm = False
        End If
    End Sub

#End Region
End Class
End Namespace
