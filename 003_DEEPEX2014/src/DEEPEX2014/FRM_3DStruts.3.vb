' Lets the user edit a list of 3D struts held in STR3D, where the selected index of LST_Struts is
' the index into STR3D and into the parallel HasChanged list of flags. Each strut end (1 and 2) is
' tied either to a general node chosen by its index in CBX_GNode, or to one of the two end nodes
' of a wale segment chosen through CBX_WS and CBX_WS_N; radio buttons switch between the two modes
' and enable the matching controls. Validated and SelectedIndexChanged handlers write into the
' selected strut as the user edits, and IsUpdating stops those writes and change flags while
' controls are being filled by code. OK copies every control into the selected strut through
' Get_Strut and hides the form. Nearly every handler swallows exceptions, so with no selection
' (index -1) their writes fail silently.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_3DStruts
    Inherits Form

    ''' <summary>
    ''' Switches end 1 to general-node mode. Unlike the wale radio handler, it always shows the
    ''' strut's stored N1 in the node combo instead of picking a default.
    ''' </summary>
    Private Sub RB_GenNode1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_GenNode1.CheckedChanged
        Dim i As Integer, N1 As Integer
        If Not (RB_GenNode1.Checked) Then Exit Sub

        ' With no selection, STR3D(-1) throws here and leaves i at -1.
        Try
            i = LST_Struts.SelectedIndex
            STR3D(i).UseWaleN1 = False
        Catch ex As Exception

        End Try

        ' Fails when nothing is selected, or when N1 is not a valid item index of the combo. In
        ' either case the fallback shows node 0 and, if a strut is selected, resets N1 to 0 to
        ' match.
        Try
            N1 = STR3D(i).N1
            CBX_GNode1.SelectedIndex = N1
        Catch ex As Exception
            CBX_GNode1.SelectedIndex = 0
            If i >= 0 Then STR3D(i).N1 = 0
        End Try
        ' Only the general-node combo stays editable for this end.
        CBX_WS1.Enabled = False
        CBX_WS1_N.Enabled = False
        TXT_Coff1.Enabled = False
        CBX_GNode1.Enabled = True

    End Sub

    ''' <summary>
    ''' Refills the end-node combo of end 2 with the names of the chosen segment's two nodes, so
    ''' item 0 always means segment N1 and item 1 means segment N2. With no segment chosen, n1 and
    ''' n2 stay 0 and node 0's name appears twice.
    ''' </summary>
    Private Sub CBX_WS2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS2.SelectedIndexChanged
        Dim IX As Integer = CBX_WS2.SelectedIndex
        Dim n1 As Integer, n2 As Integer

        Dim nodeName As String

        Try : CBX_WS2_N.Items.Clear() : Catch ex As Exception : End Try
        Try
            If Not (IX < 0) Then
                n1 = Project3D.WaleSegments(IX).N1
            End If
            nodeName = Project3D.NODES(n1).Name

            CBX_WS2_N.Items.Add(nodeName)

            If Not (IX < 0) Then
                n2 = Project3D.WaleSegments(IX).N2
            End If
            nodeName = Project3D.NODES(n2).Name

            CBX_WS2_N.Items.Add(nodeName)

            Dim i As Integer
            i = LST_Struts.SelectedIndex
            If i >= 0 Then
                ' IsUpdating keeps CBX_WS2_N_SelectedIndexChanged from overwriting N2 and flagging
                ' a change while the selection is restored.
                IsUpdating = True
                Dim w As Integer
                w = STR3D(i).N2
                ' Shows which end the strut already uses. For example, a segment from node 4 to
                ' node 7 with N2 = 7 selects item 1. If N2 matches neither node, nothing is
                ' selected, and if both nodes are equal the first case wins.
                Select Case w
                    Case n1 : CBX_WS2_N.SelectedIndex = 0
                    Case n2 : CBX_WS2_N.SelectedIndex = 1
                End Select
                IsUpdating = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches end 2 to wale mode. Only when the strut was not already in this mode does it pick a
    ''' segment and the first end node.
    ''' </summary>
    Private Sub RB_UseWale2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_UseWale2.CheckedChanged
        Dim i As Integer

        If Not (RB_UseWale2.Checked) Then Exit Sub

        Try
            i = LST_Struts.SelectedIndex
            If STR3D(i).UseWaleN2 = False Then
                ' A new strut stores WL2_Index = -1, and Math.Max turns that into segment 0.
                ' Setting the index refills the end-node combo through
                ' CBX_WS2_SelectedIndexChanged before item 0 is chosen.
                CBX_WS2.SelectedIndex = Math.Max(0, STR3D(i).WL2_Index)
                ' Triggers CBX_WS2_N_SelectedIndexChanged, which sets N2 from the stored WL2_Index
                ' and marks the strut changed.
                CBX_WS2_N.SelectedIndex = 0
            End If
            STR3D(i).UseWaleN2 = True
        Catch ex As Exception
        End Try

        CBX_WS2.Enabled = True
        CBX_WS2_N.Enabled = True
        TXT_Coff2.Enabled = True
        CBX_GNode2.Enabled = False

        ' VB applies "=" before And, so this test is simply "both ends use wales".
        If RB_UseWale1.Checked And RB_UseWale2.Checked = True Then

            GRB_Mult.Enabled = True

        Else

            GRB_Mult.Enabled = False     ' non si puo pensare di duplicare i puntoni lungo il walign se non si usano le staffe su piu punti ( devo poter dare 2 coefficients  
            ' Clears both the stored flag and the checkbox, so Get_Strut cannot write GenMultiple
            ' back as True.
            If i >= 0 Then STR3D(i).GenMultiple = False
            CHK_GenMult.Checked = False
        End If

    End Sub


    ''' <summary>
    ''' Mirror of RB_GenNode1_CheckedChanged for end 2, with the same fallback to node 0 when the
    ''' stored N2 cannot be shown.
    ''' </summary>
    Private Sub RB_GenNode2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_GenNode2.CheckedChanged
        Dim i As Integer, N2 As Integer
        If Not (RB_GenNode2.Checked) Then Exit Sub
        Try
            i = LST_Struts.SelectedIndex
            STR3D(i).UseWaleN2 = False
        Catch ex As Exception
        End Try
        Try
            N2 = STR3D(i).N2
            CBX_GNode2.SelectedIndex = N2
        Catch ex As Exception
            CBX_GNode2.SelectedIndex = 0
            If i >= 0 Then STR3D(i).N2 = 0
        End Try
        CBX_WS2.Enabled = False
        CBX_WS2_N.Enabled = False
        TXT_Coff2.Enabled = False

        CBX_GNode2.Enabled = True

    End Sub


    ''' <summary>
    ''' Loads the newly selected strut into the controls through UpdateSTR_3D. The edit groups and
    ''' Delete are enabled only if that call succeeds, so a selection of -1 leaves them unchanged.
    ''' </summary>
    Private Sub LST_Struts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Struts.SelectedIndexChanged
        Try
            Dim i As Integer = LST_Struts.SelectedIndex

            UpdateSTR_3D(STR3D(i), Project3D)

            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
            BTNdelete.Enabled = True
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The combo's item index is taken directly as the node number, the same mapping the radio
    ''' handlers use when they show N1.
    ''' </summary>
    Private Sub CBX_GNode1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GNode1.SelectedIndexChanged
        Try
            Dim i As Integer, in1 As Integer
            i = LST_Struts.SelectedIndex
            in1 = CBX_GNode1.SelectedIndex
            ' An index of -1, from a cleared combo or no strut selected, leaves N1 untouched.
            If (i >= 0 And in1 >= 0) Then STR3D(i).N1 = in1

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_GNode2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GNode2.SelectedIndexChanged
        Try
            Dim i As Integer, in2 As Integer
            i = LST_Struts.SelectedIndex
            in2 = CBX_GNode2.SelectedIndex
            If (i >= 0 And in2 >= 0) Then STR3D(i).N2 = in2
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies every control into strut S; BTNOk_Click is the only caller shown. Numeric fields get
    ''' text through VB's implicit conversion, so text that cannot be parsed throws out of this
    ''' method; only the name assignment is guarded.
    ''' </summary>
    Private Sub Get_Strut(S As Strut3DD, ByRef P3 As Project3D_Deep)
        Dim i1 As Integer, i2 As Integer, w As Integer
        Try
            S.Name = TXT_Name.Text
        Catch ex As Exception
            S.Name = " "
        End Try

        S.StrutSectionType = CBX_StrutType.SelectedIndex
        S.WL1_Index = CBX_WS1.SelectedIndex
        S.WL2_Index = CBX_WS2.SelectedIndex

        If RB_GenNode1.Checked Then
            S.UseWaleN1 = False

            i1 = CBX_GNode1.SelectedIndex
            ' With no node chosen, -1 becomes node 0.
            i1 = Math.Max(i1, 0)
            S.N1 = i1

        Else
            ' In wale mode the node comes from the segment. For example, segment 3 running from
            ' node 10 to node 12 gives N1 = 10, or 12 when the second item of the end-node combo
            ' is chosen. With no segment chosen, segment 0 is used.
            S.UseWaleN1 = True
            w = S.WL1_Index
            w = Math.Max(w, 0)
            S.N1 = P3.WaleSegments(w).N1
            If CBX_WS1_N.SelectedIndex = 1 Then S.N1 = P3.WaleSegments(w).N2
        End If

        If RB_GenNode2.Checked Then
            S.UseWaleN2 = False
            i2 = CBX_GNode2.SelectedIndex
            i2 = Math.Max(i2, 0)
            S.N2 = i2

        Else
            S.UseWaleN2 = True
            w = S.WL2_Index
            w = Math.Max(w, 0)
            S.N2 = P3.WaleSegments(w).N1
            If CBX_WS2_N.SelectedIndex = 1 Then S.N2 = P3.WaleSegments(w).N2
        End If

        ' Set unconditionally first; general type 3 replaces it below with the start splay offset.
        S.OFFset1 = TXT_Coff1.Text

        S.GENERALTYPE = CBX_GENERALTYPE.SelectedIndex

        ' General types 2 and 3 take the end offset from the splay box instead of the coefficient
        ' box, because both boxes store into OFFset2. The splay connection tag is updated through
        ' GetStrutSplayTagBasedOnIndex, which receives the whole STR3D list.
        If (S.GENERALTYPE = 2 Or S.GENERALTYPE = 3) = True Then
            S.OFFset2 = TXT_SPLAY_OFFSET.Text
            GetStrutSplayTagBasedOnIndex(STR3D, CBX_SPLAY_CONNECT)
        Else
            S.OFFset2 = TXT_Coff2.Text
        End If

        ' Only type 3 also has a start splay offset and start connection tag.
        If (S.GENERALTYPE = 3) = True Then
            S.OFFset1 = TXT_SPLAY_OFFSET1.Text
            GetStrutSplayStartTagBasedOnIndex(STR3D, CBX_SPLAY_CONNECT_START)
        End If

        S.GenMultiple = CHK_GenMult.Checked
        S.AngleXY = TXT_AngleXY.Text
        S.AngleZ = TXT_AngleZ.Text
        S.Luser = TXT_Luser.Text
        S.UseCustomL = CHK_UserL.Checked

        S.StartConnectionFixity = CBX_StartFixity.SelectedIndex
        S.EndConnectionFixity = CBX_EndFixity.SelectedIndex
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        ' Only OK sets GetValues; Cancel leaves it as it is.
        GetValues = True
        ' Any edit through this form marks the project's 3D frame as not calculated.
        Project3D.Frame3DisCalculated = False


        Dim Counter As Integer, i As Integer
        Try
            Counter = STR3D.Count - 1
        Catch ex As Exception
            Counter = -1
        End Try

        'Fumble-proofing
        Try
            ' Validated handlers have already written most edits. This pass makes sure the values
            ' still showing in the controls are copied too, and a failure here still lets the form
            ' close.
            i = LST_Struts.SelectedIndex
            Get_Strut(STR3D(i), Project3D)
        Catch ex As Exception
        End Try

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without writing back, but edits that Validated and SelectedIndexChanged handlers have
    ''' already stored in STR3D stay in place.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Appends a strut with default values and selects it, which loads it into the controls.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Dim counter As Integer

        Try
            counter = LST_Struts.Items.Count - 1
        Catch ex As Exception

        End Try

        If counter < 0 Then counter = -1
        counter = counter + 1
        '=======================================================

        STR3D.Add(New Strut3DD(True, Project3D))

        ' The new strut's index is the last position of STR3D. The default name uses it, so the
        ' third strut becomes "3D-Strut 2".
        counter = STR3D.Count - 1

        STR3D(counter).Name = "3D-Strut " & counter
        STR3D(counter).OFFset1 = 0
        STR3D(counter).SP_Index = 0
        STR3D(counter).UseWaleN1 = False
        STR3D(counter).UseWaleN2 = False
        STR3D(counter).N1 = 0
        STR3D(counter).N2 = 0
        ' -1 means no wale segment is chosen yet; Get_Strut and the end-node handlers treat it as
        ' segment 0.
        STR3D(counter).WL1_Index = -1
        STR3D(counter).WL2_Index = -1
        STR3D(counter).S = 10

        ' Keeps HasChanged the same length as STR3D; a new strut counts as changed.
        HasChanged.Add(True)

        If counter >= 0 Then
            LST_Struts.Enabled = True
            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
            GRB_5.Enabled = True
            GRB_Mult.Enabled = True
            BTNdelete.Enabled = True
        End If

        Try
            LST_Struts.Items.Add(STR3D(counter).Name)
            ' Fires LST_Struts_SelectedIndexChanged, which fills the controls from the new strut.
            LST_Struts.SelectedIndex = counter

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected strut while keeping STR3D, the list items and HasChanged aligned by
    ''' index. c2 is the last valid index.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Dim C1 As Integer, c2 As Integer, i As Integer

        'Fumble-proofing
        Try
            c2 = LST_Struts.Items.Count - 1
        Catch ex As Exception
            c2 = -1
        End Try
        If c2 < 0 Then Exit Sub

        C1 = LST_Struts.SelectedIndex
        If C1 < 0 Then Exit Sub

        ' Removing the only strut empties everything and disables the editors, since no selection
        ' is left to edit.
        If c2 = 0 Then
            STR3D.Clear()

            LST_Struts.Items.Clear()
            GBR_0.Enabled = False
            GRB_1.Enabled = False
            GRB_2.Enabled = False
            GRB_5.Enabled = False
            GRB_Mult.Enabled = False

            LST_Struts.Enabled = False
            BTNdelete.Enabled = False

        ElseIf C1 = c2 Then
            STR3D.RemoveAt(C1)
            LST_Struts.SelectedIndex = (c2 - 1)
            LST_Struts.Items.RemoveAt(C1)
        Else
            STR3D.RemoveAt(C1)
            LST_Struts.Items.RemoveAt(C1)
        End If
        ' Done in every branch; with a single strut this removes the only flag.
        HasChanged.RemoveAt(C1)
    End Sub

    ''' <summary>
    ''' An empty name is stored as a single space, and the list entry is renamed to match.
    ''' </summary>
    Private Sub TXT_NameVAL(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim i As Integer, Nome As String
        ErrorProvider1.SetError(sender, "")

        Try
            i = LST_Struts.SelectedIndex
            If TXT_Name.Text <> "" Then
                Nome = TXT_Name.Text
                STR3D(i).Name = Nome

            Else
                STR3D(i).Name = " "
            End If
            LST_Struts.Items(i) = STR3D(i).Name
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the segment index together with the segment's Tag; with no segment chosen, the tag is
    ''' an empty string.
    ''' </summary>
    Private Sub CBX_WS1_Validated(sender As Object, e As EventArgs) Handles CBX_WS1.Validated
        Dim i As Integer, w As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i = LST_Struts.SelectedIndex
            w = CBX_WS1.SelectedIndex
            STR3D(i).WL1_Index = w
            If w >= 0 Then
                STR3D(i).WL1_TAG = Project3D.WaleSegments(w).Tag
            Else
                STR3D(i).WL1_TAG = ""
            End If
            If IsUpdating = False Then HasChanged(i) = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_WS2_Validated(sender As Object, e As EventArgs) Handles CBX_WS2.Validated
        Dim i As Integer, w As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i = LST_Struts.SelectedIndex
            w = CBX_WS2.SelectedIndex
            STR3D(i).WL2_Index = w
            If w >= 0 Then
                STR3D(i).WL2_TAG = Project3D.WaleSegments(w).Tag
            Else
                STR3D(i).WL2_TAG = ""
            End If
            If IsUpdating = False Then HasChanged(i) = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ignores -1, so clearing the combo never resets the stored node.
    ''' </summary>
    Private Sub CBX_GenNode1_VAL(sender As Object, e As EventArgs) Handles CBX_GNode1.Validated
        Dim i As Integer, w As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i = LST_Struts.SelectedIndex
            w = CBX_GNode1.SelectedIndex
            If w >= 0 Then
                STR3D(i).N1 = w
                If IsUpdating = False Then HasChanged(i) = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_GenNode2_VAL(sender As Object, e As EventArgs) Handles CBX_GNode2.Validated
        Dim i As Integer, w As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i = LST_Struts.SelectedIndex
            w = CBX_GNode2.SelectedIndex
            If w >= 0 Then
                STR3D(i).N2 = w
                If IsUpdating = False Then HasChanged(i) = True
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Turns the end choice (0 = first node, 1 = second node) into a project node number, using the
    ''' segment currently selected in CBX_WS1. The SelectedIndexChanged handler instead uses the
    ''' stored WL1_Index.
    ''' </summary>
    Private Sub CBX_WS_Node1VAL(sender As Object, e As EventArgs) Handles CBX_WS1_N.Validated
        Dim i1 As Integer, i2 As Integer, i As Integer, n As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i1 = LST_Struts.SelectedIndex
            i = CBX_WS1_N.SelectedIndex
            i2 = CBX_WS1.SelectedIndex
            If IsUpdating = False Then
                If (i >= 0 And i2 >= 0) Then
                    If i = 0 Then
                        n = Project3D.WaleSegments(i2).N1
                    ElseIf i = 1 Then
                        n = Project3D.WaleSegments(i2).N2
                    End If
                    STR3D(i1).N1 = n
                    If IsUpdating = False Then HasChanged(i1) = True
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_WS_Node2VAL(sender As Object, e As EventArgs) Handles CBX_WS2_N.Validated
        Dim i1 As Integer, i2 As Integer, i As Integer, n As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_WS2.SelectedIndex
            i = CBX_WS2_N.SelectedIndex
            If IsUpdating = False Then
                If (i >= 0 And i2 >= 0) Then
                    If i = 0 Then
                        n = Project3D.WaleSegments(i2).N1
                    ElseIf i = 1 Then
                        n = Project3D.WaleSegments(i2).N2
                    End If
                    STR3D(i1).N2 = n
                    HasChanged(i1) = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both coefficient boxes. Leaving either one stores both offsets, and WL1_Index from
    ''' CBX_WS1 whichever box fired, then mirrors the values into TXT_Off12 and TXT_Off22.
    ''' </summary>
    Private Sub TXT_CoffVAL(sender As Object, e As EventArgs) Handles TXT_Coff1.Validated, TXT_Coff2.Validated
        Dim i1 As Integer, i2 As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_WS1.SelectedIndex

            STR3D(i1).WL1_Index = i2

            STR3D(i1).OFFset1 = TXT_Coff1.Text
            STR3D(i1).OFFset2 = TXT_Coff2.Text

            TXT_Off12.Text = STR3D(i1).OFFset1
            TXT_Off22.Text = STR3D(i1).OFFset2

            If IsUpdating = False Then HasChanged(i1) = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes OFFset2, the field TXT_Coff2 also uses, so whichever box is validated last decides
    ''' the stored end offset.
    ''' </summary>
    Private Sub TXT_SPLAY_OFFSET_Validated(sender As Object, e As EventArgs) Handles TXT_SPLAY_OFFSET.Validated
        Dim i1 As Integer, i2 As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_WS1.SelectedIndex

            STR3D(i1).WL1_Index = i2
            STR3D(i1).OFFset2 = TXT_SPLAY_OFFSET.Text

            If IsUpdating = False Then HasChanged(i1) = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Converts the text to Double through late binding and implicit conversion. Text that does not
    ''' parse, including empty text, cancels validation, so focus stays in the box and the matching
    ''' Validated handler does not run.
    ''' </summary>
    Private Sub TXT_CoffVALidating(sender As Object, e As CancelEventArgs) Handles TXT_Coff1.Validating, TXT_Coff2.Validating, TXT_SPLAY_OFFSET.Validating
        Dim V1 As String, V2 As Double
        Try
            V1 = sender.text
            V2 = V1
        Catch ex As Exception
            e.Cancel = True

        End Try
    End Sub

    Private Sub TXT_SVAL(sender As Object, e As EventArgs) Handles TXT_S.Validated
        Dim i1 As Integer, i2 As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_WS1.SelectedIndex

            STR3D(i1).S = TXT_S.Text
            If IsUpdating = False Then HasChanged(i1) = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Also rejects negative values. Zero passes the check, and the exception message is never
    ''' shown because it only serves to reach the Cancel.
    ''' </summary>
    Private Sub TXT_Svalidating(sender As Object, e As CancelEventArgs) Handles TXT_S.Validating, TXT_Luser.Validating
        Dim V1 As String, V2 As Double
        Try
            V1 = sender.text
            V2 = V1
            If V2 < 0 Then Throw New Exception("Must be greater than 0")
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub TXT_Luser_Validated(sender As Object, e As EventArgs) Handles TXT_Luser.Validated
        Dim i1 As Integer, i2 As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_WS1.SelectedIndex

            STR3D(i1).Luser = TXT_Luser.Text
            If IsUpdating = False Then HasChanged(i1) = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds IsActive from column 0 of the grid, leaving out the grid's last row. For example, 4
    ''' rows give ind = 2 and three entries. ReDim without Preserve clears the old flags to False.
    ''' </summary>
    Private Sub DGR_ACT_Validated(sender As Object, e As EventArgs) Handles DGR_ACT.Validated
        If DGR_ACT.Enabled = True Then
            Try
                Dim i As Integer, i1 As Integer, ind As Integer
                i1 = LST_Struts.SelectedIndex
                ' A grid with one row or none ends with a single entry that stays False.
                ind = DGR_ACT.Rows.Count - 2
                If ind >= 0 Then
                    ReDim STR3D(i1).IsActive(ind)
                    ' VB evaluates a For loop's upper bound once, so reusing ind for the cell
                    ' value below does not change the number of passes.
                    For i = 0 To ind
                        ind = DGR_ACT(0, i).Value

                        DGR_ACT.Rows(i).HeaderCell.Value = CStr(i)
                        ' Only 0 and 1 are mapped; any other cell value leaves that entry False.
                        If ind = 0 Then
                            STR3D(i1).IsActive(i) = False
                        ElseIf ind = 1 Then
                            STR3D(i1).IsActive(i) = True
                        End If

                    Next
                Else
                    ReDim STR3D(i1).IsActive(0)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Stores the user-active flag without touching HasChanged.
    ''' </summary>
    Private Sub CHK_UserAct_Validated(sender As Object, e As EventArgs) Handles CHK_userAct.Validated

        Try
            Dim i As Integer
            i = LST_Struts.SelectedIndex

            If i >= 0 Then
                STR3D(i).UserActive = CHK_userAct.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With no section chosen, section 0 is stored.
    ''' </summary>
    Private Sub CBX_SEC_Validated(sender As Object, e As EventArgs) Handles CBX_SEC.Validated
        Dim i1 As Integer, i2 As Integer
        ErrorProvider1.SetError(sender, "")

        Try
            i1 = LST_Struts.SelectedIndex
            i2 = CBX_SEC.SelectedIndex
            If i2 < 0 Then i2 = 0
            STR3D(i1).SP_Index = i2

            If IsUpdating = False Then HasChanged(i1) = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Translates the chosen end item into N1 using the stored WL1_Index, clamped from -1 to
    ''' segment 0. Any item index other than 0 or 1 also falls back to the segment's first node.
    ''' </summary>
    Private Sub CBX_WS1_N_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS1_N.SelectedIndexChanged
        Dim i1 As Integer, i2 As Integer, w As Integer, nn As Integer

        Try
            i1 = LST_Struts.SelectedIndex
            nn = CBX_WS1_N.SelectedIndex

            If IsUpdating = False Then
                If i1 >= 0 And nn >= 0 Then
                    i2 = Math.Max(STR3D(i1).WL1_Index, 0)

                    Select Case nn
                        Case 0
                            w = Project3D.WaleSegments(i2).N1
                        Case 1
                            w = Project3D.WaleSegments(i2).N2
                        Case Else
                            w = Project3D.WaleSegments(i2).N1
                    End Select

                    STR3D(i1).N1 = w

                    HasChanged(i1) = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of CBX_WS1_N_SelectedIndexChanged for end 2; skipped while IsUpdating, so the refill
    ''' done by CBX_WS2_SelectedIndexChanged never alters N2.
    ''' </summary>
    Private Sub CBX_WS2_N_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS2_N.SelectedIndexChanged
        Dim i1 As Integer, i2 As Integer, w As Integer, Nn As Integer

        Try
            i1 = LST_Struts.SelectedIndex
            Nn = CBX_WS2_N.SelectedIndex

            If IsUpdating = False Then
                If i1 >= 0 And Nn >= 0 Then
                    i2 = Math.Max(STR3D(i1).WL2_Index, 0)
                    Select Case Nn
                        Case 0
                            w = Project3D.WaleSegments(i2).N1
                        Case 1
                            w = Project3D.WaleSegments(i2).N2
                        Case Else
                            w = Project3D.WaleSegments(i2).N1
                    End Select

                    STR3D(i1).N2 = w

                    HasChanged(i1) = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
