' Edits a working list of 3D struts in a modal dialog and writes the edits back to the caller's
' list and project. The main constructor copies each caller strut into STR3D and fills the combo
' boxes with nodes, sections, bearing plates and wale segments. It then shows itself and, if
' GetValues is True, replaces the caller's list with the edited copies and runs the project's
' regeneration steps. UpdateSTR_3D loads one strut into the controls while IsUpdating is held
' True, and event handlers write control changes back to the STR3D entry selected in LST_Struts.
' Splay connection combos keep "Not connected" at index 0, so their indices are one above the
' strut list index.
#Disable Warning IDE1006

Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_Slabs3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_UNDO

Namespace DEEPEX2014
Partial Public Class FRM_3DStruts
    Inherits Form

    ''' <summary>
    ''' Working copies edited by the form. The caller's list is only replaced from these after the
    ''' dialog closes with GetValues True.
    ''' </summary>
    Public STR3D As New List(Of Strut3DD)

    ''' <summary>
    ''' One flag per strut, all False at construction. It is passed to
    ''' RegenOnlyChangedStrutConnections after the dialog so that only flagged struts have their
    ''' connections regenerated.
    ''' </summary>
    Dim HasChanged As New List(Of Boolean)
    ''' <summary>
    ''' Builds the form and registers its controls into the given XML node. It loads no strut data
    ''' and does not show the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer. 
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' nS is the strut selected on opening, L is the caller's list and P3 is the project. The
    ''' constructor calls ShowDialog itself, so it blocks until the form closes and then performs
    ''' the write-back.
    ''' </summary>
    Friend Sub New(ByRef nS As Integer, ByRef L As List(Of Strut3DD), ByRef P3 As Project3D_Deep)

        ' This call is required by the designer. 
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Project snapshot taken before the dialog can change anything.
        MyBackUp.BackUpProject(P3, 34, Nothing)
        Dim int_max As Integer
        Dim i As Integer

        Try
            ' An empty list gives int_max of -1, and so does a list of Nothing through the caught
            ' exception. That value disables the editing controls and skips the write-back loop.
            int_max = L.Count - 1
            For i = 0 To int_max
                HasChanged.Add(False)
            Next
        Catch ex As Exception
            int_max = -1
        End Try
        ' Held True while the controls are filled below.
        IsUpdating = True

        Try
            Update_NODES(P3.NODES)
        Catch ex As Exception

        End Try
        Try
            ' If nS is out of range, for example -1, the exception is swallowed and the section
            ' list stays unfilled.
            Update_SECLIST(L(nS).StrutSectionType)
        Catch ex As Exception

        End Try
        Try
            UpdateBearingPlateCBX(CBX_EndPlate, Project3D.BearingPlates)
            UpdateBearingPlateCBX(CBX_StartPlate, Project3D.BearingPlates)
        Catch ex As Exception

        End Try
        Try
            Update_WaleSegs()
        Catch ex As Exception

        End Try

        STR3D.Clear()

        If int_max >= 0 Then

            For i = 0 To int_max
                ' Each entry is a fresh Strut3DD filled by CopyTo from the caller's strut at the
                ' same index. This keeps STR3D(i), L(i) and HasChanged(i) aligned.
                STR3D.Add(New Strut3DD(False, Project3D))
                L(i).CopyTo(STR3D(i), True)

            Next

            LST_Struts.Enabled = True
            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
            BTNdelete.Enabled = True
        Else
            LST_Struts.Enabled = False
            GBR_0.Enabled = False
            GRB_1.Enabled = False
            GRB_2.Enabled = False
            BTNdelete.Enabled = False
        End If

        Label14.Text = Project3D.GeneralInfo.UnitL
        Try

            update_str3Dlist(STR3D)
            ' A negative nS leaves no strut selected.
            If nS >= 0 Then
                LST_Struts.SelectedIndex = nS
            Else

            End If

        Catch ex As Exception

        End Try

        IsUpdating = False
        ' Modal call. Everything after it runs once the form has closed.
        Me.ShowDialog()

        ' When GetValues is not True, L is left untouched and no regeneration happens.
        If GetValues = True Then
            L.Clear()
            If int_max >= 0 Then
                For i = 0 To int_max
                    Dim SECMAT As Integer
                    Try
                        ' A missing IsActive array makes GetUpperBound throw, and the array is
                        ' then created with one element.
                        SECMAT = STR3D(i).IsActive.GetUpperBound(0)

                    Catch ex As Exception
                        SECMAT = 0
                        ReDim Preserve STR3D(i).IsActive(SECMAT)
                    End Try
                    ReDim Preserve STR3D(i).IsActive(SECMAT)
                    ' Each strut's length points are recomputed against P3's nodes, general info
                    ' and wale segments before it is returned to the caller.
                    STR3D(i).RepositiionLengthPoints(1, P3.NODES, P3.GeneralInfo, P3.WaleSegments, P3)

                    ' L is rebuilt from the form's own STR3D instances.
                    L.Add(STR3D(i))

                Next
            End If

            ' Regeneration runs in this order. Wale tags are set from the index fields before tag
            ' consistency is checked. Then connections of flagged struts, supports, draw nodes and
            ' lowest stage levels are rebuilt, and the 3D FEM model is refreshed last.
            P3.SetStrut3DWaleTagsFromIndexes(L, True)
            P3.CheckStrutsTagsForDifferentWalerIndex()
            SteelConnectionGenerator.RegenOnlyChangedStrutConnections(False, P3, HasChanged)
            P3.UpdateSupportsInModel(False)
            P3.ResetStrutAnchorWalerDrawNodes()
            P3.RegenLowestStageLevels()
            P3.RegenViewLimitsNow = True
            ' The static database reference is pointed at this project's global database before
            ' update3DFEM runs.
            DeepExLink.DeepExEntity.dbRef = P3.DxLinkWrap.internalProject.GlobalProjectDB
            P3.update3DFEM(2)
        End If
    End Sub


    ''' <summary>
    ''' Loads strut S into every control. It also normalizes S along the way: WL1_Index and
    ''' WL2_Index are clamped to at least 0, and a missing IsActive array is created.
    ''' </summary>
    Private Sub UpdateSTR_3D(ByRef S As Strut3DD, ByRef P3 As Project3D_Deep)


        IsUpdating = True
        Dim str3d_name As String

        Dim GM As Boolean
        ' GenMultiple is captured now and restored at the end. Checking RB_UseWale1 below fires
        ' its handler, which clears GenMultiple while RB_UseWale2 is not yet checked.
        GM = S.GenMultiple
        Dim Typ As Integer
        ' The type is read before the section list and type combo change, then written back. S
        ' therefore keeps its original section type whatever those steps do.
        Typ = S.StrutSectionType
        Update_SECLIST(S.StrutSectionType)
        CBX_StrutType.SelectedIndex = Typ
        S.StrutSectionType = Typ


        Try
            ' An out-of-range SP_Index falls back to the first section.
            CBX_SEC.SelectedIndex = S.SP_Index
        Catch ex As Exception
            CBX_SEC.SelectedIndex = 0
        End Try

        TXT_Name.Text = S.Name
        TXT_Coff1.Text = S.OFFset1
        TXT_Coff2.Text = S.OFFset2
        TXT_S.Text = S.S
        CHK_GenMult.Checked = S.GenMultiple

        ' Generating multiples is only offered when both ends sit on wales.
        If Not S.UseWaleN1 Or Not S.UseWaleN2 Then
            CHK_GenMult.Checked = False
            S.GenMultiple = False
            GRB_Mult.Enabled = False
        End If

        Try
            CBX_WS1.SelectedIndex = Math.Max(S.WL1_Index, 0)
        Catch ex As Exception

        End Try

        If S.UseWaleN1 Then

            IsUpdating = True
            RB_UseWale1.Checked = True
            RB_GenNode1.Checked = False
            CBX_WS1_N.Enabled = True
            CBX_WS1.Enabled = True
            TXT_Coff1.Enabled = True
            CBX_GNode1.Enabled = False
            Try

                S.WL1_Index = Math.Max(S.WL1_Index, 0)
                Dim tempN As Integer
                tempN = S.N1
                ' N1 is matched against the segment's end nodes: segment N1 maps to item 0,
                ' segment N2 to item 1, and anything else to item 0. For example, with segment
                ' nodes 4 and 9 and a strut N1 of 9, item 1 is selected.
                If tempN = P3.WaleSegments(S.WL1_Index).N1 Then

                    CBX_WS1_N.SelectedIndex = 0


                ElseIf tempN = P3.WaleSegments(S.WL1_Index).N2 Then

                    CBX_WS1_N.SelectedIndex = 1

                Else
                    CBX_WS1_N.SelectedIndex = 0
                End If


            Catch ex As Exception
                CBX_WS1_N.SelectedIndex = 0

            End Try

        Else
            RB_GenNode1.Checked = True
            RB_UseWale1.Checked = False
            CBX_WS1_N.Enabled = False
            CBX_WS1.Enabled = False
            TXT_Coff1.Enabled = False
            CBX_GNode1.Enabled = True
            ' CBX_GNode1 lists every project node in order, so N1 is used directly as the item
            ' index.
            CBX_GNode1.SelectedIndex = S.N1
        End If

        IsUpdating = True
        Try
            S.WL2_Index = Math.Max(S.WL2_Index, 0)
            CBX_WS2.SelectedIndex = Math.Max(S.WL2_Index, 0)
            IsUpdating = True
        Catch ex As Exception

        End Try
        ' Type 3 forces end 2 onto a general node and hides GRB_1 and GRB_2. Type 5 is handled by
        ' UpdateDeckParam. All other types follow UseWaleN2.
        Select Case S.GENERALTYPE
            Case 3
                RB_GenNode2.Checked = True
                RB_UseWale2.Checked = False
                CBX_WS2_N.Enabled = False
                CBX_WS2.Enabled = False
                TXT_Coff2.Enabled = False
                CBX_GNode2.Enabled = True
                CBX_GNode2.SelectedIndex = Math.Max(S.N2, 0)
                GRB_1.Visible = False
                GRB_2.Visible = False
                GRB_Mult.Enabled = False

            Case 5 'wall panel/deck
                UpdateDeckParam(S)

            Case Else

                If S.UseWaleN2 Then
                    RB_UseWale2.Checked = True
                    RB_GenNode2.Checked = False
                    CBX_WS2_N.Enabled = True
                    CBX_WS2.Enabled = True
                    TXT_Coff2.Enabled = True
                    CBX_GNode2.Enabled = False

                    ' CBX_WS2_N is rebuilt here from the segment's end node names. CBX_WS1_N, by
                    ' contrast, is filled by CBX_WS1's change handler.
                    CBX_WS2_N.Items.Clear()
                    str3d_name = P3.NODES(P3.WaleSegments(S.WL2_Index).N1).Name
                    CBX_WS2_N.Items.Add(str3d_name)
                    str3d_name = P3.NODES(P3.WaleSegments(S.WL2_Index).N2).Name
                    CBX_WS2_N.Items.Add(str3d_name)
                    Try
                        Dim tempN As Integer
                        tempN = S.N2
                        If tempN = P3.WaleSegments(S.WL2_Index).N1 Then

                            CBX_WS2_N.SelectedIndex = 0


                        ElseIf tempN = P3.WaleSegments(S.WL2_Index).N2 Then

                            CBX_WS2_N.SelectedIndex = 1

                        Else
                            CBX_WS2_N.SelectedIndex = 0
                        End If
                    Catch ex As Exception
                        CBX_WS2_N.SelectedIndex = 0
                    End Try
                    IsUpdating = True
                Else
                    RB_GenNode2.Checked = True
                    RB_UseWale2.Checked = False
                    CBX_WS2_N.Enabled = False
                    CBX_WS2.Enabled = False
                    TXT_Coff2.Enabled = False
                    CBX_GNode2.Enabled = True
                    CBX_GNode2.SelectedIndex = S.N2
                End If

                If S.UseWaleN1 And S.UseWaleN2 Then
                    GRB_Mult.Enabled = True

                End If

        End Select


        CHK_GenMult.Checked = GM
        S.GenMultiple = GM


        CHK_userAct.Checked = S.UserActive


        Try
            CHK_userAct.Checked = S.UserActive
            DGR_ACT.Rows.Clear()

            Dim LIMIT As Integer

            ' A missing IsActive array is created with a single True entry, so the grid shows one
            ' row.
            Try
                LIMIT = S.IsActive.GetUpperBound(0)
            Catch ex As Exception
                LIMIT = 0
                ReDim S.IsActive(0)
                S.IsActive(0) = True
            End Try

            Dim i As Integer
            ' Adds one grid row per IsActive entry. The header shows the row number, column 0
            ' holds 1 or 0, and column 1 holds "Edit".
            For i = 0 To LIMIT
                DGR_ACT.Rows.Add()
                DGR_ACT.Rows(i).HeaderCell.Value = i.ToString

                If S.IsActive(i) Then
                    DGR_ACT.Item(0, i).Value = 1
                Else
                    DGR_ACT.Item(0, i).Value = 0
                End If
                DGR_ACT.Item(1, i).Value = "Edit"

            Next
        Catch ex As Exception

        End Try
        TXT_AngleZ.Text = S.AngleZ
        TXT_AngleXY.Text = S.AngleXY
        CBX_GENERALTYPE.SelectedIndex = S.GENERALTYPE
        TXT_SPLAY_OFFSET.Text = S.OFFset2
        TXT_Luser.Text = S.Luser
        CHK_UserL.Checked = S.UseCustomL
        UpdateSelectedBearingPlateIndexEnd(S, Project3D.BearingPlates, CBX_EndPlate)
        UpdateSelectedBearingPlateIndexStart(S, Project3D.BearingPlates, CBX_StartPlate)
        UpdateStrutListForSplay(STR3D, CBX_SPLAY_CONNECT)
        UpdateStrutListForSplay(STR3D, CBX_SPLAY_CONNECT_START)

        CHK_SPLAY_OffsetFromEnd.Checked = S.OffsetFromEnd


        ' The +1 skips the "Not connected" item, so a returned -1 becomes 0 and selects "Not
        ' connected".
        Dim index As Integer = Strut3DD.ReturnIndexFromTag(STR3D, S.EndConnectionItemTag)
        index += 1
        CBX_SPLAY_CONNECT.SelectedIndex = index

        index = Strut3DD.ReturnIndexFromTag(STR3D, S.StartConnectionItemTag)
        index += 1
        CBX_SPLAY_CONNECT_START.SelectedIndex = index

        TXT_SPLAY_OFFSET1.Text = S.OFFset1


        CBX_END_CONNECT_TYPE.SelectedIndex = S.ConnectEndItemType

        ' A slab index gets the same +1 shift as the splay combos. For type 2, the item combo is
        ' left as it is.
        Select Case S.ConnectEndItemType
            Case 0 'raker
                CBX_END_ITEM_RAKER.SelectedIndex = 0
            Case 1 'slab

                Dim ind As Integer = Slab3D.ReturnIndexFromTag(Project3D.Slabs3D, S.EndConnectionItemTag)
                ind = ind + 1
                CBX_END_ITEM_RAKER.SelectedIndex = ind
            Case 2


        End Select
        LAB_END_ITEM.Text = S.EndConnectionItemTag
        LAB_START_ITEM.Text = S.StartConnectionItemTag

        CBX_StartFixity.SelectedIndex = S.StartConnectionFixity
        CBX_EndFixity.SelectedIndex = S.EndConnectionFixity
        IsUpdating = False 'on exit

    End Sub

    Private Sub Update_SECLIST(ByVal Typ As Integer)
        UpdateStrutSections(Typ)


    End Sub

    ''' <summary>
    ''' Item 0 is "Not connected", followed by strut names in list order. The combo index is
    ''' therefore the list index plus 1.
    ''' </summary>
    Private Sub UpdateStrutListForSplay(ByRef S As List(Of Strut3DD), ByRef c As ComboBox)

        c.Items.Clear()
        c.Items.Add("Not connected")
        For Each _S In S
            c.Items.Add(_S.Name)
        Next


    End Sub
    ''' <summary>
    ''' Reverse of the +1 mapping: a combo index of 0 or less stores the tag "-1". The target is the
    ''' STR3D entry selected in LST_Struts, so a strut must be selected.
    ''' </summary>
    Private Sub GetStrutSplayTagBasedOnIndex(ByRef S As List(Of Strut3DD), ByRef c As ComboBox)

        Dim index As Integer
        index = LST_Struts.SelectedIndex
        Dim ind As Integer
        ind = c.SelectedIndex - 1 'as first entry is "Not connected"
        If ind < 0 Then
            STR3D(index).EndConnectionItemTag = "-1"
        Else
            STR3D(index).EndConnectionItemTag = S(ind).Tag
        End If

    End Sub
    ''' <summary>
    ''' Same mapping as GetStrutSplayTagBasedOnIndex, but it writes the start connection tag.
    ''' </summary>
    Private Sub GetStrutSplayStartTagBasedOnIndex(ByRef S As List(Of Strut3DD), ByRef c As ComboBox)

        Dim index As Integer
        index = LST_Struts.SelectedIndex
        Dim ind As Integer
        ind = c.SelectedIndex - 1 'as first is "Not connected"
        If ind < 0 Then
            STR3D(index).StartConnectionItemTag = "-1"
        Else
            STR3D(index).StartConnectionItemTag = S(ind).Tag
        End If

    End Sub
    ''' <summary>
    ''' Both wale combos receive the segment names in the same order, so each combo index equals the
    ''' WaleSegments index. If filling fails, the wale radio buttons are disabled.
    ''' </summary>
    Private Sub Update_WaleSegs()

        Try
            Dim i As Integer
            For i = 0 To Project3D.WaleSegments.Count - 1
                CBX_WS1.Items.Add(Project3D.WaleSegments(i).Name)
                CBX_WS2.Items.Add(Project3D.WaleSegments(i).Name)
            Next
        Catch ex As Exception
            RB_UseWale1.Enabled = False
            RB_UseWale2.Enabled = False

        End Try

    End Sub

    ''' <summary>
    ''' Names are added in STR3D order, so LST_Struts.SelectedIndex indexes STR3D directly.
    ''' </summary>
    Private Sub update_str3Dlist(ByRef S As List(Of Strut3DD))
        Dim i As Integer

        Try
            For i = 0 To S.Count - 1
                LST_Struts.Items.Add(S(i).Name)
            Next
            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
        Catch ex As Exception
            GBR_0.Enabled = False
            GRB_1.Enabled = False
            GRB_2.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Combo index equals node index, which is what UpdateSTR_3D relies on when it assigns N1 and
    ''' N2 as SelectedIndex.
    ''' </summary>
    Private Sub Update_NODES(ByVal N As List(Of NODE))
        Dim i As Integer
        Try

            For i = 0 To N.Count - 1
                CBX_GNode1.Items.Add(N(i).Name)
                CBX_GNode2.Items.Add(N(i).Name)

            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds CBX_WS1_N with the chosen segment's two end node names. It then selects the entry
    ''' matching the current strut's N1.
    ''' </summary>
    Private Sub CBX_WS1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS1.SelectedIndexChanged
        Dim index As Integer
        index = CBX_WS1.SelectedIndex
        Dim n1ind, n2ind As Integer
        Dim str3d_name As String = ""
        Try
            CBX_WS1_N.Items.Clear()

        Catch ex As Exception

        End Try
        Try
            If index >= 0 Then
                n1ind = Project3D.WaleSegments(index).N1

            End If

            str3d_name = Project3D.NODES(n1ind).Name
            CBX_WS1_N.Items.Add(str3d_name)
            If index >= 0 Then
                n2ind = Project3D.WaleSegments(index).N2

            End If
            str3d_name = Project3D.NODES(n2ind).Name
            CBX_WS1_N.Items.Add(str3d_name)

            index = LST_Struts.SelectedIndex
            Dim tempN As Integer
            If index >= 0 Then
                ' If N1 matches neither end node, nothing is selected in the freshly cleared list.
                IsUpdating = True
                tempN = STR3D(index).N1
                If tempN = n1ind Then

                    CBX_WS1_N.SelectedIndex = 0


                ElseIf tempN = n2ind Then

                    CBX_WS1_N.SelectedIndex = 1
                End If

                IsUpdating = False


            End If

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Switching end 1 to a wale defaults the segment to WL1_Index, clamped at 0, and the end to
    ''' the segment's first node, but only if the strut was not already on a wale. This handler does
    ''' not check IsUpdating, so it also runs when UpdateSTR_3D sets the radio button.
    ''' </summary>
    Private Sub RB_UseWale1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_UseWale1.CheckedChanged
        Dim index As Integer

        If RB_UseWale1.Checked = True Then
            Try
                index = LST_Struts.SelectedIndex
                If STR3D(index).UseWaleN1 = False Then
                    CBX_WS1.SelectedIndex = Math.Max(0, STR3D(index).WL1_Index)
                    CBX_WS1_N.SelectedIndex = 0
                End If
                STR3D(index).UseWaleN1 = True
            Catch ex As Exception

            End Try

            CBX_WS1.Enabled = True
            CBX_WS1_N.Enabled = True
            TXT_Coff1.Enabled = True
            CBX_GNode1.Enabled = False
            If RB_UseWale1.Checked = True And RB_UseWale2.Checked = True Then
                GRB_Mult.Enabled = True
            Else
                GRB_Mult.Enabled = False
                ' With no strut selected, index is -1. Only the checkbox is cleared in that case;
                ' no strut is touched.
                If index >= 0 Then STR3D(index).GenMultiple = False
                CHK_GenMult.Checked = False
            End If

        End If
    End Sub

End Class
End Namespace
