' Checks and applies the inputs for soil-cement and pile walls in the wall form, and keeps the
' dependent controls and section properties in step with them. Every handler reads or writes the
' wall entry MyW1(nLST), and P3.GeneralInfo supplies unit conversions and unit labels. Each
' Validating handler rejects bad text by cancelling the event and showing the message on
' ErrorProvider1, so the matching Validated handler, which clears the error and copies the text
' into the wall, only runs for accepted input. Some handlers go on to recalculate the pipe or
' concrete stiffness after a Yes/No prompt, in Italian when LangNumber is 1. The user-beam grid is
' filled from the wall's UserBeams array, and its cells are checked as they are edited.
Imports System.ComponentModel
Imports DeepEx2
Imports DeepExLinkCsharp
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports GeometryLibNet.Geometry
Imports GeometryLibNet.Geometry.Meshing
Imports GeometryLibNet.Geometry.Meshing.GridElements
Imports netDxf.Objects
Imports OpenTK.Graphics.OpenGL
Imports System.Math
Imports System.Net.NetworkInformation
Imports System.Security.Policy
Imports System.Text.Json

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, Ask_ForChangeOfReinforcedConcreteProperties returns at once without changing the
    ''' wall or prompting.
    ''' </summary>
    Private InitVals As Boolean
    ''' <summary>
    ''' Wall index handed to the FRM_RT_Wall dialog, together with nSectionCur.
    ''' </summary>
    Dim MyWindex As Integer

    Dim nSectionCur As Integer


#Region "Soil Cement Wall"
#Region "Validating"

    ''' <summary>
    ''' Shared by the vertical and horizontal spacing boxes; any exception from
    ''' ValidatePositiveNumber cancels the edit, so focus stays in the box with its message shown.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RV_sV.Validating, TXT_RV_sH.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the bar area and derives the equivalent round-bar diameter from A = πD²/4; for
    ''' example, an area of 3.1416 gives sqrt(4 × 3.1416 / π) = 2.0.
    ''' </summary>
    Private Sub TXT_RV_As_Validated(sender As Object, e As EventArgs) Handles TXT_RV_As.Validated

        ErrorProvider1.SetError(sender, "")

        Dim txt As String = sender.text
        Dim x As Integer

        MyW1(nLST).Diaphragm(0).Rv.Ast = sender.Text
        Dim AREA As Double = MyW1(nLST).Diaphragm(0).Rv.Ast
        Dim Diameter As Double

        Diameter = Math.Sqrt(4 * AREA / Math.PI)
        MyW1(nLST).Diaphragm(0).Rv.D = Diameter
        Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts zero and positive values only; a negative value shows a message box and also puts
    ''' the same text on the error provider.
    ''' </summary>
    Private Sub TXT_RV_As_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RV_As.Validating
        Try
            ValidateNumber(sender)
            Dim DoubleNum As Double = sender.Text
            Dim X As Double = 0
            If DoubleNum < 0 Then
                Dim msg As String = "Vertical shear reinforcement spacing must be greater than 0."
                MsgBox(msg, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(msg)

            Else

            End If

        Catch vException As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, vException.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only after TXT_ThreadRed_Validating accepted the text, which may already have stored
    ''' the same value and triggered a recalculation.
    ''' </summary>
    Private Sub TXT_ThreadRed_Validated(sender As Object, e As EventArgs) Handles TXT_ThreadReduce.Validated

        ErrorProvider1.SetError(sender, "")

        Dim txt As String = sender.text
        Dim x As Integer = 0

        MyW1(nLST).ThreadReduce = sender.Text

        Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts a reduction percentage from 0 to 100 inclusive. Recalculation is offered only for
    ''' beam type 1 with CHK_ThreadPipeRed checked, and only when the value differs from the stored
    ''' one.
    ''' </summary>
    Private Sub TXT_ThreadRed_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ThreadReduce.Validating

        Dim X As Double
        Dim Y As Double

        Try
            ValidateNumber(sender)
            X = CDbl(sender.Text)

            If X < 0 Or X > 100 Then Throw New Exception("Value must be between 0 and 100%")

            If MyW1(nLST).Beam.Type = 1 Then

                If (CHK_ThreadPipeRed.Checked) Then
                    ' The new value is written before the prompt, so validating the same text
                    ' again finds no change and does not ask a second time.
                    If MyW1(nLST).ThreadReduce <> X Then
                        MyW1(nLST).ThreadReduce = X

                        Dim rtn As DialogResult
                        If (LangNumber = 1) = True Then
                            rtn = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                        Else
                            rtn = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                        End If

                        If rtn = vbYes Then
                            Try
                                Dim Swall As Double
                                Dim Dout As Double
                                Dim TW As Double
                                Dim Dreduce As Double
                                Dim CONCIX As Double

                                ' If a conversion or the recalculation fails, the update is
                                ' skipped with a message, and the tab below is still switched.
                                Swall = TXT_Dsp.Text
                                Dout = TXT_TwSP.Text
                                CONCIX = TXT_ConcIeffect.Text


                                ' Recomputes the pipe properties from the spacing, the wall
                                ' thickness, the concrete-fill checkbox and the concrete-effect
                                ' percentage currently typed in the form.
                                UpdateMyPipeProp(Swall, Dout, CHK_FillConc.Checked, CONCIX)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                            End Try
                            ' Switches to the second tab whether or not the recalculation
                            ' succeeded.
                            TabControl2.SelectedIndex = 1
                        End If
                    End If

                End If

            Else

            End If

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both concrete-effect boxes write to the same ConcreteEffectI field, so the last one
    ''' validated sets the value.
    ''' </summary>
    Private Sub TXT_concIeffect_Validated(sender As Object, e As EventArgs) Handles TXT_ConcIeffect.Validated, TXT_ConcIeffect2.Validated

        ErrorProvider1.SetError(sender, "")

        Dim txt As String = sender.text
        Dim x As Integer = 0

        MyW1(nLST).ConcreteEffectI = sender.Text

        Invalidate()
    End Sub

    ''' <summary>
    ''' Same range check and change-driven prompt as the thread reduction, but with no checkbox
    ''' condition, and on Yes it switches to TabPageSP.
    ''' </summary>
    Private Sub TXT_concIeffect_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ConcIeffect.Validating

        Dim X As Double
        Dim Y As Double

        Try
            ValidateNumber(sender)
            X = CDbl(sender.Text)

            If X < 0 Or X > 100 Then Throw New Exception("Value must be between 0 and 100%")

            If MyW1(nLST).Beam.Type = 1 Then
                If MyW1(nLST).ConcreteEffectI <> X Then
                    MyW1(nLST).ConcreteEffectI = X

                    Dim rtn As DialogResult
                    If (LangNumber = 1) = True Then
                        rtn = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                    Else
                        rtn = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                    End If

                    If rtn = vbYes Then
                        Try
                            Dim Swall As Double
                            Dim Dout As Double
                            Dim TW As Double
                            Dim Dreduce As Double
                            Dim CONCIX As Double

                            Swall = TXT_Dsp.Text
                            Dout = TXT_TwSP.Text

                            CONCIX = TXT_ConcIeffect.Text

                            UpdateMyPipeProp(Swall, Dout, CHK_FillConc.Checked, CONCIX)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                        End Try
                        TabControl2.SelectedTab = TabPageSP
                    End If
                End If

            Else

            End If

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Variant for the second concrete-effect box: on Yes it recomputes through RecalcConcIxx(P3)
    ''' rather than UpdateMyPipeProp, and it does not change tabs.
    ''' </summary>
    Private Sub TXT_concIeffect2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ConcIeffect2.Validating

        Dim X As Double
        Dim Y As Double

        Try
            ValidateNumber(sender)
            X = CDbl(sender.Text)
            If X < 0 Or X > 100 Then Throw New Exception("Value must be between 0 and 100%")

            If MyW1(nLST).Beam.Type = 1 Then
                If MyW1(nLST).ConcreteEffectI <> X Then
                    MyW1(nLST).ConcreteEffectI = X

                    Dim rtn As DialogResult
                    If (LangNumber = 1) = True Then
                        rtn = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                    Else
                        rtn = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                    End If

                    If rtn = vbYes Then
                        Try

                            RecalcConcIxx(P3)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                        End Try
                    End If
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region 'Form Validating

#Region "Plain Concrete Wall or Screw Pile Option selection"

    ''' <summary>
    ''' Wired to both Click and CheckedChanged, so one click can run it twice, and the work is
    ''' repeated harmlessly. It acts only while the button is checked, and nothing is restored here
    ''' when the button is cleared.
    ''' </summary>
    Private Sub RB_RT_Wall_CheckedChanged(sender As Object, e As EventArgs) Handles RB_RT_Wall.Click, RB_RT_Wall.CheckedChanged

        If RB_RT_Wall.Checked Then
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False

            ' Image 6 of ImageList1 is the picture shown for this wall option.
            PBX_WallType.Image = ImageList1.Images(6)
            PBX_WallType.Visible = True
            GRB_SheetPiles.Enabled = False
            GRB_SheetPiles1.Enabled = False
            GRB_SoldierPiles.Enabled = False
            GRB_SoldierPiles2.Enabled = False
            GRB_Rebar1.Enabled = False
            GRB_Rebar2.Enabled = False
            CBX_SoldierPile1.Visible = False
            CBX_SheetPile1A.Visible = False
            BTN_Edit_RT_Wall.Visible = True
            BTN_Edit_RT_Wall.Enabled = True

        End If
    End Sub

    Private Sub BTN_Edit_RT_Wall_Click(sender As Object, e As EventArgs) Handles BTN_Edit_RT_Wall.Click

        Dim mycancel As Boolean = False

        ' Builds the dialog for the current section and wall index and disposes it as soon as the
        ' constructor returns.
        Dim newform As FRM_RT_Wall = New FRM_RT_Wall(False, mycancel, nSectionCur, MyWindex, nSectionCur)
        If mycancel Then
        End If
        newform.Dispose()
    End Sub

#End Region 'RadioButtons

    ''' <summary>
    ''' Updates the reinforcement flag on the selected wall, then reconfigures the input controls.
    ''' This only happens for secant, tangent or soldier pile walls.
    ''' </summary>
    Private Sub CHK_UseReinf_Changed(UseReinforcement As Boolean)
        ' Use Reinforcement
        nLST = Max(LST.SelectedIndex, 0)
        MyW1(nLST).UseReinforcement = UseReinforcement
        ' autoDimension secant wall
        If RB_SecantPile.Checked Or RB_TangentPile.Checked Or RB_SoldierPile.Checked Then
            ' A reinforced or plain-concrete section turns off the bottom rebar and soldier-pile
            ' inputs and turns on shear reinforcement. Longitudinal rebars stay enabled only when
            ' the section is reinforced, not plain.
            If MyW1(nLST).UseReinforcement Or MyW1(nLST).UsePlainConcrete Then
                EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                If RB_SecantPile.Checked Then PBX_WallType.Image = ImageList1.Images(7)
                If RB_TangentPile.Checked Then PBX_WallType.Image = ImageList1.Images(8)
                If RB_SoldierPile.Checked Then PBX_WallType.Image = ImageList1.Images(9)
                TXT_NRbot.Enabled = False
                TXT_AsBot.Enabled = False
                TXT_Cbot.Enabled = False
                CBX_Rbot.Enabled = False
                CBX_SoldierPile1.Enabled = False
                SHEAR_REINF_ENABLE(True)
                TXT_Bf.Enabled = False
                If (MyW1(nLST).UsePlainConcrete) Then
                    EnableRebars(False, False)
                Else
                    EnableRebars(True, False)
                End If

                ' Auto-dimensions only when the wall width, rounded to 3 decimals, differs from
                ' the diaphragm height in wall units. For example, W = 0.9 with H × ConvDX = 0.9
                ' leaves the wall as it is.
                If Not Round(MyW1(nLST).W, 3) = Round(MyW1(nLST).Diaphragm(0).H * P3.GeneralInfo.ConvDX, 3) Then

                    AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
                    TXT_Dwall.Text = MyW1(nLST).W
                End If


            Else
                If RB_SecantPile.Checked Then PBX_WallType.Image = ImageList1.Images(2)
                If RB_TangentPile.Checked Then PBX_WallType.Image = ImageList1.Images(3)
                If RB_SoldierPile.Checked Then PBX_WallType.Image = ImageList1.Images(0)
                TXT_NRbot.Enabled = True
                TXT_AsBot.Enabled = True
                TXT_Cbot.Enabled = True
                CBX_Rbot.Enabled = True
                CBX_SoldierPile1.Enabled = True
                EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                SHEAR_REINF_ENABLE(False)
            End If


        End If

        ' Recomputed from the list rather than reusing nLST, with the same clamp to 0.
        Dim nSelection As Integer = LST.SelectedIndex
        nSelection = Max(nSelection, 0)
        Try
            ' Any failure while enabling the material inputs is ignored, so the image and redraw
            ' below still happen.
            Enable_Materials(MyW1(nSelection))
        Catch ex As Exception

        End Try
        ' The final picture comes from the soldier-pile gallery entry for the wall's class index,
        ' which replaces any image chosen above.
        PBX_WallType.Image = GAL_SoldierPiles.Items(MyW1(nSelection).WallTypeClassIndex).image
        Invalidate()

    End Sub

    ''' <summary>
    ''' Stores both flags on the selected wall first, so they change even if the user later answers
    ''' No. Prompting and recalculation happen only when reinforcement is on.
    ''' </summary>
    Private Sub Ask_ForChangeOfReinforcedConcreteProperties(UsePlainConc As Boolean, UseReinf As Boolean)
        If InitVals Then Exit Sub
        Dim rtn As DialogResult
        Dim Msg As String

        Dim OldUseReinf As Boolean = MyW1(nLST).UseReinforcement

        MyW1(nLST).UsePlainConcrete = UsePlainConc
        MyW1(nLST).UseReinforcement = UseReinf

        If Not MyW1(nLST).UseReinforcement Then Exit Sub


        If UsePlainConc Then
            Msg = "You are changing wall section properties to a plain concrete pile section!!!" & vbCrLf
            Msg = Msg & "This option is useful in simulating single soil mix walls. & " & vbCrLf
            Msg = Msg & "Only the tension strength of concrete will be used." & vbCrLf
            Msg = Msg & "It is recommended to recalculate section properties." & vbCrLf
            Msg = Msg & "Would you like to recalculate section properties?"
        Else
            Msg = "You are changing wall properties to a REINFORCED CONCRETE PILE SECTION !!!" & vbCrLf
            Msg = Msg & "It is recommended to recalculate section properties." & vbCrLf
            Msg = Msg & "Would you like to recalculate section properties?"
        End If

        rtn = MsgBox(Msg, vbYesNo, MyProgName & ": WARNING")

        Dim D As Double
        Dim S As Double
        Dim A As Double
        Dim Jxx As Double
        Dim Ixx As Double
        ' Diameter and spacing are converted with 12 for unit systems 0 and 1, and with ConvLD
        ' otherwise.
        Dim LengthCoversion As Double = 12 'For Safty Reason Convert to inches or cm

        If Not P3.GeneralInfo.UnitSystem < 2 Then LengthCoversion = P3.GeneralInfo.ConvLD

        If MyW1(nLST).UseReinforcement And rtn = vbYes Then
            ' For a plain section, wall types 0, 2 and 3 take area and Ixx from
            ' SecantCirclesProperties for diameter D at spacing S, rounded to 1 decimal. Rebar
            ' entry is then turned off. Other wall types are left unchanged.
            If UsePlainConc Then
                Select Case MyW1(nLST).WallType
                    Case 0
                        D = MyW1(nLST).W * LengthCoversion
                        S = MyW1(nLST).S * LengthCoversion

                        SecantCirclesProperties(D, S, A, Jxx, Ixx)
                        MyW1(nLST).Diaphragm(0).A = Round(A, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Round(Ixx, 1)
                        TXT_D.Text = Round(D, 2)
                        TXT_Afix.Text = Round(A, 1)
                        TXT_Ixx.Text = Round(Ixx, 1)
                        EnableRebars(False, False)
                    Case 2
                        D = MyW1(nLST).W * LengthCoversion
                        S = MyW1(nLST).S * LengthCoversion

                        SecantCirclesProperties(D, S, A, Jxx, Ixx)
                        MyW1(nLST).Diaphragm(0).A = Round(A, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Round(Ixx, 1)
                        TXT_D.Text = Round(D, 2)
                        TXT_Afix.Text = Round(A, 1)
                        TXT_Ixx.Text = Round(Ixx, 1)
                        EnableRebars(False, False)
                    Case 3
                        D = MyW1(nLST).W * LengthCoversion
                        S = MyW1(nLST).S * LengthCoversion

                        SecantCirclesProperties(D, S, A, Jxx, Ixx)
                        MyW1(nLST).Diaphragm(0).A = Round(A, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Round(Ixx, 1)
                        TXT_D.Text = Round(D, 2)
                        TXT_Afix.Text = Round(A, 1)
                        TXT_Ixx.Text = Round(Ixx, 1)
                        EnableRebars(False, False)
                End Select
            Else
                ' For a reinforced section, the properties are those of one solid circle. For
                ' example, W = 2 with the factor 12 gives D = 24, A = π·24²/4 = 452.4 and Ixx =
                ' π·24⁴/64 = 16286.0.
                If MyW1(nLST).WallType = 0 Or MyW1(nLST).WallType = 2 Or MyW1(nLST).WallType = 3 Then
                    D = MyW1(nLST).W * LengthCoversion
                    S = MyW1(nLST).S * LengthCoversion
                    A = Math.PI * D ^ 2 / 4
                    Ixx = Math.PI * D ^ 4 / 64
                    MyW1(nLST).Diaphragm(0).A = Round(A, 1)
                    MyW1(nLST).Diaphragm(0).Ixx = Round(Ixx, 1)
                    TXT_D.Text = Round(D, 2)
                    TXT_Afix.Text = Round(A, 1)
                    TXT_Ixx.Text = Round(Ixx, 1)
                End If

            End If
        End If
    End Sub

#Region "TabPage2"
#Region "User Beams"

    ''' <summary>
    ''' Locks the sizes of the first five grid columns, sets the unit-dependent headers, and fills
    ''' the rows from the wall's user beams. Any error while filling is ignored.
    ''' </summary>
    Private Sub Create_TableCols(ByRef MyW As Wall)
        Dim widdy As Integer = 180 / 4

        For i = 0 To 4
            DGR1.Columns(i).Resizable = DataGridViewTriState.False
        Next

        ' Unit system 1 gets fixed ft and in4 labels, and systems 2 and up use the project's own
        ' length and inertia units. Any other value leaves the Top and Ixx headers as they were.
        Select Case P3.GeneralInfo.UnitSystem
            Case 1
                If LangNumber = 1 Then USER_Ztop.HeaderText = "Quota sup. (ft)" Else USER_Ztop.HeaderText = "Top (ft)"
                User_I.HeaderText = "Ixx (in4)"
            Case Is >= 2
                If LangNumber = 1 Then USER_Ztop.HeaderText = "Quota sup. (" & P3.GeneralInfo.UnitL & ")" Else USER_Ztop.HeaderText = "Top (" & P3.GeneralInfo.UnitL & ")"
                User_I.HeaderText = "Ixx (" & P3.GeneralInfo.UnitI & " )"
        End Select
        If LangNumber = 1 Then COL_TEQ.HeaderText = "Spessore (" & P3.GeneralInfo.UnitL & " )" Else COL_TEQ.HeaderText = "t (" & P3.GeneralInfo.UnitL & " )"

        Try
            Update_UserBeamList(DGR1, MyW.UserBeams, MyW.S)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one row per beam in SP. The columns are: 0 top elevation, 1 material,
    ''' 2 Ixx, 3 and 4 the two ERC codes as text, and 5 the equivalent thickness.
    ''' </summary>
    Private Sub Update_UserBeamList(ByRef DT As DataGridView, ByRef SP As UserBeam(), ByRef Swall As Double)
        Dim idx As Integer

        Dim i As Integer

        Dim UBound As Integer = SP.GetUpperBound(0)
        DT.Rows.Clear()
        Dim EQTH As Double
        Dim rrr As DataRow
        Dim TXT4 As String


        Try
            DT.Rows.RemoveAt(0)
        Catch ex As Exception
        End Try

        Try

            For idx = 0 To UBound
                DT.Rows.Add(rrr)
            Next

            For idx = 0 To UBound


                DT(0, idx).Value = SP(idx).Ztop
                DT(2, idx).Value = SP(idx).I

                ' ERC codes 0 to 3 map to None, Shear, Moment and All.
                Select Case SP(idx).ERC1
                    Case 0
                        TXT4 = "None"
                    Case 1
                        TXT4 = "Shear"
                    Case 2
                        TXT4 = "Moment"

                    Case 3
                        TXT4 = "All"
                End Select
                DT(3, idx).Value = TXT4
                Select Case SP(idx).ERC2
                    Case 0
                        TXT4 = "None"
                    Case 1
                        TXT4 = "Shear"
                    Case 2
                        TXT4 = "Moment"

                    Case 3
                        TXT4 = "All"
                End Select
                DT(4, idx).Value = TXT4
                Try
                    ' A zero thickness is replaced by the thickness of a plate with the same
                    ' inertia, t = (12·I·ConvDX⁴ / Swall)^(1/3). For example, I = 1000, ConvDX = 1
                    ' and Swall = 10 give 1200^(1/3) = 10.6266. The value is stored back on the
                    ' beam, so later refreshes reuse it.
                    If SP(idx).t = 0 Then
                        EQTH = (SP(idx).I * 12 * (P3.GeneralInfo.ConvDX) ^ 4 / (Swall)) ^ (1 / 3)
                        SP(idx).t = Round(EQTH, 4)
                        DT(5, idx).Value = SP(idx).t
                    Else
                        DT(5, idx).Value = SP(idx).t
                    End If
                Catch ex As Exception
                End Try



                Try
                    ' Shows the material as "index: name". An index that fails to resolve falls
                    ' back to user material 0.
                    DT(1, idx).Value = SP(idx).UserMatIndex & ": " & P3.UserMat(SP(idx).UserMatIndex).Name
                Catch ex As Exception
                    DT(1, idx).Value = "0: " & P3.UserMat(0).Name
                End Try
            Next ' idx

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the grid's current cell rather than the event's cell indices. Columns 0 and 2 must
    ''' convert to Double, column 2 must also be above zero, and column 1 and the later columns are
    ''' not checked.
    ''' </summary>
    Private Sub DGR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR1.CellValidating
        Dim colIndex As Integer = DGR1.CurrentCell.ColumnIndex
        Dim rowIndex As Integer = DGR1.CurrentCell.RowIndex

        Dim MaxRows As Integer = DGR1.Rows.Count - 1

        Try
            Dim Str1 As String = e.FormattedValue.ToString()
            Select Case colIndex
                Case 0
                    Dim X As Double = Str1

                Case 1
                    Dim X As String = Str1
                Case 2
                    Dim X As Double = Str1
                    If X <= 0 Then Throw New Exception("Value must be positive")

            End Select
        Catch ex As Exception

            ' On failure the cell is reset to 1. e.Cancel is set, so the edit stays in the
            ' cell.
            MsgBox("Values not allowed", MsgBoxStyle.OkOnly, MyProgName & ": Warning")
            DGR1(colIndex, rowIndex).Value = 1
            e.Cancel = True

        End Try

    End Sub

#End Region 'User Beams

#End Region

#End Region 'Soil Cement Wall

End Class
End Namespace
