' Drives the seismic pressure tab of the form. Preset factors are stored in the Tag of
' context-menu items: a button pops its menu beside itself, and picking an item writes the tag
' into a factor text box. The design acceleration ax is computed either forward from the base
' acceleration and factors, or backward from a permissible displacement with one of two
' correlations, which also back-solves R. The R-method radio buttons act as one exclusive group by
' unchecking each other in code. The building-code list rebuilds the soil-class list and decides
' which group box is shown and enabled.
Namespace DEEPEX2014
Partial Public Class FRM_SeismicNew

#Region "Pressures Theta 3A Tab"


    ''' <summary>
    ''' Shared by the five zone menu items, each carrying its base acceleration in Tag. sender.tag
    ''' is late-bound, so a tag that cannot convert to Double throws, and the empty Catch leaves
    ''' TXT_AxBase unchanged.
    ''' </summary>
    Private Sub Zone1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zone1.Click, Zone5.Click, Zone4.Click, Zone2.Click, Zone3.Click
        Try
            Dim mvalue As Double
            mvalue = sender.tag
            Me.TXT_AxBase.Text = CStr(mvalue)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_aBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_aBase.Click
        Dim NewLocation As Point
        Try
            ' Sums the offsets of the nested containers GRB2 and GRB2B and the button to place the
            ' menu 4 pixels right of the button, relative to the form. For example, GRB2 at X=10,
            ' GRB2B at X=5 and a 20-wide button at X=100 give X=139.
            NewLocation.X = GRB2.Location.X + GRB2B.Location.X + sender.location.X + sender.Width + 4
            NewLocation.Y = GRB2.Location.Y + GRB2B.Location.Y + sender.Location.Y
            CNTM_Abase.Show(Me, NewLocation)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub BTN_ComputeAx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ComputeAx.Click
        Try
            ' a0/g is multipied by the Occupancy Factor, S the soil factor, I the Importance 
            ' Factor and divided by the R factor and again multiplied by the Imperfect Base Condition Factor(St). 

            Dim ax As Double

            ' CType from text throws on empty or non-numeric input, which lands in the Catch and
            ' shows the warning.
            Dim aBase As Double = CType(TXT_AxBase.Text, Double)
            Dim MyS As Double = CType(TXT_EQ_S.Text, Double)
            Dim MyI As Double = CType(TXT_EQ_I.Text, Double)
            Dim Myr As Double = CType(TXT_EQ_R.Text, Double)
            Dim MySt As Double = CType(TXT_EQ_St.Text, Double)
            ' R divides only for flexible walls, and not when the method index is 4; otherwise it
            ' is taken as 1. Example: aBase 0.25, St 1.2, S 1.15, I 1, R 1.5 gives 0.345/1.5 =
            ' 0.23.
            If RB_Wall_Flexible.Checked = False Then
                Myr = 1
            Else
                If Me.CBX_Method.SelectedIndex = 4 Then
                    Myr = 1
                End If
            End If

            ax = aBase * MySt * MyS * MyI / Myr
            Me.TXT_Ax.Text = CStr(System.Math.Round(ax, 3))

        Catch ex As Exception
            MsgBox("All factors must be specified as numeric values.", vbOKOnly, "Warning: Equation Cannot be Used.")
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the rock and soil menu items, which store the Vmax/Amax ratio in Tag. Recalculates
    ''' at once, using method 1 when Liao-Whitman is checked and 0 otherwise, even if neither
    ''' correlation is selected. A failed tag conversion skips the recalculation.
    ''' </summary>
    Private Sub Vmax_Rock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vmax_Rock.Click, Vmax_Soil.Click
        Try
            Dim mvalue As Double
            mvalue = sender.tag
            Me.TXT_VmaxByAmax.Text = CStr(mvalue)
            Dim myMethod As Integer = 0
            If RB_R_LiaoWhitman.Checked Then myMethod = 1
            Calc_aX_Displacement(myMethod)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_VmaxByAmax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_VmaxByAmax.Click
        Dim NewLocation As Point
        Try
            ' Same placement rule as BTN_aBase_Click, but through three nested containers.
            NewLocation.X = GRB3.Location.X + GRB3C.Location.X + GRB_3C2.Location.X + sender.location.X + sender.Width + 4
            NewLocation.Y = GRB3.Location.Y + GRB3C.Location.Y + GRB_3C2.Location.Y + sender.Location.Y
            CNTM_VmaxByAmax.Show(Me, NewLocation)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub BTN_CalcRdisplacement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CalcRdisplacement.Click
        Try
            ' Beta is reset to 1 before the method check, so it changes even when the warning is
            ' shown.
            Me.TXT_EQ_B.Text = CStr(1)
            ' -1 marks "no correlation chosen". If both were checked, Richards-Elms would win
            ' because it is tested last.
            Dim MyMethod As Integer = -1
            If RB_R_LiaoWhitman.Checked Then MyMethod = 1
            If RB_R_RichardsElms.Checked Then MyMethod = 0

            If MyMethod = -1 Then
                MsgBox("This option can be used only with Liao-Whitman, or Richards-Elms selected", MsgBoxStyle.OkOnly,
                       "Note: Method not selected")
            Else

                Calc_aX_Displacement(MyMethod)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Validates the inputs, dispatches to the correlation for MyMethod, and displays Amax, Vmax
    ''' and ax. It then writes back the R that reproduces ax through the forward formula used by
    ''' BTN_ComputeAx_Click. Each failed check sets a message and a focus target before throwing, so
    ''' a single Catch handles reporting.
    ''' </summary>
    Private Sub Calc_aX_Displacement(ByVal MyMethod As Integer)
        Dim MyMessage As String = ""
        ' Defaults to 1, so any exception not raised by a check below moves focus to the
        ' displacement box.
        Dim WhichText As Integer = 1
        Try
            Dim aBase As Double = CType(TXT_AxBase.Text, Double)
            Dim MyS As Double = CType(TXT_EQ_S.Text, Double)
            Dim MySt As Double = CType(TXT_EQ_St.Text, Double)
            ' R must parse as a number even though it is overwritten at the end, because it is
            ' passed to the correlation functions.
            Dim Myr As Double = CType(TXT_EQ_R.Text, Double)
            Dim MyI As Double = CType(TXT_EQ_I.Text, Double)

            Dim MyDx As Double = CType(TXT_EQ_Dx.Text, Double)

            ' The order of these checks decides which message appears when several inputs are
            ' zero: displacement first, then base acceleration, site factor and importance factor.
            If MyDx = 0 Then
                MyMessage = "You must specify a permissible displacement" & vbCrLf
                MyMessage = MyMessage & "to use this equation."
                Throw New Exception
            End If

            If aBase = 0 Then
                WhichText = 2
                MyMessage = "You must specify a base acceleration" & vbCrLf
                MyMessage = MyMessage & "to use this equation."
                Throw New Exception
            End If

            If MyS = 0 Then
                WhichText = 3
                MyMessage = "You must specify a site factor" & vbCrLf
                MyMessage = MyMessage & "to use this equation."
                Throw New Exception
            End If

            If MyI = 0 Then
                WhichText = 4
                MyMessage = "You must specify an importance factor" & vbCrLf
                MyMessage = MyMessage & "to use this equation."
                Throw New Exception
            End If

            Dim MyVmax_Amax_Ratio As Double
            MyVmax_Amax_Ratio = CType(TXT_VmaxByAmax.Text, Double)

            Dim MyAmax As Double
            Dim MyVmax As Double
            Dim aX As Double

            ' The shown callers pass only 0 or 1. Any other value would leave aX at 0 before the
            ' division below.
            Select Case MyMethod
                Case 0 ' Based on Richards-Elms (1979)
                    aX = Ax_FromEC8_DxAllow(MyDx, MyS, Myr, MyI, aBase, MyVmax_Amax_Ratio,
                                            MyAmax, MyVmax, Project3D.GeneralInfo.UnitSystem,
                                            MySt)

                Case 1 ' Based on Liao-Whitman Correlation 1986)
                    aX = Ax_FromLiaoWhitman_DxAllow(MyDx, MyS, Myr, MyI, aBase, MyVmax_Amax_Ratio,
                                                    MyAmax, MyVmax, Project3D.GeneralInfo.UnitSystem,
                                                    MySt)

                Case Else
            End Select

            ' The values shown here are whatever MyAmax and MyVmax hold after the correlation
            ' call.
            TXT_aMax.Text = CStr(System.Math.Round(MyAmax, 3))
            TXT_Vmax.Text = CStr(System.Math.Round(MyVmax, 3))
            TXT_Ax.Text = CStr(System.Math.Round(aX, 3))

            ' Inverts ax = aBase·S·I·St/R. With aBase 0.25, S 1.15, I 1, St 1.2 and aX 0.23, R =
            ' 0.345/0.23 = 1.5, rounded to 3 places.
            Myr = aBase * MyS * MyI * MySt / aX
            Myr = System.Math.Round(Myr, 3)
            TXT_EQ_R.Text = CStr(Myr)

        Catch ex As Exception
            MsgBox(MyMessage, vbOKOnly, "Warning: Equation Cannot be Used.")
            ' Moves the cursor to the box whose check failed, using the index set before the
            ' throw.
            If WhichText = 1 Then Me.TXT_EQ_Dx.Focus()
            If WhichText = 2 Then Me.TXT_AxBase.Focus()
            If WhichText = 3 Then Me.TXT_EQ_S.Focus()
            If WhichText = 4 Then Me.TXT_EQ_I.Focus()
        End Try
    End Sub


    ''' <summary>
    ''' LST is late-bound and cleared in its own Try, so a failed Clear does not stop the refill.
    ''' Code 0 yields only "None", code 1 yields "None" plus classes A to E, and code 2 or any other
    ''' index leaves the list empty.
    ''' </summary>
    Private Sub UpdateSoilTypeClassForCode(ByRef nCode As Integer,
                                           ByRef LST As Object)
        Try
            LST.Items.Clear()
        Catch ex As Exception
        End Try


        Try
            Select Case nCode
                Case 0
                    LST.Items.Add("None")

                Case 1
                    LST.Items.Add("None")
                    LST.Items.Add("A")
                    LST.Items.Add("B")
                    LST.Items.Add("C")
                    LST.Items.Add("D")
                    LST.Items.Add("E")

                Case 2

                Case Else
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the soil classes for the chosen code and shows GRB_3C3 only for code index 1. For
    ''' any other code, a checked building-code R option falls back to the user option. The final
    ''' test guarantees that one R option is always checked.
    ''' </summary>
    Private Sub LST_EQ_Code_SelectionChanged(ByVal sender As Object,
                                             ByVal e As System.EventArgs) Handles LST_EQ_Code.SelectedValueChanged
        Try
            Dim MyCode As Integer = Me.LST_EQ_Code.SelectedIndex
            UpdateSoilTypeClassForCode(MyCode, Me.LST_EQ_SoilClass)
            Me.LST_EQ_SoilClass.Text = "None"

            Select Case MyCode
                Case 1
                    GRB_3C3.Visible = True
                Case Else
                    GRB_3C3.Visible = False
                    If Me.RB_R_BuildingCode.Checked = True Then Me.RB_R_User.Checked = True
            End Select

            If RB_R_User.Checked = False And RB_R_RichardsElms.Checked = False And
               RB_R_LiaoWhitman.Checked = False And RB_R_BuildingCode.Checked = False Then
                RB_R_User.Checked = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same refresh as the SelectedValueChanged handler, raised on ValueMemberChanged, but without
    ''' the fallback that forces an R option to be checked.
    ''' </summary>
    Private Sub LST_EQ_Code_SelectionValueChanged(ByVal sender As Object,
                                                  ByVal e As System.EventArgs) Handles LST_EQ_Code.ValueMemberChanged
        Try
            Dim MyCode As Integer = Me.LST_EQ_Code.SelectedIndex
            UpdateSoilTypeClassForCode(MyCode, Me.LST_EQ_SoilClass)
            Me.LST_EQ_SoilClass.Text = "None"
            Select Case MyCode
                Case 1
                    GRB_3C3.Visible = True
                Case Else
                    GRB_3C3.Visible = False
                    If Me.RB_R_BuildingCode.Checked = True Then Me.RB_R_User.Checked = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The code and soil lists are usable only while the checkbox is ticked. Non-numeric beta text
    ''' counts as 0, so with code index 1 selected it is reset to 1 and the warning is shown.
    ''' </summary>
    Private Sub CHK_EQ_UseCodeAx_CheckedChanged(ByVal sender As Object,
                                                ByVal e As System.EventArgs) _
        Handles CHK_EQ_UseCodeAx.CheckedChanged
        Me.LST_EQ_Code.Enabled = Me.CHK_EQ_UseCodeAx.Checked
        Me.LST_EQ_SoilClass.Enabled = Me.CHK_EQ_UseCodeAx.Checked
        Dim NS As String
        Dim MyBeta As Double = 0
        If IsNumeric(TXT_EQ_B.Text) Then MyBeta = CType(TXT_EQ_B.Text, Double)
        If Me.CHK_EQ_UseCodeAx.Checked And Me.LST_EQ_Code.SelectedIndex = 1 And MyBeta <> 1 Then
            NS = "Warning: Italian Code used. Beta Semirigid changed to 1"
            MsgBox(NS, vbOKOnly, "Warning: Code Value Change")
            Me.TXT_EQ_B.Text = CStr(1)
        End If
    End Sub


    Private Sub BTN_EQ_St_Click(ByVal sender As Object,
                                ByVal e As System.EventArgs) Handles BTN_EQ_St.Click
        Dim NewLocation As Point
        Try
            ' Uses the same GRB2/GRB2B offsets as BTN_aBase_Click, since both buttons sit in
            ' GRB2B.
            NewLocation.X = GRB2.Location.X + GRB2B.Location.X + sender.location.X + sender.Width + 4
            NewLocation.Y = GRB2.Location.Y + GRB2B.Location.Y + sender.Location.Y
            CNTM_Stopo.Show(Me, NewLocation)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the four St menu items; each Tag holds the St factor written to TXT_EQ_St.
    ''' </summary>
    Private Sub S_TopoA_Click(sender As Object, e As EventArgs) Handles T1_St.Click, T3_St.Click, T2_St.Click, T4_St.Click

        Try
            Dim mvalue As Double
            mvalue = sender.tag
            Me.TXT_EQ_St.Text = CStr(mvalue)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Each R-option handler unchecks the other three. Their CheckedChanged handlers then run with
    ''' Checked False and do nothing, so the mutual updates do not loop. The user option enables
    ''' only GRB_3C1 and hides the correlation and code groups.
    ''' </summary>
    Private Sub RB_R_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_R_User.CheckedChanged
        If RB_R_User.Checked = True Then
            GRB_3C1.Enabled = True
            GRB_3C3.Enabled = False
            GRB_3C2.Visible = False
            GRB_3C3.Visible = False
            GRB_3C2.Visible = False
            RB_R_RichardsElms.Checked = False
            RB_R_LiaoWhitman.Checked = False
            RB_R_BuildingCode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Correlation options disable the user-R group and show GRB_3C2, which holds the Vmax/Amax
    ''' inputs used by Calc_aX_Displacement.
    ''' </summary>
    Private Sub RB_R_RichardsElms_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_R_RichardsElms.CheckedChanged
        If RB_R_RichardsElms.Checked = True Then
            GRB_3C1.Enabled = False
            GRB_3C2.Enabled = True
            GRB_3C3.Enabled = False
            GRB_3C2.Visible = True
            GRB_3C3.Visible = False
            RB_R_User.Checked = False
            RB_R_LiaoWhitman.Checked = False
            RB_R_BuildingCode.Checked = False
        End If
    End Sub

    Private Sub RB_R_LiaoWhitman_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_R_LiaoWhitman.CheckedChanged
        If RB_R_LiaoWhitman.Checked = True Then
            GRB_3C1.Enabled = False
            GRB_3C2.Enabled = True
            GRB_3C3.Enabled = False
            GRB_3C2.Visible = True
            GRB_3C3.Visible = False
            RB_R_User.Checked = False
            RB_R_RichardsElms.Checked = False
            RB_R_BuildingCode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Acts only while CHK_EQ_UseCodeAx is ticked. GRB_3C3 is moved onto GRB_3C2's position so the
    ''' two share one spot. Code indexes 0 and 2 enable GRB_3C1, index 1 shows GRB_3C3 and enables
    ''' TXT_ITA_Us, and GRB_3C2 is always hidden. An index of -1 disables all three groups.
    ''' </summary>
    Private Sub RB_R_BuildingCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_R_BuildingCode.CheckedChanged
        If RB_R_BuildingCode.Checked = True Then

            GRB_3C3.Location = GRB_3C2.Location

            Dim MyEnable1 As Boolean = False
            Dim MyEnable2 As Boolean = False
            Dim MyEnable3 As Boolean = False

            If Me.CHK_EQ_UseCodeAx.Checked Then
                RB_R_User.Checked = False
                RB_R_RichardsElms.Checked = False
                RB_R_LiaoWhitman.Checked = False

                Try
                    Select Case Me.LST_EQ_Code.SelectedIndex
                        Case 0
                            MyEnable1 = True
                        Case 1
                            MyEnable3 = True
                        Case 2
                            MyEnable1 = True
                    End Select
                Catch ex As Exception

                End Try

                GRB_3C1.Enabled = MyEnable1
                GRB_3C2.Enabled = MyEnable2
                GRB_3C3.Enabled = MyEnable3
                GRB_3C2.Visible = MyEnable2
                GRB_3C3.Visible = MyEnable3
                TXT_ITA_Us.Enabled = MyEnable3


            End If
        End If

    End Sub


    ''' <summary>
    ''' Setting Checked here raises CheckedChanged first. This handler then applies the same layout
    ''' again without requiring CHK_EQ_UseCodeAx to be ticked.
    ''' </summary>
    Private Sub RB_R_BuildingCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_R_BuildingCode.Click
        RB_R_BuildingCode.Checked = True
        RB_R_RichardsElms.Checked = False
        RB_R_LiaoWhitman.Checked = False
        RB_R_User.Checked = False
        GRB_3C3.Location = GRB_3C2.Location

        Dim MyEnable1 As Boolean = False
        Dim MyEnable2 As Boolean = False
        Dim MyEnable3 As Boolean = False

        RB_R_User.Checked = False
        RB_R_RichardsElms.Checked = False
        RB_R_LiaoWhitman.Checked = False

        Try
            Select Case Me.LST_EQ_Code.SelectedIndex
                Case 0
                    MyEnable1 = True
                Case 1
                    MyEnable3 = True
                Case 2
                    MyEnable1 = True
            End Select
        Catch ex As Exception

        End Try

        GRB_3C1.Enabled = MyEnable1
        GRB_3C2.Enabled = MyEnable2
        GRB_3C3.Enabled = MyEnable3
        GRB_3C2.Visible = MyEnable2
        GRB_3C3.Visible = MyEnable3
        TXT_ITA_Us.Enabled = MyEnable3


    End Sub

    ''' <summary>
    ''' Bound to both CheckedChanged and Click, so the layout is reapplied on every click. A rigid
    ''' wall forces R to 1 and disables the GRB3B and GRB3C groups.
    ''' </summary>
    Private Sub RB_Wall_Rigid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles RB_Wall_Rigid.CheckedChanged, RB_Wall_Rigid.Click
        If RB_Wall_Rigid.Checked = True Then
            Me.TXT_EQ_R.Text = CStr(1)
            GRB3C.Enabled = False
            GRB3B.Enabled = False
            PANEL_RIGIG.Visible = True
            PANEL_FLEXIBLE.Visible = False
            RB_Wall_Flexible.Checked = False
            EFG_Water.Enabled = True
            RB_EQ_Impervious.Enabled = True
            RB_EQ_Pervious.Enabled = True
            RB_EQwatAuto.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables GRB3B and GRB3C first. Method index 4 then disables both again and enables GRB3,
    ''' while index 0 enables the water options.
    ''' </summary>
    Private Sub RB_Wall_Flexible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles RB_Wall_Flexible.CheckedChanged, RB_Wall_Flexible.Click
        If RB_Wall_Flexible.Checked = True Then
            GRB3C.Enabled = True
            GRB3B.Enabled = True
            PANEL_RIGIG.Visible = False
            PANEL_FLEXIBLE.Visible = True
            RB_Wall_Rigid.Checked = False
            Select Case CBX_Method.SelectedIndex
                Case 0
                    RB_EQ_Impervious.Enabled = True
                    RB_EQ_Pervious.Enabled = True
                    RB_EQwatAuto.Enabled = True

                Case 4

                    GRB3.Enabled = True
                    GRB3B.Enabled = False
                    GRB3C.Enabled = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' TXT_Hwall is editable only while CHK_ItaManual is ticked.
    ''' </summary>
    Private Sub CHK_ItaManual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ItaManual.CheckedChanged
        Try
            TXT_Hwall.Enabled = CHK_ItaManual.Checked
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' firstIndex keeps its default 0 when CHK_EQ_UseCodeAx is unticked, so CodeOptionsChanged1
    ''' then receives 0 whatever the list shows.
    ''' </summary>
    Private Sub LST_EQ_Code_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles LST_EQ_Code.SelectedIndexChanged
        Dim firstIndex As Integer
        If CHK_EQ_UseCodeAx.Checked Then
            Try
                firstIndex = LST_EQ_Code.SelectedIndex
                Dim myEventhArgs As New System.EventArgs
                ' Reuses the building-code layout. That handler has effect only when
                ' RB_R_BuildingCode is checked, and the Select below may then switch to the user
                ' option.
                RB_R_BuildingCode_CheckedChanged(sender, myEventhArgs)

                Select Case firstIndex
                    Case 1
                        GRB_3C3.Visible = True
                    Case Else
                        GRB_3C3.Visible = False
                        If Me.RB_R_BuildingCode.Checked = True Then Me.RB_R_User.Checked = True
                End Select

                If RB_R_User.Checked = False And RB_R_RichardsElms.Checked = False And
                   RB_R_LiaoWhitman.Checked = False And RB_R_BuildingCode.Checked = False Then
                    RB_R_User.Checked = True
                End If
            Catch ex As Exception

            End Try
        End If

        CodeOptionsChanged1(firstIndex)

    End Sub
End Class
End Namespace
