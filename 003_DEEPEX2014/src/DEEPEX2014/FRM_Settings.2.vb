Imports Elegant.Ui


Namespace DEEPEX2014
Partial Public Class FRM_Settings
    Inherits System.Windows.Forms.Form

    Private Sub UpdateMyForm(ByRef MyP As FRM_Settings, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySizeStandard1 As Integer)

        Me.TXT_DefaultCompany.Text = DefaultCompany
        Me.TXT_DefaultEngineer.Text = DefaultEngineer

        ' Maps unit system 1 to 6 onto the radio buttons. Any other value leaves them as they
        ' were.
        If MyI.UnitSystem = 1 Then MyP.RB_English.Checked = True
        If MyI.UnitSystem = 2 Then MyP.RB_Metric.Checked = True
        If MyI.UnitSystem = 3 Then MyP.RB_Metric1.Checked = True
        If MyI.UnitSystem = 4 Then MyP.RB_Metric2.Checked = True
        If MyI.UnitSystem = 5 Then MyP.RB_Metric3.Checked = True
        If MyI.UnitSystem = 6 Then MyP.RB_Metric4.Checked = True

        Me.CHK_AutoSave.Checked = AutoSave
        Me.TXT_AutoSave.Text = AutoSaveTime

        Me.CHK_ShowSummary.Checked = Show_AnalysisSummary
        Me.CHK_ShowAxes.Checked = ShowAxes
        Me.CHK_ShowKaKp.Checked = Show_KpKaValues
        Me.CHK_ShowSoilInfo.Checked = Show_Soil_CF

        ' Only sets the box. It is never cleared here when ShowBoringOnSide is below
        ' BoringShow_OnSide.
        If Not ShowBoringOnSide < BoringShow_OnSide Then Me.CHK_ShowBoringOnSide.Checked = True
        Me.CHK_ShowAssumptions.Checked = Show_Assumptions

        Me.TXT_Fonts.Text = MyFontMedium.FontFamily.Name.ToString
        Me.CBX_FontSizeR.Text = MyFontMedium.Size.ToString
        Me.CBX_FontSizeS.Text = MyFontSmall.Size.ToString
        Me.CBX_FontSizeL.Text = MyFontLarge.Size.ToString
        Me.TOG_FontLBold.Pressed = MyFontLarge.Bold


        Me.CHK_UseMetricSteelDatabase.Checked = ReadMetricSteelMemberDatabase
        Me.CBX_SizeStandard.SelectedIndex = MySizeStandard1

        Me.CHK_SaveInWorkDirectory.Checked = UseWorkDirectory

        GeneralCodeModes(0).UpdateList(Me.CBX_CodeModeIndex, GeneralCodeModes)
        Me.CHK_UseCode.Checked = UseCodeMode

        ' An out-of-range CodeModeIndex is ignored and the previous selection stays.
        Try
            Me.CBX_CodeModeIndex.SelectedIndex = CodeModeIndex
        Catch ex As Exception

        End Try

        Dim MyCodeCanBeApplied As Boolean = False


        Try
            ' Any exception, such as a bad CodeModeIndex, counts as the code mode not being
            ' applicable.
            MyCodeCanBeApplied = GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, GeneralCodeModes(CodeModeIndex), False)

        Catch ex As Exception
            MyCodeCanBeApplied = False
        End Try


        ' The combo's enabled state is changed only while UseCodeMode is on.
        If UseCodeMode Then Me.CBX_CodeModeIndex.Enabled = MyCodeCanBeApplied


        Try
            Me.TXT_DefaultDirectory.Text = WorkDirectory
        Catch ex As Exception
            Me.TXT_DefaultDirectory.Text = ""
        End Try


        Try
            UpdateDesignCodes(SteelCodeIndexTemp, ConcCodeIndexTemp)
        Catch ex As Exception
        End Try


        'DRAWING FORMAT
        Dim MyIndex As Integer

        Try
            MyIndex = 0

            ' Entry 8 drives the moment diagram style. An unmatched type gives index 0.
            Select Case DrawResultsSettings(8).CustomType
                Case ItemsDrawType.ForcesDiagramEnvelop
                    MyIndex = 0
                Case ItemsDrawType.ForcesDiagramProgressive
                    MyIndex = 1
                Case ItemsDrawType.ForcesDiagramMinMax
                    MyIndex = 2
            End Select
            Me.CBX_Moment.SelectedIndex = MyIndex
        Catch ex As Exception

        End Try

        Dim MyShowArrows As Boolean

        Try
            Dim MyId As Integer = 0

            ' MyCodeCanBeApplied is reused for FillSeries. If this read throws, it keeps the
            ' code-mode result from above.
            MyCodeCanBeApplied = DrawResultsSettings(MyId).FillSeries
            MyShowArrows = DrawResultsSettings(MyId).ShowArrows

        Catch ex As Exception

        End Try

        MyIndex = 0

        ' Fill with arrows gives 2, fill only gives 3, arrows only gives 1, and neither gives 0.
        If MyCodeCanBeApplied And MyShowArrows Then
            MyIndex = 2
        ElseIf MyCodeCanBeApplied And Not MyShowArrows Then
            MyIndex = 3
        ElseIf Not MyCodeCanBeApplied And Not MyShowArrows Then
            MyIndex = 0
        ElseIf Not MyCodeCanBeApplied And MyShowArrows Then
            MyIndex = 1
        End If
        Me.CBX_Pressure.SelectedIndex = MyIndex

        MyIndex = 0
        Dim MyStackL As Integer
        Dim MyStackR As Integer

        Try
            MyStackL = Project3D.DesignSections(nDesignSection).StackDiagramsTypeL
            MyStackR = Project3D.DesignSections(nDesignSection).StackDiagramsTypeR

        Catch ex As Exception

        End Try

        ' L = -1, R = 1 gives 1; both -1 gives 2; both 1 gives 3; both 0 gives 4; anything else
        ' gives 0. If the read fails, both stay 0 and the index is 4.
        If MyStackL = -1 And MyStackR = 1 Then
            MyIndex = 1
        ElseIf MyStackL = -1 And MyStackR = -1 Then
            MyIndex = 2
        ElseIf MyStackL = 1 And MyStackR = 1 Then
            MyIndex = 3
        ElseIf MyStackL = 0 And MyStackR = 0 Then
            MyIndex = 4
        End If
        Me.CBX_Graphs.SelectedIndex = MyIndex

        Me.TXT_Paratie.Text = PARATIE_FOLDER_LEG

    End Sub

    Private Sub Button1_Click(sender As Object, MyE As EventArgs) Handles Button1.Click

        Dim MyP As String = MyProjectFilename



        'UPDATE COMPANY and ENGINEER

        If Me.TXT_DefaultCompany.Text = "" Then Me.TXT_DefaultCompany.Text = " "
        If Me.TXT_DefaultEngineer.Text = "" Then Me.TXT_DefaultEngineer.Text = " "

        ' Company is copied to MyInfo, ProjectInfo and GeneralInfo of the current section. Nothing
        ' is written to the defaults file here.
        Project3D.DesignSections(nDesignSection).MyInfo.Company = Me.TXT_DefaultCompany.Text
        Project3D.DesignSections(nDesignSection).ProjectInfo.Company = Project3D.DesignSections(nDesignSection).MyInfo.Company
        Project3D.GeneralInfo.Company = Project3D.DesignSections(nDesignSection).MyInfo.Company

        DefaultEngineer = Me.TXT_DefaultEngineer.Text


        ResetDefault = True

        LangNumber = Me.LST_Lang.SelectedIndex


        If Me.TXT_Paratie.Text = "" Then Me.TXT_Paratie.Text = " "
        PARATIE_FOLDER_LEG = Me.TXT_Paratie.Text

    End Sub

    Private Sub SaveDefault()

        Dim MyR As String

        Dim MyLine As String = ""
        ' Starts at 1, so English is saved when no unit button is checked. If several are checked,
        ' the last checked one wins.
        Dim UnitSystem As Integer = 1

        ' Empty fields become a single space, which also changes the text shown in the boxes.
        If Me.TXT_DefaultCompany.Text = "" Then Me.TXT_DefaultCompany.Text = " "
        If Me.TXT_DefaultEngineer.Text = "" Then Me.TXT_DefaultEngineer.Text = " "


        Project3D.DesignSections(nDesignSection).MyInfo.Company = Me.TXT_DefaultCompany.Text
        DefaultCompany = Project3D.DesignSections(nDesignSection).MyInfo.Company
        DefaultEngineer = Me.TXT_DefaultEngineer.Text

        LangNumber = Me.LST_Lang.SelectedIndex


        Project3D.GeneralInfo.Company = DefaultCompany
        Project3D.GeneralInfo.Engineer = DefaultEngineer

        'PARAMETERS

        If RB_English.Checked Then UnitSystem = 1
        If RB_Metric.Checked Then UnitSystem = 2
        If RB_Metric1.Checked Then UnitSystem = 3
        If RB_Metric2.Checked Then UnitSystem = 4
        If RB_Metric3.Checked Then UnitSystem = 5
        If RB_Metric4.Checked Then UnitSystem = 6

        MyLine += Project3D.DesignSections(nDesignSection).MyInfo.Company + vbNewLine
        MyLine += DefaultEngineer + vbNewLine
        MyLine += LangNumber & vbNewLine
        MyLine += UnitSystem & vbNewLine


        Show_AnalysisSummary = Me.CHK_ShowSummary.Checked

        If Me.TXT_Paratie.Text = "" Then Me.TXT_Paratie.Text = " "
        PARATIE_FOLDER_LEG = Me.TXT_Paratie.Text


        MyR = ParentDirectory + "TXTdata\Default.def"
        Dim MyDocuments As String = GetDeepEXDocumentsFolder()
        MyR = MyDocuments + "\" + TemporaryFilesDirectory + "DEFAULT\Default.def"


        Try
            ' OpenMode.Output replaces the whole file with the four lines. File number 100 is the
            ' same one OpenDefault uses.
            FileOpen(100, MyR, OpenMode.Output)
            PrintLine(100, MyLine)
            FileClose(100)
        Catch ex As Exception
            ' On failure the values stay applied in memory but are not written to the file.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the defaults file back. Fields are read in the order SaveDefault writes them: company,
    ''' engineer, language, unit system.
    ''' </summary>
    Private Sub OpenDefault()

        Dim k As Integer
        Dim MyR As String = ""
        Dim MyLine As String = ""
        Dim LCheck As String = ""

        MyR = ParentDirectory + "TXTdata\Default.def"
        Dim MyDocuments As String = GetDeepEXDocumentsFolder()
        Dim MyDefaultFile = MyDocuments + "\" + TemporaryFilesDirectory + "DEFAULT\Default.def"
        ' Uses the file in the documents folder when it exists, otherwise the one under
        ' ParentDirectory\TXTdata.
        If My.Computer.FileSystem.FileExists(MyDefaultFile) Then MyR = MyDefaultFile


        Dim Lmax As Integer
        Dim L As Integer

        Try

            ' If file number 100 cannot be opened, it is closed and opened once more. A second
            ' failure falls to the outer Catch.
            Try
                FileOpen(100, MyR, OpenMode.Input)

            Catch exX As Exception

                FileClose(100)
                FileOpen(100, MyR, OpenMode.Input)
            End Try


            Do While Not EOF(100)

                MyLine = LineInput(100)
                ' Lines are joined again with vbNewLine, which is two characters, so each field
                ' below moves k on by its length plus 2.
                LCheck += MyLine + vbNewLine
            Loop

            FileClose(100)

            Lmax = LCheck.Length - 1

            Me.TXT_DefaultCompany.Text = GetTextToChar(LCheck, k, Lmax, vbNewLine, True)
            MyR = Me.TXT_DefaultCompany.Text
            ' Example: company "ACME" read at k = 0 moves k to 6, the start of the engineer line.
            k = k + MyR.Length + 2

            Me.TXT_DefaultEngineer.Text = GetTextToChar(LCheck, k, Lmax, vbNewLine, True)
            MyR = Me.TXT_DefaultEngineer.Text
            k = k + MyR.Length + 2

            MyR = GetTextToChar(LCheck, k, Lmax, vbNewLine, True)
            Me.LST_Lang.SelectedIndex = CDbl(MyR)
            k = k + MyR.Length + 2

            MyR = GetTextToChar(LCheck, k, Lmax, vbNewLine, True)
            L = CInt(MyR)
            If L = 1 Then Me.RB_English.Checked = True
            If L = 2 Then Me.RB_Metric.Checked = True
            If L = 3 Then Me.RB_Metric1.Checked = True
            If L = 4 Then Me.RB_Metric2.Checked = True
            If L = 5 Then Me.RB_Metric3.Checked = True
            If L = 6 Then Me.RB_Metric4.Checked = True
            k = k + MyR.Length + 2


        Catch ex As Exception
            MessageBox.Show(ex.ToString)

            Me.TXT_DefaultCompany.Text = DefaultCompany
            Me.TXT_DefaultEngineer.Text = DefaultEngineer
            Me.LST_Lang.SelectedIndex = LangNumber


            ' On any read or parse failure the form is filled again from the in-memory defaults.
            UpdateMyForm(Me, Project3D.GeneralInfo, MySizeStandardTemp)
        End Try

        Try
            Me.TXT_Paratie.Text = PARATIE_FOLDER_LEG
        Catch ex As Exception
            Me.TXT_Paratie.Text = " "
        End Try

        Me.CHK_ShowSummary.Checked = Show_AnalysisSummary

    End Sub

End Class

End Namespace
