' Modal editor for one wale beam of a design section. The constructor copies the beam passed in as
' WS into the working field tempW, and the stored beam's computed values into tempWresults. It
' then fills the controls and shows the dialog, and once the dialog closes it writes tempW back
' into WS only if OK set getvals. While the dialog is open, the radio-button and combo handlers
' rebuild dependent lists and show or hide panels. The section-edit button opens the editor for
' the current section type and may set WaleSectionsChangedB, which makes the constructor recompute
' support coordinates for every beam of the parent design section. getvals, tempW, tempWresults
' and WaleSectionsChangedB are the state the constructor and the handlers share.
Imports DEEPEX2014.MOD_WaleBeams

Namespace DEEPEX2014
Partial Public Class frm_Walebeam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WS is the beam being edited and receives the accepted values; MyWBindex is its position in
    ''' the current design section's WaleBeams and picks the stored beam whose results are
    ''' displayed.
    ''' </summary>
    Public Sub New(ByRef WS As Object, ByVal MyWBindex As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' MyDSindex starts at the current design section and is replaced by what GetMyDSparent
        ' returns; the write-back and link checks use it, while the results lookup uses
        ' nDesignSection directly.
        Dim MyDSindex As Integer = nDesignSection
        MyDSindex = GetMyDSparent(Project3D.DesignSections, MyDSindex)

        tempW = New WaleBeam(" ", 0, 0, 0, 0, 0, 0)
        ' If the stored beam cannot be read, for example because MyWBindex is out of range, the
        ' exception is swallowed and the dialog still opens with whatever tempWresults holds.
        Try
            tempWresults = New WaleBeam(" ", 0, 0, 0, 0, 0, 0)
            tempW.copy(Project3D.DesignSections(nDesignSection).WaleBeams(MyWBindex), tempWresults, True)
        Catch ex As Exception
        End Try
        ' The editable inputs come from WS rather than from the stored beam.
        tempW.copy(WS, tempW, True)
        ' Filling the section list before Updateform gives CBX_WaleSections items to select even
        ' if setting CBX_SectionType raises no change event because its index is already the same.
        UpdateWalerCBX(tempW.WalerSectionType)

        UpdateMyUnits(Project3D.GeneralInfo)
        Updateform(tempW)
        UpdateResults(Project3D.DesignSections(nDesignSection).StageCur, Project3D)

        ' ShowDialog blocks until the OK or Cancel handler hides the form; everything below runs
        ' after the dialog is gone.
        Me.ShowDialog()

        ' Within this form only the OK handler sets getvals, so pressing Cancel leaves the form's
        ' values unread.
        If getvals Then
            getmyform(tempW)
            ' Support coordinates are recomputed on the working copy before it is copied back, so
            ' WS gets coordinates that match its new position and section.
            tempW.PassSupportCoordinates(Project3D.DesignSections(MyDSindex), 0, Project3D.WaleSections, MyWBindex, Project3D.HydraulicWalers, Project3D.TimberWalerSections, Project3D)
            tempW.copy(tempW, WS, False)
            ExamineAllLinks(MyDSindex, Project3D.DesignSections)
        End If

        ' Set by the section-edit button; section data shared by the beams may have changed even
        ' when the dialog was cancelled.
        If WaleSectionsChangedB Then
            ' Each beam has its own Try, so an error on one beam does not stop the later beams.
            For I = 0 To Project3D.DesignSections(MyDSindex).WaleBeams.Count - 1
                Try
                    Dim MyPW As WaleBeam = Project3D.DesignSections(MyDSindex).WaleBeams(I)
                    MyPW.PassSupportCoordinates(Project3D.DesignSections(MyDSindex), 0, Project3D.WaleSections, I, Project3D.HydraulicWalers, Project3D.TimberWalerSections, Project3D)
                Catch ex As Exception
                End Try
            Next

            ExamineAllLinks(MyDSindex, Project3D.DesignSections)

            ' Forcing getvals true lets a caller that reads it see a change even after Cancel.
            getvals = True

        End If

    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)

    End Sub
    ''' <summary>
    ''' Copies unit strings from the project info into the unit labels: F labels get UnitF, M labels
    ''' UnitM and L labels UnitL.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim Ui As String = MyI.UnitI
        Dim Usxx As String = MyI.UnitSxx
        Dim UA As String = MyI.UnitA
        Dim Ufy As String = MyI.UnitFy
        Dim UE As String = MyI.UnitE
        Dim UM As String = MyI.UnitM
        LAB_F1.Text = MyI.UnitF
        LAB_F7.Text = MyI.UnitF
        LAB_F8.Text = MyI.UnitF
        LAB_F9.Text = MyI.UnitF
        LAB_F10.Text = MyI.UnitF
        LAB_F11.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        LAB_F13.Text = MyI.UnitF
        LAB_F14.Text = MyI.UnitF
        LAB_F15.Text = MyI.UnitF
        LAB_F17.Text = MyI.UnitF
        LAB_F18.Text = MyI.UnitF

        LAB_M1.Text = UM
        LAB_M3.Text = UM
        LAB_M5.Text = UM
        LAB_m6.Text = UM
        LAB_M7.Text = UM
        LAB_M8.Text = UM
        LAB_M9.Text = UM
        LAB_M10.Text = UM
        LAB_M11.Text = UM
        LAB_M12.Text = UM
        LAB_M13.Text = UM
        LAB_M14.Text = UM
        LAB_M15.Text = UM
        LAB_M16.Text = UM

        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        ' LAB_l3 is shown and hidden together with the user force box TXT_NUser, so it takes the
        ' force unit despite its name.
        LAB_l3.Text = MyI.UnitF


    End Sub
    ''' <summary>
    ''' Order matters here. Checking a load radio button rebuilds CBX_LoadingType and selects 0, and
    ''' setting CBX_SectionType reloads CBX_WaleSections and selects 0, so BaseType and Index must
    ''' be written after those steps.
    ''' </summary>
    Private Sub Updateform(ByRef MyW As WaleBeam)
        TXT_Name.Text = MyW.Name
        TXT_X.Text = MyW.x
        TXT_Z.Text = MyW.z
        CBX_Percent.Text = MyW.Npercent
        TXT_SupportIndex.Text = MyW.Supportindex
        ' Ntype 0, 1 and 2 map to the three axial-force options; any other value leaves the radio
        ' buttons as they were.
        Select Case MyW.Ntype
            Case 0
                Rb_N0.Checked = True
            Case 1
                Rb_NPercentage.Checked = True
            Case 2
                Rb_Nuser.Checked = True
        End Select

        If MyW.IsPointLoad = True Then
            RB_PointLoads.Checked = True
        Else

            RB_UniformLoads.Checked = True
        End If

        Select Case MyW.TypeUnbracedY
            Case 0
                Rb_sup0.Checked = True
            Case 1
                Rb_sup1.Checked = True
            Case 2
                Rb_sup2.Checked = True
        End Select


        CBX_LoadingType.SelectedIndex = MyW.BaseType
        TXT_LUser.Text = MyW.LuserY
        TXT_NUser.Text = MyW.Nuser

        CBX_SectionType.SelectedIndex = MyW.WalerSectionType
        CBX_WaleSections.SelectedIndex = MyW.Index
        TXT_OffsetSup.Text = MyW.SupportOffset

    End Sub
    ''' <summary>
    ''' Fills the results boxes for stage MyN from tempWresults. On Error sends any failure to
    ''' skipit, so the remaining boxes are left unfilled and no message is shown.
    ''' </summary>
    Private Sub UpdateResults(ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
        On Error GoTo skipit

        ' Nothing is shown until both the design section and stage MyN of the first staging entry
        ' are marked calculated.
        If P3.DesignSections(nDesignSection).IsCalculated = False Then
            Exit Sub
        End If

        If P3.DesignSections(nDesignSection).Staging.Item(0).S.Item(MyN).IsCalculated = False Then
            Exit Sub
        End If
        ' Moments are rounded to RoundM decimals, forces to RoundF and stress ratios to 3; for
        ' example, an Mxx of 152.678 with RoundM = 2 displays as 152.68.
        TXT_MspanXX.Text = Math.Round(tempWresults.Mxx(MyN), P3.GeneralInfo.RoundM)
        TXT_MspanYY.Text = Math.Round(tempWresults.Myy(MyN), P3.GeneralInfo.RoundM)
        TXT_MsupXX.Text = Math.Round(tempWresults.MxLLsup(MyN), P3.GeneralInfo.RoundM)
        TXT_MsupYY.Text = Math.Round(tempWresults.MyLLsup(MyN), P3.GeneralInfo.RoundM)

        TXT_Paxial.Text = Math.Round(tempWresults.P(MyN), P3.GeneralInfo.RoundF)
        TXT_StressCheck.Text = Math.Round(tempWresults.StressCheck(MyN), 3)
        TXT_STR_V.Text = Math.Round(tempWresults.StressCheckV(MyN), 3)
        TXT_Vxx.Text = Math.Round(tempWresults.Vxx(MyN), 3)
        TXT_Vyy.Text = Math.Round(tempWresults.Vyy(MyN), 3)
        TXT_STR_V.Text = Math.Round(tempWresults.StressCheckV(MyN), 3)

        TXT_MxULT.Text = Math.Round(tempWresults.MxULT(MyN), P3.GeneralInfo.RoundM)
        TXT_MyULT.Text = Math.Round(tempWresults.MyULT(MyN), P3.GeneralInfo.RoundM)
        TXT_PultSTR.Text = Math.Round(tempWresults.PULT(MyN), P3.GeneralInfo.RoundF)

        ' SLCHECK row 0 feeds the span capacity boxes and row 1 the support capacity boxes, each
        ' for stage MyN.
        TXT_SPAN_MxBOTU.Text = Math.Round(tempWresults.SLCHECK(0, MyN).McapXbot, P3.GeneralInfo.RoundM)
        TXT_SPAN_MTOPU.Text = Math.Round(tempWresults.SLCHECK(0, MyN).McapXtop, P3.GeneralInfo.RoundM)
        TXT_SPAN_Pult.Text = Math.Round(tempWresults.SLCHECK(0, MyN).Pcap, P3.GeneralInfo.RoundF)
        TXT_SPAN_VCAP.Text = Math.Round(tempWresults.SLCHECK(0, MyN).VcapX, P3.GeneralInfo.RoundF)

        TXT_SUP_MxBOTU.Text = Math.Round(tempWresults.SLCHECK(1, MyN).McapXbot, P3.GeneralInfo.RoundM)
        TXT_SUP_MxTOPU.Text = Math.Round(tempWresults.SLCHECK(1, MyN).McapXtop, P3.GeneralInfo.RoundM)
        TXT_SUP_PCAP.Text = Math.Round(tempWresults.SLCHECK(1, MyN).Pcap, P3.GeneralInfo.RoundF)
        TXT_SUP_Vcap.Text = Math.Round(tempWresults.SLCHECK(1, MyN).VcapX, P3.GeneralInfo.RoundF)
        ' The section type comes from the edited beam, while the section looked up uses
        ' tempWresults.Index. Type 0 with a WaleSections entry of Type 0 shows the steel panel,
        ' and any other Type shows both concrete panels with MyFS. Types 1 and 2 show the steel
        ' panel, and other values leave the panels unchanged.
        Select Case tempW.WalerSectionType
            Case 0

                If P3.WaleSections(tempWresults.Index).Type = 0 Then
                    PAN_STL_CAP.Visible = True
                    PAN_CONC_CAP1.Visible = False
                    PAN_CONC_CAP2.Visible = False
                    LAB_VSTR.Visible = True
                    TXT_STR_V.Visible = True

                    TXT_VcapX.Text = Math.Round(tempWresults.VxULT(MyN), P3.GeneralInfo.RoundM)
                    TXT_VcapY.Text = Math.Round(tempWresults.VyULT(MyN), P3.GeneralInfo.RoundM)
                Else
                    PAN_STL_CAP.Visible = False
                    PAN_CONC_CAP1.Visible = True
                    PAN_CONC_CAP2.Visible = True
                    LAB_VSTR.Visible = True
                    TXT_STR_V.Visible = True
                    TXT_FSusedConc1.Text = Math.Round(tempWresults.MyFS(MyN), 3)
                    TXT_FSusedC2.Text = Math.Round(tempWresults.MyFS(MyN), 3)
                End If
            Case 1, 2
                PAN_STL_CAP.Visible = True
                PAN_CONC_CAP1.Visible = False
                PAN_CONC_CAP2.Visible = False
                LAB_VSTR.Visible = True
                TXT_STR_V.Visible = True

                TXT_VcapX.Text = Math.Round(tempWresults.VxULT(MyN), P3.GeneralInfo.RoundM)
                TXT_VcapY.Text = Math.Round(tempWresults.VyULT(MyN), P3.GeneralInfo.RoundM)
        End Select
        UpdateGridResults(tempWresults, P3.WaleSections, P3.GeneralInfo)


skipit:

    End Sub
    ''' <summary>
    ''' Appends without clearing, so callers clear the list first.
    ''' </summary>
    Private Sub UpdateWaleSections(ByRef Wl As List(Of WaleSection))
        For I = 0 To Wl.Count - 1
            CBX_WaleSections.Items.Add(Wl(I).Name)
        Next
    End Sub
    ''' <summary>
    ''' Builds eight point-load choices: Point Load Type 0 to 5, then entries 6 and 7 with
    ''' descriptive text. Their positions index ImageListPointLoad in
    ''' CBX_LoadingType_SelectedIndexChanged.
    ''' </summary>
    Private Sub RB_PointLoads_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_PointLoads.CheckedChanged
        PAN_OFFSET1.Visible = RB_PointLoads.Checked
        If RB_PointLoads.Checked = True Then
            ' Clearing the items sets SelectedIndex to -1, which the guard in the
            ' SelectedIndexChanged handler ignores.
            CBX_LoadingType.Items.Clear()
            Dim MYS As String = ""


            For I = 0 To 5
                MYS = "Point Load Type " & I
                CBX_LoadingType.Items.Add(MYS)
            Next
            CBX_LoadingType.Items.Add("6: 2 Offset supports")
            CBX_LoadingType.Items.Add("7: Simple span M= R L/4 ")
            CBX_LoadingType.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Builds nine uniform choices, Uniform Type 0 to 8, whose positions index ImageListUniform.
    ''' </summary>
    Private Sub RB_UniformLoads_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_UniformLoads.CheckedChanged
        If RB_UniformLoads.Checked = True Then
            CBX_LoadingType.Items.Clear()
            Dim MYS As String = ""

            For I = 0 To 8
                MYS = "Uniform Type " & I
                CBX_LoadingType.Items.Add(MYS)
            Next
            CBX_LoadingType.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Shows the diagram for the chosen loading type from the image list of the active load kind;
    ''' only point type 6, the two-offset-support case, shows the second offset panel.
    ''' </summary>
    Private Sub CBX_LoadingType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_LoadingType.SelectedIndexChanged
        Dim vindex As Integer = CBX_LoadingType.SelectedIndex
        ' -1 occurs while the items are being cleared or before anything is selected.
        If vindex < 0 Then
            Exit Sub
        End If

        If RB_PointLoads.Checked = True Then
            PictureBox2.Image = ImageListPointLoad.Images(vindex)
            If vindex = 6 Then
                PAN_OFFSET2.Visible = True
            Else
                PAN_OFFSET2.Visible = False
            End If
        End If


        If RB_UniformLoads.Checked = True Then
            PictureBox2.Image = ImageListUniform.Images(vindex)
        End If

    End Sub
    ''' <summary>
    ''' Reverse of Updateform. Any radio state other than the first two options maps to option 2, so
    ''' Ntype and TypeUnbracedY always end as 0, 1 or 2.
    ''' </summary>
    Private Sub getmyform(ByRef MyW As WaleBeam)
        MyW.Name = TXT_Name.Text
        MyW.x = TXT_X.Text
        MyW.z = TXT_Z.Text
        MyW.Index = CBX_WaleSections.SelectedIndex
        MyW.IsPointLoad = RB_PointLoads.Checked
        MyW.BaseType = CBX_LoadingType.SelectedIndex
        MyW.Npercent = CBX_Percent.Text
        MyW.Nuser = TXT_NUser.Text
        MyW.LuserY = TXT_LUser.Text

        If Rb_N0.Checked = True Then
            MyW.Ntype = 0
        ElseIf Rb_NPercentage.Checked = True Then
            MyW.Ntype = 1
        Else
            MyW.Ntype = 2
        End If

        If Rb_sup0.Checked = True Then
            MyW.TypeUnbracedY = 0
        ElseIf Rb_sup1.Checked = True Then
            MyW.TypeUnbracedY = 1
        Else
            MyW.TypeUnbracedY = 2
        End If
        MyW.WalerSectionType = CBX_SectionType.SelectedIndex
        MyW.SupportOffset = TXT_OffsetSup.Text
    End Sub
    Private Sub UpdateGridResults(ByRef MyW As WaleBeam, ByRef WLS As List(Of WaleSection), ByRef MyI As MODprojectInfo.ProjectInformation)
        ' Failures in GenerateGrid are swallowed here, so they never jump to skipit in
        ' UpdateResults and the other result boxes stay filled.
        Try
            MyW.GenerateGrid(DGR_W, WLS, MyI)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Hiding a modal form ends ShowDialog in the constructor, and getvals is set first so that the
    ''' constructor then reads the form back.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click


        getvals = True
        Me.Hide()


    End Sub
    ''' <summary>
    ''' Leaves getvals unchanged, so the constructor does not read the form back.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    ''' <summary>
    ''' The user unbraced length box and its unit label are shown only for support option 2.
    ''' </summary>
    Private Sub Rb_sup2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_sup2.CheckedChanged
        TXT_LUser.Visible = Rb_sup2.Checked
        LAB_L5.Visible = Rb_sup2.Checked
    End Sub

    Private Sub Rb_NPercentage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_NPercentage.CheckedChanged
        CBX_Percent.Visible = Rb_NPercentage.Checked
    End Sub

    Private Sub Rb_Nuser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_Nuser.CheckedChanged
        TXT_NUser.Visible = Rb_Nuser.Checked
        LAB_l3.Visible = Rb_Nuser.Checked
        Label6.Visible = Rb_Nuser.Checked
    End Sub
    ''' <summary>
    ''' Opens the editor for the current section type with the selection clamped to a valid start
    ''' index; for example, -1 with three sections gives Min(-1, 2) = -1, then Max(0, -1) = 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditSection.Click
        Dim vindex As Integer = CBX_WaleSections.SelectedIndex
        Select Case CBX_SectionType.SelectedIndex
            Case 1
                vindex = Math.Min(vindex, Project3D.HydraulicWalers.Count - 1)
                vindex = Math.Max(0, vindex)
                Dim MYF As New FRM_HydraulicWaler(vindex)

                ' Only when the hydraulic editor reports values are the list rebuilt, existing
                ' hydraulic wale segments regenerated and the change flag set.
                If MYF.GetValues = True Then
                    CBX_WaleSections.Items.Clear()

                    For I = 0 To Project3D.HydraulicWalers.Count - 1
                        Me.CBX_WaleSections.Items.Add(Project3D.HydraulicWalers(I).Name)
                    Next
                    ' This selection is overwritten by vindex at the end of the method.
                    CBX_WaleSections.SelectedIndex = Math.Min(MYF.nSelected, Project3D.HydraulicWalers.Count - 1)
                    Dim MyString As String = "Hydraulic wale sections changed. It is recommended that you regenerate hydraulic waler segments."
                    Dim MyWS As New WaleSegment(False, Nothing)
                    ' Segments are regenerated only when hydraulic walers already exist among the
                    ' project's wale segments.
                    If MyWS.HYDwalersExist(Project3D.WaleSegments) Then
                        MyWS.AutoGenerateHYDwale(Project3D.WaleSegments, Project3D)
                    End If
                    WaleSectionsChangedB = True
                    ' The editor may have removed sections, so the index is clamped again to the
                    ' new count. MYF.nSelected is not used: it is the editor's standard-segment
                    ' row (LST_STDL), not a wale section.
                    vindex = Math.Min(vindex, Project3D.HydraulicWalers.Count - 1)
                End If
            Case 0
                vindex = Math.Min(vindex, Project3D.WaleSections.Count - 1)
                vindex = Math.Max(0, vindex)
                Dim MYF As New FRM_WaleSections(vindex)
                ' The list is rebuilt whether or not values changed; only the flag depends on
                ' ValuesChanged.
                If MYF.ValuesChanged = True Then
                    WaleSectionsChangedB = True
                End If
                CBX_WaleSections.Items.Clear()
                UpdateWaleSections(Project3D.WaleSections)
                ' Clamped again because the editor may have shortened the list.
                vindex = Math.Min(vindex, Project3D.WaleSections.Count - 1)

            Case 2
                vindex = Math.Min(vindex, Project3D.TimberWalerSections.Count - 1)
                vindex = Math.Max(0, vindex)
                Dim MYF As New FRM_TimberSection(Project3D.TimberWalerSections, "Timber wale sections")
                If MYF.GetVals = True Then
                    WaleSectionsChangedB = True
                End If
                CBX_WaleSections.Items.Clear()
                UpdateWalerCBX(2)
                vindex = Math.Min(vindex, Project3D.TimberWalerSections.Count - 1)

        End Select


        ' Every branch ends here, and negative results of the Min steps are raised to 0 before the
        ' selection is set.
        vindex = Math.Max(0, vindex)
        CBX_WaleSections.SelectedIndex = vindex

    End Sub
    ''' <summary>
    ''' IsHYD holds the section type index: 1 loads hydraulic walers, 0 wale sections and 2 timber
    ''' sections, each then selecting the first entry; any other value leaves the list empty.
    ''' </summary>
    Private Sub UpdateWalerCBX(ByRef IsHYD As Integer)
        CBX_WaleSections.Items.Clear()
        Select Case IsHYD
            Case 1
                For I = 0 To Project3D.HydraulicWalers.Count - 1
                    CBX_WaleSections.Items.Add(Project3D.HydraulicWalers(I).Name)
                Next
                CBX_WaleSections.SelectedIndex = 0
            Case 0
                For I = 0 To Project3D.WaleSections.Count - 1
                    CBX_WaleSections.Items.Add(Project3D.WaleSections(I).Name)
                Next
                CBX_WaleSections.SelectedIndex = 0

            Case 2
                For I = 0 To Project3D.TimberWalerSections.Count - 1
                    CBX_WaleSections.Items.Add(Project3D.TimberWalerSections(I).Name)
                Next
                CBX_WaleSections.SelectedIndex = 0

        End Select


    End Sub
    ''' <summary>
    ''' VoiceOffForForm stays true from load until the form is hidden.
    ''' </summary>
    Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub
    Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub


    ''' <summary>
    ''' Every change of section type reloads the section list and resets the selection to the first
    ''' entry, which is why Updateform sets Index after the type.
    ''' </summary>
    Private Sub CBX_SectionType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SectionType.SelectedIndexChanged
        With CBX_SectionType
            UpdateWalerCBX(.SelectedIndex)

        End With
    End Sub
End Class
End Namespace
