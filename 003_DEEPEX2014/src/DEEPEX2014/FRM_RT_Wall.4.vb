' Handles input on the retaining-wall editing form. The Validating handlers check one text box
' each; a failed check throws inside a Try, and the Catch cancels the event and shows the message
' through ErrorProvider1. The Validated, grid and checkbox handlers write accepted edits into the
' shared working wall Rtemp and then call GetTempWall. GetForm copies every control value into a
' target RT_Wall, along with copies of Rtemp's rebar sets, piles, infill zones, blocks and
' galleries. OK and Cancel only hide the form, so the caller reads GetValues and IsCalculated from
' the still-live instance.
#Region "Imports"

Option Explicit On
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Project.Project3D
Imports DEEPEX2014.MOD_3D_Project.Project3D.Standards
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_ItemProps
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_ML_Quay
Imports DEEPEX2014.MOD_QuayWallOptions
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_Rebar
Imports DEEPEX2014.MOD_SegmentalBlock
Imports DEEPEX2014.MOD_SoilDef
#End Region

Namespace DEEPEX2014

Partial Public Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

#Region "Validating"
    ''' <summary>
    ''' Any exception from ValidateNumber or CDbl goes to the Catch, just like the explicit negative
    ''' check. Cancelling the event keeps focus in the box until the value is accepted. Zero passes,
    ''' because the test is strict.
    ''' </summary>
    Private Sub TXT_Ys_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ys.Validating


        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Same pattern as TXT_Ys_Validating: the wall height is cancelled and flagged when it is
    ''' non-numeric or negative.
    ''' </summary>
    Private Sub TXT_H_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_H.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the base length. TXT_Tk_Validating reads this box as the upper bound for
    ''' the key.
    ''' </summary>
    Private Sub TXT_B_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_B.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for Th: non-numeric or negative input is cancelled and flagged.
    ''' </summary>
    Private Sub TXT_Th_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Th.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Beyond the sign check, the key thickness plus its offset Xk may not exceed the base B. For
    ''' example, with B = 3.0 and Xk = 2.5, Tk = 0.6 gives 3.1 and is rejected, while Tk = 0.5 gives
    ''' exactly 3.0 and passes. Non-numeric text in TXT_Xk or TXT_B also rejects Tk, with the
    ''' conversion error message.
    ''' </summary>
    Private Sub TXT_Tk_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Tk.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double

            If X + CDbl(TXT_Xk.Text) > CDbl(TXT_B.Text) Then
                Throw New Exception("Key thickness And distance to left corner should be less than the base length " &
                                    "in total")
            End If


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for Ts: non-numeric or negative input is cancelled and flagged.
    ''' </summary>
    Private Sub TXT_Ts_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Ts.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for Tt: non-numeric or negative input is cancelled and flagged.
    ''' </summary>
    Private Sub TXT_Tt_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Tt.Validating
        Try
            Call ValidateNumber(sender)

            Dim X As Double = CDbl(sender.Text)
            Dim MinX As Double
            Dim MaxX As Double


            If X < 0 Then
                Throw New Exception("X must be between " & Math.Round(MinX, 2) & " & " & Math.Round(MaxX, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This runs only after TXT_Rs_Validating did not cancel. It clears any earlier error, stores
    ''' the spacing in Rtemp and refreshes through GetTempWall.
    ''' </summary>
    Private Sub TXT_Rs_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Rs_S.Validated
        ErrorProvider1.SetError(sender, "")
        Rtemp.REB_ShrinkS = TXT_Rs_S.Text
        Call GetTempWall()
    End Sub
    ''' <summary>
    ''' Only a failure of ValidatePositiveNumber or CDbl cancels the entry. A large spacing raises a
    ''' warning but is never rejected.
    ''' </summary>
    Private Sub TXT_Rs_Validating(ByVal sender As Object,
                                  ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Rs_S.Validating


        Dim x As Double
        Dim my_AcceptableSpace As Double


        Dim MSG As String = "in"
        Try

            'Check base conditions
            Call ValidatePositiveNumber(sender)
            x = CDbl(sender.Text)

            'Check specific conditions
            my_AcceptableSpace = 18.0F
            ' The typical limit depends on the unit system. It is 18 with the unit label "in" when
            ' UnitSystem is below 2, and otherwise 40 with the label from GeneralInfo.UnitD.
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
                my_AcceptableSpace = 40.0F

                MSG = Project3D.GeneralInfo.UnitD
            End If

            ' For example, with UnitSystem 0 and an entry of 24, the dialog offers 18. Yes
            ' replaces the text, and No keeps 24 unchanged.
            If x > my_AcceptableSpace Then
                MSG = "Shrinkage reinforcement spacing typically smaller than:  " & my_AcceptableSpace & " " & MSG & vbCrLf
                MSG = MSG & "Would you like to use: " & my_AcceptableSpace & "?"
                Dim iResult As Integer = MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": Warning Potentially Unsafe Value") ' Returns the message box enumeration.
                Select Case iResult
                    Case MsgBoxResult.Yes
                        x = my_AcceptableSpace
                        ' Writing the text back here means the following Validated handler stores
                        ' the replaced value in Rtemp.
                        sender.Text = my_AcceptableSpace

                    Case MsgBoxResult.No
                End Select

            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Only requires a number, so unlike the other dimension boxes a negative extension is
    ''' accepted.
    ''' </summary>
    Private Sub TXT_TstemExtend_Validating(ByVal sender As Object,
                                           ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles TXT_TstemExtend.Validating
        Try
            Call ValidateNumber(sender)
            Dim val As Double = CDbl(sender.Text)


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)


        End Try

    End Sub
#End Region

#Region "Validated"

    ''' <summary>
    ''' The rebar is looked up only when the chosen name differs from the current shrinkage bar, so
    ''' reselecting the same bar skips GetTempWall. Exceptions are swallowed silently.
    ''' </summary>
    Private Sub CBX_Rs_Validated(sender As System.Object, e As System.EventArgs) Handles CBX_Rshrink.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim MSG As String
            Dim O0 As String
            Dim dt As Rebar

            O0 = Rtemp.REB_Shrink.Name
            MSG = sender.Text
            If O0 <> MSG Then
                dt = RebarFrom(Rebars, MSG)
                Rtemp.REB_Shrink = dt
                Call GetTempWall()
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Utility procedures"


    'get all the values from form
    Private Sub GetForm(ByRef R As RT_Wall, ByVal GetRebB As Boolean, ByVal GetPiles As Boolean,
                        ByVal GetInfillZones As Boolean, ByVal GetBlocks As Boolean)

        ' Every CDbl and CInt here can throw on bad text, and the exception propagates out of
        ' GetForm to the caller. The four flags decide whether R's rebar sets, piles, infill zones
        ' and blocks are rebuilt from Rtemp or left as they are.
        With R
            .Name = TXT_Name.Text
            .Th = CDbl(TXT_Th.Text)
            .Tk = CDbl(TXT_Tk.Text)
            .Ts = CDbl(TXT_Ts.Text)
            .Tt = CDbl(TXT_Tt.Text)
            .TstemExtend = CDbl(TXT_TstemExtend.Text)
            .Xh = CDbl(TXT_Xh.Text)
            .Xk = CDbl(TXT_Xk.Text)
            .Xs = CDbl(TXT_Xs.Text)
            .Xt = CDbl(TXT_Xt.Text)
            .Yk = CDbl(TXT_Yk.Text)
            .Ys = CDbl(TXT_Ys.Text)
            .H = CDbl(TXT_H.Text)
            .B = CDbl(TXT_B.Text)
            .AbutmentWidth = CDbl(TXT_AbutmentWidth.Text)
            .DrainBackFace = CHK_DrainBackFace.Checked
            .UseDriveAtBackEdge = CHK_UseEdgeDrive.Checked
            .UseCap = CHK_Use_CAP.Checked
            .L1_cap = CDbl(TXT_L1_CAP.Text)
            .L2_cap = CDbl(TXT_L2_CAP.Text)
            .h1_cap = CDbl(TXT_h1_CAP.Text)
            .h2_cap = CDbl(TXT_h2_CAP.Text)

            .Hcope = CDbl(TXT_Hcope.Text)
            .CopeTop = CHK_CopeTop.Checked

            .AngleCope = CDbl(TXT_AngleCope.Text)
            .UserHasKey = CHK_UserKey.Checked
            ' Only CHK_UseKey sets UseKey. CHK_UserKey feeds the separate UserHasKey flag.
            If CHK_UseKey.Checked = True Then
                .UseKey = True
            Else
                .UseKey = False
            End If
            If CHK_BackWall.Checked = True Then
                .UseBackSlope = True
            Else
                .UseBackSlope = False
            End If
            If CHK_Front_Wall.Checked = True Then
                .UseFrontSlope = True
            Else
                .UseFrontSlope = False
            End If
            .UseStem = CHK_Stem.Checked
            .UseToe = CHK_UseToe.Checked
            .UseHeel = CHK_UseHeel.Checked
            ' SelectedIndex is -1 when the combo has no selection, and that value is stored as is.
            .GeneralType = CBX_GEN_TYPE.SelectedIndex

            'Add head loads: Add Quay Structural loads----------------------------------------------
            .WidthH = CDbl(TXT_WidthH.Text)
            .SpaceH = CDbl(TXT_SpaceH.Text)
            .Spass = CDbl(TXT_Spass.Text)
            .Sact = CDbl(TXT_Sact.Text)


            .Quay_Nx = CInt(TXT_NX_INFILL.Text)
            .Quay_Ny = CInt(TXT_NY_INFILL.Text)
            .Quay_TwallExternal = CDbl(TXT_QUAY_T_EXTERNAL.Text)
            .Quay_TwallInternal = CDbl(TXT_QUAY_T_INTERNAL.Text)

            .Quay_Tceiling = CDbl(TXT_INFILL_CEILING_T.Text)
            .Quay_Tfloor = CDbl(TXT_INFILL_FLOOR_T.Text)

            Dim I As Integer
            Dim df As Integer
            ' When GetRebB is set, R gets a fresh list filled with the result of each Rtemp set's
            ' clone call, or an empty list if Rtemp has none. When it is clear, R keeps its
            ' existing RebarSets.
            If GetRebB Then
                If Not Rtemp.RebarSets Is Nothing Then
                    df = Rtemp.RebarSets.Count - 1
                    .RebarSets = New List(Of ReinforcementSet)
                    For I = 0 To df
                        .RebarSets.Add(Rtemp.RebarSets(I).clone)
                    Next
                Else
                    .RebarSets = New List(Of ReinforcementSet)
                End If
            End If

            ' The shrinkage bar count, bar and area come from Rtemp rather than from controls.
            ' Only the spacing is read from the text box.
            .nRshrink = Rtemp.nRshrink
            .REB_Shrink = Rtemp.REB_Shrink
            .REB_ShrinkAS = Rtemp.REB_ShrinkAS

            .REB_ShrinkS = CDbl(TXT_Rs_S.Text)

            .ConcMatIndex = CBX_ConcMat.SelectedIndex
            .ConcSteelIndex = CBX_RebarMat.SelectedIndex

            ' With no type selected, 0, the first type, is used.
            .Type = If(ListViewType.SelectedIndices.Count > 0, ListViewType.SelectedIndices(0), 0)

            If .Type = RetainingStructureType.USER Then
                .useUserPTS = True
            Else
                .useUserPTS = False
            End If

            ' The user points are always rebuilt from the grid, even when the type is not USER,
            ' but they only reshape H and the point list when useUserPTS is set.
            Call GetPTSgrit(R, DGV_PTS)
            Dim ymax As Double
            Dim ymin As Double

            ' H becomes the vertical extent of the points, overriding TXT_H. For example, Y values
            ' 0, 5 and 2 give H = 5.
            If .useUserPTS AndAlso .UserPT.Count > 0 Then
                ymax = .UserPT(0).Y
                ymin = .UserPT(0).Y
                For I = 0 To .UserPT.Count - 1
                    ymax = Math.Max(ymax, .UserPT(I).Y)
                    ymin = Math.Min(ymin, .UserPT(I).Y)
                Next
                .H = ymax - ymin

                ' The orientation is fixed before the shift, so the reference for the shift is the
                ' first point of the reversed order.
                If Not Path_IsClockWise(.UserPT) Then
                    .UserPT.Reverse()
                End If

                If .UserPT.Count > 0 Then
                    ' Every point is shifted so the first point sits at Y = 0. For example, Y
                    ' values [2, 0, 5] become [0, -2, 3].
                    If .UserPT(0).Y <> 0.0F Then
                        Dim shifty As Double = .UserPT(0).Y
                        For I = 0 To .UserPT.Count - 1
                            .UserPT(I) = New Dpoint With {.X = R.UserPT(I).X, .Y = R.UserPT(I).Y - shifty}
                        Next
                    End If
                End If
            End If

            ' Piles are cleared and refilled with new FootingPile objects filled by each Rtemp
            ' pile's Copy. PilesAreFixed is read only on this path.
            If GetPiles Then

                .Piles.Clear()
                .PilesAreFixed = CHK_PilesAreFixed.Checked
                df = Rtemp.Piles.Count - 1
                For I = 0 To df
                    Dim FP As New FootingPile
                    Rtemp.Piles(I).Copy(FP)
                    .Piles.Add(FP)
                Next
            End If
            If GetInfillZones Then
                .InfillZones.Clear()
                For Each ZZ As MOD_QuayWallOptions.InfillZone In Rtemp.InfillZones
                    .InfillZones.Add(ZZ.Clone)
                Next
            End If

            If GetBlocks Then

                .Blocks.Clear()
                For Each BL As MOD_SegmentalBlock.SegmentalBlock In Rtemp.Blocks
                    .Blocks.Add(BL.Clone)
                Next
            End If

            ' For vegetated block walls, H is replaced by the sum of R's block heights, overriding
            ' both TXT_H and the user points. For example, three blocks of 0.5 give H = 1.5. When
            ' GetBlocks is clear, R's existing blocks are summed.
            If .Type = RetainingStructureType.VEGETATEDCONC_BLOCK Then
                .H = 0.0F
                For Each Bl As MOD_SegmentalBlock.SegmentalBlock In .Blocks
                    .H += Bl.h
                Next
            End If

            ' Galleries are replaced on every call, whatever the flags say.
            .Galleries.Clear()
            For Each gal As MOD_RT_WALL.DrainageGallery In Rtemp.Galleries
                .Galleries.Add(gal.Clone)
            Next

        End With

    End Sub       ' GetForm
    ''' <summary>
    ''' Rebuilds UserPT from grid column 0 (X) and column 1 (Y). It skips the grid's placeholder new
    ''' row, so an empty grid leaves an empty, non-Nothing list.
    ''' </summary>
    Private Sub GetPTSgrit(ByRef R As MOD_RT_WALL.RT_Wall, ByRef D As System.Windows.Forms.DataGridView)
        Dim I As Integer

        If R.UserPT Is Nothing Then R.UserPT = New List(Of ModMain.Dpoint)
        R.UserPT.Clear()
        If D.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim P0 As ModMain.Dpoint
        For I = 0 To D.Rows.Count - 1
            If D.Rows(I).IsNewRow = False Then
                P0 = New ModMain.Dpoint
                P0.X = D(0, I).Value
                P0.Y = D(1, I).Value
                R.UserPT.Add(P0)

            End If

        Next
    End Sub               ' GetPTSgrit

    ''' <summary>
    ''' The key inputs are shown or hidden before GetTempWall runs, and the shear-key panel follows
    ''' the checkbox afterwards.
    ''' </summary>
    Private Sub CHK_UseKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseKey.CheckedChanged
        If CHK_UseKey.Checked = True Then
            TXT_Xk.Visible = True
            TXT_Yk.Visible = True
            TXT_Tk.Visible = True
        End If
        If CHK_UseKey.Checked = False Then
            TXT_Xk.Visible = False
            TXT_Yk.Visible = False
            TXT_Tk.Visible = False
        End If
        Call GetTempWall()
        PAN_ShearKey.Visible = CHK_UseKey.Checked
    End Sub
    ''' <summary>
    ''' TXT_Ys visibility is also set by CHK_Stem_CheckedChanged, and TXT_Xh is enabled by
    ''' CHK_UseHeel. Whichever handler fires last decides Ys visibility.
    ''' </summary>
    Private Sub CHK_BackWall_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles _
        CHK_BackWall.CheckedChanged
        If CHK_BackWall.Checked = True Then
            TXT_Xh.Visible = True
            TXT_Ys.Visible = True
        Else
            TXT_Xh.Visible = False
            TXT_Ys.Visible = False
        End If
        Call GetTempWall()
    End Sub
    ''' <summary>
    ''' This sets TXT_Xt.Visible, while CHK_UseToe sets TXT_Xt.Enabled. The two properties are
    ''' independent.
    ''' </summary>
    Private Sub CHK_Front_Wall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles _
        CHK_Front_Wall.CheckedChanged
        If CHK_Front_Wall.Checked = True Then
            TXT_Xt.Visible = True
        Else
            TXT_Xt.Visible = False
        End If
        Call GetTempWall()
    End Sub
    ''' <summary>
    ''' When results exist, the user must confirm (in Italian when LangNumber is 1), because
    ''' accepting clears IsCalculated. A result of 1 is OK. Cancelling leaves GetValues untouched,
    ''' but the form is hidden either way.
    ''' </summary>
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click

        If IsCalculated = True Then
            Dim X As String
            Dim iResult As Integer
            If LangNumber = 1 Then
                X = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                X = X & "Si desidera procedere?"
                Beep()
                iResult = MsgBox(X, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso") ' Returns the message box enumeration.
            Else
                X = "This action will reset project results." & vbCrLf
                X = X & "Do you want to proceed?"
                Beep()
                iResult = MsgBox(X, MsgBoxStyle.OkCancel, MyProgName & ": WARNING") ' Returns the message box enumeration.
            End If
            If iResult = 1 Then
                GetValues = True
                IsCalculated = False
            End If
        Else
            GetValues = True
        End If
        Hide()
    End Sub
    ''' <summary>
    ''' Hides the form without setting GetValues, so the caller can tell the edit was abandoned.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub
    ''' <summary>
    ''' An empty name is stored in Rtemp as a single space. GetForm reads TXT_Name directly, so R
    ''' can still receive an empty name.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MSG As String
        MSG = sender.text
        If MSG = "" Then MSG = " "
        Rtemp.Name = MSG
    End Sub
    ''' <summary>
    ''' The row index comes from CurrentCell and indexes Rtemp.RebarSets directly, so grid rows must
    ''' stay in the same order as the sets. Errors are swallowed, and the handler then repaints the
    ''' form without calling GetTempWall.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles DGR.CellValidated
        Dim CC As Integer
        Dim RR As Integer
        Dim NR As Integer
        Dim X As Double
        Dim MSG As String
        Dim dt As Rebar
        CC = DGR.CurrentCell.ColumnIndex
        RR = DGR.CurrentCell.RowIndex
        NR = DGR.Rows.Count - 1
        ' The "NONE" name is the marker that case 3 checks to decide whether the lookup found a
        ' bar.
        dt.Name = "NONE"
        Try
            MSG = DGR(CC, RR).Value
            Select Case CC
                Case 0
                    ' The text "0" turns a set off, and any other text turns it on.
                    If MSG = "0" Then
                        Rtemp.RebarSets(RR).Use = False
                    Else
                        Rtemp.RebarSets(RR).Use = True
                    End If


                Case 1

                Case 2

                Case 3

                    dt = RebarFrom(Rebars, MSG)
                    ' When the name is not found, the set's bar is renamed "MyVALS" and its
                    ' diameter and area are zeroed.
                    If dt.Name <> "NONE" Then
                        Rtemp.RebarSets(RR).R = dt
                        Rtemp.RebarSets(RR).Ast = Rtemp.REB(RR).Ast * Rtemp.REB_N(RR)
                        DGR(7, RR).Value = Rtemp.REB_Ast(RR)
                    Else
                        Rtemp.RebarSets(RR).R.Name = "MyVALS"
                        Rtemp.RebarSets(RR).Ast = 0.0F
                        Rtemp.RebarSets(RR).R.D = 0.0F
                    End If

                Case 4
                    'Space
                    X = CDbl(DGR(CC, RR).Value)
                    ' Non-positive spacings are ignored, which leaves the previous value in place.
                    If X > 0 Then Rtemp.RebarSets(RR).Space = X
                Case 5

                    X = CDbl(DGR(CC, RR).Value)

                    If X >= 0 Then
                        ' The count is rounded before the area is recomputed. For example, 3.6
                        ' becomes 4 bars, and column 7 then shows the updated Rtemp.REB_Ast value.
                        Rtemp.RebarSets(RR).N = Math.Round(X, 0)
                        Rtemp.RebarSets(RR).Ast = Rtemp.REB(RR).Ast * Rtemp.REB_N(RR)
                        DGR(7, RR).Value = Rtemp.REB_Ast(RR)
                    End If
                Case 6

                    X = CDbl(DGR(CC, RR).Value)
                    If X >= 0 Then Rtemp.RebarSets(RR).C = X
                Case 7

                    X = CDbl(DGR(CC, RR).Value)

                    ' Column 7 lets the area be entered directly, bypassing the bar-times-count
                    ' product.
                    If X >= 0 Then Rtemp.RebarSets(RR).Ast = X
            End Select
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Unlike DGR_CellValidated, this handler calls GetTempWall even when the conversion fails and
    ''' the exception is swallowed.
    ''' </summary>
    Private Sub DGV_PTS_CellValidated(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles DGV_PTS.CellValidated
        Dim CC As Integer
        Dim RR As Integer
        Dim NR As Integer
        Dim X As Double
        Dim dt As Rebar
        CC = DGV_PTS.CurrentCell.ColumnIndex
        RR = DGV_PTS.CurrentCell.RowIndex
        NR = DGR.Rows.Count - 1
        dt.Name = "NONE"
        Dim P0 As ModMain.Dpoint
        Try
            X = DGV_PTS(CC, RR).Value

            NR = Rtemp.UserPT.Count - 1
            ' Only one default point is appended, so the edited row must be at most one past the
            ' end of UserPT.
            If RR > NR Then
                Rtemp.UserPT.Add(P0)
            End If
            Select Case CC

                ' Column 0 sets X and column 1 sets Y. Any other column changes nothing.
                Case 0
                    Set_RT_UserPTX(Rtemp.UserPT(RR), X)
                Case 1
                    Set_RT_UserPTY(Rtemp.UserPT(RR), X)

            End Select
        Catch ex As Exception
        End Try
        Call GetTempWall()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' GetTempWall runs first, then TXT_Ys and the stem panel follow the checkbox.
    ''' </summary>
    Private Sub CHK_Stem_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Stem.CheckedChanged
        Call GetTempWall()
        TXT_Ys.Visible = CHK_Stem.Checked
        PAN_Stem.Visible = CHK_Stem.Checked
    End Sub

    ''' <summary>
    ''' Disabling the toe greys out TXT_Xt and hides its panel but keeps its value, and GetForm
    ''' still reads that value.
    ''' </summary>
    Private Sub CHK_UseToe_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseToe.CheckedChanged
        TXT_Xt.Enabled = CHK_UseToe.Checked

        Call GetTempWall()
        PAN_ToeWidth.Visible = CHK_UseToe.Checked
    End Sub

    ''' <summary>
    ''' The heel works the same way: TXT_Xh keeps its value while disabled, and GetForm still reads
    ''' it.
    ''' </summary>
    Private Sub CHK_UseHeel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles _
        CHK_UseHeel.CheckedChanged
        TXT_Xh.Enabled = CHK_UseHeel.Checked
        PAN_HeelWidth.Visible = CHK_UseHeel.Checked
        Call GetTempWall()
    End Sub

#End Region

End Class

End Namespace
