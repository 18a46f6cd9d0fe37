' Edits a design section's soil estimation settings and can also rebuild soils directly from CPT
' or SPT records. The constructor that takes a section number loads the stored settings into the
' controls with updateFRM and shows the form modally. OK and Cancel only hide the form, and OK
' alone sets getVals. When getVals is set, getFRM writes the values back to the parent section and
' to every section linked to it, and their calculated results are reset. The reset button acts at
' once on the current control values, whether or not OK is pressed later.
Imports System.Windows.Forms
Namespace DEEPEX2014
Public Class FRM_SoilEstimateEquations

#Region "Variables"


    Public getVals As Boolean
    Public IsCPT As Boolean

#End Region
#Region "Initializer"
    ''' <summary>
    ''' Builds and localizes the controls and records them into the given XML node, without reading
    ''' project data or showing the form.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' nDES is first resolved to its parent design section DSP, and every read and write below uses
    ''' DSP rather than nDES.
    ''' </summary>
    Sub New(ByRef nDES As Integer, Optional IsCPTB As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        IsCPT = IsCPTB
        Dim DSP As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDES)
        PAN_CPT.Visible = IsCPT
        If IsCPTB Then
            LAB_L1.Text = Project3D.GeneralInfo.UnitL
            LAB_L2.Text = Project3D.GeneralInfo.UnitL
            CBX_CPT.Items.Clear()
            If Project3D.CPTlogs.Count > 0 Then
                For i As Integer = 0 To Project3D.CPTlogs.Count - 1
                    CBX_CPT.Items.Add(Project3D.CPTlogs(i).Name)
                Next
                ' The first log is the default, replaced by the section's stored CPTindex when
                ' that is not negative.
                CBX_CPT.SelectedIndex = 0
                If Project3D.DesignSections(DSP).CPTindex >= 0 Then
                    CBX_CPT.SelectedIndex = Project3D.DesignSections(DSP).CPTindex
                End If
            Else
                ' Without logs a placeholder text fills the list and the reset button is disabled,
                ' so no estimation can start from an empty list.
                CBX_CPT.Items.Add("CPT logs have not been defined")
                BTN_ResetSoils.Enabled = False
            End If
            ' The default heights are 3 and 6, or 0.9 and 2 when UnitSystem is above 1.
            Dim hos As Double = 3
            Dim hm As Double = 6
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                hos = 0.9
                hm = 2
            End If
            TXT_Hmin.Text = hos
            TXT_H2.Text = hm
            ' In CPT mode the three estimate boxes are locked, but updateFRM below still reloads
            ' their checked state from the stored settings.
            CHK_EstimateE.Checked = True
            CHK_EstimateKo.Checked = True
            CHK_EstimateSu.Checked = True
            CHK_EstimateE.Enabled = False
            CHK_EstimateKo.Enabled = False
            CHK_EstimateSu.Enabled = False
        Else
            ' The hidden CPT panel's height is removed so the form has no empty gap.
            Me.Height = Me.Height - PAN_CPT.Height
        End If
        updateFRM(Project3D.DesignSections(DSP).Soil_Equation)
        ' Blocks until OK or Cancel hides the form, and only then is getVals checked.
        Me.ShowDialog()
        If getVals Then
            Me.getFRM(Project3D.DesignSections(DSP).Soil_Equation)
            MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(DSP), False)
            ' An upper bound of 0 means there is a single section, so no other section can link to
            ' it.
            If Project3D.DesignSections.GetUpperBound(0) = 0 Then Exit Sub
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                ' Sections linked to DSP receive the same values from the controls and are reset,
                ' keeping them in step with their parent.
                If i <> DSP AndAlso Project3D.DesignSections(i).LinkToDesignSection Then
                    If Project3D.DesignSections(i).LinkIndex = DSP Then
                        Me.getFRM(Project3D.DesignSections(i).Soil_Equation)
                        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(i), False)
                    End If
                End If
            Next
        End If

    End Sub
#End Region

#Region "Events"

    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click


        ' Marks the dialog as accepted before Hide ends ShowDialog in the constructor.
        getVals = True

        Me.Hide()


    End Sub
    ''' <summary>
    ''' The stored integer settings map directly to combo box indices, so each value must be a valid
    ''' index for its list.
    ''' </summary>
    Private Sub updateFRM(ByRef s As Soil_Equations)
        CBX_SoilFriction.SelectedIndex = s.SoilFrictionSPT_Equation
        CHK_EstimateSu.Checked = s.EstimateSu_FromSPT
        CHK_EstimateKo.Checked = s.EstimateKoOCR_FromSPT
        TXT_PERCENT.Text = s.RANGE_PERCENT
        CHK_EstimateE.Checked = s.EstimateE_FromSPT
        CBX_CPT_METHOD.SelectedIndex = s.CPT_AnalysisMode
    End Sub
    Private Sub getFRM(ByRef s As Soil_Equations)
        s.SoilFrictionSPT_Equation = CBX_SoilFriction.SelectedIndex
        s.EstimateSu_FromSPT = CHK_EstimateSu.Checked
        s.EstimateKoOCR_FromSPT = CHK_EstimateKo.Checked
        ' CDbl raises an exception if the percent box holds non-numeric text.
        s.RANGE_PERCENT = CDbl(TXT_PERCENT.Text)
        s.EstimateE_FromSPT = CHK_EstimateE.Checked
        s.CPT_AnalysisMode = CBX_CPT_METHOD.SelectedIndex
    End Sub

    Private Sub BTNcancel_Click(sender As Object, e As EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load

        ' The flag is raised on load and cleared in Form_VisibleChanged when the form is hidden.
        VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Not Me.Visible Then VoiceOffForForm = False

    End Sub
    Private Sub BTN_ResetSoils_Click(sender As Object, e As EventArgs) Handles BTN_ResetSoils.Click
        Dim myString As String
        Dim DTitle As String

        If IsCPT Then
            myString = "This action will permanently replace many soil properties with estimated" &
                               " properties from CPT records." &
                               "Do you want to proceed?"
            DTitle = MyProgName & ":  Warning"
            If Project3D.CPTlogs.Count = 0 Then
                myString = "CPT Records are not defined, estimation cannot proceed."
                MsgBox(myString, MsgBoxStyle.OkOnly, MyProgName & ":  No CPT logs")
                Exit Sub
            End If
            If MsgBox(myString, vbYesNo, DTitle) = vbNo Then Exit Sub
            ' The boring is taken from the section nDesignSection, not from the section passed to
            ' the constructor.
            Dim ib As Integer = Project3D.DesignSections(nDesignSection).BoringIndex

            Dim CPT As New CPTprofiler
            ' Profiler thresholds are read straight from the text boxes, and any non-numeric entry
            ' raises an exception.
            CPT.RANGE_PERCENT = CDbl(TXT_PERCENT.Text)
            CPT.HsameLayer = CDbl(TXT_H2.Text)
            CPT.HlayerMax = CDbl(TXT_Hmin.Text)
            CPT.Su_Difference = CDbl(TXT_SuDiff.Text)
            CPT.FR_Difference = CDbl(TXT_FR_Change.Text)
            Dim ClearBorings As Boolean = False
            myString = "Would you like to replace all existing soil properties and boreholes?"
            DTitle = MyProgName & ":  Warning"
            If MsgBox(myString, vbYesNo, DTitle) = vbYes Then ClearBorings = True
            ' Estimation works on a copy of the section's boring, so the stored boring changes
            ' only when the result is written back below.
            Dim newBoring As New Boring(False, False)
            Project3D.Borings(ib).CopyTo(newBoring, False, False)
            Dim ysur As Double = Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).Y

            Dim iCPT As Integer = CBX_CPT.SelectedIndex
            ' A selection of -1 or one beyond the log list falls back to the first log.
            If iCPT < 0 OrElse iCPT >= Project3D.CPTlogs.Count Then iCPT = 0
            CPT.SetSoilTypesAndBoring(ysur, Project3D.Soils, Project3D.CPTlogs(iCPT), newBoring, Project3D.DesignSections(0).Staging(0).Water.g, Project3D.GeneralInfo,
                                  ClearBorings, True)
            ' Replacing everything overwrites the boring at index 1 and keeps only indices 0 and
            ' 1. For example, 5 borings become 2 through RemoveRange(2, 3). Every section is then
            ' pointed at boring 1.
            If ClearBorings Then
                ib = 1
                newBoring.CopyTo(Project3D.Borings(1), False, False)
                If Project3D.Borings.Count > 1 Then
                    Project3D.Borings.RemoveRange(2, Project3D.Borings.Count - 2)
                End If
                For i As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)

                    Project3D.DesignSections(i).BoringIndex = 1

                Next
            Else
                ' The name is numbered from the count. With 3 borings it becomes "B-4", is added
                ' at index 3, and is assigned to the parent section.
                newBoring.Name = "B-" & (Project3D.Borings.Count + 1)
                Project3D.Borings.Add(newBoring)
                Dim idsp As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
                Project3D.DesignSections(idsp).BoringIndex = (Project3D.Borings.Count - 1)
                ib = Project3D.DesignSections(idsp).BoringIndex
            End If
            MsgBox(lstr(5208) & vbCrLf & "Boring: " & Project3D.Borings(ib).Name, MsgBoxStyle.OkOnly, "DeepEX 2018: Note")
        Else
            myString = "This action will permanently replace many soil properties with estimated" &
                              " properties from all SPT records." &
                              "Do you want to proceed?"
            DTitle = MyProgName & ":  Warning"
            If Project3D.SPT_Records.Count = 0 Then
                myString = "SPT Records are not defined, estimation cannot proceed."
                MsgBox(myString, MsgBoxStyle.OkOnly, MyProgName & ":  No SPT records")
                Exit Sub
            End If
            If MsgBox(myString, vbYesNo, DTitle) = vbNo Then Exit Sub
            ' A new settings object filled from the current controls drives SPT estimation for all
            ' sections, so unsaved dialog edits are used here.
            Dim s As New Soil_Equations
            Me.getFRM(s)
            DeepCommandCenter.EstimateSoilLayersFromSPT_AllDS(Project3D.DesignSections, Project3D.Borings, Project3D.SPT_Records, s, Project3D.Soils, Project3D)
            myString = "Would you like to open the soil type dialog to review properties?"
            DTitle = MyProgName & ":  Warning"
            If MsgBox(myString, vbYesNo, DTitle) = vbYes Then
                ' Opens the soil dialog for review, with nDesignSection and 1 as its first two
                ' arguments.
                Dim SD As New SoilData(nDesignSection, 1, False)
                SD.ShowDialog()
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
