' Edits the wale sections held in WS, always acting on the entry selected in LST_Wales (index i),
' through the steel, concrete and material controls. Picking a steel section loads its properties,
' shows them in the text boxes and stores the beam in WS.Item(i). GetWale and UpdateMyWaleForm
' then rebuild the wale and refresh the form from it. Material combos copy a strength from the
' Project3D lists into a text box, and on validation into the wale. The Invalidated and Paint
' handlers redraw the section preview through DrawWallSectionTemp on Wtemp. Many handlers swallow
' exceptions, so a missing selection or bad lookup leaves WS unchanged without any message.
Namespace DEEPEX2014
Partial Public Class FRM_WaleSections
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Runs when the steel section combo changes and rebuilds the selected wale's beam.
    ''' CBX_BEAM_TYPE picks the source: index 0 is an I-beam and 1 a channel, both read from the
    ''' steel database, while 2 is an HSS read from the HSS table. The beam is stored in WS.Item(i)
    ''' only after the form has shown its properties.
    ''' </summary>
    Private Sub CBX_SoldierPile1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_SteelSection.SelectedIndexChanged
        Dim j As Integer
        ' Stays a single space when the combo has no selection; the j >= 0 guards below then skip
        ' all work.
        Dim SecName As String = " "
        Dim MyBM As New SteelBeam
        Dim i As Integer = LST_Wales.SelectedIndex
        j = sender.SelectedIndex

        ' Passed unchanged to GetWale as its second argument.
        Dim Dim2 As Integer = 1
        If (j >= 0) Then
            SecName = sender.Text
        End If

        Try
            If (j >= 0) Then
                ' The throw lands in the empty Catch, so picking the first list entry when it
                ' already matches the stored description does nothing.
                If j = 0 And SecName = WS.Item(i).BM.DES Then
                    Throw New Exception
                Else


                    If CBX_BEAM_TYPE.SelectedIndex <= 1 Then
                        GetSteelBeamFromDataBaseNew(SecName, MyBM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
                        If CBX_BEAM_TYPE.SelectedIndex = 1 Then
                            MyBM.Type = 3
                        Else
                            MyBM.Type = 0
                        End If
                    Else

                        Dim MyHSS As New SteelBeam
                        ' MyBM is still the newly created SteelBeam here, so the HSS gets whatever
                        ' E and Fy that object holds.
                        MyHSS.E = MyBM.E
                        MyHSS.Fy = MyBM.Fy
                        Dim success As Boolean = HSS_Beam_FromDataBase(SecName, MyHSS, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
                        If success Then
                            ' If the HSS lookup fails, MyBM stays the empty new beam but is still
                            ' tagged Type 2 and stored.
                            MyBM = MyHSS
                            MyBM.Section = SecName
                            MyBM.DES = SecName

                        End If
                        MyBM.Type = 2
                    End If

                    ' IsChannel is kept in step with the beam type, so Type 3 always sets it true
                    ' and every other type clears it.
                    If MyBM.Type = 3 Then
                        WS.Item(i).IsChannel = True
                    Else
                        WS.Item(i).IsChannel = False
                    End If

                    UpdateSoldierPileForm(MyBM)

                    WS.Item(i).BM = MyBM

                    CBX_SteelSection.Text = sender.text
                    ' GetWale must come after the new beam is stored, because it rebuilds the wale
                    ' from WS.Item(i), and UpdateMyWaleForm then shows the result.
                    GetWale(WS.Item(i), Dim2)

                    UpdateMyWaleForm(WS.Item(i))

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only shows the section properties. Each numeric field is turned into text by implicit
    ''' conversion, and WS is not touched. Of these boxes, only the ones listed in
    ''' TXT_Parameters_Validated write edits back to the beam.
    ''' </summary>
    Private Sub UpdateSoldierPileForm(MyBM As SteelBeam)
        Dim SecName As String = " "
        TXT_Asp.Text = MyBM.A
        TXT_Bfsp.Text = MyBM.bf
        TXT_CwSP.Text = MyBM.Cw
        TXT_Dsp.Text = MyBM.D
        TXT_tfSP.Text = MyBM.tf
        TXT_TwSP.Text = MyBM.tw
        TXT_SxxSP.Text = MyBM.Sxx
        TXT_SyySP.Text = MyBM.Syy
        TXT_IxxSP.Text = MyBM.Ixx
        TXT_IyySP.Text = MyBM.Iyy
        TXT_kSP.Text = MyBM.k
        TXT_ZxxSP.Text = MyBM.Zxx
        TXT_ZyySP.Text = MyBM.Zyy
        TXT_JSP.Text = MyBM.J
        TXT_WSP.Text = MyBM.W
        TXT_rXSP.Text = MyBM.rX
        TXT_rYSP.Text = MyBM.rY
        TXT_rTSP.Text = MyBM.rT
    End Sub

    ''' <summary>
    ''' Shows the beam count and spacing fields only while multiple beams are on for a selected
    ''' wale. Invalidate then triggers MyForm_Invalidate, which redraws the preview with the new
    ''' count.
    ''' </summary>
    Private Sub CHK_UseMultBeams_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseMultBeams.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (i >= 0) Then
            Dim B As Boolean = CHK_UseMultBeams.Checked
            WS.Item(i).UseMultipleBeams = B
            TXT_Nbeams.Visible = WS.Item(i).UseMultipleBeams
            Label4.Visible = WS.Item(i).UseMultipleBeams
            TXT_LC.Visible = WS.Item(i).UseMultipleBeams
            TXT_C.Visible = WS.Item(i).UseMultipleBeams
            Label3.Visible = WS.Item(i).UseMultipleBeams
        End If
        Invalidate()

    End Sub

    ''' <summary>
    ''' The angle box is enabled only when auto-rotate is off. Its labels and the box itself then
    ''' copy that Enabled state as their visibility, so they hide while auto-rotate is on. This UI
    ''' update runs even when no wale is selected.
    ''' </summary>
    Private Sub CHK_AutoRotate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_AutoRotate.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (i >= 0) Then
            WS.Item(i).Auto_Angle = CHK_AutoRotate.Checked
        End If
        If CHK_AutoRotate.Checked Then
            TXT_AngleB.Enabled = False
        Else
            TXT_AngleB.Enabled = True
        End If
        Label5.Visible = TXT_AngleB.Enabled
        Label1.Visible = TXT_AngleB.Enabled
        Label35.Visible = TXT_AngleB.Enabled
        Label6.Visible = TXT_AngleB.Enabled
        TXT_AngleB.Visible = TXT_AngleB.Enabled
    End Sub

    Private Sub CHK_CapBeam_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_CapBeam.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (i >= 0) Then
            WS.Item(i).IsCapBeam = CHK_CapBeam.Checked
        End If

    End Sub

    Private Sub CHK_Rinternal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Rinternal.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (i >= 0) Then
            WS.Item(i).Auto_Internal = CHK_Rinternal.Checked
        End If

    End Sub

    ''' <summary>
    ''' Switches the form to steel: only TabPage1 stays in the tab control and only the steel group
    ''' and combo are shown. Type 0 is the steel case in DrawWallSectionTemp.
    ''' </summary>
    Private Sub RB_IsBeam_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_IsBeam.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (RB_IsBeam.Checked) Then
            TabPage1.Focus()

            GRB_CONC.Enabled = False
            GRB_STL.Enabled = True
            CBX_SteelSection.Visible = True
            If TabControl1.TabPages.Contains(TabPage2) Then
                TabControl1.TabPages.Remove(TabPage2)
            End If
            If Not TabControl1.TabPages.Contains(TabPage1) Then
                TabControl1.TabPages.Add(TabPage1)
            End If
            GRB_STL.Visible = True
            GRB_CONC.Visible = False
            CBX_ConcreteSection.Visible = False

        End If
        ' The write happens whenever CheckedChanged fires, whether the button was just checked or
        ' unchecked.
        If (i >= 0) Then
            Try
                WS.Item(i).Type = 0
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Mirror of RB_IsBeam for concrete: only TabPage2 is kept in the tab control, and Type 1 makes
    ''' the preview use the SL dimensions.
    ''' </summary>
    Private Sub RB_IsConc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_IsConc.CheckedChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        If (RB_IsConc.Checked) Then
            TabPage1.Focus()

            GRB_STL.Visible = False
            GRB_CONC.Visible = True

            GRB_CONC.Enabled = True
            CBX_SteelSection.Visible = False
            CBX_ConcreteSection.Visible = True


            If TabControl1.TabPages.Contains(TabPage1) Then
                TabControl1.TabPages.Remove(TabPage1)
            End If
            If Not TabControl1.TabPages.Contains(TabPage2) Then
                TabControl1.TabPages.Add(TabPage2)
            End If

        End If
        If (i >= 0) Then
            Try
                WS.Item(i).Type = 1
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub CBX_FySteel_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_FySteel.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Each list is filled in its own Try, so a failure in one material list does not stop the
    ''' others from loading.
    ''' </summary>
    Private Sub UpdateMaterials1()


        Try
            UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception
            'do nothing its ok
        End Try

        Try
            UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
        Catch ex As Exception
            'do nothing its ok
        End Try


        Try
            UpdateMaterialList(CBX_SteelMat, Project3D.Steel)
        Catch ex As Exception
            'do nothing its ok
        End Try


    End Sub
    ''' <summary>
    ''' Shows the first Ft value of the chosen steel as its yield strength; the wale itself is only
    ''' updated on Validated.
    ''' </summary>
    Private Sub CBX_SteelMat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SteelMat.SelectedIndexChanged


        Try
            Dim i As Integer
            i = CBX_SteelMat.SelectedIndex
            If (i >= 0) Then
                CBX_FySteel.Text = Project3D.Steel(i).Ft(0)

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Stores the chosen steel index on the wale. With no wale selected, WS.Item(-1) throws and the
    ''' empty Catch ignores it.
    ''' </summary>
    Private Sub CBX_SteelMat_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SteelMat.SelectedValueChanged

        Try
            Dim i As Integer
            i = CBX_SteelMat.SelectedIndex
            If (i >= 0) Then
                WS.Item(LST_Wales.SelectedIndex).SteelMatIndex = i
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chosen concrete's Fc as a preview only; CBX_ConcMat_Validated commits it to the
    ''' wale.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_ConcMat.SelectedIndexChanged

        Try
            Dim i As Integer
            i = CBX_ConcMat.SelectedIndex
            If (i >= 0) Then
                CBX_Fc.Text = Project3D.Concrete(i).Fc
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_RebarMat.SelectedIndexChanged

        Try
            Dim i As Integer
            i = CBX_RebarMat.SelectedIndex
            If (i >= 0) Then
                CBX_fyRebar.Text = Project3D.RebarSteel(i).Ft(0)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Commits the concrete choice. Fc is first written to CBX_Fc and then read back from that text
    ''' into the wale, so the value goes through the text box's string form.
    ''' </summary>
    Private Sub CBX_ConcMat_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_ConcMat.Validated
        Dim i As Integer
        i = CBX_ConcMat.SelectedIndex
        If i >= 0 Then
            Try
                CBX_Fc.Text = Project3D.Concrete(i).Fc


                Dim iWale As Integer
                Dim CBX As String = sender.text
                iWale = LST_Wales.SelectedIndex
                WS.Item(iWale).ConcMatIndex = i
                WS.Item(iWale).Fc = CBX_Fc.Text


            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Commits the rebar choice the same way: the first Ft value goes through CBX_fyRebar's text
    ''' into FyRebar, and the material index is stored as well.
    ''' </summary>
    Private Sub CBX_RebarSteelMat_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_RebarMat.Validated
        Dim iWale As Integer
        Dim i As Integer
        i = CBX_RebarMat.SelectedIndex
        If i >= 0 Then
            Try

                CBX_fyRebar.Text = Project3D.RebarSteel(i).Ft(0)


                Dim CBX As String = sender.text
                iWale = LST_Wales.SelectedIndex
                WS.Item(iWale).FyRebar = CBX_fyRebar.Text
                WS.Item(iWale).RebarMatIndex = i


            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only FySteel is committed here; SteelMatIndex is stored by
    ''' CBX_SteelMat_SelectedValueChanged. i is reused from material index to wale index once Ft has
    ''' been read.
    ''' </summary>
    Private Sub CBX_SteelMat_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SteelMat.Validated
        Dim i As Integer
        i = CBX_SteelMat.SelectedIndex
        If i >= 0 Then
            Try

                CBX_FySteel.Text = Project3D.Steel(i).Ft(0)


                Dim CBX As String = sender.text
                i = LST_Wales.SelectedIndex
                WS.Item(i).FySteel = CBX_FySteel.Text


            Catch ex As Exception
            End Try
        End If



    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub FRM_WaleSections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The steel group can be edited only while the manual steel box is checked.
    ''' </summary>
    Private Sub CHK_ManSteel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ManSteel.CheckedChanged
        GRB_Steel.Enabled = CHK_ManSteel.Checked
    End Sub

    ''' <summary>
    ''' Handles both Validated and SelectedIndexChanged. The name comparison means the second event
    ''' for the same text does not parse again. Name is set before Slab_GetFromREString fills SL
    ''' from that string.
    ''' </summary>
    Private Sub CBX_ConcreteSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcreteSection.Validated, CBX_ConcreteSection.SelectedIndexChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        Try
            Dim SlabName As String = sender.Text
            If SlabName <> WS(i).SL.Name Then
                WS(i).SL.Name = SlabName
                Slab_GetFromREString(WS(i).SL, SlabName, Project3D.GeneralInfo)
                UpdateMyWaleForm(WS(i))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' KeyValue 13 is the Enter key, so typed slab names are applied at once, with the same name
    ''' check as the handler above.
    ''' </summary>
    Private Sub CBX_ConcreteSection_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_ConcreteSection.KeyDown
        Dim i As Integer = LST_Wales.SelectedIndex
        Try
            If (e.KeyValue = 13) Then
                Dim SlabName As String = sender.Text
                If SlabName <> WS(i).SL.Name Then
                    WS(i).SL.Name = SlabName
                    Slab_GetFromREString(WS(i).SL, SlabName, Project3D.GeneralInfo)
                    UpdateMyWaleForm(WS(i))

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the selected wale's cross-section to fit PIC_Draw1. The bounds span twice the depth
    ''' across and nBeams times the flange width up. For example, D = 0.5, bf = 0.3, nBeams = 2 and
    ''' ConvDX = 1 in a 300 x 200 box give x scale 300/1.0 = 300 and y scale 200/0.6 ≈ 333, and the
    ''' smaller, 300, is used.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As WaleBeam)

        Dim PicSC As Double, PicSC1 As Double, PicSC2 As Double
        Dim nBeams As Integer
        Dim PIC1 As Graphics = PIC_Draw1.CreateGraphics()
        Dim MyGr2DPlan As New GraphSetting
        Dim MyPen As New Pen(Color.Black, 1)

        Dim MyProj As ProjectInformation
        Dim i As Integer = LST_Wales.SelectedIndex

        Try
            PIC1.Clear(PIC_Draw1.BackColor)
            nBeams = WS.Item(i).nBeams
            ' A beam count of zero or less is treated as one, so the drawing height is never zero.
            nBeams = Math.Max(nBeams, 1)

            MyProj.UnitSystem = Project3D.GeneralInfo.UnitSystem

            ' The bounds come from the list-selected WS entry, while MyW is what gets drawn; the
            ' handlers pass Wtemp after setting its Index to that same selection.
            Select Case WS.Item(i).Type
                Case 0
                    MyProj.Left = -1.0 * WS.Item(i).BM.D * Project3D.GeneralInfo.ConvDX
                    MyProj.Right = 1.0 * WS.Item(i).BM.D * Project3D.GeneralInfo.ConvDX


                    MyProj.Top = nBeams * WS.Item(i).BM.bf * Project3D.GeneralInfo.ConvDX / 2.0
                    MyProj.Bottom = -nBeams * WS.Item(i).BM.bf * Project3D.GeneralInfo.ConvDX / 2.0


                Case 1

                    MyProj.Left = -1.0 * WS.Item(i).SL.H * Project3D.GeneralInfo.ConvDX
                    MyProj.Right = 1.0 * WS.Item(i).SL.H * Project3D.GeneralInfo.ConvDX


                    MyProj.Top = nBeams * WS.Item(i).SL.Bf * Project3D.GeneralInfo.ConvDX / 2.0
                    MyProj.Bottom = -nBeams * WS.Item(i).SL.Bf * Project3D.GeneralInfo.ConvDX / 2.0

                    ' Concrete sections are always previewed unrotated.
                    Wtemp.Angle = 0

            End Select

            PicSC1 = PIC_Draw1.Width / (MyProj.Right - MyProj.Left)
            PicSC2 = PIC_Draw1.Height / (MyProj.Top - MyProj.Bottom)
            ' Taking the smaller scale keeps the whole section inside both the width and the
            ' height of the picture box.
            If PicSC2 < PicSC1 Then
                PicSC1 = PicSC2
            End If

            Plan_Scales(MyGr2DPlan, MyW.x, MyW.z, PicSC1, PIC_Draw1.Width, PIC_Draw1.Height)
            ' Draw receives both the unit-converted scale and the raw scale.
            PicSC = PicSC1 * Project3D.GeneralInfo.ConvDX
            MyW.Draw(PIC1, MyGr2DPlan, PicSC, PicSC1, 0, 0, WS, Project3D.DesignSections(0), 0, False, False, False, Project3D.HydraulicWalers, Project3D.TimberWalerSections)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Redraws on every invalidation of the form or picture box, so the Invalidate() calls in the
    ''' handlers refresh the preview right away.
    ''' </summary>
    Private Sub MyForm_Invalidate(sender As System.Object, e As System.EventArgs) Handles PIC_Draw1.Invalidated, Me.Invalidated

        Try
            Wtemp.Index = LST_Wales.SelectedIndex
            DrawWallSectionTemp(Wtemp)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Paint redraws too, so the preview comes back after the window is covered or resized.
    ''' </summary>
    Private Sub MyForm_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PIC_Draw1.Paint, Me.Paint
        Try
            Wtemp.Index = LST_Wales.SelectedIndex
            DrawWallSectionTemp(Wtemp)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited property back to the selected beam, choosing the field by the sender's
    ''' control name. The text is turned into a Double by implicit conversion, and this handler has
    ''' no Try.
    ''' </summary>
    Private Sub TXT_Parameters_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_rTSP.Validated, TXT_ZyySP.Validated, TXT_ZxxSP.Validated, TXT_CwSP.Validated, TXT_JSP.Validated, TXT_WSP.Validated, TXT_rYSP.Validated, TXT_rXSP.Validated, TXT_D.Validated
        Dim i As Integer = LST_Wales.SelectedIndex
        Dim P As Double = sender.Text
        Select Case sender.Name
            Case TXT_D.Name
                WS.Item(i).BM.D = P
            Case TXT_rXSP.Name
                WS.Item(i).BM.rX = P
            Case TXT_rYSP.Name
                WS.Item(i).BM.rY = P
            Case TXT_WSP.Name
                WS.Item(i).BM.W = P
            Case TXT_JSP.Name
                WS.Item(i).BM.J = P
            Case TXT_CwSP.Name
                WS.Item(i).BM.Cw = P
            Case TXT_ZxxSP.Name
                WS.Item(i).BM.Zxx = P
            Case TXT_ZyySP.Name
                WS.Item(i).BM.Zyy = P
            Case TXT_rTSP.Name
                WS.Item(i).BM.rT = P

        End Select


    End Sub

    ''' <summary>
    ''' The flag is raised while the form is loaded and cleared once the form is hidden.
    ''' </summary>
    Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If (Me.Visible = False) Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo index to a beam type: 0 gives I-beam Type 0, 1 gives channel Type 3 and 2
    ''' gives HSS Type 2. IsChannel is true only for the channel. The section list is then reloaded
    ''' for that type.
    ''' </summary>
    Private Sub CBX_BEAM_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BEAM_TYPE.SelectedIndexChanged
        Dim i As Integer = LST_Wales.SelectedIndex
        Dim BMtype As Integer = 0
        Dim IsChannel As Boolean
        Select Case CBX_BEAM_TYPE.SelectedIndex
            Case 0
                BMtype = 0
            Case 1
                BMtype = 3
                IsChannel = True
            Case 2
                BMtype = 2
        End Select
        If (i >= 0) Then
            WS.Item(i).BM.Type = BMtype
            WS.Item(i).IsChannel = IsChannel
        End If

        UpdateSteelMemberCBX(BMtype)

    End Sub
    ''' <summary>
    ''' Inverse of the mapping above. The index is set only when it differs, because each set raises
    ''' CBX_BEAM_TYPE_SelectedIndexChanged, which rewrites the wale and reloads the section list.
    ''' Other types leave the selection as it is.
    ''' </summary>
    Private Sub UpdateBeamTypeSelect(ByRef WS1 As WaleSection)

        Select Case WS1.BM.Type
            Case 0
                If CBX_BEAM_TYPE.SelectedIndex <> 0 Then CBX_BEAM_TYPE.SelectedIndex = 0
            Case 3
                If CBX_BEAM_TYPE.SelectedIndex <> 1 Then CBX_BEAM_TYPE.SelectedIndex = 1
            Case 2
                If CBX_BEAM_TYPE.SelectedIndex <> 2 Then CBX_BEAM_TYPE.SelectedIndex = 2
        End Select

    End Sub
    ''' <summary>
    ''' I-beams and channels come from the same database call and differ only by the fourth
    ''' argument, True for channels. HSS sections come from their own list, and any other type
    ''' leaves the combo unchanged.
    ''' </summary>
    Private Sub UpdateSteelMemberCBX(ByRef BMtype As Integer)
        Select Case BMtype
            Case 0 'I Beam
                UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, False, ReadCanadianSteelMemberDatabase)
            Case 3 'Channel
                UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, True, False, ReadCanadianSteelMemberDatabase)
            Case 2 'hss
                UpdateHSSsecitonListFromDB(CBX_SteelSection, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).SizeStandard)
        End Select
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub
End Class
End Namespace
