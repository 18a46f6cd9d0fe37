' Lets the user edit the project's list of 3D anchors (STR3D), one selected in LST_TB at a time.
' Each editor control writes straight into the Anchor3D at LST_TB.SelectedIndex when it is
' validated, and many of these writes then call UpdateELev. Validating handlers keep focus in a
' text box until its text converts to a number. Selecting a wale segment or wall segment refills
' the dependent combo boxes, and an IsUpdating flag marks programmatic node selections so the node
' Validated handlers skip them. OK pushes the selected anchor through Get_Anchor3D, refreshes
' project levels and hides the form.
Namespace DEEPEX2014
Partial Public Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form

#Region "Parameters"
#End Region

    ''' <summary>
    ''' Adds perimeter names in list order, so a combo index equals the perimeter's index in WP.
    ''' </summary>
    Private Sub Update_WallPerList(ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef c As ComboBox)
        c.Items.Clear()
        For I = 0 To WP.Count - 1
            c.Items.Add(WP(I).Name)
        Next
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' GetValues is set before anything can fail, so it is True even when no anchor is
        ' selected.
        GetValues = True
        Dim a, b As Integer
        Try
            a = STR3D.Count - 1
        Catch ex As Exception
            a = -1
        End Try

        ' With no selection b is -1, STR3D(-1) throws and the catch skips Get_Anchor3D, but the
        ' regeneration below still runs.
        Try
            b = LST_TB.SelectedIndex
            Get_Anchor3D(STR3D(b))
        Catch ex As Exception
        End Try

        Call Project3D.RegenLowestStageLevels()
        Project3D.RegenViewLimitsNow = True
        ' The form is hidden, not closed, so the same instance and its STR3D-bound state remain
        ' for the next showing.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' New anchors default to start connection type 2 and end type 0 with node, wale segment and
    ''' offset indices at 0. The name uses the new index, so the first anchor in an empty list is
    ''' "3D-Anchor 0".
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Dim I As Integer
        Call STR3D.Add(New MOD_Anchors3D.Anchor3D(True, Project3D))

        I = STR3D.Count - 1
        STR3D.Item(I).Name = "3D-Anchor " & I
        STR3D.Item(I).Xoff1 = 0

        STR3D.Item(I).ConnectedAtStartType = 2
        STR3D.Item(I).WS_Index1 = 0

        STR3D.Item(I).ConnectedAtEndType = 0
        STR3D.Item(I).WS_Index2 = 0

        STR3D.Item(I).N1 = 0
        STR3D.Item(I).N2 = 0


        ' After an Add the count is at least 1, so this condition always holds and the editors are
        ' enabled.
        If I >= 0 Then
            LST_TB.Enabled = True
            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
            BTNdelete.Enabled = True
        End If

        ' Setting SelectedIndex raises LST_TB_SelectedIndexChanged, which loads the new anchor
        ' into the editor controls. If the list and STR3D counts differ, the index can be out of
        ' range and the error is swallowed.
        Try
            LST_TB.Items.Add(STR3D(I).Name)
            LST_TB.SelectedIndex = I
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' b is the last list index. Three cases follow: deleting the only entry empties everything and
    ''' disables the editors, deleting the last entry moves the selection up first, and any other
    ''' entry is just removed from both lists.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Dim a, b As Integer

        Try
            b = LST_TB.Items.Count - 1
        Catch ex As Exception
            b = -1
        End Try

        If b >= 0 Then
            a = LST_TB.SelectedIndex

            If a >= 0 Then
                ' b = 0 means exactly one entry, so clearing both lists equals removing it.
                If b = 0 Then
                    STR3D.Clear()
                    LST_TB.Items.Clear()
                    GBR_0.Enabled = False
                    GRB_1.Enabled = False
                    GRB_2.Enabled = False
                    LST_TB.Enabled = False
                    BTNdelete.Enabled = False

                ElseIf a = b Then
                    ' The anchor is removed before the selection moves. With 3 entries and index 2
                    ' selected, STR3D keeps indices 0 and 1, selecting 1 reloads STR3D(1), and
                    ' only then list item 2 is removed.
                    Call STR3D.RemoveAt(a)
                    LST_TB.SelectedIndex = b - 1
                    LST_TB.Items.RemoveAt(a)
                Else
                    ' The list and STR3D shrink at the same index, so positions stay aligned; no
                    ' new selection is set here.
                    Call STR3D.RemoveAt(a)
                    LST_TB.Items.RemoveAt(a)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists the names of the chosen wale segment's two end nodes, N1 then N2, so position 0 is the
    ''' N1 end and position 1 the N2 end. With no segment chosen, W1 and W2 stay 0 and node 0's name
    ''' is listed twice.
    ''' </summary>
    Private Sub CBX_WS1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS1.SelectedIndexChanged
        Dim a As Integer = CBX_WS1.SelectedIndex
        Dim W1 As Integer
        Dim W2 As Integer
        Dim Wname As String

        Try
            CBX_WS1_N.Items.Clear()
        Catch ex As Exception
        End Try


        Try
            If a >= 0 Then
                W1 = Project3D.WaleSegments(a).N1
            End If
            Wname = Project3D.NODES(W1).Name
            CBX_WS1_N.Items.Add(Wname)

            If a >= 0 Then
                W2 = Project3D.WaleSegments(a).N2
            End If
            Wname = Project3D.NODES(W2).Name
            CBX_WS1_N.Items.Add(Wname)

            ' Selects whichever end matches the anchor's stored N1, falling back to position 0. If
            ' both ends are the same node, the first case wins. IsUpdating marks this programmatic
            ' change so CBX_WS_Node1VAL does not write it back.
            Dim II As Integer = LST_TB.SelectedIndex
            If II >= 0 Then
                IsUpdating = True
                Dim N1 As Integer = STR3D(II).N1
                Select Case N1
                    Case W1
                        CBX_WS1_N.SelectedIndex = 0
                    Case W2
                        CBX_WS1_N.SelectedIndex = 1
                    Case Else
                        CBX_WS1_N.SelectedIndex = 0
                End Select
                IsUpdating = False
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as the start-side handler, but it also stores the segment index in WS_Index2 right
    ''' away. The start side stores WS_Index1 only in CBX_WS1_Validated.
    ''' </summary>
    Private Sub CBX_WS2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WS2.SelectedIndexChanged
        Dim a As Integer = CBX_WS2.SelectedIndex
        Dim W1, W2 As Integer
        Dim Wname As String

        Try
            CBX_WS2_N.Items.Clear()
        Catch ex As Exception
        End Try


        Try

            If a >= 0 Then
                W1 = Project3D.WaleSegments(a).N1
            End If
            Wname = Project3D.NODES(W1).Name
            CBX_WS2_N.Items.Add(Wname)

            If a >= 0 Then
                W2 = Project3D.WaleSegments(a).N2
            End If
            Wname = Project3D.NODES(W2).Name
            CBX_WS2_N.Items.Add(Wname)

            Dim II As Integer = LST_TB.SelectedIndex
            If II >= 0 Then
                IsUpdating = True
                Dim N2 As Integer = STR3D(II).N2

                Select Case N2
                    Case W1
                        CBX_WS2_N.SelectedIndex = 0
                    Case W2
                        CBX_WS2_N.SelectedIndex = 1
                    Case Else
                        CBX_WS2_N.SelectedIndex = 0
                End Select
                IsUpdating = False

                STR3D(II).WS_Index2 = a
            End If


        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' With no selection, STR3D(-1) throws and the editors keep their current enabled state.
    ''' </summary>
    Private Sub LST_TB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_TB.SelectedIndexChanged
        Try
            Dim I As Integer = LST_TB.SelectedIndex

            Update_Anchor3D(STR3D(I))
            GBR_0.Enabled = True
            GRB_1.Enabled = True
            GRB_2.Enabled = True
            BTNdelete.Enabled = True

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The combo position is stored as node index N1 without translation.
    ''' </summary>
    Private Sub CBX_GNode1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GNode1.SelectedIndexChanged
        Dim N As Integer
        Dim I As Integer
        Try
            I = LST_TB.SelectedIndex
            N = CBX_GNode1.SelectedIndex
            If I >= 0 And N >= 0 Then
                STR3D(I).N1 = N
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_GNode2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GNode2.SelectedIndexChanged
        Dim N As Integer
        Dim I As Integer
        Try
            I = LST_TB.SelectedIndex
            N = CBX_GNode2.SelectedIndex
            If I >= 0 And N >= 0 Then


            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CHK_AutoAngle_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AutoAngle.CheckedChanged
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            If I < 0 Then
                ' Nothing
            Else

                STR3D(I).AutoAngle = CHK_AutoAngle.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub


