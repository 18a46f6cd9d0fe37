' A modal dialog for editing a building's damage classification: each criterion list from the
' profile fills a combo box, and the building's stored choice is preselected. The constructor
' fills the controls, shows the dialog, and blocks until OK or Cancel hides it. Only after OK are
' the selections and score boxes copied back into the building object. Recalculation works on a
' scratch copy, so the caller's object is unchanged until OK.
Namespace DEEPEX2014
Public Class FRM_BuildingDamageClassProfile
    ''' <summary>
    ''' Set only by the OK button, and checked after ShowDialog returns to decide whether edits are
    ''' written back.
    ''' </summary>
    Public GetVals As Boolean

    Private cOBJ1 As New BuildingDamageClassProfile
    Private MyBuildingType As Integer
    Public Sub New(ByRef b As Object, ByRef c As Object, ByRef MyBuildInit As Object)

        ' This call is required by the designer.
        InitializeComponent()
        ' Replaces the instance created at the field declaration, so recalculation uses the
        ' caller's profile.
        cOBJ1 = c
        MyBuildingType = MyBuildInit
        UpdateFRM(b, cOBJ1)
        ' Add any initialization after the InitializeComponent() call.
        Me.ShowDialog()
        ' ShowDialog returns once either button hides the form, so this test runs after the user
        ' has finished.
        If GetVals = True Then
            GetFRM(b)
        End If


    End Sub

    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Item 0 is always "Not selected", so list entry k sits at combo index k+1. A stored value
    ''' below zero means nothing is chosen.
    ''' </summary>
    Private Sub updateCBXform(ByRef c As ComboBox, ByRef L As List(Of BuildingClassificationProfile), ByRef SelectVal As Integer)
        c.Items.Clear()
        ' With a missing or empty list the box stays empty and disabled, its SelectedIndex stays
        ' -1, and GetFRM writes -2 for that field.
        If L Is Nothing Then
            c.Enabled = False
            Exit Sub
        End If
        If L.Count = 0 Then
            c.Enabled = False
            Exit Sub
        End If
        c.Items.Add("Not selected")
        For Each itm In L
            c.Items.Add(itm.Score & " pts: " & itm.Description)
        Next
        c.Enabled = True
        'Select the top as must have


        If SelectVal < 0 Then
            c.SelectedIndex = 0
        Else
            ' The index is clamped to the last entry. For a three-entry list and a stored 5,
            ' Min(6, 3) gives 3, the last entry.
            c.SelectedIndex = Math.Min(SelectVal + 1, L.Count)
        End If
    End Sub

    Private Sub UpdateFRM(ByRef B As BuildingScoreClassification, ByRef c As BuildingDamageClassProfile)
        TXT_Name.Text = c.Description
        updateCBXform(CBX_AGECLASS, c.AgeClass, B.AgeClass)
        updateCBXform(CBX_NumberOfFloors, c.NumberOfFloors, B.NumberOfFloors)
        updateCBXform(CBX_BasementFloors, c.NumberOfBasementFloors, B.NumberOfBasementFloors)
        updateCBXform(CBX_FoundationType, c.FoundationType, B.FoundationType)
        updateCBXform(CBX_HistoryOfExistingDamage, c.HistoryOfExistingDamage, B.HistoryOfExistingDamage)
        updateCBXform(CBX_HorizontalAdditions, c.HorizontalAdditions, B.HorizontalAdditions)
        updateCBXform(CBX_VerticalAdditions, c.VerticalAdditions, B.VerticalAdditions)
        updateCBXform(CBX_ModificationsToStructrure, c.ModificationsToStructure, B.ModificationsToLoadCarryingMembers)
        updateCBXform(CBX_InTouchWithOtherStructures, c.InTouchWithOtherStructures, B.InTouchWithOtherStructures)
        updateCBXform(CBX_SubstrataIssues, c.SubStrataIssues, B.SubstrataIssues)
        updateCBXform(CBX_SoftStorey, c.SoftStoreyConditions, B.SoftStoreyConditions)
        updateCBXform(CBX_SurroundingEnvironment, c.SurroundingEnvironment, B.SurroundingEnvironment)
        updateCBXform(CBX_VerticalElementArrange, c.VerticalElementArrangement, B.VerticalElementArrangement)
        updateCBXform(CBX_VerticalElementSpacing, c.VerticalElementDensity, B.VerticalElementDensity)
        updateCBXform(CBX_ExistingStructuralConditions, c.ExistingStructuralCondition, B.ExistingStructuralCondition)
        updateCBXform(CBX_Importance, c.ImportanceCategories, B.ImportanceCategory)
        updateCBXform(CBX_Occupancy, c.OccupancyCatories, B.OccupancyCategory)
        ' These boxes show the stored scores until Recalc replaces them.
        TXT_InitialScore.Text = B.InitialDamageScore
        TXT_OverallScore.Text = B.OverallScore
    End Sub
    Private Sub GetFRM(ByRef B As BuildingScoreClassification)
        ' This reverses the +1 offset from updateCBXform: "Not selected" at index 0 becomes -1,
        ' and index 2 becomes entry 1.
        B.AgeClass = CBX_AGECLASS.SelectedIndex - 1
        B.NumberOfFloors = CBX_NumberOfFloors.SelectedIndex - 1
        B.NumberOfBasementFloors = CBX_BasementFloors.SelectedIndex - 1
        B.FoundationType = CBX_FoundationType.SelectedIndex - 1
        B.HistoryOfExistingDamage = CBX_HistoryOfExistingDamage.SelectedIndex - 1
        B.HorizontalAdditions = CBX_HorizontalAdditions.SelectedIndex - 1
        B.VerticalAdditions = CBX_VerticalAdditions.SelectedIndex - 1
        B.ModificationsToLoadCarryingMembers = CBX_ModificationsToStructrure.SelectedIndex - 1
        B.InTouchWithOtherStructures = CBX_InTouchWithOtherStructures.SelectedIndex - 1
        B.SubstrataIssues = CBX_SubstrataIssues.SelectedIndex - 1
        B.SoftStoreyConditions = CBX_SoftStorey.SelectedIndex - 1
        B.SurroundingEnvironment = CBX_SurroundingEnvironment.SelectedIndex - 1
        B.VerticalElementArrangement = CBX_VerticalElementArrange.SelectedIndex - 1
        B.VerticalElementDensity = CBX_VerticalElementSpacing.SelectedIndex - 1
        B.ExistingStructuralCondition = CBX_ExistingStructuralConditions.SelectedIndex - 1
        B.ImportanceCategory = CBX_Importance.SelectedIndex - 1
        B.OccupancyCategory = CBX_Occupancy.SelectedIndex - 1
        ' The score text boxes are stored only when they hold a number; otherwise B keeps its value.
        Dim Score As Double
        If Double.TryParse(TXT_InitialScore.Text, Score) Then B.InitialDamageScore = Score
        If Double.TryParse(TXT_OverallScore.Text, Score) Then B.OverallScore = Score
    End Sub

    Private Sub BTN_RECALC_Click(sender As Object, e As EventArgs) Handles BTN_RECALC.Click
        ' A fresh object keeps the caller's building untouched until OK is pressed.
        Dim B As New BuildingScoreClassification
        GetFRM(B)
        ' The results go only into the text boxes. GetFRM parses them back into the building if
        ' the user then presses OK.
        TXT_OverallScore.Text = BuildingDamageClassProfileCalculator.CalculateClassScore(B, cOBJ1)
        TXT_InitialScore.Text = BuildingDamageClassProfileCalculator.AttikoMetroExistingScore(MyBuildingType, B, cOBJ1)
    End Sub
End Class
End Namespace
