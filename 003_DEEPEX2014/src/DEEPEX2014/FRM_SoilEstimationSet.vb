' A modal editor for named soil estimation sets, with an optional follow-up analysis. The
' parameterless constructor fills nine checked list boxes with equation descriptions and loads
' integer id lists for the same categories. It puts each global set into a private working list
' and shows itself as a dialog; when OK or Analyze is pressed, it rebuilds the global collection
' from that working list. Each set keeps one combined ListEq of checked equation ids across all
' nine categories. Choosing a set in LST reloads its name, percent and check states, and check
' events and field validation write back only to the selected working set.
Imports System.Xml
Imports DEEPEX2014.MOD_SoilStatisticalSettings

Namespace DEEPEX2014
Public Class FRM_SoilEstimationSet
    ''' <summary>
    ''' Set to True only by OK or Analyze; Cancel leaves it False, so the constructor discards every
    ''' edit made in the dialog.
    ''' </summary>
    Public GetVals As Boolean


    ''' <summary>
    ''' Equation id lists, loaded only by the parameterless constructor. UpdateCHKbox and the
    ''' ItemCheck handlers rely on index i of each list matching item i of its paired checked list
    ''' box.
    ''' </summary>
    Public ListFrictionEQ As New List(Of Integer)
    Public ListDensityEQ As New List(Of Integer)

    Public ListSuEQ As New List(Of Integer)
    Public ListEeq As New List(Of Integer)

    Public ListDR As New List(Of Integer)

    Public Liste50 As New List(Of Integer)
    Public ListkReese As New List(Of Integer)
    Public ListOCR As New List(Of Integer)
    Public ListBOND As New List(Of Integer)


    ''' <summary>
    ''' Set only by Analyze; the constructor then runs performAnalysisRoutines after saving the
    ''' sets.
    ''' </summary>
    Public PerformAnalysis As Boolean

    ''' <summary>
    ''' Working sets shown in LST, with index i here matching LST item i; the global
    ''' SoilEstimationSets is only rewritten from this list after OK or Analyze.
    ''' </summary>
    Private MySets As New List(Of SoilEstimationSet)
    ''' <summary>
    ''' Initialises and registers the controls with the XML document only: no equation ids,
    ''' descriptions or sets are loaded and the dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Runs the whole dialog lifecycle: the caller's New blocks at ShowDialog until a button hides
    ''' the form, then the results are applied here.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        'update Equations
        ListFrictionEQ = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfFrictionEquations
        ListDensityEQ = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfDensityEquations
        ListSuEQ = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfSuEquations
        ListEeq = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfElasticityEquations
        Liste50 = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfe50equations
        ListkReese = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfeKreeseEquations
        ListDR = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfDREquations
        ListOCR = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfOCREquations
        ListBOND = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfBondEquations

        ' The boxes must be filled before any set is selected, because selecting a set calls
        ' SetItemChecked by index, which needs the items to exist.
        UpdateFReqBox(CHK_FR)
        UpdateDensityeqBox(CHK_DENSITY)
        UpdateSuEqBox(CHK_Su)
        UpdateElasticityeqBox(CHK_Elasticity)
        Updatee50eqBox(CHK_e50)
        UpdateeKreeseeqBox(CHK_Kreese)
        UpdateDReqBox(CHK_DR)
        UpdateOCReqBox(CHK_OCR)
        UpdateBONDeqBox(CHK_Bonds)
        'Process
        If SoilEstimationSets.Count > 0 Then
            For i = 0 To SoilEstimationSets.Count - 1
                LST.Items.Add(SoilEstimationSets(i).Name)
                ' Each working entry is a new SoilEstimationSet passed to Copy, not the global
                ' object itself, so dialog edits go to these entries.
                Dim v As New SoilEstimationSet
                SoilEstimationSets(i).Copy(v)
                Me.MySets.Add(v)
            Next
            ' Setting the index raises LST_SelectedIndexChanged, which loads the first set into
            ' the fields and enables PAN_ALL.
            LST.SelectedIndex = 0
        End If


        Me.ShowDialog()

        If Me.GetVals Then
            ' Cleared and rebuilt in LST order, so added, renamed and deleted sets all take effect
            ' here at once.
            SoilEstimationSets.Clear()
            For i = 0 To MySets.Count - 1
                Dim v As New MOD_SoilStatisticalSettings.SoilEstimationSet
                MySets(i).Copy(v)
                SoilEstimationSets.Add(v)
            Next
            ' Runs after the global list is replaced, so the analysis sees the sets just saved.
            If Me.PerformAnalysis Then
                performAnalysisRoutines()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows one set: name, range percent, then the check state of every box from the set's ListEq.
    ''' </summary>
    Private Sub UpdateFRM(ByRef v As SoilEstimationSet)
        TXT_Name.Text = v.Name
        TXT_Percent.Text = v.RANGE_PERCENT

        UpdateCHKbox(v, Me.ListFrictionEQ, CHK_FR)
        UpdateCHKbox(v, Me.ListDensityEQ, CHK_DENSITY)
        UpdateCHKbox(v, Me.ListDR, CHK_DR)
        UpdateCHKbox(v, Me.ListSuEQ, CHK_Su)
        UpdateCHKbox(v, Me.ListEeq, CHK_Elasticity)
        UpdateCHKbox(v, Me.Liste50, CHK_e50)
        UpdateCHKbox(v, Me.ListkReese, CHK_Kreese)
        UpdateCHKbox(v, Me.ListOCR, CHK_OCR)
        UpdateCHKbox(v, Me.ListBOND, CHK_Bonds)
    End Sub

    ''' <summary>
    ''' Checks item i when the set's ListEq holds the id at ListEQ(i). Example: ListEq {3, 7} with
    ''' ids {1, 3, 5} leaves items 0 and 2 unchecked and item 1 checked. SetItemChecked can raise
    ''' ItemCheck, so the handlers run during loading, but they only add ids already present or
    ''' remove ids already absent, leaving ListEq unchanged.
    ''' </summary>
    Private Sub UpdateCHKbox(ByRef v As SoilEstimationSet, ByRef ListEQ As List(Of Integer), ByRef CHK As CheckedListBox)
        CHK.SuspendLayout()
        For i = 0 To ListEQ.Count - 1
            If v.ListEq.Contains(ListEQ(i)) Then
                CHK.SetItemChecked(i, True)
            Else
                CHK.SetItemChecked(i, False)
            End If
        Next
        CHK.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Appends the description strings to the box; like the other eight fill helpers it is called
    ''' once per form, and a second call would duplicate the items.
    ''' </summary>
    Private Sub UpdateDensityeqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfDensityEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateSuEqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfSuEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateFReqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfFrictionEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateElasticityeqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfElasticityEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub Updatee50eqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfe50EquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateeKreeseeqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfKreeseEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateDReqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfDREquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateOCReqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfOCREquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    Private Sub UpdateBONDeqBox(ByRef c As CheckedListBox)
        Dim l As New List(Of String)
        l = MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfBondEquationsDescribe
        For Each item In l
            c.Items.Add(item)
        Next
    End Sub
    ''' <summary>
    ''' Hides instead of closing, so ShowDialog returns and the constructor can still read MySets.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetVals stays False, so the constructor drops the working sets.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Adds a set with typical values named "Set N", where N is the count plus one; with two sets
    ''' the new one is "Set 3" at index 2. After deleting "Set 1" from "Set 1" and "Set 2", the next
    ''' new set is again named "Set 2".
    ''' </summary>
    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click

        ' The panel may have been disabled when the list was empty or had no selection.
        Me.PAN_ALL.Enabled = True

        Dim v As New SoilEstimationSet
        Dim i = Me.MySets.Count + 1
        v.SetTypical("Set " & i)

        Me.MySets.Add(v)

        Me.LST.Items.Add(v.Name)
        ' Selecting the new item raises LST_SelectedIndexChanged, which loads its typical values
        ' into the fields.
        Me.LST.SelectedIndex = i - 1

    End Sub

    ''' <summary>
    ''' Runs after focus leaves the name box; the LST item text is refreshed so list and set stay in
    ''' step.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim i = Me.LST.SelectedIndex

        If i >= 0 Then
            Me.MySets(i).Name = sender.Text
            Me.LST.Items(i) = Me.MySets(i).Name
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the box changes state, so the new state comes from e.NewValue; any
    ''' value other than Unchecked counts as checked. The id is added only when missing and removed
    ''' only when present, so ListEq holds no duplicates. e.Index is mapped to an id through
    ''' ListDensityEQ.
    ''' </summary>
    Private Sub CHK_DENSITY_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_DENSITY.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListDensityEQ(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same as the density handler, mapping the item index through ListFrictionEQ.
    ''' </summary>
    Private Sub CHK_FR_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_FR.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListFrictionEQ(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListSuEQ.
    ''' </summary>
    Private Sub CHK_Su_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_Su.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListSuEQ(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListEeq.
    ''' </summary>
    Private Sub CHK_Elasticity_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_Elasticity.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListEeq(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through Liste50.
    ''' </summary>
    Private Sub CHK_E50_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_e50.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.Liste50(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListkReese.
    ''' </summary>
    Private Sub CHK_Kreese_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_Kreese.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListkReese(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListDR.
    ''' </summary>
    Private Sub CHK_DR_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_DR.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListDR(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListOCR.
    ''' </summary>
    Private Sub CHK_OCR_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_OCR.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListOCR(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, mapping through ListBOND.
    ''' </summary>
    Private Sub CHK_BOND_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHK_Bonds.ItemCheck
        Dim IT = Me.LST.SelectedIndex
        Dim i = e.Index
        If i < 0 Then Exit Sub

        Dim NChecked = e.NewValue
        Dim Isc As Boolean = NChecked <> 0

        Dim VS = Me.ListBOND(i)

        If Isc Then
            'Need to add
            If Not Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Add(VS)
        Else
            'Need to remove
            If Me.MySets(IT).ListEq.Contains(VS) Then Me.MySets(IT).ListEq.Remove(VS)
        End If
    End Sub


    ''' <summary>
    ''' An index of -1 means nothing is selected, so the editing panel is disabled instead of
    ''' loading a set.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i = Me.LST.SelectedIndex

        If i >= 0 Then
            UpdateFRM(Me.MySets(i))
            Me.PAN_ALL.Enabled = True
        Else
            Me.PAN_ALL.Enabled = False
        End If
    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim i = Me.LST.SelectedIndex
        If i >= 0 Then
            ' Removing at the same index from MySets and LST keeps the two aligned.
            Me.MySets.RemoveAt(i)
            Me.LST.Items.RemoveAt(i)
        Else
            Exit Sub
        End If

        ' With no sets left there is nothing to edit, so the panel is disabled.
        If Me.MySets.Count = 0 Then
            Me.PAN_ALL.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves like OK and also asks the constructor to run the analysis after the sets are stored.
    ''' </summary>
    Private Sub BTN_Analyze_Click(sender As Object, e As EventArgs) Handles BTN_Analyze.Click
        Me.GetVals = True
        Me.PerformAnalysis = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Passes the project's design sections, borings, SPT records, the global SoilEstimationSets
    ''' and newSoils, which is filled from Project3D.Soils by Soil.CopyArray, to
    ''' SoilStatistic.AnalyzeBasedOnCriteriaAll.
    ''' </summary>
    Private Sub performAnalysisRoutines()
        'Update the Project Database with mean values for all soil parameters.
        'Update the Project Database with a Confidence Value such that (Mean of value) - (Confidence Value) = (Lower Confidence Interval)
        If Not Enable_SoilEst Then
            ' When soil estimation is not enabled, only a warning is shown and no analysis runs.
            MsgBox(SoilEstModEnableS, , MyProgName & ":  Warning")
            Exit Sub
        End If

        Dim V As New SoilStatistic
        Dim newSoils As New List(Of Soil)
        Soil.CopyArray(Project3D.Soils, newSoils, True, False)
        V.AnalyzeBasedOnCriteriaAll(Project3D.DesignSections, Project3D.Borings, Project3D.SPT_Records, newSoils, SoilEstimationSets, GeoTechData, Project3D.GeneralInfo)
    End Sub

    Private Sub BTN_Reset_Click(sender As Object, e As EventArgs) Handles BTN_Reset.Click
        Dim i = Me.LST.SelectedIndex
        If i >= 0 Then
            ' Restores typical values but passes in the current name, so the set keeps its name
            ' and its LST entry stays correct.
            MySets(i).SetTypical(MySets(i).Name)
            ' Reloads the fields and check boxes so they show the reset values.
            UpdateFRM(MySets(i))
        Else
            Exit Sub
        End If
    End Sub

    Private Sub TXT_PercentValidated(sender As Object, e As EventArgs) Handles TXT_Percent.Validated
        Dim i = Me.LST.SelectedIndex

        If i >= 0 Then
            ' Stored on Validated, after focus leaves the box, and only for the selected set.
            Me.MySets(i).RANGE_PERCENT = TXT_Percent.Text
        Else
            Exit Sub
        End If
    End Sub
End Class
End Namespace
