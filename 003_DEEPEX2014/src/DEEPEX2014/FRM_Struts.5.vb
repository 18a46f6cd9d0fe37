' Edits the steel struts held in MyST1, where the selected row of LST_Struts picks the strut being
' worked on. A pipe designation typed into CBX_Pipe or applied by button is parsed into a diameter
' and a wall thickness and converted to the project's unit system. From these the code derives
' section properties, weight and the capacities Fmax and Fall, then refreshes the form through
' UpdateStrutForm. Other handlers add and delete struts while keeping MyST1, LST_Struts and MyLst
' in step, copy material values into the selected strut, and store checkbox and radio choices. OK
' and Cancel both hide the form, but only OK can set GetValues.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports DEEP
Imports DEEPEX2014.MOD_UnitConversions
Imports DeepExCloud
Imports MathNet.Numerics.Distributions
Imports Microsoft

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits Form


#Region "Pipe designation: manual input"

    ''' <summary>
    ''' Runs before the pressed key reaches the text, so Sender.Text does not yet hold that key. A
    ''' comma is removed and swallowed, so it never appears in the box. Enter saves the upper-cased
    ''' text as the strut's section name and runs the full parse. Any other key passes through
    ''' untouched.
    ''' </summary>
    Private Sub CBX_Pipe_keypressed(Sender As Object, e As KeyPressEventArgs) Handles CBX_Pipe.KeyPress
        Dim MyStr1 As String
        MyStr1 = Sender.text
        MyStr1 = MyStr1.ToUpper
        If (e.KeyChar = ",") Then
            MyStr1 = MyStr1.Replace(",", "")
            Sender.Text = MyStr1
            e.Handled = True
        ElseIf e.KeyChar = ChrW(13) Then
            'invio
            Dim Strut1 As Integer = Math.Max(LST_Struts.SelectedIndex, 0)
            MyST1(Strut1).BM.Section = MyStr1
            CBX_Pipe.Text = MyStr1
            PipeSectionEnter(MyStr1)
        Else
            MyStr1 = MyStr1
        End If

    End Sub

    ''' <summary>
    ''' Reads a designation of the form prefix, diameter, X, thickness. A bad number, a thickness
    ''' above half the diameter, or an unknown prefix jumps to step200. That path only records the
    ''' designation as the section name and leaves every property unchanged. OptAskRename decides
    ''' whether the user is asked to rename the strut.
    ''' </summary>
    Private Sub PipeSectionEnter(PipeDesignation As String, Optional OptAskRename As Boolean = True)

        Dim MyStr1, Word0 As String
        Dim from1 As Integer

        Dim N1 As Integer
        Dim D, Tp As Double
        Dim Strut1 As Integer
        Dim UnitSystem As Integer
        Dim C As ModMain.UnitConversion

        MyStr1 = PipeDesignation.ToUpper
        ' The CR LF terminator is the stop text used below to read the thickness up to the end of
        ' the string.
        MyStr1 = MyStr1.TrimEnd(New Char() {" "}) & ChrW(13) & ChrW(10)
        N1 = MyStr1.Length
        ' Because CR LF was appended, even an empty designation has two characters here. Such
        ' input matches no prefix and ends at step200.
        Word0 = MyStr1(0) + MyStr1(1) 'check if it is a standard profile

        ' Removes a bracketed note together with the one character before it. For "PM 100X5 (A)",
        ' "(" is at 9 and ")" at 11, so four characters are removed from index 8. Word0 was taken
        ' before this, so the prefix test is unaffected.
        If MyStr1.Contains(")") Then
            Dim from4, from5, to1 As Integer
            from4 = MyStr1.IndexOf("(")
            from5 = MyStr1.IndexOf(")")
            to1 = from5 - from4 + 2
            If from4 > 0 AndAlso from5 > from4 Then MyStr1 = MyStr1.Remove(from4 - 1, to1)
        End If

        ' from1 is set to the prefix length and becomes the start offset for reading the diameter.
        If StrComp(Word0, "PM", CompareMethod.Text) = 0 Or MyStr1.StartsWith("CHS") Or MyStr1.StartsWith("Ø") _
                Or MyStr1.StartsWith("GB-SSP") Then
            'custom pipe sections
            from1 = 2
            If MyStr1.StartsWith("CHS") Then
                from1 = 3
            End If
            If MyStr1.StartsWith("Ø") Then
                from1 = 1
            End If
            If MyStr1.StartsWith("GB-SSP") Then
                from1 = 6
            End If
            ' The text up to the X separator must convert with CDbl as the diameter; otherwise
            ' parsing stops.
            Word0 = GetTextToChar(MyStr1, from1, N1, "X", 1)

            Try
                D = CDbl(Word0)
            Catch ex As Exception
                GoTo step200
            End Try

            ' Moves the start past the diameter text and the one-character X. For "PM100X5" that
            ' gives 2 + 3 + 1 = 6, the position of the "5".
            from1 = from1 + Word0.Length + 1
            Word0 = GetTextToChar(MyStr1, from1, N1, ChrW(13) & ChrW(10), 1)

            Try
                Tp = CDbl(Word0)
            Catch ex As Exception
                GoTo step200
            End Try

            ' A thickness of exactly D/2 (a solid bar) is still accepted; anything larger is
            ' rejected.
            If Tp > D / 2 Then
                GoTo step200
            End If

            ' For design unit system 1, sizes are divided by 25.4, as from millimetres to inches,
            ' so 254 becomes 10. Otherwise they are divided by 10 and scaled by the ratio of
            ' UnitConvert(1).Dx to the Dx of the general unit system.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                D = D / 25.4
                Tp = Tp / 25.4
            Else
                D = D / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                Tp = Tp / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If

        ElseIf StrComp(Word0, "PP", CompareMethod.Text) = 0 Then
            'pipe sections from PIPIP.DAT file
            from1 = 2
            Word0 = GetTextToChar(MyStr1, from1, N1, "X", 1)

            Try
                D = CDbl(Word0)
            Catch ex As Exception
                GoTo step200
            End Try

            from1 = from1 + Word0.Length + 1
            Word0 = GetTextToChar(MyStr1, from1, N1, ChrW(13) & ChrW(10), 1)

            Try
                Tp = CDbl(Word0)
            Catch ex As Exception
                GoTo step200
            End Try

            If Tp > D / 2 Then
                GoTo step200
            End If

            ' PP sizes are kept as read when the design unit system is 1. Otherwise they are
            ' scaled by UnitConvert(0).Dx over the general system's Dx.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                D = D * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                Tp = Tp * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            Else
                'same unit: SI to SI, U.S. to U.S.
            End If

        Else
            GoTo step200

        End If

        ' The parsed section is always written to the selected strut, or to the first strut when
        ' nothing is selected.
        Strut1 = LST_Struts.SelectedIndex

        Strut1 = Math.Max(Strut1, 0)
        MyST1(Strut1).BM.Type = MOD_ConcreteSections.section_Type.Structural_pipe
        MyST1(Strut1).BM.IsCustom = False
        MyST1(Strut1).BM.D = D
        MyST1(Strut1).BM.tP = Tp
        MyST1(Strut1).BM.tw = Tp 'you can change to tx in the future.

        MyST1(Strut1).BM.Ixx = PipeI(D, Tp, Project3D.GeneralInfo.RoundIX)
        MyST1(Strut1).BM.Iyy = MyST1(Strut1).BM.Ixx
        MyST1(Strut1).BM.Sxx = PipeSxx(D, Tp, Project3D.GeneralInfo.RoundSX)
        MyST1(Strut1).BM.Syy = MyST1(Strut1).BM.Sxx
        MyST1(Strut1).BM.A = PipeA(D, Tp, Project3D.GeneralInfo.RoundA)
        MyST1(Strut1).BM.rX = Math.Round(Radius_Gyration(MyST1(Strut1).BM.Ixx, MyST1(Strut1).BM.A), Project3D.GeneralInfo.RoundDX)
        MyST1(Strut1).BM.rY = Math.Round(Radius_Gyration(MyST1(Strut1).BM.Iyy, MyST1(Strut1).BM.A), Project3D.GeneralInfo.RoundDX)
        MyST1(Strut1).BM.Zxx = PipeZ(D, Tp, Project3D.GeneralInfo.RoundSX)
        MyST1(Strut1).BM.Zyy = PipeZ(D, Tp, Project3D.GeneralInfo.RoundSX)
        MyST1(Strut1).BM.J = PipeJ(D, Tp, Project3D.GeneralInfo.RoundIX)
        MyST1(Strut1).BM.Cw = 1.0
        ' Matches area in in² divided by 144, times 490 lb/ft³ for steel, which gives pounds per
        ' foot. For example, A = 14.4 gives 49.
        MyST1(Strut1).BM.W = MyST1(Strut1).BM.A / 144 * 490

        ' Only the name changes here; the section name is set at step200.
        If OptAskRename Then
            If MsgBox(MsgRenameStrut & PipeDesignation, vbYesNo, MyProgName & ":  Rename strut") = vbYes Then
                MyST1(Strut1).Name = PipeDesignation
            End If
        End If


        UnitSystem = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem

        ' For design unit system 2 or higher, the weight is rescaled by an area ratio and then by
        ' a weight ratio taken from UnitConvert.
        If UnitSystem >= 2 Then

            Dim W As Double

            MyST1(Strut1).BM.W *= UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).A / UnitConvert(0).A
            MyST1(Strut1).BM.W *= UnitConvert(0).W / UnitConvert(Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem - 1).W
            W = MyST1(Strut1).BM.W

        End If

        ' C is built with the design unit system's entry as both source and target. It also
        ' supplies the rW rounding digits used in the test below.
        C = DetermineUnitConvertor(UnitConvert(UnitSystem - 1), UnitConvert(UnitSystem - 1))

        Dim Sgl1 As Double = MyST1(Strut1).BM.E

        ' Unit adjustment is skipped only when the general system is SI_KN and the weight rounds
        ' to zero at C.rW digits.
        If Not (Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.UnitSystem.SI_KN AndAlso Math.Round(MyST1(Strut1).BM.W, C.rW) = 0.0) Then
            ModifyUnits_SteelStrut(MyST1(Strut1), C, True)
        End If

        ' Fmax is 0.9·A·Fy and Fall is 0.6·A·Fy, both times the section's ConvE and ConvAE and
        ' rounded to one decimal. With A = 10, Fy = 36 and both factors at 1, this gives 324 and
        ' 216.
        MyST1(Strut1).Fmax = Math.Round(0.9 * MyST1(Strut1).BM.A * MyST1(Strut1).BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE _
                                             * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)
        MyST1(Strut1).Fall = Math.Round(0.6 * MyST1(Strut1).BM.A * MyST1(Strut1).BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE _
                                             * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)

        UpdateStrutForm(MyST1(Strut1))

    ' Reached after both success and failure. The designation is stored exactly as passed in, so
    ' button input keeps its original case.
    step200:

        Strut1 = LST_Struts.SelectedIndex

        Strut1 = Math.Max(Strut1, 0)
        MyST1(Strut1).BM.Section = PipeDesignation


    End Sub

    ''' <summary>
    ''' Takes D1 and T1 already in working units, so nothing is parsed or converted. All properties
    ''' round with RoundDX, and the radii of gyration round to two digits. Fmax and Fall are not
    ''' recomputed. Unlike PipeSectionEnter, the selected index has no fallback to 0.
    ''' </summary>
    Public Sub UpdateMyPipeProp(D1 As Double, T1 As Double)
        Dim strut1 As Integer = LST_Struts.SelectedIndex

        MyST1(strut1).BM.Type = MOD_ConcreteSections.section_Type.Structural_pipe
        MyST1(strut1).BM.IsCustom = False
        MyST1(strut1).BM.D = D1
        MyST1(strut1).BM.tP = T1
        MyST1(strut1).BM.tw = T1

        MyST1(strut1).BM.Ixx = PipeI(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.Iyy = MyST1(strut1).BM.Ixx
        MyST1(strut1).BM.Sxx = PipeSxx(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.Syy = MyST1(strut1).BM.Sxx
        MyST1(strut1).BM.A = PipeA(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.rX = Math.Round(Radius_Gyration(MyST1(strut1).BM.Ixx, MyST1(strut1).BM.A), 2)
        MyST1(strut1).BM.rY = Math.Round(Radius_Gyration(MyST1(strut1).BM.Iyy, MyST1(strut1).BM.A), 2)
        MyST1(strut1).BM.Zxx = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.Zyy = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.J = PipeJ(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyST1(strut1).BM.Cw = 1.0
        MyST1(strut1).BM.W = MyST1(strut1).BM.A / 144 * 490

        Dim UnitSystem = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem

        ' For design unit system 2 or higher, the weight is divided by that system's W factor and
        ' rounded to its rW digits.
        If UnitSystem >= 2 Then
            MyST1(strut1).BM.W *= (1.0 / UnitConvert(UnitSystem - 1).W)
            MyST1(strut1).BM.W = Math.Round(MyST1(strut1).BM.W, UnitConvert(UnitSystem - 1).rW)
        End If

        UpdateStrutForm(MyST1(strut1))
    End Sub

    ''' <summary>
    ''' Both radio buttons are checked independently, and any exception from either path is reported
    ''' in a message box.
    ''' </summary>
    Private Sub BTN_ApplySection_Click(sender As Object, e As EventArgs) Handles BTN_ApplySection.Click
        'apply pipe properties

        Try
            If Me.RB_IsPipe.Checked Then
                Dim PipeDes As String = CBX_Pipe.Text 'questo è il nome della sezione assegnata
                ' Any exception from either path is reported in a message box.
                PipeSectionEnter(PipeDes, True)
            End If
            If Me.RB_IsBeam.Checked Then
                Dim s As String
                s = Me.CBX_SteelSection.Text
                Me.BeamSectionEnterNew(s)

            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName & ":  Warning")
        End Try
    End Sub

#End Region

#Region "Recalculate pipe properties"

    ''' <summary>
    ''' Only fills the text boxes; no strut in MyST1 is changed. Unreadable D or thickness input
    ''' makes both zero, and unreadable Fy makes Fy zero. The capacities are then 0.9 and 0.6 times
    ''' Fy·A, so A = 10 and Fy = 50 give 450 and 300.
    ''' </summary>
    Private Sub BTN_Recalculate_Click(sender As Object, e As EventArgs) Handles BTN_Recalculate.Click

        If Not RB_IsPipe.Checked Then
            Exit Sub
        End If

        Dim D, Tw As Double
        Try
            D = CDbl(TXT_D.Text)
            Tw = CDbl(TXT_Tw.Text)
        Catch
            D = 0
            Tw = 0
        End Try
        Dim Fy As Double
        Try
            Fy = CDbl(TXT_Fy.Text)
        Catch
            Fy = 0
        End Try

        TXT_Afix.Text = PipeA(D, Tw, Project3D.GeneralInfo.RoundDX)
        TXT_Ixx.Text = PipeI(D, Tw, Project3D.GeneralInfo.RoundDX)
        TXT_Iyy.Text = PipeI(D, Tw, Project3D.GeneralInfo.RoundDX)
        TXT_Sxx.Text = PipeSxx(D, Tw, Project3D.GeneralInfo.RoundDX)
        TXT_Syy.Text = TXT_Sxx.Text
        TXT_Fmax.Text = Math.Round(0.9 * Fy * PipeA(D, Tw, Project3D.GeneralInfo.RoundDX), 1)
        TXT_Fall.Text = Math.Round(0.6 * Fy * PipeA(D, Tw, Project3D.GeneralInfo.RoundDX), 1)

        ' For design unit system 2 or higher, both capacities are recomputed with
        ' GeneralInfo.ConvAE applied.
        If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then

            TXT_Fmax.Text = Math.Round(0.9 * Fy * PipeA(D, Tw, Project3D.GeneralInfo.RoundDX) * Project3D.GeneralInfo.ConvAE, 1)
            TXT_Fall.Text = Math.Round(0.6 * Fy * PipeA(D, Tw, Project3D.GeneralInfo.RoundDX) * Project3D.GeneralInfo.ConvAE, 1)

        End If

    End Sub

