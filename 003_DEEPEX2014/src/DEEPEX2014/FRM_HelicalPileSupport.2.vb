' Shows a modal dialog that edits one pile support for a single construction stage. The shaft can
' be helical or built from non-helical sections. Two constructors take either a Helical_Pile or a
' SupportElement that wraps one, plus connectors. Each works on a copied pile in MySP, fills the
' controls through UpdateSupportForm, then blocks in ShowDialog. If GetValues is set afterwards,
' edits go back through GetSupport and the design section bottom may be lowered. The enableChanges
' flag is lowered while controls are filled in code. It is raised again in UpdateCheckboxStatus,
' which runs on Shown and decides which grid rows may be marked tapered.
Imports DEEPEX2014.ModMain
Imports DEEPEX2015.Utilities
Imports DEEPEX2014.DeepEx.MOD_PiezaEntities_CSharp
Namespace DEEPEX2014

Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only builds the controls and hands the form, document and node to AddControlFormToXml; it
    ''' never fills pile data or shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Call InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' The ByRef outputs ValuesAreChangedB, IsFixed and SpacingH, and the caller's pile, are
    ''' written only after the modal dialog closes with GetValues set.
    ''' </summary>
    Friend Sub New(ByRef MyCurrentSP As MOD_PILE_DEEPFND.Helical_Pile, ByVal MyStage As Integer, ByRef ValuesAreChangedB As Boolean, ByRef nSectionCur1 As Integer, OptShowAdditional As Boolean, ByRef IsFixed As Boolean, ByRef SpacingH As Double, Optional ByVal Res As Object = Nothing, Optional Is3Ditem As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Appends the project length unit to the grid's length column header, e.g. a header "L"
        ' becomes "L (m)" when UnitL is "m".
        DGV_L.HeaderText = DGV_L.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"

        enableChanges = True

        ' Locale errors are swallowed so the dialog still opens with the designer texts.
        Try
            Call InitFormLocale()
        Catch ex As Exception

        End Try

        ' This overload has no connector list, so the connectors button is hidden.
        BTN_Connectors.Visible = False
        MyStage1 = MyStage

        With Project3D
            nSectionCur = nSectionCur1

            ' From here on, nSectionCur points at the parent design section, which supplies units,
            ' X limits and the bottom adjustment; the Z limits further down still read the passed
            ' nSectionCur1.
            nSectionCur = MOD_DesignSections.GetMyDSparent(.DesignSections, nSectionCur)
            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)

            Call UpdateHelicalAnchorList()
            MySP = New MOD_PILE_DEEPFND.Helical_Pile
            ' All edits happen on MySP; MyCurrentSP changes only through GetSupport after an
            ' accepted dialog, so cancelling leaves it as it was.
            MOD_PILE_DEEPFND.Helical_Pile.CopySupport(MyCurrentSP, MySP, True, True)
            ' Kept so the install method chosen in the dialog can be compared with the starting
            ' one after it closes.
            MyInitPileType = MySP.PileInstallMethod
            MyXmin = .DesignSections(nSectionCur).ProjectInfo.Left
            MyXmax = .DesignSections(nSectionCur).ProjectInfo.Right
            If Is3Ditem Then
                PAN_SPACING.Visible = False
                PAN_Y1.Visible = True
                PAN_Y2.Visible = True
            End If

            PAN_ADDITIONAL.Visible = OptShowAdditional

            CHK_IsFixed.Checked = IsFixed
            TXT_Spacing.Text = SpacingH

            LAB_L15.Text = Project3D.GeneralInfo.UnitL
            MySPTemp = New MOD_PILE_DEEPFND.Helical_Pile
            ' Guarantees at least one shaft segment, built from the total length, e.g. Lfree 5 and
            ' Lfix 10 give one segment of 15.
            If MySP.Li.Count <= 0 Then MySP.Li.Add(New MOD_Lsection.Lsection((MySP.Lfree + MySP.Lfix), 0))
            With MySP
                ' MySPTemp receives cloned segments and the bell settings, a snapshot independent
                ' of later edits to MySP.
                For i As Integer = 1 To .Li.Count
                    MySPTemp.Li.Add(.Li(i - 1).clone())
                Next
                MySPTemp.BelledDiam = .BelledDiam
                MySPTemp.BelledHeight = .BelledHeight
                MySPTemp.BelledTbase = .BelledTbase
                MySPTemp.UseBelledCaisson = .UseBelledCaisson
            End With
            ' Keeps the project's non-helical section list from being empty before the grid is set
            ' up, by adding a default concrete circular section to the shared project.
            If Project3D.NonHelicalSections.Count = 0 Then
                Project3D.NonHelicalSections.Add(New ConcreteCirSec("Concrete Circular 01"))
            End If
        End With
        ' A fixed tab size one pixel high hides the tab headers of TabControl2.
        TabControl2.ItemSize = New System.Drawing.Size(0, 1)
        TabControl2.SizeMode = TabSizeMode.Fixed

        Call InitiateDataGrid()


        ' Index 0 of HsectionType means a helical shaft, 1 a non-helical one.
        If MySP.isHelical Then
            HsectionType.SelectedIndex = 0
        Else
            HsectionType.SelectedIndex = 1
        End If
        ' Italian texts replace both entries; index 0 stays temporary and 1 permanent, matching
        ' how UpdateSupportForm selects it from IsPermanent.
        If LangNumber = 1 Then
            CBX_Permanent.Items(0) = "Vincolo temporaneo"
            CBX_Permanent.Items(1) = "Vincolo permanente"
        End If
        Me.Text = Me.Text & ", Stage: " & MyStage
        With Project3D
            MyZmax = .DesignSections(nSectionCur1).ProjectInfo.Top
            MyZmin = .DesignSections(nSectionCur1).ProjectInfo.Bottom
        End With

        CBX_PileTypeMethod.Items.Clear()
        ' The list starts at element 2 of PileTypeStrings, so combo index k shows
        ' PileTypeStrings(k + 2).
        For i As Integer = 2 To MOD_PILE_DEEPFND.PileTypeStrings.GetUpperBound(0)
            CBX_PileTypeMethod.Items.Add(MOD_PILE_DEEPFND.PileTypeStrings(i))
        Next i

        Call UpdateSupportForm(MySP, MyStage, Project3D)

        'uPDATE RESULTS
        If Res IsNot Nothing Then
            Call UpdateResults(Res, MyStage, MySP)
        End If
        MySPIndex = MySP.Index
        If Project3D.DesignSections.GetUpperBound(0) = 0 Then CHK_ApplyToALL.Visible = False
        If Is3Ditem Then
            CHK_ApplyToALL.Text = "Apply to all group items"
            CHK_ApplyToALL.Visible = True
        End If
        ' Blocks until the dialog closes; only then are the outputs below set.
        Me.ShowDialog()
        ' Cleared first so a cancelled dialog reports no change to the caller.
        ValuesAreChangedB = False
        If GetValues Then
            ValuesAreChangedB = True
            Call GetSupport(MyCurrentSP, MyStage)


            ' IsFixed and SpacingH are returned only when the additional panel was offered; CDbl
            ' throws if the spacing text is not numeric.
            If OptShowAdditional Then
                IsFixed = CHK_IsFixed.Checked
                SpacingH = CDbl(TXT_Spacing.Text)
            End If

            ' Margin kept between the pile tip and the section bottom: 10 when UnitSystem is 1 or
            ' less, 3 otherwise.
            Dim DeltaFromDa As Double = 10.0
            If Project3D.GeneralInfo.UnitSystem > 1 Then DeltaFromDa = 3

            With Project3D
                If Not Is3Ditem Then
                    ' In 2D only, the bottom is lowered below the tip. E.g. Z 0, Lfix 20, Lfree 15
                    ' and margin 10 give -45, so a bottom of -40 becomes -45 and MyInfo is reset
                    ' from ProjectInfo.
                    If .DesignSections(nSectionCur).ProjectInfo.Bottom > MyCurrentSP.Z - MyCurrentSP.Lfix - MyCurrentSP.Lfree - DeltaFromDa Then
                        .DesignSections(nSectionCur).ProjectInfo.Bottom = MyCurrentSP.Z - MyCurrentSP.Lfix - MyCurrentSP.Lfree - DeltaFromDa
                        .DesignSections(nSectionCur).MyInfo = .DesignSections(nSectionCur).ProjectInfo
                    End If
                    MOD_DesignSections.ExamineAllLinks(nSectionCur, .DesignSections)

                End If
                If MyInitPileType <> MyCurrentSP.PileInstallMethod Then
                End If
            End With
        End If


    End Sub


    ''' <summary>
    ''' Same flow for a support element: the pile sits at MyCurrentSP.MyPile.MyPile.MyPile,
    ''' connectors are edited on a cloned list, and 3D items also edit rotation and an offset.
    ''' </summary>
    Friend Sub New(ByRef MyCurrentSP As MOD_SupportElement.SupportElement, ByVal MyStage As Integer, ByRef ValuesAreChangedB As Boolean, ByRef nSectionCur1 As Integer, OptShowAdditional As Boolean, ByRef IsFixed As Boolean, ByRef SpacingH As Double, Optional ByVal Res As Object = Nothing, Optional Is3Ditem As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        DGV_L.HeaderText = DGV_L.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
        enableChanges = True
        Try
            Call InitFormLocale()
        Catch ex As Exception

        End Try


        MyStage1 = MyStage

        With Project3D
            nSectionCur = nSectionCur1

            nSectionCur = MOD_DesignSections.GetMyDSparent(.DesignSections, nSectionCur)
            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)

            Call UpdateHelicalAnchorList()
            BTN_Connectors.Visible = True

            MySP = New MOD_PILE_DEEPFND.Helical_Pile
            MOD_PILE_DEEPFND.Helical_Pile.CopySupport(MyCurrentSP.MyPile.MyPile.MyPile, MySP, True, True)
            MyInitPileType = MySP.PileInstallMethod
            ' Connectors are cloned into LC so edits made through BTN_Connectors are discarded
            ' unless the dialog is accepted.
            LC = MOD_SupportElement.ElementConnector.CloneList(MyCurrentSP.MyConnections)

            MyXmin = .DesignSections(nSectionCur).ProjectInfo.Left
            MyXmax = .DesignSections(nSectionCur).ProjectInfo.Right
            If Is3Ditem Then
                PAN_SPACING.Visible = False
                PAN_Y1.Visible = True
                PAN_Y2.Visible = True
            End If

            PAN_ADDITIONAL.Visible = OptShowAdditional

            CHK_IsFixed.Checked = IsFixed
            TXT_Spacing.Text = SpacingH

            LAB_L15.Text = Project3D.GeneralInfo.UnitL
            MySPTemp = New MOD_PILE_DEEPFND.Helical_Pile
            If MySP.Li.Count <= 0 Then MySP.Li.Add(New MOD_Lsection.Lsection((MySP.Lfree + MySP.Lfix), 0))
            With MySP
                For i As Integer = 1 To .Li.Count
                    MySPTemp.Li.Add(.Li(i - 1).clone())
                Next
                MySPTemp.BelledDiam = .BelledDiam
                MySPTemp.BelledHeight = .BelledHeight
                MySPTemp.BelledTbase = .BelledTbase
                MySPTemp.UseBelledCaisson = .UseBelledCaisson
            End With
            If Project3D.NonHelicalSections.Count = 0 Then
                Project3D.NonHelicalSections.Add(New ConcreteCirSec("Concrete Circular 01"))
            End If
        End With
        TabControl2.ItemSize = New System.Drawing.Size(0, 1)
        TabControl2.SizeMode = TabSizeMode.Fixed

        Call InitiateDataGrid()


        If MySP.isHelical Then
            HsectionType.SelectedIndex = 0
        Else
            HsectionType.SelectedIndex = 1
        End If
        If LangNumber = 1 Then
            CBX_Permanent.Items(0) = "Vincolo temporaneo"
            CBX_Permanent.Items(1) = "Vincolo permanente"
        End If
        Me.Text = Me.Text & ", Stage: " & MyStage
        With Project3D
            MyZmax = .DesignSections(nSectionCur1).ProjectInfo.Top
            MyZmin = .DesignSections(nSectionCur1).ProjectInfo.Bottom
        End With

        CBX_PileTypeMethod.Items.Clear()
        For i As Integer = 2 To MOD_PILE_DEEPFND.PileTypeStrings.GetUpperBound(0)
            CBX_PileTypeMethod.Items.Add(MOD_PILE_DEEPFND.PileTypeStrings(i))
        Next i

        Call UpdateSupportForm(MySP, MyStage, Project3D)

        'uPDATE RESULTS
        If Res IsNot Nothing Then
            Call UpdateResults(Res, MyStage, MySP)
        End If
        MySPIndex = MySP.Index
        If Project3D.DesignSections.GetUpperBound(0) = 0 Then CHK_ApplyToALL.Visible = False
        If Is3Ditem Then
            CHK_ApplyToALL.Text = "Apply to all group items"
            CHK_ApplyToALL.Visible = True
            PAN_ROTATION.Visible = True
            ' Rotation and LOff1 are loaded only for 3D items, and are read back only for 3D items
            ' after the dialog.
            TXT_Rotation.Text = MyCurrentSP.MyPile.MyPile.AnglePlan()
            TXT_Loff1.Text = MyCurrentSP.LOff1
            LAB_L31.Text = LAB_L2.Text
            ' The offset panel appears only for element type 4 whose ConnectionTypeStart is
            ' negative.
            If MyCurrentSP.Type = 4 Then
                If MyCurrentSP.ConnectionTypeStart < 0 Then
                    PAN_OFF1.Visible = True
                End If
            End If
        End If
        Me.ShowDialog()
        ValuesAreChangedB = False
        If GetValues Then
            ValuesAreChangedB = True
            Call GetSupport(MyCurrentSP.MyPile.MyPile.MyPile, MyStage)
            If Is3Ditem Then
                ' The same rotation is stored twice: as the pile's AnglePlan and as the element's
                ' RotationFromX.
                MyCurrentSP.MyPile.MyPile.MyPile.AnglePlan = CDbl(TXT_Rotation.Text)
                MyCurrentSP.RotationFromX = CDbl(TXT_Rotation.Text)


                MyCurrentSP.LOff1 = CDbl(TXT_Loff1.Text)
            Else

            End If

            ' On acceptance the element's connections are replaced by a fresh clone of LC, in both
            ' 2D and 3D.
            MyCurrentSP.MyConnections = MOD_SupportElement.ElementConnector.CloneList(LC)

            If OptShowAdditional Then
                IsFixed = CHK_IsFixed.Checked
                SpacingH = CDbl(TXT_Spacing.Text)
            End If

            Dim DeltaFromDa As Double = 10.0
            If Project3D.GeneralInfo.UnitSystem > 1 Then DeltaFromDa = 3

            With Project3D
                If Not Is3Ditem Then
                    ' Here the tip level uses the pile's Z but the Lfix and Lfree of the element
                    ' itself.
                    If .DesignSections(nSectionCur).ProjectInfo.Bottom > MyCurrentSP.MyPile.MyPile.MyPile.Z - MyCurrentSP.Lfix - MyCurrentSP.Lfree - DeltaFromDa Then
                        .DesignSections(nSectionCur).ProjectInfo.Bottom = MyCurrentSP.MyPile.MyPile.MyPile.Z - MyCurrentSP.Lfix - MyCurrentSP.Lfree - DeltaFromDa
                        .DesignSections(nSectionCur).MyInfo = .DesignSections(nSectionCur).ProjectInfo
                    End If
                    MOD_DesignSections.ExamineAllLinks(nSectionCur, .DesignSections)

                End If
                If MyInitPileType <> MyCurrentSP.MyPile.MyPile.MyPile.PileInstallMethod Then
                End If
            End With
        End If


    End Sub

    ''' <summary>
    ''' Runs after the form appears, when the grid rows filled by UpdateSupportForm exist; this also
    ''' raises enableChanges again.
    ''' </summary>
    Private Sub FRM_HelicalPileSupport_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Call UpdateCheckboxStatus()
    End Sub

    ''' <summary>
    ''' Column 3 (loaded from IsTampered) is editable only when a row and the row above both have a
    ''' section and both sections are type 4, or both are type 3 with steel beam type 1; otherwise
    ''' it is cleared and locked, and the first row is always locked.
    ''' </summary>
    Public Sub UpdateCheckboxStatus()

        enableChanges = False
        ' nPip is 1-based: nPip(i) holds the DGV_Section position of row i - 1's section, or -1 if
        ' the cell is blank or the name is not in the list.
        Dim nPip(DataGridView1.Rows.Count) As Integer
        For iPip As Integer = 1 To DataGridView1.Rows.Count
            If DataGridView1.Rows(iPip - 1).Cells(1).Value <> "" Then
                nPip(iPip) = DGV_Section.Items.IndexOf(DataGridView1.Rows(iPip - 1).Cells(1).Value)
            Else
                nPip(iPip) = -1
            End If
        Next
        For iPiP As Integer = 1 To DataGridView1.Rows.Count
            ' VB's Or evaluates every operand, but nPip(0) exists (default 0), so the first row
            ' does not index out of range. E.g. sections typed 4, 4, 3 leave only row 2 editable.
            If DataGridView1.Rows(iPiP - 1).Cells(1).Value = "" Or iPiP - 1 = 0 Or nPip(iPiP) = -1 Or nPip(iPiP - 1) = -1 Then
                DataGridView1.Item(3, iPiP - 1).Value = False
                DataGridView1.Item(3, iPiP - 1).ReadOnly = True
            Else
                If (Project3D.NonHelicalSections(nPip(iPiP)).SectionType = 3 And Project3D.NonHelicalSections(nPip(iPiP - 1)).SectionType = 3) Then
                    If (Project3D.NonHelicalSections(nPip(iPiP)).getSteelBeamType = 1 And Project3D.NonHelicalSections(nPip(iPiP - 1)).getSteelBeamType = 1) Then
                        DataGridView1.Item(3, iPiP - 1).ReadOnly = False
                    Else
                        DataGridView1.Item(3, iPiP - 1).Value = False
                        DataGridView1.Item(3, iPiP - 1).ReadOnly = True
                    End If
                ElseIf (Project3D.NonHelicalSections(nPip(iPiP)).SectionType = 4) And Project3D.NonHelicalSections(nPip(iPiP - 1)).SectionType = 4 Then
                    DataGridView1.Item(3, iPiP - 1).ReadOnly = False
                Else
                    DataGridView1.Item(3, iPiP - 1).Value = False
                    DataGridView1.Item(3, iPiP - 1).ReadOnly = True
                End If
            End If
        Next
        enableChanges = True
    End Sub

    ''' <summary>
    ''' Most labels take their units from the design section's info, but the protection thickness
    ''' label follows the global unit system: "mils" for system 1, "mm" otherwise.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As MODprojectInfo.ProjectInformation)
        Dim UnitL As String = MyI.UnitI
        Dim UnitSxx As String = MyI.UnitSxx
        Dim UnitA As String = MyI.UnitA
        Dim UnitFy As String = MyI.UnitFy
        Dim UnitE As String = MyI.UnitE
        Dim UnitM As String = MyI.UnitM


        LAB_FL2.Text = MyI.UnitWL

        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
        LAB_F5.Text = MyI.UnitF
        LAB_F6.Text = MyI.UnitF
        LAB_F7.Text = MyI.UnitF
        LAB_F8.Text = MyI.UnitF
        LAB_F9.Text = MyI.UnitF
        LAB_F10.Text = MyI.UnitF

        LAB_M12.Text = UnitM

        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L12.Text = MyI.UnitL
        LAB_L22.Text = MyI.UnitL
        LAB_L23.Text = MyI.UnitL
        LAB_L24.Text = MyI.UnitL
        LAB_L25.Text = MyI.UnitL
        LAB_L26.Text = MyI.UnitL
        LAB_L27.Text = MyI.UnitL
        LAB_L21.Text = MyI.UnitL
        LAB_L29.Text = MyI.UnitL


        LAB_DX1.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD


        If Project3D.GeneralInfo.UnitSystem = 1 Then
            LAB_PROT.Text = "mils"
        Else
            LAB_PROT.Text = "mm"
        End If

        LabelM1.Text = UnitM


    End Sub
    Private Sub UpdateSupportForm(ByVal MySPT As MOD_PILE_DEEPFND.Helical_Pile, ByVal CurStage As Integer, ByRef P3 As Project3D_Deep)


        ' enableChanges is left False when this method ends; UpdateCheckboxStatus raises it again
        ' on Shown.
        enableChanges = False

        CHK_Active.Checked = True
        Dim im As Integer = CurStage
        ' An existing IsActive array is read at the stage clamped to its upper bound, e.g. bounds
        ' 0..3 with stage 5 read entry 3. A missing array is created on the pile itself with the
        ' current stage True and earlier stages False.
        If MySPT.IsActive IsNot Nothing Then
            im = Math.Min(im, MySPT.IsActive.GetUpperBound(0))
        Else
            ReDim MySPT.IsActive(CurStage)
            MySPT.IsActive(CurStage) = True
        End If
        CHK_Active.Checked = MySPT.IsActive(im)
        Dim nDec As Integer

        nDec = Project3D.GeneralInfo.RoundF
        nDec = Project3D.GeneralInfo.RoundM

        If MySPT.IsPermanent Then
            CBX_Permanent.SelectedIndex = 1
        Else
            CBX_Permanent.SelectedIndex = 0
        End If

        TXT_Lfix.Text = MySPT.Lfix
        TXT_Lfree.Text = MySPT.Lfree
        TXT_Lexternal.Text = MySPT.Lexternal
        NH_TXT_Lfix.Text = MySPT.Lfix
        NH_TXT_Lfree.Text = MySPT.Lfree

        ' The grid is rebuilt from MySP's segments. Columns are length, section name looked up by
        ' NonHelicalIndex, an "edit" text, and the tapered flag.
        DataGridView1.Rows.Clear()
        For iL As Integer = 1 To MySP.Li.Count
            DataGridView1.Rows.Add()
            DataGridView1.Rows(iL - 1).Cells(0).Value = MySP.Li(iL - 1).dL
            DataGridView1.Rows(iL - 1).Cells(1).Value = DGV_Section.Items(MySP.Li(iL - 1).NonHelicalIndex)
            DataGridView1.Rows(iL - 1).Cells(2).Value = "edit"
            DataGridView1.Rows(iL - 1).Cells(3).Value = MySP.Li(iL - 1).IsTampered
        Next

        ' The external pipe group depends on the helical anchor catalogue entry at the pile's
        ' Index.
        GRB_ExternalPipe.Visible = Project3D.HelicalAnchors(MySPT.Index).HasExternalPipe


        CHK_UseBell.Checked = MySP.UseBelledCaisson

        TXT_X.Text = MySPT.X
        TXT_Z.Text = MySPT.Z
        TXT_Y1.Text = MySPT.Y
        TXT_Y2.Text = MySPT.Y
        TXT_Angle.Text = MySPT.Angle
        NH_TXT_X.Text = MySPT.X
        NH_TXT_Z.Text = MySPT.Z
        NH_TXT_Angle.Text = MySPT.Angle


        ' The stage range defaults to 1 through the section's stage count, but only when there is
        ' at least one stage.
        If P3.DesignSections(nSectionCur).Nstages >= 1 Then
            TXT_Pr1.Text = 1
            TXT_Pr2.Text = P3.DesignSections(nSectionCur).Nstages
        End If

        ' LuH and LuV always show the stored values but can be typed into only with a custom
        ' unbraced length.
        If MySPT.UseCustomUnbraced Then
            CHK_UserUnbraced.Checked = True
            TXT_LuH.Enabled = True
            TXT_LuV.Enabled = True
        Else
            TXT_LuH.Enabled = False
            TXT_LuV.Enabled = False
        End If
        TXT_LuH.Text = MySPT.LuH
        TXT_LuV.Text = MySPT.LuV

        CHK_UnbracedMainShaft.Checked = MySPT.UnbracedMainShaftDoNotUse

        TXT_kUnbraced.Text = MySPT.kUnbraced

        ' Types 0 to 3 enable the unbraced settings and types 4 and 5 disable them; any other type
        ' leaves the controls as they were.
        Select Case MySPT.Type
            Case 0
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 1
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 2
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 3
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 4
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
            Case 5
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
        End Select

        CHK_IncludeCorrosion.Checked = MySPT.UseProtection
        CBX_Index.SelectedIndex = MySPT.Index
        CBX_ProtectType.SelectedIndex = MySPT.ProtectionType
        TXT_Tprotect.Text = MySPT.Tgalvanize
        CHK_ShaftIsGrouted.Checked = MySPT.ShaftIsGrouted

        TXT_Dgrout.Text = MySPT.ShaftGroutDiameter
        CHK_ShaftGroutLimitLength.Checked = MySPT.ShaftGroutLimitLength
        CHK_TipIsPlugged.Checked = MySPT.PileTipIsPlugged
        TXT_ShaftGrout_Offset.Text = MySPT.ShaftGrout_Offset

        LAB_DX1.Text = Project3D.GeneralInfo.UnitD

        Dim PileMethodIndex As Integer = MySPT.PileInstallMethod

        ' The method is clamped to at least 1 and shifted down one, e.g. 0 or 1 selects index 0
        ' and 3 selects index 2.
        PileMethodIndex = Math.Max(PileMethodIndex, 1)

        CBX_PileTypeMethod.SelectedIndex = PileMethodIndex - 1

        CBX_DrivenConcType.SelectedIndex = MySPT.PrecastTypeDriven

        CHK_UseBell.Checked = MySPT.UseBelledCaisson

        ' An empty name is replaced on the pile itself by a single space.
        If MySPT.Name = "" Then
            MySPT.Name = " "
        End If
        TXT_PileName.Text = MySPT.Name
        Dim MyRes1 As MOD_HelicalPileResults.HelicalPileResults = Nothing


        ' UpdateRes1 always receives Nothing here.
        Call UpdateRes1(MyRes1, CurStage)
    End Sub


End Class
End Namespace
