' Moves one section's data between a ConcreteSection object and this editing form, and keeps the
' section list in step with the MyC1 array. UpdateMyWaleForm fills the controls from a section and
' calls UpdateSectionImageOptions, which picks the type image and decides which panels are shown
' from the element kind El_Type and the section Type. GetForm does the reverse and writes the
' controls back into the section. The New and Delete buttons grow or shrink MyC1 and
' LST_ConcreteSections together, so list index and array index always match. OK sets GetVals and
' hides the form so the caller can read the result, while Cancel only hides it.
#Region "Imports"

Imports System.CodeDom
Imports System.Data.Common
Imports System.Deployment.Internal.CodeSigning
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math
Imports DeepEx2
Imports DeepEx2.MOD_ConcreteSections

Imports DeepEx2.StaticData.SectionSubtype
Imports Elegant.Ui

Imports MathNet.Numerics
Imports netDxf
Imports netDxf.Entities

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx2.MOD_CONC_AUX
Imports DeepEx2.StaticData


#End Region

Namespace DEEPEX2014

Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form


#Region "Forms"

#Region "Form"
#Region "Fill"


    ''' <summary>
    ''' Fills every control from W1. ChangeTabs runs first, then the type-specific boxes, then the
    ''' shared geometry, rebar, material, steel, GFRP and prestress fields. Lookups that can fail on
    ''' missing rebar sets or material indexes sit in empty Try blocks, so a failure leaves that
    ''' control's previous text in place instead of stopping the fill.
    ''' </summary>
    Private Sub UpdateMyWaleForm(W1 As ConcreteSection)
        '///called when the user clicks (in clsmywallform) on the section properties

        ChangeTabs(W1)

        ' BeginUpdate/EndUpdate stop the combo from redrawing while its index is set.
        CBX_MAT_TYPE_PRESTRESS.BeginUpdate()
        CBX_MAT_TYPE_PRESTRESS.SelectedIndex = W1.PRS.PrestressBarIndex
        CBX_MAT_TYPE_PRESTRESS.EndUpdate()
        CBX_ConcSectionSubType.SelectedIndex = W1.PRS.PrestressType

        ' Type 9 (steel) shows H as the grout diameter and takes the designation from the first
        ' steel beam. Type 10 (timber) shows H as the timber depth. Both disable the user rebar
        ' group.
        If W1.Type = 9 Then
            TXT_GroutDiameter.Text = W1.H
            GroupBox7.Visible = W1.SteelSecHasConc
            GRB_UserRebars.Enabled = False
            TXT_SteelSectionName.Text = W1.SteelBMS(0).BM.DES
        ElseIf W1.Type = 10 Then
            'Timber case
            TXT_Dtimber.Text = W1.H
            CBX_TimberMat.SelectedIndex = W1.TimberMatIndex
            GRB_UserRebars.Enabled = False
        Else
            GRB_UserRebars.Enabled = True
        End If
        TXT_Name.Text = W1.Name

        Call UpdateSectionImageOptions(W1)


        CBX_ConcMat.SelectedIndex = W1.ConcMatIndex
        CBX_RebarMat.SelectedIndex = W1.RebarMatIndex

        TXT_Bf.Text = W1.Bf
        ' A type 0 section shows Bf in the web width box, because GetForm stores TXT_Bw into both
        ' Bf and Tw for that type.
        If W1.Type = 0 Then
            TXT_Bw.Text = W1.Bf
        Else
            TXT_Bw.Text = W1.Tw
        End If
        TXT_tf.Text = W1.Tf

        TXT_D.Text = W1.H 'also stores Radius
        TXT_GroutDiameter.Text = W1.H
        TXT_Afix.Text = W1.A
        ' All three cover boxes show the top layer's cover, and GetForm writes the single TXT_C
        ' value back to every side.
        TXT_C.Text = W1.RStop(0).C

        TXT_Ctop.Text = W1.RStop(0).C
        TXT_Cbot.Text = W1.RStop(0).C
        TXT_R.Text = W1.H
        DRP_Type.Tag = W1.Type

        ' Theta is stored in degrees, so it is converted to radians before taking the cotangent.
        ' For example, Theta 45 gives "= 1" and Theta 30 gives "= 1.732".
        Dim ThetaRad As Double = W1.Theta * PI / 180
        Lbl_cot_theta.Text = "= " & Math.Round(1 / Math.Tan(ThetaRad), 3)
        Try
            TXT_NRbot.Text = W1.RSbot(0).N
            TXT_NRtop.Text = W1.RStop(0).N
        Catch ex As Exception

        End Try
        Try
            ' A blank rebar name is shown as a single space, matching what GetForm stores for an
            ' empty combo.
            If W1.RStop(0).R.Name <> "" Then
                CBX_Rtop.Text = W1.RStop(0).R.Name
            Else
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
        TXT_Din.Text = W1.Dinside
        ' The strength texts come from the project material lists at the section's material index.
        ' An index out of range leaves the old text.
        Try
            CBX_Fc.Text = Project3D.Concrete(W1.ConcMatIndex).Fc
        Catch ex As Exception

        End Try
        Try
            CBX_fyRebar.Text = Project3D.RebarSteel(W1.RebarMatIndex).Fb
        Catch ex As Exception

        End Try
        CBX_ConcMat.SelectedIndex = W1.ConcMatIndex
        CBX_RebarMat.SelectedIndex = W1.RebarMatIndex

        CBX_TimberMat.SelectedIndex = W1.TimberMatIndex

        CHK_UseCustomReinforcement.Checked = W1.UseUserRebars

        ' The reinforcement tab is shown only when user rebars are on and the prestress type is
        ' not 1. The Contains checks keep the page from being added twice or removed when it is
        ' absent.
        If W1.UseUserRebars And W1.PRS.PrestressType <> 1 Then
            If Not TabControl1.TabPages.Contains(TabReinforcement) Then
                TabControl1.TabPages.Add(TabReinforcement)
            End If
        Else
            If TabControl1.TabPages.Contains(TabReinforcement) Then
                TabControl1.TabPages.Remove(TabReinforcement)
            End If
        End If


        Call ShowOrHideShearBarNumbers(W1)

        UpdateUserGrid(W1, DGV_User)
        UpdateSteelSectionGrid(W1, DGR_SteelBeams)

        CHK_HasSteelSections.Checked = W1.HasSteelBeams
        CHK_SteelSecHasConc.Checked = W1.SteelSecHasConc

        TXT_GroutDiameter.Text = W1.H
        ' The rotation comes from the first steel beam. When that beam can't be read, the box
        ' shows 0.
        Try
            TXT_Rotation.Text = W1.SteelBMS(0).BM.Rotation
        Catch ex As Exception
            TXT_Rotation.Text = 0
        End Try

        CHK_UseGFRP.Checked = W1.UseGFRP

        CBX_GFRP.SelectedIndex = W1.GFRPmatIndex

        PAN_GFRP.Visible = W1.UseGFRP

        CBX_PrestressLayout.SelectedIndex = W1.PRS.PrestressBarLayout
        TXT_PrestressB.Text = W1.PRS.PrestressBar_B
        TXT_Prestress_Dx.Text = W1.PRS.PrestressBar_D 'PrestressBar_D is now the diameter.

        TXT_Prestress_Nx.Text = W1.PRS.PrestressSet_NbarsX
        TXT_Prestress_Ny.Text = W1.PRS.PrestressSet_NbarsY

        TXT_PRS_ti.Text = W1.PRS.ti
        TXT_PRS_tf.Text = W1.PRS.tf
        TXT_PRS_td.Text = W1.PRS.td
        TXT_PRS_H.Text = W1.PRS.H
        TXT_PRS_CE.Text = W1.PRS.CE


        CHK_PRS_JackLimit.Checked = W1.PRS.jackAtStressLimit

        TXT_PRS_JACK_MAX_P.Text = W1.PRS.jackPercentage


        UpdatePrestressUserGrid(W1, DGV_PrestressedBars)

    End Sub

    ''' <summary>
    ''' The first Select maps W1.Type to the drop-down's text and images and to an ImageList index.
    ''' Types 4, 7 and 8 share image 4, type 9 uses 5 and type 10 uses 6, and timber sets only the
    ''' text. Types 5 and 6 are not listed, so they keep index 0 and the previous drop-down text.
    ''' </summary>
    Private Sub UpdateSectionImageOptions(ByRef W1 As ConcreteSection)
        'Updates section type image and name
        Dim index As Integer = 0
        Select Case W1.Type
            Case 0
                DRP_Type.Text = BTN_Type_Rect.Text
                DRP_Type.DefaultLargeImage = BTN_Type_Rect.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Type_Rect.DefaultSmallImage

                index = 0

            Case 1
                DRP_Type.Text = BTN_Type_T_section.Text
                DRP_Type.DefaultLargeImage = BTN_Type_T_section.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Type_T_section.DefaultSmallImage
                index = 1

            Case 2
                DRP_Type.Text = BTN_Type_ReverseT.Text
                DRP_Type.DefaultLargeImage = BTN_Type_ReverseT.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Type_ReverseT.DefaultSmallImage

                index = 2
            Case 3

                DRP_Type.Text = BTN_Type_Gamma.Text
                DRP_Type.DefaultLargeImage = BTN_Type_Gamma.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Type_Gamma.DefaultSmallImage

                index = 3


            Case 4
                DRP_Type.Text = BTN_Type_Circular.Text
                DRP_Type.DefaultLargeImage = BTN_Type_Circular.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Type_Circular.DefaultSmallImage
                index = 4

            Case 7
                DRP_Type.Text = BTN_CircularHollow.Text
                DRP_Type.DefaultLargeImage = BTN_CircularHollow.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_CircularHollow.DefaultSmallImage
                index = 4

            Case 9
                DRP_Type.Text = BTN_Steel.Text
                DRP_Type.DefaultLargeImage = BTN_Steel.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Steel.DefaultSmallImage
                index = 5


            Case 8
                DRP_Type.Text = BTN_Octagon.Text
                DRP_Type.DefaultLargeImage = BTN_Octagon.DefaultLargeImage
                DRP_Type.DefaultSmallImage = BTN_Octagon.DefaultSmallImage

                index = 4
            Case 10
                DRP_Type.Text = BTN_Timber.Text
                index = 6
        End Select

        PBX_Sections.Image = ImageList1.Images(index)


        Dim bc, Tc, Circc As Boolean
        bc = False
        Tc = False
        Circc = False

        ' Visibility flags are collected first and applied at the end, so each panel's visibility
        ' is written once from whichever branch ran.
        Dim ColumnC As Boolean = True
        Dim BeamC As Boolean = False
        Dim HideBotRebars As Boolean = False
        Dim HideSidesButtons As Boolean = False
        Dim HideInsideDiameter As Boolean = False
        Panel_shear_reinf_properties.Visible = False
        PAN_SHEAR_SH.Visible = False
        ' For El_Type 0, the rectangle, T, reverse T, Gamma and hollow circle types are handled,
        ' and the bottom rebar panel and side buttons are made visible. For El_Type 1, the
        ' rectangle and circular types are handled, the T-type buttons and bottom rebars are
        ' hidden, and the circular button is shown. Any other El_Type leaves every flag at its
        ' default.
        Select Case El_Type
            Case 0
                Select Case W1.Type
                    Case 0
                        bc = True
                        Tc = False
                        Circc = False
                        Panel_shear_reinf_properties.Visible = True
                    Case 1
                        bc = True
                        Tc = True
                        Circc = False
                        Panel_shear_reinf_properties.Visible = True
                    Case 2
                        bc = True
                        Panel_shear_reinf_properties.Visible = True
                        Tc = True
                        Circc = False
                    Case 3
                        bc = True
                        Tc = True
                        Circc = False
                        Panel_shear_reinf_properties.Visible = True

                    Case 7
                        bc = False
                        Tc = False
                        Circc = True
                        HideInsideDiameter = True
                        Panel_shear_reinf_properties.Visible = True
                End Select

                HideSidesButtons = True
                HideBotRebars = True
                BeamC = False
                Lbl_top_rebars.Text = lstr(151)
            Case 1

                Select Case W1.Type
                    Case 0
                        bc = True
                        Tc = False
                        Circc = False
                        Panel_shear_reinf_properties.Visible = True

                    Case 4, 8
                        bc = False
                        Tc = False
                        Circc = True
                        Panel_shear_reinf_properties.Visible = True

                    Case 7
                        bc = False
                        Tc = False
                        Circc = True
                        HideInsideDiameter = True
                        Panel_shear_reinf_properties.Visible = True
                    ' Types 5 and 6 set no flags, so all three geometry panels and the shear panel
                    ' stay hidden.
                    Case 5

                    Case 6

                End Select
                HideSidesButtons = False
                HideBotRebars = False
                BeamC = True
                Lbl_top_rebars.Text = "Rebars"
        End Select

        ' Leg counts 2, 3 and 4 map to combo indexes 0, 1 and 2, the inverse of GetForm. Any other
        ' count leaves the current selection.
        Select Case W1.N_stirrup_legs
            Case 2
                CBX_N_of_stirrup_legs.SelectedIndex = 0
            Case 3
                CBX_N_of_stirrup_legs.SelectedIndex = 1
            Case 4
                CBX_N_of_stirrup_legs.SelectedIndex = 2
        End Select


        Panel_Rect.Visible = bc
        Panel_T.Visible = Tc
        Panel_Circ.Visible = Circc

        ' ColumnC is never changed from True, so the clearance panel is always shown.
        Panel_Clearance.Visible = ColumnC

        BTN_Type_Circular.Visible = BeamC
        BTN_Type_T_section.Visible = HideSidesButtons
        BTN_Type_ReverseT.Visible = HideSidesButtons
        BTN_Type_Gamma.Visible = HideSidesButtons

        Panel_Rebars_Bot.Visible = HideBotRebars
        PAN_Dinner.Visible = HideInsideDiameter
        Select Case W1.Type
            Case 10
                GRB_CONC.Visible = False
            Case Else
                GRB_CONC.Visible = True
        End Select

    End Sub
#End Region

#Region "GetForm"
    ''' <summary>
    ''' Reads the controls back into W1, the inverse of UpdateMyWaleForm. Text is assigned straight
    ''' to numeric properties through implicit conversion, so text that can't convert raises an
    ''' exception that this method does not catch.
    ''' </summary>
    Private Sub GetForm(ByRef W1 As ConcreteSection)

        W1.Fc = CBX_Fc.Text
        W1.Fy = CBX_fyRebar.Text
        W1.Name = TXT_Name.Text
        W1.Bf = TXT_Bf.Text
        W1.Tw = TXT_Bw.Text
        W1.Tf = TXT_tf.Text

        Select Case W1.Type
            ' The Select keys on the type W1 held on entry, because DRP_Type.Tag is only written
            ' to W1.Type further down. Circular types read H from TXT_R, timber from TXT_Dtimber,
            ' and the remaining types from TXT_D.
            Case 4, 8, 7, 9 'circles
                W1.H = TXT_R.Text 'R
            Case 10 'timber
                W1.H = TXT_Dtimber.Text
                W1.TimberMatIndex = CBX_TimberMat.SelectedIndex
            Case 0
                W1.Bf = TXT_Bw.Text
                W1.Tw = TXT_Bw.Text
                W1.H = TXT_D.Text
            Case Else 'rectangular and Tshaped
                W1.H = TXT_D.Text
        End Select


        W1.Dinside = TXT_Din.Text

        ' From this point W1.Type holds the drop-down's choice, so the timber check further down
        ' uses the new type.
        W1.Type = DRP_Type.Tag
        W1.RebarMatIndex = CBX_RebarMat.SelectedIndex

        W1.ConcMatIndex = CBX_ConcMat.SelectedIndex
        W1.TimberMatIndex = CBX_TimberMat.SelectedIndex
        W1.A = TXT_Afix.Text


        ' One cover value is applied to every side. The left and right sets are written only when
        ' those arrays exist.
        W1.RStop(0).C = TXT_C.Text
        W1.RSbot(0).C = TXT_C.Text
        If W1.RSleft IsNot Nothing Then
            W1.RSleft(0).C = TXT_C.Text
        End If
        If W1.RSright IsNot Nothing Then
            W1.RSright(0).C = TXT_C.Text
        End If
        Try

            ' An empty combo stores a single space as the name. Otherwise RebarFrom looks the name
            ' up in Rebars and replaces the whole Rv with the result.
            If CBX_Rv.Text = "" Then
                W1.Rv.Name = " "
            Else
                W1.Rv.Name = CBX_Rv.Text
                W1.Rv = RebarFrom(Rebars, W1.Rv.Name)
            End If

        Catch ex As Exception
            W1.Rv.Name = " "
        End Try
        W1.Sv = TXT_RV_sV.Text
        W1.Sh = TXT_RV_sH.Text

        Try

            ' Only the top combo decides the branch. When it is empty, only the top name is
            ' blanked and the bottom bar is left unchanged. When it is filled, the left and right
            ' sets take the top bar.
            If CBX_Rtop.Text = "" Then
                W1.RStop(0).R.Name = " "
            Else
                W1.RStop(0).R.Name = CBX_Rtop.Text
                W1.RSbot(0).R.Name = CBX_Rbot.Text

                W1.RStop(0).R = RebarFrom(Rebars, W1.RStop(0).R.Name)
                W1.RSbot(0).R = RebarFrom(Rebars, W1.RSbot(0).R.Name)

                If W1.RSleft IsNot Nothing Then
                    W1.RSleft(0).R.Name = CBX_Rtop.Text
                    W1.RSleft(0).R = RebarFrom(Rebars, W1.RStop(0).R.Name)
                End If
                If W1.RSright IsNot Nothing Then
                    W1.RSright(0).R = RebarFrom(Rebars, W1.RStop(0).R.Name)
                    W1.RSright(0).R.Name = CBX_Rtop.Text
                End If
            End If

        Catch ex As Exception
            W1.RStop(0).R.Name = " "
        End Try


        Dim Index_of_stirrup_legs As Integer = CBX_N_of_stirrup_legs.SelectedIndex
        ' No selection (index -1) matches no case, so the section keeps its current leg count.
        Select Case Index_of_stirrup_legs
            Case 0
                W1.N_stirrup_legs = 2
            Case 1
                W1.N_stirrup_legs = 3
            Case 2
                W1.N_stirrup_legs = 4
        End Select

        W1.HasSteelBeams = CHK_HasSteelSections.Checked
        W1.SteelSecHasConc = CHK_SteelSecHasConc.Checked

        W1.UseUserRebars = CHK_UseCustomReinforcement.Checked
        W1.UseGFRP = CHK_UseGFRP.Checked
        W1.GFRPmatIndex = CBX_GFRP.SelectedIndex

        ' A timber section is always saved without steel beams, whatever the checkbox says.
        If W1.Type = 10 Then
            W1.HasSteelBeams = False
        End If


        W1.PRS.PrestressType = CBX_ConcSectionSubType.SelectedIndex


        W1.PRS.PrestressBarLayout = CBX_PrestressLayout.SelectedIndex
        W1.PRS.PrestressBarIndex = CBX_MAT_TYPE_PRESTRESS.SelectedIndex
        W1.PRS.PrestressBar_B = TXT_PrestressB.Text
        W1.PRS.PrestressBar_D = TXT_Prestress_Dx.Text

        W1.PRS.ti = TXT_PRS_ti.Text
        W1.PRS.tf = TXT_PRS_tf.Text
        W1.PRS.td = TXT_PRS_td.Text
        W1.PRS.H = TXT_PRS_H.Text
        W1.PRS.CE = TXT_PRS_CE.Text

        W1.PRS.jackAtStressLimit = CHK_PRS_JackLimit.Checked

        W1.PRS.jackPercentage = TXT_PRS_JACK_MAX_P.Text


    End Sub

    ''' <summary>
    ''' The form is hidden, not closed, so the caller can still read the edited sections after
    ''' checking GetVals.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Appends a section whose content is copied from the last section in the array, not from the
    ''' selected one. Because + binds before &amp;, the name suffix is Nsect + 1. For example, with
    ''' three sections (upper bound 2), the new one lands at index 3 and is named "New-Section3".
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click

        Dim Nsect As Integer
        Nsect = MyC1.GetUpperBound(0)

        ReDim Preserve MyC1(Nsect + 1)
        MyC1(Nsect + 1) = MyC1(Nsect)
        MyC1(Nsect + 1) = New ConcreteSection(El_Type)
        Call CopySections(MyC1(Nsect), MyC1(Nsect + 1))
        MyC1(Nsect + 1).Name = "New-Section" & Nsect + 1
        LST_ConcreteSections.Items.Add(MyC1(Nsect + 1).Name)

        ' Selecting the new list item before the fill keeps the list index and array index aligned
        ' for UpdateMyWaleForm and ResetDetailedSection.
        LST_ConcreteSections.SelectedIndex = Nsect + 1
        Call UpdateMyWaleForm(MyC1(Nsect + 1))
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)


    End Sub

    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        'Deletes the selected section.
        Dim Nsect As Integer
        Dim i As Integer
        Dim Sel As Integer

        Nsect = MyC1.GetUpperBound(0)
        Sel = LST_ConcreteSections.SelectedIndex
        ' When only one section exists, or none is selected, nothing is deleted, so the list always
        ' keeps at least one section.
        If Nsect > 0 AndAlso Sel >= 0 Then
            ' Calls Copy on each following section with the slot before it, then drops the last
            ' slot. For example, with four sections (Nsect 3) and Sel 1, slots 2 and 3 are
            ' processed and the array shrinks to indexes 0 to 2.
            For i = Sel To Nsect - 1
                Call MyC1(i + 1).Copy(MyC1(i))
            Next i

            ReDim Preserve MyC1(Nsect - 1)
            LST_ConcreteSections.Items.RemoveAt(Sel)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Suggests a leg count for rectangular columns from the largest of Bf, H and Tw. Below 0.31
    ''' gives 2, 0.31 to 0.46 gives 3, and above 0.46 gives 4. For example, Bf 0.30, H 0.40 and Tw
    ''' 0.30 give 0.40, which suggests 3. The user is asked only when the suggestion differs, and S
    ''' changes only on Yes.
    ''' </summary>
    Private Sub Check_Number_of_stirrup_legs(ByRef S As ConcreteSection)
        ' Suggest the optimum number of stirrup legs for a cross section
        ' This feature can prove to be handy for the user
        ' Only for rectangular columns


        If S.IsColumn And (S.Type = 0) Then

            Dim legsGreaterThanH = Max(Max(S.Bf, S.H), S.Tw)

            Dim SuggestedLegs As Integer

            Select Case legsGreaterThanH

                Case Is < 0.31
                    SuggestedLegs = 2

                Case 0.31 To 0.46
                    SuggestedLegs = 3

                Case Is > 0.46
                    SuggestedLegs = 4

            End Select


            If Not S.N_stirrup_legs = SuggestedLegs Then
                Dim txt, TIT As String
                ' The prompt is built from localized strings around the section name, its current
                ' leg count and the suggested count.
                txt = lstr(445) & S.Name & lstr(449) & S.N_stirrup_legs & vbCrLf
                txt &= lstr(446) & SuggestedLegs & vbCrLf
                txt &= lstr(447)
                TIT = lstr(448)

                If MsgBox(txt, vbYesNo, TIT) = vbYes Then
                    S.N_stirrup_legs = SuggestedLegs
                End If
            End If

        End If


    End Sub


    ''' <summary>
    ''' Checks the Text of any control passed in through late binding, and throws an exception whose
    ''' message suits the error. Empty text gives "This is a required field" and non-numeric text
    ''' gives "Enter a numeric value". A negative value such as "-2" gives "Enter a positive value",
    ''' while "0" passes.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)


        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim val As String = sender.Text
        Dim IsNum As Boolean = IsNumeric(val)
        If Not IsNum Then
            Throw New Exception("Enter a numeric value")
        Else
            Dim n As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If


    End Sub

#End Region

#End Region


End Class

End Namespace
