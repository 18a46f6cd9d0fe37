' A modal dialog edits one design section's project settings in the shared Project3D model: unit
' system, descriptive fields, model boundary coordinates, plan angle, excavation shape and length,
' boring, and the link to another design section. The two constructors that take a section index
' do the whole round trip themselves. Each resolves the parent section with GetMyDSparent, fills
' the controls through SetProjectData and blocks in ShowDialog. Only when the OK handler has set
' GetForm does it write the controls back through GetProjectInfo, and then it disposes the form.
' Validating handlers check each boundary against the parent section's first-stage wall geometry.
' The unit radio buttons convert the boundary coordinates between feet and metres, using tempU to
' remember which system the text boxes are in.
Namespace DEEPEX2014
Public Class ProjectData_DS
    ''' <summary>
    ''' Unit system code the boundary text boxes are currently expressed in: 1 is English, and 2 to
    ''' 6 all use metres for length per UpdateUnitsOnForm. The radio handlers compare it with the
    ''' new choice to decide whether to convert, and the Left and Right validators use it to pick
    ''' their margins.
    ''' </summary>
    Dim tempU As Integer
    ''' <summary>
    ''' Index of the parent section once a constructor has run; geometry, validation limits, shape,
    ''' boring and angle are read from and written to this section.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Index the dialog was opened for; the section name update and the self-link checks use it.
    ''' </summary>
    Dim nSection As Integer
    ''' <summary>
    ''' Set only by BTNok_Click; the constructors write the form back to the model only when it is
    ''' True, so Cancel or closing the window skips the write-back.
    ''' </summary>
    Dim GetForm As Boolean = False

    ''' <summary>
    ''' Builds and localizes the controls without showing the dialog, then passes the form with the
    ''' given XML document and element to AddControlFormToXml.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Full editor: the dialog is shown from inside the constructor, so by the time New returns the
    ''' edits are saved or dropped and the form is disposed.
    ''' </summary>
    Sub New(ByRef nSectionCur1 As Object)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' The Italian list is rebuilt here with the same four entries, including "Corner".
        If LangNumber = 1 Then
            CBX_Shape.Items.Clear()
            CBX_Shape.Items.Add("Scavo illimitato (2D)")
            CBX_Shape.Items.Add("Scavo rettangolare")
            CBX_Shape.Items.Add("Pozzo circolare")
            CBX_Shape.Items.Add("Scavo ad angolo")
        End If

        nSectionCur = nSectionCur1
        nSection = nSectionCur1
        ' From here nSectionCur holds the index returned by GetMyDSparent, while nSection and
        ' nSectionCur1 keep the index passed in. Units, limits, wall geometry, boring, right wall,
        ' angle, shape and excavation length are read from nSectionCur. Name and link settings
        ' are read from nSectionCur1.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        '
        Dim myShape As Integer = Project3D.DesignSections(nSectionCur).ShapeType

        ' Fills the boring list before SetProjectData selects an entry in it.
        Update_Blist()

        EfgGroupBox2.Visible = False
        EfgGroupBox4.Visible = False

        ' Linking needs a second section to link to, so the checkbox is enabled only when the
        ' upper bound is above zero, that is, two or more sections.
        If Project3D.DesignSections.GetUpperBound(0) > 0 Then
            CHK_LinkDesignSection.Enabled = True
        Else
            CHK_LinkDesignSection.Enabled = False
        End If

        ' Entries are added in array order, so a combo index equals the design section index;
        ' GetProjectInfo stores SelectedIndex directly as LinkIndex.
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            CBX_BaseDS.Items.Add(i & ": " & Project3D.DesignSections(i).Name)
        Next

        ' Set before SetProjectData checks the stored unit radio button, so that button's
        ' CheckedChanged handler sees no change of system and leaves the coordinate boxes
        ' unconverted.
        tempU = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem

        ' Units, limits and geometry come from the parent section's info; the section name and
        ' link settings come from the section that was opened.
        SetProjectData(Me, Project3D.DesignSections(nSectionCur).ProjectInfo, Project3D.DesignSections(nSectionCur1).ProjectInfo, nSectionCur1)

        ' Length labels show the parent section's stored length unit.
        LAB_L1.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L2.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L3.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L4.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L5.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL

        EfgGroupBox6.Visible = False

        CBX_Shape.Visible = True

        ' When the active code mode uses a soil code, EfgGroupBox6 stays disabled for the whole
        ' session.
        If UseCodeMode Then
            If GeneralCodeModes(CodeModeIndex).UsesSoilCode Then
                'lock all options
                EfgGroupBox6.Enabled = False
            End If

        End If
        ' Height is the sum of the shown groups plus a 60 pixel margin; the hidden groups 2, 4 and
        ' 6 are not counted.
        Me.Height = GRB_Shape.Height + EfgGroupBox1.Height + EfgGroupBox3.Height + EfgGroupBox5.Height + 60
        ' Blocks until BTNok or BTNcancel hides the form; control then returns here, and GetForm
        ' tells which button was used.
        ShowDialog()
        '
        If GetForm Then
            Dim myShapeNew As Integer = CBX_Shape.SelectedIndex
            If myShapeNew = 2 Then
                ' Shape index 2 is the one the message below calls a circular shaft; the right
                ' wall box is unchecked for it whatever the old shape was.
                CHK_AddRightWall.Checked = False
            End If
            ' Warns only when the shape really changes to index 2 and the parent still uses a
            ' right wall. Yes removes the wall from both the parent and the opened section. No
            ' puts the old shape back in the combo, so GetProjectInfo saves the old shape.
            If myShapeNew = 2 And myShapeNew <> myShape Then
                If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                    Dim msgstr As String = "You are changing the shape to a circular shaft. This action will delete the right wall. "
                    msgstr += "Would you like to proceed?"
                    Dim Title As String = MyProgName + ":  Warning 2nd wall to be deleted!"
                    If MsgBox(msgstr, MsgBoxStyle.YesNo, Title) = MsgBoxResult.Yes Then
                        Project3D.DesignSections(nSectionCur).Remove2ndWall(nSectionCur, Project3D)
                        Project3D.DesignSections(nSectionCur1).Remove2ndWall(nSectionCur, Project3D)
                    Else
                        CBX_Shape.SelectedIndex = myShape
                    End If
                End If
            End If

            ' The first call saves into the opened section's info with the name and link options
            ' on; the second saves into the parent's info without them. Both calls also write
            ' shape, boring, angle and excavation length into the parent section.
            GetProjectInfo(Me, Project3D.DesignSections(nSectionCur1).ProjectInfo, True, True, nSectionCur1)
            GetProjectInfo(Me, Project3D.DesignSections(nSectionCur).ProjectInfo, False, False, nSectionCur)
            '
            Recheck_Stages(Project3D.DesignSections(nSectionCur1).ProjectInfo, Project3D.DesignSections(nSectionCur1), Project3D)
            '
            ExamineAllLinks(nSectionCur1, Project3D.DesignSections)

        End If

        ' The form is disposed inside its own constructor, so callers must not use the instance
        ' afterwards.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Reduced editor for the link settings: the project group is disabled, the geometry and
    ''' boundary groups are hidden, and OptShowOnlyLinkB also hides the shape group. It loads and
    ''' saves like the full editor, but without the circular-shaft check or the outer Recheck_Stages
    ''' call.
    ''' </summary>
    Sub New(ByRef nSectionCur1 As Integer, OptShowOnlyLinkB As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        nSectionCur = nSectionCur1
        nSection = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Update_Blist()

        If Project3D.DesignSections.GetUpperBound(0) > 0 Then
            CHK_LinkDesignSection.Enabled = True
            ' A parent that is already linked to another section gets groups 2 to 5 locked; only
            ' the link settings stay editable.
            If Project3D.DesignSections(nSectionCur).LinkToDesignSection = True Then
                EfgGroupBox2.Enabled = False
                EfgGroupBox3.Enabled = False
                EfgGroupBox4.Enabled = False
                EfgGroupBox5.Enabled = False
            End If

        Else
            ' With one section there is nothing to link to, so the link checkbox and EfgGroupBox6
            ' are disabled.
            CHK_LinkDesignSection.Enabled = False
            EfgGroupBox6.Enabled = False
        End If

        ' These hides can be undone by SetProjectData. Checking CHK_LinkDesignSection there fires
        ' its CheckedChanged handler, which shows LAB_BASE, CBX_BaseDS and
        ' CHK_DoNotLinkAnalysisType again when the stored link flag is True.
        LAB_BASE.Visible = False
        EfgGroupBox1.Enabled = False

        EfgGroupBox2.Visible = False
        EfgGroupBox3.Visible = False
        EfgGroupBox4.Visible = False
        EfgGroupBox5.Visible = False
        CHK_DoNotLinkAnalysisType.Visible = False

        If OptShowOnlyLinkB Then
            GRB_Shape.Visible = False
        End If

        ' Fixed height fits the reduced layout instead of summing group heights.
        Me.Height = 250

        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            CBX_BaseDS.Items.Add(i & ": " & Project3D.DesignSections(i).Name)
        Next

        tempU = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem
        SetProjectData(Me, Project3D.DesignSections(nSectionCur).ProjectInfo, Project3D.DesignSections(nSectionCur1).ProjectInfo, nSectionCur1)

        LAB_L1.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L2.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L3.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL
        LAB_L4.Text = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitL


        If UseCodeMode Then
            If GeneralCodeModes(CodeModeIndex).UsesSoilCode Then
                'lock all options
                EfgGroupBox6.Enabled = False
            End If

        End If

        ' After OK has set GetForm, saves with the same two GetProjectInfo calls as the full
        ' editor.
        ShowDialog()
        '
        If GetForm Then
            GetProjectInfo(Me, Project3D.DesignSections(nSectionCur1).ProjectInfo, True, True, nSectionCur1)
            GetProjectInfo(Me, Project3D.DesignSections(nSectionCur).ProjectInfo, False, False, nSectionCur)
            ExamineAllLinks(nSectionCur1, Project3D.DesignSections)
        End If

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Saving over a project that already has results clears them. The user confirms first, and on
    ''' OK the global IsCalculated flag drops and ResetCalculated runs on the parent's first stage.
    ''' Cancel in the message box leaves GetForm False, so nothing is saved. Both paths hide the
    ''' form, which returns control from ShowDialog to the constructor.
    ''' </summary>
    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click

        If IsCalculated = True Then
            Dim msg As String
            Dim Answer As Integer
            Dim Title As String
            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." + vbNewLine
                msg += "Si desidera procedere?"
                Title = MyProgName + ":  Avviso"
                Answer = MsgBox(msg, MsgBoxStyle.OkCancel, Title)
            Else
                msg = "This action will reset project results." + vbNewLine
                msg += "Do you want to proceed?"
                Title = MyProgName + ": WARNING"
                Answer = MsgBox(msg, MsgBoxStyle.OkCancel, Title)
            End If

            ' Only the OK button accepts; any other result counts as a refusal.
            If Answer = vbOK Then
                GetForm = True
                IsCalculated = False
                ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, 0, True)
            Else
                GetForm = False
            End If
        Else
            GetForm = True
        End If
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Hiding without touching GetForm leaves it False, so the constructor skips the write-back.
    ''' </summary>
    Private Sub BTNcancel_Click(sender As Object, e As EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Boring 0 is not listed, so combo index n-1 maps to Borings(n). For example, BoringIndex 3 is
    ''' shown as combo index 2, and GetProjectInfo adds 1 back. An exception while reading the
    ''' borings leaves the list as far as it was filled.
    ''' </summary>
    Private Sub Update_Blist()
        Try
            For n = 1 To Project3D.Borings.Count - 1
                CBX_Boring.Items.Add(Project3D.Borings(n).Name)
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies the model into the controls. MyI supplies units, boundaries and descriptive fields;
    ''' wall, shape, boring and angle come from the parent section nSectionCur; name and link
    ''' settings come from nSectionCur1. Setting Checked and SelectedIndex here fires the matching
    ''' change handlers.
    ''' </summary>
    Private Sub SetProjectData(ByRef MyP As ProjectData_DS, ByVal MyI As ProjectInformation, ByRef MyIcurrent As ProjectInformation, ByRef nSectionCur1 As Integer)

        ' A code outside 1 to 6 checks no radio button, leaving the designer default.
        If MyI.UnitSystem = 1 Then
            MyP.RB_English.Checked = True
        End If

        If MyI.UnitSystem = 2 Then
            MyP.RB_Metric.Checked = True
        End If

        If MyI.UnitSystem = 3 Then
            MyP.RB_Metric1.Checked = True
        End If

        If MyI.UnitSystem = 4 Then
            MyP.RB_Metric2.Checked = True
        End If

        If MyI.UnitSystem = 5 Then
            MyP.RB_Metric3.Checked = True
        End If

        If MyI.UnitSystem = 6 Then
            MyP.RB_Metric4.Checked = True
        End If

        MyP.TXT_ProjectName.Text = MyI.Name
        MyP.TXT_FileNumber.Text = MyI.FileNumber
        MyP.TXT_Engineer.Text = MyI.Engineer
        MyP.TXT_ProjectDescription.Text = MyI.Description

        ' Numbers reach the Text properties by implicit conversion, and GetProjectInfo reads them
        ' back the same way.
        MyP.TXT_Bot.Text = MyI.Bottom
        MyP.TXT_Top.Text = MyI.Top
        MyP.TXT_Left.Text = MyI.Left
        MyP.TXT_Right.Text = MyI.Right

        MyP.TXT_UnitsD.Text = MyI.UnitD
        MyP.TXT_UnitsDS.Text = MyI.UnitDS
        MyP.TXT_UnitsF.Text = MyI.UnitF
        MyP.TXT_UnitsL.Text = MyI.UnitL
        MyP.TXT_UnitsS.Text = MyI.UnitS

        MyP.TXT_Yangle.Text = Project3D.DesignSections(nSectionCur).AngleFromY

        MyP.TXT_SectionName.Text = Project3D.DesignSections(nSectionCur1).Name
        '
        CHK_AddRightWall.Checked = Project3D.DesignSections(nSectionCur).UseRightWall
        ' A BoringIndex of 0 gives SelectedIndex -1, which clears the selection.
        CBX_Boring.SelectedIndex = Project3D.DesignSections(nSectionCur).BoringIndex - 1
        '
        Dim TopLink As Integer
        '
        Try
            ' TopLink is the highest section index. It stays 0 if this line throws, and the code
            ' below then treats the project as having a single section.
            TopLink = Project3D.DesignSections.GetUpperBound(0)
            ' Only a stored LinkIndex that is in range and does not point at itself is shown, and
            ' -1 clears the selection. An index the combo cannot accept throws and falls to the
            ' catch.
            If Project3D.DesignSections(nSectionCur1).LinkIndex <= TopLink And
                Project3D.DesignSections(nSectionCur1).LinkIndex <> nSectionCur1 Then
                CBX_BaseDS.SelectedIndex = Project3D.DesignSections(nSectionCur1).LinkIndex
            End If

        Catch ex As Exception
            CBX_BaseDS.SelectedIndex = nSectionCur 'no linking setting link to itself
        End Try


        ' With a single section, the link settings are reset in the model right away, whether or
        ' not OK is pressed, and the checkbox is disabled.
        If TopLink > 0 Then
            CHK_LinkDesignSection.Checked = Project3D.DesignSections(nSectionCur1).LinkToDesignSection
            CHK_DoNotLinkAnalysisType.Checked = Project3D.DesignSections(nSectionCur1).DoNotLinkAnalysisType
            CHK_DoNotLinkWallFriction.Checked = Project3D.DesignSections(nSectionCur1).DoNotLinkWallFriction
        Else
            Project3D.DesignSections(nSectionCur1).LinkToDesignSection = False
            Project3D.DesignSections(nSectionCur1).LinkIndex = -1
            Project3D.DesignSections(nSectionCur1).DoNotLinkAnalysisType = False
            Project3D.DesignSections(nSectionCur1).DoNotLinkWallFriction = False
            CHK_LinkDesignSection.Enabled = False
            CHK_DoNotLinkWallFriction.Checked = False
        End If

        '
        Try
            ' An unknown ShapeType falls back to 0. Setting the index also fires
            ' CBX_Shape_SelectedIndexChanged, which shows or hides the length panel.
            CBX_Shape.SelectedIndex = Project3D.DesignSections(nSectionCur).ShapeType
        Catch ex As Exception
            CBX_Shape.SelectedIndex = 0
        End Try


        ' ExcavationLength is loaded for every shape, although its panel is shown only for shape
        ' index 1.
        TXT_ExcavationLength.Text = Project3D.DesignSections(nSectionCur).ExcavationLength

    End Sub

    ''' <summary>
    ''' Copies the controls back into MyI and the parent section. OptionGetDSname writes name and
    ''' angle to the opened section. OptionGetLinked writes the link settings to nSectionLinked,
    ''' then clears links that point at itself, at the only section, or at a section that is already
    ''' linked. Each group of model updates sits in its own Try, so a conversion failure skips only
    ''' that group.
    ''' </summary>
    Private Sub GetProjectInfo(ByVal MyP As ProjectData_DS, ByRef MyI As ProjectInformation, ByRef OptionGetLinked As Boolean,
                               ByRef OptionGetDSname As Boolean, ByVal nSectionLinked As Integer)

        MyI.Name = MyP.TXT_ProjectName.Text
        MyI.FileNumber = MyP.TXT_FileNumber.Text
        MyI.Engineer = MyP.TXT_Engineer.Text
        ' CalcDate is stamped with today's date on every save.
        MyI.CalcDate = Date.Today
        MyI.Description = MyP.TXT_ProjectDescription.Text

        MyI.Left = MyP.TXT_Left.Text
        MyI.Right = MyP.TXT_Right.Text
        MyI.Top = MyP.TXT_Top.Text
        MyI.Bottom = MyP.TXT_Bot.Text


        MyI.UnitD = MyP.TXT_UnitsD.Text
        MyI.UnitDS = MyP.TXT_UnitsDS.Text
        MyI.UnitF = MyP.TXT_UnitsF.Text
        MyI.UnitL = MyP.TXT_UnitsL.Text
        MyI.UnitS = MyP.TXT_UnitsS.Text

        ' The radio buttons are tested in order, so the checked one sets the code; with none
        ' checked, UnitSystem keeps its old value.
        If RB_English.Checked = True Then
            MyI.UnitSystem = 1
        End If
        If RB_Metric.Checked = True Then
            MyI.UnitSystem = 2
        End If
        '
        If RB_Metric1.Checked = True Then
            MyI.UnitSystem = 3
        End If
        If RB_Metric2.Checked = True Then
            MyI.UnitSystem = 4
        End If
        If RB_Metric3.Checked = True Then
            MyI.UnitSystem = 5
        End If
        If RB_Metric4.Checked = True Then
            MyI.UnitSystem = 6
        End If

        ' Adds 1 back to undo the offset from Update_Blist, so no selection (-1) stores 0.
        Project3D.DesignSections(nSectionCur).BoringIndex = CBX_Boring.SelectedIndex + 1
        '
        If Project3D.DesignSections(nSectionCur).GetNumberOfWalls > 0 Then
            Project3D.DesignSections(nSectionCur).RecheckSurfaceCoordinatesForTwoWalls(MyI)
        End If

        '
        Try
            ' An empty name is stored as a single space.
            If TXT_SectionName.Text = "" Then
                TXT_SectionName.Text = " "
            End If
            ' A non-numeric angle throws here and also skips the name update, since both sit in
            ' one Try.
            Project3D.DesignSections(nSectionCur).AngleFromY = TXT_Yangle.Text
            '
            If OptionGetDSname = True Then
                Project3D.DesignSections(nSection).Name = TXT_SectionName.Text
                Project3D.DesignSections(nSection).AngleFromY = TXT_Yangle.Text

            End If
        Catch ex As Exception

        End Try

        '
        Try
            ' The parent's stages are rechecked after its units and limits change. Its global
            ' coordinates are then reset, and MyInfo is assigned its updated ProjectInfo.
            Recheck_Stages(Project3D.DesignSections(nSectionCur).ProjectInfo, Project3D.DesignSections(nSectionCur), Project3D)
        Catch ex As Exception

        End Try
        '
        Try
            Project3D.DesignSections(nSectionCur).ResetGlobalXY()
            Project3D.DesignSections(nSectionCur).MyInfo = Project3D.DesignSections(nSectionCur).ProjectInfo
        Catch ex As Exception

        End Try

        Try
            ' SelectedIndex is saved as ShapeType, so the combo order must match the shape codes
            ' that SetProjectData selects by index.
            Project3D.DesignSections(nSectionCur).ShapeType = CBX_Shape.SelectedIndex
            Project3D.DesignSections(nSectionCur).ExcavationLength = TXT_ExcavationLength.Text
        Catch ex As Exception

        End Try

        '
        If OptionGetLinked Then
            Try
                Project3D.DesignSections(nSectionLinked).LinkToDesignSection = CHK_LinkDesignSection.Checked
                Project3D.DesignSections(nSectionLinked).LinkIndex = CBX_BaseDS.SelectedIndex
                Project3D.DesignSections(nSectionLinked).DoNotLinkAnalysisType = CHK_DoNotLinkAnalysisType.Checked
                Project3D.DesignSections(nSectionLinked).DoNotLinkWallFriction = CHK_DoNotLinkWallFriction.Checked

                ' Choosing itself turns linking off and sets LinkIndex to -1.
                If CBX_BaseDS.SelectedIndex = nSectionLinked Then
                    Project3D.DesignSections(nSectionLinked).LinkToDesignSection = False
                    Project3D.DesignSections(nSectionLinked).LinkIndex = -1
                Else
                    ' A single-section project cannot link.
                    If Project3D.DesignSections.GetUpperBound(0) = 0 Then
                        Project3D.DesignSections(nSectionLinked).LinkToDesignSection = False
                        Project3D.DesignSections(nSectionLinked).LinkIndex = -1
                    Else
                        If CBX_BaseDS.SelectedIndex >= 0 Then
                            ' Example with sections 0 to 2: section 2 choosing 1 while 1 already
                            ' links to 0 is stored as unlinked with LinkIndex -1, so links never
                            ' chain. The analysis-type and friction flags keep the checkbox values
                            ' in every case.
                            If Project3D.DesignSections(CBX_BaseDS.SelectedIndex).LinkToDesignSection = True Then
                                Project3D.DesignSections(nSectionLinked).LinkToDesignSection = False
                                Project3D.DesignSections(nSectionLinked).LinkIndex = -1
                            End If
                        End If

                    End If

                End If


            Catch ex As Exception

            End Try
        End If
    End Sub



    ''' <summary>
    ''' Throws with a readable message for empty, non-numeric or negative text, while zero passes.
    ''' For example, "0" and "2.5" are accepted, and "-1" fails with the positive-value message.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        '
        Dim t As String = sender.Text
        Dim bNumeric As Boolean = IsNumeric(t)

        If (Not bNumeric) Then
            Throw New Exception("Enter a numeric value")
        End If


        If (bNumeric) Then
            Dim value As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text is replaced by "0" rather than rejected, so a cleared coordinate box is then
    ''' checked as zero. Non-numeric text throws, and the calling handler shows the message.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            '
            Dim t As String = sender.Text
            Dim bNumeric As Boolean = IsNumeric(t)

            If (Not bNumeric) Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the error once validation succeeds. The matching Validating handler sets e.Cancel,
    ''' which keeps focus in the box while its error is shown.
    ''' </summary>
    Private Sub TXT_Xleft_Validated(sender As Object, e As EventArgs) Handles TXT_Left.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Xleft_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Left.Validating
        Dim value As Double
        ' The left limit is the wall X minus 10, or minus 2 when the unit system shown in the form
        ' is not English. When RB_Metric is checked, the limit is minus 5 instead. For example,
        ' English with wall X = 0 accepts -10 and rejects -5.
        Dim curLimit As Double = -10 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X

        Try
            If tempU > 1 Then
                curLimit = -2 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
            End If
            ValidateNumber(sender)
            ' The text has passed ValidateNumber, so it converts to Double. The comparison below
            ' is strict, so a value equal to the limit passes.
            value = sender.text
            If RB_Metric.Checked = True Then
                curLimit = -5 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
            End If
            If value > curLimit Then
                Beep()
                Dim msg As String = "Left coordinate must be less than " & curLimit
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Right_Validated(sender As Object, e As EventArgs) Handles TXT_Right.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Right_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Right.Validating

        Dim value As Double
        Dim curLimit As Double = -20
        ' The right limit is wall X + W + 6, measured from the second wall when a right wall is
        ' used, and + 1.5 under any metric system. For example, X = 0 and W = 2 require at least 8. Equal
        ' values pass.
        curLimit = 6 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W
        Try
            ValidateNumber(sender)
            value = sender.text
            If Project3D.DesignSections(nSectionCur).UseRightWall Then
                curLimit = 6 + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W
            End If
            If tempU > 1 Then
                curLimit = 1.5 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W
                If Project3D.DesignSections(nSectionCur).UseRightWall Then
                    curLimit = 1.5 + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W
                End If
            End If
            If value < curLimit Then
                Beep()
                Dim msg As String = "Right coordinate must be greater or equal than " & curLimit
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_TOP_Validated(sender As Object, e As EventArgs) Handles TXT_Top.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Unlike the left and right checks, this one takes the unit from the English radio button as
    ''' currently checked. For example, a wall top of 100 needs a model top of at least 110 in
    ''' English or 102 otherwise, and equal values pass.
    ''' </summary>
    Private Sub TXT_TOP_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Top.Validating

        Dim value As Double
        Dim curLimit As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 10

        Try
            ValidateNumber(sender)
            value = sender.text


            If RB_English.Checked = True Then
                curLimit = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 10
                If value < curLimit Then
                    Beep()
                    Dim msg As String = "Top coordinate must be greater or equal than " & curLimit & vbNewLine
                    msg += "(top of wall + 10 ft El= " & curLimit & " )"
                    Throw New Exception(msg)
                End If
            Else
                curLimit = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 2
                If value < curLimit Then
                    Beep()
                    Dim msg As String = "Top coordinate must be greater or equal than " & curLimit & vbNewLine
                    msg += "(top of wall + 2 m El= " & curLimit & " )"
                    Throw New Exception(msg)
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_BOT_Validated(sender As Object, e As EventArgs) Handles TXT_Bot.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The bottom limit lies below the wall tip: wall top minus length, minus 5 in English or minus
    ''' 2 otherwise. For example, top 100 and length 30 give 65 in English, and any bottom above 65
    ''' is rejected.
    ''' </summary>
    Private Sub TXT_BOT_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Bot.Validating
        Dim value As Double
        Dim curLimit As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 5

        Try
            ValidateNumber(sender)
            value = sender.text


            If RB_English.Checked = True Then
                curLimit = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 5
                If value > curLimit Then
                    Beep()
                    Dim msg As String = "Bottom coordinate must be less or equal than " & curLimit & vbNewLine
                    msg += "(Bottom of wall - 5 ft El= " & curLimit & " )"
                    Throw New Exception(msg)
                End If
            Else
                curLimit = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 2
                If value > curLimit Then
                    Beep()
                    Dim msg As String = "Bottom coordinate must be less or equal than " & curLimit & vbNewLine
                    msg += "(Bottom of wall - 2 m El= " & curLimit & " )"
                    Throw New Exception(msg)
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Yangle_Validated(sender As Object, e As EventArgs) Handles TXT_Yangle.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Accepts -359.9 to 359.9 inclusive, so 360 is rejected; an empty box becomes 0 through
    ''' ValidateNumber.
    ''' </summary>
    Private Sub TXT_Yangle_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Yangle.Validating
        Dim value As Double
        Dim curLimitMax As Double = 359.9
        Dim curLimitMin As Double = -359.9

        Try
            ValidateNumber(sender)
            value = sender.text

            If value < curLimitMin Then
                Beep()
                Dim msg As String = "Angle must be greater or equal than " & curLimitMin
                Throw New Exception(msg)
            End If

            If value > curLimitMax Then
                Beep()
                Dim msg As String = "Angle must be smaller or equal than " & curLimitMax
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_ExcavationLength_Validated(sender As Object, e As EventArgs) Handles TXT_ExcavationLength.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only a numeric check: an empty box fails IsNumeric and is rejected, unlike the coordinate
    ''' boxes, while negative lengths pass.
    ''' </summary>
    Private Sub TXT_ExcavationLength_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_ExcavationLength.Validating
        Try
            If Not IsNumeric(sender.Text) Then
                Throw New Exception("Enter a numeric value")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Switching from a metric system to English divides the four boundary coordinates by 0.3048
    ''' metres per foot and rounds to whole feet; for example, 3 m gives 9.84 and then 10. When the
    ''' form is already in English, the values are left alone. tempU is then updated so later
    ''' switches convert from the right base.
    ''' </summary>
    Private Sub RB_English_CheckedChanged(sender As Object, e As EventArgs) Handles RB_English.CheckedChanged
        If RB_English.Checked = True Then
            If tempU > 1 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text / 0.3048, 0)
                TXT_Top.Text = Math.Round(TXT_Top.Text / 0.3048, 0)
                TXT_Left.Text = Math.Round(TXT_Left.Text / 0.3048, 0)
                TXT_Right.Text = Math.Round(TXT_Right.Text / 0.3048, 0)
            End If
            tempU = 1
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    ''' <summary>
    ''' Switching from English to a metric system multiplies the coordinates by 0.3048 and rounds to
    ''' one decimal; for example, 10 ft gives 3.048 and then 3. Between metric systems the values
    ''' stay as they are, since every metric code uses metres for length. The other metric handlers
    ''' follow the same rule.
    ''' </summary>
    Private Sub RB_Metric_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Metric.CheckedChanged
        If RB_Metric.Checked = True Then
            If tempU < 2 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text * 0.3048, 1)
                TXT_Top.Text = Math.Round(TXT_Top.Text * 0.3048, 1)
                TXT_Left.Text = Math.Round(TXT_Left.Text * 0.3048, 1)
                TXT_Right.Text = Math.Round(TXT_Right.Text * 0.3048, 1)
            End If
            tempU = 2
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    Private Sub RB_Metric1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Metric1.CheckedChanged
        If RB_Metric1.Checked = True Then
            If tempU < 2 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text * 0.3048, 1)
                TXT_Top.Text = Math.Round(TXT_Top.Text * 0.3048, 1)
                TXT_Left.Text = Math.Round(TXT_Left.Text * 0.3048, 1)
                TXT_Right.Text = Math.Round(TXT_Right.Text * 0.3048, 1)
            End If
            tempU = 3
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    Private Sub RB_Metric2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Metric2.CheckedChanged
        If RB_Metric2.Checked = True Then
            If tempU < 2 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text * 0.3048, 1)
                TXT_Top.Text = Math.Round(TXT_Top.Text * 0.3048, 1)
                TXT_Left.Text = Math.Round(TXT_Left.Text * 0.3048, 1)
                TXT_Right.Text = Math.Round(TXT_Right.Text * 0.3048, 1)
            End If
            tempU = 4
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    Private Sub RB_Metric3_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Metric3.CheckedChanged
        If RB_Metric3.Checked = True Then
            If tempU < 2 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text * 0.3048, 1)
                TXT_Top.Text = Math.Round(TXT_Top.Text * 0.3048, 1)
                TXT_Left.Text = Math.Round(TXT_Left.Text * 0.3048, 1)
                TXT_Right.Text = Math.Round(TXT_Right.Text * 0.3048, 1)
            End If
            tempU = 5
            UpdateUnitsOnForm(tempU)
        End If
    End Sub


    Private Sub RB_Metric4_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Metric4.CheckedChanged
        If RB_Metric4.Checked = True Then
            If tempU < 2 Then
                TXT_Bot.Text = Math.Round(TXT_Bot.Text * 0.3048, 1)
                TXT_Top.Text = Math.Round(TXT_Top.Text * 0.3048, 1)
                TXT_Left.Text = Math.Round(TXT_Left.Text * 0.3048, 1)
                TXT_Right.Text = Math.Round(TXT_Right.Text * 0.3048, 1)
            End If
            tempU = 6
            UpdateUnitsOnForm(tempU)
        End If
    End Sub
    ''' <summary>
    ''' Fills the five unit text boxes for a system code, and codes outside 1 to 6 leave them
    ''' unchanged. GetProjectInfo saves these texts as UnitD, UnitDS, UnitF, UnitL and UnitS.
    ''' </summary>
    Private Sub UpdateUnitsOnForm(ByVal MyI As Integer)
        Select Case MyI
            Case 1
                TXT_UnitsD.Text = "in"
                TXT_UnitsDS.Text = "pcf"
                TXT_UnitsF.Text = "kips"
                TXT_UnitsL.Text = "ft"
                TXT_UnitsS.Text = "ksf"
                '
            Case 2
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "kN/m3"
                TXT_UnitsF.Text = "kN"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kPa"
            Case 3
                TXT_UnitsD.Text = "mm"
                TXT_UnitsDS.Text = "N/mm3"
                TXT_UnitsF.Text = "N"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "N/mm2"
            Case 4
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "T/m3"
                TXT_UnitsF.Text = "T"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "T/m2"
            Case 5
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "kgf/m3"
                TXT_UnitsF.Text = "kgf"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kgf/cm2"
            Case 6
                TXT_UnitsD.Text = "m"
                TXT_UnitsDS.Text = "kN/m3"
                TXT_UnitsF.Text = "kN"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kN/m2"
        End Select
    End Sub

    ''' <summary>
    ''' Shows or hides the base-section selector and the analysis-type option with the link
    ''' checkbox. It also fires when SetProjectData loads the stored link flag.
    ''' </summary>
    Private Sub CHK_LinkDesignSection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_LinkDesignSection.CheckedChanged
        Try
            Dim linked As Boolean = CHK_LinkDesignSection.Checked
            LAB_BASE.Visible = linked
            CBX_BaseDS.Visible = linked
            CBX_BaseDS.Enabled = linked
            CHK_DoNotLinkAnalysisType.Visible = linked

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps focus in the base-section combo while the choice is a section that is itself linked or
    ''' is the opened section; no selection (-1) passes.
    ''' </summary>
    Private Sub CBX_BaseDS_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles CBX_BaseDS.Validating
        Try
            Dim TopDS As Integer = Project3D.DesignSections.GetUpperBound(0)
            Dim x As Integer = CBX_BaseDS.SelectedIndex
            Dim msg As String
            If x < 0 Then Exit Sub
            '
            If Project3D.DesignSections(x).LinkToDesignSection = True Then
                msg = "The selected design section " & x & ": " & Project3D.DesignSections(x).Name & vbNewLine
                msg += "is linked to design section " & Project3D.DesignSections(x).LinkIndex & ": " & Project3D.DesignSections(Project3D.DesignSections(x).LinkIndex).Name & vbNewLine
                msg += "You cannot link a design section to an already linked design section."
                MsgBox(msg, MsgBoxStyle.OkOnly, "Warning: Linking not allowed")
                Throw New Exception(msg)
            End If
            If x = nSection Then
                msg = "You cannot link a design section to itself."
                MsgBox(msg, MsgBoxStyle.OkOnly, "Warning: Linking not allowed")
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try


    End Sub


    ''' <summary>
    ''' Applies the same two rules as the Validating handler as soon as the selection changes. On a
    ''' rejected choice, the combo goes back to the parent's stored LinkIndex when that is valid and
    ''' is not the opened section.
    ''' </summary>
    Private Sub CBX_BaseDS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BaseDS.SelectedIndexChanged
        Dim Linki As Integer
        Try
            Linki = Project3D.DesignSections(nSectionCur).LinkIndex
            Dim TopDS As Integer = Project3D.DesignSections.GetUpperBound(0)
            Dim x As Integer = CBX_BaseDS.SelectedIndex
            Dim msg As String
            '
            If Project3D.DesignSections(x).LinkToDesignSection = True Then
                msg = "The selected design section " & x & ": " & Project3D.DesignSections(x).Name & vbNewLine
                msg += "is linked to design section " & Project3D.DesignSections(x).LinkIndex & ": " & Project3D.DesignSections(Project3D.DesignSections(x).LinkIndex).Name & vbNewLine
                msg += "You cannot link a design section to an already linked design section."
                MsgBox(msg, MsgBoxStyle.OkOnly, "Warning: Linking not allowed")
                Throw New Exception(msg)
            End If
            If x = nSection Then
                msg = "You cannot link a design section to itself."
                MsgBox(msg, MsgBoxStyle.OkOnly, "Warning: Linking not allowed")
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            If Linki >= 0 And Linki <> nSection Then
                CBX_BaseDS.SelectedIndex = Linki
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Applies the localized texts to this form through the shared localization module.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Every index other than 1, including the circular shaft at 2, hides Panel2.
    ''' </summary>
    Private Sub CBX_Shape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Shape.SelectedIndexChanged
        If CBX_Shape.SelectedIndex = 1 Then
            Panel2.Visible = True
        Else
            Panel2.Visible = False
        End If
    End Sub
End Class
End Namespace
