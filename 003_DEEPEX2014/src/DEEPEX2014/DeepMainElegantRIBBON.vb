' Handles the results ribbon's toggle buttons: each click handler reads the clicked button's
' Pressed state, stores it in a display flag (either a slot of DrawMyResults or a Show_ field),
' then calls refreshViews and ignores any exception it throws. The contour buttons route through
' CheckStateContourButtons, which keeps them mutually exclusive and writes their slots together.
' UpdateShowButtons copies flags back onto buttons, and UpdateNewGUIdesignSection refreshes the
' GUI for the current design section and stage. Option Strict Off lets sender.Pressed be read
' late-bound on an Object.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports Elegant.Ui
Imports System.Math
Imports ZedGraph

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Passes only its own Pressed state and False for the other four contour kinds, so pressing it
    ''' switches the others off; unpressing it leaves all five off.
    ''' </summary>
    Private Sub RBTN_Results_UpliftFS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_UpliftFS.Click
        Dim i As Integer
        i = nDesignSection
        Dim Bfs As Boolean = sender.Pressed
        Dim Bpress As Boolean = False
        Dim Bhead As Boolean = False
        Dim Bsve As Boolean = False
        Dim Bsvt As Boolean = False
        CheckStateContourButtons(Bpress, Bhead, Bfs, Bsve, Bsvt, DrawMyResults)

        ' Any failure while redrawing is swallowed, so a click never raises out of the handler.
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the uplift button, but the clicked state ends up in DrawMyResults slot 15.
    ''' </summary>
    Private Sub RBTN_Results_SVTcontours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_SVTcontours.Click
        Dim i As Integer
        i = nDesignSection
        Dim Bpress As Boolean = False
        Dim Bhead As Boolean = False
        Dim Bsve As Boolean = False
        Dim Bsvt As Boolean = sender.Pressed
        Dim Bfs As Boolean = False
        CheckStateContourButtons(Bpress, Bhead, Bfs, Bsve, Bsvt, DrawMyResults)

        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern again, with the clicked state landing in DrawMyResults slot 16.
    ''' </summary>
    Private Sub RBTN_Results_SveContours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_SveContours.Click
        Dim i As Integer
        i = nDesignSection
        Dim Bpress As Boolean = False
        Dim Bhead As Boolean = False
        Dim Bsve As Boolean = sender.Pressed
        Dim Bsvt As Boolean = False
        Dim Bfs As Boolean = False
        CheckStateContourButtons(Bpress, Bhead, Bfs, Bsve, Bsvt, DrawMyResults)

        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets the five contour buttons' Pressed states and DrawMyResults slots 11, 12, 15, 16 and 17
    ''' from the same five values, so buttons and flags stay in step. Example: SVT pressed gives
    ''' slot 15 True and slots 11, 12, 16 and 17 False. Slots 13 and 14 are not touched. The array
    ''' is ByRef, so the writes land in whatever array the caller passed, here DrawMyResults, which
    ''' needs at least 18 elements.
    ''' </summary>
    Private Sub CheckStateContourButtons(ByRef Bpress As Boolean, ByRef Bhead As Boolean, ByRef Bfs As Boolean, ByRef Bsve As Boolean, ByRef Bsvt As Boolean, ByRef MyDrawMyResults As Boolean())
        Dim n As Integer
        RBTN_Results_Ucontours.Pressed = Bpress
        RBTN_Results_Whead.Pressed = Bhead
        RBTN_Results_SveContours.Pressed = Bsve
        RBTN_Results_SVTcontours.Pressed = Bsvt
        RBTN_Results_UpliftFS.Pressed = Bfs
        n = 11
        MyDrawMyResults(n) = Bpress 'displacement contours no def
        n = 12
        MyDrawMyResults(n) = Bhead
        n = 15
        MyDrawMyResults(n) = Bsvt
        n = 16
        MyDrawMyResults(n) = Bsve
        n = 17
        MyDrawMyResults(n) = Bfs
    End Sub
    ''' <summary>
    ''' Toggles Show_ToeFS directly rather than a DrawMyResults slot; the values given to n do not
    ''' feed into it.
    ''' </summary>
    Private Sub RBTN_Results_WallFS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_WallFS.Click
        Dim Bpress As Boolean
        Dim n As Integer
        n = nDesignSection
        Bpress = sender.Pressed
        n = 11
        Show_ToeFS = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the toggle into Show_CiPhi on FEMresultPlotter, so the plotter reads the flag itself
    ''' on the next refresh.
    ''' </summary>
    Private Sub RBTN_Results_CphiFS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_CPHI.Click
        Dim Bpress As Boolean
        Dim i As Integer
        i = nDesignSection
        Bpress = sender.Pressed
        FEMresultPlotter.Show_CiPhi = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The If/ElseIf amounts to DrawMyResults(18) = Bpress.
    ''' </summary>
    Private Sub RBTN_Results_Global_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_Global.Click
        Dim n As Integer
        Dim Bpress As Boolean
        n = nDesignSection
        Bpress = sender.Pressed
        n = 18
        If Bpress = True Then
            DrawMyResults(n) = True
        ElseIf Bpress = False Then
            DrawMyResults(n) = False
        End If
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle pattern, driving DrawMyResults slot 19.
    ''' </summary>
    Private Sub RBTN_Results_GlobalContours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_GlobalContours.Click
        Dim n As Integer
        Dim Bpress As Boolean
        n = nDesignSection
        Bpress = sender.Pressed
        n = 19
        If Bpress = True Then
            DrawMyResults(n) = True
        ElseIf Bpress = False Then
            DrawMyResults(n) = False
        End If
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Drives Show_SliceResults instead of an array slot.
    ''' </summary>
    Private Sub RBTN_Results_GlobalSlices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_GlobalSlices.Click
        Dim Bpress As Boolean
        Dim n As Integer
        n = nDesignSection
        Bpress = sender.Pressed
        Show_SliceResults = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle pattern, driving DrawMyResults slot 21.
    ''' </summary>
    Private Sub RBTN_Results_Cost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_Cost.Click
        Dim n As Integer
        Dim Bpress As Boolean
        n = nDesignSection
        Bpress = sender.Pressed
        n = 21
        If Bpress = True Then
            DrawMyResults(n) = True
        ElseIf Bpress = False Then
            DrawMyResults(n) = False

        End If
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle pattern, driving DrawMyResults slot 22.
    ''' </summary>
    Private Sub RBTN_Results_Time_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_Time.Click
        Dim n As Integer
        Dim Bpress As Boolean
        n = nDesignSection
        Bpress = sender.Pressed
        n = 22
        If Bpress = True Then
            DrawMyResults(n) = True
        ElseIf Bpress = False Then
            DrawMyResults(n) = False

        End If
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Show_MinMax follows the button state.
    ''' </summary>
    Private Sub RBTN_Results_ShowMinMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_ShowMinMax.Click
        Dim Bpress As Boolean
        Dim n As Integer
        n = nDesignSection
        Bpress = sender.Pressed
        Show_MinMax = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Show_Envelopes follows the button state.
    ''' </summary>
    Private Sub RBTN_Results_Envelope_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_Envelope.Click
        Dim Bpress As Boolean
        Dim n As Integer
        n = nDesignSection
        Bpress = sender.Pressed
        Show_Envelopes = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Show_GlobalEnvelopes follows the button state; it is kept separate from Show_Envelopes.
    ''' </summary>
    Private Sub RBTN_Results_GlobalEnv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_GlobalEnv.Click
        Dim Bpress As Boolean
        Dim n As Integer
        n = nDesignSection
        Bpress = sender.Pressed
        Show_GlobalEnvelopes = Bpress
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the results table dialog for the current design section, wall and stage.
    ''' </summary>
    Private Sub RBTN_Results_Table_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Results_Tables.Click
        Try
            Dim nWall As Integer = CHK_UseWall.SelectedIndex
            ' SelectedIndex is -1 when no wall is chosen; Max turns that into 0, so the first wall
            ' is used.
            nWall = Max(nWall, 0)
            ' The stage index passed to the dialog is the section's current stage, StageCur.
            Dim nAnalysis As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Using t As New FRM_TableResults(nDesignSection, nWall, nAnalysis)

                ' The button is released before the modal dialog opens, so it behaves like a push
                ' button rather than a toggle.
                RBTN_Results_Tables.Pressed = False
                ' Blocks until the dialog closes; the Using block then disposes the form. Any
                ' exception here or earlier is swallowed, so nothing opens.
                t.ShowDialog()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Toggles shear strength display, which uses two slots: 36 is set from the button, and 37 is
    ''' then copied from 36 so both always match.
    ''' </summary>
    Private Sub TOG_ShearStrength_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_ShearStrength.Click
        Dim n As Integer
        Dim Bpress As Boolean
        n = nDesignSection
        Bpress = sender.Pressed
        n = 36
        If Bpress = True Then
            DrawMyResults(n) = True
        ElseIf Bpress = False Then
            DrawMyResults(n) = False
        End If
        DrawMyResults(37) = DrawMyResults(n)
        Try
            Call refreshViews()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Pushes the current Show_ flags onto the buttons, one way only. Where a ribbon button and a
    ''' toolbar button share a flag, both are set so the two controls agree.
    ''' </summary>
    Sub UpdateShowButtons()
        TLB_ShowKaKp.Pressed = Show_KpKaValues
        TLB_ShowAssumptions.Pressed = Show_Assumptions
        RBTN_Show_Assumptions.Pressed = Show_Assumptions
        RBTN_Show_CF.Pressed = Show_Soil_CF
        ToolBarButton45NN.Pressed = Show_Soil_CF
        RBTN_Show_Dim.Pressed = Show_Dimensions
        ToolBarButton47NN.Pressed = Show_Dimensions
        btnAxesOn2.Pressed = ShowAxes
        btnAxesOnOff.Pressed = ShowAxes
    End Sub
    ''' <summary>
    ''' Refreshes the GUI for the design section at nDesignSection, using the stage that section
    ''' marks as current.
    ''' </summary>
    Sub UpdateNewGUIdesignSection()

        Dim CurrentStage As Stage

        ' StageCur must be a valid index into Stages; otherwise this line throws and the call
        ' below is never reached.
        CurrentStage = Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur)

        ' Calls the overload taking the section and stage; it is outside any Try, so its
        ' exceptions reach the caller.
        Call UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), CurrentStage)

        ' The wall list and the tree each sit in their own Try, so a failure in one does not skip
        ' the other.
        Try
            UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception


        End Try
        Try
            Call Update_TreeALL(TREE_ALL, True, 0, False)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
