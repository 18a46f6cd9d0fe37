' A modal dialog for editing one soil nail of a design section at a given stage and showing its
' computed results. The main constructor fills the anchor, plate and facing lists from the
' project, loads the nail's inputs and results into the controls, then blocks in ShowDialog. OK
' sets GetValues (after asking whether to reset results when the project is calculated) and hides
' the form; Cancel only hides it. Once the dialog returns, the constructor writes the edits back
' when GetValues is True, repositions the nail and re-examines links. A second constructor only
' builds the controls and hands the form to MOD_Localization with an XML node.
Imports System.Windows.Forms
Imports Networker
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSections

Namespace DEEPEX2014
Partial Public Class FRM_SoilNail
    Inherits System.Windows.Forms.Form


#Region "Design&Graphics"

    ''' <summary>
    ''' This variable Is a boolean that Is set To true when you press "OK"
    ''' </summary>
    ''' <remarks></remarks>
    Public GetValues As Boolean = False

#End Region

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        ' No project data is loaded and the dialog is not shown here; the form and node go to
        ' MOD_Localization.AddControlFormToXml.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' MyCurrentSP is the nail's index in the section's SoilNails. All editing, saving and
    ''' repositioning happen inside this constructor, so a caller only has to create the form.
    ''' </summary>
    Public Sub New(ByRef MyCurrentSP As Integer, MyStage As Integer, nSectionCur1 As Integer, ByRef ValuesAreChangedB As Boolean)
        Elegant.Ui.RibbonLicenser.LicenseKey = "XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX"
        InitializeComponent()
        InitFormLocale()
        UpdateMyUnits(Project3D.GeneralInfo)
        Dim P3 As Project3D_Deep = Project3D
        nSectionCur = nSectionCur1
        ' Inputs, facings and saving use the section returned by GetMyDSparent. The results call
        ' below uses the index as passed in.
        nSectionCur = GetMyDSparent(P3.DesignSections, nSectionCur)
        MyStage1 = MyStage
        MySPindexNew = MyCurrentSP
        Dim i, L As Integer
        Dim MyName As String
        Try
            ' Tiebacks are added in index order, so a combo position equals a tieback index, which
            ' UpdateNailForm relies on. If the array is Nothing, GetUpperBound throws, and the
            ' empty catch leaves the list blank.
            L = Project3D.Tiebacks.GetUpperBound(0)
            For i = 0 To L
                MyName = Project3D.Tiebacks(i).Name
                ' Blank names are written back into the project; for example, tieback 2 becomes
                ' "Anchor 2".
                If MyName = "" Then Project3D.Tiebacks(i).Name = "Anchor " & i
                CBX_Index.Items.Add(Project3D.Tiebacks(i).Name)
            Next
        Catch ex As Exception : End Try
        Try
            ' BearingPlates is read by Count and added in order, so a combo position matches the
            ' nail's PlateIndex.
            L = Project3D.BearingPlates.Count - 1
            For i = 0 To L
                MyName = Project3D.BearingPlates(i).Name
                If MyName = "" Then Project3D.BearingPlates(i).Name = "Bearing Plate " & i
                CBX_Plate.Items.Add(Project3D.BearingPlates(i).Name)
            Next
        Catch ex As Exception : End Try

        CBX_Facings.Visible = True
        ' Entry 0 means "not connected", so facing i sits at combo position i + 1.
        CBX_Facings.Items.Add("Head not connected")
        UpdateNailForm(P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP), MyStage1)
        UpdateNailFormResults(P3.DesignSections(nSectionCur1).SoilNails(MyCurrentSP), MyStage1, P3)
        ' Without facings, the nail is forced to be unconnected with FacingIndex -1, so that the
        ' selection below resolves to entry 0.
        If P3.DesignSections(nSectionCur).SoilNailFacings.Count = 0 Then
            P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).ConnectToFacing = False
            P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).FacingIndex = -1
        Else
            For i = 0 To P3.DesignSections(nSectionCur).SoilNailFacings.Count - 1
                CBX_Facings.Items.Add(P3.DesignSections(nSectionCur).SoilNailFacings(i).Name)
            Next
        End If
        ' An unconnected nail always selects entry 0, even if an old FacingIndex remains. For
        ' example, FacingIndex -1 gives position 0, and facing 0 gives position 1.
        If P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).ConnectToFacing = False Then P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).FacingIndex = -1
        CBX_Facings.SelectedIndex = P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).FacingIndex + 1

        ' Plate and facing controls are hidden only when EnableMSE is False and VersionRelease is
        ' True.
        If Not EnableMSE And VersionRelease Then
            LAB_ConnectOptions.Visible = False
            CBX_Facings.Visible = False
            Label37.Visible = False
            CBX_Plate.Visible = False
            BTN_EditPlateSection.Visible = False
            GRB_Bearing.Visible = False
            GRB_PlateSTR.Visible = False
            GroupBox4.Visible = False
        End If

        ' This call blocks until OK or Cancel hides the form. Everything after it runs once the
        ' user has finished.
        ShowDialog()

        If GetValues = True Then
            ' GetSupport receives the nail, the stage and the project; it only runs when OK was
            ' confirmed.
            GetSupport(P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP), MyStage1, P3)
            If P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).ConnectToFacing = True Then
                Try
                    ' The connected nail is placed against the facing at its FacingIndex. Any
                    ' exception is swallowed, so the nail keeps the values set by GetSupport.
                    P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).RepositionNailOnFacing(P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP), P3.DesignSections(nSectionCur).SoilNailFacings(P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).FacingIndex), 0, P3.DesignSections(nSectionCur), Project3D)
                Catch ex As Exception : End Try
            Else
                Try
                    P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP).RepositionNail(P3.DesignSections(nSectionCur).SoilNails(MyCurrentSP), P3.DesignSections(nSectionCur), MyStage, 0, Project3D)
                Catch ex As Exception : End Try
            End If
            ' Links are re-examined for the section after either kind of repositioning.
            ExamineAllLinks(nSectionCur, P3.DesignSections)
        End If
    End Sub

    ''' <summary>
    ''' Copies the project's unit strings into the unit labels next to the fields.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As MODprojectInfo.ProjectInformation)
        Dim Myu1 As String = MyI.UnitI
        Dim Myu2 As String = MyI.UnitSxx
        Dim Myu3 As String = MyI.UnitA
        Dim MyU4 As String = MyI.UnitFy
        Dim MyU5 As String = MyI.UnitE
        Dim myu6 As String = MyI.UnitM
        LAB_FL1.Text = MyI.UnitWL
        LAB_FL2.Text = MyI.UnitWL
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
        LAB_F5.Text = MyI.UnitF
        LAB_F6.Text = MyI.UnitF
        LAB_F7.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        LAB_F13.Text = MyI.UnitF
        LAB_F14.Text = MyI.UnitF
        LAB_F9.Text = MyI.UnitF
        LAB_F10.Text = MyI.UnitF
        LAB_F11.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        LAB_F13.Text = MyI.UnitF
        LAB_F15.Text = MyI.UnitF
        LAB_F16.Text = MyI.UnitF

        LAB_M1.Text = myu6
        LAB_M2.Text = myu6
        LAB_M3.Text = myu6

        LAB_M12.Text = myu6
        LAB_M13.Text = myu6
        LAB_M14.Text = myu6

        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL

        LAB_L7.Text = MyI.UnitD
        LAB_L8.Text = MyI.UnitL
        ' The area unit is the length unit followed by "2"; for example, "m" becomes "m2".
        LAB_A1.Text = MyI.UnitL & "2"
        LAB_DX1.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD
    End Sub

    ''' <summary>
    ''' Loads the nail's input values for the given stage into the edit controls.
    ''' </summary>
    Private Sub UpdateNailForm(MySPT As SoilNail, CurStage As Integer)

        CHK_Active.Checked = MySPT.IsActive(CurStage)
        Dim RoundF As Integer = Project3D.GeneralInfo.RoundF
        Dim RoundM As Integer = Project3D.GeneralInfo.RoundM

        ' These indexes rely on the list order built in the constructor. A value of -1 clears the
        ' selection.
        CBX_Index.SelectedIndex = MySPT.TiebackIndex
        CBX_Plate.SelectedIndex = MySPT.PlateIndex
        ' The External box shows the inverse of ExamineInternal.
        If MySPT.ExamineInternal = False Then
            CHK_External.Checked = True
        Else
            CHK_External.Checked = False
        End If
        CHK_Permanent.Checked = MySPT.IsPermanent
        TXT_Lfix.Text = MySPT.Lfix
        TXT_Lfree.Text = MySPT.Lfree
        TXT_X.Text = MySPT.X
        TXT_Z.Text = MySPT.Z
        TXT_Angle.Text = MySPT.Angle
        TXT_S.Text = MySPT.S
        ' A blank name is replaced by a single space, and this is stored back on the nail.
        If MySPT.Name = "" Then MySPT.Name = " "
        TXT_Name.Text = MySPT.Name
        TXT_AngleB.Text = MySPT.AnglePlate
        ''results
        CHK_IncludeShear.Checked = MySPT.IncludeShear
        CHK_UseCapLoss.Checked = MySPT.UseCapacityLoss(CurStage)
        CHK_UsePercentageLoss.Checked = MySPT.UsePercentageLoss
        ' Capacity loss is shown to 2 decimals and corroded thickness to 4 decimals.
        TXT_capLoss.Text = Math.Round(MySPT.CapLoss(CurStage), 2)
        TXT_tLoss.Text = Math.Round(MySPT.Tcorroded(CurStage), 4)

    End Sub

    ''' <summary>
    ''' Fills the result fields, the envelope graph and the results grid from the nail's stored
    ''' values for the stage.
    ''' </summary>
    Private Sub UpdateNailFormResults(MySPT As SoilNail, CurStage As Integer, ByRef P3 As Project3D_Deep)

        CHK_Active.Checked = MySPT.IsActive(CurStage)
        Dim RoundF As Integer = Project3D.GeneralInfo.RoundF
        Dim RoundM As Integer = Project3D.GeneralInfo.RoundM

        ' Any exception stops the remaining fills without a message, and the fields already filled
        ' stay as they are.
        Try
            ' Detailed results need three things: the section is calculated, the nail is active at
            ' this stage, and slope stability is calculated for the stage.
            If P3.DesignSections(nSectionCur).IsCalculated = True And MySPT.IsActive(CurStage) = True Then

                If P3.DesignSections(nSectionCur).Stages(CurStage).SlopeStabIsCalculated = True Then
                    TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                    ' The force per unit spacing is Fx divided by S; for example, Fx 120 and S 1.5
                    ' give 80.
                    TXT_PaxialLF.Text = Math.Round(MySPT.Fx(CurStage) / MySPT.S, 1)
                    ' The lateral force fields and their labels are hidden in this branch.
                    TXT_Flat.Visible = False
                    TXT_FlatLF.Visible = False
                    Label9.Visible = False
                    Label15.Visible = False
                    LAB_FL2.Visible = False
                    LAB_F9.Visible = False
                    LAB_FSgeoUSED.Visible = True
                    LAB_FSgeo.Visible = True
                    LAB_FSgeoUSED.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                    ' This has its own catch, so a failure here does not skip the fields that
                    ' follow.
                    Try
                        LAB_FS_STRused.Text = Math.Round(MySPT.FS_STR(CurStage), 3)
                    Catch ex As Exception : End Try

                    TXT_StressCheck.Text = Math.Round(MySPT.StressCheck(CurStage), 3)
                    TXT_StressSTR.Text = Math.Round(MySPT.StressCheckSTR(CurStage), 3)
                    TXT_StressSTRV.Text = Math.Round(MySPT.StressCheckSTRV(CurStage), 3)
                    LAB_FSgeo.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                    TXT_PallSTR.Text = Math.Round(MySPT.PallSTR(CurStage), RoundF)
                    TXT_PultSTR.Text = Math.Round(MySPT.PultSTR(CurStage), RoundF)
                    TXT_Pall.Text = Math.Round(MySPT.Pall(CurStage), RoundF)
                    TXT_Pult.Text = Math.Round(MySPT.Pult(CurStage), RoundF)
                    TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), RoundF)
                    TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), RoundF)
                    ''maximum facing shear for bearing plate check
                    TXT_FXmax.Text = Math.Round(MySPT.FxMAX(CurStage), RoundF)
                    TXT_Rmax.Text = Math.Round(MySPT.Rmax, RoundF)
                    TXT_RmaxGlobal.Text = Math.Round(MySPT.RmaxGlobal, RoundF)

                    If MySPT.ConnectToFacing = True Then

                        GRB_PlateSTR.Visible = True
                        Label30.Visible = True
                        TXT_PlateSTR.Visible = True
                        LAB_F13.Visible = True

                        TXT_PlateSTR.Text = Math.Round(MySPT.PlateBearingStrengthSTR(CurStage), RoundF)
                        ' The factored punching value is strength times ratio; for example, 200 ×
                        ' 0.5 gives 100.
                        TXT_PunchFactored.Text = Math.Round(MySPT.PlateBearingStrengthSTR(CurStage) * MySPT.PlateRATP(CurStage), RoundF)
                        TXT_RatP.Text = Math.Round(MySPT.PlateRATP(CurStage), 3)
                        ' A ratio above 0.9 is drawn in red; for example, 0.95 is red and 0.9 is
                        ' not.
                        If MySPT.PlateRATP(CurStage) > 0.9 Then TXT_RatP.ForeColor = Drawing.Color.Red
                        TXT_PunchBaseA.Text = Math.Round(MySPT.PlatePunchingArea(CurStage), 2)
                        TXT_PunchingDepth.Text = Math.Round(MySPT.PlatePunchingDistance(CurStage), Project3D.GeneralInfo.RoundDX)
                        TXT_PunchPER.Text = Math.Round(MySPT.PlatePunchingPerimeter(CurStage), Project3D.GeneralInfo.RoundDX)
                    Else
                        GRB_Bearing.Visible = True
                        TXT_PcapBearingGEO.Text = Math.Round(MySPT.PlateBearingStrengthGEO(CurStage), RoundF)
                    End If

                    ' Plate bending values get four more decimals than moments; for example,
                    ' RoundM 2 gives 6.
                    TXT_PlateMcap.Text = Math.Round(MySPT.PlateBendingStrength(CurStage), RoundM + 4)
                    TXT_MplateBending.Text = Math.Round(MySPT.PlateBendingM(CurStage), RoundM + 4)

                    UpdateNailEnvelopeGrid(MySPT, CurStage)
                    TXT_Poface.Text = Math.Round(MySPT.SFdistributeMOB(0, CurStage), RoundF)

                    ' Mod_Math.Array_FindMax finds the largest mobilized force in FXmobilized for
                    ' the stage.
                    TXT_PmaxMob.Text = Math.Round(Mod_Math.Array_FindMax(MySPT.FXmobilized, CurStage), RoundF)

                End If

            End If

            ' The grid is filled whenever the section is calculated, even if the nail is inactive
            ' or slope stability is not calculated.
            If P3.DesignSections(nSectionCur).IsCalculated = True Then

                MySPT.PassResultsToGrid(DGR, False, P3.DesignSections(nSectionCur).ProjectInfo, P3.DesignSections(nSectionCur))

            End If


        Catch ex As Exception : End Try


    End Sub

    ''' <summary>
    ''' Draws the nail's envelope curves for stage MyN into CorrelationValuePicker1 and adds units
    ''' to the axis titles.
    ''' </summary>
    Private Sub UpdateNailEnvelopeGrid(ByRef S As SoilNail, ByRef MyN As Integer)

        Try
            S.GenerateEnvelopeGraphs(CorrelationValuePicker1, MyN, False, Project3D.GeneralInfo)

            ' The titles are appended to with +=, so every call adds another unit suffix.
            CorrelationValuePicker1.XAxisTitle += " (" & Project3D.GeneralInfo.UnitL & ")"
            CorrelationValuePicker1.YAxisTitle += " (" & Project3D.GeneralInfo.UnitF & ")"

            CorrelationValuePicker1.showSelectorOnly(True)

            CorrelationValuePicker1.CurveSelectorVisible = True

            CorrelationValuePicker1.Enabled = True
        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Decides whether the constructor should apply the edits, then ends the dialog.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        Dim MyString As String
        Dim DRet As Integer
        Dim P3 As Project3D_Deep = Project3D
        If IsCalculated = True Then
            If LangNumber = 1 Then
                ' When LangNumber is 1, the Italian text is used; otherwise, the English text.
                MyString = "Questa azione cancellerà i risultati dell' analisi precedente." & ControlChars.NewLine
                MyString += "Si desidera procedere?"
                DRet = MsgBox(MyString, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                MyString = "This action will reset project results." & ControlChars.NewLine
                MyString += "Do you want to proceed?"
                DRet = MsgBox(MyString, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            ' On Cancel, GetValues stays False and no edits are applied.
            If DRet = MsgBoxResult.Ok Then
                GetValues = True
                ' Only the section flag and the flag of its StageCur stage are cleared, not the
                ' flag of the stage being edited.
                P3.DesignSections(nSectionCur).IsCalculated = False

                P3.DesignSections(nSectionCur).Stages(P3.DesignSections(nSectionCur).StageCur).IsCalculated = False

            End If
        Else
            GetValues = True
        End If
        ' The bitmaps are refreshed even when the user cancels the reset prompt.
        UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)
        ' Hiding the form ends ShowDialog and returns control to the constructor, which reads
        ' GetValues.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetValues stays False, so the constructor applies no changes.
        Me.Hide()
    End Sub

End Class
End Namespace
