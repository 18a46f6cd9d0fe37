' Code-behind for the 3D strut editor form: each handler copies one control's value into the strut
' record STR3D(i), where i is the current LST_Struts selection. A handler sets HasChanged(i) only
' when IsUpdating is False, so that code filling controls from a strut does not mark it as edited.
' CBX_StrutType picks which Project3D collection fills CBX_SEC: 0 struts, 1 hydraulic struts, 2
' timber sections, 3 slabs. Bearing plate and connection combos put "Not selected" at index 0, so
' combo index minus one is the list index, and "-1" or an empty tag means nothing is attached.
' Deck connection combos store their index plus 2 in the strut's connect-type fields, and
' UpdateDeckParam reverses that when loading.
Imports DEEPEX2014.MOD_DXF
Imports DEEPEX2014.SubsoilSimpleNeuralNetwork
Imports DEEPEX2014.MOD_PickItem
Imports DEEPEX2014.Mod_Math


Namespace DEEPEX2014
Partial Public Class FRM_3DStruts
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any exception is swallowed, such as the one raised for index -1 when no strut is selected,
    ''' so the checkbox can change without touching any strut.
    ''' </summary>
    Private Sub CHK_GenMult_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_GenMult.CheckedChanged
        Try
            Dim ind, WalInd As Integer
            ind = LST_Struts.SelectedIndex
            WalInd = CBX_WS1_N.SelectedIndex
            ' Unlike most handlers here, this does not set HasChanged for the strut.
            STR3D(ind).GenMultiple = CHK_GenMult.Checked
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checking the raker box disables GRB_2 and enables GRB_Mult; unchecking re-enables GRB_2 but
    ''' leaves GRB_Mult enabled.
    ''' </summary>
    Private Sub CHK_IsRaker_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsRaker.CheckedChanged
        If CHK_IsRaker.Checked Then
            GRB_2.Enabled = False
            GRB_Mult.Enabled = True

        Else
            GRB_2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Validated only runs after TXT_Avalidating has accepted the text, so the conversion below
    ''' normally succeeds; clearing the ErrorProvider removes any earlier message on this box.
    ''' </summary>
    Private Sub TXT_Azvalidated(sender As Object, e As EventArgs) Handles TXT_AngleZ.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim val As Double, index As Integer

            ' Late-bound implicit conversion of the box text to Double; a failure falls into the
            ' empty Catch and the strut keeps its old angle.
            val = sender.text

            index = LST_Struts.SelectedIndex

            STR3D(index).AngleZ = val
            ' The IsUpdating guard stops programmatic loads of the angle box from flagging the
            ' strut as edited.
            If IsUpdating = False Then HasChanged(index) = True

        Catch ex As Exception


        End Try
    End Sub


    ''' <summary>
    ''' Same flow as TXT_Azvalidated, but writes the XY-plane angle field.
    ''' </summary>
    Private Sub TXT_AXYvalidated(sender As Object, e As EventArgs) Handles TXT_AngleXY.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim val As Double, index As Integer

            val = sender.text

            index = LST_Struts.SelectedIndex

            STR3D(index).AngleXY = val
            If IsUpdating = False Then HasChanged(index) = True

        Catch ex As Exception


        End Try
    End Sub
    ''' <summary>
    ''' Shared Validating check for both angle boxes: the text is converted to Double only to test
    ''' it. For example "12.5" passes, while "abc" or an empty box throws, and setting e.Cancel
    ''' keeps focus in the box so its Validated handler does not run.
    ''' </summary>
    Private Sub TXT_Avalidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AngleZ.Validating, TXT_AngleXY.Validating
        Try
            Dim val As String
            Dim vall As Double

            val = sender.text

            vall = val
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Enables the custom length box only while the user-length option is ticked.
    ''' </summary>
    Private Sub CHK_UserL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserL.CheckedChanged
        TXT_Luser.Enabled = CHK_UserL.Checked
    End Sub
    Private Sub CHK_UserL_Validated(sender As Object, e As EventArgs) Handles CHK_UserL.Validated
        Dim ind As Integer
        ind = LST_Struts.SelectedIndex
        If ind < 0 Then Exit Sub 'the show event is fired for no reason

        ' Stored on Validated rather than CheckedChanged, so the flag reaches the strut when focus
        ' leaves the checkbox.
        STR3D(ind).UseCustomL = CHK_UserL.Checked
        If IsUpdating = False Then HasChanged(ind) = True
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub


    ''' <summary>
    ''' Opens the section editor matching CBX_StrutType and rebuilds CBX_SEC afterwards. indA is
    ''' first clamped to the last valid entry of the chosen collection. After a confirmed edit,
    ''' ListSetValues is called on HasChanged with True, the names are reloaded, and the old
    ''' selection is restored. If the list now ends before indA (e.g. indA = 4 but only 3 sections
    ''' remain, Indd = 2), selection falls back to 0.
    ''' </summary>
    Private Sub BTN_EditSection_Click(sender As Object, e As EventArgs) Handles BTN_EditSection.Click

        Dim indA, Indd, I As Integer

        indA = CBX_SEC.SelectedIndex

        Select Case CBX_StrutType.SelectedIndex
            ' HydraulicStruts is a list, so its last index is Count - 1.
            Case 1 'hyd
                indA = Math.Min(indA, Project3D.HydraulicStruts.Count - 1)
                Dim EditHyd As New FRM_HydraulicStruts(indA)
                If EditHyd.GetVals Then

                    CBX_SEC.Items.Clear()
                    Mod_Math.ListSetValues(HasChanged, True)
                    Indd = Project3D.HydraulicStruts.Count - 1
                    For I = 0 To Indd
                        CBX_SEC.Items.Add(Project3D.HydraulicStruts(I).Name)
                    Next

                    If indA > Indd Then
                        CBX_SEC.SelectedIndex = 0

                    Else
                        CBX_SEC.SelectedIndex = indA
                    End If
                End If
            Case 3
                ' Slabs is an array, so its last index comes from GetUpperBound(0).
                indA = Math.Min(indA, Project3D.Slabs.GetUpperBound(0))
                Dim editSlab As New FRM_Slabs(nDesignSection, CBX_SEC.SelectedIndex, False)
                If editSlab.getValues Then
                    Mod_Math.ListSetValues(HasChanged, True)
                    CBX_SEC.Items.Clear()
                    Indd = Project3D.Slabs.GetUpperBound(0)
                    For I = 0 To Project3D.Slabs.GetUpperBound(0)
                        CBX_SEC.Items.Add(Project3D.Slabs(I).Name)
                    Next

                    If indA > Indd Then
                        CBX_SEC.SelectedIndex = 0

                    Else
                        CBX_SEC.SelectedIndex = indA
                    End If
                End If
            Case 2
                ' TimberStrutSections is a list, sized with Count like the hydraulic case.
                indA = Math.Min(indA, Project3D.TimberStrutSections.Count - 1)

                ' The timber editor receives the whole section list and a caption instead of a
                ' start index.
                Dim EditTimberSect As New FRM_TimberSection(Project3D.TimberStrutSections, "Timber struts")

                If EditTimberSect.GetVals Then
                    Mod_Math.ListSetValues(HasChanged, True)
                    CBX_SEC.Items.Clear()
                    Indd = Project3D.TimberStrutSections.Count - 1
                    For I = 0 To Project3D.TimberStrutSections.Count - 1
                        CBX_SEC.Items.Add(Project3D.TimberStrutSections(I).Name)
                    Next


                    If indA > Indd Then
                        CBX_SEC.SelectedIndex = 0

                    Else
                        CBX_SEC.SelectedIndex = indA
                    End If
                End If
            Case 0

                ' Struts is an array, so it is bounded with GetUpperBound(0) like Slabs.
                indA = Math.Min(indA, Project3D.Struts.GetUpperBound(0))

                Dim EditStr As New FRM_Struts(indA, False)

                If EditStr.GetValues Then
                    Mod_Math.ListSetValues(HasChanged, True)

                    CBX_SEC.Items.Clear()
                    Indd = Project3D.Struts.GetUpperBound(0)
                    For I = 0 To Indd
                        CBX_SEC.Items.Add(Project3D.Struts(I).Name)
                    Next

                    If indA > Indd Then
                        CBX_SEC.SelectedIndex = 0

                    Else
                        CBX_SEC.SelectedIndex = indA
                    End If
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Refills CBX_SEC with the section names for the type code Typ, using the same 0 to 3 mapping
    ''' as CBX_StrutType. Only the hydraulic case selects an item (index 0); the other cases leave
    ''' the selection for the caller. Any exception leaves the combo partly or wholly empty.
    ''' </summary>
    Private Sub UpdateStrutSections(ByRef Typ As Integer)
        Dim indA, I As Integer


        CBX_SEC.Items.Clear()
        Try

            Select Case Typ
                Case 0
                    indA = Project3D.Struts.GetUpperBound(0)
                    For I = 0 To indA
                        CBX_SEC.Items.Add(Project3D.Struts(I).Name)
                    Next
                Case 1
                    indA = Project3D.HydraulicStruts.Count - 1
                    For I = 0 To indA
                        CBX_SEC.Items.Add(Project3D.HydraulicStruts(I).Name)
                    Next
                    ' With an empty HydraulicStruts list, setting index 0 throws and the outer
                    ' Catch swallows it.
                    CBX_SEC.SelectedIndex = 0
                Case 2
                    indA = Project3D.TimberStrutSections.Count - 1
                    For I = 0 To indA
                        CBX_SEC.Items.Add(Project3D.TimberStrutSections(I).Name)
                    Next
                Case 3
                    ' The slab case has its own Try, so a failure while listing slabs never
                    ' reaches the outer handler.
                    Try

                        CBX_SEC.Items.Clear()
                        For I = 0 To Project3D.Slabs.GetUpperBound(0)
                            CBX_SEC.Items.Add(Project3D.Slabs(I).Name)
                        Next
                    Catch ex As Exception

                    End Try


            End Select
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Opens the hydraulic strut detail editor for the selected strut, passing the hydraulic
    ''' section at CBX_SEC's index. Only on OK is the editor's refSTRU3D copied back into
    ''' STR3D(ind). HasChanged is not set here.
    ''' </summary>
    Private Sub BTN_EDIT_HYD_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_HYD.Click
        Dim ind, WalInd As Integer
        ind = LST_Struts.SelectedIndex
        WalInd = LST_Struts.SelectedIndex

        Dim nam As String

        nam = STR3D(ind).Name

        Dim sECA As Integer
        sECA = CBX_SEC.SelectedIndex
        ' CBX_SEC holds hydraulic names in HydraulicStruts order while this button is visible, so
        ' its index maps straight into the list.
        Dim HydStrut As MOD_HydraulicStruts.HydraulicStrut = Project3D.HydraulicStruts(sECA)
        Dim EDIT_Strut As New FRM_3DStrutEdit(STR3D(ind), HydStrut)

        Dim REDISD2 As DialogResult

        REDISD2 = EDIT_Strut.ShowDialog()

        If REDISD2 = System.Windows.Forms.DialogResult.OK Then

            EDIT_Strut.refSTRU3D.CopyTo(STR3D(ind), False)

        End If


    End Sub


    ''' <summary>
    ''' VoiceOffForForm is True while the form is loaded and is reset when the form is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

    ''' <summary>
    ''' Passes the selected strut's LengthPTS list to the length point editor form.
    ''' </summary>
    Private Sub BTN_EDIT_PTS_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_PTS.Click
        Dim ind As Integer
        ind = LST_Struts.SelectedIndex

        Dim STRUT_POINTS As New FRM_StrutLengthPoints(STR3D(ind).LengthPTS)

    End Sub

    ''' <summary>
    ''' Index 0 is the "Not selected" entry, so plate B(i) appears at combo index i + 1.
    ''' </summary>
    Private Sub UpdateBearingPlateCBX(ByRef C As ComboBox, ByRef B As List(Of BearingPlate))
        Dim I As Integer
        C.Items.Clear()
        C.Items.Add("Not selected")
        For I = 0 To B.Count - 1
            C.Items.Add(B(I).Name)
        Next

    End Sub
    Private Sub UpdateSelectedBearingPlateIndexStart(ByRef A3 As Strut3DD, ByRef B As List(Of BearingPlate), ByRef C As ComboBox)
        Dim Ind As Integer
        ' The + 1 shifts past "Not selected"; if the lookup returns -1 for an unknown tag, the
        ' combo lands on index 0.
        Ind = BearingPlate.ReturnPlateBasedIndexOnTag(B, A3.AttachedStartPlateTag) + 1 'taking into account
        C.SelectedIndex = Ind
    End Sub

    Private Sub UpdateSelectedBearingPlateIndexEnd(ByRef A3 As Strut3DD, ByRef B As List(Of BearingPlate), ByRef C As ComboBox)
        Dim Ind As Integer
        Ind = BearingPlate.ReturnPlateBasedIndexOnTag(B, A3.AttachedEndPlateTag) + 1 'taking into account
        C.SelectedIndex = Ind
    End Sub

    ''' <summary>
    ''' Only a real plate (combo index above 0) can be edited. The editor gets plate index ind - 1,
    ''' and on success the combo text is refreshed from that plate so a rename shows at once.
    ''' </summary>
    Private Sub BTN_EditStartPlate_Click(sender As Object, e As EventArgs) Handles BTN_EditStartPlate.Click
        Dim ind As Integer
        ind = CBX_StartPlate.SelectedIndex

        If ind > 0 Then
            Dim PL_EDITOR As New FRM_BearingPlates(0, ModMain.nDesignSection, ind - 1, True)
            If PL_EDITOR.GetValues Then
                CBX_StartPlate.Items(ind) = Project3D.BearingPlates(ind - 1).Name
            End If
        End If

    End Sub
    Private Sub CBX_StartPlate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StartPlate.SelectedIndexChanged
        Dim STI, SelInd As Integer

        SelInd = LST_Struts.SelectedIndex
        If SelInd < 0 Then Exit Sub
        ' Removes the "Not selected" offset: combo index 3 gives STI = 2, and the strut stores
        ' BearingPlates(2).TAG.
        STI = CBX_StartPlate.SelectedIndex - 1
        If STI < 0 Then
            ' "-1" is the tag value stored when no start plate is attached.
            STR3D(SelInd).AttachedStartPlateTag = "-1"
        Else
            STR3D(SelInd).AttachedStartPlateTag = Project3D.BearingPlates(STI).TAG

        End If
        If IsUpdating = False Then HasChanged(SelInd) = True

    End Sub


    ''' <summary>
    ''' Mirror of BTN_EditStartPlate_Click for the end plate combo.
    ''' </summary>
    Private Sub BTN_EditEndPlate_Click(sender As Object, e As EventArgs) Handles BTN_EditEndPlate.Click
        Dim ind As Integer
        ind = CBX_EndPlate.SelectedIndex

        If ind > 0 Then

            Dim PL_EDITOR As New FRM_BearingPlates(0, ModMain.nDesignSection, ind - 1, True)
            If PL_EDITOR.GetValues Then
                CBX_EndPlate.Items(ind) = Project3D.BearingPlates(ind - 1).Name

            End If
        End If


    End Sub
    Private Sub CBX_EndPlate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_EndPlate.SelectedIndexChanged
        Dim STI, SelInd As Integer


        SelInd = LST_Struts.SelectedIndex
        If SelInd < 0 Then Exit Sub
        ' Same offset as the start plate: combo index 1 maps to BearingPlates(0).
        STI = CBX_EndPlate.SelectedIndex - 1
        If STI < 0 Then
            STR3D(SelInd).AttachedEndPlateTag = "-1"
        Else
            STR3D(SelInd).AttachedEndPlateTag = Project3D.BearingPlates(STI).TAG

        End If
        If IsUpdating = False Then HasChanged(SelInd) = True

    End Sub

    Private Sub CBX_StrutType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StrutType.SelectedIndexChanged
        ' Math.Max turns the -1 seen while the combo is cleared into type 0, so the section list
        ' is never asked for a negative type.
        Update_SECLIST(Math.Max(0, CBX_StrutType.SelectedIndex))
        Dim V_Hyd As Boolean

        Select Case CBX_StrutType.SelectedIndex
            Case 1 'Hyd

                V_Hyd = True

            Case Else 'HTH_P, NOT HYD
        End Select
        ' The hydraulic detail button is shown only when the strut type is 1.
        BTN_EDIT_HYD.Visible = V_Hyd
        If IsUpdating = False Then
            Dim Ind As Integer = LST_Struts.SelectedIndex
            HasChanged(Ind) = True

        End If
    End Sub
    ''' <summary>
    ''' Handles both SelectionChangeCommitted and Validated, so one choice can pass through twice;
    ''' the second pass sees the same type and does not reset the section.
    ''' </summary>
    Private Sub CBX_StrutType_Value(sender As Object, e As EventArgs) Handles CBX_StrutType.SelectionChangeCommitted, CBX_StrutType.Validated

        Dim Indd, ITY As Integer

        Indd = LST_Struts.SelectedIndex

        ITY = STR3D(Indd).StrutSectionType
        STR3D(Indd).StrutSectionType = CBX_StrutType.SelectedIndex
        Update_SECLIST(CBX_StrutType.SelectedIndex)
        ' A section index means something only within its own collection. For example, switching
        ' from type 0 to type 2 moves CBX_SEC to the first timber section instead of keeping a
        ' steel strut index.
        If STR3D(Indd).StrutSectionType <> ITY Then CBX_SEC.SelectedIndex = 0

        If IsUpdating = False Then HasChanged(Indd) = True

    End Sub
    ''' <summary>
    ''' Maps the general type index to group visibility: 0 shows GRB_2, 1 shows GRB_5, 2 shows
    ''' GRB_SPLAYS, 3 shows GRB_SPLAYS and GRB_SPLAY_START, 4 shows only GRB_1, and 5 hides GRB_1
    ''' and shows GRB_DECK. GRB_1 is visible for every index except 5.
    ''' </summary>
    Private Sub CBX_GENERALTYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GENERALTYPE.SelectedIndexChanged
        Dim V_Timb, H_Timb, LVOID, V_Splay, V_Groups, Deck As Boolean


        LVOID = True

        Select Case CBX_GENERALTYPE.SelectedIndex
            Case 0
                V_Timb = True
            Case 1
                H_Timb = True
            Case 2
                V_Splay = True
            Case 3
                Deck = True
                V_Splay = True
            Case 4

            Case 5

                V_Groups = True
                LVOID = False

        End Select

        GRB_1.Visible = LVOID
        GRB_2.Visible = V_Timb
        GRB_5.Visible = H_Timb
        GRB_SPLAYS.Visible = V_Splay
        GRB_SPLAY_START.Visible = Deck
        GRB_DECK.Visible = V_Groups

    End Sub
    Private Sub CBX_GENERALTYPE_Value(sender As Object, e As EventArgs) Handles CBX_GENERALTYPE.SelectionChangeCommitted, CBX_GENERALTYPE.Validated

        Dim Indd, ITY As Integer

        Indd = LST_Struts.SelectedIndex

        ITY = STR3D(Indd).GENERALTYPE

        ' Stores the combo index as the strut's general type code, using the same 0 to 5 numbering
        ' as the visibility switch above.
        STR3D(Indd).GENERALTYPE = CBX_GENERALTYPE.SelectedIndex


        If IsUpdating = False Then HasChanged(Indd) = True


    End Sub
    ''' <summary>
    ''' Entries after "Not selected" map to STR3D in order. Combo index 1 stores STR3D(0).Tag as the
    ''' strut's end connection; index 0 or -1 stores "-1".
    ''' </summary>
    Private Sub CBX_SPLAY_CONNECT_ValueChanged(sender As Object, e As EventArgs) Handles CBX_SPLAY_CONNECT.SelectionChangeCommitted, CBX_SPLAY_CONNECT.Validated

        Dim SLC As Integer
        Dim Indd As Integer
        Indd = LST_Struts.SelectedIndex

        SLC = CBX_SPLAY_CONNECT.SelectedIndex
        If SLC <= 0 Then
            STR3D(Indd).EndConnectionItemTag = "-1"

        Else
            SLC = SLC - 1
            STR3D(Indd).EndConnectionItemTag = STR3D(SLC).Tag

        End If
        If IsUpdating = False Then HasChanged(Indd) = True


    End Sub

    ''' <summary>
    ''' Stores whether the end splay offset is measured from the end of the connected item.
    ''' </summary>
    Private Sub CHK_SPLAY_OffsetFromEnd_Click(sender As Object, e As EventArgs) Handles CHK_SPLAY_OffsetFromEnd.Click
        Dim Indd As Integer
        Indd = LST_Struts.SelectedIndex
        If Indd < 0 Then Exit Sub

        STR3D(Indd).OffsetFromEnd = CHK_SPLAY_OffsetFromEnd.Checked
        If IsUpdating = False Then HasChanged(Indd) = True


    End Sub
    ''' <summary>
    ''' Same index mapping as CBX_SPLAY_CONNECT, but it writes the start connection tag.
    ''' </summary>
    Private Sub CBX_SPLAY_CONNECT_START_ValueChanged(sender As Object, e As EventArgs) Handles CBX_SPLAY_CONNECT_START.SelectionChangeCommitted, CBX_SPLAY_CONNECT_START.Validated

        Dim SLC As Integer
        Dim Indd As Integer
        Indd = LST_Struts.SelectedIndex

        SLC = CBX_SPLAY_CONNECT_START.SelectedIndex
        If SLC <= 0 Then
            STR3D(Indd).StartConnectionItemTag = "-1"

        Else
            SLC = SLC - 1
            STR3D(Indd).StartConnectionItemTag = STR3D(SLC).Tag

        End If
        If IsUpdating = False Then HasChanged(Indd) = True


    End Sub
    ''' <summary>
    ''' Start side of CHK_SPLAY_OffsetFromEnd_Click.
    ''' </summary>
    Private Sub CHK_SPLAY_OffsetFromEnd_Start_Click(sender As Object, e As EventArgs) Handles CHK_SPLAY_OffsetFromEnd_Start.Click
        Dim Indd As Integer
        Indd = LST_Struts.SelectedIndex
        If Indd < 0 Then Exit Sub

        STR3D(Indd).OffsetStartFromEnd = CHK_SPLAY_OffsetFromEnd_Start.Checked
        If IsUpdating = False Then HasChanged(Indd) = True


    End Sub

    ''' <summary>
    ''' Only column 1 (design comments) is handled. The row index is the stage number. If the strut
    ''' has no properties for that stage, a new object tagged with the row is created, and it is
    ''' added to the strut only when the editor confirms. An existing object is not added again.
    ''' </summary>
    Private Sub DGR_ACT_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGR_ACT.CellContentClick
        Dim SACT As Integer = LST_Struts.SelectedIndex
        If SACT < 0 Then Return
        Dim CL As Integer = e.ColumnIndex
        Select Case CL
            Case 1 'view DESIGN COMMENTS
                Dim STG_PROPERTY As SupportStageProperties = STR3D(SACT).GetStageProperties(e.RowIndex, True)
                Dim NEW_STG As Boolean
                If STG_PROPERTY Is Nothing Then
                    STG_PROPERTY = New SupportStageProperties
                    STG_PROPERTY.MyN = e.RowIndex
                    NEW_STG = True
                End If
                Dim WL_STG_EDITOR As New FRM_SupportStageProperties(STG_PROPERTY)
                If WL_STG_EDITOR.GetVals Then
                    If NEW_STG Then
                        STR3D(SACT).AddNewStageProperties(e.RowIndex, STG_PROPERTY)
                    Else
                    End If


                End If
        End Select
    End Sub
    ''' <summary>
    ''' Type 0 leaves only "Not selected" and hides the item combo. Type 1 lists the names of the 3D
    ''' slabs after it, so Slabs3D(i) sits at combo index i + 1.
    ''' </summary>
    Private Sub CBX_END_CONNECT_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_END_CONNECT_TYPE.SelectedIndexChanged
        Select Case CBX_END_CONNECT_TYPE.SelectedIndex
            Case 0
                CBX_END_ITEM_RAKER.Items.Clear()
                CBX_END_ITEM_RAKER.Items.Add("Not selected")
                CBX_END_ITEM_RAKER.Visible = False
            Case 1 'splay wall
                CBX_END_ITEM_RAKER.Items.Clear()
                CBX_END_ITEM_RAKER.Items.Add("Not selected")
                For Each RK In Project3D.Slabs3D
                    CBX_END_ITEM_RAKER.Items.Add(RK.Name)

                Next

                CBX_END_ITEM_RAKER.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs on SelectedValueChanged, including programmatic changes, and does not set HasChanged.
    ''' </summary>
    Private Sub CBX_END_CONNECT_TYPE_SelectedValCommit(sender As Object, e As EventArgs) Handles CBX_END_CONNECT_TYPE.SelectedValueChanged

        Dim Ind As Integer = LST_Struts.SelectedIndex
        If Ind < 0 Then Exit Sub

        STR3D(Ind).ConnectEndItemType = CBX_END_CONNECT_TYPE.SelectedIndex

        ' Clamps the -1 seen during clearing to type 0.
        STR3D(Ind).ConnectEndItemType = Math.Max(STR3D(Ind).ConnectEndItemType, 0)

    End Sub

    ''' <summary>
    ''' Here an empty string, not "-1", marks an end with no connected item.
    ''' </summary>
    Private Sub CBX_END_ITEM_RAKER_SelectedValChanged(sender As Object, e As EventArgs) Handles CBX_END_ITEM_RAKER.SelectedValueChanged

        Dim Ind As Integer = LST_Struts.SelectedIndex
        If Ind < 0 Then Exit Sub

        Select Case CBX_END_CONNECT_TYPE.SelectedIndex
            Case 0
                STR3D(Ind).EndConnectionItemTag = ""
            Case 1 'SPLAY
                Dim sl As Integer
                sl = CBX_END_ITEM_RAKER.SelectedIndex
                sl -= 1
                If sl < 0 Then
                    STR3D(Ind).EndConnectionItemTag = ""
                Else
                    ' Index shifted past "Not selected": combo index 2 stores Slabs3D(1).Tag.
                    STR3D(Ind).EndConnectionItemTag = Project3D.Slabs3D(sl).Tag
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Offset panel 1 is shown only for deck start connection index 0.
    ''' </summary>
    Private Sub CBX_DECK_START_CONNECT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DECK_START_CONNECT.SelectedIndexChanged
        Select Case CBX_DECK_START_CONNECT.SelectedIndex
            Case 0
                PAN_DECK_OFF1.Visible = True
            Case 1

                PAN_DECK_OFF1.Visible = False

        End Select
    End Sub

    Private Sub CBX_DECK_START_CONNECT_SelectCommit(sender As Object, e As EventArgs) Handles CBX_DECK_START_CONNECT.SelectionChangeCommitted
        Dim Ind As Integer = LST_Struts.SelectedIndex

        Try

            ' Deck types are stored as 2 + index, so combo index 0 becomes 2 and 1 becomes 3.
            ' UpdateDeckParam subtracts the 2 again.
            STR3D(Ind).ConnectStartItemType = 2 + CBX_DECK_START_CONNECT.SelectedIndex
            If IsUpdating = False Then HasChanged(Ind) = True


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Offset panel 2 is shown only for deck end connection index 0.
    ''' </summary>
    Private Sub CBX_DECK_END_CONNECT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DECK_END_CONNECT.SelectedIndexChanged
        Select Case CBX_DECK_END_CONNECT.SelectedIndex
            Case 0
                PAN_DECK_OFF2.Visible = True
            Case 1

                PAN_DECK_OFF2.Visible = False

        End Select
    End Sub

    Private Sub CBX_DECK_END_CONNECT_SelectCommit(sender As Object, e As EventArgs) Handles CBX_DECK_END_CONNECT.SelectionChangeCommitted
        Dim Ind As Integer = LST_Struts.SelectedIndex

        Try

            ' Same +2 encoding as the start side.
            STR3D(Ind).ConnectEndItemType = 2 + CBX_DECK_END_CONNECT.SelectedIndex
            If IsUpdating = False Then HasChanged(Ind) = True


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared by both offset boxes, so both offsets are rewritten whichever box was left. The
    ''' stored values are then echoed into TXT_Coff1 and TXT_Coff2 to keep those displays in step.
    ''' </summary>
    Private Sub TXT_Off12VALidated(sender As Object, e As EventArgs) Handles TXT_Off22.Validated, TXT_Off12.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim ind As Integer
            Dim WLI As Integer

            ind = LST_Struts.SelectedIndex
            WLI = STR3D(ind).WL1_Index

            STR3D(ind).WL1_Index = WLI

            STR3D(ind).OFFset1 = TXT_Off12.Text
            STR3D(ind).OFFset2 = TXT_Off22.Text

            TXT_Coff1.Text = STR3D(ind).OFFset1
            TXT_Coff2.Text = STR3D(ind).OFFset2
            If IsUpdating = False Then HasChanged(ind) = True

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_z1VALidated(sender As Object, e As EventArgs) Handles TXT_Z1.Validated
        ErrorProvider1.SetError(sender, "")
        Try

            Dim ind As Integer


            ind = LST_Struts.SelectedIndex

            ' Implicit conversion of the text; a non-numeric entry throws and leaves z1 unchanged.
            STR3D(ind).z1 = TXT_Z1.Text
            If IsUpdating = False Then HasChanged(ind) = True

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_z2VALidated(sender As Object, e As EventArgs) Handles TXT_Z2.Validated
        ErrorProvider1.SetError(sender, "")
        Try

            Dim ind As Integer

            ind = LST_Struts.SelectedIndex

            STR3D(ind).z2 = TXT_Z2.Text
            If IsUpdating = False Then HasChanged(ind) = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The selector is told to list rakers when the deck start combo is past index 0, and it
    ''' receives the current tag. After it confirms, the label is refreshed from the strut's
    ''' StartConnectionItemTag.
    ''' </summary>
    Private Sub BTN_DECK_START_ITEM_Click(sender As Object, e As EventArgs) Handles BTN_DECK_START_ITEM.Click
        Dim ind As Integer

        ind = LST_Struts.SelectedIndex

        Dim UseRaker As Boolean = False
        If CBX_DECK_START_CONNECT.SelectedIndex > 0 Then UseRaker = True 'raker
        Dim Selitem As New FRM_WallSegmentItemSelect(UseRaker, STR3D(ind).StartConnectionItemTag)

        If Selitem.GetVALS Then
            LAB_START_ITEM.Text = STR3D(ind).StartConnectionItemTag
        End If

    End Sub

    ''' <summary>
    ''' End-side counterpart of BTN_DECK_START_ITEM_Click.
    ''' </summary>
    Private Sub BTN_DECK_END_ITEM_Click(sender As Object, e As EventArgs) Handles BTN_DECK_END_ITEM.Click
        Dim ind As Integer

        ind = LST_Struts.SelectedIndex

        Dim UseRaker As Boolean = False
        If CBX_DECK_END_CONNECT.SelectedIndex > 0 Then UseRaker = True 'raker

        Dim Selitem As New FRM_WallSegmentItemSelect(UseRaker, STR3D(ind).EndConnectionItemTag)

        If Selitem.GetVALS Then
            LAB_END_ITEM.Text = STR3D(ind).EndConnectionItemTag
        End If

    End Sub


    ''' <summary>
    ''' Fills the deck controls from strut o. Setting SelectedIndex in code raises
    ''' SelectedIndexChanged (panel visibility) but not SelectionChangeCommitted, so loading does
    ''' not write back to the strut.
    ''' </summary>
    Private Sub UpdateDeckParam(ByRef o As MOD_Struts3D.Strut3DD)

        Dim connectindex As Integer
        'from wall section
        connectindex = Math.Max(o.ConnectStartItemType - 2, 0)

        ' Max guards non-deck types: a stored 3 selects index 1, while a stored 0 or 1 would give
        ' a negative index and is clamped to 0.
        CBX_DECK_START_CONNECT.SelectedIndex = connectindex


        TXT_Off12.Text = o.OFFset1
        TXT_Z1.Text = o.z1

        connectindex = Math.Max(o.ConnectEndItemType - 2, 0)
        CBX_DECK_END_CONNECT.SelectedIndex = connectindex

        TXT_Off22.Text = o.OFFset2
        TXT_Z2.Text = o.z2


        LAB_END_ITEM.Text = o.EndConnectionItemTag
        LAB_START_ITEM.Text = o.StartConnectionItemTag


    End Sub


    ''' <summary>
    ''' Passes the strut's MyConnect object to the connector form.
    ''' </summary>
    Private Sub BTN_Connections_Click(sender As Object, e As EventArgs) Handles BTN_Connections.Click
        Dim ind As Integer
        ind = LST_Struts.SelectedIndex
        If ind < 0 Then Exit Sub

        Dim CONNEC As New FRM_ElementConnector(STR3D(ind).MyConnect)

    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only on user choices, so loading the combo does not overwrite
    ''' the stored fixity.
    ''' </summary>
    Private Sub CBX_StartFixity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StartFixity.SelectionChangeCommitted

        Dim ind As Integer
        ind = LST_Struts.SelectedIndex
        If ind < 0 Then Exit Sub
        STR3D(ind).StartConnectionFixity = CBX_StartFixity.SelectedIndex

    End Sub

    ''' <summary>
    ''' End fixity counterpart; like the start handler, it does not set HasChanged.
    ''' </summary>
    Private Sub CBX_EndFixity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_EndFixity.SelectionChangeCommitted
        Dim ind As Integer
        ind = LST_Struts.SelectedIndex
        If ind < 0 Then Exit Sub

        STR3D(ind).EndConnectionFixity = CBX_EndFixity.SelectedIndex

    End Sub

End Class
End Namespace
