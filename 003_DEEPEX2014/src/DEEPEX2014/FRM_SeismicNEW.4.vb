' Copies the earthquake inputs shown on the seismic form into the staging records of a design
' section, and handles the form's OK and Cancel buttons and its helper menus. GetCalcData writes
' one identical set of control values either into Staging(0) or into Staging(1) to
' Staging(GetNumberOfWalls()), for a single stage or for a range of stages. The OK handler sets
' GetValues and hides the form so the caller can still read the controls; if results already
' exist, it first asks for confirmation and clears the calculated flags. Popup menus are placed by
' adding up the locations of nested group boxes, and their items copy their Tag into a text box.
' Two buttons derive R or the base acceleration from the other fields.
Imports DEEPEX2014.EST_Seismic
Imports System.Media

Namespace DEEPEX2014
Partial Public Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Represents the Earthquake GUI values in the respective stage(s).
    ''' </summary>
    Private Sub GetCalcData(ByVal MyN As Integer, ByVal EditRight As Boolean, ByVal EditBoth As Boolean,
                            ByRef DS As MOD_DesignSectionClass.DesignSection)
        ' v is reset and reused inside the loops to hold the selected R method before it is stored
        ' in EQ_Rmethod.
        Dim v As Integer
        Dim lowerBound%
        Dim UpperBound%

        ' With CheckBox2 unchecked, only stage MyN is written. With it checked, stages 0 through
        ' GetNumberOfStages() are written, inclusive, and the count is read from
        ' Project3D.DesignSections(ModMain.nDesignSection) rather than from DS. For example, if
        ' GetNumberOfStages() returns 3, then stages 0, 1, 2 and 3 all receive the values.
        If CheckBox2.Checked = False Then
            lowerBound = MyN
            UpperBound = MyN
        Else
            lowerBound = 0
            UpperBound = Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages()
        End If

        With DS
            ' EQ_Use is written only for stage MyN, even when a whole range of stages gets the
            ' other fields. It is also written to Staging(0) whatever EditRight and EditBoth are.
            .Staging(0).S(MyN).EQ_Use = Me.CH_UseEQ.Checked

            ' The two blocks are chosen independently. EditRight=False alone writes only
            ' Staging(0), EditRight=True alone writes only the indexed walls, and EditBoth=True
            ' writes both.
            If EditRight = False Or EditBoth = True Then
                For i% = lowerBound To UpperBound
                    .Staging(0).S(i).EQ_ax = TXT_Ax.Text
                    .Staging(0).S(i).EQ_ay = TXT_Ay.Text
                    .Staging(0).S(i).EQ_B = TXT_EQ_B.Text
                    .Staging(0).S(i).EQ_aHbase = TXT_AxBase.Text
                    .Staging(0).S(i).EQ_DXallowDes = TXT_EQ_Dx.Text
                    .Staging(0).S(i).EQ_Gamma = TXT_EQ_I.Text
                    .Staging(0).S(i).EQ_S = TXT_EQ_S.Text
                    .Staging(0).S(i).EQ_R = TXT_EQ_R.Text
                    .Staging(0).S(i).EQ_aMax = TXT_aMax.Text
                    .Staging(0).S(i).EQ_vMax = TXT_Vmax.Text
                    .Staging(0).S(i).EQ_VmaxByAmax = TXT_VmaxByAmax.Text
                    v = 0                                                           'it is to be used to pass the string-procedure
                    .Staging(0).S(i).EQ_Hexc = RB_EQtoHexc.Checked
                    .Staging(0).S(i).EQ_Method = CBX_Method.SelectedIndex
                    .Staging(0).S(i).MononobeFormulation = CBX_MO_Formulation.SelectedIndex
                    .Staging(0).S(i).EQ_Utop = TXT_EQ_Ptop.Text
                    .Staging(0).S(i).EQ_Ubot = TXT_EQ_Pbot.Text
                    .Staging(0).S(i).EQ_Ztop = TXT_EQ_Ztop.Text
                    .Staging(0).S(i).EQ_Zbot = TXT_EQ_Zbot.Text
                    .Staging(0).S(i).EQ_UseCustomTrapezoid = CHK_EQ_UseCustomTrapezoi.Checked
                    .Staging(0).S(i).EQ_TrapTopPercent = TXT_EQ_TrapezoidTop.Text
                    .Staging(0).S(i).EQ_IgnoreFreeWaterHydrodynamic = CHK_IgnoreFreeWaterHydrodynamic.Checked

                    .Staging(0).S(i).EQ_Ru = TXT_EQ_Ru.Text

                    ' The water flag is encoded as pervious = 1, impervious = 0 and auto = -1. If
                    ' none of these radio buttons is checked, the stage keeps its previous
                    ' EQ_kFlag.
                    If RB_EQ_Pervious.Checked = True Then
                        .Staging(0).S(i).EQ_kFlag = 1
                    ElseIf RB_EQ_Impervious.Checked = True Then
                        .Staging(0).S(i).EQ_kFlag = 0
                    ElseIf RB_EQwatAuto.Checked = True Then
                        .Staging(0).S(i).EQ_kFlag = -1
                    End If

                    .Staging(0).S(i).EQ_SoilType = LST_EQ_SoilClass.Text
                    .Staging(0).S(i).EQ_UseCodeAx = CHK_EQ_UseCodeAx.Checked
                    .Staging(0).S(i).EQ_CodeIndex = LST_EQ_Code.SelectedIndex
                    .Staging(0).S(i).EQ_WallIsRigid = RB_Wall_Rigid.Checked
                    .Staging(0).S(i).EQ_UseWallInertia = CHK_IncludeWallInertia.Checked
                    .Staging(0).S(i).EQ_St = TXT_EQ_St.Text
                    .Staging(0).S(i).EQ_Hwall = TXT_Hwall.Text
                    .Staging(0).S(i).EQ_UseCustomHwall = CHK_ItaManual.Checked
                    .Staging(0).S(i).EQ_ITA_alpha = TXT_ITA_aFactor.Text
                    .Staging(0).S(i).EQ_ITA_beta = TXT_ITA_bFactor.Text
                    .Staging(0).S(i).EQ_ITA_Us = TXT_ITA_Us.Text

                    ' The checks run in order, so a later checked button overrides an earlier one.
                    ' If none is checked, v stays 0, the same value as the user option.
                    v = 0
                    If RB_R_User.Checked Then v = 0
                    If RB_R_BuildingCode.Checked Then v = 1
                    If RB_R_LiaoWhitman.Checked Then v = 2
                    If RB_R_RichardsElms.Checked Then v = 3

                    .Staging(0).S(i).EQ_Rmethod = v                                 '(string index)
                    .Staging(0).S(i).EQ_Fo = TXT_EQ_Fo.Text
                    .Staging(0).S(i).EQ_HydroDynamic_UsePressures = CHK_EQ_HydroPressures.Checked
                Next
            End If

            If EditRight = True Or EditBoth = True Then
                ' The loop runs over walls 1 to GetNumberOfWalls() of DS, so nothing is written
                ' when that count is below 1. As in the first block, EQ_Use is set only for stage
                ' MyN.
                For j As Integer = 1 To .GetNumberOfWalls()
                    .Staging(j).S(MyN).EQ_Use = Me.CH_UseEQ.Checked

                    For i% = lowerBound To UpperBound
                        .Staging(j).S(i).EQ_ax = TXT_Ax.Text
                        .Staging(j).S(i).EQ_ay = TXT_Ay.Text
                        .Staging(j).S(i).EQ_B = TXT_EQ_B.Text
                        .Staging(j).S(i).EQ_aHbase = TXT_AxBase.Text
                        .Staging(j).S(i).EQ_DXallowDes = TXT_EQ_Dx.Text
                        .Staging(j).S(i).EQ_Gamma = TXT_EQ_I.Text
                        .Staging(j).S(i).EQ_S = TXT_EQ_S.Text
                        .Staging(j).S(i).EQ_R = TXT_EQ_R.Text
                        .Staging(j).S(i).EQ_aMax = TXT_aMax.Text
                        .Staging(j).S(i).EQ_vMax = TXT_Vmax.Text
                        .Staging(j).S(i).EQ_VmaxByAmax = TXT_VmaxByAmax.Text
                        .Staging(j).S(i).MononobeFormulation = CBX_MO_Formulation.SelectedIndex
                        v = 0
                        .Staging(j).S(i).EQ_Method = CBX_Method.SelectedIndex
                        .Staging(j).S(i).EQ_Hexc = RB_EQtoHexc.Checked
                        .Staging(j).S(i).EQ_Utop = TXT_EQ_Ptop.Text
                        .Staging(j).S(i).EQ_Ubot = TXT_EQ_Pbot.Text
                        .Staging(j).S(i).EQ_Ztop = TXT_EQ_Ztop.Text
                        .Staging(j).S(i).EQ_Zbot = TXT_EQ_Zbot.Text

                        .Staging(j).S(i).EQ_Ru = TXT_EQ_Ru.Text

                        If RB_EQ_Pervious.Checked = True Then
                            .Staging(j).S(i).EQ_kFlag = 1
                        ElseIf RB_EQ_Impervious.Checked = True Then
                            .Staging(j).S(i).EQ_kFlag = 0
                        ElseIf RB_EQwatAuto.Checked = True Then
                            .Staging(j).S(i).EQ_kFlag = -1
                        End If

                        .Staging(j).S(i).EQ_SoilType = LST_EQ_SoilClass.Text
                        .Staging(j).S(i).EQ_UseCodeAx = CHK_EQ_UseCodeAx.Checked
                        .Staging(j).S(i).EQ_CodeIndex = LST_EQ_Code.SelectedIndex
                        .Staging(j).S(i).EQ_WallIsRigid = RB_Wall_Rigid.Checked
                        .Staging(j).S(i).EQ_UseWallInertia = CHK_IncludeWallInertia.Checked
                        .Staging(j).S(i).EQ_St = TXT_EQ_St.Text
                        .Staging(j).S(i).EQ_Hwall = TXT_Hwall.Text
                        .Staging(j).S(i).EQ_UseCustomHwall = CHK_ItaManual.Checked
                        .Staging(j).S(i).EQ_ITA_alpha = TXT_ITA_aFactor.Text
                        .Staging(j).S(i).EQ_ITA_beta = TXT_ITA_bFactor.Text
                        .Staging(j).S(i).EQ_ITA_Us = TXT_ITA_Us.Text
                        ' This writes the same fields as the Staging(0) block, only in a different
                        ' order, so a field added to one block must be added to the other as well.
                        .Staging(j).S(i).EQ_UseCustomTrapezoid = CHK_EQ_UseCustomTrapezoi.Checked
                        .Staging(j).S(i).EQ_TrapTopPercent = TXT_EQ_TrapezoidTop.Text
                        .Staging(j).S(i).EQ_IgnoreFreeWaterHydrodynamic = CHK_IgnoreFreeWaterHydrodynamic.Checked

                        v = 0
                        If RB_R_User.Checked Then v = 0
                        If RB_R_BuildingCode.Checked Then v = 1
                        If RB_R_LiaoWhitman.Checked Then v = 2
                        If RB_R_RichardsElms.Checked Then v = 3

                        .Staging(j).S(i).EQ_Rmethod = v '(string index)
                        .Staging(j).S(i).EQ_Fo = TXT_EQ_Fo.Text
                        .Staging(j).S(i).EQ_HydroDynamic_UsePressures = CHK_EQ_HydroPressures.Checked
                    Next
                Next
            End If
        End With

    End Sub

    Private Sub RBTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ok.Click

        ' Existing results would become stale after the edits, so the user must confirm before the
        ' values are accepted.
        If IsCalculated Then
            'user wants to change something that changes the calculated
            'results. WARN him.
            Dim ask As String
            Dim RES As Integer
            Dim i As Integer
            ask = "This action will reset calculated results." & vbNewLine
            ask = ask & "Do you want to proceed?"
            Beep()
            RES = MsgBox(ask, vbOKCancel, "DEEP WARNING")
            If RES = vbOK Then

                IsCalculated = False

                ' Only the Staging(0) stage records are cleared, from stage 0 through
                ' GetNumberOfStages() inclusive.
                For i = 0 To Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages()
                    Project3D.DesignSections(ModMain.nDesignSection).Staging(0).S(i).IsCalculated = False
                Next
                'PROCEED
                GetValues = True
                ' The form is hidden rather than closed, so the caller can check GetValues and
                ' then read the controls.
                Me.Hide()
            Else
                'CANCEL
                GetValues = False
                ' Choosing Cancel in the warning still hides the form, but GetValues=False tells
                ' the caller to discard the edits.
                Me.Hide()
            End If
        Else
            'we are free to continue
            GetValues = True
            Me.Hide()
        End If


    End Sub

    ''' <summary>
    ''' Cancel leaves GetValues unchanged, so it keeps whatever value it had before.
    ''' </summary>
    Private Sub RBTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_cancel.Click
        Me.Hide()
    End Sub

    Private Sub BuildingsCat1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuildingsCat1ToolStripMenuItem.Click, BuildingsCat214ToolStripMenuItem.Click, BuildingsCat310ToolStripMenuItem.Click, BridgesCat210ToolStripMenuItem.Click, BridgesCat113ToolStripMenuItem.Click
        Try
            ' Tag is read through late binding and converted to Double. A Tag that cannot convert
            ' throws, the exception is swallowed, and the text box stays unchanged.
            Dim Gamma As Double = sender.tag
            TXT_EQ_I.Text = Gamma
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_I_Click(sender As Object, e As EventArgs) Handles BTN_I.Click
        Dim myLocation As Point
        Try
            ' The menu is opened in form coordinates, so the offsets of the nested group boxes are
            ' added to the button's position. This places the menu 4 pixels to the right of the
            ' button's right edge.
            myLocation.X = GRB2.Location.X + GRB2B.Location.X + sender.location.X + sender.Width + 4
            myLocation.Y = GRB2.Location.Y + GRB2B.Location.Y + BTN_I.Location.Y
            CNTM_Importance.Show(Me, myLocation)


        Catch ex As Exception

        End Try

    End Sub
    Private Sub SETR_To1_Click(sender As Object, e As EventArgs) Handles SETR_To1.Click
        Try
            ' This resets the behaviour factor to 1.
            Dim R0 As Double = 1
            TXT_EQ_R.Text = R0

        Catch ex As Exception

        End Try
    End Sub


    Private Sub SETR_AdmitableDX1_Click(sender As Object, e As EventArgs) Handles SETR_AdmitableDX.Click
        Dim ask As String
        Try
            Dim UserSelection As Integer
            Dim R0 As Double
            Dim S0 As Double
            Dim StHeight As Double
            Dim Imp As Double
            Dim AB0 As Double

            ' Each text box is converted to Double here. Any entry that does not convert ends in
            ' the empty Catch, so the click then does nothing at all.
            AB0 = TXT_AxBase.Text

            R0 = TXT_EQ_R.Text
            StHeight = TXT_EQ_St.Text
            S0 = TXT_EQ_S.Text
            Imp = TXT_EQ_I.Text

            ' The result object exposes Result, MyAbase, MyR and DX, and its outputs are used only
            ' when Result is True.
            Dim MySeismicExe = New EST_DxPermissibleEC8_EQ(0, R0, S0, StHeight, AB0, Imp)

            If MySeismicExe.Result = True Then

                ask = "A new acceleration Abase was calculated, AbaseNew= " & Math.Round(MySeismicExe.MyAbase, 3) & " g." & vbNewLine
                ask = ask & "The initial Abase was AbaseOld=" & AB0 & " g." & vbNewLine
                ask = ask & "Would you like to use the new Abase = " & Math.Round(MySeismicExe.MyAbase, 3) & " g?"
                ' R and Dx are overwritten as soon as Result is True, before the user is asked
                ' anything. Only the base acceleration depends on the Yes/No answer.
                TXT_EQ_R.Text = MySeismicExe.MyR
                TXT_EQ_Dx.Text = MySeismicExe.DX
                ' The prompt appears only when the two values differ after rounding to 3 decimals.
                ' For example, 0.2404 and 0.24 both round to 0.24, so there is no prompt and the
                ' text box keeps 0.24.
                If Math.Round(MySeismicExe.MyAbase, 3) <> Math.Round(AB0, 3) Then
                    UserSelection = MsgBox(ask, MsgBoxStyle.YesNo, "Warning: New Values")
                    If UserSelection = MsgBoxResult.Yes Then
                        TXT_AxBase.Text = Math.Round(MySeismicExe.MyAbase, 3)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetR_AdmitableDX_EQ_Click(sender As Object, e As EventArgs) Handles SetR_AdmitableDX_EQ.Click
        Dim ALPHA_G As Double 'accelaration based on acceleration
        Dim S As Double 'soil factor as mentioned by the code i.e. 1 for rigid soil
        Dim Dx As Double 'the permissible displacement this is defined by the user
        Dim StHeight As Double 'soil height
        Dim Conseq As Double 'the consequences of failure
        Dim RESULTS As Double 'the results
        Dim ask As String
        Dim errType As Integer
        ask = ""

        'get the data for the calculations
        Try
            ' Each field is converted from text to Double. A conversion failure jumps to the Catch
            ' with ask empty and errType 0, which shows an empty warning and moves focus nowhere.
            ALPHA_G = TXT_AxBase.Text
            S = TXT_EQ_S.Text
            StHeight = TXT_EQ_St.Text
            Dx = TXT_EQ_Dx.Text
            Conseq = TXT_EQ_I.Text
            'case 1. if the values are null
            If ALPHA_G = 0 Then
                ask = "You must specify a base acceleration" & vbNewLine
                ask = ask & "in order to use the equaction."
                errType = 1
                Throw New Exception
            End If
            If S = 0 Then
                ask = "You must specify a site factor greater than 0" & vbNewLine
                ask = ask & "in order to use the equaction."
                errType = 2
                Throw New Exception
            End If

            'now the calculations section
            RESULTS = R_SeismicFromDallow(Dx, S, ALPHA_G, Project3D.GeneralInfo.UnitSystem, StHeight, Conseq)
            TXT_EQ_R.Text = Math.Round(RESULTS, 3)

        Catch ex As Exception
            MsgBox(ask, MsgBoxStyle.OkOnly, "Warning: Equation Cannot be Used.")
            If errType = 1 Then
                TXT_AxBase.Focus()
            End If
            If errType = 2 Then
                TXT_EQ_S.Focus()
            End If

        End Try

    End Sub

    Private Sub BTN_EQ_R_Click(sender As Object, e As EventArgs) Handles BTN_EQ_R.Click
        Dim myLocation As Point
        Try
            ' This menu sits three group boxes deep, so all three offsets are added up. The menu
            ' then opens 4 pixels right of the button.
            myLocation.X = GRB3.Location.X + GRB3C.Location.X + GRB_3C1.Location.X + sender.location.X + sender.Width + 4
            myLocation.Y = GRB3.Location.Y + GRB3C.Location.Y + GRB_3C1.Location.Y + sender.Location.Y
            ContextMenuStrip1.Show(Me, myLocation)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub S_CatA_Click(sender As Object, e As EventArgs) Handles S_CatA.Click, S_CatB.Click, S_CatC.Click, S_CatD.Click, S_CatE.Click, S_catF.Click
        Try
            ' This uses the same Tag-to-Double pattern as the importance menu, here for the soil
            ' factor S. A Tag that cannot convert is silently ignored.
            Dim Smenu As Double = sender.tag
            TXT_EQ_S.Text = Smenu

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_EQ_S_Click(sender As Object, e As EventArgs) Handles BTN_EQ_S.Click
        Dim myLocation As Point

        Try
            ' The Y position comes from the sender itself, which is BTN_EQ_S because this is the
            ' only control the handler is attached to.
            myLocation.X = GRB2.Location.X + GRB2B.Location.X + sender.location.X + sender.Width + 4
            myLocation.Y = GRB2.Location.Y + GRB2B.Location.Y + sender.Location.Y
            CNTM_S.Show(Me, myLocation)
        Catch ex As Exception

        End Try
    End Sub


End Class
End Namespace
