' Edits one heel block's input values and shows its calculated results for the stage MyN. The
' four-argument constructor drives the whole flow. It fills the input fields from the block and
' sets the unit labels. It fills the results only when both the design section and that stage are
' calculated. It then shows the form modally and, once the form closes, copies the edits back only
' if OK set GetVals. After that it reconnects the raker supports linked to the block and
' re-examines the section links. The Validating handlers keep paired fields consistent: S stays no
' smaller than L, and Btop stays no smaller than Bbot.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_HeelBlocks

    ''' <summary>
    ''' Only BTNOk sets this to True, and only after its own checks pass; the constructor reads it
    ''' after ShowDialog returns to decide whether to write the form back into the block.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Builds the form only to register its controls under node in xDoc; it neither shows the
    ''' dialog nor reads or writes a heel block.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' H is handed on to parameters typed HeelBlock, so it must hold a HeelBlock; MyIndex is the
    ''' connection index that raker supports use to refer to this block.
    ''' </summary>
    Public Sub New(ByRef H As Object, ByRef nDES As Integer, ByRef MyN As Integer, ByRef MyIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        UpdateMyForm(H, MyN)
        UpdateMyUnits(Project3D.GeneralInfo)
        ' And evaluates both operands, so Staging(0).S(MyN) is read even when the section itself
        ' is not calculated.
        If Project3D.DesignSections(nDES).IsCalculated And Project3D.DesignSections(nDES).Staging(0).S(MyN).IsCalculated Then
            UpdateMyResults(H, MyN, nDES)
        End If
        ' These captions are set after InitFormLocale, so for LangNumber 1 they replace whatever
        ' the localization set.
        If LangNumber = 1 Then
            Me.TabPage1.Text = "Input"
            Me.TabPage2.Text = "Risultati"
            Me.TabPage3.Text = "Risultati per fasi"
        End If

        ' Blocks until OK or Cancel hides the form; everything below runs after the dialog closes.
        Me.ShowDialog()
        If Me.GetVals Then
            GetMyForm(H, MyN)
            ' Runs after GetMyForm so that connected rakers are attached to the block's updated
            ' geometry and its reset points.
            Call RepositionHeelBlocks(Project3D.DesignSections(nDES), H, MyIndex)
            ExamineAllLinks(nDES, Project3D.DesignSections)
        End If

    End Sub

    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        UpdateMyUnitsResults(MyI)
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failing assignment is skipped and the remaining fields are
    ''' still filled.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef H As HeelBlock, ByRef MyN As Integer)
        On Error Resume Next
        TXT_Name.Text = H.Name
        TXT_Bbot.Text = H.Bbot
        TXT_Btop.Text = H.Btop
        TXT_Cadh.Text = H.Cadh
        TXT_DFRP.Text = H.DFRP
        TXT_H.Text = H.Height
        TXT_L.Text = H.Width
        TXT_S.Text = H.S
        TXT_X.Text = H.X
        TXT_Z.Text = H.Z
        CHK_IsLeft.Checked = H.LookLeft
        CHK_IsContinous.Checked = H.IsContinuous
        ' IsActive is indexed by stage, so the checkbox shows and edits only stage MyN.
        CHK_Active.Checked = H.IsActive(MyN)
        TXT_3D.Text = H.PassiveHeffect

    End Sub
    Private Sub UpdateMyResults(ByRef H As HeelBlock, ByRef MyN As Integer, ByRef nDES As Integer)
        On Error Resume Next
        ' The result labels are filled only for a stage where the block is active; otherwise they
        ' keep their designer text.
        If H.IsActive(MyN) Then
            LAB_FXact.Text = Math.Round(H.MyResults(MyN).FactX, 1)
            ' Uses the rounded value, so a tiny negative force counts as zero: Math.Round(-0.04,
            ' 1) gives 0, and the load-to-right group is shown.
            If Math.Round(H.MyResults(MyN).FactX, 1) >= 0 Then
                Me.GRB_LoadToRight.Visible = True
            Else
                Me.GRB_NetLoadLeft.Visible = True
            End If
            LAB_FZ.Text = Math.Round(H.MyResults(MyN).FactZ, 1)
            LAB_RactL.Text = Math.Round(H.MyResults(MyN).Ract_Xleft, 1)
            LAB_RactR.Text = Math.Round(H.MyResults(MyN).Ract_Xright, 1)
            LAB_RpassL.Text = Math.Round(H.MyResults(MyN).Rpass_Xleft, 1)
            LAB_RpassR.Text = Math.Round(H.MyResults(MyN).Rpass_Xright, 1)
            LAB_RATX.Text = Math.Round(H.MyResults(MyN).RATX, 1)

            LAB_RactL_DES.Text = Math.Round(H.MyResults(MyN).Ract_Xleft_DES, 1)
            LAB_RactR_DES.Text = Math.Round(H.MyResults(MyN).Ract_Xright_DES, 1)
            LAB_RpassL_DES.Text = Math.Round(H.MyResults(MyN).Rpass_Xleft_DES, 1)
            LAB_RpassR_DES.Text = Math.Round(H.MyResults(MyN).Rpass_Xright_DES, 1)

            LAB_tBase.Text = Math.Round(H.MyResults(MyN).Tbase, 1)
            LAB_TBaseDES.Text = Math.Round(H.MyResults(MyN).Tbase_DES, 1)
            LAB_FwaterBot.Text = Math.Round(H.MyResults(MyN).FwaterBottom, 1)
            LAB_Wnet.Text = Math.Round(H.MyResults(MyN).Wnet, 1)

            LAB_CALC.Text = H.MyResults(MyN).tempCalcS
            LAB_FS_ACT.Text = Math.Round(H.MyResults(MyN).FS_ACT, 3)
            LAB_FS_PASS.Text = Math.Round(H.MyResults(MyN).FS_PASS, 3)

        End If
        ' The summary grid is generated whether or not the block is active in this stage.
        Dim C(,) As String
        H.GenerateSummaryTable(C, Project3D.DesignSections(nDES), Project3D.GeneralInfo)
        GenerateGridFromString(Me.DGV, C, True, False)
        DGV.RowHeadersWidth = 100

    End Sub

    Private Sub UpdateMyUnitsResults(ByRef I As ProjectInformation)
        LAB_F1.Text = I.UnitF
        LAB_F2.Text = I.UnitF
        LAB_F3.Text = I.UnitF
        LAB_F4.Text = I.UnitF
        LAB_F5.Text = I.UnitF
        LAB_F6.Text = I.UnitF
        LAB_F7.Text = I.UnitF
        LAB_F8.Text = I.UnitF
        LAB_F9.Text = I.UnitF
        LAB_F10.Text = I.UnitF
        LAB_F11.Text = I.UnitF
        LAB_F12.Text = I.UnitF
        LAB_F13.Text = I.UnitF
        LAB_F14.Text = I.UnitF


    End Sub
    ''' <summary>
    ''' Mirrors UpdateMyForm. Under On Error Resume Next, a text that CDbl cannot parse leaves that
    ''' property unchanged, and the remaining fields are still read.
    ''' </summary>
    Private Sub GetMyForm(ByRef H As HeelBlock, ByRef MyN As Integer)
        On Error Resume Next
        H.Name = TXT_Name.Text
        ' An empty name is stored as a single space rather than an empty string.
        If H.Name = "" Then
            H.Name = " "
        End If
        H.Bbot = CDbl(TXT_Bbot.Text)
        H.Btop = CDbl(TXT_Btop.Text)
        H.Cadh = CDbl(TXT_Cadh.Text)
        H.DFRP = CDbl(TXT_DFRP.Text)
        H.Height = CDbl(TXT_H.Text)
        H.Width = CDbl(TXT_L.Text)
        H.S = CDbl(TXT_S.Text)
        H.X = CDbl(TXT_X.Text)
        H.Z = CDbl(TXT_Z.Text)
        H.LookLeft = CHK_IsLeft.Checked
        H.IsContinuous = CHK_IsContinous.Checked
        H.IsActive(MyN) = CHK_Active.Checked
        H.PassiveHeffect = CDbl(TXT_3D.Text)
        ' Called last so the points are rebuilt from the complete set of new values.
        H.ResetPoints()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Only X, Z and the 3D value are re-parsed here; the other boxes rely on their Validating
        ' handlers. On the first failure the error icon is shown and the form stays open with
        ' GetVals False.
        For Each T As Control In New Control() {TXT_X, TXT_Z, TXT_3D}
            ' A continuous block hides the 3D panel, so its box is not checked then.
            If T Is TXT_3D AndAlso CHK_IsContinous.Checked Then Continue For
            Try
                Dim V As Double = CDbl(T.Text)
                ErrorProvider1.SetError(T, "")
            Catch ex As Exception
                ErrorProvider1.SetError(T, ex.Message)
                Exit Sub
            End Try
        Next
        Me.GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting GetVals, so the constructor discards all edits.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A continuous block hides both the non-continuous group and the 3D panel; BTNOk skips the 3D
    ''' value for the same case.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsContinous.CheckedChanged
        Me.GRB_NotContinuous.Visible = Not Me.CHK_IsContinous.Checked
        Me.Panel_3D.Visible = Not Me.CHK_IsContinous.Checked


    End Sub

    Private Sub TXT_L_Validated(sender As Object, e As EventArgs) Handles TXT_L.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")

    End Sub

    ''' <summary>
    ''' After L passes the positive check, S is raised to at least L: L = 3 and S = 2 makes S 3. Any
    ''' exception cancels the focus change and shows the message.
    ''' </summary>
    Private Sub TXT_L_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_L.Validating


        Try
            ValidatePositiveNumber(sender)
            Dim S As Double = CDbl(Me.TXT_S.Text)
            Dim L As Double = CDbl(Me.TXT_L.Text)

            S = Math.Max(L, S)
            Me.TXT_S.Text = S

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try

    End Sub

    Private Sub TXT_S_Validated(sender As Object, e As EventArgs) Handles TXT_S.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")

    End Sub
    ''' <summary>
    ''' The mirror of the L rule, where L is lowered to at most S: S = 2 and L = 3 makes L 2.
    ''' </summary>
    Private Sub TXT_S_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_S.Validating


        Try
            ValidatePositiveNumber(sender)
            Dim L As Double = CDbl(Me.TXT_L.Text)
            Dim S As Double = CDbl(Me.TXT_S.Text)

            L = Math.Min(S, L)
            Me.TXT_L.Text = L

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_H_Validated(sender As Object, e As EventArgs) Handles TXT_H.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")

    End Sub

    Private Sub TXT_H_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_H.Validating


        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try

    End Sub

    Private Sub TXT_Btop_Validated(sender As Object, e As EventArgs) Handles TXT_Btop.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")

    End Sub

    ''' <summary>
    ''' Lowers Bbot to at most Btop: Btop = 1 and Bbot = 1.5 makes Bbot 1.
    ''' </summary>
    Private Sub TXT_Btop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Btop.Validating


        Try
            ValidatePositiveNumber(sender)
            Dim Bbot As Double = CDbl(Me.TXT_Bbot.Text)
            Dim Btop As Double = CDbl(Me.TXT_Btop.Text)

            Bbot = Math.Min(Btop, Bbot)
            Me.TXT_Bbot.Text = Bbot

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try

    End Sub

    Private Sub TXT_Bbot_Validated(sender As Object, e As EventArgs) Handles TXT_Bbot.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")

    End Sub

    ''' <summary>
    ''' Raises Btop to at least Bbot, so either edit keeps Btop no smaller than Bbot.
    ''' </summary>
    Private Sub TXT_Bbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bbot.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Btop As Double = CDbl(Me.TXT_Btop.Text)
            Dim Bbot As Double = CDbl(Me.TXT_Bbot.Text)

            Btop = Math.Max(Bbot, Btop)
            Me.TXT_Btop.Text = Btop

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try

    End Sub

    Private Sub TXT_DFRP_Validated(sender As Object, e As EventArgs) Handles TXT_Cadh.Validated, TXT_DFRP.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
    End Sub

    ''' <summary>
    ''' This one handler validates both the Cadh and DFRP boxes with the same ValidateNumber
    ''' arguments.
    ''' </summary>
    Private Sub TXT_DFRP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Cadh.Validating, TXT_DFRP.Validating

        Try

            ValidateNumber(sender, 0, 1, " ")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Any localization failure is swallowed, so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try


            MOD_Localization.InitFormLocale(Me)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans every support in DS. Each raker that is flagged as connected to a heel block with
    ''' HeelBlockConnectionIndex equal to Index is reconnected to H, using the section's
    ''' ProjectInfo.
    ''' </summary>
    Private Sub RepositionHeelBlocks(ByRef DS As DesignSection, ByRef H As HeelBlock, ByRef Index As Integer)
        For i = 0 To DS.Supports.Count - 1
            If DS.Supports(i).Type = eSupportType.Raker Then

                If DS.Supports(i).IsConnectedToHeelBlock And DS.Supports(i).HeelBlockConnectionIndex = Index Then
                    H.ConnectRakerSupportToHeelBlock(DS.Supports(i), DS.ProjectInfo)
                End If
            End If

        Next


    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set on load and cleared when the form becomes hidden, which both OK and
    ''' Cancel trigger.
    ''' </summary>
    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub

End Class
End Namespace
