' Shows a modal editor for one soil reinforcement (a steel strip, geogrid or geotextile) and
' writes the edited values back when the user confirms. Each constructor fills the catalog list
' for the chosen type, loads the reinforcement into the controls with UpdateSoilReinForm, and
' blocks on ShowDialog. After the dialog closes it calls GetSupport to copy the controls back into
' the object, but only if BTNOk_Click set GetValues. The constructors share the section and stage
' fields with later calls, so those fields must be set before the form is filled. Ok and Cancel
' both close the form by hiding it, which lets ShowDialog return.
Imports correlationControl

Namespace DEEPEX2014
Partial Public Class FRM_Soil_Reinforcement
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Edits the reinforcement at index MyCurrentSP in section nSectionCur at stage MyStage. It
    ''' stores these in the form fields that UpdateSoilReinForm and GetSupport read.
    ''' ValuesAreChangedB is set to GetValues only after the dialog has closed.
    ''' </summary>
    Sub New(ByRef MyCurrentSP As Integer, ByVal MyStage As Integer, ByVal nSectionCur1 As Integer, ByRef ValuesAreChangedB As Boolean)
        Dim RV As Integer
        Elegant.Ui.RibbonLicenser.LicenseKey = "YOUR-ELEGANT-UI-LICENSE-KEY"

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Unit labels are set first, so that they show even if the loading below fails.
        UpdateMyUnits(Project3D.GeneralInfo)
        nSectionCur = nSectionCur1
        MyStage1 = MyStage
        MySPindexNew = MyCurrentSP
        Dim i As Integer
        Dim N As Integer
        Dim S As String
        Try
            ' The stored Type picks the catalog that fills CBX_Index: 0 for steel strips, 1 for
            ' geogrids, 2 for geotextiles.
            CBX_Type.SelectedIndex = Project3D.DesignSections(nSectionCur).SoilReinforcements(MyCurrentSP).Type
            Dim AA As Integer = CBX_Type.SelectedIndex
            CBX_Index.Items.Clear()
            Select Case AA
                Case 0
                    ' For an empty catalog, CreateStructuralSections is called with the matching
                    ' type code before the count is read again for the loop.
                    If Project3D.SteelStrips.Count = 0 Then
                        RV = 0
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.SteelStrips.Count - 1
                    For i = 0 To N
                        S = Project3D.SteelStrips(i).Name
                        ' Blank names are written back into the project catalog as the prefix plus
                        ' the index, for example "SteelStrip 3". The list therefore never shows an
                        ' empty entry.
                        If S = "" Then Project3D.SteelStrips(i).Name = "SteelStrip " & i
                        CBX_Index.Items.Add(Project3D.SteelStrips(i).Name)
                    Next
                    ' The width panel is hidden for steel strips because GetSupport takes their
                    ' width from the catalog entry rather than from TXT_b_Geo.
                    PAN_WIDTH.Visible = False
                Case 1
                    If Project3D.GeoGrids.Count = 0 Then
                        RV = 1
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.GeoGrids.Count - 1
                    For i = 0 To N
                        S = Project3D.GeoGrids(i).Name
                        If S = "" Then Project3D.GeoGrids(i).Name = "Geogrid " & i
                        CBX_Index.Items.Add(Project3D.GeoGrids(i).Name)
                    Next
                    PAN_WIDTH.Visible = True
                Case 2
                    If Project3D.Geotextiles.Count = 0 Then
                        RV = 2
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.Geotextiles.Count - 1
                    For i = 0 To N
                        S = Project3D.Geotextiles(i).Name
                        If S = "" Then Project3D.Geotextiles(i).Name = "Geotextile " & i
                        CBX_Index.Items.Add(Project3D.Geotextiles(i).Name)
                    Next
                    PAN_WIDTH.Visible = True
            End Select
        Catch ex As Exception
        End Try
        ' This runs outside the Try, so the form is filled even when the catalog step above threw.
        UpdateSoilReinForm(Project3D.DesignSections(nSectionCur).SoilReinforcements(MyCurrentSP), MyStage1)
        ' The unit suffix is appended to the axis titles once for each new form, for example
        ' "Distance" becomes "Distance (m)".
        CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & " (" & Project3D.GeneralInfo.UnitL & ")"
        CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & " (" & Project3D.GeneralInfo.UnitF & ")"
        Me.ShowDialog()
        ' GetValues is set only by an OK confirmation, so cancelling or declining the reset
        ' warning leaves the reinforcement unchanged.
        If GetValues Then GetSupport(Project3D.DesignSections(nSectionCur).SoilReinforcements(MyCurrentSP), MyStage1, Project3D.DesignSections(nSectionCur).ProjectInfo)
        ValuesAreChangedB = GetValues

    End Sub


    ''' <summary>
    ''' Edits a reinforcement object passed in directly rather than one located through section and
    ''' index. It follows the same fill, show and write-back sequence, using Project3D.GeneralInfo
    ''' for unit conversion.
    ''' </summary>
    Friend Sub New(ByRef o As MOD_SoilReinforcement.SoilReinforcement, ByRef ValuesAreChangedB As Boolean)
        Dim RV As Integer
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        UpdateMyUnits(Project3D.GeneralInfo)
        Try
            Dim i As Integer
            Dim N As Integer
            Dim S As String
            ' Assigning SelectedIndex raises the combo's change handlers, if any, before the list
            ' is refilled below.
            CBX_Type.SelectedIndex = o.Type
            Dim AA As Integer = CBX_Type.SelectedIndex
            CBX_Index.Items.Clear()
            Select Case AA
                Case 0
                    If Project3D.SteelStrips.Count = 0 Then
                        RV = 0
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.SteelStrips.Count - 1
                    For i = 0 To N
                        S = Project3D.SteelStrips(i).Name
                        If S = "" Then Project3D.SteelStrips(i).Name = "SteelStrip " & i
                        CBX_Index.Items.Add(Project3D.SteelStrips(i).Name)
                    Next
                    PAN_WIDTH.Visible = False
                Case 1
                    If Project3D.GeoGrids.Count = 0 Then
                        RV = 1
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.GeoGrids.Count - 1
                    For i = 0 To N
                        S = Project3D.GeoGrids(i).Name
                        If S = "" Then Project3D.GeoGrids(i).Name = "Geogrid " & i
                        CBX_Index.Items.Add(Project3D.GeoGrids(i).Name)
                    Next
                    PAN_WIDTH.Visible = True
                Case 2
                    If Project3D.Geotextiles.Count = 0 Then
                        RV = 2
                        CreateStructuralSections(RV, Project3D)
                    End If
                    N = Project3D.Geotextiles.Count - 1
                    For i = 0 To N
                        S = Project3D.Geotextiles(i).Name
                        If S = "" Then Project3D.Geotextiles(i).Name = "Geotextile " & i
                        CBX_Index.Items.Add(Project3D.Geotextiles(i).Name)
                    Next
                    PAN_WIDTH.Visible = True
            End Select
        Catch ex As Exception
        End Try
        UpdateSoilReinForm(o, MyStage1)
        CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & " (" & Project3D.GeneralInfo.UnitL & ")"
        CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & " (" & Project3D.GeneralInfo.UnitF & ")"
        Me.ShowDialog()
        ' GeneralInfo supplies ConvDX here, whereas the other constructor uses the section's
        ' ProjectInfo.
        If GetValues Then GetSupport(o, MyStage1, Project3D.GeneralInfo)
        ValuesAreChangedB = GetValues

    End Sub
    ''' <summary>
    ''' Copies the project's unit strings onto the unit labels next to each input. Force labels get
    ''' UnitF, length labels get UnitL, and LAB_FL1 gets UnitWL.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim MyUnitD As String = MyI.UnitD
        Dim MyUnitSxx As String = MyI.UnitSxx
        Dim MyUnitA As String = MyI.UnitA
        Dim MyUnitFy As String = MyI.UnitFy
        Dim MyUnitE As String = MyI.UnitE
        Dim MyUnitM As String = MyI.UnitM

        LAB_FL1.Text = MyI.UnitWL
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
        LAB_F5.Text = MyI.UnitF
        LAB_F6.Text = MyI.UnitF
        LAB_F7.Text = MyI.UnitF
        LAB_F10.Text = MyI.UnitF
        LAB_F11.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_b_Geo.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_F21.Text = MyI.UnitF

    End Sub
    ''' <summary>
    ''' Loads one reinforcement into the controls for stage CurStage. It also shows stored analysis
    ''' results when they exist for that stage.
    ''' </summary>
    Private Sub UpdateSoilReinForm(ByVal MySPT As MOD_SoilReinforcement.SoilReinforcement,
                                   ByVal CurStage As Integer)
        Dim MyN As Integer
        ' A missing IsActive array disables the checkbox instead of reading a stage value.
        If MySPT.IsActive IsNot Nothing Then
            CHK_Active.Checked = MySPT.IsActive(CurStage)
        Else
            CHK_Active.Enabled = False
        End If

        Dim nRF As Integer = Project3D.GeneralInfo.RoundF
        MyN = Project3D.GeneralInfo.RoundM
        CBX_Type.SelectedIndex = MySPT.Type
        ' The stored Index is clamped to the last list entry. For example, Index 5 with 3 items
        ' selects item 2, and an empty list gives -1, which means no selection.
        CBX_Index.SelectedIndex = Math.Min(MySPT.Index, CBX_Index.Items.Count - 1)
        If MySPT.Type = 0 Then
            TXT_capLoss.Text = 10
            Txt_RF_I.Text = MySPT.RF_I(CurStage)
            Txt_RF_D.Text = MySPT.RF_D(CurStage)
            Txt_RF_C.Text = MySPT.RF_C(CurStage)
            Label6.Visible = True
        ElseIf MySPT.Type = 1 Then
            TXT_capLoss.Text = MySPT.CapLoss(CurStage)
            Txt_RF_I.Text = MySPT.RF_I(CurStage)
            Txt_RF_D.Text = MySPT.RF_D(CurStage)
            Txt_RF_C.Text = MySPT.RF_C(CurStage)
            Label6.Visible = False
        Else
            TXT_capLoss.Text = MySPT.CapLoss(CurStage)
            Txt_RF_I.Text = MySPT.RF_I(CurStage)
            Txt_RF_D.Text = MySPT.RF_D(CurStage)
            Txt_RF_C.Text = MySPT.RF_C(CurStage)
            Label6.Visible = False
        End If
        CHK_Permanent.Checked = MySPT.IsPermanent
        TXT_Lfix.Text = MySPT.Lfix
        TXT_Lfree.Text = MySPT.Lfree
        TXT_X.Text = MySPT.X
        TXT_Z.Text = MySPT.Z
        TXT_Angle.Text = MySPT.Angle
        TXT_S.Text = MySPT.S
        ' A blank name is replaced by a single space before it is shown, and this also changes the
        ' object itself.
        If MySPT.Name = "" Then MySPT.Name = " "
        TXT_Name.Text = MySPT.Name
        TXT_b_Geo.Text = MySPT.b_Geo
        CHK_UseCapLoss.Checked = MySPT.UseCapacityLoss(CurStage)
        CHB_IsContinuous.Checked = MySPT.IsContinuous
        TXT_capLoss.Text = Math.Round(MySPT.CapLoss(CurStage), 2)
        TXT_FacingStrength.Text = MySPT.FacingStrength

        Try
            ' Results are shown only when the section is calculated, the reinforcement is active
            ' in this stage, and slope stability has been computed for this stage. Any exception
            ' in this block is caught, so the form still opens with the results fields left as
            ' they were.
            If Project3D.DesignSections(nSectionCur).IsCalculated And MySPT.IsActive(CurStage) Then
                If Project3D.DesignSections(nSectionCur).Stages(CurStage).SlopeStabIsCalculated Then
                    TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                    ' Gives the axial force per unit of spacing, for example Fx 120 with S 1.5
                    ' gives 80.
                    TXT_PaxialLF.Text = Math.Round(MySPT.Fx(CurStage) / MySPT.S, 1)
                    LAB_FSgeoUSED.Visible = True
                    LAB_FSgeo.Visible = True
                    LAB_FSgeoUSED.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                    Try
                        LAB_FS_STRused.Text = Math.Round(MySPT.FS_STR(CurStage), 3)
                    Catch ex As Exception
                    End Try

                    TXT_StressCheck.Text = Math.Round(MySPT.StressCheck(CurStage), 3)
                    TXT_StressSTR.Text = Math.Round(MySPT.StressCheckSTR(CurStage), 3)
                    LAB_FSgeo.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                    ' Structural capacities are rounded to one more decimal place than RoundF; the
                    ' other forces use RoundF itself.
                    TXT_PallSTR.Text = Math.Round(MySPT.PallSTR(CurStage), nRF + 1)
                    TXT_PultSTR.Text = Math.Round(MySPT.PultSTR(CurStage), nRF + 1)
                    TXT_Pall.Text = Math.Round(MySPT.Pall(CurStage), nRF)
                    TXT_Pult.Text = Math.Round(MySPT.Pult(CurStage), nRF)
                    TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), nRF)
                    TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), nRF)
                    TXT_FXmax.Text = Math.Round(MySPT.FxMAX(CurStage), nRF)
                    TXT_Rmax.Text = Math.Round(MySPT.Rmax, nRF)
                    TXT_RmaxGlobal.Text = Math.Round(MySPT.RmaxGlobal, nRF)
                    Dim IncludePulloutRes As Boolean = False
                    Dim IncludeVerticalEfStress As Boolean = False
                    Dim IncludePulloutStress As Boolean = False
                    Dim IncludeFstar As Boolean = False
                    ' With all four flags False, no curve is added, and the picker only shows its
                    ' selector.
                    UpdateSoilReinEnvelopeGrid(MySPT, CurStage, IncludePulloutRes, IncludeVerticalEfStress, IncludePulloutStress, IncludeFstar)
                End If
            End If
            If Project3D.DesignSections(nSectionCur).IsCalculated Then
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Builds curves along the reinforcement for stage MyN. The x values are the distances of the
    ''' nodes from the head point (X, Z), and the optional y series are Sv, sFu, Fstar and qU. The
    ''' number of nodes comes from the first dimension of qU, so Xi, Zi and the other arrays must be
    ''' at least that long.
    ''' </summary>
    Private Sub UpdateSoilReinEnvelopeGrid(ByRef S As MOD_SoilReinforcement.SoilReinforcement, ByRef MyN As Integer, ByRef IncludePulloutRes As Boolean, ByRef IncludeVerticalEfStress As Boolean, ByRef IncludePulloutStress As Boolean, ByRef IncludeFstar As Boolean)
        Try
            Dim StopAt As Integer = S.qU.GetUpperBound(0)
            Dim MyD(StopAt) As Double
            Dim Sv(StopAt) As Double
            Dim sFu(StopAt) As Double
            Dim Fstar(StopAt) As Double
            Dim q(StopAt) As Double
            Dim K As Integer
            For K = 0 To StopAt
                ' Gives the straight-line distance from the head to node K. For example, a head at
                ' (10, 5) and a node at (7, 1) give √(9 + 16) = 5.
                MyD(K) = Math.Sqrt((S.X - S.Xi(K)) ^ 2 + (S.Z - S.Zi(K)) ^ 2)
                Sv(K) = S.Sv(K, MyN)
                sFu(K) = S.sFu(K, MyN)
                Fstar(K) = S.Fstar(K, MyN)
                q(K) = S.qU(K, MyN)
            Next
            ' Existing curves are cleared first, so calling this again does not stack duplicate
            ' curves.
            CorrelationValuePicker1.clearCurves()
            If IncludePulloutRes Then
                Dim pulloutResCurve As New GraphCurve("Pullout Resistance at node", Color.Red, MyD, sFu)
                pulloutResCurve.Symbol = ZedGraph.SymbolType.Diamond
                pulloutResCurve.Width = 2.0F
                CorrelationValuePicker1.addCurve(pulloutResCurve, True)
            End If
            If IncludeVerticalEfStress Then
                Dim verticalStressCurve As New GraphCurve("Vertical Effective Stress", Color.Black, MyD, Sv)
                verticalStressCurve.Symbol = ZedGraph.SymbolType.Diamond
                verticalStressCurve.Width = 2.0F
                CorrelationValuePicker1.addCurve(verticalStressCurve, True)
            End If
            If IncludePulloutStress Then
                Dim pulloutStressCurve As New GraphCurve("Pullout Stress", Color.Gray, MyD, q)
                pulloutStressCurve.Symbol = ZedGraph.SymbolType.Diamond
                pulloutStressCurve.Width = 2.0F
                CorrelationValuePicker1.addCurve(pulloutStressCurve, True)
            End If
            If IncludeFstar Then
                Dim fstarCurve As New GraphCurve("Pullout Resistance Factor F*", Color.Blue, MyD, Fstar)
                fstarCurve.Symbol = ZedGraph.SymbolType.Diamond
                fstarCurve.Width = 2.0F
                CorrelationValuePicker1.addCurve(fstarCurve, True)
            End If
            CorrelationValuePicker1.showSelectorOnly(True)
            CorrelationValuePicker1.CurveSelectorVisible = True
            CorrelationValuePicker1.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For a project that already has results, it asks for confirmation in Italian or English,
    ''' depending on LangNumber. On OK it sets GetValues and clears the calculated flags of the
    ''' section and its current stage. On Cancel, GetValues is not set. In every case it refreshes
    ''' the section bitmaps and hides the form.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim S As String
        Dim MyAnswer As Integer
        If IsCalculated Then
            If LangNumber = 1 Then
                S = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                S = S & "Si desidera procedere?"
                MyAnswer = MsgBox(S, vbOKCancel, MyProgName & ":  Avviso")
            Else
                S = "This action will reset project results." & vbCrLf
                S = S & "Do you want to proceed?"
                MyAnswer = MsgBox(S, vbOKCancel, MyProgName & ": WARNING")
            End If
            If MyAnswer = vbOK Then
                GetValues = True
                Project3D.DesignSections(nSectionCur).IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
            End If
        Else
            GetValues = True
        End If
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        ' Hiding the form ends ShowDialog in the constructor, which then decides on write-back.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Closes the form without setting GetValues, so the constructor skips GetSupport.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Copies the controls into MySPT. CDbl and Int throw on text they cannot convert, and there is
    ''' no handler here, so the exception reaches the constructor's caller. Stage-specific values go
    ''' to the stage range chosen by the radio buttons.
    ''' </summary>
    Private Sub GetSupport(ByRef MySPT As MOD_SoilReinforcement.SoilReinforcement,
                           ByVal MyN As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        ' A negative stage skips the IsActive update.
        If MyN >= 0 Then MySPT.IsActive(MyN) = CHK_Active.Checked
        MySPT.Index = CBX_Index.SelectedIndex

        Dim MyN1 As Integer
        Dim MyN2 As Integer
        Dim Lfree As Double = CDbl(TXT_Lfree.Text)
        Dim Lfix As Double = CDbl(TXT_Lfix.Text)
        Dim Angle As Double = CDbl(TXT_Angle.Text)
        Dim MyS As Double = CDbl(TXT_S.Text)
        MySPT.Lfree = Lfree
        MySPT.Lfix = Lfix
        MySPT.Angle = Angle
        MySPT.S = MyS

        MySPT.X = CDbl(TXT_X.Text)
        MySPT.Z = CDbl(TXT_Z.Text)
        Select Case CBX_Type.SelectedIndex
            Case 0
                ' A steel strip's width is the catalog width b converted by ConvDX. For geogrids
                ' and geotextiles the width is typed in, or equals the spacing S when the
                ' reinforcement is continuous.
                MySPT.b_Geo = Project3D.SteelStrips(CBX_Index.SelectedIndex).b * MyI.ConvDX
            Case 1
                If CHB_IsContinuous.Checked = False Then
                    MySPT.b_Geo = CDbl(TXT_b_Geo.Text)
                Else
                    MySPT.b_Geo = CDbl(TXT_S.Text)
                End If
            Case 2
                If CHB_IsContinuous.Checked = False Then
                    MySPT.b_Geo = CDbl(TXT_b_Geo.Text)
                Else
                    MySPT.b_Geo = CDbl(TXT_S.Text)
                End If
        End Select
        ' Angle is in degrees and is measured back from the head point. For example, X 10, Z 5,
        ' Lfree 3, Lfix 4 and Angle 0 give the end of the free length at (7, 5) and the far end at
        ' (3, 5). Angle 90 moves both ends straight down in Z instead.
        MySPT.X1 = MySPT.X - MySPT.Lfree * Math.Cos(MySPT.Angle * Math.PI / 180)
        MySPT.Z1 = MySPT.Z - MySPT.Lfree * Math.Sin(MySPT.Angle * Math.PI / 180)
        MySPT.X2 = MySPT.X - (MySPT.Lfree + MySPT.Lfix) * Math.Cos(MySPT.Angle * Math.PI / 180)
        MySPT.Z2 = MySPT.Z - (MySPT.Lfree + MySPT.Lfix) * Math.Sin(MySPT.Angle * Math.PI / 180)
        MySPT.Type = CBX_Type.SelectedIndex
        MySPT.Index = CBX_Index.SelectedIndex
        MySPT.IsPermanent = CHK_Permanent.Checked
        MySPT.FacingStrength = CDbl(TXT_FacingStrength.Text)
        ' Chooses the stage range: this stage only, the typed From–To stages, or stage 0 through
        ' the typed end stage.
        If RB_PrestThisStage.Checked Then MyN1 = MyN : MyN2 = MyN
        If RB_PrestFromTo.Checked Then MyN1 = Int(TXT_Pr1.Text) : MyN2 = Int(TXT_Pr2.Text)
        If RB_PrestALL.Checked Then MyN1 = 0 : MyN2 = Int(TXT_Pr2.Text)
        ' The end stage is capped at the section's stage count, while the start stage is not
        ' checked.
        MyN2 = Math.Min(MyN2, Project3D.DesignSections(nSectionCur).GetNumberOfStages)

        For K As Integer = MyN1 To MyN2
            MySPT.UseCapacityLoss(K) = CHK_UseCapLoss.Checked
            MySPT.CapLoss(K) = CDbl(TXT_capLoss.Text)
            ' A zero reduction factor falls back to a default: RF_C 2, RF_D 4, RF_I 1.4. For
            ' example, entering 0 for RF_D stores 4 in each stage of the range.
            If CDbl(Txt_RF_C.Text) = 0 Then MySPT.RF_C(K) = 2 Else MySPT.RF_C(K) = CDbl(Txt_RF_C.Text)
            If CDbl(Txt_RF_D.Text) = 0 Then MySPT.RF_D(K) = 4 Else MySPT.RF_D(K) = CDbl(Txt_RF_D.Text)
            If CDbl(Txt_RF_I.Text) = 0 Then MySPT.RF_I(K) = 1.4 Else MySPT.RF_I(K) = CDbl(Txt_RF_I.Text)
        Next
        MySPT.Angle = CDbl(TXT_Angle.Text)
        MySPT.IsContinuous = CHB_IsContinuous.Checked
    End Sub

    ''' <summary>
    ''' Passes the form to MOD_Localization.InitFormLocale.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric and negative text, such as "-0.4", by throwing.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' Text is read late-bound from the sender, so any control with a Text property can be
        ' passed in.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim S As String = sender.Text
        Dim IsNumber As Boolean = IsNumeric(S)
        If IsNumber = False Then
            Throw New Exception("Enter a numeric value")
        Else
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Treats empty input as zero by writing "0" back into the control. It throws only on text that
    ''' IsNumeric rejects, so negative numbers are accepted.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim S As String = sender.Text
            Dim IsNumber As Boolean = IsNumeric(S)
            If IsNumber = False Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub
End Class
End Namespace
