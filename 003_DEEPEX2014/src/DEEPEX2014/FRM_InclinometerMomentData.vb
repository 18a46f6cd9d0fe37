' Modal dialog for editing one inclinometer reading of a design-section stage. The constructor
' fills per-wall lists and the wall combo from the design section and 3D project, loads the
' reading's scalar fields and its z, dx, dx_fit and M columns into the grid, then shows itself.
' Only OK writes the edited values back into the caller's result object. Each action button
' rebuilds a temporary result from the grid with GetFRM, transforms it and redraws the grid. The
' elevation-shift and reverse buttons can also change, at once, the InclinoRead data of the
' selected wall's other stages in the design section.
Imports System.ComponentModel

Namespace DEEPEX2014
Public Class FRM_InclinometerMomentData

    ''' <summary>
    ''' Set only by OK. Cancel or closing the window leaves it False, so the constructor leaves the
    ''' caller's result untouched.
    ''' </summary>
    Public GetVals As Boolean

    Public InclID As List(Of String) = New List(Of String)
    Public InclName As List(Of String) = New List(Of String)

    Public MySiteID As String

    ''' <summary>
    ''' One EI per wall, added in the same order as the CBX_WallIndex items, so a combo index
    ''' selects the matching entry here and in MySP and MyX.
    ''' </summary>
    Public EI As List(Of Double) = New List(Of Double)

    Dim L As List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult) = New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult)

    Public MySP As List(Of Double) = New List(Of Double)
    Public MyWLindex As List(Of Integer) = New List(Of Integer)
    Public MyX As List(Of Double) = New List(Of Double)

    ''' <summary>
    ''' Kept so button handlers can read wall top and length and reach other stages' readings after
    ''' the constructor returns.
    ''' </summary>
    Dim DS1 As MOD_DesignSectionClass.DesignSection
    ''' <summary>
    ''' Stage being edited. Stage loops skip it because its data lives in the grid and returns
    ''' through the result object on OK.
    ''' </summary>
    Dim MyN1 As Integer

    Friend Sub New(ByRef o As MOD_InclinometerMomentConnector.InclinometerMomentResult,
                   ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef iSTAGE As Integer)
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateDSinclino(DS, P3)
        DS1 = DS

        ' o is ByRef, so when the caller passed Nothing, the caller's variable receives this new
        ' result and gets filled on OK.
        If o Is Nothing Then o = New MOD_InclinometerMomentConnector.InclinometerMomentResult

        ' Must follow UpdateDSinclino: updateFrm clamps the wall index to the combo item count,
        ' which is zero before the combo is filled.
        updateFrm(o)
        updateFrmData(o, DGV, DS.ProjectInfo)

        MyN1 = iSTAGE

        ' Uses the same inclusive upper bound as UpdateDSinclino, so this list has one entry per
        ' combo item.
        For i = 0 To DS.GetNumberOfWalls
            Me.MyWLindex.Add(DS.Staging(i).MyWall.MyWallIndex)
        Next

        ' Blocks until OK or Cancel hides the form. Only then is GetVals checked.
        Me.ShowDialog()

        If Me.GetVals = True Then GetFRM(o)

    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        ' Hiding instead of closing ends ShowDialog while keeping the controls readable for
        ' GetFRM.
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Builds the EI unit label from force unit, length unit and "2", for example "kN" and "m" give
    ''' "kNm2". For each wall it adds a 1-based combo label (index 0 shows "1: name") and that
    ''' wall's EI, spacing S and X.
    ''' </summary>
    Private Sub UpdateDSinclino(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        LAB_EI.Text = DS.ProjectInfo.UnitF & DS.ProjectInfo.UnitL & "2"


        LAB_L1.Text = DS.ProjectInfo.UnitL
        LAB_L2.Text = DS.ProjectInfo.UnitL
        LAB_L3.Text = DS.ProjectInfo.UnitL


        For i = 0 To DS.GetNumberOfWalls

            Dim MyCurrwall As MOD_Walls.Wall = DS.GetWallSection(i, P3)

            CBX_WallIndex.Items.Add(i + 1 & ": " & MyCurrwall.Name)
            Me.EI.Add(MOD_Walls.GetWallEI(P3, MyCurrwall, i, P3.Concrete, P3.Steel, DS, False))

            MySP.Add(MyCurrwall.S)
            MyX.Add(DS.MyWall(i).X)

        Next


    End Sub

    ''' <summary>
    ''' Maps the graph-type enum to combo index 0, 1 or 2. Any other value leaves ival at 0.
    ''' EquationFit is used directly as the equation combo index.
    ''' </summary>
    Private Sub updateFrm(ByRef i As MOD_InclinometerMomentConnector.InclinometerMomentResult)
        'Assume CBX in DESIRED order

        Dim ival As Integer

        TXT_InclName.Text = i.INCL_NAME
        TXT_S.Text = i.S
        TXT_EI.Text = i.EI
        TXT_DY.Text = i.DY
        TXT_X.Text = i.X


        Select Case i.TYPE_INPUT_GRAPH
            Case MOD_3D_Project.Project3D.enumTYPE_GRAPH_INPUT_Incl.Cumulative_A_Axis
                ival = 0
            Case MOD_3D_Project.Project3D.enumTYPE_GRAPH_INPUT_Incl.Cumulative_B_Axis
                ival = 1
            Case MOD_3D_Project.Project3D.enumTYPE_GRAPH_INPUT_Incl.RotOrCumB
                ival = 2

        End Select

        CBX_GRAPH_TYPE.SelectedIndex = ival

        ' Clamps a stored wall index above the last wall to the last item. With no walls this
        ' gives -1, meaning no selection.
        CBX_WallIndex.SelectedIndex = Math.Min(CBX_WallIndex.Items.Count - 1, i.WallIndex)
        CBX_EQUATION.SelectedIndex = i.EquationFit

        TXT_nP.Text = i.FittingPoints

    End Sub
    ''' <summary>
    ''' Each header's base text is saved in Tag on first use, so repeated calls from the buttons
    ''' append the unit once, not "Dx (mm) (mm)". Raw Dx is shown in inches when UnitSystem is 1,
    ''' otherwise in millimetres. Fitted Dx uses the project length unit.
    ''' </summary>
    Private Sub updateFrmData(ByRef o As MOD_InclinometerMomentConnector.InclinometerMomentResult, ByRef D As DataGridView, ByRef MyI As MODprojectInfo.ProjectInformation)

        If COL_Dx.Tag Is Nothing Then COL_Dx.Tag = COL_Dx.HeaderText
        If COL_DXfit.Tag Is Nothing Then COL_DXfit.Tag = COL_DXfit.HeaderText
        If COL_Moment.Tag Is Nothing Then COL_Moment.Tag = COL_Moment.HeaderText

        If MyI.UnitSystem = 1 Then
            COL_Dx.HeaderText = CStr(COL_Dx.Tag) & " (in)"
        Else : COL_Dx.HeaderText = CStr(COL_Dx.Tag) & " (mm)"
        End If

        COL_DXfit.HeaderText = CStr(COL_DXfit.Tag) & " (" & MyI.UnitL & ")"
        COL_Moment.HeaderText = CStr(COL_Moment.Tag) & " (" & MyI.UnitM & ")"

        UpdateMgrid(D, o)

    End Sub

    ''' <summary>
    ''' Grid columns 0 to 3 hold z, dx, dx_fit and M. Row count follows z, so the other three lists
    ''' must be at least as long as z. A result whose z is Nothing leaves the grid empty.
    ''' </summary>
    Private Sub UpdateMgrid(ByRef D As DataGridView, ByRef o As MOD_InclinometerMomentConnector.InclinometerMomentResult)
        D.Rows.Clear()
        If Not o.z Is Nothing Then
            For ir = 0 To o.z.Count - 1
                D.Rows.Add()
                D.Item(0, ir).Value = o.z(ir)
                D.Item(1, ir).Value = o.dx(ir)
                D.Item(2, ir).Value = o.dx_fit(ir)
                D.Item(3, ir).Value = o.M(ir)
            Next
        End If

    End Sub
    ''' <summary>
    ''' CDbl and CInt throw on non-numeric text. The exception reaches the caller, and most button
    ''' handlers catch it. The graph type and wall index are not copied back here.
    ''' </summary>
    Private Sub GetFRM(ByRef i As MOD_InclinometerMomentConnector.InclinometerMomentResult)

        'IN IMPERIAL UNITS, DX IS IN INCHES
        'OUPUT OF MOMENTS IS KIPS/SPACING S

        i.INCL_NAME = TXT_InclName.Text

        i.S = CDbl(TXT_S.Text)

        i.EI = CDbl(TXT_EI.Text)
        i.DY = CDbl(TXT_DY.Text)
        i.X = CDbl(TXT_X.Text)

        i.EquationFit = CBX_EQUATION.SelectedIndex

        i.FittingPoints = CInt(TXT_nP.Text)

        ' The result's lists are cleared and refilled from the grid, so their previous contents
        ' are replaced, not merged.
        i.z.Clear()
        i.dx.Clear()
        i.dx_fit.Clear()
        i.M.Clear()

        Dim ConvDX As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvDX

        Dim idxRotCumB = -1

        For ir = 0 To DGV.Rows.Count - 1
            ' Skips the grid's blank new-row placeholder so it does not add a row of zeros.
            If DGV.Rows(ir).IsNewRow = False Then

                Dim tEL As Double = DGV.Item(0, ir).Value
                Dim tDX As Double = DGV.Item(1, ir).Value
                Dim tDXfit As Double = DGV.Item(2, ir).Value
                Dim tMoment As Double = DGV.Item(3, ir).Value

                i.z.Add(tEL)
                i.dx.Add(tDX)
                i.dx_fit.Add(tDXfit)
                i.M.Add(tMoment)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds dx_fit from raw dx with a unit code of 3 when UnitSystem is 1 or less and 2
    ''' otherwise, then refits and recomputes moments. Only the grid is refreshed: o is discarded,
    ''' and the caller's result changes only when OK reads the grid.
    ''' </summary>
    Private Sub BTN_Recalc_Click(sender As Object, e As EventArgs) Handles BTN_Recalc.Click
        'MOMENT / SPACING S (kip/in) OR (kN/mm)
        'DX FITTED IN CONSISTENT UNITS
        'MOMENTS IN CONSISTENT UNITS

        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)
            Dim MyIMP As Integer = 3
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                MyIMP = 2
            End If

            o.PassDXtoDXfitted(MyIMP, MOD_3D_Project.Project3D.GeneralInfo)

            o.CalculateFittedDxAndMoments()

            UpdateMgrid(DGV, o)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a tab-separated file with elevation and raw dx on each line. Lines with any other
    ''' field count are skipped. Moments are set to 0 until recalculated. File number 157 is closed
    ''' before opening, in case an earlier failure left it open, and again at the end.
    ''' </summary>
    Private Sub BTN_IMPORT_TAB_FILE_Click(sender As Object, e As EventArgs) Handles BTN_IMPORT_TAB_FILE.Click
        Dim odlg As OpenFileDialog = New OpenFileDialog
        odlg.Title = "Select file to import"

        odlg.ShowDialog()

        Try
            ' A cancelled file dialog leaves FileName empty, so nothing is imported.
            If odlg.FileName <> "" Then
                Try
                    FileClose(157)
                Catch ex As Exception
                End Try

                Dim ListEl As List(Of Double) = New List(Of Double)
                Dim ListDx As List(Of Double) = New List(Of Double)
                Dim ListDxFit As List(Of Double) = New List(Of Double)

                FileOpen(157, odlg.FileName, OpenMode.Input)

                While EOF(157) = False
                    Dim ss As String = LineInput(157)
                    Dim items() As String = ss.Split(CChar(vbTab))
                    If items.Length = 2 Then
                        Dim EL As Double = CDbl(items(0))
                        Dim dx As Double = CDbl(items(1))
                        ListEl.Add(EL)
                        ListDx.Add(dx)
                        ListDxFit.Add(dx)
                    End If
                End While
                ' The grid is cleared only after the whole file has parsed, so a bad number keeps
                ' the old rows.
                DGV.Rows.Clear()

                ' Fitted dx gets calculation units: imperial 0.6 in becomes 0.05 ft, metric 25 mm
                ' becomes 0.025 m. Raw dx stays in the file's units.
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1 Then
                    Mod_Math.ListMultiplyByVal(ListDxFit, 1 / 12) 'FROM in TO FT (FOR CALCS)
                Else : Mod_Math.ListMultiplyByVal(ListDxFit, 1 / 1000) 'FROM mm TO m
                End If

                For ir = 0 To ListEl.Count - 1
                    DGV.Rows.Add()
                    DGV.Item(0, ir).Value = ListEl(ir)
                    DGV.Item(1, ir).Value = ListDx(ir)
                    DGV.Item(2, ir).Value = ListDxFit(ir)
                    DGV.Item(3, ir).Value = 0
                Next
            End If

            FileClose(157)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            FileClose(157)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected wall's EI, X and spacing into the text boxes, using the shared combo
    ''' index into the three parallel lists.
    ''' </summary>
    Private Sub BTN_Recalc_EI_Click(sender As Object, e As EventArgs) Handles BTN_Recalc_EI.Click
        Dim iw As Integer = CBX_WallIndex.SelectedIndex
        Dim X As Double = MyX(iw)
        Dim SP As Double = MySP(iw)

        TXT_EI.Text = EI(iw)
        TXT_X.Text = X
        TXT_S.Text = SP
    End Sub

    ''' <summary>
    ''' Skips PassDXtoDXfitted, so the fitted-dx column is used as typed. Errors are ignored
    ''' silently.
    ''' </summary>
    Private Sub BTN_CalcMomentsOnly_Click(sender As Object, e As EventArgs) Handles BTN_CalcMomentsOnly.Click
        'TAKE VALUES FROM DATAGRID AND RETURN MOMENTS ONLY.
        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)

            o.CalculateFittedDxAndMoments()

            UpdateMgrid(DGV, o)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shifts every elevation so the first row equals the wall top. Example: top 100 and z(0) 98.5
    ''' give DEL 1.5, so 90 becomes 91.5.
    ''' </summary>
    Private Sub BTN_MOVE_TOP_Click(sender As Object, e As EventArgs) Handles BTN_MOVE_TOP.Click
        Dim iwall As Integer = CBX_WallIndex.SelectedIndex
        If iwall < 0 Then Exit Sub 'RARE
        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)

            Dim DEL As Double = Me.DS1.MyWall(iwall).Top
            If o.z Is Nothing Then Exit Sub
            If o.z.Count = 0 Then Exit Sub

            DEL -= o.z(0)
            Mod_Math.AddValToListValues(o.z, DEL)
            updateFrmData(o, DGV, DS1.ProjectInfo)
            ' Other stages get their own offset from their own first elevation. They are changed
            ' in DS1 at once, and Cancel does not undo this.
            If CHK_Apply_to_All_Stages.Checked = True Then

                For istage = 0 To DS1.GetNumberOfStages

                    If istage = Me.MyN1 Then Continue For

                    If DS1.Staging(iwall).S(istage).InclinoRead Is Nothing = False Then

                        If DS1.Staging(iwall).S(istage).InclinoRead.z.Count > 0 Then

                            DEL = Me.DS1.MyWall(iwall).Top
                            DEL -= DS1.Staging(iwall).S(istage).InclinoRead.z(0)

                            Mod_Math.AddValToListValues(DS1.Staging(iwall).S(istage).InclinoRead.z, DEL)

                        End If
                    End If
                Next

            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Aligns the last row with the wall base (top minus L). Example: top 100 and L 20 give base
    ''' 80, and a last z of 82 gives DEL -2.
    ''' </summary>
    Private Sub BTN_MOVE_EL_BASE_Click(sender As Object, e As EventArgs) Handles BTN_MOVE_EL_BASE.Click
        Dim iwall As Integer = CBX_WallIndex.SelectedIndex
        If iwall < 0 Then Exit Sub 'RARE
        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)
            Dim DEL As Double = Me.DS1.MyWall(iwall).Top - Me.DS1.MyWall(iwall).L
            If o.z Is Nothing Then Exit Sub
            If o.z.Count = 0 Then Exit Sub

            DEL -= o.z(o.z.Count - 1)
            Mod_Math.AddValToListValues(o.z, DEL)
            updateFrmData(o, DGV, DS1.ProjectInfo)

            If CHK_Apply_to_All_Stages.Checked = True Then

                ' Each other stage is aligned by its own last elevation. The change is made in DS1
                ' at once.
                For istage = 0 To DS1.GetNumberOfStages

                    If istage = Me.MyN1 Then Continue For

                    If DS1.Staging(iwall).S(istage).InclinoRead Is Nothing = False Then

                        If DS1.Staging(iwall).S(istage).InclinoRead.z.Count > 0 Then

                            DEL = Me.DS1.MyWall(iwall).Top - Me.DS1.MyWall(iwall).L
                            DEL -= DS1.Staging(iwall).S(istage).InclinoRead.z(DS1.Staging(iwall).S(istage).InclinoRead.z.Count - 1)

                            Mod_Math.AddValToListValues(DS1.Staging(iwall).S(istage).InclinoRead.z, DEL)
                        End If
                    End If

                Next

            End If


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds the fixed offset in TXT_DEL to every elevation, and to other stages when the box is
    ''' checked. Raw dx, fitted dx and moments are unchanged.
    ''' </summary>
    Private Sub BTN_MOVE_EL_Click(sender As Object, e As EventArgs) Handles BTN_MOVE_EL.Click
        Dim iwall As Integer = CBX_WallIndex.SelectedIndex
        If iwall < 0 Then Exit Sub 'RARE
        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)
            Dim DEL As Double = CDbl(TXT_DEL.Text)

            If o.z Is Nothing Then Exit Sub
            If o.z.Count = 0 Then Exit Sub

            Mod_Math.AddValToListValues(o.z, DEL)
            updateFrmData(o, DGV, DS1.ProjectInfo)

            If CHK_Apply_to_All_Stages.Checked = True Then

                For istage = 0 To DS1.GetNumberOfStages

                    If istage = Me.MyN1 Then Continue For
                    If DS1.Staging(iwall).S(istage).InclinoRead Is Nothing = False Then
                        If DS1.Staging(iwall).S(istage).InclinoRead.z.Count > 0 Then
                            Mod_Math.AddValToListValues(DS1.Staging(iwall).S(istage).InclinoRead.z, DEL)
                        End If
                    End If

                Next

            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Offsets raw dx only. Fitted dx and moments keep their values until a recalculation.
    ''' </summary>
    Private Sub BTN_Transpose_Click(sender As Object, e As EventArgs) Handles BTN_Transpose.Click
        'JUST ADD VALUE TO DISPLACEMENTS

        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)
            Dim DEL As Double = CDbl(TXT_Dx.Text)
            If o.dx Is Nothing Then Exit Sub
            If o.dx.Count = 0 Then Exit Sub

            Mod_Math.AddValToListValues(o.dx, DEL)
            updateFrmData(o, DGV, DS1.ProjectInfo)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Negates raw dx, fitted dx and moments. The current stage is flipped before the wall index is
    ''' checked, so with no wall selected only the grid changes.
    ''' </summary>
    Private Sub BTN_REVERSE_Click(sender As Object, e As EventArgs) Handles BTN_REVERSE.Click
        'flip values of displacements, fitted displacements, moments:

        Try
            Dim o As MOD_InclinometerMomentConnector.InclinometerMomentResult = New MOD_InclinometerMomentConnector.InclinometerMomentResult
            GetFRM(o)
            If o.dx Is Nothing Then Exit Sub
            If o.dx.Count = 0 Then Exit Sub
            Mod_Math.ListMultiplyByVal(o.dx, -1)
            Mod_Math.ListMultiplyByVal(o.dx_fit, -1)
            Mod_Math.ListMultiplyByVal(o.M, -1)
            updateFrmData(o, DGV, DS1.ProjectInfo)

            If CHK_Apply_to_All_Stages.Checked = True Then

                Dim iWall As Integer = CBX_WallIndex.SelectedIndex

                If iWall < 0 Then Exit Sub 'RARE


                For istage = 0 To DS1.GetNumberOfStages

                    If istage = Me.MyN1 Then Continue For
                    If DS1.Staging(iWall).S(istage).InclinoRead Is Nothing = False Then
                        ' Other stages are skipped when they have no elevations, even if their dx
                        ' lists hold values.
                        If DS1.Staging(iWall).S(istage).InclinoRead.z.Count > 0 Then
                            Mod_Math.ListMultiplyByVal(DS1.Staging(iWall).S(istage).InclinoRead.dx, -1)
                            Mod_Math.ListMultiplyByVal(DS1.Staging(iWall).S(istage).InclinoRead.dx_fit, -1)
                            Mod_Math.ListMultiplyByVal(DS1.Staging(iWall).S(istage).InclinoRead.M, -1)

                        End If
                    End If

                Next

            End If

        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
