' Runs the dialog that edits the project's 3D slabs. The long constructor copies each slab in
' Project3D.Slabs3D into the working list S3D, fills the combo boxes from the project's slabs,
' perimeters, surfaces, design sections and supports, and then shows the form modally. LST and S3D
' share indices: selecting an entry makes UpdateSLB push that slab into the controls, and the edit
' handlers write control changes back into S3D at LST.SelectedIndex. Nested grids edit each slab's
' cuts, area loads, load groups and linear loads, and IsUpdating mutes their handlers while the
' grids are refilled. OK replaces Project3D.Slabs3D with copies of S3D, and after the dialog
' closes the constructor refreshes support coordinates and model supports. Cancel restores the
' slab tag counter and hides the form without copying S3D back.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_3Dslabs
    ''' <summary>
    ''' Highest stage index passed in by the caller; a new slab's IsActive array gets NstagesMax + 1
    ''' entries, covering stages 0 to NstagesMax.
    ''' </summary>
    Dim NstagesMax As Integer = 0
    ''' <summary>
    ''' Working copies of the slabs. Entry i always belongs to LST.Items(i), so every add or remove
    ''' must touch both lists at the same index.
    ''' </summary>
    Dim S3D As New List(Of Slab3D)
    ''' <summary>
    ''' Value of Project3D.CounterNextSlab3D when the dialog opened; Cancel writes it back.
    ''' </summary>
    Public InitSlab3Dcounter As Integer
    ''' <summary>
    ''' Set to True only by BTNOk_Click. The constructor reads it after ShowDialog returns to decide
    ''' whether to refresh the model.
    ''' </summary>
    Public GetValues As Boolean

    ''' <summary>
    ''' Stage whose activity the cut grid shows and toggles; it is also handed to the area, load
    ''' group and linear load editors.
    ''' </summary>
    Public CurrentStg As Integer
    ''' <summary>
    ''' True while UpdateSLB refills the controls, so the grid handlers that check it ignore events
    ''' raised by the refill rather than by the user.
    ''' </summary>
    Dim IsUpdating As Boolean = False

    ''' <summary>
    ''' Builds and localizes the form and registers its controls under the given XML node. It reads
    ''' no project data and does not show the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' nS is the LST index to select on opening, and nMaxS is the highest stage index. The
    ''' constructor fills the form, blocks in ShowDialog until OK or Cancel hides it, and then
    ''' applies model updates only if OK was pressed.
    ''' </summary>
    Public Sub New(nS As Integer, nMaxS As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Dim P = Project3D
        Me.NstagesMax = nMaxS
        ' Captured before BTNNew can hand out tags through SetNextSlab3DTag, so Cancel can roll
        ' the counter back.
        InitSlab3Dcounter = Project3D.CounterNextSlab3D
        CurrentStg = Project3D.StageNumber

        'updating names

        Dim i, m As Integer
        Dim ln As String
        Try
            ' Each fill block swallows its own exception, so a missing source list just leaves
            ' that combo empty and the remaining blocks still run.
            m = Project3D.Slabs.GetUpperBound(0)
            For i = 0 To m
                CBX_Index.Items.Add(Project3D.Slabs(i).Name)
            Next
        Catch ex As Exception

        End Try

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL

        ' updating perimeters 

        Try
            ' Disables the perimeter and surface combos and BTNNew when there are no perimeters.
            Update_PERlist(Project3D.Perimeters3D)
        Catch ex As Exception

        End Try

        ' Gives the seal combo a "Not sealed" entry followed by one entry per stage; see
        ' UpdateCBXseal.
        UpdateCBXseal(CBX_SEAL_AFTER_STAGE)


        ' updating surfaces

        Try
            Update_SUR3Dlist(Project3D.Surfaces3D)
        Catch ex As Exception

        End Try

        ' updating CBX_DS

        Try
            m = P.DesignSections.GetUpperBound(0)
            For i = 0 To m
                CBX_DS.Items.Add(P.DesignSections(i).Name)
            Next
        Catch ex As Exception

        End Try

        ' updating Supports
        If P.DesignSections(0).Supports.Count > 0 Then

            ' The support list starts from the first design section, and
            ' CBX_DS_SelectedIndexChanged rebuilds it for another section. For example, support 1
            ' at Z = -3.456 is listed as "1: El= -3.46".
            For i = 0 To P.DesignSections(0).Supports.Count - 1
                ln = i & ": " & "El= " & Math.Round(P.DesignSections(0).Supports(i).Z, 2)
                CBX_SUP.Items.Add(ln)
            Next

            CBX_SUP.Enabled = True

        Else

            CBX_SUP.Enabled = False

        End If

        ' updating LIST

        Try

            m = Project3D.Slabs3D.Count - 1

            If m >= 0 Then

                For i = 0 To m

                    ln = Project3D.Slabs3D(i).Name

                    LST.Items.Add(ln)

                    ' Each project slab is copied into a fresh Slab3D, so edits stay in S3D until
                    ' OK copies them back.
                    S3D.Add(New Slab3D(False, Project3D))
                    Project3D.Slabs3D(i).Copy(S3D(i), True)



                Next

            End If

        Catch ex As Exception

            ' A failure while reading the slabs counts as "no slabs", so the edit groups are
            ' disabled below.
            m = -1

        End Try

        '

        If CBX_PER.Enabled = False And CBX_SUR.Enabled = False Then

            BTNNew.Enabled = False

        End If

        If m >= 0 Then

            GRB_Act.Enabled = True

            ' Setting SelectedIndex raises LST_SelectedIndexChanged, which loads S3D(nS) into the
            ' controls through UpdateSLB.
            LST.SelectedIndex = nS

            GRB_1.Enabled = True


        Else

            GRB_1.Enabled = False
            GRB_Act.Enabled = False

        End If

        ' Modal: execution stays here until BTNOk_Click or BTNCancel_Click hides the form.
        ShowDialog()

        If GetValues = True Then

            ' Runs only after OK, once Project3D.Slabs3D already holds the edited slabs.
            Project3D.RecheckCoordinatesSupportElementGroups()

            Project3D.UpdateSupportsInModel(False)

        End If

    End Sub


    ''' <summary>
    ''' Lists the perimeter names in CBX_PER. An empty list is thrown into the catch, so "no
    ''' perimeters" and a failure are handled alike: perimeter and surface choices and BTNNew are
    ''' all disabled.
    ''' </summary>
    Private Sub Update_PERlist(ByRef P As List(Of Perimeter3D))

        Try

            If P.Count = 0 Then Throw New Exception

            Dim ln As String
            For i = 0 To P.Count - 1

                ln = P(i).Name

                CBX_PER.Items.Add(ln)

            Next


        Catch ex As Exception

            CBX_PER.Enabled = False
            CBX_SUR.Enabled = False
            BTNNew.Enabled = False

        End Try


    End Sub

    ''' <summary>
    ''' Lists the surface names in CBX_SUR. Surface selection stays enabled only if at least one
    ''' surface uses a perimeter whose iPER lies inside Project3D.Perimeters3D.
    ''' </summary>
    Private Sub Update_SUR3Dlist(ByRef S As List(Of Surface3D))

        Dim ln As String

        Dim al As Boolean
        Dim i As Integer
        Try

            If S.Count = 0 Then Throw New Exception


            For i = 0 To S.Count - 1

                ln = S(i).Name

                CBX_SUR.Items.Add(ln)

            Next


            For i = 0 To S.Count - 1

                ' Example: with 3 perimeters, a surface with UsePerimeter = 0 and iPER = 2
                ' qualifies, while one with iPER = 3 or -1 does not. The first match ends the
                ' search.
                If S(i).UsePerimeter >= 0 And S(i).iPER >= 0 And S(i).iPER <= Project3D.Perimeters3D.Count - 1 Then

                    al = True

                    Exit For

                End If


            Next

            ' al keeps its default False when no surface qualified.
            If al = False Then

                CBX_SUR.Enabled = False
                RB_SUR.Enabled = False

            End If

        Catch ex As Exception

            CBX_SUR.Enabled = False
            RB_SUR.Enabled = False



        End Try


    End Sub


    ''' <summary>
    ''' Loads one slab's values into every editing control. IsUpdating is held True for the whole
    ''' refill so the grid handlers don't write the refill back into the slab.
    ''' </summary>
    Private Sub UpdateSLB(ByRef S As Slab3D)
        IsUpdating = True
        TXT_Name.Text = S.Name

        LST_Allign.SelectedIndex = S.Allign

        ' Guards against a stored slab index beyond the listed project slabs; in that case the
        ' previous selection stays.
        If S.SL_Index < CBX_Index.Items.Count Then CBX_Index.SelectedIndex = S.SL_Index
        CBX_DS.SelectedIndex = S.DS_Index

        Dim i, m As Integer

        Try

            ' An SP_Index past the current support list throws, and the exception is ignored,
            ' leaving the combo's earlier selection in place.
            If S.SP_Index >= 0 Then CBX_SUP.SelectedIndex = S.SP_Index

        Catch ex As Exception

        End Try

        CHK_UseDS.Checked = S.RelateToDS


        CHK_UseSurACT.Checked = S.ACT_SUR

        ' Type 0 means the slab uses a perimeter and 1 means it uses a surface. A radio button is
        ' checked only when its combo is enabled, so a slab of an unavailable type shows no new
        ' choice.
        Select Case S.Type

            Case 0

                If CBX_PER.Enabled = True Then RB_PER.Checked = True

            Case 1

                If CBX_SUR.Enabled = True Then RB_SUR.Checked = True

        End Select

        If CBX_PER.Enabled = True Then

            CBX_PER.SelectedIndex = S.PER_Index

        End If


        If CBX_SUR.Enabled = True Then

            CBX_SUR.SelectedIndex = S.SUR_Index

        End If


        CHK_UseDS.Checked = S.RelateToDS
        CHK_UserZ.Checked = S.UserZ
        CHK_Zds.Checked = S.AutoSupZ
        CHK_userAct.Checked = S.UserActive

        TXT_Z.Text = S.Z
        TXT_Zoff.Text = S.Zoff


        DGR_ACT.Rows.Clear()

        Try

            ' One grid row per stage, with the stage index as the row header and 1 or 0 for
            ' active. A slab without an IsActive array throws here and leaves the grid empty.
            m = S.IsActive.GetUpperBound(0)

            For i = 0 To m

                DGR_ACT.Rows.Add()

                DGR_ACT.Rows.Item(i).HeaderCell.Value = i.ToString()

                If S.IsActive(i) Then

                    DGR_ACT.Item(0, i).Value = 1

                Else


                    DGR_ACT.Item(0, i).Value = 0


                End If


            Next

        Catch ex As Exception

        End Try

        DGR_ACT.Enabled = True
        GRB_1.Enabled = True
        GRB_Act.Enabled = True

        m = CBX_SEAL_AFTER_STAGE.Items.Count - 1
        ' Seal combo item 0 is "Not sealed" and item k + 1 is stage k, hence the +1. For example,
        ' SealAfterStage = 2 selects item 3 ("2"), and -1 selects "Not sealed". Math.Min keeps the
        ' index within the list when the slab refers to a stage past the last one.
        CBX_SEAL_AFTER_STAGE.SelectedIndex = Math.Min((S.SealAfterStage + 1), m)

        CHK_IsBaseSlab.Checked = S.IsBaseSlab
        CBX_ConnectionType.SelectedIndex = S.ConnectionType
        CBX_VerticalConnection.SelectedIndex = S.VerticalConnection
        CHK_Model3D.Checked = S.ModelAsVolumeElement


        ' Rebuilds the four nested grids from the selected slab's own lists.
        UpdateCutGrid(DGV_CUTS, S)
        UpdateAreaLoadGroupGrid(S, DGV_AreaLoads)
        UpdateLoadGroupGrid(S, DGV_LoadGroups)
        UpdateLinearLoadGroupGrid(S, DGV_LinearLoads)

        IsUpdating = False

    End Sub

    ''' <summary>
    ''' Rebuilds CBX_SUP from the given design section's supports and disables the combo when there
    ''' are none.
    ''' </summary>
    Private Sub UpdateSupList(ByRef DS As DesignSection)

        Dim i As Integer
        Dim ln As String

        Dim m = DS.Supports.Count - 1

        CBX_SUP.Items.Clear()

        If m >= 0 Then

            CBX_SUP.Enabled = True

            For i = 0 To m

                ln = i & ": " & "EL= " & Math.Round(DS.Supports(i).Z, 2)

                CBX_SUP.Items.Add(ln)

            Next

        Else

            CBX_SUP.Enabled = False

        End If


    End Sub


    ''' <summary>
    ''' Appends each slab name to LST and enables GRB_1. A Nothing or failing array lands in the
    ''' catch and disables GRB_1 instead.
    ''' </summary>
    Private Sub update_Slablist(ByRef S As Slab3D())


        Try

            Dim i As Integer
            Dim m = S.GetUpperBound(0)

            For i = 0 To m

                LST.Items.Add(S(i).Name)

            Next
            GRB_1.Enabled = True

        Catch ex As Exception

            GRB_1.Enabled = False

        End Try


    End Sub

    ''' <summary>
    ''' Appends a new slab to S3D and LST with default values and selects it, which loads it into
    ''' the controls.
    ''' </summary>
    Private Sub BTNNew_Click(sender As System.Object, e As System.EventArgs) Handles BTNNew.Click


        Dim i, m As Integer


        Try

            m = LST.Items.Count - 1

        Catch ex As Exception

        End Try

        ' m is the current item count, which becomes the new slab's index; for example, two
        ' existing slabs give m = 2 and the name "Slab3D 2".
        If m < 0 Then m = -1

        m += 1


        S3D.Add(New Slab3D(False, Project3D))
        S3D(m).Name = "Slab3D " & m
        ' Takes the next tag from the project counter; BTNCancel_Click restores the counter
        ' captured at opening.
        Project3D.SetNextSlab3DTag(S3D(m), Project3D.CounterNextSlab3D)

        S3D(m).Type = 0

        S3D(m).SL_Index = 0
        ' Defaults to the last perimeter, or -1 when none exist.
        S3D(m).PER_Index = Project3D.Perimeters3D.Count - 1

        Try

            If Project3D.Perimeters3D.Count - 1 >= 0 Then

                RB_PER.Enabled = True
                CBX_PER.Enabled = True


            Else

                RB_PER.Enabled = False
                CBX_PER.Enabled = False


            End If

        Catch ex As Exception

        End Try

        Try

            ' Array of NstagesMax + 1 flags. The slab is active from min(StageNumber, NstagesMax)
            ' through NstagesMax: with NstagesMax = 5 and StageNumber = 2, stages 2 to 5 are True
            ' and 0 to 1 stay False.
            S3D(m).IsActive = New Boolean(NstagesMax) {}

            For i = (Math.Min((Project3D.StageNumber), NstagesMax)) To NstagesMax

                S3D(m).IsActive(i) = True

            Next


        Catch ex As Exception

        End Try


        If m >= 0 Then

            LST.Enabled = True
            GRB_1.Enabled = True
            GRB_Act.Enabled = True
            BTNdelete.Enabled = True

        End If

        Try

            LST.Items.Add(S3D(m).Name)
            ' Selecting the new entry triggers LST_SelectedIndexChanged, which shows the new slab
            ' through UpdateSLB.
            LST.SelectedIndex = m

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Removes the selected slab from both S3D and LST at the same index, keeping the two lists
    ''' aligned.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As System.Object, e As System.EventArgs) Handles BTNdelete.Click


        Dim i, m As Integer

        Try

            m = LST.Items.Count - 1

        Catch ex As Exception

            m = -1

        End Try

        If m >= 0 Then

            i = LST.SelectedIndex

            If i >= 0 Then

                ' When only one slab remains, both lists are cleared and the editing groups are
                ' disabled, since nothing is left to select.
                If m = 0 Then

                    S3D.Clear()
                    LST.Items.Clear()

                    GRB_1.Enabled = False

                    BTNdelete.Enabled = False
                    GRB_Act.Enabled = False

                Else

                    S3D.RemoveAt(i)
                    LST.Items.RemoveAt(i)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the dialog as accepted and replaces the project's slab list with fresh copies of the
    ''' working slabs.
    ''' </summary>
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click

        GetValues = True
        Dim i, m As Integer


        m = S3D.Count - 1

        ' Cleared first, so slabs deleted in the dialog disappear from the project and the indices
        ' of Project3D.Slabs3D match S3D.
        Project3D.Slabs3D.Clear()


        If m >= 0 Then

            Try

                For i = 0 To m
                    Project3D.Slabs3D.Add(New Slab3D(False, Project3D))
                    S3D(i).Copy(Project3D.Slabs3D(i), True)
                Next

            Catch ex As Exception

            End Try

        End If

        ' Hiding the form ends ShowDialog, so the constructor resumes and reads GetValues.
        Me.Hide()


    End Sub

    ''' <summary>
    ''' Uses SelectionChangeCommitted, which fires only on user choice, so the programmatic
    ''' selection in UpdateSLB doesn't re-run this handler. It stores the section index and rebuilds
    ''' the support list for that section.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_DS.SelectionChangeCommitted

        Dim i, m As Integer

        Dim sp = LST.SelectedIndex

        If sp < 0 Then Exit Sub

        Try

            i = CBX_DS.SelectedIndex
            i = Math.Max(0, i)

            If i >= 0 Then

                Dim P = Project3D

                If sp >= 0 Then S3D(sp).DS_Index = i

                UpdateSupList(P.DesignSections(i))


                Try

                    m = P.DesignSections(i).Supports.Count - 1

                    If m >= 0 Then

                        ' Keeps the slab's support index if the new section has that many supports
                        ' and resets it to 0 otherwise. For example, 3 supports (m = 2) with
                        ' SP_Index = 4 resets to 0.
                        If S3D(sp).SP_Index > m Then

                            S3D(sp).SP_Index = 0

                            CBX_SUP.SelectedIndex = 0

                        Else

                            CBX_SUP.SelectedIndex = S3D(sp).SP_Index

                        End If

                        CBX_SUP.Enabled = True

                    Else

                        CBX_SUP.Items.Clear()

                        CBX_SUP.Enabled = False

                    End If

                Catch ex As Exception

                    CBX_SUP.Items.Clear()

                    CBX_SUP.Enabled = False

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Also fires when UpdateSLB sets the selection, which writes the same index back. A disabled
    ''' surface combo stores -1 as "no surface".
    ''' </summary>
    Private Sub CBX_SUR_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_SUR.SelectedIndexChanged

        Try

            Dim k As Integer
            Dim i = LST.SelectedIndex

            If i >= 0 Then

                k = CBX_SUR.SelectedIndex

                If CBX_SUR.Enabled = True Then

                    S3D(i).SUR_Index = k

                Else

                    S3D(i).SUR_Index = -1

                End If

            End If


            CBX_SUP.Enabled = True

        Catch ex As Exception

            CBX_SUP.Enabled = False
            CHK_UseDS.Checked = False

        End Try

    End Sub

    ''' <summary>
    ''' Undoes any advance of the slab tag counter made while the dialog was open; S3D is not copied
    ''' to the project.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Project3D.CounterNextSlab3D = InitSlab3Dcounter
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies the edited name into the slab and the LST entry. An empty name is stored as a single
    ''' space.
    ''' </summary>
    Private Sub TXT_NameVAL(sender As System.Object, e As System.EventArgs) Handles TXT_Name.Validated

        ErrorProvider1.SetError(sender, "")

        Try

            Dim str As String

            Dim m As Integer


            m = LST.SelectedIndex


            If TXT_Name.Text <> "" Then

                str = TXT_Name.Text

                S3D(m).Name = str

            Else

                S3D(m).Name = " "

            End If


            LST.Items.Item(m) = S3D(m).Name

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the selected slab's IsActive array from the activity grid column, where 0 means
    ''' inactive and 1 means active.
    ''' </summary>
    Private Sub DGR_ACT_Validated(sender As Object, e As System.EventArgs) Handles DGR_ACT.Validated

        If DGR_ACT.Enabled = True Then

            Try

                Dim i, j As Integer

                Dim k As Integer

                k = LST.SelectedIndex

                ' The upper bound leaves out the grid's last row. For example, 5 rows give j = 3
                ' and a 4-entry array for rows 0 to 3.
                j = DGR_ACT.Rows.Count - 2

                If j >= 0 Then

                    S3D(k).IsActive = New Boolean(j) {}

                    For i = 0 To j

                        ' j is reused for the cell value. VB evaluates a For loop's end value
                        ' once, so the iteration count is still the original bound. Values other
                        ' than 0 or 1 leave the flag at False.
                        j = DGR_ACT.Item(0, i).Value

                        DGR_ACT.Rows.Item(i).HeaderCell.Value = i.ToString()

                        If j = 0 Then

                            S3D(k).IsActive(i) = False

                        ElseIf j = 1 Then

                            S3D(k).IsActive(i) = True

                        End If

                    Next

                Else

                    S3D(k).IsActive = New Boolean(0) {}

                End If

            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub TXT_Z_Validated(sender As Object, e As System.EventArgs) Handles TXT_Z.Validated

        Try

            Dim i As Integer


            i = LST.SelectedIndex

            ' The text has already passed TXT_Zvalidating, so it converts to a number when
            ' assigned.
            If i >= 0 Then S3D(i).Z = TXT_Z.Text

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_Zoff_Validated(sender As Object, e As System.EventArgs) Handles TXT_Zoff.Validated

        Try

            Dim i As Integer


            i = LST.SelectedIndex

            If i >= 0 Then S3D(i).Zoff = TXT_Zoff.Text

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared by both elevation boxes. Text that CDbl cannot convert shows an error and cancels
    ''' validation, which keeps focus in the box, so the Validated handlers never see invalid text.
    ''' </summary>
    Private Sub TXT_Zvalidating(ByVal sender As Object,
                                ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating, TXT_Zoff.Validating

        Dim entry As String

        Dim errorMsg As String
        errorMsg = "Enter numeric value"

        Try

            entry = sender.text

            Dim nn As Double

            nn = CDbl(entry)

            e.Cancel = False

            ErrorProvider1.SetError(sender, "")

        Catch ex As Exception

            ErrorProvider1.SetError(sender, errorMsg)
            e.Cancel = True


        End Try


    End Sub

    ''' <summary>
    ''' Like the other single-value handlers below, this one writes the control state into S3D at
    ''' the LST selection and ignores the change when no slab is selected.
    ''' </summary>
    Private Sub CHK_UserAct_Validated(sender As Object, e As System.EventArgs) Handles CHK_userAct.Validated

        Try

            Dim i As Integer


            i = LST.SelectedIndex

            If i >= 0 Then S3D(i).UserActive = CHK_userAct.Checked

        Catch ex As Exception

        End Try


    End Sub

    Private Sub CBX_SP_Index_Validated(sender As Object, e As System.EventArgs) Handles CBX_SUP.Validated
        Try

            Dim i As Integer


            i = LST.SelectedIndex

            If i >= 0 Then S3D(i).SP_Index = CBX_SUP.SelectedIndex

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected slab into the controls; with no selection only the delete button is
    ''' disabled.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST.SelectedIndexChanged


        Try

            Dim k = LST.SelectedIndex

            If k >= 0 Then

                UpdateSLB(S3D(k))

                BTNdelete.Enabled = True


            Else

                BTNdelete.Enabled = False

            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Sets the slab to perimeter type when the radio button becomes checked and shows the
    ''' perimeter combo only in that case.
    ''' </summary>
    Private Sub RB_PER_CheckedChanged(sender As Object, e As System.EventArgs) Handles RB_PER.CheckedChanged

        Dim sl As Integer

        Try

            sl = LST.SelectedIndex

            If sl >= 0 Then

                If RB_PER.Checked Then

                    S3D(sl).Type = 0

                End If


            End If


        Catch ex As Exception

        End Try

        CBX_PER.Visible = RB_PER.Checked

    End Sub


    ''' <summary>
    ''' Surface counterpart of RB_PER_CheckedChanged: type 1, and the surface combo is shown only
    ''' while this radio button is checked.
    ''' </summary>
    Private Sub RB_SUR_CheckedChanged(sender As Object, e As System.EventArgs) Handles RB_SUR.CheckedChanged

        Dim sl As Integer

        Try

            sl = LST.SelectedIndex

            If sl >= 0 Then

                If RB_SUR.Checked Then

                    S3D(sl).Type = 1

                End If

            End If

        Catch ex As Exception


        End Try

        CBX_SUR.Visible = RB_SUR.Checked

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, so loading a slab into the controls
    ''' doesn't overwrite SL_Index.
    ''' </summary>
    Private Sub CBK_Index_SelectionChanged(sender As Object, e As System.EventArgs) Handles CBX_Index.SelectionChangeCommitted


        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).SL_Index = CBX_Index.SelectedIndex

            End If


        Catch ex As Exception

        End Try


    End Sub

    Private Sub CHK_UseSurACT_Click(sender As Object, e As EventArgs) Handles CHK_UseSurACT.Click
        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).ACT_SUR = CHK_UseSurACT.Checked

            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_PER_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_PER.SelectionChangeCommitted

        Try

            Dim k, j As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                j = CBX_PER.SelectedIndex

                S3D(k).PER_Index = j

            End If


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so setting Checked in UpdateSLB doesn't write back
    ''' into the slab.
    ''' </summary>
    Private Sub CHK_Zds_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Zds.Click
        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).AutoSupZ = CHK_Zds.Checked

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows and enables the elevation panel whenever the box is checked, whether by the user or by
    ''' UpdateSLB.
    ''' </summary>
    Private Sub CHK_UserZ_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserZ.CheckedChanged

        PAN_ELEV.Enabled = CHK_UserZ.Checked
        PAN_ELEV.Visible = CHK_UserZ.Checked


    End Sub

    Private Sub CHK_UserZ_Click(sender As Object, e As EventArgs) Handles CHK_UserZ.Click
        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).UserZ = CHK_UserZ.Checked

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the alignment index. The offset box and its unit label are visible only for alignment
    ''' 0.
    ''' </summary>
    Private Sub LST_Allign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Allign.SelectedIndexChanged, LST_Allign.SelectedIndexChanged
        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).Allign = LST_Allign.SelectedIndex

            End If


        Catch ex As Exception

        End Try

        If LST_Allign.SelectedIndex = 0 Then
            TXT_Zoff.Visible = True
        Else
            TXT_Zoff.Visible = False
        End If

        LAB_L2.Visible = TXT_Zoff.Visible
    End Sub


    Private Sub CHK_UseDS_Click(sender As Object, e As EventArgs) Handles CHK_UseDS.Click
        Try

            Dim k As Integer

            k = LST.SelectedIndex

            If k >= 0 Then

                S3D(k).RelateToDS = CHK_UseDS.Checked

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on programmatic changes too, so loading a slab also sets the visibility of the design
    ''' section and support controls.
    ''' </summary>
    Private Sub CHK_UseDS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDS.CheckedChanged

        CBX_SUP.Enabled = CHK_UseDS.Checked
        CBX_DS.Enabled = CHK_UseDS.Checked
        PAN_UseDS.Visible = CHK_UseDS.Checked

    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Sets the shared VoiceOffForForm flag while the form is shown; Form_VisibleChanged clears it
    ''' when the form is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

    Private Sub CHK_IsBaseSlab_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsBaseSlab.Click
        Try
            Dim k As Integer
            k = LST.SelectedIndex
            If k >= 0 Then
                S3D(k).IsBaseSlab = CHK_IsBaseSlab.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills c with "Not sealed" followed by stage numbers 0 to MaxNumberOfStages; for example, 3
    ''' stages give 5 items: "Not sealed", 0, 1, 2, 3.
    ''' </summary>
    Private Sub UpdateCBXseal(ByRef c As ComboBox)
        c.Items.Add("Not sealed")
        Dim nst As Integer = Project3D.MaxNumberOfStages()
        For i As Integer = 0 To nst
            c.Items.Add(i)
        Next

    End Sub

    Private Sub CBX_SEAL_AFTER_STAGE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEAL_AFTER_STAGE.SelectionChangeCommitted
        Try
            Dim k As Integer
            k = LST.SelectedIndex
            If k >= 0 Then
                ' Reverses the +1 used in UpdateSLB, so "Not sealed" (index 0) is stored as -1 and
                ' item 3 as stage 2.
                S3D(k).SealAfterStage = CBX_SEAL_AFTER_STAGE.SelectedIndex - 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_ConnectionType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConnectionType.SelectionChangeCommitted
        Try
            Dim k As Integer
            k = LST.SelectedIndex
            If k >= 0 Then
                S3D(k).ConnectionType = CBX_ConnectionType.SelectedIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the neighbouring combos this handles SelectedIndexChanged, so it also fires during
    ''' UpdateSLB and writes the same value back.
    ''' </summary>
    Private Sub CBX_VerticalConnection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_VerticalConnection.SelectedIndexChanged
        Try
            Dim k As Integer
            k = LST.SelectedIndex
            If k >= 0 Then
                S3D(k).VerticalConnection = CBX_VerticalConnection.SelectedIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------LINE CUTS ON 3D SLABS -----------------------------------------------------------
    Private Sub UpdateCutGrid(ByRef D As DataGridView, ByRef w As Slab3D)
        ' One row per cut, filled by UpdateCutGridRow.
        D.Rows.Clear()

        Dim iR As Integer = -1
        For Each o As SectionForExtraction In w.Cuts
            D.Rows.Add()
            iR += 1
            UpdateCutGridRow(iR, D, o)
        Next

    End Sub

    ''' <summary>
    ''' Writes a cut's row: its name, "1" or "0" for its active state at CurrentStg, and an "Edit"
    ''' button label in column 2.
    ''' </summary>
    Private Sub UpdateCutGridRow(ByRef iR As Integer, ByRef D As DataGridView, ByRef o As SectionForExtraction)

        D.Item(0, iR).Value = o.Name

        Dim i As Boolean = o.outer.ReturnItemStageCondition(CurrentStg).ReturnIsActiveState(False)
        If i Then
            D.Item(1, iR).Value = "1"
        Else
            D.Item(1, iR).Value = "0"
        End If

        D.Item(2, iR).Value = "Edit"

    End Sub

    Private Sub DVG_CUTS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_CUTS.UserDeletingRow
        ' Removes the cut at the deleted row's index from the selected slab, so the grid rows and
        ' the Cuts list keep the same order.
        If IsUpdating Then Exit Sub
        Try

            Dim i As Integer
            Dim j As Integer

            i = LST.SelectedIndex

            With S3D(i)

                j = e.Row.Index

                .Cuts.RemoveAt(j)

            End With

        Catch ex As Exception

        End Try

        Refresh()
    End Sub

    ''' <summary>
    ''' Appends a new cut to the selected slab and a matching grid row. The cut starts with one
    ''' stage entry that marks it active at CurrentStg.
    ''' </summary>
    Private Sub BTN_ADD_CUT_Click(sender As Object, e As EventArgs) Handles BTN_ADD_CUT.Click
        'adds a cut
        Dim o As New SectionForExtraction


        Dim i As Integer = LST.SelectedIndex
        Dim p As Slab3D = S3D(i)

        ' Numbered from the count before adding, so a slab with 2 cuts gets "Cut 3".
        o.Name = "Cut " & (p.Cuts.Count + 1)

        Dim OS As New ItemStageProperties
        'initializes the active state
        OS.MyN = CurrentStg
        OS.StageActiveState = 1
        o.outer.StageProperties.Add(OS)
        'adds the cut
        p.Cuts.Add(o)

        'updates the grid
        DGV_CUTS.Rows.Add()

        ' The new row index equals the new cut's index, because the row and the cut were both
        ' appended last.
        UpdateCutGridRow(p.Cuts.Count - 1, DGV_CUTS, o)

    End Sub

    Private Sub DGV_CUTS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CUTS.CellContentClick

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        ' Only the "Edit" column opens the point list for the cut's outline points.
        If iC <> 2 Then Exit Sub

        Dim i As Integer = LST.SelectedIndex
        Dim p As Slab3D = S3D(i)

        Dim listForm As New FRM_PointList(p.Cuts(iR).outer.PER.PT, True)
    End Sub

    ''' <summary>
    ''' Column 0 renames the cut. Column 1 activates the cut for CurrentStg when the cell reads "1"
    ''' and deactivates it for any other value.
    ''' </summary>
    Private Sub DGV_Cuts_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CUTS.CellValidated

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex
        Dim i As Integer = LST.SelectedIndex
        Dim p As Slab3D = S3D(i)

        Select Case iC

            Case 0

                p.Cuts(iR).Name = DGV_CUTS.Item(0, iR).Value

            Case 1
                If DGV_CUTS.Item(1, iR).Value = "1" Then
                    p.Cuts(iR).outer.ActivateForStage(CurrentStg, False)
                Else
                    p.Cuts(iR).outer.DeActivateForStage(CurrentStg, False)
                End If

            Case 2

        End Select

    End Sub


    '---------------------------------------------AREA LOADS DEFINITION FOR 3D slabS -----------------------------------------------------
    Private Sub UpdateAreaLoadGroupGrid(ByRef W As Slab3D,
                                        ByRef D As DataGridView)
        ' One row per area load; each row shows the load's name and an "Edit" button.
        D.Rows.Clear()
        If (W.MyAreaLoads.Count = 0) Then Exit Sub

        For i As Integer = 0 To W.MyAreaLoads.Count - 1
            D.Rows.Add()
            UpdateAreaLoadGroupGridRow(W.MyAreaLoads(i).Load, D, i)
        Next

    End Sub

    Private Sub UpdateAreaLoadGroupGridRow(ByRef P As AreaLoad,
                                           ByRef D As DataGridView,
                                           ByRef iRow As Integer)

        ' An unnamed load is given "L" plus its row index, for example "L2", and that name is
        ' stored on the load itself.
        If P.Name = "" Then P.Name = "L" & iRow
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' The "Edit" column opens FRM_AreaLoad on the selected row's load and refreshes the name cell
    ''' when the editor reports values.
    ''' </summary>
    Private Sub DGV_AreaLoads_CellContentClick(sender As Object,
                                    e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellContentClick
        If IsUpdating Then Exit Sub

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Select Case iC

            Case 0

            Case 1

                Dim i As Integer = LST.SelectedIndex
                Dim p As Slab3D = S3D(i)

                Try
                    ' Before editing, the load's stage count is matched to the slab's IsActive
                    ' array. For example, IsActive has upper bound 5 and the load has 4 entries (n
                    ' = 3), so it is adjusted to 5.
                    Dim nmax As Integer = p.IsActive.GetUpperBound(0)
                    Dim n As Integer = p.MyAreaLoads(iR).Load.Load.Count - 1
                    If n <> nmax Then
                        'adjusts loads for number of current stages, if changed
                        p.MyAreaLoads(iR).Load.AdjustForNumberOfStages(nmax)
                    End If
                    Dim frm As New FRM_AreaLoad(p.MyAreaLoads(iR).Load, CurrentStg, True, "y", True)
                    If frm.GetVals Then
                        DGV_AreaLoads.Item(0, iR).Value = p.MyAreaLoads(iR).Load.Name
                    End If
                Catch ex As Exception
                End Try

        End Select
    End Sub

    ''' <summary>
    ''' Copies an edited name cell into the area load at the same index.
    ''' </summary>
    Private Sub DGV_AreaLoads_CellContentValidated(sender As Object,
                                         e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellValidated
        If IsUpdating Then Exit Sub
        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Select Case iC

            Case 0
                Dim i As Integer = LST.SelectedIndex
                Dim p As Slab3D = S3D(i)
                p.MyAreaLoads(iR).Load.Name = DGV_AreaLoads.Item(0, iR).Value

        End Select
    End Sub

    ''' <summary>
    ''' Ignores rows without a valid index; otherwise removes the area load at the row's index from
    ''' the selected slab.
    ''' </summary>
    Private Sub DVG_AREALOADS_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_AreaLoads.UserDeletedRow
        If IsUpdating Then Exit Sub
        Dim iR As Integer = e.Row.Index
        If iR < 0 Then Exit Sub

        Dim i As Integer = LST.SelectedIndex
        Dim p As Slab3D = S3D(i)
        p.MyAreaLoads.RemoveAt(iR)

    End Sub

    ''' <summary>
    ''' Removes the area load at the row's index from the selected slab while the grid is deleting
    ''' the row; failures are ignored.
    ''' </summary>
    Private Sub DVG_AREALOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_AreaLoads.UserDeletingRow

        Try

            Dim j = e.Row.Index
            Dim i = LST.SelectedIndex

            Dim p As Slab3D = S3D(i)
            p.MyAreaLoads.RemoveAt(j)
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Builds a load sized for MaxNumberOfStages and opens it in the editor. It is added to the
    ''' selected slab, and the grid rebuilt, only when the editor reports values.
    ''' </summary>
    Private Sub BTN_ADD_AREALOAD_Click(sender As Object, e As EventArgs) Handles BTN_ADD_AREALOAD.Click

        Dim np = Project3D.MaxNumberOfStages()
        Dim A3D As New WallAreaLoad3D
        Dim stgn = CurrentStg

        A3D.Load = New AreaLoad(np)

        Dim frm As New FRM_AreaLoad(A3D.Load, stgn, True, "", False)

        If frm.GetVals = True Then
            Dim i As Integer = LST.SelectedIndex
            Dim p As Slab3D = S3D(i)
            p.MyAreaLoads.Add(A3D)
            UpdateAreaLoadGroupGrid(p, DGV_AreaLoads)
        End If

    End Sub


    ''' <summary>
    ''' Click-based so loading a slab doesn't write back; stores whether the slab is modelled as a
    ''' volume element.
    ''' </summary>
    Private Sub CHK_Model3D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Model3D.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        S3D(i).ModelAsVolumeElement = CHK_Model3D.Checked


    End Sub

    ''' <summary>
    ''' One row per load group showing its name, X, Y and an "Edit" button.
    ''' </summary>
    Private Sub UpdateLoadGroupGrid(ByRef F As Slab3D,
                                    ByRef D As DataGridView)
        D.Rows.Clear()
        If (F.MyLoadGroups.Count = 0) Then Exit Sub

        For i As Integer = 0 To F.MyLoadGroups.Count - 1
            D.Rows.Add()
            UpdateLoadGroupGridRow(F.MyLoadGroups(i), D, i)
        Next

    End Sub

    Private Sub UpdateLoadGroupGridRow(ByRef P As LoadGroup,
                                        ByRef D As DataGridView,
                                        ByRef iRow As Integer)
        If P.Name = "" Then P.Name = "L" & iRow
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = P.X
        D.Item(2, iRow).Value = P.Y
        D.Item(3, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' Adds a load group through the slab and then fills only the new last row instead of
    ''' rebuilding the grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BTN_addLoad.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        S3D(i).AddLoadGroup()

        DGV_LoadGroups.Rows.Add()

        Dim j As Integer = S3D(i).MyLoadGroups.Count - 1

        UpdateLoadGroupGridRow(S3D(i).MyLoadGroups(j), DGV_LoadGroups, j)

    End Sub

    Private Sub DGV_LOADGROUPS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LoadGroups.CellContentClick
        If IsUpdating Then Exit Sub

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub

        Dim i As Integer = CurrentStg
        Select Case iC

            Case 0

            Case 1


            Case 2

            Case 3
                Try

                    ' Column 3 opens FRM_LoadGroup on the clicked group at the current stage;
                    ' errors are ignored.
                    Dim frm As New FRM_LoadGroup(S3D(j).MyLoadGroups(iR), i, False, False)

                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Copies the edited name, X or Y cell into the group at the same index; the cell value is
    ''' converted on assignment.
    ''' </summary>
    Private Sub DGV_LOADGROUPS_CellContentValidated(sender As Object,
                                                   e As DataGridViewCellEventArgs) Handles DGV_LoadGroups.CellValidated

        If IsUpdating Then Exit Sub
        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub

        Select Case iC

            Case 0
                S3D(j).MyLoadGroups(iR).Name = DGV_LoadGroups.Item(0, iR).Value

            Case 1
                S3D(j).MyLoadGroups(iR).X = DGV_LoadGroups.Item(1, iR).Value

            Case 2
                S3D(j).MyLoadGroups(iR).Y = DGV_LoadGroups.Item(2, iR).Value

            Case 3


        End Select
    End Sub

    Private Sub DGV_LoadGroups_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_LoadGroups.UserDeletingRow
        If IsUpdating Then Exit Sub
        Dim iR As Integer = e.Row.Index

        Dim j As Integer = LST.SelectedIndex
        ' Cancels the deletion when no slab is selected, so the grid rows stay aligned with the
        ' slab's groups.
        If j < 0 Then e.Cancel = True : Exit Sub

        S3D(j).MyLoadGroups.RemoveAt(iR)
    End Sub


    ''' <summary>
    ''' A slab without a linear load list gets an empty one here, so the add and edit handlers can
    ''' use the list directly.
    ''' </summary>
    Private Sub UpdateLinearLoadGroupGrid(ByRef F As Slab3D, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.MyLinearLoads Is Nothing Then F.MyLinearLoads = New List(Of MOD_LineLoading.LinearLoad)

        If (F.MyLinearLoads.Count = 0) Then Exit Sub

        For i As Integer = 0 To F.MyLinearLoads.Count - 1
            D.Rows.Add()
            UpdateLinearLoadGroupGridRow(F.MyLinearLoads(i), D, i)
        Next

    End Sub

    ''' <summary>
    ''' Names an unnamed load "L" plus its row index and shows it with an "Edit" button.
    ''' </summary>
    Private Sub UpdateLinearLoadGroupGridRow(ByRef P As MOD_LineLoading.LinearLoad, ByRef D As DataGridView, ByRef iRow As Integer)
        If P.Name = "" Then P.Name = "L" & iRow
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = "Edit"
    End Sub

    Private Sub DGV_LinearLoads_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LinearLoads.CellContentClick
        If IsUpdating Then Exit Sub

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub

        Select Case iC

            Case 0

            Case 1
                'modify load
                Try
                    ' Edits the load at the clicked row for CurrentStg and shows its possibly
                    ' changed name when the editor reports values.
                    Dim frm As New FRM_LinearLoading(S3D(j).MyLinearLoads(iR), CurrentStg, True, False)
                    If frm.GetVals = True Then
                        DGV_LinearLoads.Item(0, iR).Value = S3D(j).MyLinearLoads(iR).Name
                    End If
                Catch ex As Exception

                End Try

        End Select
    End Sub

    ''' <summary>
    ''' Copies an edited name cell into the linear load at the same index.
    ''' </summary>
    Private Sub DGV_LinearLoads_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LinearLoads.CellValidated
        If IsUpdating Then Exit Sub

        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub

        Select Case iC

            Case 0
                S3D(j).MyLinearLoads(iR).Name = DGV_LinearLoads.Item(0, iR).Value

        End Select
    End Sub

    ''' <summary>
    ''' Removes the linear load at the deleted row's index from the selected slab; failures are
    ''' ignored.
    ''' </summary>
    Private Sub DVG_LINEARLOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_LinearLoads.UserDeletingRow
        If IsUpdating Then Exit Sub

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub

        Try

            Dim ir = e.Row.Index

            S3D(j).MyLinearLoads.RemoveAt(ir)

        Catch ex As Exception

        End Try

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Creates a linear load sized for MaxNumberOfStages and opens it in the editor. The load is
    ''' added to the selected slab, and the grid rebuilt, only when the editor reports values.
    ''' </summary>
    Private Sub BTN_AddLinearLoad_Click(sender As Object, e As EventArgs) Handles BTN_AddLinearLoad.Click

        Dim j As Integer = LST.SelectedIndex
        If j < 0 Then Exit Sub
        Dim np As Integer = Project3D.MaxNumberOfStages

        Dim A3D As New MOD_LineLoading.LinearLoad(np)

        Dim frm As New FRM_LinearLoading(A3D, CurrentStg, True, False)

        If frm.GetVals = True Then
            S3D(j).MyLinearLoads.Add(A3D)
            UpdateLinearLoadGroupGrid(S3D(j), DGV_LinearLoads)
        End If

    End Sub

End Class
End Namespace
