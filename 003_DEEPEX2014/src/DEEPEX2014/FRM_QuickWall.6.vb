' Manages the wall-element editing form. It draws a preview of the wall or reinforced wedge,
' repaints the current wall section whenever the form is shown, painted, moved or resized, and
' moves wall-element data between WallElement objects and the form's controls.
' UpdateMyWallElementForm fills the controls and the per-stage grid DGR, and GetWallElement reads
' them back. Column 1 of the grid holds text of the form "index: name". Handlers recover a section
' index by rebuilding that string for each entry of Project3D.WallSections, and then recompute the
' thickness in column 2. The handlers share state through Project3D, nDS, MyWindex, iSec, Wtemp,
' WtempI and OptionEditWallElementB.
Namespace DEEPEX2014
Partial Public Class FRM_QuickWall
    Inherits Form

#Region "RT Wall procedures"
    ''' <summary>
    ''' Rtemp.x and Rtemp.y must have at least one point, and y must have as many entries as x. The
    ''' bounding box of those points sets the drawing limits. Any exception is swallowed, and
    ''' because the canvas is cleared first, a failure leaves it blank.
    ''' </summary>
    Private Sub DrawRT_Wall(ByRef g As Graphics, ByRef MyHeight As Integer, ByRef MyWidth As Integer)
        Dim GP As New GraphSetting 'Settings for temp drawing
        Dim i As Integer
        Dim Niter As Integer
        Dim MyWidthT As Double = 60
        Dim MyHeightT As Double = 40
        Try
            g.Clear(PIC_Draw1.BackColor)
            ' Index 0 seeds the min and max values, so the loop starts at 1. With a single point
            ' the loop does not run.
            Niter = Rtemp.x.GetUpperBound(0)
            GP.Xmin = Rtemp.x(0)
            GP.Xmax = Rtemp.x(0)
            GP.Ymin = Rtemp.y(0)
            GP.Ymax = Rtemp.y(0)
            For i = 1 To Niter
                GP.Xmin = Math.Min(Rtemp.x(i), GP.Xmin)
                GP.Xmax = Math.Max(Rtemp.x(i), GP.Xmax)
                GP.Ymin = Math.Min(Rtemp.y(i), GP.Ymin)
                GP.Ymax = Math.Max(Rtemp.y(i), GP.Ymax)
            Next
            ' Two units of padding on each side in X keep the wall off the picture edges. Y gets
            ' no padding.
            GP.Xmin += -2.0
            GP.Xmax += 2.0
            GP.UseAutoScale = True : GP.ReverseY = True
            SetDrawingScales(GP, MyWidth, MyHeight, MyWidthT, MyHeightT)
            ' The smaller of the two scales is used for both axes, so one unit is the same length
            ' in X and Y and the whole drawing still fits. For example, ScaleX 8 and ScaleY 5
            ' become 5 and 5.
            Dim Sx As Double = Math.Min(GP.ScaleX, GP.ScaleY)
            GP.ScaleX = Sx
            GP.ScaleY = Sx
            'Draw the reinforced wedge as active
            Dim Y1 As Double
            Dim Y2 As Double
            ' The half-height of the closure band is 5, or 2 when UnitSystem is above 1. For
            ' example, with TXT_Y = 10 the band is 5 to 15, or 8 to 12.
            Dim dY As Double = 5.0 '2 meters blocky closure at wall bottom and top
            If Project3D.GeneralInfo.UnitSystem > 1 Then dY = 2.0
            ' The text is converted to Double implicitly. Non-numeric text throws, which ends the
            ' drawing through the Catch.
            Y1 = TXT_Y.Text
            Y1 += -dY
            Y2 = Y1 + 2.0 * dY
            Dim Xwall As Double = TXT_Xwall.Text
            Draw_RetainingWall(g, GP, MyWidthT, MyHeightT, Rtemp, Show_Reinforcement, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, True, True, Y1, Y2, Project3D.Soils, Project3D.HelicalAnchors, Project3D.NonHelicalSections,, , MyWindex, Xwall)
            ' The embankment group is shown only when Rtemp has piles. CHK_UseRT_CheckedChanged
            ' also sets this visibility, so whichever runs last decides.
            If Rtemp.Piles.Count > 0 Then
                GRB_EMBANKMENT.Visible = True
            Else
                GRB_EMBANKMENT.Visible = False
            End If
            i = i
        Catch ex As Exception  'general error

        End Try
    End Sub
#End Region
#Region "Painting and drawing"
    ''' <summary>
    ''' Handles invalidation of both the form and PIC_Draw1. In element-edit mode the section drawn
    ''' is the real Project3D.WallSections(iSec), which DGR_CellMove sets. Otherwise the temporary
    ''' Wtemp is drawn. The Paint and Resize handlers below make the same choice.
    ''' </summary>
    Private Sub MyForm_Invalidate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIC_Draw1.Invalidated, Me.Invalidated
        Try
            If OptionEditWallElementB = False Then
                DrawWallSectionTemp(Wtemp)
            Else 'OptionEditWallElementB) 'Wall sections are drawn as element (and thus the secrions are taken from the actual wall and not temp wall)
                DrawWallSectionTemp(Project3D.WallSections(iSec))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint, PIC_Draw1.Paint
        Try
            If OptionEditWallElementB = False Then 'Wall sections are drawn normally
                DrawWallSectionTemp(Wtemp)
            Else 'Wall sections are drawn as elements
                DrawWallSectionTemp(Project3D.WallSections(iSec))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Also runs on Load and Move, so the section is drawn before the first paint and redrawn after
    ''' the form is relocated.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move, MyBase.Load
        Try
            If OptionEditWallElementB = False Then 'Wall sections are drawn normally
                DrawWallSectionTemp(Wtemp)
            Else 'Wall sections are drawn as elements
                DrawWallSectionTemp(Project3D.WallSections(iSec))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The paint handler ignores its event args, so passing Nothing to InvokePaint is accepted.
    ''' Refresh then forces a synchronous repaint, and the last Invalidate queues one more. These
    ''' two calls sit outside the Try, so their errors reach the caller.
    ''' </summary>
    Private Sub GetMyFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown, Me.GotFocus
        Try
            Me.Invalidate()
            Me.InvokePaint(Me, Nothing)
        Catch ex As Exception
        End Try
        Me.Refresh()
        Me.Invalidate()
    End Sub
    Public Sub Me_Focused(sender As Object, e As System.EventArgs) Handles Me.Enter
        Try
            Me.Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RibbonForm1_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub MyForm_Invalidate(sender As Object, e As InvalidateEventArgs)
    End Sub

