' Shows a modal dialog where the user picks a consequence factor from a combo box. The box's first
' entry stands for none, so the choice maps to a zero-based factor index, or -1 for none. Each
' constructor fills the list, preselects the current index and blocks in ShowDialog. The choice is
' applied only when OK has set GetVals, and cancelling leaves the inputs unchanged. The first
' constructor reads the factors from the linked design sections and writes the result back to
' every one of them. The second takes a list directly and returns the result through val.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilCodes
Namespace DEEPEX2014
Public Class FRM_ConsequenceFactors
    ''' <summary>
    ''' Set only by the OK button and read after ShowDialog returns, to tell OK apart from Cancel or
    ''' closing the window.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Result of the list-based constructor, equal to the combo index minus one; stays -1 on
    ''' cancel.
    ''' </summary>
    Public val As Integer = -1
    Friend Sub New(ByRef DS As DesignSection, ByRef dsIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        Dim DSSelected As General_SoilCode = New General_SoilCode
        ' Scans the linked sections in order and stops at the first whose temporary user code has
        ' factors; if none has any, DSSelected keeps what the last section returned.
        Dim DSList As List(Of Integer) = GetLinkedDesignSections(Project3D.DesignSections, dsIndex)
        For Each DsIndexInList In DSList
            Dim DSInList As DesignSection = Project3D.DesignSections(DsIndexInList)
            DSInList.Return_TempUserCode(0, DSSelected)
            If Not DSSelected.ConsequenceFactors Is Nothing AndAlso DSSelected.ConsequenceFactors.Count > 0 Then Exit For
        Next

        CBX_C.Items.Add("Not selected/not applicable")
        UpdateDescriptionFromType(DSSelected.ConsequenceFactorType)
        If DSSelected.ConsequenceFactors Is Nothing = False Then
            For Each CF In DSSelected.ConsequenceFactors
                CBX_C.Items.Add(CF.Name & ", " & GREEK_PHI & " = " & Math.Round(CF.PhiFactor, 3))
            Next
            ' Items are shifted by one because of the placeholder, so ConsequenceIndex 2 selects
            ' item 3 and -1 selects the placeholder; an index beyond the list falls back to the
            ' placeholder.
            Dim SelectedIndex As Integer = DS.ConsequenceIndex + 1
            If SelectedIndex > CBX_C.Items.Count - 1 Then SelectedIndex = 0
            CBX_C.SelectedIndex = SelectedIndex
        Else
            CBX_C.SelectedIndex = 0
        End If
        Me.ShowDialog()
        If GetVals = True Then
            ' Undoes the placeholder offset, so picking the placeholder stores -1.
            DS.ConsequenceIndex = CBX_C.SelectedIndex - 1

            ' also set for other sections of the selected type in case they
            ' were changed using this dialog directly instead of Soil Definitions
            For Each DsIndexInList In DSList
                ' Keeps every linked section on the same factor index as DS.
                Project3D.DesignSections(DsIndexInList).ConsequenceIndex = DS.ConsequenceIndex
            Next

        End If

    End Sub

    Friend Sub New(ByRef L As List(Of ConsequenceFactor), ByRef Select1 As Integer, ConcequenceFactorType As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CBX_C.Items.Add("Not selected/not applicable")
        UpdateDescriptionFromType(ConcequenceFactorType)
        If L Is Nothing = False Then
            For Each CF In L
                CBX_C.Items.Add(CF.Name & ", " & GREEK_PHI & " = " & Math.Round(CF.PhiFactor, 3))
            Next
            ' Same one-item offset as the design-section constructor, so Select1 = 0 selects item
            ' 1.
            Dim SelectedIndex As Integer = Select1 + 1
            If SelectedIndex > CBX_C.Items.Count - 1 Then SelectedIndex = 0
            CBX_C.SelectedIndex = SelectedIndex
        Else
            CBX_C.SelectedIndex = 0
        End If
        Me.ShowDialog()
        If GetVals = True Then
            val = CBX_C.SelectedIndex - 1
        End If
    End Sub

    Private Sub UpdateDescriptionFromType(ByRef ConsequenceFactorType As Integer)
        Select Case ConsequenceFactorType
            ' Ns, like any unlisted type, keeps the captions set by the designer.
            Case ConsequenceType.Ns
            Case ConsequenceType.ExternalLoadOnly
                Me.Text = "Consequence factor applied to external loads only (per design approach)"
                Me.Label2.Text = "Select consequence factor applied to external loads only"
                Me.Label1.Text = "Consequence factors are additional factors that are applied on external loads (not earth pressures) to signify the importance of different structures and conditions." &
                "Definitions are in PHI reduction form. In low sensitivity cases, some codes allow to select PHI>1. In such cases, you will likely need approval from officials to select this option."
            Case ConsequenceType.LoadAndDriving
                Me.Text = "Consequence factor applied to external loads and driving earth pressures (per design approach)"
                Me.Label2.Text = "Select consequence factor applied to external loads and driving pressures"
                Me.Label1.Text = "Consequence factors are additional factors that are applied on external loads and earth pressures to signify the importance of different structures and conditions." &
                "Definitions are in PHI reduction form. In low sensitivity cases, some codes allow to select PHI>1. In such cases, you will likely need approval from officials to select this option."

        End Select

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hides instead of closing, so ShowDialog returns and the constructor can still read the
        ' combo box.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


End Class
End Namespace
