' Shows a modal dialog for editing one moment load in a design section, and writes the values back
' into the project only when OK is confirmed. The second constructor does the whole cycle. It
' resolves the parent section, fills the controls from a working copy of the load, and works out
' the Z limits. It then calls ShowDialog and, once the form hides, applies the values and
' re-examines the load's position and links. The Validating handlers keep focus on a field until
' its text parses and falls in range. BTNOk decides, through GetValues, whether anything is saved.
Imports System.ComponentModel
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_MomentLoad
    Private nSectionCur As Integer
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Working copy that the controls are filled from; the stored load in MomentLoads is changed
    ''' only by GetLineLoadForm after OK.
    ''' </summary>
    Dim MyLD As MomentLoad
    Dim MyP1 As Point
    Dim MySPIndex As Integer = 0    ' Index for Soil Profile Layer marked for coordinates
    ''' <summary>
    ''' Set only in TXT_X_Validating, and only for a wall with UseRT_Wall, which is also the only
    ''' case in which TXT_X is enabled and checked.
    ''' </summary>
    Dim MyXmin, MyXmax As Double
    ''' <summary>
    ''' Allowed range for TXT_Z, set in the second constructor.
    ''' </summary>
    Dim MyZmin, MyZmax As Double
    ''' <summary>
    ''' Builds and localizes the form and passes it to AddControlFormToXml with the given document
    ''' and node, without showing it.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Loads, edits and saves the moment load at index MyCurrentLP for stage MyStage. The form is
    ''' shown modally and disposed before the constructor returns.
    ''' </summary>
    Sub New(ByRef MyCurrentLP As Integer, ByVal MyStage As Integer, ByVal nSectionCur1 As Integer)
        MyBase.New()
        InitializeComponent()
        InitFormLocale()
        With Project3D
            nSectionCur = nSectionCur1
            'Retrieve section index of parent section if This Section is a child
            nSectionCur = GetMyDSparent(.DesignSections, nSectionCur)
            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)
            MyLD = New MomentLoad("temp", MyStage, 0, 0, 0, .DesignSections(nSectionCur).Staging(0).MyWall, Project3D)
            .DesignSections(nSectionCur).MomentLoads(MyCurrentLP).Copy(MyLD)
            RB_PrestALL.Text &= ": " & MyStage

            ' The wall index of the load picks which staging wall sets the Z limits.
            Dim i As Integer = MyLD.WallIndex
            MyZmax = .DesignSections(nSectionCur).Staging(i).MyWall.Top
            MyZmin = MyZmax - .DesignSections(nSectionCur).Staging(i).MyWall.L
            TXT_X.Enabled = False
            If .DesignSections(nSectionCur).MyWall(MyLD.WallIndex).UseRT_Wall = False Then
                TXT_X.Enabled = False
            Else
                TXT_X.Enabled = True
            End If

            TXT_X.Text = MyLD.X
            TXT_Z.Text = MyLD.Z

            CHK_IsPerm.Checked = MyLD.IsPerm


            ' The Z limits are set in three steps: first from the staging wall's Top and Top minus
            ' L, then from the project information, then from the wall element's top and bottom
            ' for this stage. If those last calls throw, the project information limits stay.
            MyZmin = .DesignSections(nSectionCur).MyInfo.Bottom
            MyZmax = .DesignSections(nSectionCur).MyInfo.Top
            Try
                MyZmax = .DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(i), .DesignSections(nSectionCur1).WallElements, i)

                MyZmin = .DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(i), .DesignSections(nSectionCur1).WallElements, i)
            Catch ex As Exception

            End Try


            CHK_Favorable.Checked = MyLD.IsFavorable(MyStage)
            TXT_Name.Text = MyLD.name
            TXT_M.Text = MyLD.M(MyStage)
            CHK_Favorable.Checked = MyLD.IsFavorable(MyStage)
            ' TXT_Pr2 starts at the section's stage count, the largest value its validation
            ' allows.
            TXT_Pr2.Text = .DesignSections(nSectionCur).Nstages
            CHK_Active.Checked = MyLD.IsActive(MyStage)

            ' Blocks until BTNOk or BTNCancel hides the form. GetValues is True only when OK went
            ' through.
            Me.ShowDialog()
            If GetValues Then
                GetLineLoadForm(.DesignSections(nSectionCur).MomentLoads(MyCurrentLP), MyStage)
                .DesignSections(nSectionCur).MomentLoads(MyCurrentLP).ExamineXposition(.DesignSections(nSectionCur))
                ExamineAllLinks(nSectionCur, .DesignSections)
            End If

        End With

        MyBase.Dispose()
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The X limits are looked up at the elevation currently typed in TXT_Z. Text in TXT_Z that
    ''' isn't numeric throws and is shown as this field's error.
    ''' </summary>
    Private Sub TXT_X_Validating(sender As Object, e As CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)

            ' A late-bound conversion of text that isn't numeric throws, so the catch cancels the
            ' focus change.
            Dim MyX As Double = sender.Text
            Dim MyZ As Double = TXT_Z.Text
            With Project3D
                If .DesignSections(nSectionCur).MyWall(MyLD.WallIndex).UseRT_Wall = True Then
                    Find_RT_Xlimits_AtEL(.DesignSections(nSectionCur).RT_Wal(MyLD.WallIndex), MyZ, MyXmin, MyXmax)

                End If
                If TXT_X.Enabled Then
                    If MyX < MyXmin Or MyX > MyXmax Then Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
                End If
            End With
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' Z is checked against the MyZmin and MyZmax range found in the constructor.
    ''' </summary>
    Private Sub TXT_Z_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim MyZ As Double = sender.Text

            If TXT_Z.Enabled Then
                If MyZ < MyZmin Or MyZ > MyZmax Then Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr1_Validated(sender As Object, e As EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_Pr1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim i As Integer
            Dim msg As String
            Dim imin, imax As Integer
            With Project3D
                ' The text is converted to Integer and written back, so it is stored rounded: for
                ' example "2.6" becomes 3.
                i = sender.Text
                sender.Text = i
                imax = CInt(TXT_Pr2.Text)
                ' The upper bound is the lower of TXT_Pr2 and Nstages. Text in TXT_Pr2 that is not
                ' numeric throws and is reported as the error.
                imax = Math.Min(imax, .DesignSections(nSectionCur).Nstages)
                ' Example: with TXT_Pr2 = 5 and Nstages = 4, only 0 to 4 is accepted.
                imin = 0
                If i < imin Or i > imax Then
                    msg = "Enter a stage between " & imin & " and " & imax
                    Throw New Exception(msg)
                End If

            End With
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(sender As Object, e As EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' The lower bound is TXT_Pr1, with negatives raised to 0. If TXT_Pr1 = 2 and Nstages = 6, only
    ''' 2 to 6 passes, which keeps the from-to range in order.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim i As Integer = sender.Text
            sender.Text = i
            Dim msg As String
            Dim imin, imax As Integer
            With Project3D
                imax = .DesignSections(nSectionCur).Nstages
                imin = CInt(TXT_Pr1.Text)
                imin = Math.Max(0, imin)
                If i < imin Or i > imax Then
                    msg = "Enter a stage between " & imin & " and " & imax
                    Throw New Exception(msg)
                End If

            End With

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Px_Validated(sender As Object, e As EventArgs) Handles TXT_M.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Only checks that the moment text converts to Double; the value itself is read later in
    ''' GetLineLoadForm.
    ''' </summary>
    Private Sub TXT_Px_Validating(sender As Object, e As CancelEventArgs) Handles TXT_M.Validating
        Try
            ValidateNumber(sender)
            Dim Mypressure As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When results exist, OK asks for confirmation, in Italian when LangNumber is 1. Confirming
    ''' clears the calculated flags of the section and its current stage so the analysis must be run
    ''' again.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim msg As String
        Dim yn As Integer
        With Project3D
            If IsCalculated Then
                If LangNumber = 1 Then
                    msg = "Questa azione cancellerà i risultati dell' analisi precedente." & Chr(13) & Chr(10)

                    msg = msg & "Si desidera procedere?"

                    Beep()
                    yn = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
                Else
                    msg = "This action will reset project results." & Chr(13) & Chr(10)

                    msg = msg & "Do you want to proceed?"
                    Beep()
                    yn = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ": " & "WARNING")
                End If
                ' With Cancel, GetValues stays False and the form still hides, so nothing is saved.
                If yn = MsgBoxResult.Ok Then
                    GetValues = True
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End If
            Else
                GetValues = True

            End If
            ' Bitmaps are refreshed whether or not the change was confirmed.
            UpdateBitmapsNow(.DesignSections, False, nSectionCur)
        End With
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        LAB_M1.Text = MyI.UnitM & "/" & MyI.UnitL
    End Sub
    ''' <summary>
    ''' Copies the controls into MyL. The radio buttons choose the stage range that gets the active
    ''' flag, and the same MyStart to MyEnd range then gets the favorable flag and the moment. For
    ''' example, from-to with TXT_Pr1 = 2 and TXT_Pr2 = 4 sets stages 2, 3 and 4.
    ''' </summary>
    Private Sub GetLineLoadForm(ByRef MyL As MomentLoad, ByVal MyN As Integer)
        MyL.X = CDbl(TXT_X.Text)
        Dim i As Integer
        Dim MyStart As Integer
        Dim MyEnd As Integer
        'Set which stages are activated
        If RB_PrestALL.Checked Then
            MyStart = 0
            ' All stages is taken as every index of the IsActive array.
            MyEnd = MyL.IsActive.GetUpperBound(0)
            For i = MyStart To MyEnd
                MyL.IsActive(i) = CHK_Active.Checked
            Next
        End If
        If RB_PrestFromTo.Checked Then
            MyStart = CInt(TXT_Pr1.Text)
            MyEnd = CInt(TXT_Pr2.Text)
            For i = MyStart To MyEnd
                MyL.IsActive(i) = CHK_Active.Checked
            Next
        End If
        If RB_PrestThisStage.Checked Then
            MyStart = MyN
            MyEnd = MyN
            MyL.IsActive(MyN) = CHK_Active.Checked
        End If
        Try
            ' A blank name is stored as a single space rather than an empty string.
            If TXT_Name.Text = "" Then TXT_Name.Text = " "
            MyL.name = TXT_Name.Text
        Catch ex As Exception
            MyL.name = "  "
        End Try
        MyL.Z = CDbl(TXT_Z.Text)
        MyL.X = CDbl(TXT_X.Text)
        MyL.IsPerm = CHK_IsPerm.Checked
        For i = MyStart To MyEnd
            MyL.IsFavorable(i) = CHK_Favorable.Checked
            MyL.M(i) = CDbl(TXT_M.Text)
        Next
    End Sub

    'Disable voice
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' VoiceOffForForm stays True while the form is shown. Hiding it through OK or Cancel fires
        ' VisibleChanged, which sets it back to False.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False

    End Sub

End Class
End Namespace
