' Edits one support of a staged design section through a modal-style dialog and copies the
' dialog's controls into a Support record. OK and Cancel both only hide the form, so the instance
' and its control values stay alive for later reading. OK sets the shared GetValues flag (after
' confirmation if results already exist), and Cancel leaves it as it was. GetSupport branches on
' the selected support type to decide which geometry fields come from text boxes and which are
' fixed, then writes per-stage load and prestress arrays for the chosen stage range. Project3D,
' nSectionCur and LangNumber are shared state read throughout; LangNumber 1 selects the Italian
' messages.
Imports DEEPEX2014_M1.ModPile
Imports DEEPEX2014_M1
Imports DEEPEX2014.MOD_MAIN
Imports DEEPEX2014.FRM_MAIN

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim MyMess As String
        Dim ANS As Integer
        Dim MyTitle As String

        ' When results already exist, GetValues is raised only if the user confirms the reset;
        ' without results it is raised at once. The bitmaps are refreshed and the form hidden in
        ' every case, including Cancel on the warning.
        If IsCalculated Then
            MyMess = "This action will reset project results." & vbCrLf
            MyMess += "Do you want to proceed?"
            MyTitle = MyProgName & ":  Warning"
            If LangNumber = 1 Then
                MyTitle = MyProgName & ":  Avviso"
                MyMess = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                MyMess += "Si desidera procedere?"
            End If

            ' MsgBox returns 1 (OK) or 2 (Cancel) for an OkCancel box, so only OK sets GetValues.
            ANS = MsgBox(MyMess, MsgBoxStyle.OkCancel, MyTitle)
            If ANS = 1 Then
                GetValues = True
            End If
        Else
            GetValues = True
        End If
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)

        ' Hide rather than Close keeps the form and its controls available to whoever reads the
        ' values afterwards.
        Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetValues is left untouched, so a Cancel does not by itself mark the values for reading.
        Hide()
    End Sub

    ''' <summary>
    ''' Copies every dialog control into MySPT, with stage-dependent values written for stage MyN or
    ''' for the stage range chosen by the prestress radio buttons. Text boxes are converted
    ''' implicitly or with CDbl, so non-numeric text raises a conversion exception out of this
    ''' method, except where a Try block catches it.
    ''' </summary>
    Private Sub GetSupport(ByRef MySPT As Support, ByVal MyN As Integer)
        '---
        Dim MyMess As String
        Dim ANS As Integer

        Dim i As Integer
        Dim MyloT As Integer
        Dim MyhiT As Integer
        Dim MyType As Integer
        Dim MyLfree As Double
        Dim MyLfix As Double
        Dim MyAngle As Double
        Dim MyS As Double
        Dim nStages As Integer


        Dim MyPrestr As Double
        '---
        MySPT.IsActive(MyN) = CHK_Active.Checked
        MyType = 4
        If CBX_SupportType.SelectedIndex = 0 Then MyType = 0

        If CBX_SupportType.SelectedIndex = 1 Then MyType = 1
        ' The type ends up equal to the combo's selected index, so the combo order defines the
        ' type codes used in both Select blocks below.
        MyType = CBX_SupportType.SelectedIndex
        '--- Supports only
        MySPT.ReleaseSlabVerticalEnds = CHK_ReleaseVerticalReaction.Checked
        MySPT.ReleaseEndReaction = CHK_ReleaseEndReaction.Checked
        MySPT.IsSlave = CHK_IsSlave.Checked

        MySPT.IsHelicalAnchor = CHK_IsHelical.Checked
        MySPT.AllowTension = CHK_AllowTension.Checked
        MySPT.StrutSectionType = CBX_SectionType.SelectedIndex

        MySPT.AdjustStiffness = CHK_AdjustStiffness.Checked

        '  Translate combos to  SPT system
        Select Case MyType
            Case 0
                MySPT.Index = CBX_Index.SelectedIndex
            Case 1
                MySPT.Index = CBX_Index.SelectedIndex
            Case 2, 7
                MySPT.Index = CBX_Index.SelectedIndex
                MySPT.WallIndexEnd = -1
            Case 3
                MySPT.Index = CBX_Index.SelectedIndex


            Case 4
                MySPT.Index = 0
                MySPT.WallIndexEnd = -1
            Case 5
                MySPT.Index = 0
                MySPT.WallIndexEnd = -1
            Case 6
                MySPT.Index = CBX_Index.SelectedIndex
                MySPT.WallIndexEnd = -1

                ' The position combo is offset by one, so its first entry maps to -1.
                MySPT.Position = CBX_Position2.SelectedIndex - 1

        End Select
        MySPT.Type = MyType

        '---------------------
        Select Case MyType
            ' Types 0, 8, 9 and 10 take all four geometry values straight from the text boxes.
            Case 0, 8, 9, 10

                MyLfree = TXT_Lfree.Text
                MyLfix = TXT_Lfix.Text
                MyAngle = TXT_Angle.Text
                MyS = TXT_S.Text
            Case 1

                MyLfree = TXT_Lfree.Text
                MyLfix = 0
                MyAngle = -180
                MyS = TXT_S.Text
                ' With a start wall but no end wall, the typed angle is kept only if it is
                ' horizontal, meaning |cos| rounds to 1 at three decimals (0, 180, 360). For
                ' example, 10 degrees gives 0.985, so the angle falls back to -180.
                If MySPT.WallIndexEnd < 0 And MySPT.WallIndex >= 0 Then
                    MyAngle = TXT_Angle.Text
                    If Math.Round(Math.Abs(Math.Cos(MyAngle * Math.PI / 180)), 3) < 1 Then
                        MyAngle = -180
                    End If
                End If
                ' The auto length is twice the distance from the wall's right face to the
                ' section's Xmax. For example, Xmax 30, wall X 10 and W 2 give 2 * (30 - 12) = 36.
                If CHK_AutoLength.Checked And TXT_Lfree.Enabled Then
                    If nSectionCur >= 0 Then
                        MyLfree = 2 * (Project3D.DesignSections(nSectionCur).GlobalXY.Xmax - (Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.W))
                    End If
                End If
            Case 2
                MyLfree = TXT_Lfree.Text
                MyLfix = 0
                MyAngle = TXT_Angle.Text
                MyS = TXT_S.Text

            Case 3
                MyLfree = TXT_Lfree.Text
                MyLfix = 0
                MyAngle = -180
                MyS = TXT_S.Text
                Dim myV2 As Double
                ' Slab width converted by ConvDX and rounded to three decimals; the spacing S is
                ' compared against it. For example, Bf 2.5 with ConvDX 1 gives 2.5.
                myV2 = Math.Round(Project3D.Slabs(MySPT.Index).Bf * Project3D.GeneralInfo.ConvDX, 3)

                ' A spacing below the slab width is always forced up to the width. A larger
                ' spacing is only reduced if the user answers Yes (MsgBox returns 6), which makes
                ' the slab continuous.
                If MyS < myV2 Then
                    If LangNumber <> 1 Then
                        MsgBox("Slab support section spacing cannot be smaller than slab width. S set to slab width = " & myV2 & Project3D.GeneralInfo.UnitL, MsgBoxStyle.OkOnly, MyProgName & ":  Warning")


                    Else

                        MsgBox("La soletta ha un passo minore della sua larghezza. S= " & myV2 & Project3D.GeneralInfo.UnitL, MsgBoxStyle.OkOnly, MyProgName & ":  Avviso")

                    End If
                    MyS = myV2
                ElseIf MyS > myV2 Then
                    If LangNumber <> 1 Then

                        ANS = MsgBox("Slab spacing " & MyS & Project3D.GeneralInfo.UnitL & " is greater than slab section width " & myV2 & Project3D.GeneralInfo.UnitL & ". Would you like to make this slab continuous by changing the spacing to " & myV2 & Project3D.GeneralInfo.UnitL & "?", MsgBoxStyle.YesNo, MyProgName & ":  Warning")
                        If ANS = 6 Then
                            '- change to continuos
                            MyS = myV2
                        End If

                    Else
                        ANS = MsgBox("La soletta ha un passo maggiore della sua larghezza. Si desidera rendere la soletta continua impostando un passo di " & myV2 & Project3D.GeneralInfo.UnitL & "?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                        If ANS = 6 Then
                            '- change to continuos
                            MyS = myV2
                        End If
                    End If


                End If
                If MySPT.WallIndexEnd < 0 And MySPT.WallIndex >= 0 Then
                    MyAngle = TXT_Angle.Text
                    If Math.Round(Math.Abs(Math.Cos(MyAngle * Math.PI / 180)), 3) < 1 Then
                        MyAngle = -180
                    End If
                End If

                If CHK_AutoLength.Checked And TXT_Lfree.Enabled Then
                    If nSectionCur >= 0 Then
                        MyLfree = 2 * (Project3D.DesignSections(nSectionCur).GlobalXY.Xmax - (Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.W))
                    End If
                End If


            ' Types 4 and 6 use unit placeholders for lengths and spacing, so nothing typed in
            ' those boxes is read.
            Case 4
                MyLfree = 1
                MyLfix = 1
                MyAngle = 0
                MyS = 1

            Case 5
                MyLfree = 1
                MyLfix = 1
                MyAngle = TXT_Angle.Text
                MyS = TXT_S.Text
            Case 6
                MyLfree = 1
                MyLfix = 1
                MyAngle = 0
                ' This is an exact string match, so only the text "180" gives 180; "180.0" or "
                ' 180" leaves 0.
                If TXT_Angle.Text = "180" Then MyAngle = 180
                MyS = 1

            ' Type 7 also mirrors its coordinates, angle and lengths into the nested pile record.
            ' The pile's first segment length Lf is Lfix + Lfree; for example, Lfree 5 and Lfix 10
            ' give 15.
            Case 7

                MyLfree = TXT_Lfree.Text
                MyLfix = TXT_Lfix.Text
                MyAngle = TXT_Angle.Text
                MyS = TXT_S.Text
                '-----

                MySPT.MyPile.MyPile.MyPile.X = TXT_X.Text
                MySPT.MyPile.MyPile.MyPile.Z = TXT_Z.Text
                MySPT.Angle = MyAngle
                MySPT.MyPile.MyPile.MyPile.Angle = MySPT.Angle
                MySPT.MyPile.MyPile.MyPile.Li(0).Lf = MyLfix + MyLfree
                MySPT.MyPile.MyPile.MyPile.Lfree = MyLfree
                MySPT.MyPile.MyPile.MyPile.Lfix = MyLfix
                MySPT.MyPile.MyPile.MyPile.Index = MySPT.Index


        End Select
        MySPT.AnglePlane = TXT_AngleB.Text


        ' These four values are written for every type, so the stiffness and force-limit boxes
        ' must hold numbers even when they are disabled.
        MySPT.kROT = CDbl(TXT_Krot.Text)
        MySPT.kT = CDbl(TXT_K.Text)
        MySPT.FSP_MAX = CDbl(TXT_FSP_MAX.Text)
        MySPT.FSP_MIN = CDbl(TXT_FSP_MIN.Text)
        MySPT.Lfree = MyLfree
        MySPT.Lfix = MyLfix
        MySPT.Angle = MyAngle
        MySPT.S = MyS

        MySPT.X = TXT_X.Text
        MySPT.Z = TXT_Z.Text
        MySPT.UseElastoPlastic = CHK_NonLinear.Checked
        MySPT.BetaTemp = TXT_BetaTemp.Text
        MySPT.UseMaterialStiff = CHK_ELPL_UseMaterial.Checked
        MySPT.ELPL_stiff = TXT_ELPL_Stiff.Text
        MySP.MomentEffective = SLAB_EffectI.Value
        'Prestress
        If nSectionCur >= 0 Then
            nStages = Project3D.DesignSections(nSectionCur).Nstages
            For i = 0 To nStages
                MySPT.AutoLength(i) = CHK_AutoLength.Checked

            Next

        End If


        MyPrestr = TXT_Prestress.Text
        ' The three radio options choose which stages receive the stage values: only MyN, the
        ' typed range, or every stage. If none is checked, no stage value is written here.
        If RB_PrestThisStage.Checked Then
            MySPT.IsPrestressed(MyN) = CHK_AdjustPrestress.Checked
            MySPT.Prestress(MyN) = MyPrestr
            ' If a stage array is too short, the Catch resizes the five load arrays to Nstages + 1
            ' (or to the IsActive length when no section is selected), keeping existing entries,
            ' and retries. The retry is not guarded, so a bad number or an index still out of
            ' range escapes the method.
            Try
                MySPT.wL(MyN) = CDbl(TXT_LLslab.Text)
                MySPT.ThermalE(MyN) = CDbl(TXT_ThermalE.Text)
                MySPT.Temperature(MyN) = CDbl(TXT_Temperature.Text)
                MySPT.PaccidentY(MyN) = CDbl(TXT_PyAcc.Text)
                MySPT.PaccidentH(MyN) = CDbl(TXT_PhAcc.Text)
            Catch ex As Exception
                If nSectionCur >= 0 Then
                    nStages = Project3D.DesignSections(nSectionCur).Nstages
                Else
                    nStages = MySPT.IsActive.GetUpperBound(0)
                End If
                Array.Resize(MySPT.wL, nStages + 1)
                Array.Resize(MySPT.ThermalE, nStages + 1)
                Array.Resize(MySPT.PaccidentH, nStages + 1)
                Array.Resize(MySPT.PaccidentY, nStages + 1)
                Array.Resize(MySPT.Temperature, nStages + 1)
                MySPT.wL(MyN) = CDbl(TXT_LLslab.Text)
                MySPT.ThermalE(MyN) = CDbl(TXT_ThermalE.Text)
                MySPT.Temperature(MyN) = CDbl(TXT_Temperature.Text)
                MySPT.PaccidentY(MyN) = CDbl(TXT_PyAcc.Text)
                MySPT.PaccidentH(MyN) = CDbl(TXT_PhAcc.Text)

            End Try
            ''-------------------------------------------------------
            MySPT.TreatSlabAsPlug(MyN) = (CHK_TreatAsBaseSlab.Checked)

        End If
        If RB_PrestFromTo.Checked Then
            ' Range bounds are truncated to integers and looped inclusively; for example, "2.7" to
            ' "5" covers stages 2 through 5. If the upper bound is below the lower one, no stage
            ' is written.
            MyloT = CInt(Int(TXT_Pr1.Text))
            MyhiT = CInt(Int(TXT_Pr2.Text))
            ' The prestress flag is set only on the first stage of the range, while the prestress
            ' value is written to every stage in it.
            MySPT.IsPrestressed(MyloT) = CHK_AdjustPrestress.Checked
            For i = MyloT To MyhiT
                MySPT.Prestress(i) = MyPrestr
                Try
                    MySPT.wL(i) = CDbl(TXT_LLslab.Text)
                    MySPT.ThermalE(i) = CDbl(TXT_ThermalE.Text)
                    MySPT.TreatSlabAsPlug(i) = (CHK_TreatAsBaseSlab.Checked)
                    MySPT.Temperature(i) = CDbl(TXT_Temperature.Text)
                    MySPT.PaccidentY(i) = CDbl(TXT_PyAcc.Text)
                    MySPT.PaccidentH(i) = CDbl(TXT_PhAcc.Text)

                Catch ex As Exception
                    If nSectionCur >= 0 Then
                        nStages = Project3D.DesignSections(nSectionCur).Nstages
                    Else
                        nStages = MySPT.IsActive.GetUpperBound(0)
                    End If
                    Array.Resize(MySPT.wL, nStages + 1)
                    Array.Resize(MySPT.ThermalE, nStages + 1)

                    Array.Resize(MySPT.PaccidentH, nStages + 1)
                    Array.Resize(MySPT.PaccidentY, nStages + 1)
                    Array.Resize(MySPT.Temperature, nStages + 1)
                    MySPT.wL(i) = CDbl(TXT_LLslab.Text)
                    MySPT.ThermalE(i) = CDbl(TXT_ThermalE.Text)
                    MySPT.TreatSlabAsPlug(i) = (CHK_TreatAsBaseSlab.Checked)
                    MySPT.Temperature(i) = CDbl(TXT_Temperature.Text)
                    MySPT.PaccidentY(i) = CDbl(TXT_PyAcc.Text)
                    MySPT.PaccidentH(i) = CDbl(TXT_PhAcc.Text)
                End Try
            Next
        End If
        If RB_PrestALL.Checked Then
            MyloT = 0
            MyhiT = MySPT.IsActive.GetUpperBound(0)
            Dim FoundIt As Boolean = False
            For i = MyloT To MyhiT
                ' The prestress flag goes only to the first active stage. For example, with
                ' IsActive = {False, True, True} only stage 1 gets the flag, while all three
                ' stages get the prestress value.
                If Not FoundIt And MySPT.IsActive(i) Then
                    MySPT.IsPrestressed(i) = CHK_AdjustPrestress.Checked
                    FoundIt = True
                    MySPT.Prestress(i) = MyPrestr
                Else

                    MySPT.Prestress(i) = MyPrestr
                End If

                Try
                    MySPT.wL(i) = CDbl(TXT_LLslab.Text)
                    MySPT.ThermalE(i) = CDbl(TXT_ThermalE.Text)
                    MySPT.Temperature(i) = CDbl(TXT_Temperature.Text)
                    MySPT.TreatSlabAsPlug(i) = (CHK_TreatAsBaseSlab.Checked)
                    MySPT.PaccidentY(i) = CDbl(TXT_PyAcc.Text)
                    MySPT.PaccidentH(i) = CDbl(TXT_PhAcc.Text)
                Catch ex As Exception
                    If nSectionCur >= 0 Then
                        nStages = Project3D.DesignSections(nSectionCur).Nstages
                    Else
                        nStages = MySPT.IsActive.GetUpperBound(0)
                    End If
                    Array.Resize(MySPT.wL, nStages + 1)
                    Array.Resize(MySPT.ThermalE, nStages + 1)

                    Array.Resize(MySPT.PaccidentH, nStages + 1)
                    Array.Resize(MySPT.PaccidentY, nStages + 1)
                    Array.Resize(MySPT.Temperature, nStages + 1)


                    MySPT.wL(i) = CDbl(TXT_LLslab.Text)
                    MySPT.ThermalE(i) = CDbl(TXT_ThermalE.Text)
                    MySPT.Temperature(i) = CDbl(TXT_Temperature.Text)
                    MySPT.TreatSlabAsPlug(i) = (CHK_TreatAsBaseSlab.Checked)
                    MySPT.PaccidentY(i) = CDbl(TXT_PyAcc.Text)
                    MySPT.PaccidentH(i) = CDbl(TXT_PhAcc.Text)
                End Try
            Next
        End If
        ' This overwrites the live load on every stage, including those set by the range options
        ' above. If wL is shorter than IsActive it is extended first, and an invalid load text is
        ' reported to the user.
        If CHK_Slab_ApplySameLoad.Checked Then
            Try
                Dim nnStages As Integer
                nnStages = MySPT.IsActive.GetUpperBound(0)
                If MySPT.wL.GetUpperBound(0) < nnStages Then Array.Resize(MySPT.wL, nnStages + 1)
                For i = 0 To nnStages
                    MySPT.wL(i) = CDbl(TXT_LLslab.Text)
                Next
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
            End Try

        End If
        '------------------------------------------------------------^

        If CHK_UserUnbraced.Checked Then
            ' The custom unbraced setting is a single flag, not a per-stage value.
            MySPT.UseCustomUnbraced = True
        Else
            MySPT.UseCustomUnbraced = False

        End If
        '--------------------check to keep all stages the same type of slab base------------------------
        If MySPT.Type = 3 Then
            Dim nnStages As Integer
            nnStages = MySPT.IsActive.GetUpperBound(0)
            For i = 0 To nnStages
                If MySPT.TreatSlabAsPlug(i) <> CHK_TreatAsBaseSlab.Checked Then
                    MyMess = "The concrete slab is not treated the same way for all stages." & vbCrLf
                    If CHK_TreatAsBaseSlab.Checked Then
                        MyMess += "Would you like to include the slab weight on the vertical stress for all stages?"
                    Else
                        MyMess += "Would you like to ignore the slab weight on the vertical stress for all stages?"
                    End If
                    ANS = MsgBox(MyMess, MsgBoxStyle.YesNo, "Warning: Apply same slab setting?")
                    If ANS = 6 Then
                        For j = 0 To MySPT.IsActive.GetUpperBound(0)
                            MySPT.TreatSlabAsPlug(j) = CHK_TreatAsBaseSlab.Checked
                        Next
                    End If

                End If

            Next

        End If
        '----------------------------------------------------------
        MySPT.MatType = CBX_MatType.SelectedIndex
        MySPT.MatIndex = CBX_ELPL_MatIndex.SelectedIndex
        MySPT.LuH = TXT_LuH.Text
        MySPT.LuV = TXT_LuV.Text
        MySPT.Rfix = TXT_Rfix.Text
        ' Only the second combo entry marks the support as permanent; any other selection,
        ' including none, clears it.
        If CBX_Permanent.SelectedIndex = 1 Then
            MySPT.IsPermanent = True
        Else
            MySPT.IsPermanent = False
        End If

        MySPT.IsConnectedToHeelBlock = CHK_ConnectToHeelBlock.Checked
        MySPT.HeelBlockConnectionIndex = CBX_HeelBlocks.SelectedIndex
        MySPT.IncludeSecondaryPY = CHK_SecondaryPY.Checked
        MySPT.StiffAdjustPercent = TXT_StiffnessAdjustPercent.Text
        ' A zero percentage is replaced by 50, so 0 can never be stored.
        If MySPT.StiffAdjustPercent = 0 Then MySPT.StiffAdjustPercent = 50
        MySPT.ShareReactionload = CHK_ShareLoad.Checked
        ' The first combo entry maps to -1; an empty selection (-1) maps to -2.
        MySPT.SharedSupportIndex = CBX_SharedSuppIndx.SelectedIndex - 1
        MySPT.BaseSpringMethod = CBX_BaseReaction.SelectedIndex
        MySPT.BaseSubgradeReaction = TXT_BaseReactModulus.Text
        ' The helical flag of the pile record is always cleared here, separately from the
        ' IsHelicalAnchor flag set earlier.
        MySPT.MyPile.MyPile.MyPile.isHelical = False

        ' The install method is stored one-based, so the first combo entry becomes 1.
        MySPT.MyPile.MyPile.MyPile.PileInstallMethod = CBX_PileTypeMethod.SelectedIndex + 1
        MySPT.MyPile.MyPile.MyPile.PrecastTypeDriven = CBX_DrivenConcType.SelectedIndex
        MySPT.MyPile.MyPile.MyPile.PileTipIsPlugged = CHK_TipIsPlugged.Checked
        GetTextBox(TXT_Width, 0, True, MySPT.MyWidth, True)
        ' For type 8, the spacing is raised to at least the strip width b * ConvDX, and the width
        ' becomes that strip width. For example, a strip width of 0.05 with S 2 keeps S at 2 and
        ' sets the width to 0.05.
        If MySPT.Type = 8 Then
            Dim myS1 As Double

            myS1 = Project3D.SteelStrips(MySPT.Index).b * Project3D.GeneralInfo.ConvDX
            MySPT.S = Math.Max(myS1, MySPT.S)
            MySPT.MyWidth = myS1
        End If
        ' The width is capped at the spacing for every type. For example, a typed width of 3 with
        ' S 2 stores 2.
        MySPT.MyWidth = Math.Min(MySPT.MyWidth, MySPT.S)

        MySPT.MinEccentricity = CDbl(TXT_MinEccentricity.Text)
        MySPT.MinEccentricityY = CDbl(TXT_MinEccentricityY.Text)

        MySPT.MSE_ConnectionPercent = CDbl(TXT_MSE_ConnectionStrengthPercent.Text)
        MySPT.MSE_ConnectionStrengthUser = CDbl(TXT_MSE_ConnectionStrengthUser.Text)
        MySPT.MSE_ConnectionStrengthType = CBX_MSE_ConnectStrengthType.SelectedIndex
        '----------------------------------------
    End Sub

    ''' <summary>
    ''' Toggles the controls that depend on the non-linear option. The force limits are editable and
    ''' the rotational stiffness locked only when non-linear is on. The material fields are shown
    ''' only when both non-linear and "use material" are checked. For type 5, the prestress group
    ''' follows the non-linear state.
    ''' </summary>
    Private Sub CHK_NonLinear_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_NonLinear.CheckedChanged
        Dim ELPLChecked As Boolean = False
        If CHK_NonLinear.Checked Then
            TXT_FSP_MAX.Enabled = True
            TXT_FSP_MIN.Enabled = True
            TXT_Krot.Enabled = False
            CHK_ELPL_UseMaterial.Visible = True

            If CHK_ELPL_UseMaterial.Checked Then
                ELPLChecked = True
            Else
                ELPLChecked = False
            End If
            If CBX_SupportType.SelectedIndex = 5 Then GRB_PrestressOptions.Enabled = True
        Else
            ' When non-linear is off, ELPLChecked stays False, so all material labels and inputs
            ' are hidden whatever the material checkbox holds.
            CHK_ELPL_UseMaterial.Visible = False
            TXT_Krot.Enabled = True

            TXT_FSP_MAX.Enabled = False
            TXT_FSP_MIN.Enabled = False
            If CBX_SupportType.SelectedIndex = 5 Then GRB_PrestressOptions.Enabled = False
        End If

        LAB_ELPL1.Visible = ELPLChecked
        LAB_ELPL2.Visible = ELPLChecked
        LAB_ELPL3.Visible = ELPLChecked
        LAB_ELPL4.Visible = ELPLChecked
        CBX_ELPL_MatIndex.Visible = ELPLChecked
        CBX_MatType.Visible = ELPLChecked
        TXT_ELPL_Stiff.Visible = ELPLChecked

    End Sub


End Class
End Namespace
