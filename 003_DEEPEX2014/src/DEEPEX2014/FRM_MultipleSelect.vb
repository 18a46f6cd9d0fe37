' Lists the items of one kind that the caller found (left/right surface points, line loads,
' surcharges, footings, wall supports or train tracks), lets the user pick one, and then either
' opens that item's edit dialog or erases it. The second constructor does the whole job: it copies
' the caller's index arrays into the public fields, checks one radio button so its handler fills
' LST_Items, shows the form modally, and then acts on the choice. After the dialog closes, EditVal
' (set only by OK) and whether the "PushErase" command is active decide between LaunchEditOptions
' and MyForm_EraseItems. Both of those read the list position as an index into the array of the
' checked category, so the list must be filled in array order.
Namespace DEEPEX2014
Public Class FRM_MultipleSelect
    ''' <summary>
    ''' Index arrays, one per category, filled in the constructor by Array_Copy. A field stays
    ''' Nothing when the caller passed Nothing for that category, and the later GetUpperBound calls
    ''' on it then throw.
    ''' </summary>
    Public PL() As Integer
    Public PR() As Integer
    Public L() As Integer
    Public S() As Integer
    Public F() As Integer
    Public SP() As Integer
    Public TRNS() As Integer

    ''' <summary>
    ''' Stage index taken from the section's StageCur. It is passed to the edit dialogs and used to
    ''' look up surface points.
    ''' </summary>
    Public nST As Integer
    ''' <summary>
    ''' Set to True only by BTNOk_Click. It stays False on Cancel or when the window is closed, and
    ''' then the constructor neither edits nor erases.
    ''' </summary>
    Public EditVal As Boolean = False
    Private nSectionCur As Integer
    ''' <summary>
    ''' Builds the controls and registers them in the given XML document for localization, without
    ''' showing the form or loading any items.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Everything happens inside this constructor: showing the form, acting on the result and
    ''' disposing. The caller gets back an already disposed object.
    ''' </summary>
    Sub New(LST_PL() As Integer, LST_PR() As Integer, LST_L() As Integer, LST_S() As Integer, LST_SP() As Integer, LST_F() As Integer, xT1 As Double, ZT1 As Double, nSectionCur1 As Integer, LST_TRAINS() As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        Dim nArray As Integer
        nSectionCur = nSectionCur1
        'modify Titles depending on the erase command
        nST = MOD_3D_Project.Project3D.DesignSections(nSectionCur1).StageCur
        ' The same command check is repeated after ShowDialog to pick erase over edit, so the
        ' title and button text match what OK will do.
        If DeepCommandManager.IsActive("PushErase") Then
            Me.Text = "Available items to ERASE"
            BTNOk.Text = "ERASE"
        End If
        'post coordinates
        TXT_X.Text = Math.Round(xT1, 3)
        TXT_Z.Text = Math.Round(ZT1, 3)
        ' GetUpperBound on a Nothing array throws, which drives the nesting. If PL is present,
        ' only PL is copied and Points is checked. Otherwise PR is tried the same way. Only when
        ' both are Nothing are the remaining five categories each tried on their own.
        Try
            nArray = LST_PL.GetUpperBound(0)
            Array_Copy(LST_PL, PL, -1)
            ' Checking the button raises RB_Points_CheckedChanged, which fills the list right
            ' away. At this point only PL has been copied.
            RB_Points.Checked = True
        Catch ex As Exception
            Try
                nArray = LST_PR.GetUpperBound(0)
                Array_Copy(LST_PR, PR, -1)
                RB_Points.Checked = True
            Catch ex1 As Exception
                Try
                    ' Each present category is enabled and checked in the order L, S, F, SP, TRNS.
                    ' Every check refills the list after clearing it, so the last present category
                    ' is the one left displayed.
                    nArray = LST_L.GetUpperBound(0)
                    Array_Copy(LST_L, L, -1)
                    RB_LineLoads.Checked = True
                    RB_LineLoads.Enabled = True
                Catch ex2 As Exception
                End Try
                Try
                    nArray = LST_S.GetUpperBound(0)
                    Array_Copy(LST_S, S, -1)
                    RB_Surcharges.Checked = True
                    RB_Surcharges.Enabled = True
                Catch ex3 As Exception
                End Try
                Try
                    nArray = LST_F.GetUpperBound(0)
                    Array_Copy(LST_F, F, -1)
                    RB_Footings.Checked = True
                    RB_Footings.Enabled = True
                Catch ex4 As Exception
                End Try
                Try
                    nArray = LST_SP.GetUpperBound(0)
                    Array_Copy(LST_SP, SP, -1)
                    RB_Supports.Checked = True
                    RB_Supports.Enabled = True
                Catch ex5 As Exception
                End Try
                Try
                    nArray = LST_TRAINS.GetUpperBound(0)
                    Array_Copy(LST_TRAINS, TRNS, -1)
                    RB_Trains.Checked = True
                    RB_Trains.Enabled = True
                Catch ex6 As Exception
                End Try
            End Try
        End Try

        ' Assumes the displayed category put at least one entry in the list. Setting index 0 on an
        ' empty ListBox throws.
        LST_Items.SelectedIndex = 0
        ' Blocks until OK or Cancel hides the form. The selection in LST_Items is still readable
        ' afterwards, because the form is only hidden.
        Me.ShowDialog()

        'test if its multiple select called from deleting the item
        If DeepCommandManager.IsActive("PushErase") = False Then
            'if ok was clicked, find the selected Index and launch the corresponding edit dialogeue
            If EditVal Then Me.LaunchEditOptions()
        Else
            If DeepCommandManager.IsActive("PushErase") And EditVal Then
                'handle deletion of multiple elements
                Me.MyForm_EraseItems()

            End If
        End If
        ' Hidden and disposed here whichever button was used. Any exception from Dispose is
        ' swallowed.
        Me.Hide()
        Try
            MyBase.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clears LST_Items and adds one line per entry of the category nI (0 points, 1 line loads, 2
    ''' surcharges, 3 footings, 4 supports, 5 train tracks), in array order. MyN is not read here.
    ''' Any other nI leaves the list empty.
    ''' </summary>
    Public Sub Update_Multiple_Form(MyN As Integer, nI As Integer, ByRef PL() As Integer, ByRef PR() As Integer, ByRef L() As Integer, ByRef S() As Integer, ByRef SP() As Integer, ByRef F() As Integer, ByRef TLIST() As Integer)
        Dim String1() As String

        'clear contents of multiple items list
        LST_Items.Items.Clear()

        Dim nArray As Integer
        Dim nI1 As Integer
        'check each array to see what items are in the list

        Dim k As Integer
        Dim k1 As Integer
        Dim nI2 As Integer
        ' Each category sits in its own Try, so a Nothing array just yields no lines. For a
        ' zero-length array the upper bound is -1, so the >= 0 test adds nothing.
        Select Case nI
            Case 0
                'check left and right points for this array
                '---------------------------------------------------------------------------
                '        POINTS
                '---------------------------------------------------------------------------
                k = 0
                k1 = 0
                ' Left points come first and right points are appended after them. For example,
                ' PL={3,5} and PR={2} give "Left Point 3", "Left Point 5", "Right Point 2" at
                ' positions 0, 1 and 2.
                Try
                    k = PL.GetUpperBound(0)
                    If k >= 0 Then
                        nI2 = k
                        ReDim String1(nI2)
                        For nI1 = 0 To k
                            LST_Items.Items.Add("Left Point " & PL(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
                ' Runs even when PL was Nothing, because the two point arrays have separate Try
                ' blocks.
                Try
                    k1 = PR.GetUpperBound(0)
                    If k1 >= 0 Then
                        nI2 = k + k1
                        ReDim Preserve String1(nI2)
                        For nI1 = 0 To k1
                            LST_Items.Items.Add("Right Point " & PR(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
            Case 1
                '---------------------------------------------------------------------------
                '        LINE LOADS
                '---------------------------------------------------------------------------
                Try
                    nArray = L.GetUpperBound(0)
                    If nArray >= 0 Then
                        nI2 = nArray
                        ReDim String1(nI2)
                        For nI1 = 0 To nArray
                            LST_Items.Items.Add("Line Load " & L(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
            Case 2
                '---------------------------------------------------------------------------
                '        SURCHARGES
                '---------------------------------------------------------------------------
                Try
                    nArray = S.GetUpperBound(0)
                    If nArray >= 0 Then
                        nI2 = nArray
                        ReDim String1(nI2)
                        For nI1 = 0 To nArray
                            LST_Items.Items.Add("Surcharge " & S(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
            Case 3
                '---------------------------------------------------------------------------
                '        Footings
                '---------------------------------------------------------------------------
                Try
                    nArray = F.GetUpperBound(0)
                    If nArray >= 0 Then
                        nI2 = nArray
                        ReDim String1(nI2)
                        For nI1 = 0 To nArray
                            ' Footings are shown by name, found by looking up each F entry in
                            ' Project3D.Footings. If a lookup throws, the loop stops and only the
                            ' names added so far stay in the list.
                            LST_Items.Items.Add(Project3D.Footings(F(nI1)).Name)
                        Next
                    End If
                Catch ex As Exception
                End Try
            Case 4
                '---------------------------------------------------------------------------
                '        WALL SUPPORTS
                '---------------------------------------------------------------------------
                Try
                    nArray = SP.GetUpperBound(0)
                    If nArray >= 0 Then
                        nI2 = nArray
                        ReDim String1(nI2)
                        For nI1 = 0 To nArray
                            LST_Items.Items.Add("Support " & SP(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
            Case 5
                '---------------------------------------------------------------------------
                '        TRAIN TRACKS
                '---------------------------------------------------------------------------
                Try
                    nArray = TLIST.GetUpperBound(0)
                    If nArray >= 0 Then
                        nI2 = nArray
                        ReDim String1(nI2)
                        For nI1 = 0 To nArray
                            LST_Items.Items.Add("Train-Tracks " & TLIST(nI1))
                        Next
                    End If
                Catch ex As Exception
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' CheckedChanged fires both for the button being unchecked and for the one being checked. The
    ''' late-bound sender.checked test lets only the newly checked button refill the list. The
    ''' handlers pass the form's fields, not the constructor arguments.
    ''' </summary>
    Public Sub RB_Points_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Points.CheckedChanged
        'lets check which radio button is checked and display appropriate items in menu
        If sender.checked = True Then Update_Multiple_Form(nST, 0, PL, PR, L, S, SP, F, TRNS)
    End Sub


    Private Sub RB_LineLoads_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_LineLoads.CheckedChanged
        If sender.checked = True Then Update_Multiple_Form(nST, 1, PL, PR, L, S, SP, F, TRNS)
    End Sub

    Private Sub RB_Surcharges_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Surcharges.CheckedChanged
        If sender.checked = True Then Update_Multiple_Form(nST, 2, PL, PR, L, S, SP, F, TRNS)
    End Sub

    Private Sub RB_Footings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Footings.CheckedChanged
        If sender.checked = True Then Update_Multiple_Form(nST, 3, PL, PR, L, S, SP, F, TRNS)
    End Sub

    Private Sub RB_Supports_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Supports.CheckedChanged
        If sender.checked = True Then Update_Multiple_Form(nST, 4, PL, PR, L, S, SP, F, TRNS)
    End Sub

    Private Sub RB_Trains_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Trains.CheckedChanged
        If sender.checked = True Then Update_Multiple_Form(nST, 5, PL, PR, L, S, SP, F, TRNS)
    End Sub

    ''' <summary>
    ''' Only hides the form. ShowDialog then returns with EditVal still False.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Refreshes the section bitmaps and then hides the form. The edit or erase runs afterwards in
    ''' the constructor, once ShowDialog returns.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        EditVal = True
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the edit form for the entry at the selected list position in the checked category,
    ''' disposes it, and returns after the first branch that builds a form. Exceptions in a branch
    ''' are swallowed, and control falls through to the next checked test.
    ''' </summary>
    Private Sub LaunchEditOptions()
        Dim nArray As Integer
        Dim nI1 As Integer
        Dim PointEntered As Boolean
        nI1 = LST_Items.SelectedIndex

        'markers to the radiobuttons
        '---------------------------------------------------------------------------
        '        POINTS
        '---------------------------------------------------------------------------
        If RB_Points.Checked Then
            Try
                nArray = PL.GetUpperBound(0)
                ' PointEntered is False for the first (index 0) and last point of the left surface
                ' and True for the others. For example, with SurfaceL's upper bound at 10, PL
                ' values 0 and 10 give False and 5 gives True.
                If PL(nI1) = 0 Or PL(nI1) = Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceL.GetUpperBound(0) Then
                    PointEntered = False
                Else : PointEntered = True
                End If
                ' PL(nI1) has already been read above this test, so an empty or Nothing PL throws
                ' before reaching it.
                If nArray >= 0 Then
                    Dim FRM_Set_Coor_Pnts As New FRM_Coordinates(Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceL(PL(nI1)).X, Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceL(PL(nI1)).Y, PointEntered, True, Project3D.DesignSections(nSectionCur).ProjectInfo.Left, Project3D.DesignSections(nSectionCur).ProjectInfo.Right, Project3D.DesignSections(nSectionCur).ProjectInfo.Bottom, Project3D.DesignSections(nSectionCur).ProjectInfo.Top, nSectionCur)
                    FRM_Set_Coor_Pnts.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            ' Reached only when the PL attempt did not exit. PR is indexed with the same list
            ' position nI1.
            Try
                nArray = PR.GetUpperBound(0)
                ' Same endpoint rule as on the left side, checked against SurfaceR's upper bound.
                If PR(nI1) = 0 Or PR(nI1) = Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceR.GetUpperBound(0) Then
                    PointEntered = False
                Else : PointEntered = True
                End If
                If nArray >= 0 Then
                    Dim FRM_Set_Coor_Pnts As New FRM_Coordinates(Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceR(PR(nI1)).X, Project3D.DesignSections(nSectionCur).Stages(nST).SurfaceR(PR(nI1)).Y, PointEntered, True, Project3D.DesignSections(nSectionCur).ProjectInfo.Left, Project3D.DesignSections(nSectionCur).ProjectInfo.Right, Project3D.DesignSections(nSectionCur).ProjectInfo.Bottom, Project3D.DesignSections(nSectionCur).ProjectInfo.Top, nSectionCur)
                    FRM_Set_Coor_Pnts.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        '---------------------------------------------------------------------------
        '        LINE LOADS
        '---------------------------------------------------------------------------
        If RB_LineLoads.Checked Then
            Try
                nArray = L.GetUpperBound(0)
                If nArray >= 0 Then
                    ' The dialog receives the stored line-load index, not the list position, along
                    ' with the stage and section.
                    Dim FRM_Edit_LineLoad As New FRM_EditLineLoad(L(nI1), nST, nSectionCur)
                    FRM_Edit_LineLoad.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        '---------------------------------------------------------------------------
        '        SURCHARGES
        '---------------------------------------------------------------------------
        If RB_Surcharges.Checked Then
            Try
                nArray = S.GetUpperBound(0)
                If nArray >= 0 Then
                    Dim FRM_Ed_surcharge As New FRM_EditSurfaceLoad(S(nI1), nST, nSectionCur)
                    FRM_Ed_surcharge.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        '---------------------------------------------------------------------------
        '        F O O T I N G
        '---------------------------------------------------------------------------
        If RB_Footings.Checked Then
            Try
                nArray = F.GetUpperBound(0)
                If nArray >= 0 Then
                    ' The entry F(nI1) is passed as the second argument, together with the project
                    ' unit system, the stage and the section. The three -1 arguments and the flags
                    ' are passed as they stand.
                    Dim FRM_Footing As New FRM_Footing_OLD(1, F(nI1), Project3D.GeneralInfo.UnitSystem, nST, False, -1, -1, -1, nSectionCur, False)
                    FRM_Footing.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        '---------------------------------------------------------------------------
        '        W A L L   S U P P O R T S
        '---------------------------------------------------------------------------
        Dim ShortEditForm As Boolean = False
        If RB_Supports.Checked Then
            Try
                nArray = SP.GetUpperBound(0)
                If nArray >= 0 Then
                    Dim WallSupport As New FRM_ModSupport(SP(nI1), nST, nSectionCur, ShortEditForm)
                    WallSupport.Dispose()
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        If RB_Trains.Checked Then
            Try
                nArray = TRNS.GetUpperBound(0)
                If nArray >= 0 Then
                    ' TRNS only decides whether this branch runs. The train is taken from the
                    ' section's Trains collection by list position nI1, not through TRNS(nI1).
                    Dim FRM_Trd As New FRM_TrainForm(Project3D.DesignSections(nSectionCur).Trains(nI1), nSectionCur)
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Erases the selected entry of the checked category after a Yes/No confirmation. Except for
    ''' points, each category that is erased then calls ResetCalculated on the section's staging for
    ''' the current stage. The Ifs are tested in the order footings, line loads, supports,
    ''' surcharges, points, trains.
    ''' </summary>
    Public Sub MyForm_EraseItems()

        Dim nI1 As Integer
        Dim Msg As String
        Dim Ans As Integer

        nI1 = LST_Items.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected. Nothing is asked or erased then.
        If nI1 < 0 Then Exit Sub

        Msg = "Are you sure you want to erase this item?"
        Beep()    ' Sound the warning alarm.
        Ans = MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName + ": WARNING")
        ' MsgBox returns a MsgBoxResult, which is compared with the vbYes constant. Any other
        ' answer leaves the data untouched.
        If Ans = vbYes Then ' User chose Yes.
            '---------------------------------------------------------------------------
            '        F O O T I N G
            '---------------------------------------------------------------------------
            If RB_Footings.Checked Then
                ' The footing is removed from the project-wide Footings collection by its stored
                ' index F(nI1).
                EraseFooting(Project3D.Footings, F(nI1))
                ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).StageCur, True)
            Else
                '---------------------------------------------------------------------------
                '        LINE LOADS
                '---------------------------------------------------------------------------
                If RB_LineLoads.Checked Then
                    ' The line load is removed from the current section's LineLoads by its stored
                    ' index.
                    Erase_LineLoad(L(nI1), Project3D.DesignSections(nSectionCur).LineLoads)
                    ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).StageCur, True)
                Else
                    '---------------------------------------------------------------------------
                    '        W A L L   S U P P O R T S
                    '---------------------------------------------------------------------------
                    If RB_Supports.Checked Then
                        ' The support is erased only when this returns True; on False nothing is
                        ' erased and no results are reset. It is given the same SP entry that is
                        ' erased.
                        If Project3D_Deep.HandleDeleting2DSupportFor3DwaleSegments(Project3D, nSectionCur, SP(nI1)) Then
                            ' Exit Sub stops the surcharge and train checks below from running
                            ' after a support erase.
                            Erase_Support(SP(nI1), Project3D.DesignSections(nSectionCur).Supports, Project3D.DesignSections(nSectionCur), True, Project3D)
                            ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).StageCur, True)
                            Exit Sub
                        End If
                    End If
                    '---------------------------------------------------------------------------
                    '        SURCHARGES
                    '---------------------------------------------------------------------------
                    If RB_Surcharges.Checked Then
                        ' The surcharge is removed from the current section's Surcharges by its
                        ' stored index S(nI1).
                        Erase_Surcharge(S(nI1), Project3D.DesignSections(nSectionCur).Surcharges)
                        ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).StageCur, True)
                    Else
                        '---------------------------------------------------------------------------
                        '        POINTS                This CASE is never called as we do not allow editing of outline points herein
                        '---------------------------------------------------------------------------
                        If RB_Points.Checked Then
                            Try
                            Catch ex As Exception
                            End Try
                            Try
                            Catch ex As Exception
                            End Try

                        Else
                            '---------------------------------------------------------------------------
                            '        TRAIN-TRACKS
                            '---------------------------------------------------------------------------
                            If RB_Trains.Checked Then
                                ' Removed by list position, which assumes the list order matches
                                ' the order of the Trains collection.
                                Project3D.DesignSections(nSectionCur).Trains.RemoveAt(nI1)
                                ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).StageCur, True)
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the current language texts to this form's controls through the shared localization
    ''' module.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Sets the shared VoiceOffForForm flag while the form is loaded. The VisibleChanged
        ' handler below clears it again once the form is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Fires on both Hide calls (from the buttons and from the constructor), so the flag is
        ' cleared on every way out.
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
