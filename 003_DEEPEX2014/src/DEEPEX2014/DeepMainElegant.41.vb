' Ribbon and menu handlers on the main form that push one choice to every design section in
' Project3D.DesignSections: a steel design code, a member-size standard (along with the global
' metric and Canadian database flags), or a concrete design code. Each handler writes the chosen
' index in a loop, rebuilds the drop-down caption from the code table or a fixed string, and then
' refreshes: steel handlers reset all sections and redraw, and concrete handlers re-examine links
' from the current section's parent. The crack-width boxes store their value on the parent of
' nDesignSection, either when validation passes or when Enter is pressed. The display menus switch
' the result legend and the pressure fill and arrow style for a fixed set of result-drawing slots.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' Sets steel code 3 as each section's main code, allowable support code and SteelCodeIndex,
    ''' with 4 as the ultimate support code. Any exception inside the Try skips the rest of the loop
    ''' and the caption silently, but the reset and redraw below still run.
    ''' </summary>
    Private Sub RBTM_ALLother_AASHTO_ASD_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_ALLother_AASHTO_ASD.Click
        Dim p1 As Integer
        ' MyInt feeds three of the four fields and the caption lookup, and MyIntSup feeds only
        ' MySupportSteelCodeULT, so this item ends with 3/3/4/3 on every section.
        Dim MyInt As Integer = 3
        Dim MyIntSup As Integer = 4
        Dim message As String = RBTM_ALLother_AASHTO_ASD.Text

        Try
            ' The loop covers indices 0 to GetUpperBound(0) inclusive. If DesignSections is
            ' Nothing, the call throws, control jumps to the Catch, and the caption keeps its old
            ' text.
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).MySteelCode = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeALL = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeULT = MyIntSup
                Project3D.DesignSections(p1).SteelCodeIndex = MyInt
            Next

            ' The menu item text read into message is replaced here by the table name, so the
            ' caption always shows SteelCodes(MyInt).Name and not the menu wording.
            message = SteelCodes(MyInt).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & message

        Catch ex As Exception
        End Try

        ' This runs outside the Try, so sections already updated before a failure keep their new
        ' codes and still get reset with the rest.
        Call Project3D.ResetALLDesignSections()

        Call refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Same flow as the allowable-stress handler, but all four fields, including the ultimate
    ''' support code, become 4.
    ''' </summary>
    Private Sub RBTM_ALLother_AASHTO_ULT00_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_ALLother_AASHTO_ULT00.Click
        Dim p1 As Integer
        Dim MyInt As Integer = 4
        Dim MyIntSup As Integer = 4
        Dim message As String = RBTM_ALLother_AASHTO_ULT00.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).MySteelCode = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeALL = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeULT = MyIntSup
                Project3D.DesignSections(p1).SteelCodeIndex = MyInt
            Next

            message = SteelCodes(MyInt).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & message

        Catch ex As Exception
        End Try

        Call Project3D.ResetALLDesignSections()

        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' All four steel code fields become 12, and the caption shows SteelCodes(12).Name.
    ''' </summary>
    Private Sub RBTM_ALL_NTC_2008_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_ALL_NTC_2008.Click
        Dim p1 As Integer
        Dim MyInt As Integer = 12
        Dim MyIntSup As Integer = 12
        Dim message As String = RBTM_ALL_NTC_2008.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).MySteelCode = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeALL = MyInt
                Project3D.DesignSections(p1).MySupportSteelCodeULT = MyIntSup
                Project3D.DesignSections(p1).SteelCodeIndex = MyInt
            Next

            message = SteelCodes(MyInt).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & message

        Catch ex As Exception
        End Try

        Call Project3D.ResetALLDesignSections()

        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Size-standard handlers write SizeStandard to every section and set the two database flags,
    ''' with no reset or redraw afterwards. Standard 0 clears both flags. LangNumber 1 picks the
    ''' short caption, and any other value picks the longer one.
    ''' </summary>
    Private Sub RBTM_STR_Standard_0_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_0.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "Tutti (US, EUR)"
        Else
            msg = "All (US, EUR)"
        End If
        nm = 0
        ReadMetricSteelMemberDatabase = False
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            ' Tag is joined with & and no separator or ToString, so the caption spacing depends on
            ' the Tag text itself.
            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Standard 1 with both flags False; the Canadian handler below uses the same SizeStandard
    ''' value.
    ''' </summary>
    Private Sub RBTM_STR_Standard_1_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_1.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "US"
        Else
            msg = "US Sizes"
        End If
        nm = 1
        ReadMetricSteelMemberDatabase = False
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses SizeStandard 1, the same as the US item. The two differ only in
    ''' ReadCanadianSteelMemberDatabase: US leaves it False, this item sets it True. Both language
    ''' branches give the same caption.
    ''' </summary>
    Private Sub RBTM_STR_Standard_1_CAN_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_1_CAN.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "CAN"
        Else
            msg = "CAN"
        End If
        nm = 1
        ReadMetricSteelMemberDatabase = False
        ReadCanadianSteelMemberDatabase = True

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Standards 2 to 6 all set the metric flag True and the Canadian flag False. Here the metric
    ''' flag is set before the caption is chosen, which makes no difference to the result.
    ''' </summary>
    Private Sub RBTM_STR_Standard_2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_2.Click
        Dim p1, nm As Integer
        Dim msg As String
        ReadMetricSteelMemberDatabase = True
        If LangNumber = 1 Then
            msg = "EUR"
        Else
            msg = "EUR Sizes"
        End If
        nm = 2
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Standard 3 with the metric database on.
    ''' </summary>
    Private Sub RBTM_STR_Standard_3_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_3.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "UB"
        Else
            msg = "UB System"
        End If
        nm = 3
        ReadMetricSteelMemberDatabase = True
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Standard 4 with the metric database on.
    ''' </summary>
    Private Sub RBTM_STR_Standard_4_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_4.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "KR"
        Else
            msg = "South Korean"
        End If
        nm = 4
        ReadMetricSteelMemberDatabase = True
        ReadCanadianSteelMemberDatabase = False

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Standard 5 with the metric database on.
    ''' </summary>
    Private Sub RBTM_STR_Standard_5_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_5.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "CN"
        Else
            msg = "China"
        End If
        nm = 5
        ReadMetricSteelMemberDatabase = True
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Standard 6 with the metric database on.
    ''' </summary>
    Private Sub RBTM_STR_Standard_6_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_STR_Standard_6.Click
        Dim p1, nm As Integer
        Dim msg As String
        If LangNumber = 1 Then
            msg = "AU"
        Else
            msg = "Australia"
        End If
        nm = 6
        ReadMetricSteelMemberDatabase = True
        ReadCanadianSteelMemberDatabase = False
        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).SizeStandard = nm
            Next

            RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag & msg
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Concrete code handlers write one index to ConcCodeIndex and to both support concrete codes
    ''' on every section. The current section is first resolved to its parent, which drives the
    ''' cracking box and link examination. Here the index is 2.
    ''' </summary>
    Private Sub RBTM_CONC_E207_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_CONC_E207.Click
        Dim p1, nm, myDS As Integer
        Dim msg As String

        myDS = nDesignSection
        ' GetMyDSparent runs before the Try, so an exception from it is not swallowed and ends the
        ' handler before anything is changed.
        myDS = GetMyDSparent(Project3D.DesignSections, myDS)
        nm = 2
        msg = RBTM_CONC_E207.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).ConcCodeIndex = nm
                Project3D.DesignSections(p1).MySupportConcCodeALL = nm
                Project3D.DesignSections(p1).MySupportConcCodeULT = nm
            Next

            msg = ConcreteCodes(nm).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & msg
            ' The cracking box is enabled according to the parent section's
            ' UseServiceConcreteCodeIfApplicable, not the flag of the section selected in
            ' nDesignSection.
            EnableCrackingBox(myDS, Project3D.DesignSections(myDS).UseServiceConcreteCodeIfApplicable)
        Catch ex As Exception
        End Try

        ' This runs even if the loop or caption failed, so links are re-examined for whatever
        ' codes were written before the failure.
        Call ExamineAllLinks(myDS, Project3D.DesignSections)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Concrete index 1 for every section.
    ''' </summary>
    Private Sub RBTM_CONC_ACI2008_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_CONC_ACI2008.Click
        Dim p1, nm, myDS As Integer
        Dim msg As String

        myDS = nDesignSection
        myDS = GetMyDSparent(Project3D.DesignSections, myDS)
        nm = 1
        msg = RBTM_CONC_ACI2008.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).ConcCodeIndex = nm
                Project3D.DesignSections(p1).MySupportConcCodeALL = nm
                Project3D.DesignSections(p1).MySupportConcCodeULT = nm
            Next

            msg = ConcreteCodes(nm).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & msg
            EnableCrackingBox(myDS, Project3D.DesignSections(myDS).UseServiceConcreteCodeIfApplicable)
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(myDS, Project3D.DesignSections)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Concrete index 3 for every section.
    ''' </summary>
    Private Sub RBTM_CONC_EC2_1993_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_CONC_EC2_1993.Click
        Dim p1, nm, myDS As Integer
        Dim msg As String

        myDS = nDesignSection
        myDS = GetMyDSparent(Project3D.DesignSections, myDS)
        nm = 3
        msg = RBTM_CONC_EC2_1993.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).ConcCodeIndex = nm
                Project3D.DesignSections(p1).MySupportConcCodeALL = nm
                Project3D.DesignSections(p1).MySupportConcCodeULT = nm
            Next

            msg = ConcreteCodes(nm).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & msg
            EnableCrackingBox(myDS, Project3D.DesignSections(myDS).UseServiceConcreteCodeIfApplicable)
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(myDS, Project3D.DesignSections)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Concrete index 0 for every section.
    ''' </summary>
    Private Sub RBTM_CONC_ACI2002_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_CONC_ACI2002.Click
        Dim p1, nm, myDS As Integer
        Dim msg As String

        myDS = nDesignSection
        myDS = GetMyDSparent(Project3D.DesignSections, myDS)
        nm = 0
        msg = RBTM_CONC_ACI2002.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).ConcCodeIndex = nm
                Project3D.DesignSections(p1).MySupportConcCodeALL = nm
                Project3D.DesignSections(p1).MySupportConcCodeULT = nm

            Next

            msg = ConcreteCodes(nm).Name
            ' This caption puts a line break between Tag and the code name, while the other
            ' concrete items use a space.
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & ControlChars.NewLine & msg
            EnableCrackingBox(myDS, Project3D.DesignSections(myDS).UseServiceConcreteCodeIfApplicable)
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(myDS, Project3D.DesignSections)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Concrete index 6 for every section.
    ''' </summary>
    Private Sub RBTM_CONC_NTC2008_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_CONC_NTC2008.Click
        Dim p1, nm, myDS As Integer
        Dim msg As String

        myDS = nDesignSection
        myDS = GetMyDSparent(Project3D.DesignSections, myDS)
        nm = 6
        msg = RBTM_CONC_NTC2008.Text

        Try
            For p1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(p1).ConcCodeIndex = nm
                Project3D.DesignSections(p1).MySupportConcCodeALL = nm
                Project3D.DesignSections(p1).MySupportConcCodeULT = nm
            Next

            msg = ConcreteCodes(nm).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & msg
            EnableCrackingBox(myDS, Project3D.DesignSections(myDS).UseServiceConcreteCodeIfApplicable)
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(myDS, Project3D.DesignSections)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Commits the long-term allowed crack width to the parent of the current section. The
    ''' late-bound sender.Text needs Option Strict Off. Writing the Double back normalises the
    ''' display; for example, "0.30" is stored as 0.3 and the box then shows "0.3" in the current
    ''' culture. If CDbl fails, nothing is stored, but link examination and the redraw still run.
    ''' </summary>
    Private Sub TXT_CRACKLONG_Validated(sender As Object, e As System.EventArgs) Handles TXT_CrackLongTerm.Validated

        Dim nDS As Integer
        Dim tol As Integer = -1
        Try
            nDS = nDesignSection
            ' The value always goes to the parent section, so editing while a child section is
            ' selected changes the parent's setting.
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim allowCrack = CDbl(sender.Text)
            Project3D.DesignSections(nDS).Crack_AllowWidth_LongTerm = allowCrack
            sender.Text = allowCrack
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(nDS, Project3D.DesignSections)

        Call refreshViews()
        Me.Invalidate()


    End Sub

    ''' <summary>
    ''' Enter arrives as KeyValue 13 and commits at once by calling the Validated handler directly.
    ''' On this path the Validating check is skipped, so a bad value just fails in CDbl inside that
    ''' handler and nothing is stored.
    ''' </summary>
    Private Sub TXT_CRACKLONG_KeyPressed(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TXT_CrackLongTerm.KeyDown
        Try
            If e.KeyValue.ToString = "13" Then
                Dim myA As New EventArgs
                Call TXT_CRACKLONG_Validated(sender, myA)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' If ValidatePositiveNumber or the CDbl parse throws, the event is cancelled, focus stays in
    ''' the box, and Validated does not fire. Only text that parses as a Double reaches the store
    ''' step.
    ''' </summary>
    Private Sub TXT_CRACKLONG_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_CrackLongTerm.Validating
        Try
            Call ValidatePositiveNumber(sender) 'input validation
            Dim dbl = CDbl(sender.Text())
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub


    ''' <summary>
    ''' Same commit flow as the long-term box, but it writes Crack_AllowWidth_ShortTerm on the
    ''' parent section.
    ''' </summary>
    Private Sub TXT_CRACKSHORT_Validated(sender As Object, e As System.EventArgs) Handles TXT_CrackShortTerm.Validated

        Dim nDS As Integer
        Dim tol As Integer = -1
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim allowCrack = CDbl(sender.Text)
            Project3D.DesignSections(nDS).Crack_AllowWidth_ShortTerm = allowCrack
            sender.Text = allowCrack
        Catch ex As Exception
        End Try

        Call ExamineAllLinks(nDS, Project3D.DesignSections)

        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the event arguments, which works because the Validated handler never reads
    ''' e.
    ''' </summary>
    Private Sub TXT_CRACKSHORT_KeyPressed(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TXT_CrackShortTerm.KeyDown
        Try
            Dim Res As String = e.KeyValue.ToString
            If Res = "13" Then
                Dim myA As EventArgs = Nothing
                Call TXT_CRACKSHORT_Validated(sender, myA)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same guard as the long-term box: any exception during the check cancels, so Validated runs
    ''' only for text that parses.
    ''' </summary>
    Private Sub TXT_CRACKSHORT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_CrackShortTerm.Validating
        Try
            Call ValidatePositiveNumber(sender) 'input validation
            Dim dbl = CDbl(sender.Text())
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub


    ''' <summary>
    ''' Both the On and Off items share this handler, and the clicked item is identified by
    ''' comparing its text. If the two items had identical text, the Off branch would win. Text
    ''' matching neither item leaves choice at its default, False, which hides the legend.
    ''' </summary>
    Private Sub MNU_LegendOnOff_Click(sender As System.Object, e As System.EventArgs) Handles MNU_LegendOn.Click, MNU_LegendOff.Click
        Dim choice As Boolean

        Dim msg = sender.Text

        If msg = MNU_LegendOff.Text Then
            choice = False
        ElseIf msg = MNU_LegendOn.Text Then
            choice = True
        End If

        ShowResultLegend = choice

        Call refreshViews()
    End Sub

    ''' <summary>
    ''' The four style items share this handler and are told apart by text, mapping fill and arrows
    ''' to True/True, True/False, False/False and False/True.
    ''' </summary>
    Public Sub MNU_DIS_PRESS_MenuItemChanged(sender As System.Object, e As System.EventArgs) Handles MNU_DIS_PRESS_Lines.Click, MNU_DIS_PRESS_LinesArrows.Click, MNU_DIS_PRESS_Fill_Arrows.Click, MNU_DIS_PRESS_Fill.Click
        Dim thisDS As Integer
        Dim myFill, myArrows As Boolean
        Dim msg = sender.Text

        If msg = MNU_DIS_PRESS_Fill_Arrows.Text Then
            myFill = True
            myArrows = True
        ElseIf msg = MNU_DIS_PRESS_Fill.Text Then
            myFill = True
            myArrows = False
        ElseIf msg = MNU_DIS_PRESS_Lines.Text Then
            myFill = False
            myArrows = False
        ElseIf msg = MNU_DIS_PRESS_LinesArrows.Text Then
            myFill = False
            myArrows = True
        End If

        ' Only slots 0, 1, 2, 6, 7 and 23 of DrawResultsSettings are changed, and other slots keep
        ' their own style. If the array is shorter than 24 entries, the earlier slots are updated
        ' before the exception, and refreshViews still runs after the Catch.
        Try
            thisDS = 0
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows
            thisDS = 1
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows
            thisDS = 2
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows
            thisDS = 6
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows
            thisDS = 7
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows
            thisDS = 23
            DrawResultsSettings(thisDS).FillSeries = myFill
            DrawResultsSettings(thisDS).ShowArrows = myArrows

        Catch ex As Exception
        End Try
        Call refreshViews()
    End Sub

End Class
End Namespace
