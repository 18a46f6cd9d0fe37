' Handles input on a soil reinforcement editing form. Each text box gets a Validating/Validated
' pair, and the type combo refills CBX_Index from the matching list in Project3D (index 0
' SteelStrips, 1 GeoGrids, 2 Geotextiles). Check boxes switch which width, spacing, capacity-loss
' and RF inputs are enabled or shown. State is shared through Project3D, MyStage1, nSectionCur and
' MySPindexNew, which these handlers read but never set. The continuity handler and the edit
' button both branch on CBX_Type's current index, so an index of -1 falls into the non-steel
' branch of the former and matches no case in the latter.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_Soil_Reinforcement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validated runs only after Validating did not cancel. It first clears any error left on the
    ''' box, then reads the text through late binding on sender and writes it back to TXT_Name. Any
    ''' exception is shown as the box's error instead of propagating.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Try
            TXT_Name.Text = S
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reading Text through the late-bound sender is the only thing that can fail here. On any
    ''' exception the focus change is cancelled and the message is shown beside the control. Any
    ''' text, including an empty string, passes.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the name box, for the width box that the type handler enables only for
    ''' geogrids and geotextiles. The other Validated handlers below follow this pattern too.
    ''' </summary>
    Private Sub TXT_b_Geo_Validated(sender As Object, e As EventArgs) Handles TXT_b_Geo.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_b_Geo.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Like every Validating handler in this class, the only failure path is an exception while
    ''' reading Text. A cancel here keeps focus on the box until reading succeeds.
    ''' </summary>
    Private Sub TXT_b_Geo_Validating(sender As Object, e As CancelEventArgs) Handles TXT_b_Geo.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_x_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_X.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_x_Validating(sender As Object, e As CancelEventArgs) Handles TXT_X.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_Z.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_z_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Z.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Angle_Validated(sender As Object, e As EventArgs) Handles TXT_Angle.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_Angle.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Angle_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Angle.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfree_Validated(sender As Object, e As EventArgs) Handles TXT_Lfree.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_Lfree.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfree_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Lfree.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfix_Validated(sender As Object, e As EventArgs) Handles TXT_Lfix.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_Lfix.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfix_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Lfix.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TXT_S is the box that steel strips enable when CHB_IsContinuous is unchecked.
    ''' </summary>
    Private Sub TXT_S_Validated(sender As Object, e As EventArgs) Handles TXT_S.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_S.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_s_Validating(sender As Object, e As CancelEventArgs) Handles TXT_S.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TXT_capLoss is editable only while CHK_UseCapLoss is checked, and a disabled box cannot take
    ''' focus, so this pair runs only then.
    ''' </summary>
    Private Sub TXT_caploss_Validated(sender As Object, e As EventArgs) Handles TXT_capLoss.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            TXT_capLoss.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_caploss_Validating(sender As Object, e As CancelEventArgs) Handles TXT_capLoss.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The three Txt_RF_ boxes are enabled for geogrids and geotextiles and disabled for steel
    ''' strips by CBX_Type's handler.
    ''' </summary>
    Private Sub TXT_RF_I_Validated(sender As Object, e As EventArgs) Handles Txt_RF_I.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            Txt_RF_I.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RF_I_Validating(sender As Object, e As CancelEventArgs) Handles Txt_RF_I.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RF_C_Validated(sender As Object, e As EventArgs) Handles Txt_RF_C.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            Txt_RF_C.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RF_C_Validating(sender As Object, e As CancelEventArgs) Handles Txt_RF_C.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RF_D_Validated(sender As Object, e As EventArgs) Handles Txt_RF_D.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim X As String = sender.text
            Txt_RF_D.Text = X
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RF_D_Validating(sender As Object, e As CancelEventArgs) Handles Txt_RF_D.Validating
        Try
            Dim X As String = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecking disables TXT_capLoss but keeps whatever text it holds.
    ''' </summary>
    Private Sub CHK_UseCapLoss_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCapLoss.CheckedChanged
        TXT_capLoss.Enabled = CHK_UseCapLoss.Checked
    End Sub


    ''' <summary>
    ''' Constructs the editor form matching CBX_Type for the selected entry, then rebuilds CBX_Index
    ''' from that type's list so the combo reflects the list's current names and count.
    ''' </summary>
    Private Sub RBTN_EditSection_Click(sender As Object, e As EventArgs) Handles RBTN_EditSection.Click
        Dim index As Integer
        Dim IndexAct As Integer = CBX_Type.SelectedIndex
        Dim indexGrid As Integer = CBX_Index.SelectedIndex
        Select Case IndexAct
            Case 0
                ' Nothing is shown or awaited after construction, so the rebuild below runs as
                ' soon as the constructor returns.
                Dim Form99 As New FRM_Steelgrids(MyStage1, nSectionCur, indexGrid)
                CBX_Index.Items.Clear()
                Dim LastOne As Integer = Project3D.SteelStrips.Count - 1
                For index = 0 To Project3D.SteelStrips.Count - 1
                    CBX_Index.Items.Add(Project3D.SteelStrips(index).Name)
                Next
                ' Clamps the old position to the new last index. With indexGrid 3 and two entries,
                ' LastOne is 1, so entry 1 is selected. With an empty list or no prior selection
                ' the result is -1, which leaves nothing selected.
                CBX_Index.SelectedIndex = Math.Min(indexGrid, LastOne)
            Case 1
                Dim Form10 As New FRM_Geogrids(MyStage1, nSectionCur, indexGrid)
                CBX_Index.Items.Clear()
                Dim LastOne As Integer = Project3D.GeoGrids.Count - 1
                For index = 0 To Project3D.GeoGrids.Count - 1
                    CBX_Index.Items.Add(Project3D.GeoGrids(index).Name)
                Next
                CBX_Index.SelectedIndex = Math.Min(indexGrid, LastOne)
            Case 2
                Dim Form11 As New FRM_Geotextiles(MyStage1, nSectionCur, indexGrid)
                CBX_Index.Items.Clear()
                Dim LastOne As Integer = Project3D.Geotextiles.Count - 1
                For index = 0 To Project3D.Geotextiles.Count - 1
                    CBX_Index.Items.Add(Project3D.Geotextiles(index).Name)
                Next
                CBX_Index.SelectedIndex = Math.Min(indexGrid, LastOne)
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds CBX_Index for the chosen type and sets which controls apply to it.
    ''' CreateStructuralSections is called first whenever that type's list is empty.
    ''' </summary>
    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged
        Try
            Dim index As Integer
            Dim IndexAct As Integer = CBX_Type.SelectedIndex
            CBX_Index.Items.Clear()
            Select Case IndexAct
                Case 0
                    ' Only a count of zero triggers creation here. Unlike the geogrid case, a
                    ' Nothing list is not tested and would throw into the empty catch.
                    If Project3D.SteelStrips.Count = 0 Then CreateStructuralSections(0, Project3D)
                    For index = 0 To Project3D.SteelStrips.Count - 1
                        Dim Name As String = Project3D.SteelStrips(index).Name

                        ' Blank names are replaced in the model itself, not just in the combo. The
                        ' suffix is the zero-based index, so a blank first entry becomes
                        ' "SteelStrip 0" and a blank third one becomes "SteelStrip 2".
                        If Name = "" Then Project3D.SteelStrips(index).Name = "SteelStrip " & index
                        CBX_Index.Items.Add(Project3D.SteelStrips(index).Name)
                        ' On the first pass this moves the selection from -1 to 0; later passes
                        ' set the same value again.
                        CBX_Index.SelectedIndex = 0
                    Next
                    ' With no entries this throws. The catch then ends the handler, leaving the
                    ' panel and the enabled states from the previous type unchanged.
                    CBX_Index.SelectedIndex = 0
                    PAN_WIDTH.Visible = False
                    Txt_RF_I.Enabled = False
                    Txt_RF_D.Enabled = False
                    Txt_RF_C.Enabled = False
                    ' Steel strips use TXT_S rather than a width, and it is enabled only for
                    ' non-continuous reinforcement.
                    If CHB_IsContinuous.Checked = True Then
                        TXT_S.Enabled = False
                    Else
                        TXT_S.Enabled = True
                    End If
                Case 1
                    ' This is the only case that also treats a Nothing list as empty before
                    ' calling CreateStructuralSections.
                    If Project3D.GeoGrids Is Nothing OrElse Project3D.GeoGrids.Count = 0 Then
                        CreateStructuralSections(1, Project3D)
                    End If
                    For index = 0 To Project3D.GeoGrids.Count - 1
                        Dim Name As String = Project3D.GeoGrids.Item(index).Name
                        If Name = "" Then Project3D.GeoGrids(index).Name = "Geogrid " & index
                        CBX_Index.Items.Add(Project3D.GeoGrids(index).Name)
                    Next
                    CBX_Index.SelectedIndex = 0
                    ' The width panel is shown for this type whatever CHB_IsContinuous says. Only
                    ' the width box is disabled when the box is checked, whereas the continuity
                    ' handler also hides the panel.
                    PAN_WIDTH.Visible = True
                    Txt_RF_I.Enabled = True
                    Txt_RF_D.Enabled = True
                    Txt_RF_C.Enabled = True
                    If CHB_IsContinuous.Checked = True Then
                        TXT_b_Geo.Enabled = False
                    Else
                        TXT_b_Geo.Enabled = True
                    End If
                Case 2
                    ' Count - 1 < 0 is the same test as an empty list.
                    If Project3D.Geotextiles.Count - 1 < 0 Then CreateStructuralSections(2, Project3D)
                    For index = 0 To Project3D.Geotextiles.Count - 1
                        Dim Name As String = Project3D.Geotextiles(index).Name
                        If Name = "" Then Project3D.Geotextiles(index).Name = "Geotextile " & index
                        CBX_Index.Items.Add(Project3D.Geotextiles.Item(index).Name)
                    Next
                    CBX_Index.SelectedIndex = 0
                    PAN_WIDTH.Visible = True
                    Txt_RF_I.Enabled = True
                    Txt_RF_D.Enabled = True
                    Txt_RF_C.Enabled = True
                    If CHB_IsContinuous.Checked = True Then
                        TXT_b_Geo.Enabled = False
                    Else
                        TXT_b_Geo.Enabled = True
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHB_IsContinuous_CheckedChanged(sender As Object, e As EventArgs) Handles CHB_IsContinuous.CheckedChanged
        ' A continuous reinforcement has no separate width, so for geogrids and geotextiles the
        ' width panel is shown only when the box is unchecked. Steel strips never show it.
        Dim IsControU As Boolean = CHB_IsContinuous.Checked
        ' Index 0 is steel strips, which never show the width panel. Any other index, including -1
        ' when nothing is selected, takes the else branch.
        If CBX_Type.SelectedIndex = 0 Then
            PAN_WIDTH.Visible = False
            TXT_S.Enabled = Not IsControU
        Else
            PAN_WIDTH.Visible = Not IsControU
            TXT_b_Geo.Enabled = Not IsControU
        End If
    End Sub

    ''' <summary>
    ''' Shared by four check boxes. Each change redraws the envelope grid with all four flags passed
    ''' together.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles _
        Cbx_PulloutResistance.CheckedChanged, Cbx_PulloutStress.CheckedChanged,
        Cbx_VeffStress.CheckedChanged, Cbx_Fstar.CheckedChanged
        ' Reads the reinforcement at MySPindexNew in the current design section. An index outside
        ' that collection throws, as nothing here catches it.
        Dim ALL_Reinforcements = Project3D.DesignSections(nSectionCur).SoilReinforcements
        Dim MySPindex = MySPindexNew
        ' The arguments follow the order Cbx_PulloutResistance, Cbx_VeffStress, Cbx_PulloutStress,
        ' Cbx_Fstar, which differs from the Handles list. A new flag must be placed by position to
        ' match UpdateSoilReinEnvelopeGrid's parameters.
        UpdateSoilReinEnvelopeGrid(ALL_Reinforcements(MySPindex),
            MyStage1,
            Cbx_PulloutResistance.Checked, Cbx_VeffStress.Checked,
            Cbx_PulloutStress.Checked, Cbx_Fstar.Checked)
    End Sub

    ''' <summary>
    ''' Load fires once per form instance, so VoiceOffForForm is raised only before the first
    ''' display.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The flag is lowered only when the form becomes hidden. Showing the form again does not
        ' raise it, since Load does not run twice.
        If Not Visible Then
            VoiceOffForForm = False
        End If
    End Sub


End Class
End Namespace
