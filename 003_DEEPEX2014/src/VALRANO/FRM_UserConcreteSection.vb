' Edits a ConcreteSection for a beam or column in a modal dialog whose constructor does all the
' work. It fills the working copy MyC1 from the passed section, shows MyC1 in the controls and
' blocks in ShowDialog. After the dialog hides, it copies the result back into the caller's ByRef
' SEC only when OK set GetValues. While the dialog is open, each Validating handler parses its box
' into MyC1 at once and cancels the focus change on bad input, and the matching Validated handler
' clears the error and rebuilds the detailed section. On OK, GetForm reads the controls again, so
' the boxes decide the final values.
#Region "Imports"

Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteSections


#End Region

Namespace DEEPEX2014
Partial Public Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

#Region "Fields"



#End Region 'Fields

#Region "Methods"


    ''' <summary>
    ''' myTYPE 0 gives a beam and 1 a column; any other value leaves El_Type and isBeam as they
    ''' were. SEC is ByRef so that when it arrives as Nothing, a new section can be created and
    ''' handed back. The call does not return until the dialog is hidden.
    ''' </summary>
    Public Sub New(ByRef myTYPE As Integer, ByRef selected_Section_index As Integer, ByRef SEC As Object, ByRef AllowAddDeleteB As Boolean)
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()
        InitFormLocale(Me)
        LocalInfo = New ProjectInformation
        ' P3 is read throughout the form for units, the rebar size standard and materials.
        P3 = Project3D

        ' The stirrup-leg list must be filled before UpdateSectionImageOptions selects an index in
        ' it, or that selection would be out of range.
        UpdateShapeLists()
        CBX_ShowReinforcement.SelectedIndex = 0
        GroupBox2.Enabled = False
        nWgeneral = myTYPE
        Select Case myTYPE
            Case 0  'Beam Type
                isBeam = True
                El_Type = MOD_Concrete.ElementType.Beam
                Panel_Rebars_Bot.Visible = True
            Case 1  'Column Type
                El_Type = MOD_Concrete.ElementType.Column
                Panel_Rebars_Bot.Visible = False
        End Select
        TabControl1.SelectTab(1)
        MyC1 = New ConcreteSection(0)
        ' The dialog works on MyC1, filled from SEC through Copy, and writes back into SEC only
        ' after OK.
        If SEC IsNot Nothing Then SEC.Copy(MyC1)
        DetailSec = New MOD_ConcreteDetailSection.ConcreteDetailedSection()
        DetailSec.SetFromConcreteSection(MyC1, 0, True, False, True, 0, isBeam, 1,
                                         P3.Concrete,
                                         P3.RebarSteel, P3.GeneralInfo)
        ' The drawing scale is derived from the picture box height and width for the section just
        ' built.
        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)

        UpdateMyWaleForm(MyC1)
        Panel_Long_Reinf_Properties.Visible = True
        Panel_Long_Reinf_PropertiesBot.Visible = True
        UpdateMyUnits(P3.GeneralInfo)
        ' ShowDialog blocks here; BTNOk and BTNCancel end it with Hide, so the form object stays
        ' alive and GetValues and MyC1 can still be read below.
        ShowDialog()

        If GetValues Then
            GetForm(MyC1)
            ' When the caller passed Nothing, a new section of the chosen element type is created;
            ' because SEC is ByRef, the caller receives it.
            If SEC Is Nothing Then SEC = New ConcreteSection(El_Type)
            MyC1.Copy(SEC)
        End If
    End Sub

    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim S1, S2, S4, S5, S6, S7, S7b, S8, S9, S10 As String
        S6 = ""
        If MyI.UnitSystem = 1 Then
            S1 = "ft"
            S6 = "in^4"
            S5 = "in^3"
            S4 = "in^2"
            S9 = "ksi"
            S10 = "ksi"
            S8 = "plf"
            S7 = "in2/ft"
            S7b = "in4/ft"
        End If
        If MyI.UnitSystem = 2 Then
            S1 = "m"
            S6 = "cm4"
            S5 = "cm3"
            S4 = "cm2"
            S9 = "MPa"
            S10 = "MPa"
            Dim S11 As String
            S11 = "cm3/m"
            S8 = "kN/m"
            S7 = "cm2/m"
            S7b = "cm4/m"
            S2 = "mm"
        End If

        ' Whatever the branches above set, the length labels end up with the project's distance
        ' unit and the area label with that unit plus "2". For example, UnitD "m" gives "m2". Only
        ' S6 from the branches reaches a label, and it stays empty when UnitSystem is neither 1
        ' nor 2.
        S1 = P3.GeneralInfo.UnitD
        S2 = P3.GeneralInfo.UnitD
        S4 = P3.GeneralInfo.UnitD & "2"
        LAB_A2.Text = S4
        LAB_H.Text = S1
        LAB_B.Text = S1
        LAB_Beff.Text = S1
        LAB_tf.Text = S1
        LAB_C_b_1.Text = S2
        LAB_C_b_2.Text = S2
        LAB_R.Text = S1
        LAB_D22.Text = S1
        LAB_D23.Text = S1
        LAB_C.Text = S2
        Label71.Text = S6
    End Sub

    Private Sub UpdateShapeLists()
        ' Each rebar combo is filled from the shared catalogue, using the size standard of the
        ' current design section.
        UploadARebarCBX(CBX_Rbot, MOD_Concrete.Rebars, P3.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
        UploadARebarCBX(CBX_Rtop, MOD_Concrete.Rebars, P3.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
        UploadARebarCBX(CBX_Rv, MOD_Concrete.Rebars, P3.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
        ' The item order 2, 3, 4 makes a selected index equal to the leg count minus two, which
        ' UpdateSectionImageOptions and GetForm both rely on.
        CBX_N_of_stirrup_legs.Items.Clear()
        CBX_N_of_stirrup_legs.Items.Add(2)
        CBX_N_of_stirrup_legs.Items.Add(3)
        CBX_N_of_stirrup_legs.Items.Add(4)

    End Sub

    ''' <summary>
    ''' Copies the section's values into the controls; numeric members reach the text boxes by
    ''' implicit conversion to text.
    ''' </summary>
    Private Sub UpdateMyWaleForm(ByVal W1 As ConcreteSection)

        UpdateSectionImageOptions(W1)

        TXT_Bf.Text = W1.Bf
        TXT_Bw.Text = W1.Tw
        TXT_tf.Text = W1.Tf
        TXT_D.Text = W1.H
        TXT_Afix.Text = W1.A
        ' One cover value, that of the first top layer, is shown in all three cover boxes; GetForm
        ' and TXT_C_Validating write it back to every layer.
        TXT_C.Text = W1.RStop(0).C
        TXT_Ctop.Text = W1.RStop(0).C
        TXT_Cbot.Text = W1.RStop(0).C
        ' The radius box also shows H, since circular sections keep that dimension in H.
        TXT_R.Text = W1.H
        ' Theta is in degrees: 45 gives arad = 0.785 and cot = 1, and 30 gives 1.732. A Theta of 0
        ' yields an infinite value rather than an exception.
        Dim arad As Double = ((W1.Theta) * Math.PI) / 180
        Lbl_cot_theta.Text = "= " & Math.Round(1 / (Math.Tan(arad)), 3)

        ' Each lookup sits in its own Try, so a missing layer or bar only leaves that control's
        ' earlier text and does not stop the rest of the fill.
        Try
            TXT_NRbot.Text = W1.RSbot(0).N
            TXT_NRtop.Text = W1.RStop(0).N
        Catch ex As Exception
        End Try

        Try
            If W1.RStop(0).R.Name <> "" Then
                CBX_Rtop.Text = W1.RStop(0).R.Name
            Else
                ' A blank bar name is shown as a single space.
                CBX_Rtop.Text = " "
            End If
        Catch ex As Exception
        End Try

        Try
            If W1.RSbot(0).R.Name <> "" Then
                CBX_Rbot.Text = W1.RSbot(0).R.Name
            Else
                CBX_Rbot.Text = " "
            End If
        Catch ex As Exception
        End Try

        Try
            If W1.Rv.Name <> " " Then
                CBX_Rv.Text = W1.Rv.Name
            Else
                CBX_Rv.Text = " "
            End If
        Catch ex As Exception
        End Try

        TXT_RV_sV.Text = W1.Sv
        TXT_RV_sH.Text = W1.Sh

        TXT_Theta.Text = W1.Theta
        TXT_Alpha.Text = W1.Alpha
        'Show Hide Reinforcement 
        CHK_UseCustomReinforcement.Checked = W1.UseUserRebars
        If W1.UseUserRebars Then
            ' The Contains checks keep the tab from being added twice or removed when it is
            ' absent.
            If Not TabControl1.TabPages.Contains(TabReinforcement) Then
                TabControl1.TabPages.Add(TabReinforcement)
            End If
        Else
            If TabControl1.TabPages.Contains(TabReinforcement) Then
                TabControl1.TabPages.Remove(TabReinforcement)
            End If
        End If
        ShowOrHideShearBarNumbers(W1)
        UpdateUserGrid(W1, DGV_User)
        UpdateSteelSectionGrid(W1, DGR_SteelBeams)
        CHK_HasSteelSections.Checked = W1.HasSteelBeams

    End Sub

    ''' <summary>
    ''' Chooses which dimension panels are visible from El_Type and the section shape. A shape not
    ''' listed for that element type leaves isRect, IsT and IsCirc False, which hides all three
    ''' panels.
    ''' </summary>
    Private Sub UpdateSectionImageOptions(ByRef W1 As ConcreteSection)

        Dim IsRectTube As Integer = 0
        Dim IsT As Boolean = False
        Dim IsRectFixed As Boolean = False
        Dim IsCircularFixed As Boolean = False
        Dim IsSCLO = True
        Dim IsDboth As Boolean = False
        Dim IsCirc As Boolean = False
        Dim isRect As Boolean = False

        Panel_shear_reinf_properties.Visible = False

        Select Case El_Type
            Case MOD_Concrete.ElementType.Beam
                Select Case W1.Type
                    Case ColumnShape.Rect
                        isRect = True
                        IsT = False
                        IsCirc = False
                    ' Hsteel, Tube and HsteelCased all show both the rectangular and the flange
                    ' panels.
                    Case ColumnShape.Hsteel
                        isRect = True
                        IsT = True
                        IsCirc = False
                    Case ColumnShape.Tube
                        isRect = True
                        IsT = True
                        IsCirc = False
                    Case ColumnShape.HsteelCased
                        isRect = True
                        IsT = True
                        IsCirc = False
                End Select
                IsCircularFixed = False
                IsDboth = True
                IsRectFixed = True
                Lbl_top_rebars.Text = lstr(151)
            Case MOD_Concrete.ElementType.Column
                Select Case W1.Type
                    Case ColumnShape.Rect
                        isRect = True
                        IsT = False
                        IsCirc = False
                    Case ColumnShape.Circular
                        isRect = False
                        IsT = False
                        IsCirc = True

                End Select
                IsCircularFixed = True
                IsDboth = False
                IsRectFixed = False
                Lbl_top_rebars.Text = "Rebars"
        End Select

        ' Maps a leg count of 2, 3 or 4 to index 0, 1 or 2; any other count leaves the current
        ' selection.
        Select Case W1.N_stirrup_legs
            Case 2
                CBX_N_of_stirrup_legs.SelectedIndex = 0
            Case 3
                CBX_N_of_stirrup_legs.SelectedIndex = 1
            Case 4
                CBX_N_of_stirrup_legs.SelectedIndex = 2
        End Select

        Panel_Rect.Visible = isRect
        Panel_T.Visible = IsT
        Panel_Circ.Visible = IsCirc
        ' IsSCLO is never changed, so the clearance panel is always shown. The bottom-rebar panel
        ' is shown only for beams, which overrides what the constructor set.
        Panel_Clearance.Visible = IsSCLO
        Panel_Rebars_Bot.Visible = IsDboth
    End Sub

    ''' <summary>
    ''' Reads the controls back into W1 on OK. Text is assigned to numeric members by implicit
    ''' conversion, so a box holding non-numeric text would throw in these first lines, which are
    ''' outside any Try.
    ''' </summary>
    Private Sub GetForm(ByRef W1 As ConcreteSection)

        W1.Bf = TXT_Bf.Text
        W1.Tw = TXT_Bw.Text
        W1.Tf = TXT_tf.Text
        ' Circular sections take their dimension from the radius box and others from the depth
        ' box; both boxes feed the same H.
        If W1.Type = ColumnShape.Circular Then
            W1.H = TXT_R.Text
        Else
            W1.H = TXT_D.Text
        End If
        W1.A = TXT_Afix.Text

        W1.RStop(0).C = TXT_C.Text
        W1.RSbot(0).C = TXT_C.Text
        ' Side layers are updated only when their arrays are present.
        If Not W1.RSleft Is Nothing Then W1.RSleft(0).C = TXT_C.Text
        If Not W1.RSright Is Nothing Then W1.RSright(0).C = TXT_C.Text

        Try
            ' An empty stirrup combo stores a single space as the name. Otherwise the whole bar is
            ' replaced by the catalogue entry with that name, and a failed lookup falls back to
            ' the space name.
            If CBX_Rv.Text = "" Then
                W1.Rv.Name = " "
            Else
                W1.Rv.Name = CBX_Rv.Text
                W1.Rv = RebarFrom(MOD_Concrete.Rebars, W1.Rv.Name)
            End If
        Catch ex As Exception
            W1.Rv.Name = " "
        End Try

        W1.Sv = TXT_RV_sV.Text
        W1.Sh = TXT_RV_sH.Text

        Try
            ' An empty top combo only blanks the top bar name and leaves the bottom bar unchanged.
            ' Otherwise the top and bottom bars are both looked up, and the side layers reuse the
            ' top bar.
            If CBX_Rtop.Text = "" Then
                W1.RStop(0).R.Name = " "
            Else
                W1.RStop(0).R.Name = CBX_Rtop.Text

                W1.RSbot(0).R.Name = CBX_Rbot.Text

                W1.RStop(0).R = RebarFrom(MOD_Concrete.Rebars, W1.RStop(0).R.Name)
                W1.RSbot(0).R = RebarFrom(MOD_Concrete.Rebars, W1.RSbot(0).R.Name)

                If Not W1.RSleft Is Nothing Then
                    W1.RSleft(0).R.Name = CBX_Rtop.Text
                    W1.RSleft(0).R = RebarFrom(MOD_Concrete.Rebars, W1.RStop(0).R.Name)
                End If
                If Not W1.RSright Is Nothing Then
                    ' Here the lookup comes first and the name is set afterwards, so the right
                    ' layer ends up with the combo text as its name.
                    W1.RSright(0).R = RebarFrom(MOD_Concrete.Rebars, W1.RStop(0).R.Name)
                    W1.RSright(0).R.Name = CBX_Rtop.Text
                End If
            End If
        Catch ex As Exception
            W1.RStop(0).R.Name = " "
        End Try
        ' Index -1, meaning no selection, leaves N_stirrup_legs unchanged.
        Select Case CBX_N_of_stirrup_legs.SelectedIndex
            Case 0
                W1.N_stirrup_legs = 2
            Case 1
                W1.N_stirrup_legs = 3
            Case 2
                W1.N_stirrup_legs = 4
        End Select
        ' Runs last so that the casing reset sees all the values just read.
        If W1.HasExternalCasing Then W1.ResetBasedOnExternalCasing(True)
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Setting GetValues before hiding is what makes the constructor copy the edits back.
        GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Hides without setting GetValues, so the constructor skips the copy-back.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' For rectangular columns only, proposes a leg count from the larger of Tw and H and asks the
    ''' user before changing it. Below 0.31 gives 2, 0.31 to 0.46 inclusive gives 3, and above 0.46
    ''' gives 4. With Tw = 0.30 and H = 0.50, the larger value is 0.50, so 4 legs are proposed; a
    ''' section set to 3 prompts, and Yes sets 4.
    ''' </summary>
    Private Sub Check_Number_of_stirrup_legs(ByRef S As ConcreteSection)
        If S.IsColumn And S.Type = ColumnShape.Rect Then
            Dim n_Standard As Integer
            Dim [dim] As Double = Math.Max(S.Tw, S.H)

            Select Case [dim]
                Case Is < 0.31
                    n_Standard = 2
                Case 0.31 To 0.46
                    n_Standard = 3
                Case Is > 0.46
                    n_Standard = 4
            End Select

            If S.N_stirrup_legs <> n_Standard Then
                Dim stx As String
                stx = lstr(445) & S.Name & lstr(449) & S.N_stirrup_legs & vbCrLf _
                & lstr(446) & n_Standard & vbCrLf _
                & lstr(447)
                Dim A1 As String
                A1 = lstr(448)
                If MsgBox(stx, MsgBoxStyle.YesNo, A1) = MsgBoxResult.Yes Then
                    S.N_stirrup_legs = n_Standard
                End If
            End If

        End If
    End Sub

    Private Sub TXT_Theta_Validated(sender As Object, e As EventArgs) Handles TXT_Theta.Validated
        ' Runs only when Validating did not cancel; it clears the error mark and rebuilds the
        ' detailed section from the updated MyC1.
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_Theta_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Theta.Validating
        Try
            ValidateNumber(sender)
            ' Converting sender.Text to Double throws on non-numeric text, and the Catch turns
            ' that into a cancelled focus change and an error mark.
            Dim Val1 As Double = sender.Text
            Dim AA As Double = CDbl(TXT_Theta.Text)

            Dim arad As Double
            arad = (AA * Math.PI) / 180

            Dim LTC As Double

            LTC = 1 / (Math.Tan(arad))
            Lbl_cot_theta.Text = "= " & Math.Round(LTC, 3)
            ' Both sides are rounded to three places before comparing. Theta 20 gives cot 2.747,
            ' which exceeds a code limit of 2.5. The message is only a warning, and the angle is
            ' still stored.
            If Math.Round(LTC, 3) > Math.Round(MOD_Concrete.ConcreteCodes(CurrentConcreteCode).cot_th, 3) Then
                MsgBox(lstr(99) & vbCrLf & " Value= " & Math.Round(LTC, 3) & "> max: " & Math.Round(MOD_Concrete.ConcreteCodes(CurrentConcreteCode).cot_th, 3), 0, lstr(20))
            End If

            MyC1.Theta = AA
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_D.Text)
            ' Depth writes H at once, so the section rebuilt in Validated uses the new value.
            MyC1.H = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Bw_Validated(sender As Object, e As EventArgs) Handles TXT_Bw.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_Bw_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bw.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_Bw.Text)
            MyC1.Tw = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_BfValidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_Bf.Text)
            MyC1.Bf = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_tf_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_tf.Text)
            MyC1.Tf = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_R_Validated(sender As Object, e As EventArgs) Handles TXT_R.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_R_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_R.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_R.Text)
            ' The radius box writes the same H as the depth box; whichever is validated last wins
            ' until GetForm picks one by shape.
            MyC1.H = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_C_Validated(sender As Object, e As EventArgs) Handles TXT_C.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection()
    End Sub

    Private Sub TXT_C_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_C.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim L As Double = CDbl(TXT_C.Text)
            ' The single cover value goes to the first entry of every layer, matching GetForm.
            MyC1.RStop(0).C = L
            MyC1.RSbot(0).C = L
            If Not MyC1.RSleft Is Nothing Then MyC1.RSleft(0).C = L
            If Not MyC1.RSright Is Nothing Then MyC1.RSright(0).C = L
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the bottom bar with the catalogue entry, rounds its area to RoundA decimals and
    ''' sets the layer area to count times bar area; for example, 4 bars of 0.785 give 3.14. A
    ''' failed lookup is ignored, but the section is still rebuilt and the form repainted.
    ''' </summary>
    Private Sub CBX_RBot_Validated(sender As Object, e As EventArgs) Handles CBX_Rbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Try
            MyC1.RSbot(0).R = RebarFrom(MOD_Concrete.Rebars, s)

            MyC1.RSbot(0).R.Ast = Math.Round(MyC1.RSbot(0).R.Ast, P3.GeneralInfo.RoundA)
            MyC1.RSbot(0).Ast = Math.Round(MyC1.RSbot(0).N * (MyC1.RSbot(0).R.Ast), P3.GeneralInfo.RoundA)
        Catch ex As Exception
        End Try
        ResetDetailedSection()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts the text only when it matches a list item ignoring case, and Exit Sub leaves before
    ''' the throw. Any text not in the list cancels the focus change and shows the message.
    ''' </summary>
    Private Sub CBX_Rbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rbot.Validating
        Try
            Dim s As String
            Dim i As Integer

            s = sender.Text

            For i = 0 To CBX_Rbot.Items.Count - 1
                If StrComp(s, CBX_Rbot.Items(i), vbTextCompare) = 0 Then
                    Exit Sub
                End If
            Next
            s = "Rebar Designation is not available." & vbCrLf
            s = s & "Enter Appropriate Rebar Designation."
            Throw New Exception(s)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
End Class
End Namespace