#End Region
#Region "Form Locatization"
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)
    End Sub
#End Region
    ''' <summary>
    ''' Adds one "i: Name" item per wall section. The grid handlers compare against this exact
    ''' format, so changing it breaks their lookups. Items are appended without clearing, so each
    ''' call adds a full set.
    ''' </summary>
    Private Sub UpdateWallSectionCOL()
        Dim i As Integer
        Dim UB As Integer = Project3D.WallSections.GetUpperBound(0)
        'Add values
        For i = 0 To UB
            COL_PROP.Items.Add(CStr(i) & ": " & Project3D.WallSections(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Copies W1 into the controls. W1.WallProperty must have at least one entry.
    ''' </summary>
    Private Sub UpdateMyWallElementForm(ByVal W1 As WallElement)
        TXT_Name.Text = W1.Name
        TXT_Top.Text = CStr(W1.Top)
        TXT_Xwall.Text = CStr(W1.X)
        TXT_Bottom.Text = W1.Bottom
        TXT_Bottom.Enabled = True
        CHK_IsSlave.Checked = W1.IsSlave
        CHK_BotROT.Checked = W1.FIX_ROT_bot
        CHK_TopROT.Checked = W1.FIX_ROT_top
        CHK_BotTR.Checked = W1.FIX_TR_bot
        CHK_TopTR.Checked = W1.FIX_TR_top
        TXT_Lwall.Text = W1.L
        CHK_UsePassiveEL.Visible = False
        TXT_PassElev.Visible = False
        TXT_WE_X.Text = W1.X
        TXT_WE_Xoff.Text = W1.Xoff
        ' PositionOption values -1 to 3 map to the five radio buttons. Any other value leaves the
        ' current radio selection as it was.
        Select Case W1.PositionOption
            Case -1
                RB_WE_POS_L.Checked = True
            Case 0
                RB_WE_POS_0.Checked = True
            Case 1
                RB_WE_POS_R.Checked = True
            Case 2
                RB_WE_POS_2.Checked = True
            Case 3
                RB_WE_POS_3.Checked = True
        End Select
        '----------
        CBX_WallElementSection.SelectedIndex = 0
        ' The grid is filled while the combo box sits at index 0, and the real index is set
        ' afterwards.
        UpdateWallElementGrid(W1)
        ' Setting this checkbox raises its CheckedChanged handler only if the value changes. That
        ' handler shows either the grid panel or the single-section combo box.
        CHK_WALL_ELEM_UseDifferentSection.Checked = W1.UseDifferentWallSections
        ' The combo box shows the section of stage 0. When different sections are not used,
        ' GetWallElement copies this index to every stage.
        CBX_WallElementSection.SelectedIndex = W1.WallProperty(0)
    End Sub

    ''' <summary>
    ''' Adds one row per stage, sized by WE.IsActive. Rows are addressed by index i, so the grid is
    ''' expected to start empty. Column 0 holds the active flag, column 1 the section text, and
    ''' column 2 the thickness rounded to 3 decimals, or 0 when the computation throws.
    ''' </summary>
    Private Sub UpdateWallElementGrid(ByRef WE As WallElement)
        Dim i As Integer
        Dim j As Integer
        Dim myWT As Double
        Dim [iS] As Double
        Dim MyMat As String = ""
        Dim Myissue As String = ""
        j = WE.IsActive.GetUpperBound(0)
        With Project3D
            For i = 0 To j
                DGR.Rows.Add()
                DGR.Rows(i).HeaderCell.Value = "Stage " & i
                DGR.Item(0, i).Value = WE.IsActive(i)
                DGR.Item(1, i).Value = WE.WallProperty(i) & ": " & Project3D.WallSections(WE.WallProperty(i)).Name
                'set thickness
                Try
                    ' Thickness takes two steps. Material defaults for the section are set first,
                    ' then PAR_GEN_WALL_TH uses myWT and this element's wall in design section
                    ' nDS.
                    WINPARA_SetDefaultWallMaterial(Project3D.WallSections(WE.WallProperty(i)), WE.WallIndex, MyMat, myWT, Project3D.Concrete, Project3D.Steel, .DesignSections(nDS).ShapeType, Project3D.Timber, Project3D.RebarSteel)
                    [iS] = PAR_GEN_WALL_TH(Project3D.WallSections(WE.WallProperty(i)), myWT, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, Myissue, "", False, .DesignSections(nDS).ShapeType, .DesignSections(nDS).MyWall(WE.WallIndex), Project3D, .DesignSections(nDS).IgnoreWallHoopAction)
                    DGR.Item(2, i).Value = Math.Round([iS], 3)
                Catch ex As Exception
                    DGR.Item(2, i).Value = 0
                End Try
            Next
            DGR.RowHeadersWidth = 90
        End With

    End Sub

    ''' <summary>
    ''' Handles CellValueChanged, so it runs for programmatic writes as well as user edits. The
    ''' thickness is recomputed only for column 1. The cell text must match a section's "i: Name"
    ''' string exactly. For example, "2: Sheet" matches only section 2 when that section is named
    ''' Sheet. With no match, nothing changes.
    ''' </summary>
    Private Sub DGR_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValueChanged
        Dim i As Integer
        Dim j As Integer
        Dim mySel As Integer
        Dim myWT As Double
        Dim [iS] As Double
        Dim MyMat As String = ""
        Dim Myval As String = ""
        Dim Myissue As String = ""
        j = e.ColumnIndex
        i = e.RowIndex
        With Project3D
            Try
                Myval = CStr(DGR.Item(j, e.RowIndex).Value)
                'retrive the current property index
                For i = 0 To Project3D.WallSections.GetUpperBound(0)
                    If Myval = CStr(i) & ": " & Project3D.WallSections(i).Name Then
                        mySel = i
                        If j = 1 Then 'modification of the property sectionn
                            'reset defaults
                            Try
                                WINPARA_SetDefaultWallMaterial(.WallSections(mySel), 0, MyMat, myWT, Project3D.Concrete, Project3D.Steel, .DesignSections(nDS).ShapeType, Project3D.Timber, Project3D.RebarSteel)
                                [iS] = PAR_GEN_WALL_TH(.WallSections(mySel), myWT, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, Myissue, "", False, .DesignSections(nDS).ShapeType, .DesignSections(nDS).MyWall(MyWindex), Project3D, .DesignSections(nDS).IgnoreWallHoopAction)
                                DGR.Item(2, e.RowIndex).Value = Math.Round([iS], 3)
                            Catch ex As Exception
                                DGR.Item(2, e.RowIndex).Value = 0
                            End Try
                        End If
                        ' The first matching section wins.
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Works like DGR_CellValidated, but for user-defined walls the thickness shown is
    ''' UserBeams(0).t instead of the computed value.
    ''' </summary>
    Private Sub DGR_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR.CurrentCellChanged
        Dim i As Integer
        Dim j As Integer
        Dim mySel As Integer
        Dim myWT As Double
        Dim [iS] As Double
        Dim MyMat As String = ""
        Dim Myval As String = ""
        Dim Myissue As String = ""
        ' The grid raises this with no current cell too (when it is cleared or its handle made).
        If DGR.CurrentCell Is Nothing Then Exit Sub
        j = DGR.CurrentCell.ColumnIndex
        i = DGR.CurrentCell.RowIndex
        With Project3D
            Try
                Myval = CStr(sender.Value)
                'retrive the current property index
                For i = 0 To Project3D.WallSections.GetUpperBound(0)
                    If Myval = CStr(i) & ": " & Project3D.WallSections(i).Name Then
                        mySel = i
                        If j = 1 Then 'modification of the property sectionn
                            'reset defaults
                            Try
                                WINPARA_SetDefaultWallMaterial(Project3D.WallSections(mySel), 0, MyMat, myWT, Project3D.Concrete, Project3D.Steel, .DesignSections(nDS).ShapeType, Project3D.Timber, Project3D.RebarSteel)
                                [iS] = PAR_GEN_WALL_TH(Project3D.WallSections(mySel), myWT, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, Myissue, "", False, .DesignSections(nDS).ShapeType, .DesignSections(nDS).MyWall(MyWindex), Project3D, .DesignSections(nDS).IgnoreWallHoopAction)
                                If Project3D.WallSections(mySel).WallType = WallTypes.UserDefined Then [iS] = Project3D.WallSections(mySel).UserBeams(0).t
                                DGR.Item(2, i).Value = Math.Round([iS], 3)
                            Catch ex As Exception
                                DGR.Item(2, i).Value = 0
                            End Try
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Reads the controls back into W1. Text fields are converted implicitly and there is no Try,
    ''' so non-numeric input throws to the caller.
    ''' </summary>
    Private Sub GetWallElement(ByVal W1 As WallElement)
        W1.Name = TXT_Name.Text
        ' A blank name is stored as a single space, so Name is never empty.
        If W1.Name = "" Then W1.Name = " "
        W1.Top = TXT_Top.Text
        W1.X = TXT_Xwall.Text
        W1.Bottom = TXT_Bottom.Text
        W1.FIX_ROT_bot = CHK_BotROT.Checked
        W1.FIX_ROT_top = CHK_TopROT.Checked
        W1.FIX_TR_bot = CHK_BotTR.Checked
        W1.FIX_TR_top = CHK_TopTR.Checked
        With Project3D
            ' For the Nails shape type, all four fixity flags are forced to True whatever the
            ' checkboxes show.
            If .DesignSections(nDS).ShapeType = ShapeTypes.Nails Then
                'if it si a nailing it fix all
                W1.FIX_ROT_bot = True
                W1.FIX_ROT_top = True
                W1.FIX_TR_bot = True
                W1.FIX_TR_top = True
            End If
        End With
        W1.IsSlave = CHK_IsSlave.Checked
        ' L is always derived from Top minus Bottom, so TXT_Lwall is not read. For example, Top 0
        ' and Bottom -12 give L = 12.
        W1.L = W1.Top - W1.Bottom
        ' X was already set from TXT_Xwall above; this later value from TXT_WE_X is the one kept.
        W1.X = TXT_WE_X.Text
        W1.Xoff = TXT_WE_Xoff.Text
        ' If no radio button is checked, PositionOption keeps its previous value.
        If RB_WE_POS_L.Checked = True Then W1.PositionOption = -1
        If RB_WE_POS_0.Checked = True Then W1.PositionOption = 0
        If RB_WE_POS_R.Checked = True Then W1.PositionOption = 1
        If RB_WE_POS_2.Checked = True Then W1.PositionOption = 2
        If RB_WE_POS_3.Checked = True Then W1.PositionOption = 3
        '------Grid
        GetWallElementGrid(W1)
        ' The grid is read first. If the checkbox is off, the combo box index then overrides every
        ' stage's section.
        If CHK_WALL_ELEM_UseDifferentSection.Checked = False Then
            'apply the protertu index to all the stages
            For i As Integer = 0 To W1.WallProperty.GetUpperBound(0)
                W1.WallProperty(i) = CBX_WallElementSection.SelectedIndex
            Next
        End If
        W1.UseDifferentWallSections = CHK_WALL_ELEM_UseDifferentSection.Checked
    End Sub

    ''' <summary>
    ''' The grid needs at least as many rows as WE.IsActive has entries. A False or zero cell in
    ''' column 0 marks a stage inactive, and any other value marks it active. If no section string
    ''' matches column 1, WallProperty(i) keeps its old value.
    ''' </summary>
    Private Sub GetWallElementGrid(ByRef WE As WallElement)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To WE.IsActive.GetUpperBound(0)
            If DGR.Item(0, i).Value = 0 Then
                WE.IsActive(i) = False
            Else
                WE.IsActive(i) = True
            End If
            For j = 0 To Project3D.WallSections.GetUpperBound(0)
                If DGR.Item(1, i).Value = j & ": " & Project3D.WallSections(j).Name Then
                    WE.WallProperty(i) = j
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' On entering a cell, takes the number before ":" in column 1 as iSec. This is the index the
    ''' paint handlers use.
    ''' </summary>
    Private Sub DGR_CellMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellEnter
        Dim i As Integer
        Dim j As Integer
        Dim myWT As Double
        Dim [iS] As Double
        i = e.RowIndex
        Try
            Dim MyMat As String = ""
            Dim Myissue As String = ""


            Dim myval As String
            myval = DGR.Item(1, i).Value
            ' Text without a colon gives -1 here, so Substring throws and the Catch leaves iSec
            ' unchanged.
            j = myval.IndexOf(":", 0)
            myval = myval.Substring(0, j)
            iSec = CInt(myval)
            ' The index is clamped to the last section. For example, "7: X" with five sections
            ' gives iSec = 4.
            iSec = Math.Min(iSec, Project3D.WallSections.GetUpperBound(0))
            RB_WallType_CheckedChanged(Project3D.WallSections(iSec))
            'set thickness
            Try
                With Project3D
                    WINPARA_SetDefaultWallMaterial(Project3D.WallSections(iSec), 0, MyMat, myWT, Project3D.Concrete, Project3D.Steel, .DesignSections(nDS).ShapeType, Project3D.Timber, Project3D.RebarSteel)
                    [iS] = PAR_GEN_WALL_TH(Project3D.WallSections(iSec), myWT, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, Myissue, "", False, .DesignSections(nDS).ShapeType, .DesignSections(nDS).MyWall(MyWindex), Project3D, .DesignSections(nDS).IgnoreWallHoopAction)
                    If Project3D.WallSections(iSec).WallType = WallTypes.UserDefined Then [iS] = Project3D.WallSections(iSec).UserBeams(0).t
                    DGR.Item(2, i).Value = Math.Round([iS], 3)
                End With
            Catch ex As Exception
                DGR.Item(2, i).Value = 0
            End Try
            ' Redraws the bitmap from the real section or from Wtemp, following the same mode
            ' switch as the paint handlers. Invalidate then shows the result.
            If OptionEditWallElementB = True Then
                DrawToWalLToBMP(Project3D.WallSections(iSec), WtempI)
            Else
                DrawToWalLToBMP(Wtemp, WtempI)
            End If
            Me.Invalidate()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The offset box is editable only with position option 2.
    ''' </summary>
    Private Sub RB_WE_POS_2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_WE_POS_2.CheckedChanged
        TXT_WE_Xoff.Enabled = RB_WE_POS_2.Checked
    End Sub

    ''' <summary>
    ''' The X box is editable only with position option 3.
    ''' </summary>
    Private Sub RB_WE_POS_3_CheckedChanged(sender As Object, e As EventArgs) Handles RB_WE_POS_3.CheckedChanged
        TXT_WE_X.Enabled = RB_WE_POS_3.Checked
    End Sub

    ''' <summary>
    ''' Copies columns 1 and 2 of the current row to every other row. Without a current row the
    ''' exception is swallowed.
    ''' </summary>
    Private Sub BTN_ApplyForAllStages_Click(sender As Object, e As EventArgs) Handles BTN_ApplyForAllStages.Click
        'this serves to copy the current row in the list everywhere else

        Try
            Dim k As Integer
            Dim j As Integer
            Dim i As Integer
            Dim iCol As Integer
            Dim iRow As Integer
            Dim iWallsec As Integer
            iRow = DGR.CurrentRow.Index
            iCol = 1
            j = DGR.Rows.Count - 1

            For k = 0 To Project3D.WallSections.GetUpperBound(0)
                If DGR.Item(iCol, iRow).Value = CStr(k) & ": " & Project3D.WallSections(k).Name Then
                    iWallsec = k
                    Exit For
                End If
            Next
            For k = 0 To j
                If k <> iRow Then 'the one above is fine
                    ' Writing column 1 raises CellValueChanged, which recomputes column 2 for row
                    ' k. The next line then overwrites it with the copied thickness.
                    DGR.Item(1, k).Value = DGR.Item(1, iRow).Value
                    DGR.Item(2, k).Value = DGR.Item(2, iRow).Value
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Three buttons share this handler. Each button's Tag is converted to Boolean. A Tag that
    ''' cannot be converted throws, the exception is swallowed, and nothing changes.
    ''' </summary>
    Private Sub BTN_Slave_MainWall_Click(sender As Object, e As EventArgs) Handles BTN_Slave_MainWall.Click, BTN_Slave_ElementMaster.Click, BTN_Slave_ElementsSlave.Click
        Dim B1 As Boolean
        Try
            B1 = sender.Tag 'when 1 = the wall is a slave
            CHK_IsSlave.Checked = B1
            WtempI.IsSlave = B1
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The passive elevation box and its label appear only while the checkbox is checked.
    ''' UpdateMyWallElementForm hides both the checkbox and the box.
    ''' </summary>
    Private Sub CHK_UsePassiveEL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePassiveEL.CheckedChanged
        TXT_PassElev.Enabled = CHK_UsePassiveEL.Checked
        TXT_PassElev.Visible = CHK_UsePassiveEL.Checked
        LAB_L7.Visible = CHK_UsePassiveEL.Checked
    End Sub

    Private Sub CHK_UseRT_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseRT.CheckedChanged
        ' tmb is the inverse of CHK_UseRT. When RT is used, the wall-length controls are hidden,
        ' and the new-RT button and the embankment group are shown.
        Dim tmb As Boolean = True
        If CHK_UseRT.Checked = True Then tmb = False
        BTN_NewRT.Visible = CHK_UseRT.Checked
        Label19.Visible = tmb : TXT_Lwall.Visible = tmb
        LAB_L3.Visible = tmb
        GRB_EMBANKMENT.Visible = CHK_UseRT.Checked
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Click follows CheckedChanged, so the checkbox already holds its new state here. Selecting
    ''' index 0 needs the rebuilt list to be non-empty.
    ''' </summary>
    Private Sub CHK_UseRT_click(sender As Object, e As EventArgs) Handles CHK_UseRT.Click
        Dim tmb As Boolean = True
        UpdateWallList(CHK_UseRT.Checked)
        CBX_Wall.SelectedIndex = 0
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Does nothing until design section nDSinitial has been calculated. For the current stage it
    ''' finds the critical moment point and passes that point's XML to the review form. Unlike most
    ''' handlers here, errors are reported in a message box.
    ''' </summary>
    Private Sub BTN_ShowCalcs_Click(sender As Object, e As EventArgs) Handles BTN_ShowCalcs.Click
        With Project3D
            If .DesignSections(nDSinitial).IsCalculated = False Then
                Exit Sub
            End If
            Try
                Dim MyPath As String = XMLcalcDirectory
                Dim mynamefile As String = "calc.html"
                Dim [iS] As Integer = .DesignSections(nDSinitial).StageCur

                Dim NS As Integer = GetCriticalSTR_MomentPoint(.DesignSections(nDSinitial).Staging(MyWindex).Wres, [iS])
                Dim f1 As New FRM_XMLcalcReview(nDesignSection, .DesignSections(nDSinitial).Staging(MyWindex).Wres.RES.MyXML(NS, [iS]), MyPath, mynamefile)
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ":  Error generating report")
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Exactly one of the two is visible: the per-stage panel or the single-section combo box.
    ''' </summary>
    Private Sub CHK_WALL_ELEM_UseDifferentSection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_WALL_ELEM_UseDifferentSection.CheckedChanged
        If CHK_WALL_ELEM_UseDifferentSection.Checked = True Then
            PAN_DIFF_SECTIONS.Visible = True
            CBX_WallElementSection.Visible = False
        Else
            PAN_DIFF_SECTIONS.Visible = False
            CBX_WallElementSection.Visible = True
        End If
    End Sub
End Class
End Namespace
