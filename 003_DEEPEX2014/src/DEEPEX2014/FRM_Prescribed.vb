' Shows a modal dialog for creating or editing one prescribed load on a wall of a design section.
' The second constructor does all the work: it finds the section, copies an existing load or
' builds a default one into MyLD, fills the controls, and blocks in ShowDialog. When the dialog
' closes, it writes the controls back into the section's PrescribedLoads list, but only if
' BTNOk_Click set getValues. Validating handlers keep the text boxes numeric and keep the stage
' range and elevation inside the limits stored in fields before the dialog opens. The form
' disposes itself before the constructor returns.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_PrescribedConditions
Imports System.ComponentModel
Imports DEEPEX2014.MOD_WallElements

Namespace DEEPEX2014
Public Class FRM_Prescribed

    ''' <summary>
    ''' Set only in BTNOk_Click; read after ShowDialog returns to decide whether the controls are
    ''' committed to the project.
    ''' </summary>
    Public getValues As Boolean = False
    ''' <summary>
    ''' Working copy used only to fill the controls; the project's load is written later through
    ''' GetLineLoadForm, not from this object.
    ''' </summary>
    Dim MyLD As New PrescribedLoad
    ''' <summary>
    ''' Section index after GetMyDSparent has been applied; every handler indexes DesignSections
    ''' with it.
    ''' </summary>
    Dim nSectionCur As Integer
    Dim nStages As Integer
    ''' <summary>
    ''' Elevation limits for TXT_Z validation; set once in the constructor and not changed when
    ''' another wall is picked.
    ''' </summary>
    Dim MyZmax As Double
    Dim MyZmin As Double

    ''' <summary>
    ''' Builds the controls and registers them in the given XML document through
    ''' AddControlFormToXml; it neither shows the dialog nor touches any load.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub


    ''' <summary>
    ''' MyCurrentLP is the index of the load to edit, or negative for a new load; it is ByRef so the
    ''' caller gets the index of a newly appended load. Windex is replaced by the stored wall index
    ''' when editing, and Z1 is used only for a new load.
    ''' </summary>
    Public Sub New(ByRef MyCurrentLP As Integer, ByVal MyStage As Integer, ByVal Windex As Integer, ByVal Z1 As Double, ByVal nSectionCur1 As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        With Project3D
            nSectionCur = nSectionCur1
            ' The given index is replaced by what GetMyDSparent returns for it, and all later
            ' reads and writes use that section.
            nSectionCur = GetMyDSparent(.DesignSections, nSectionCur)

            nStages = .DesignSections(nSectionCur).Nstages

            If MyCurrentLP >= 0 Then
                ' IsActive is resized to the upper bound of load 0's array before Copy_Prescribed
                ' fills MyLD from the chosen load.
                ReDim Preserve MyLD.IsActive(.DesignSections(nSectionCur).PrescribedLoads(0).IsActive.GetUpperBound(0))
                .DesignSections(nSectionCur).PrescribedLoads(MyCurrentLP).Copy_Prescribed(MyLD)
                Windex = MyLD.WallIndex
            ElseIf MyCurrentLP < 0 Then
                ' A new load defaults to direction 1, type 0 (relative) and elevation Z1, and it
                ' is active only at the section's current stage.
                ReDim Preserve MyLD.IsActive(.DesignSections(nSectionCur).GetNumberOfStages())
                MyLD.iDIR = 1
                MyLD.Type = 0
                MyLD.Z = Z1
                MyLD.IsActive(.DesignSections(nSectionCur).StageCur) = True
            End If
            TXT_X.Enabled = False
            ' X is the wall centre line: X plus half of W, so X=10 and W=0.6 give 10.3. The box is
            ' disabled, and it is recomputed when the wall changes.
            TXT_X.Text = .DesignSections(nSectionCur).Staging(Windex).MyWall.X + 0.5 * .DesignSections(nSectionCur).Staging(Windex).MyWall.W
            TXT_Z.Text = MyLD.Z

            MyZmax = .DesignSections(nSectionCur).Staging(Windex).MyWall.Top
            MyZmin = .DesignSections(nSectionCur).Staging(Windex).MyWall.Top - .DesignSections(nSectionCur).Staging(Windex).MyWall.L
            ' If either stage query throws, the exception is swallowed and the wall's own limits
            ' stay; Top=0 and L=12 give -12 to 0.
            Try
                MyZmax = .DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(Windex), .DesignSections(nSectionCur).WallElements, Windex)
                MyZmin = .DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(Windex), .DesignSections(nSectionCur).WallElements, Windex)
            Catch ex As Exception
            End Try

            TXT_Px.Text = MyLD.VAL
            TXT_Pr1.Text = MyStage
            TXT_Pr2.Text = nStages
            ' The checkbox reflects activity at the stage the dialog was opened for, not at the
            ' section's current stage.
            CHK_Active.Checked = MyLD.IsActive(MyStage)

            ' An iDIR outside 1 to 3 leaves the radio buttons and label at their designer
            ' defaults.
            Select Case MyLD.iDIR
                Case 1
                    RB_iDIR_1.Checked = True
                    LAB_FL1.Text = Project3D.GeneralInfo.UnitD
                Case 2
                    RB_idir_2.Checked = True
                    LAB_FL1.Text = "deg"
                Case 3
                    RB_Moment.Checked = True
                    LAB_FL1.Text = Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL
            End Select

            Select Case MyLD.Type
                Case 0
                    RB_Rel.Checked = True
                Case 1
                    RB_Abs.Checked = True
            End Select
            Dim i As Integer

            ' The loop runs to GetNumberOfWalls inclusive, so combo item i matches Staging(i), and
            ' SelectedIndex doubles as the wall index.
            For i = 0 To .DesignSections(nSectionCur).GetNumberOfWalls
                CBX_Windex.Items.Add(i & ": " & .DesignSections(nSectionCur).Staging(i).MyWall.Name)
            Next

            CBX_Windex.SelectedIndex = Windex
            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)
            ' Restores the load's elevation, because setting SelectedIndex above fires
            ' CBX_Windex_SelectedIndexChanged, which may have clamped TXT_Z.
            TXT_Z.Text = MyLD.Z
            Me.ShowDialog()
            If getValues = True Then
                If MyCurrentLP < 0 Then
                    ' A new load is appended with zeros only after OK, so cancelling leaves the
                    ' list unchanged; GetLineLoadForm then overwrites the zeros.
                    PrescribedLoad.Add_PrescribedLoad(.DesignSections(nSectionCur).PrescribedLoads, 0, 0, 0, 0, 0, 0, 0, .DesignSections(nSectionCur).GetNumberOfStages)
                    MyCurrentLP = .DesignSections(nSectionCur).PrescribedLoads.Count - 1
                End If

                GetLineLoadForm(.DesignSections(nSectionCur).PrescribedLoads(MyCurrentLP), MyStage)
                ExamineAllLinks(nSectionCur, .DesignSections)
            End If
        End With

        ' The form cannot be reused after this; callers read the result from Project3D and
        ' MyCurrentLP.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Throws for empty, non-numeric or negative text and accepts zero; callers catch the message
    ''' and show it through ErrorProvider1.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        Else
            Dim myRes As String = sender.Text
            Dim result As Boolean = IsNumeric(myRes)
            If result = False Then
                Throw New Exception("Enter a numeric value")
            ElseIf result Then
                Dim myVal As Long = sender.Text
                If CDbl(sender.Text) < 0 Then
                    Throw New Exception("Enter a positive value")
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Unlike ValidatePositiveNumber, empty text becomes "0" instead of an error, and negative
    ''' values pass.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim myRes As String = sender.Text
            Dim result As Boolean = IsNumeric(myRes)
            If result = False Then
                Throw New Exception("Enter a numeric value")
            End If
        End If

    End Sub

    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The range check runs only while TXT_Z is enabled. On failure, Cancel keeps focus in the box;
    ''' limits of -12.345 and 0 show as -12.35 and 0.
    ''' </summary>
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim myVal As Double = sender.Text
            Dim mywi As Integer = CBX_Windex.SelectedIndex
            If mywi < 0 Then
                mywi = 0
            End If
            If TXT_Z.Enabled Then
                If myVal < MyZmin Or myVal > MyZmax Then
                    Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The start stage must lie between 0 and the smaller of the end stage and nStages; with
    ''' TXT_Pr2=5 and nStages=8 the range is 0 to 5. The text is rewritten as its integer
    ''' conversion, so "3.6" becomes "4".
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim myval As Integer = sender.Text
            sender.Text = myval

            Dim str As String
            ' The upper bound is the smaller of the end stage and nStages, so the start stage
            ' cannot pass the end stage.
            Dim maxvalue As Integer = TXT_Pr2.Text
            maxvalue = Math.Min(maxvalue, nStages)
            Dim minvalue As Integer = 0
            If myval < minvalue Or myval > maxvalue Then
                str = "Enter a stage between " & minvalue & " and " & maxvalue
                Throw New Exception(str)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The end stage must lie between the start stage (at least 0) and nStages, mirroring the
    ''' start-stage check.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim myval As Integer = sender.Text
            sender.Text = myval
            Dim str As String
            Dim maxvalue As Integer = nStages
            Dim minvalue As Integer = TXT_Pr1.Text
            minvalue = Math.Max(0, minvalue)

            If myval < minvalue Or myval > maxvalue Then
                str = "Enter a stage between " & minvalue & " and " & maxvalue
                Throw New Exception(str)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_Px_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Px.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Any number is accepted for the load value, and a blank box becomes 0.
    ''' </summary>
    Private Sub TXT_Px_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Px.Validating
        Try
            ValidateNumber(sender)
            Dim myval As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' If results exist, asks for confirmation, in Italian when LangNumber is 1. Choosing OK clears
    ''' the global flag and the current stage's flag and sets getValues. Choosing Cancel in the
    ''' message box still hides the form, so the dialog closes without saving. Bitmaps are refreshed
    ''' in both cases.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        With Project3D
            Dim MyMsg As String
            Dim mginfo As Integer
            If IsCalculated = True Then
                If LangNumber = 1 Then
                    MyMsg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                    MyMsg = MyMsg & "Si desidera procedere?"
                    Beep()
                    mginfo = MsgBox(MyMsg, vbOKCancel, MyProgName & ":  Avviso")
                Else
                    MyMsg = "This action will reset project results." & vbCrLf
                    MyMsg = MyMsg & "Do you want to proceed?"
                    Beep()
                    mginfo = MsgBox(MyMsg, vbOKCancel, MyProgName & ": WARNING")

                End If

                If mginfo = vbOK Then
                    getValues = True
                    IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End If
            Else

                getValues = True
            End If
            UpdateBitmapsNow(.DesignSections, False, nSectionCur)
        End With
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting getValues, so the constructor skips the commit step.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Later checks override earlier ones: unit system 1 gives "in" and 2 or more gives UnitD, then
    ''' the angle radio gives "Deg" and the moment radio gives UnitM/UnitL. Unit system 0 with
    ''' neither radio leaves a single space.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim myUd As String = " "
        If MyI.UnitSystem = 1 Then myUd = "in"
        If MyI.UnitSystem >= 2 Then myUd = MyI.UnitD
        If RB_idir_2.Checked = True Then myUd = "Deg"
        If RB_Moment.Checked Then myUd = Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL
        LAB_FL1.Text = myUd
    End Sub

    ''' <summary>
    ''' Writes the controls into MyL, which is passed by reference from the project's list. Stages
    ''' outside the chosen scope keep their previous activity flags.
    ''' </summary>
    Private Sub GetLineLoadForm(ByRef MyL As PrescribedLoad, ByVal MyN As Integer)
        Dim n1, n2, i As Integer
        Dim myval As Double
        With MyL
            .X = TXT_X.Text
            If RB_PrestALL.Checked = True Then
                ' Needs IsActive to hold indices 0 through nStages.
                For i = 0 To nStages
                    .IsActive(i) = CHK_Active.Checked
                Next
            End If
            If RB_PrestFromTo.Checked = True Then
                n1 = TXT_Pr1.Text
                n2 = TXT_Pr2.Text
                ' The range comes from the validated stage boxes, so n1 is at most n2, and an
                ' inverted range would simply write nothing.
                For i = n1 To n2
                    .IsActive(i) = CHK_Active.Checked
                Next
            End If
            If RB_PrestThisStage.Checked Then .IsActive(MyN) = CHK_Active.Checked
            myval = TXT_Px.Text
            .VAL = myval
            .Z = TXT_Z.Text

            If RB_Abs.Checked Then
                .Type = 1
            Else
                .Type = 0
            End If

            ' Direction is 1 or 2 from the first two radios, then overridden to 3 when the moment
            ' radio is checked.
            If RB_iDIR_1.Checked Then
                .iDIR = 1
            Else
                .iDIR = 2
            End If

            If RB_Moment.Checked Then
                .iDIR = 3
            End If

            ' The wall index is kept unchanged when nothing is selected in the combo box.
            i = CBX_Windex.SelectedIndex
            If i >= 0 Then
                If i >= 0 Then .WallIndex = CBX_Windex.SelectedIndex
            End If
        End With

    End Sub

    ''' <summary>
    ''' Choosing moment disables GroupBox1, and the other two directions re-enable it.
    ''' </summary>
    Private Sub RB_iDIR_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_iDIR_1.CheckedChanged
        If RB_iDIR_1.Checked = True Then
            LAB_FL1.Text = Project3D.GeneralInfo.UnitD
            GroupBox1.Enabled = True
        ElseIf RB_idir_2.Checked = True Then
            LAB_FL1.Text = "deg"
            GroupBox1.Enabled = True
        ElseIf RB_Moment.Checked Then
            GroupBox1.Enabled = False
            LAB_FL1.Text = Project3D.GeneralInfo.UnitM
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the centre-line X and clamps Z into the new wall's span from Top-L to Top; with
    ''' Top=0 and L=12, Z=3 becomes 0 and Z=-15 becomes -12. TXT_Z is parsed before the index check.
    ''' </summary>
    Private Sub CBX_Windex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Windex.SelectedIndexChanged
        Dim I As Integer = CBX_Windex.SelectedIndex
        Dim z As Double = CDbl(TXT_Z.Text)
        If I < 0 Then Exit Sub
        With Project3D
            TXT_X.Text = .DesignSections(nSectionCur).Staging(I).MyWall.X + .DesignSections(nSectionCur).Staging(I).MyWall.W / 2.0
            If z < .DesignSections(nSectionCur).Staging(I).MyWall.Top - .DesignSections(nSectionCur).Staging(I).MyWall.L Then
                TXT_Z.Text = .DesignSections(nSectionCur).Staging(I).MyWall.Top - .DesignSections(nSectionCur).Staging(I).MyWall.L
            ElseIf z > .DesignSections(nSectionCur).Staging(I).MyWall.Top Then
                TXT_Z.Text = .DesignSections(nSectionCur).Staging(I).MyWall.Top
            Else

            End If
        End With
    End Sub

    ''' <summary>
    ''' Same logic as RB_Moment_CheckedChanged, with fixed labels for unit systems 1 and 2; other
    ''' systems leave the label unchanged.
    ''' </summary>
    Private Sub RB_idir_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_idir_2.CheckedChanged
        If RB_iDIR_1.Checked = True Then
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    LAB_FL1.Text = "in"
                Case 2
                    LAB_FL1.Text = "cm"
            End Select
            GroupBox1.Enabled = True
        ElseIf RB_idir_2.Checked = True Then
            LAB_FL1.Text = "deg"
            GroupBox1.Enabled = True
        ElseIf RB_Moment.Checked Then
            GroupBox1.Enabled = False

            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    LAB_FL1.Text = "k-ft/ft"
                Case 2
                    LAB_FL1.Text = "kN-m/m"
            End Select
        End If


    End Sub

    Private Sub RB_Moment_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Moment.CheckedChanged
        If RB_iDIR_1.Checked = True Then
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    LAB_FL1.Text = "in"
                Case 2
                    LAB_FL1.Text = "cm"
            End Select
            GroupBox1.Enabled = True
        ElseIf RB_idir_2.Checked = True Then
            LAB_FL1.Text = "deg"
            GroupBox1.Enabled = True
        ElseIf RB_Moment.Checked Then
            GroupBox1.Enabled = False

            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    LAB_FL1.Text = "k-ft/ft"
                Case 2
                    LAB_FL1.Text = "kN-m/m"
            End Select
        End If
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the form loads, and Form_VisibleChanged clears it when the form
    ''' is hidden, so it stays on only while the dialog is showing.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
