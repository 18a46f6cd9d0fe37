' A modal dialog that edits one line load of a design section at a given stage. The main
' constructor reads the stored load through a working copy, fills the controls, works out the
' allowed X and Z ranges and shows itself modally. After the dialog closes, the stored load is
' written back only if OK set GetValues; the constructor then refreshes bitmaps and links and
' disposes the form. The Validating handlers check each box against those ranges and keep focus on
' a bad box, showing the reason through ErrorProvider1. The other constructor only builds the
' localized controls and passes them to AddControlFormToXml.
Namespace DEEPEX2014
Public Class FRM_EditLineLoad
    ''' <summary>
    ''' Only BTNOk_Click sets this True, and only when no results exist or the user confirms the
    ''' reset. The constructor reads it after ShowDialog to decide whether to save.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' A working copy used to fill the controls and choose the bounds. Edits are written to the
    ''' stored load in DesignSections, not to this copy.
    ''' </summary>
    Private MyLD As MOD_LineLoads.LineLoad
    Private MyP1 As System.Drawing.Point
    Dim MySPIndex As Integer = 0
    ''' <summary>
    ''' Bounds used by the X and Z validators, set in the constructor. For loads on an RT wall, the
    ''' X pair is also passed to Find_RT_Xlimits_AtEL each time X is validated.
    ''' </summary>
    Dim MyXmin, MyXmax, MyZmin, MyZmax As Double
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Builds and localizes the controls, then hands the form, xDoc and node to
    ''' AddControlFormToXml. No load is read and the dialog is never shown.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        InitFormLocale()
        Dim Fm1 As Form = Me
        AddControlFormToXml(Fm1, xDoc, node)

    End Sub

    ''' <summary>
    ''' Runs a whole edit session: fill the controls, ShowDialog, optionally save, then Dispose. A
    ''' fresh instance is therefore needed for each edit. MyCurrentLP is passed ByRef but is only
    ''' read.
    ''' </summary>
    Sub New(ByRef MyCurrentLP As Integer, ByVal MyStage As Integer, ByVal nSectionCur1 As Integer)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        InitFormLocale()

        ' Must be stored before any handler runs, because every validator and GetLineLoadForm
        ' index DesignSections by this field.
        nSectionCur = nSectionCur1
        With Project3D
            Me.UpdateMyUnits(.DesignSections(nSectionCur).MyInfo) 'setta le unità di misure del progetto
            'Inizializzazione delle variabili necessarie per l inputBox (copio il link corrente su un Link temporaneo)
            .DesignSections(nSectionCur).LineLoads(MyCurrentLP).Copy(MyLD, False)
            ' A blank name becomes a single space, and GetLineLoadForm does the same on save, so a
            ' saved name is never empty.
            If MyLD.name = "" Then MyLD.name = " "
            TXT_Name.Text = MyLD.name
            RB_PrestALL.Text = RB_PrestALL.Text & ": " & MyStage
            Dim nWall As Integer = .DesignSections(nSectionCur1).LineLoads(MyCurrentLP).WallIndex
            'inizializzazioni del TAB1
            MOD_LoadTypes.LoadType.UpdateComboBox(CBX_LOAD_TYPE)

            ' For a load on a wall, Z first spans the wall itself: a top of 0 and a length L of 12
            ' give the range -12 to 0. The wall-element stage elevations then narrow it, and if
            ' that lookup throws, the wall range is kept.
            If MyLD.IsOnWall Then
                MyZmax = .DesignSections(nSectionCur).Staging(nWall).MyWall.Top
                MyZmin = MyZmax - .DesignSections(nSectionCur).Staging(nWall).MyWall.L
                Try ' now set the elevations where the load could be located
                    MyZmax = .DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWall), .DesignSections(nSectionCur).WallElements, nWall)
                    MyZmin = .DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWall), .DesignSections(nSectionCur).WallElements, nWall)
                Catch ex As Exception
                End Try
                ' A wall load takes its position from the wall, so X, surface and keep-back are
                ' locked. X is unlocked again only for an RT wall.
                TXT_X.Enabled = False
                CHK_Surface.Enabled = False
                CHK_KeepFromWall.Enabled = False
                TXT_XkeepBack.Enabled = False
                If .DesignSections(nSectionCur).MyWall(MyLD.WallIndex).UseRT_Wall Then
                    TXT_X.Enabled = True 'permetti variare ancoraggio y lungo la parete se la parete è RT
                End If
                Me.GRB_ElasticityEq.Visible = False
            Else
                TXT_X.Enabled = True
            End If
            CBX_ElasticityEQ.SelectedIndex = MyLD.ElasticityEquation
            Dim USE_RD As Boolean
            If Not MyLD.IsOnWall Then
                ' An off-wall load lies on one side of the first-stage wall. With the wall at X=10
                ' and the load at X=4, X may range from the section Xmin up to 10. Otherwise the
                ' left bound starts at the wall's far face X+W.
                If MyLD.X <= .DesignSections(nSectionCur).Staging(0).MyWall.X Then
                    MyXmin = .DesignSections(nSectionCur).GlobalXY.Xmin
                    MyXmax = .DesignSections(nSectionCur).Staging(0).MyWall.X
                Else
                    If MyLD.WallIndex >= 0 Then
                        MyXmin = .DesignSections(nSectionCur).MyWall(MyLD.WallIndex).X + .DesignSections(nSectionCur).MyWall(MyLD.WallIndex).W
                        MyXmax = .DesignSections(nSectionCur).GlobalXY.Xmax
                    Else
                        MyXmin = .DesignSections(nSectionCur).Staging(0).S(0).SurfaceR(0).X
                        MyXmax = .DesignSections(nSectionCur).ProjectInfo.Right
                    End If
                    TXT_X.Enabled = True
                End If

                ' Only option 0 sets USE_RD. Every other value leaves it False, which hides the
                ' elasticity group.
                Select Case .DesignSections(nSectionCur).OptUseDistributionSurchargeApproachLEM
                    Case 0
                        USE_RD = True
                    Case 1
                    Case 2
                    Case 3
                End Select
                Me.GRB_ElasticityEq.Visible = USE_RD
            End If
            CHK_KeepFromWall.Checked = MyLD.KeepBehindWall
            ' If the stored keep-back value cannot be shown as text, the box falls back to 0.
            Try
                TXT_XkeepBack.Text = MyLD.Xkeepback
            Catch ex As Exception
                TXT_XkeepBack.Text = 0
            End Try
            TXT_X.Text = MyLD.X
            TXT_Z.Text = MyLD.Z(MyStage)
            Me.CBX_LOAD_TYPE.SelectedIndex = MyLD.Type

            ' Off-wall loads may sit anywhere between the project bottom and top. This runs after
            ' the wall branch, which only applies to wall loads.
            If MyLD.IsOnWall = False Then
                MyZmin = .DesignSections(nSectionCur).ProjectInfo.Bottom
                MyZmax = .DesignSections(nSectionCur).ProjectInfo.Top
            End If
            ' A surface load gets its elevation from AdjustSurfaceLineLoad on save, so Z is not
            ' editable here.
            If MyLD.IsSurface Then
                TXT_X.Enabled = True
                TXT_Z.Enabled = False
            End If
            TXT_Px.Text = MyLD.Px(MyStage)
            TXT_Pz.Text = MyLD.Pz(MyStage)
            CHK_Surface.Checked = MyLD.IsSurface
            ' Defaults the end of the from-to range to the last stage, so the range initially runs
            ' up to Nstages.
            TXT_Pr2.Text = .DesignSections(nSectionCur).Nstages
            'TAB2
            CHK_Active.Checked = MyLD.IsActive(MyStage)
            CHK_Cut.Checked = MyLD.CutOffAboveElevation
            ' CHK_Surface_CheckedChanged can make this box visible again if the surface option is
            ' toggled.
            If MyLD.IsOnWall Then CHK_Cut.Visible = False
            ' OK and Cancel only Hide the form, so execution returns here with the controls still
            ' holding the entered values.
            Me.ShowDialog()
            ' The order matters: the stored load is updated first, then the bitmaps are redrawn
            ' and the links re-examined from the new data.
            If GetValues Then
                GetLineLoadForm(.DesignSections(nSectionCur).LineLoads(MyCurrentLP), MyStage, Project3D)
                UpdateBitmapsNow(.DesignSections, False, nSectionCur)
                ExamineAllLinks(nSectionCur, .DesignSections)
            End If
        End With

        Me.Dispose()


    End Sub

    ''' <summary>
    ''' Throws with a user message for empty, non-numeric or negative text, and zero passes. The
    ''' caller catches it and shows it. A value beyond the Long range fails in CLng, and that error
    ''' message is shown instead.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")

        End If
        Dim A As String
        Dim V As Long
        A = sender.Text
        If IsNumeric(A) Then
            V = CLng(sender.Text)
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        Else
            Throw New Exception("Enter a numeric value")
        End If
    End Sub
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        ' Clears the error once the box passes validation. The same pattern repeats for every
        ' validated box below.
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' After the numeric check, X is compared with the bounds, and only when TXT_X is enabled.
    ''' Setting e.Cancel keeps focus in the box until it is corrected.
    ''' </summary>
    Private Sub TXT_X_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)
            Dim X, Z As Double
            X = sender.Text
            ' The current Z text is converted here too, so a non-numeric Z also rejects X.
            Z = TXT_Z.Text

            With Project3D
                With Project3D.DesignSections(nSectionCur)
                    If MyLD.WallIndex >= 0 AndAlso .MyWall(MyLD.WallIndex).UseRT_Wall Then
                        If MyLD.IsOnWall Then
                            ' For an RT wall, the X limits depend on elevation, so they are
                            ' recomputed at the current Z before the check.
                            Find_RT_Xlimits_AtEL(.RT_Wal(MyLD.WallIndex), Z, MyXmin, MyXmax)
                        End If
                    End If
                    If TXT_X.Enabled Then
                        ' With bounds 10 and 40, an X of 45 fails with "X must be between 10 &
                        ' 40".
                        If X < MyXmin Or X > MyXmax Then
                            Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
                        End If
                    End If
                End With
            End With

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim Z As Double
            Z = sender.Text
            ' A surface load disables TXT_Z, so its elevation is never range-checked.
            If TXT_Z.Enabled Then
                If Z < MyZmin Or Z > MyZmax Then
                    Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub
    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The integer conversion rounds, for example "2.6" to 3, and the rounded value is written back
    ''' to the box. The upper bound is the smaller of TXT_Pr2 and Nstages.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim N, MaxN, MinN As Integer
            N = sender.Text
            sender.text = N
            MaxN = TXT_Pr2.Text
            With Project3D
                MaxN = Math.Min(MaxN, .DesignSections(nSectionCur).Nstages)
                ' Stage 0 is accepted as the lower limit.
                MinN = 0
                If N < MinN Or N > MaxN Then
                    Dim Mymessage As String
                    Mymessage = "Enter a stage between " & MinN & " and " & MaxN
                    Throw New Exception(Mymessage)
                End If
            End With
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The lower bound is the current start stage, so the range cannot be reversed. With TXT_Pr1 at
    ''' 2 and 5 stages, 2 to 5 is allowed. A start box whose text CInt cannot convert makes this box
    ''' fail instead.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim N, MaxN, MinN As Integer
            N = sender.Text
            sender.text = N
            With Project3D
                MaxN = .DesignSections(nSectionCur).Nstages
                MinN = Math.Max(0, CInt(TXT_Pr1.Text))
                If N < MinN Or N > MaxN Then
                    Dim Mymessage As String
                    Mymessage = "Enter a stage between " & MinN & " and " & MaxN
                    Throw New Exception(Mymessage)
                End If
            End With
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Px_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Px.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Px_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Px.Validating
        Try
            ValidateNumber(sender)
            Dim P As Double
            ' The conversion to Double throws on text it cannot read, which rejects the box.
            P = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    Private Sub TXT_Pz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pz.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Pz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pz.Validating
        Try
            ValidateNumber(sender)
            Dim PZ As Double
            PZ = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_XkeepBack_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_XkeepBack.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_XkeepBack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_XkeepBack.Validating
        Try
            ' Keep-back must be a non-negative number.
            ValidatePositiveNumber(sender)
            Dim XkeepBback As Double
            XkeepBback = sender.Text
            If TXT_X.Enabled Then
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' When results exist, asks for confirmation in Italian or English according to LangNumber.
    ''' Only OK saves and clears the calculated flags of the section and its current stage.
    ''' Answering Cancel still closes the form, but nothing is saved.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim msg As String
        Dim ans As Integer
        With Project3D
            If IsCalculated Then
                If LangNumber = 1 Then
                    msg = "Questa azione cancellerà i risultati dell' analisi precedente." + vbCrLf
                    msg = msg & "Si desidera procedere?"
                    ans = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
                Else
                    msg = "This action will reset project results." + vbCrLf
                    msg = msg & "Do you want to proceed?"
                    ans = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
                End If

                If ans = MsgBoxResult.Ok Then
                    GetValues = True
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End If
            Else
                GetValues = True
            End If
            ExamineAllLinks(nSectionCur, .DesignSections)
        End With
        ' Hide rather than Close, so ShowDialog returns and the constructor can still read the
        ' controls before its own Dispose.
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Length unit for the position, and force per length, such as kN/m, for both load boxes.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_FL1.Text = MyI.UnitF & "/" & MyI.UnitL
        Me.LAB_FL2.Text = MyI.UnitF & "/" & MyI.UnitL
    End Sub
    ''' <summary>
    ''' Writes the controls into MyL. The stage radio buttons choose which Px, Pz and Z entries
    ''' change: all entries 0 to Nstages, from TXT_Pr1 to TXT_Pr2, or only stage MyN.
    ''' </summary>
    Private Sub GetLineLoadForm(ByRef MyL As MOD_LineLoads.LineLoad, ByVal MyN As Integer, ByRef P3 As Project3D_Deep)
        MyL.X = CDbl(TXT_X.Text)
        If TXT_Name.Text = "" Then
            MyL.name = " "
        Else
            MyL.name = TXT_Name.Text
        End If
        Dim I, SN, EN As Integer
        If RB_PrestALL.Checked Then
            For I = 0 To P3.DesignSections(nSectionCur).Nstages
                MyL.Px(I) = CDbl(TXT_Px.Text)
                MyL.Pz(I) = CDbl(TXT_Pz.Text)
            Next I
        End If
        If RB_PrestFromTo.Checked Then
            SN = CInt(TXT_Pr1.Text)
            EN = CInt(TXT_Pr2.Text)
            ' The end stage is capped: a range of 1 to 4 with GetNumberOfStages at 3 writes only
            ' stages 1 to 3.
            EN = Math.Min(EN, P3.DesignSections(nSectionCur).GetNumberOfStages)
            For I = SN To EN
                MyL.Px(I) = CDbl(TXT_Px.Text)
                MyL.Pz(I) = CDbl(TXT_Pz.Text)
            Next I
        End If
        If RB_PrestThisStage.Checked Then
            MyL.Px(MyN) = CDbl(TXT_Px.Text)
            MyL.Pz(MyN) = CDbl(TXT_Pz.Text)
        End If
        MyL.ElasticityEquation = CBX_ElasticityEQ.SelectedIndex
        If CHK_Surface.Checked Then
            MyL.IsSurface = True
            ' The Z box is ignored here, and AdjustSurfaceLineLoad receives the load together with
            ' its section and project.
            AdjustSurfaceLineLoad(MyL, P3.DesignSections(nSectionCur), P3)

        Else
            MyL.IsSurface = False
            If RB_PrestALL.Checked Then
                For I = 0 To P3.DesignSections(nSectionCur).Nstages
                    MyL.Z(I) = CDbl(TXT_Z.Text)
                Next I

            End If
            If RB_PrestFromTo.Checked Then
                SN = CInt(TXT_Pr1.Text)
                EN = CInt(TXT_Pr2.Text)
                EN = Math.Min(EN, P3.DesignSections(nSectionCur).GetNumberOfStages)
                For I = SN To EN
                    MyL.Z(I) = CDbl(TXT_Z.Text)
                Next I
            End If
            If RB_PrestThisStage.Checked Then
                MyL.Z(MyN) = CDbl(TXT_Z.Text)
            End If
        End If
        If Me.CHK_KeepFromWall.Checked Then
            MyL.KeepBehindWall = True
        Else
            MyL.KeepBehindWall = False
        End If
        Try
            ' A blank or unreadable keep-back is saved as 0.
            MyL.Xkeepback = CDbl(Me.TXT_XkeepBack.Text)
        Catch ex As Exception
            MyL.Xkeepback = 0.0
        End Try
        ' Activity is set only for the current stage, whichever stage range was chosen.
        MyL.IsActive(MyN) = CHK_Active.Checked
        MyL.Type = CBX_LOAD_TYPE.SelectedIndex
        MyL.CutOffAboveElevation = CHK_Cut.Checked

    End Sub
    ''' <summary>
    ''' A surface load has no typed elevation, so Z is locked and the cut-off option is hidden while
    ''' it is checked.
    ''' </summary>
    Private Sub CHK_Surface_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Surface.CheckedChanged

        If CHK_Surface.Checked Then
            TXT_Z.Enabled = False
            CHK_Cut.Visible = False
        Else
            TXT_Z.Enabled = True
            CHK_Cut.Visible = True
        End If
    End Sub

    Private Sub InitFormLocale()
        Dim Fm1 As Form = Me
        MOD_Localization.InitFormLocale(Fm1)
    End Sub
    Private Sub CHK_KeepFromWall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_KeepFromWall.CheckedChanged
        ' The keep-back distance only matters when keeping the load behind the wall.
        TXT_XkeepBack.Enabled = CHK_KeepFromWall.Checked
    End Sub

    Private Sub RB_PrestFromTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_PrestFromTo.CheckedChanged
        ' The start and end stage boxes are used only by the from-to option.
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Stays set while the dialog is visible and is reset when it is hidden.
        VoiceOffForForm = True ' excludes DeepSpeech from calling Me object
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
