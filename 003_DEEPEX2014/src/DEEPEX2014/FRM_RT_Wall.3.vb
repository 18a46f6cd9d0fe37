' Loads a retaining-wall object into this editor form, rebuilds the rebar, point and pile grids,
' draws a scaled preview of the working wall `Rtemp` and checks numeric text boxes.
' `Update_RT_Form` copies an `RT_Wall` into the controls. When a dimension box passes validation,
' its Validated handler calls `GetTempWall`. That method feeds `Rtemp` through `GetForm`,
' `Set_RT_WallPath` and `RT_Wall_RedimREB`, refreshes the rebar grid and plan pictures, and
' invalidates the form. The invalidation raises `Form_Paint`, which draws `Rtemp`. `Rtemp`,
' `Project3D`, `nDES` and `MyGLOBALXY` are shared form-level state used across these steps.
Option Explicit On
Imports System.Xml.Serialization
Imports GMap.NET
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Public Class FRM_RT_Wall
    Inherits Form

    ''' <summary>
    ''' Update the form
    ''' </summary>
    Private Sub Update_RT_Form(ByRef R As RT_Wall)
        ' An empty name is shown as a single space, and that space is written to `Rtemp` rather
        ' than to `R`. Any exception here is swallowed, so the remaining fields are still filled.
        Try
            Dim Name As String = R.Name
            If Name = "" Then
                Name = " "
                Rtemp.Name = Name
            End If
            TXT_Name.Text = Name
        Catch ex As Exception
        End Try

        TXT_Th.Text = R.Th
        TXT_Tk.Text = R.Tk
        TXT_Ts.Text = R.Ts
        TXT_Tt.Text = R.Tt
        TXT_TstemExtend.Text = R.TstemExtend
        TXT_Xh.Text = R.Xh
        TXT_Xk.Text = R.Xk
        TXT_Xs.Text = R.Xs
        TXT_Xt.Text = R.Xt
        TXT_Yk.Text = R.Yk
        TXT_Ys.Text = R.Ys

        TXT_H.Text = R.H
        TXT_B.Text = R.B
        TXT_AbutmentWidth.Text = R.AbutmentWidth
        CHK_DrainBackFace.Checked = R.DrainBackFace
        CHK_UseEdgeDrive.Checked = R.UseDriveAtBackEdge

        ' These assignments sit outside any Try, so an index that is out of range for the combo
        ' box raises an exception to the caller and leaves the rest of the form unfilled.
        CBX_GEN_TYPE.SelectedIndex = R.GeneralType
        TXT_WidthH.Text = R.WidthH
        TXT_SpaceH.Text = R.SpaceH
        TXT_Spass.Text = R.Spass
        TXT_Sact.Text = R.Sact

        TXT_QUAY_T_EXTERNAL.Text = R.Quay_TwallExternal
        TXT_QUAY_T_INTERNAL.Text = R.Quay_TwallInternal
        TXT_NX_INFILL.Text = R.Quay_Nx
        TXT_NY_INFILL.Text = R.Quay_Ny
        TXT_INFILL_CEILING_T.Text = R.Quay_Tceiling
        TXT_INFILL_FLOOR_T.Text = R.Quay_Tfloor
        ' The wizard height box shows the same `R.H` value as `TXT_H`.
        TXT_HwallWiz.Text = R.H

        CHK_Use_CAP.Checked = R.UseCap
        TXT_L1_CAP.Text = R.L1_cap
        TXT_L2_CAP.Text = R.L2_cap
        TXT_h1_CAP.Text = R.h1_cap
        TXT_h2_CAP.Text = R.h2_cap

        TXT_Hcope.Text = R.Hcope
        CHK_CopeTop.Checked = R.CopeTop


        TXT_AngleCope.Text = R.AngleCope

        ' `CHK_UserKey` mirrors `UserHasKey`, while `CHK_UseKey` below follows `UseKey` and also
        ' decides whether the key's three inputs are shown.
        CHK_UserKey.Checked = R.UserHasKey
        If R.UseKey Then
            CHK_UseKey.Checked = True
            TXT_Xk.Visible = True
            TXT_Yk.Visible = True
            TXT_Tk.Visible = True
        Else
            CHK_UseKey.Checked = False
            TXT_Xk.Visible = False
            TXT_Yk.Visible = False
            TXT_Tk.Visible = False
        End If


        ' The back-slope flag controls the visibility of `Xh` and `Ys`. The front-slope flag below
        ' controls only `Xt`.
        If R.UseBackSlope Then
            CHK_BackWall.Checked = True
            TXT_Xh.Visible = True
            TXT_Ys.Visible = True
        Else
            CHK_BackWall.Checked = False
            TXT_Xh.Visible = False
            TXT_Ys.Visible = False
        End If

        If R.UseFrontSlope Then
            CHK_Front_Wall.Checked = True
            TXT_Xt.Visible = True
        Else
            CHK_Front_Wall.Checked = False
            TXT_Xt.Visible = False
        End If

        CHK_Stem.Checked = R.UseStem
        CHK_UseToe.Checked = R.UseToe
        CHK_UseHeel.Checked = R.UseHeel
        ' The shrinkage combo is set through its Text, so the name must match an entry added by
        ' `Update_RebarItems` for an item to be selected.
        CBX_Rshrink.Text = R.REB_Shrink.Name
        TXT_Rs_S.Text = R.REB_ShrinkS


        CBX_ConcMat.SelectedIndex = R.ConcMatIndex
        CBX_RebarMat.SelectedIndex = R.ConcSteelIndex

        ' `R.Type` indexes both the image list and the list view, so it must be a valid index in
        ' each.
        PictureBox1.Image = ImageList1.Images(R.Type)
        ListViewType.Items(R.Type).Selected = True

        ' Each grid helper clears and refills its grid from `R`, so stale rows from a previous
        ' wall do not remain.
        UpdateRT_UserPTS(R, DGV_PTS)
        UpdatePileGrid(R, DGV_PILES)
        UpdateInfillZoneGrid(R)

        CHK_PilesAreFixed.Checked = R.PilesAreFixed

        ' These labels take the unit from the global `Project3D`, not from a parameter.
        LAB_L20.Text = Project3D.GeneralInfo.UnitL
        LAB_L21.Text = Project3D.GeneralInfo.UnitL
        LAB_L22.Text = Project3D.GeneralInfo.UnitL
        LAB_L23.Text = Project3D.GeneralInfo.UnitL

        Update_BlockList(R, DGV_Blocks)

    End Sub
    ''' <summary>
    ''' Sets all 22 length labels to the length unit of the given project information.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        LAB_L12.Text = MyI.UnitL
        LAB_L13.Text = MyI.UnitL
        LAB_L14.Text = MyI.UnitL
        LAB_L15.Text = MyI.UnitL
        LAB_L16.Text = MyI.UnitL
        LAB_L17.Text = MyI.UnitL
        LAB_L18.Text = MyI.UnitL
        LAB_L81.Text = MyI.UnitL
        LAB_L30.Text = MyI.UnitL
        LAB_L31.Text = MyI.UnitL
        LAB_L32.Text = MyI.UnitL
    End Sub
    ''' <summary>
    ''' Appends every rebar name to both combo boxes without clearing them first, so a second call
    ''' duplicates entries. Any failure is swallowed.
    ''' </summary>
    Private Sub Update_RebarItems()
        Try

            Dim i As Integer
            For i = 0 To Rebars.GetUpperBound(0)
                REB_TYPE.Items.Add(Rebars(i).Name)
                CBX_Rshrink.Items.Add(Rebars(i).Name)
            Next i

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills `DGR` with one row per rebar set. Column 0 is 1 or 0 for the use flag. Columns 1 and 2
    ''' are letter labels: row i runs from letter A+i to the next letter, and the last row wraps to
    ''' A. With three sets the rows read A-B, B-C and C-A. The last columns hold the rebar name and
    ''' the S, N, C and Ast values.
    ''' </summary>
    Private Sub Update_RT_REBARS(ByRef R As RT_Wall)
        Dim btrue As Boolean = True

        Dim i As Integer
        Dim iType As Integer
        Dim iMax, jj As Integer
        Dim bb As Boolean
        Dim rRow As System.Data.DataRow
        Dim c As Integer
        Try

            ' A missing wall or missing rebar sets leaves the grid empty rather than failing.
            If R Is Nothing Then
                DGR.Rows.Clear()
                Exit Sub
            End If
            If R.RebarSets Is Nothing Then
                DGR.Rows.Clear()
                Exit Sub
            End If
            iMax = R.RebarSets.Count - 1

            ' All rows are created first so that the cells can be addressed by index in the loop
            ' below.
            DGR.Rows.Clear()
            For i = 0 To iMax
                DGR.Rows.Add(rRow)
            Next i
            c = Asc("A")
            DGR.SuspendLayout()
            For i = 0 To iMax

                bb = R.REB_Use(i)
                If bb = False Then
                    DGR.Item(0, i).Value = 0
                ElseIf bb = btrue Then
                    DGR.Item(0, i).Value = 1
                End If
                DGR.Item(1, i).Value = Chr(c + i)
                If i < iMax Then
                    DGR.Item(2, i).Value = Chr(c + i + 1)
                Else
                    DGR.Item(2, i).Value = Chr(c)
                End If

                ' Names that start with "£X" get that prefix replaced by "GB-" on the set itself.
                ' For example, "£X12" becomes "GB-12".
                If R.REB(i).Name.StartsWith("£X") Then R.RebarSets(i).R.Name = R.REB(i).Name.Replace("£X", "GB-")
                iType = REB_TYPE.Items.IndexOf(R.REB(i).Name)
                DGR.Item(3, i).Value = R.REB(i).Name
                DGR.Item(4, i).Value = R.REB_S(i)
                DGR.Item(5, i).Value = R.REB_N(i)
                DGR.Item(6, i).Value = R.REB_C(i)
                DGR.Item(7, i).Value = R.REB_Ast(i)
            Next
            DGR.ResumeLayout()

        Catch ex As Exception
            'redim rebars
            Try
                ' If filling fails, the sets are rebuilt from the point count, using x's upper
                ' bound minus one. With 5 points (upper bound 4), `iMax` is 3 and rows 0 to 3 get
                ' defaults: used, first entry of `Rebars`, C 3, Space 6, N 1, and Ast copied from
                ' `REB(i)`. A second failure is swallowed, which can leave the grid partly filled.
                iMax = R.x.GetUpperBound(0) - 1
                jj = iMax
                R.ResizeReinforcementSet(jj, True)
                c = Asc("A")
                DGR.SuspendLayout()
                DGR.Rows.Clear()
                For i = 0 To iMax
                    DGR.Rows.Add()
                    R.RebarSets(i).Use = True
                    R.RebarSets(i).R = Rebars(0)
                    R.RebarSets(i).C = 3
                    R.RebarSets(i).Space = 6
                    R.RebarSets(i).N = 1
                    R.RebarSets(i).Ast = R.REB(i).Ast

                    bb = R.REB_Use(i)
                    If bb = False Then
                        DGR.Item(0, i).Value = 0
                    ElseIf bb = btrue Then
                        DGR.Item(0, i).Value = 1
                    End If
                    DGR.Item(1, i).Value = Chr(c + i)
                    If i < iMax Then
                        DGR.Item(2, i).Value = Chr(c + i + 1)
                    Else
                        DGR.Item(2, i).Value = Chr(c)
                    End If
                    DGR.Item(3, i).Value = R.REB(i).Name
                    DGR.Item(4, i).Value = R.REB_S(i)
                    DGR.Item(5, i).Value = R.REB_N(i)
                    DGR.Item(6, i).Value = R.REB_C(i)
                    DGR.Item(7, i).Value = R.REB_Ast(i)
                Next i
                DGR.ResumeLayout()

            Catch exx As Exception

            End Try

        End Try

    End Sub
    Private Sub UpdateRT_Wall_FormResults(ByRef R As RT_Wall, ByRef P3 As Project3D_Deep)
        ' Results go to the sliding and bearing grids only when the design section is flagged as
        ' calculated. Otherwise those grids keep their old contents.
        If P3.DesignSections(nDES).IsCalculated = True Then
            Rt_Wall_PassResultsToGrid(DGR_sliding, DGR_bearing, P3.DesignSections(nDesignSection).ProjectInfo, P3.DesignSections(nDesignSection), R)
        End If
    End Sub

    ''' <summary>
    ''' Always clears the grid. A missing or empty point list leaves it empty. Otherwise each row
    ''' shows its index in the header, with X and Y in the two cells.
    ''' </summary>
    Private Sub UpdateRT_UserPTS(ByRef R As RT_Wall, ByRef D As DataGridView)
        Dim i As Integer
        D.Rows.Clear()
        If R.UserPT Is Nothing Then
            Exit Sub
        End If
        If R.UserPT.Count = 0 Then
            Exit Sub
        End If
        For i = 0 To R.UserPT.Count - 1
            D.Rows.Add()
            D.Rows(i).HeaderCell.Value = i
            D.Item(0, i).Value = R.UserPT(i).X
            D.Item(1, i).Value = R.UserPT(i).Y
        Next i
    End Sub

    ''' <summary>
    ''' Handles both the panel's and the form's Paint events, but always draws on `Panel1` through
    ''' `CreateGraphics`. That graphics object is disposed at the end.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As System.Object, ByVal pe As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint, Me.Paint
        Dim gr As Graphics = Panel1.CreateGraphics
        Dim dH, dW As Integer
        Dim maxsc As Double
        Dim i, iMax As Integer

        Dim Hmargin As Double = 60
        Dim Vmargin As Double = 40

        Try
            dH = Panel1.Height - 50
            dW = Panel1.Width - 40
            gr.Clear(Panel1.BackColor)

            ' The bounding box starts from point 0 and is widened over the rest, so `Rtemp` needs
            ' at least one point. If it has none, the catch skips the drawing and the panel stays
            ' cleared.
            iMax = Rtemp.x.GetUpperBound(0)
            MyGLOBALXY.Xmin = Rtemp.x(0)
            MyGLOBALXY.Xmax = Rtemp.x(0)
            MyGLOBALXY.Ymin = Rtemp.y(0)
            MyGLOBALXY.Ymax = Rtemp.y(0)
            For i = 1 To iMax
                MyGLOBALXY.Xmin = Math.Min(Rtemp.x(i), MyGLOBALXY.Xmin)
                MyGLOBALXY.Xmax = Math.Max(Rtemp.x(i), MyGLOBALXY.Xmax)
                MyGLOBALXY.Ymin = Math.Min(Rtemp.y(i), MyGLOBALXY.Ymin)
                MyGLOBALXY.Ymax = Math.Max(Rtemp.y(i), MyGLOBALXY.Ymax)
            Next i

            ' For `GeneralType` 2, the lower bound drops to cover the longest pile below the
            ' wall's lowest point. Each pile is measured from the original Ymin, not from the
            ' running value. With Ymin 0 and piles of 8 and 12, Ymin becomes -12.
            If Rtemp.GeneralType = 2 Then
                Dim dymin2 As Double = MyGLOBALXY.Ymin
                For i = 0 To Rtemp.Piles.Count - 1
                    MyGLOBALXY.Ymin = Math.Min(dymin2 - Rtemp.Piles(i).MyPile.GetLength, MyGLOBALXY.Ymin)
                Next i
            End If

            ' Two units of padding are added on each side horizontally only.
            MyGLOBALXY.Xmin += -2
            MyGLOBALXY.Xmax += 2

            SetDrawingScales(MyGLOBALXY, dW, dH, Hmargin, Vmargin)

            ' Both axes use the smaller scale, so the wall keeps its proportions and fits both
            ' ways. ScaleX 20 and ScaleY 15 give 15 for both.
            maxsc = Math.Min(MyGLOBALXY.ScaleX, MyGLOBALXY.ScaleY)
            MyGLOBALXY.ScaleX = maxsc
            MyGLOBALXY.ScaleY = maxsc

            Draw_RetainingWall(gr, MyGLOBALXY, Hmargin, Vmargin, Rtemp, Show_Reinforcement, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, True, True, -10000, 10000, Project3D.Soils, Project3D.HelicalAnchors, Project3D.NonHelicalSections, 0, Nothing, 0, 0)
            Draw_RT_WallPoints(gr, Rtemp, MyGLOBALXY, Hmargin, Vmargin, 2)
            i = i
        Catch ex As Exception

        End Try

        Try


        Catch ex As Exception

        End Try

        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Each stage sits in its own Try, so a failure in the path or rebar step still lets the plan
    ''' drawings and repaint run. `Me.Invalidate` leads to `Form_Paint` drawing the updated `Rtemp`.
    ''' </summary>
    Private Sub GetTempWall()
        Try
            ' `Rtemp` goes through `GetForm` first. The path is then set against the first stage
            ' wall of section `nDES`, and only after that are the rebar arrays sized to the upper
            ' bound of `Rtemp.RL`.
            GetForm(Rtemp, False, False, False, False)

            Dim D = Project3D
            Call Set_RT_WallPath(Rtemp, D.DesignSections(nDES).Staging(0).MyWall, D.DesignSections(nDES).ProjectInfo, Project3D)
            Dim iMAx As Integer = Rtemp.RL.GetUpperBound(0)
            RT_Wall_RedimREB(Rtemp, iMAx)
        Catch ex As Exception
        End Try


        Try
            Update_RT_REBARS(Rtemp)
        Catch ex As Exception
        End Try

        Try

            DrawAbutmentPlan(Me.PBX_PLAN, 0)
        Catch ex As Exception

        End Try

        Try

            DrawAbutmentPlan(Me.PBX_QUAY, 0)
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Throws with a user message for empty, non-numeric or negative text. Zero is accepted, so "0"
    ''' passes and "-1" fails. Text is read late-bound from `sender`.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This Is a required field")
        End If
        Dim N As Double
        Dim s As String
        Dim bIS As Boolean
        s = CStr(sender.Text)
        bIS = IsNumeric(s)
        If bIS = False Then
            Throw New Exception("Enter a numeric value")
        End If
        If bIS Then
            N = CDbl(sender.Text)
            If N < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty text is replaced with "0" on the control itself, so a blank box passes. Only
    ''' non-numeric text throws, and negative values are allowed.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        End If
        Dim s As String
        Dim bIS As Boolean
        s = CStr(sender.Text)
        bIS = IsNumeric(s)
        If bIS = False Then
            Throw New Exception("Enter a numeric value")
        End If
    End Sub

    ''' <summary>
    ''' Rejects zero, negatives and blanks, since `ValidateNumber` turns a blank into "0". Setting
    ''' `e.Cancel` keeps focus on the box while the `ErrorProvider` shows the message.
    ''' </summary>
    Private Sub TXT_AbutmentWidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AbutmentWidth.Validating
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD <= 0 Then
                Throw New Exception("Must be greater than zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_AbutmentWidth_Validated(sender As Object, e As EventArgs) Handles TXT_AbutmentWidth.Validated
        Me.ErrorProvider1.SetError(sender, "")
        ' The width is stored on `Rtemp` directly before the rebuild, unlike the other dimension
        ' handlers, which only clear the error and call `GetTempWall`.
        Rtemp.AbutmentWidth = CDbl(TXT_AbutmentWidth.Text)
        GetTempWall()
    End Sub
    ''' <summary>
    ''' Each Validated handler runs only after its Validating check succeeds. It removes the error
    ''' icon and rebuilds the working wall from the form.
    ''' </summary>
    Private Sub TXT_BH_Validated(sender As Object, e As EventArgs) Handles TXT_B.Validated, TXT_H.Validated
        Me.ErrorProvider1.SetError(sender, "")
        GetTempWall()
    End Sub
    Private Sub TXT_Y_Validated(sender As Object, e As EventArgs) Handles TXT_Ys.Validated, TXT_Yk.Validated
        Me.ErrorProvider1.SetError(sender, "")
        GetTempWall()
    End Sub

    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_Xt.Validated, TXT_Xk.Validated, TXT_Xh.Validated, TXT_Xs.Validated
        Me.ErrorProvider1.SetError(sender, "")
        GetTempWall()
    End Sub

    Private Sub TXT_T_Validated(sender As Object, e As EventArgs) Handles TXT_Th.Validated, TXT_Tk.Validated, TXT_Ts.Validated, TXT_Tt.Validated, TXT_TstemExtend.Validated
        Me.ErrorProvider1.SetError(sender, "")
        GetTempWall()
    End Sub

    Private Sub TXT_Xh_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Xh.Validating

        ' Only negative values are refused here. Any non-negative number is accepted.
        Dim x0, x1 As Double
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD < 0 Then
                Throw New Exception("X must be between " & Math.Round(x0, 2) & " & " & Math.Round(x1, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'X KEY
    Private Sub TXT_Xk_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Xk.Validating
        ' The key's offset plus its thickness must not exceed the base length. With B 10 and Tk 1,
        ' an Xk of 9.5 gives 10.5 and is refused. A non-numeric Tk or B box makes `CDbl` throw,
        ' which also cancels this box with that message.
        Dim x0, x1 As Double
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD + CDbl(TXT_Tk.Text) > CDbl(TXT_B.Text) Then
                Throw New Exception("Key thickness And distance to left corner should be less than the base length in total")
            End If
            If refD < 0 Then
                Throw New Exception("X must be between " & Math.Round(x0, 2) & " & " & Math.Round(x1, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'X STEM
    Private Sub TXT_Xs_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Xs.Validating


        ' Like the other position checks, this accepts any non-negative number and refuses
        ' negatives.
        Dim x0, x1 As Double
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD < 0 Then
                Throw New Exception("X must be between " & Math.Round(x0, 2) & " & " & Math.Round(x1, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'X TOE
    Private Sub TXT_Xt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Xt.Validating
        ' The toe offset is refused only when negative.
        Dim x0, x1 As Double
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD < 0 Then
                Throw New Exception("X must be between " & Math.Round(x0, 2) & " & " & Math.Round(x1, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Yk_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Yk.Validating
        ' The key depth is refused only when negative.
        Dim x0, x1 As Double
        Try
            ValidateNumber(sender)
            Dim refD As Double = CDbl(sender.Text)
            If refD < 0 Then
                Throw New Exception("X must be between " & Math.Round(x0, 2) & " & " & Math.Round(x1, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
End Class
End Namespace