#Region "VALIDATION"
    ''' <summary>
    ''' An empty box stores a single space, so the list entry text is never empty. The list item is
    ''' rewritten from the stored name to show the change.
    ''' </summary>
    Private Sub TXT_NameVAL(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim a As String
            Dim I As Integer = LST_TB.SelectedIndex
            If TXT_Name.Text <> "" Then
                a = TXT_Name.Text
                STR3D(I).Name = a
            Else
                STR3D(I).Name = " "
            End If

            LST_TB.Items(I) = STR3D(I).Name
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the wale segment index, even -1 when nothing is chosen, then recomputes elevation
    ''' through UpdateELev.
    ''' </summary>
    Private Sub CBX_WS1_Validated(sender As Object, e As EventArgs) Handles CBX_WS1.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            Dim a As Integer
            a = CBX_WS1.SelectedIndex

            STR3D(I).WS_Index1 = a

            UpdateELev(STR3D(I))

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_WS2_Validated(sender As Object, e As EventArgs) Handles CBX_WS2.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            Dim a As Integer
            a = CBX_WS2.SelectedIndex
            STR3D(I).WS_Index2 = a
            UpdateELev(STR3D(I))


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A negative index, meaning no selection, leaves N1 unchanged.
    ''' </summary>
    Private Sub CBX_GenNode1_VAL(sender As Object, e As EventArgs) Handles CBX_GNode1.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            Dim a As Integer

            a = CBX_GNode1.SelectedIndex

            If a >= 0 Then
                STR3D(I).N1 = a
                UpdateELev(STR3D(I))
            End If


        Catch ex As Exception
        End Try

    End Sub

    Private Sub CBX_GenNode2_VAL(sender As Object, e As EventArgs) Handles CBX_GNode2.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            Dim a As Integer

            a = CBX_GNode2.SelectedIndex

            If a >= 0 Then
                STR3D(I).N2 = a
                UpdateELev(STR3D(I))
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' sender.text is late bound and converted from String to Double. Text that does not convert
    ''' throws, so Xoff1 and the elevation stay unchanged.
    ''' </summary>
    Private Sub TXT_CoffVAL(sender As Object, e As EventArgs) Handles TXT_Coff1.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim d As Double
        Dim I As Integer = LST_TB.SelectedIndex

        Try
            d = sender.text
            STR3D(I).Xoff1 = d


            UpdateELev(STR3D(I))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any text the String-to-Double conversion rejects, including an empty box, cancels validation
    ''' and keeps focus in the box. The Validated handlers then run only on numeric text.
    ''' </summary>
    Private Sub TXT_CoffVALidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Coff1.Validating _
        , TXT_Coff2.Validating

        Dim a As String
        Dim b As Double
        Try
            a = sender.text
            b = a

        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    Private Sub TXT_Lfreevalidated(sender As Object, e As EventArgs) Handles TXT_Lfree.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).Lfree = d

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Lfixvalidated(sender As Object, e As EventArgs) Handles TXT_Lfix.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).Lfix = d

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Also rejects negatives: "-1" cancels, while "0" and "2.5" pass. The Throw only routes
    ''' control to the same Cancel path.
    ''' </summary>
    Private Sub TXT_Lvalidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Lfree.Validating, _
        TXT_Lfix.Validating

        Dim a As String
        Dim b As Double
        Try
            a = sender.text
            b = a
            If b < 0 Then Throw New Exception("Enter 0 or greater")
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub


    ''' <summary>
    ''' Maps position 0 or 1 in CBX_WS1_N back to the wale segment's N1 or N2 node. Writes are
    ''' skipped while IsUpdating is set by CBX_WS1_SelectedIndexChanged.
    ''' </summary>
    Private Sub CBX_WS_Node1VAL(sender As Object, e As EventArgs) Handles CBX_WS1_N.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim ii As Integer
        Dim I As Integer
        Dim N1 As Integer
        Dim NODE_INDX As Integer
        Try
            I = LST_TB.SelectedIndex

            NODE_INDX = CBX_WS1_N.SelectedIndex
            ii = CBX_WS1.SelectedIndex


            If Not IsUpdating Then
                If NODE_INDX >= 0 And ii >= 0 Then

                    If NODE_INDX = 0 Then
                        N1 = Project3D.WaleSegments(ii).N1
                    ElseIf NODE_INDX = 1 Then
                        N1 = Project3D.WaleSegments(ii).N2
                    End If

                    STR3D(I).N1 = N1
                    UpdateELev(STR3D(I))

                End If
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' End-side twin of CBX_WS_Node1VAL: maps CBX_WS2_N position 0 or 1 to segment CBX_WS2's N1 or
    ''' N2 and stores it as the anchor's N2.
    ''' </summary>
    Private Sub CBX_WS_Node2VAL(sender As Object, e As EventArgs) Handles CBX_WS2_N.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim ii, NODE_INDX As Integer
        Dim I As Integer
        Dim N2 As Integer
        Try

            I = LST_TB.SelectedIndex

            ii = CBX_WS2.SelectedIndex
            NODE_INDX = CBX_WS2_N.SelectedIndex

            If Not IsUpdating Then
                If NODE_INDX >= 0 And ii >= 0 Then

                    If NODE_INDX = 0 Then
                        N2 = Project3D.WaleSegments(ii).N1
                    ElseIf NODE_INDX = 1 Then
                        N2 = Project3D.WaleSegments(ii).N2
                    End If

                    STR3D(I).N2 = N2

                    UpdateELev(STR3D(I))
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Azvalidated(sender As Object, e As EventArgs) Handles TXT_AngleZ.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).angleZ = d

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The XY angle box is stored in the anchor's angleB field.
    ''' </summary>
    Private Sub TXT_AXYvalidated(sender As Object, e As EventArgs) Handles TXT_AngleXY.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).angleB = d

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Avalidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_AngleZ.Validating _
        , TXT_AngleXY.Validating

        Dim a As String
        Dim b As Double
        Try
            a = sender.text
            b = a

        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub


    ''' <summary>
    ''' Both TXT_StartX and TXT_xSTART write the same X_START.X coordinate. Start coordinates call
    ''' UpdateELev, but the end-coordinate handlers below do not.
    ''' </summary>
    Private Sub TXT_Xstartvalidated(sender As Object, e As EventArgs) Handles TXT_StartX.Validated, TXT_xSTART.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).X_START.X = d


            UpdateELev(STR3D(I))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Ystartvalidated(sender As Object, e As EventArgs) Handles TXT_ySTART.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).X_START.Y = d


            UpdateELev(STR3D(I))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Xendvalidated(sender As Object, e As EventArgs) Handles TXT_xEND.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).X_END.X = d

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Yendvalidated(sender As Object, e As EventArgs) Handles TXT_yEND.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).X_END.Y = d

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the end point's Z is edited here; no start Z handler exists in this form.
    ''' </summary>
    Private Sub TXT_Zendvalidated(sender As Object, e As EventArgs) Handles TXT_zEND.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim d As Double
            d = sender.text

            Dim I As Integer = LST_TB.SelectedIndex
            STR3D(I).X_END.Z = d

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_AutoGEN_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AutoGEN.CheckedChanged
        Try
            Dim I As Integer = LST_TB.SelectedIndex
            If I < 0 Then
                ' Nothing
            Else

                STR3D(I).AutoGEN = CHK_AutoGEN.Checked
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region


    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Load is raised only on the first display of a form instance, so later showings of the hidden
    ''' form do not set this flag again.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    ''' <summary>
    ''' Hiding through OK or Cancel raises this event and turns the flag back off.
    ''' </summary>
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If

    End Sub

    ''' <summary>
    ''' Same reset as deleting the only entry: both lists are emptied and all editors disabled.
    ''' </summary>
    Private Sub BTN_DEL_ALL_Click(sender As Object, e As EventArgs) Handles BTN_DEL_ALL.Click

        STR3D.Clear()
        LST_TB.Items.Clear()
        GBR_0.Enabled = False
        GRB_1.Enabled = False
        GRB_2.Enabled = False
        LST_TB.Enabled = False
        BTNdelete.Enabled = False

    End Sub

    ''' <summary>
    ''' Does nothing without a selected anchor; otherwise copies the start-side bracing line choice
    ''' into it.
    ''' </summary>
    Private Sub RB_UseBraceLine1_Click(sender As Object, e As EventArgs)
        Dim A As Integer = LST_TB.SelectedIndex
        If A < 0 Then Return


        Call GetBraceLine1(STR3D(A))


    End Sub

    ''' <summary>
    ''' The connection type is taken from CBX_ConnectionStart first. It is overwritten with 0 below
    ''' when no perimeter, segment or bracing line is chosen.
    ''' </summary>
    Private Sub GetBraceLine1(ByRef a3 As MOD_Anchors3D.Anchor3D)


        a3.ConnectedAtStartType = CBX_ConnectionStart.SelectedIndex

        Dim wp, ws, bl As Integer
        wp = CBX_WP1.SelectedIndex : ws = CBX_WSEG1.SelectedIndex
        bl = CBX_BracingLine.SelectedIndex

        Dim aSeg As MOD_WallPerimeters.WallSegment = Project3D.WallPerimeters(wp).SEGS(ws)

        ' Index 0 of the wall item combo means no item, so only positions above 0 attach the
        ' anchor to a wall item, looked up by GetCBXwallItemByTag.
        If CBX_AttachToWallItem.SelectedIndex > 0 Then
            a3.AttachToWallItem = True
            a3.AttachToWallItemTag = GetCBXwallItemByTag(aSeg, CBX_AttachToWallItem)
        Else
            a3.AttachToWallItem = False
            a3.AttachToWallItemTag = ""
        End If

        Dim aStr As String
        ' A missing choice stores a single-space tag and connection type 0. Otherwise the chosen
        ' bracing line's Tag identifies it.
        If bl < 0 Or ws < 0 Or wp < 0 Then
            a3.ConnectBracingLineTagStart = " "
            a3.ConnectedAtStartType = 0
        Else
            aStr = Project3D.WallPerimeters(wp).SEGS(ws).BracingLines(bl).Tag
            a3.ConnectBracingLineTagStart = aStr
        End If

    End Sub

    ''' <summary>
    ''' The segment combo is always emptied first. It stays disabled when no perimeter is chosen or
    ''' the perimeter has no segments, so CBX_WSEG1 positions always index the current perimeter's
    ''' SEGS.
    ''' </summary>
    Private Sub CBX_WP1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WP1.SelectedIndexChanged
        Dim ii = CBX_WP1.SelectedIndex
        CBX_WSEG1.Items.Clear()
        If ii < 0 Then
            CBX_WSEG1.Enabled = False
            Exit Sub
        End If
        If Project3D.WallPerimeters(ii).SEGS.Count > 0 Then
            CBX_WSEG1.Enabled = True

            For I = 0 To Project3D.WallPerimeters(ii).SEGS.Count - 1
                CBX_WSEG1.Items.Add(Project3D.WallPerimeters(ii).SEGS(I).Name)
            Next
        Else
            CBX_WSEG1.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Refills the bracing line and wall item combos for the chosen segment. Positions in those
    ''' combos are later read back as indices by GetBraceLine1.
    ''' </summary>
    Private Sub CBX_WSEG1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WSEG1.SelectedIndexChanged
        Dim wp As Integer = CBX_WP1.SelectedIndex

        Dim ws As Integer = CBX_WSEG1.SelectedIndex

        If wp < 0 Or ws < 0 Then
            Exit Sub
        End If

        Call UpdateCBXbracelLine(Project3D.WallPerimeters(wp).SEGS(ws).BracingLines, CBX_BracingLine)

        Call UpdateListOfWallItemsOnCBX(Project3D.WallPerimeters(wp).SEGS(ws), CBX_AttachToWallItem)


    End Sub


End Class
End Namespace