#End Region


    ''' <summary>
    ''' When results exist, the user must confirm that they will be reset. Confirming sets GetValues
    ''' and clears the calculated flags on the form and on the current stage. The form hides either
    ''' way, so declining closes it without setting GetValues. LangNumber 1 shows the Italian text.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        If IsCalculated Then
            Dim msg As String = "This action will reset project results." & ChrW(13) & ChrW(10)
            msg = msg & "Do you want to proceed?"
            Dim iDialogResult As Integer
            Dim BoxTitle As String = MyProgName & ":  Warning"
            If LangNumber = 1 Then
                BoxTitle = MyProgName & ":  Avviso"
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & ChrW(13) & ChrW(10)
                msg = msg & "Si desidera procedere?"
            End If
            iDialogResult = MsgBox(msg, vbOKCancel, BoxTitle)

            If iDialogResult = vbOK Then
                GetValues = True
                IsCalculated = False
                Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False
            End If
        Else
            GetValues = True
        End If

        Hide()
    End Sub

    ''' <summary>
    ''' Hides without touching GetValues.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    ''' <summary>
    ''' The new last slot is assigned from the current last strut and then renamed. With upper bound
    ''' 2, the new strut is "New-Strut3" at index 3. MyLst receives -1 so it stays the same length
    ''' as the list box, and the new strut is selected and shown.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim N1 As Integer

        N1 = MyST1.GetUpperBound(0)
        ReDim Preserve MyST1(N1 + 1)
        MyST1(N1 + 1) = MyST1(N1)
        MyST1(N1 + 1).Name = "New-Strut" & (N1 + 1)

        MyLst.Add(-1)
        LST_Struts.Items.Add(MyST1(N1 + 1).Name)

        LST_Struts.SelectedIndex = N1 + 1
        UpdateStrutForm(MyST1(N1 + 1))
    End Sub

    ''' <summary>
    ''' Runs only when more than one strut exists and one is selected, so at least one strut always
    ''' remains. Later entries shift down one place. For example, with upper bound 3, deleting index
    ''' 1 moves items 2 and 3 to 1 and 2, and the array shrinks to upper bound 2.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim N1 As Integer

        N1 = MyST1.GetUpperBound(0)
        Dim Loop1 As Integer
        Dim D As Integer

        D = LST_Struts.SelectedIndex

        If N1 > 0 AndAlso D >= 0 Then
            For Loop1 = D To N1 - 1
                MyST1(Loop1) = MyST1(Loop1 + 1)
            Next
            ReDim Preserve MyST1(N1 - 1)
            LST_Struts.Items.RemoveAt(D)

            MyLst.RemoveAt(D)

        End If

    End Sub

    ''' <summary>
    ''' The angle box is enabled only while this radio button is itself enabled. Unchecking does not
    ''' disable it again.
    ''' </summary>
    Private Sub RB_RotateCustom_CheckedChanged(sender As Object, e As EventArgs) Handles RB_RotateCustom.CheckedChanged
        If RB_RotateCustom.Enabled Then TXT_AngleB.Enabled = True
    End Sub

    ''' <summary>
    ''' A vertical strut is fixed at rotation 0 and not flat, and the angle box is locked.
    ''' </summary>
    Private Sub RB_IsVertical_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsVertical.CheckedChanged
        Dim Strut1 As Integer
        Strut1 = LST_Struts.SelectedIndex
        If RB_IsVertical.Checked And (Strut1 >= 0) Then
            TXT_AngleB.Text = 0
            MyST1(Strut1).BM.Rotation = 0
            MyST1(Strut1).BM.IsFlat = False
            TXT_AngleB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A flat strut is fixed at rotation 90, and the angle box is locked.
    ''' </summary>
    Private Sub RB_IsFlat_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsFlat.CheckedChanged
        Dim Strut1 As Integer
        Strut1 = LST_Struts.SelectedIndex
        If RB_IsFlat.Checked And (Strut1 >= 0) Then
            TXT_AngleB.Text = 90
            MyST1(Strut1).BM.Rotation = 90
            MyST1(Strut1).BM.IsFlat = True
            TXT_AngleB.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Copies redesign settings from R into the text boxes and sets the keep-same checkbox to
    ''' match.
    ''' </summary>
    Private Sub Update_RedesignItems(ByVal R As DEEP_Redesign)

        Me.TXT_RED_Dplus.Text = R.STR_Dplus
        Me.TXT_RED_Dminus.Text = R.STR_Dminus
        Me.TXT_RED_DpMax.Text = R.STR_DPmax
        Me.TXT_RED_DPmin.Text = R.STR_DPmin
        Me.TXT_RED_Dtp.Text = R.STR_TP_DT
        If R.STR_KeepSame Then CHK_RED_KeepSame.Checked = True Else CHK_RED_KeepSame.Checked = False

    End Sub

    ''' <summary>
    ''' The keep-same group is editable only while its checkbox is ticked.
    ''' </summary>
    Private Sub CHK_RED_KeepSame_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_RED_KeepSame.CheckedChanged
        If CHK_RED_KeepSame.Checked Then GRB_KeepSame.Enabled = True Else GRB_KeepSame.Enabled = False
    End Sub

    ''' <summary>
    ''' Each list is filled in its own Try, so a failure on concrete still lets the steel list fill.
    ''' </summary>
    Private Sub UpdateMaterials1()
        Try
            MOD_Materials.UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception

        End Try
        Try
            MOD_Materials.UpdateMaterialList(CBX_SteelMat, Project3D.Steel)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fires on both Validated and SelectedValueChanged. Besides the concrete values, it writes Fy
    ''' and E from the steel text boxes back into the strut through implicit conversion. Any
    ''' failure, including when no strut is selected, is silently ignored.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.Validated, CBX_ConcMat.SelectedValueChanged
        Dim contp As Integer

        contp = CBX_ConcMat.SelectedIndex
        If contp >= 0 Then
            Try
                Dim MatName As String
                CBX_Fc.Text = Project3D.Concrete(contp).Fc
                TXT_Econc.Text = Math.Round(Project3D.Concrete(contp).E, 2)
                MatName = sender.text
                Dim Strut1 As Integer
                Strut1 = LST_Struts.SelectedIndex
                MyST1(Strut1).ConcMatIndex = contp
                MyST1(Strut1).BM.Fy = TXT_Fy.Text
                MyST1(Strut1).FcConc = CBX_Fc.Text
                MyST1(Strut1).BM.E = TXT_E.Text
                MyST1(Strut1).Econc = TXT_Econc.Text
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fy comes from the material's Ft(0). The capacities here use the strut's stored area with no
    ''' ConvE or ConvAE factor. For unit system 2 or higher they are scaled by 0.1 and rounded to
    ''' two digits, so A = 10 and Fy = 250 give Fmax 225 and Fall 150.
    ''' </summary>
    Private Sub CBX_SteelMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelMat.Validated, CBX_SteelMat.SelectedValueChanged
        Dim contp As Integer
        Dim Strut1 As Integer
        contp = CBX_SteelMat.SelectedIndex
        If contp >= 0 Then
            Try
                Strut1 = LST_Struts.SelectedIndex
                MyST1(Strut1).SteelMatIndex = contp
                TXT_Fy.Text = Project3D.Steel(contp).Ft(0)
                TXT_E.Text = Math.Round(Project3D.Steel(contp).E, 2)
                Dim MatName As String
                MatName = sender.text
                MyST1(Strut1).BM.Fy = CDbl(TXT_Fy.Text)
                MyST1(Strut1).FcConc = CBX_Fc.Text
                MyST1(Strut1).BM.E = TXT_E.Text
                MyST1(Strut1).Econc = TXT_Econc.Text
                Try
                    MyST1(Strut1).Fmax = Math.Round(0.9 * MyST1(Strut1).BM.A * MyST1(Strut1).BM.Fy, 1)
                    MyST1(Strut1).Fall = Math.Round(0.6 * MyST1(Strut1).BM.A * MyST1(Strut1).BM.Fy, 1)

                    If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                        MyST1(Strut1).Fmax *= 0.1
                        MyST1(Strut1).Fall *= 0.1

                        MyST1(Strut1).Fall = Math.Round(MyST1(Strut1).Fall, 2)
                        MyST1(Strut1).Fmax = Math.Round(MyST1(Strut1).Fmax, 2)
                    End If

                    TXT_Fmax.Text = MyST1(Strut1).Fmax
                    TXT_Fall.Text = MyST1(Strut1).Fall


                    UpdateStrutForm(MyST1(Strut1))


                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' The manual-edit group box is enabled only while the checkbox is ticked.
    ''' </summary>
    Private Sub CHK_ManualEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ManualEdit.CheckedChanged
        If sender.Checked = True Then
            Me.EfgGroupBox4.Enabled = True
        Else
            Me.EfgGroupBox4.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Updates only the Fy and E text boxes and leaves the selected strut unchanged.
    ''' </summary>
    Private Sub CBX_SteelMat_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CBX_SteelMat.SelectedIndexChanged

        Dim contp As Integer
        contp = CBX_SteelMat.SelectedIndex

        If contp >= 0 Then

            Try
                TXT_Fy.Text = Project3D.Steel(contp).Ft(0)
                TXT_E.Text = Math.Round(Project3D.Steel(contp).E, 2)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' When ShowEUdim is false, the labels keep their current text. The parameter is never assigned
    ''' despite being ByRef.
    ''' </summary>
    Private Sub UpdateEUdesignations(ByRef ShowEUdim As Boolean)

        If Not ShowEUdim Then Exit Sub

        D_D.Text = "h"
        D_bf.Text = "b"
        D_Cw.Text = "Iw"
        D_Ixx.Text = "Iy"
        D_Iyy.Text = "Iz"
        D_j.Text = "It"
        D_rx.Text = "iy"
        D_ry.Text = "iz"
        D_rT.Text = "it"
        D_Sxx.Text = "Wel.y"
        D_Syy.Text = "Wel.z"
        D_Zxx.Text = "Wpl.y"
        D_Zyy.Text = "Wpl.z"

    End Sub

    ''' <summary>
    ''' Handled on Click, after the checkbox has toggled, so Checked holds the new state. An
    ''' out-of-range index when nothing is selected is swallowed.
    ''' </summary>
    Private Sub CHK_ModelAsElastic_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ModelAsElastic.Click
        Try
            Dim Strut1 As Integer
            Strut1 = LST_Struts.SelectedIndex
            MyST1(Strut1).ModelAsElastic = CHK_ModelAsElastic.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()

        'Program localization
        Call MOD_Localization.InitFormLocale(Me)

    End Sub

    ''' <summary>
    ''' Shared by both radio buttons, so the double-member panel is visible exactly while the double
    ''' option is checked.
    ''' </summary>
    Private Sub RB_MemberSingle_CheckedChanged(sender As Object, e As EventArgs) Handles RB_MemberDouble.CheckedChanged, RB_MemberSingle.CheckedChanged

        Me.PAN_DoubleMember.Visible = Me.RB_MemberDouble.Checked

    End Sub

    ''' <summary>
    ''' Stores the double-member state on the selected strut, and any indexing error is swallowed.
    ''' </summary>
    Private Sub RB_MemberDouble_Click(sender As Object, e As EventArgs) Handles RB_MemberDouble.Click
        Try
            Dim Strut1 As Integer
            Strut1 = LST_Struts.SelectedIndex
            MyST1(Strut1).IsDoubleMember = RB_MemberDouble.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the double-member flag on the selected strut, and any indexing error is swallowed.
    ''' </summary>
    Private Sub RB_MemberSingle_Click(sender As Object, e As EventArgs) Handles RB_MemberSingle.Click
        Try
            Dim Strut1 As Integer
            Strut1 = LST_Struts.SelectedIndex
            MyST1(Strut1).IsDoubleMember = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The bracing panel is shown only while the flange-brace box is ticked.
    ''' </summary>
    Private Sub CHK_BraceFlange_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_BraceFlange.CheckedChanged
        Me.PAN_FlangeBrace.Visible = Me.CHK_BraceFlange.Checked
    End Sub

    ''' <summary>
    ''' Stores the checkbox's state after the click toggle as the strut's FlangeIsBraced flag.
    ''' </summary>
    Private Sub CHK_BraceFlange_Click(sender As Object, e As EventArgs) Handles CHK_BraceFlange.Click
        Try
            Dim Strut1 As Integer
            Strut1 = LST_Struts.SelectedIndex
            MyST1(Strut1).FlangeIsBraced = CHK_BraceFlange.Checked
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
