' A modal dialog edits a list of inclinometer moment settings, each tied to a site inclinometer
' and a wall. The constructor clones the caller's list into L, fills the site inclinometer list,
' the wall combo with its parallel EI and MySP lists, and the moment list, then blocks in
' ShowDialog. Selecting an entry in LST_INCL loads it into the editor fields, and each field's
' Validated or SelectionChangeCommitted handler writes back into L at that same index, so LST_INCL
' order must always match L. Only after OK sets GetVals is a fresh clone written back through the
' ByRef L1.
Imports DEEPEX2014.MOD_InclinometerMomentConnector

Namespace DEEPEX2014
Public Class FRM_InclinometerMomentCalc
    Public GetVals As Boolean
    Public InclID As New List(Of String)
    Public InclName As New List(Of String)
    Public MySiteID As String
    Public EI As New List(Of Double)
    ''' <summary>
    ''' Working copy edited by the dialog; its index i corresponds to item i of LST_INCL.
    ''' </summary>
    Dim L As New List(Of InclinometerMomentResult)
    Public MySP As New List(Of Double)

    Sub New(ByRef MyS As Object, ByRef L1 As Object, ByRef DS As Object, ByRef P3 As Object)

        ' This call is required by the designer.
        InitializeComponent()

        Dim inc As List(Of InclinometerMomentResult) = L1
        ' Cloning keeps edits away from the caller's list, so cancelling leaves it untouched.
        L = InclinometerMomentResult.CloneList(inc)
        L1 = inc

        UpdateInclList(MyS, LST_SITE_INCL)
        UpdateDSinclino(DS, P3)
        UpdateInclMomentList(L, LST_INCL)
        ShowDialog()

        ' GetVals is set only by the OK button, so Cancel or closing the window keeps the caller's
        ' original list.
        If GetVals Then L1 = InclinometerMomentResult.CloneList(L)

    End Sub
    ''' <summary>
    ''' The site ID is stored even when there are no inclinometers; a missing or empty array
    ''' disables Panel4 and LST_INCL. InclID and InclName are filled in step with the listbox items
    ''' so BTN_Drag can reuse the selected index.
    ''' </summary>
    Private Sub UpdateInclList(ByRef s As MOD_InclinoViewer.Saite, ByRef L As ListBox)
        MySiteID = s.Id

        If s.Inclinometers Is Nothing Then
            EnableDisableItms(False)
            Exit Sub
        End If
        If s.Inclinometers.Length = 0 Then
            EnableDisableItms(False)
            Exit Sub
        End If

        For Each I In s.Inclinometers
            L.Items.Add(I.Name)
            InclID.Add(I.MyID)
            InclName.Add(I.Name)
        Next
    End Sub
    Private Sub UpdateDSinclino(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' EI unit label is the force unit, the length unit and "2" appended, e.g. "kN" and "m"
        ' give "kNm2".
        LAB_EI.Text = DS.ProjectInfo.UnitF + DS.ProjectInfo.UnitL + "2"
        LAB_L1.Text = DS.ProjectInfo.UnitL
        LAB_L2.Text = DS.ProjectInfo.UnitL
        LAB_L3.Text = DS.ProjectInfo.UnitL

        Dim numw As Integer = DS.GetNumberOfWalls
        ' The loop bound is inclusive, giving numw + 1 walls; EI and MySP indices match
        ' CBX_WallIndex positions, which BTN_Recalc_EI relies on.
        For index = 0 To numw
            Dim W As MOD_Walls.Wall = DS.GetWallSection(index, P3)
            CBX_WallIndex.Items.Add(index + 1 & ": " & W.Name)

            Dim wallEI As Double = MOD_Walls.GetWallEI(P3, W, index, P3.Concrete, P3.Steel, DS, False)
            EI.Add(wallEI)
            MySP.Add(W.S)
        Next

    End Sub
    Private Sub UpdateInclMomentList(ByRef L As List(Of InclinometerMomentResult), ByRef c As ListBox)

        If L Is Nothing Then Exit Sub
        Dim i = 0
        For Each l2 As InclinometerMomentResult In L
            i += 1
            ' Blank names are replaced in L itself by the 1-based position, so a third unnamed
            ' entry becomes "3".
            If l2.INCL_NAME = "" Then l2.INCL_NAME = i
            c.Items.Add(l2.INCL_NAME)
        Next

    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        ' Hiding ends ShowDialog and lets the constructor resume and read GetVals.
        Me.Hide()
    End Sub
    Private Sub EnableDisableItms(ByRef b As Boolean)

        Panel4.Enabled = b
        LST_INCL.Enabled = b

    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub LST_INCL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_INCL.SelectedIndexChanged
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then
            GRB_DATA.Enabled = False
            Exit Sub
        End If

        GRB_DATA.Enabled = True
        updateFrm(L(i))

    End Sub
    Private Sub updateFrm(ByRef i As InclinometerMomentResult)

        TXT_InclName.Text = i.INCL_NAME
        TXT_S.Text = i.S
        TXT_EI.Text = i.EI
        TXT_DY.Text = i.DY
        TXT_X.Text = i.X

        Dim indx As Integer
        ' Stored codes 100, 101 and 1 map to combo positions 0, 1 and 2; any other code falls back
        ' to position 0.
        Select Case i.TYPE_INPUT_GRAPH
            Case 100
                indx = 0
            Case 101
                indx = 1
            Case 1
                indx = 2
        End Select
        CBX_GRAPH_TYPE.SelectedIndex = indx


        ' Clamps the stored wall index to the last wall, e.g. index 5 with three walls selects
        ' position 2.
        CBX_WallIndex.SelectedIndex = Math.Min(CBX_WallIndex.Items.Count - 1, i.WallIndex)
        CBX_EQUATION.SelectedIndex = i.EquationFit
        TXT_nP.Text = i.FittingPoints

    End Sub

    Private Sub BTN_Drag_Click(sender As Object, e As EventArgs) Handles BTN_Drag.Click
        Dim i = LST_SITE_INCL.SelectedIndex
        If i < 0 Then Exit Sub

        ' The new entry copies the site ID and the selected site inclinometer's name and ID;
        ' selecting the appended item then raises SelectedIndexChanged, which loads it into the
        ' editor.
        Dim I1 As New InclinometerMomentResult With {
            .SITE_ID = MySiteID,
            .INCL_NAME = InclName(i),
            .INCL_ID = InclID(i)
        }
        L.Add(I1)
        LST_INCL.Items.Add(I1.INCL_NAME)
        LST_INCL.SelectedIndex = LST_INCL.Items.Count - 1

    End Sub

    Private Sub TXT_InclNameValidated(sender As Object, e As EventArgs) Handles TXT_InclName.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).INCL_NAME = TXT_InclName.Text
        LST_INCL.Items(i) = L(i).INCL_NAME

    End Sub


    Private Sub TXT_x_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        ' The text is converted by late binding to the property's type when assigned.
        L(i).X = sender.Text
    End Sub

    Private Sub TXT_EI_Validated(sender As Object, e As EventArgs) Handles TXT_EI.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).EI = sender.Text
    End Sub

    Private Sub TXT_DY_Validated(sender As Object, e As EventArgs) Handles TXT_DY.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).DY = sender.Text
    End Sub

    Private Sub TXT_S_Validated(sender As Object, e As EventArgs) Handles TXT_S.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).S = sender.Text
    End Sub

    Private Sub TXT_nP_Validated(sender As Object, e As EventArgs) Handles TXT_nP.Validated
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).FittingPoints = sender.Text
        ' At least three fitting points are kept, e.g. an entry of "1" becomes 3 and the text box
        ' is rewritten to show it.
        L(i).FittingPoints = Math.Max(L(i).FittingPoints, 3)
        TXT_nP.Text = L(i).FittingPoints

    End Sub

    Private Sub CBX_Type_Validated(sender As Object, e As EventArgs) Handles CBX_GRAPH_TYPE.SelectionChangeCommitted
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub

        ' Inverse of the mapping in updateFrm: positions 0, 1 and 2 become codes 100, 101 and 1.
        Dim ite = 100
        Select Case CBX_GRAPH_TYPE.SelectedIndex
            Case 0
                ite = 100
            Case 1
                ite = 101
            Case 2
                ite = 1
        End Select

        L(i).TYPE_INPUT_GRAPH = ite

    End Sub

    Private Sub CBX_WallIndx_Validated(sender As Object, e As EventArgs) Handles CBX_WallIndex.SelectionChangeCommitted
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub

        ' Math.Max turns a missing selection (-1) into wall 0.
        L(i).WallIndex = Math.Max(CBX_WallIndex.SelectedIndex, 0)

    End Sub

    Private Sub CBX_Equation_Validated(sender As Object, e As EventArgs) Handles CBX_EQUATION.SelectionChangeCommitted
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub

        L(i).EquationFit = CBX_EQUATION.SelectedIndex

    End Sub

    Private Sub BTN_Recalc_EI_Click(sender As Object, e As EventArgs) Handles BTN_Recalc_EI.Click
        Dim i = LST_INCL.SelectedIndex
        If i < 0 Then Exit Sub
        Dim iW = CBX_WallIndex.SelectedIndex

        ' Overwrites the user's EI and S with the values computed for the chosen wall at load time
        ' and refreshes both text boxes.
        L(i).EI = EI(iW)
        L(i).S = MySP(iW)

        TXT_EI.Text = L(i).EI
        TXT_S.Text = L(i).S

    End Sub
End Class
End Namespace
