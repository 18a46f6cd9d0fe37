' A modal dialog that edits one driving-pressure coefficient for a range of construction stages
' and writes it back into a design section's stage lists. The three-argument constructor handles
' the factor m in the label's formula, and the four-argument one handles a multiplier LF on active
' stress. Both load the value of stage MyN into the text box, block in ShowDialog, and write back
' only if OK set GetVals. Write-back first picks the wall stage lists, then the stage range from
' the radio buttons, and assigns the parsed text box value to each stage in that range.
Namespace DEEPEX2014
Public Class FRM_Drive_KaKo
    ''' <summary>
    ''' Set to True only by the OK button; the constructors check it after ShowDialog returns to
    ''' decide whether to write anything back.
    ''' </summary>
    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Private ChkApplyB As Boolean

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' MyN picks the stage shown and the default single-stage choice. A MyWallIndex of zero or less
    ''' loads from Staging(0) and 1 loads from Staging(1); any other value loads nothing, so the
    ''' text box keeps its designer text.
    ''' </summary>
    Public Sub New(ByRef MyN As Integer, ByRef nDES As Integer, ByRef MyWallIndex As Integer)
        InitializeComponent()
        InitFormLocale()
        Label_Ka.Text = GREEK_Sigma & ".drive = " & GREEK_Sigma & "h.active + m (" & GREEK_Sigma & "h.Ko - " & GREEK_Sigma & ".h.active)"
        MyStageIndex = MyN
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage2)
        CBX_ApplyStage.SelectedIndex = MyStageIndex
        CBX_Stage1.SelectedIndex = 0
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(nDES).GetNumberOfStages()

        If MyWallIndex <= 0 Then UpdateFRM(Project3D.DesignSections(nDES).Staging(0).S(MyN)) ' load coefficients into form
        If MyWallIndex = 1 Then UpdateFRM(Project3D.DesignSections(nDES).Staging(1).S(MyN)) ' load coefficients into form

        ' Blocks until OK or Cancel hides the form, after which the controls are still readable.
        ShowDialog()
        If GetVals = True Then GetForm(Project3D.DesignSections(nDES), MyWallIndex) ' Yes, I want the selected coefficients
    End Sub

    ''' <summary>
    ''' Follows the same flow as the other interactive constructor, but reads and writes
    ''' Drive_Ka_Mult instead of Drive_KaKoRat.
    ''' </summary>
    Public Sub New(ByRef MyN As Integer, ByRef nDES As Integer, ByRef MyWallIndex As Integer, ByVal KaMult As Boolean)
        InitializeComponent()
        InitFormLocale()
        Text = "Driving from ka x LF"
        Label_Ka.Text = GREEK_Sigma & ".drive = " & GREEK_Sigma & "h.active x LF"
        Label4.Text = "LF"

        MyStageIndex = MyN
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage2)
        CBX_ApplyStage.SelectedIndex = MyStageIndex
        CBX_Stage1.SelectedIndex = 0
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(nDES).GetNumberOfStages()

        If MyWallIndex <= 0 Then UpdateFRM_Ka(Project3D.DesignSections(nDES).Staging(0).S(MyN)) ' load coefficients into form
        If MyWallIndex = 1 Then UpdateFRM_Ka(Project3D.DesignSections(nDES).Staging(1).S(MyN)) ' load coefficients into form

        ShowDialog()
        If GetVals = True Then GetFormKaMult(Project3D.DesignSections(nDES), MyWallIndex) ' Yes, I want the selected coefficients
    End Sub

    Private Sub InitFormLocale()
        ' Localization errors are swallowed so the dialog still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateFRM(ByRef ST As Stage)
        With Me
            .TXT_RatKaKo.Text = ST.Drive_KaKoRat
        End With
    End Sub


    Private Sub UpdateFRM_Ka(ByRef ST As Stage)
        With Me
            .TXT_RatKaKo.Text = ST.Drive_Ka_Mult
        End With
    End Sub

    Private Sub GetForm(ByRef ST As Stage)
        ' CDbl parses with the current culture and throws on non-numeric text, which escapes the
        ' constructor after the dialog closes.
        ST.Drive_KaKoRat = CDbl(Me.TXT_RatKaKo.Text)
    End Sub

    Private Sub GetFormKaMult(ByRef ST As Stage)
        ST.Drive_Ka_Mult = CDbl(Me.TXT_RatKaKo.Text)
    End Sub

    ''' <summary>
    ''' With no right wall only Staging(0) is written. Otherwise an index of 0 writes only the left
    ''' list, 1 writes only Staging(1), and a negative index writes both; for example 2 writes
    ''' neither.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then GetForm(DS.Staging(0).S) ' Left wall
            If MyWallindex < 0 Or MyWallindex = 1 Then GetForm(DS.Staging(1).S)
        End If
    End Sub

    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim i As Integer
        Dim Nstart As Integer
        Dim Nend As Integer

        ' Stages are chosen by the radio buttons: by default all stages, one stage for ApplyStage,
        ' or an inclusive span, so Stage1=1 and Stage2=3 writes stages 1, 2 and 3. If Stage1 is
        ' above Stage2, the loop writes nothing.
        Nstart = 0
        Nend = ST.Count - 1
        If Me.RB_Apply_ToStage.Checked = True Then Nstart = Me.CBX_ApplyStage.SelectedIndex : Nend = Nstart
        If Me.RB_Apply_FromStageToStage.Checked = True Then Nstart = Me.CBX_Stage1.SelectedIndex : Nend = Me.CBX_Stage2.SelectedIndex
        For i = Nstart To Nend
            GetForm(ST(i))
        Next

    End Sub

    ''' <summary>
    ''' Unlike GetForm, a positive index writes Staging(MyWallindex) itself. A negative index writes
    ''' the left list and then walls 1 through GetNumberOfWalls.
    ''' </summary>
    Private Sub GetFormKaMult(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If DS.UseRightWall = False Then
            GetFormKa(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then GetFormKa(DS.Staging(0).S) ' Left wall
            If MyWallindex > 0 Then If DS.UseRightWall = True Then GetFormKa(DS.Staging(MyWallindex).S)
            If MyWallindex < 0 And DS.GetNumberOfWalls() > 0 Then
                If DS.UseRightWall = True Then
                    Dim WallN As Integer = DS.GetNumberOfWalls()
                    For w As Integer = 1 To WallN
                        GetFormKa(DS.Staging(w).S)
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub GetFormKa(ByRef ST As List(Of Stage))
        Dim I As Integer
        Dim Nstart As Integer
        Dim Nend As Integer

        Nstart = 0
        Nend = ST.Count - 1

        If Me.RB_Apply_ToStage.Checked = True Then Nstart = Me.CBX_ApplyStage.SelectedIndex : Nend = Nstart
        If Me.RB_Apply_FromStageToStage.Checked = True Then Nstart = Me.CBX_Stage1.SelectedIndex : Nend = Me.CBX_Stage2.SelectedIndex
        For I = Nstart To Nend
            GetFormKaMult(ST(I))
        Next

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        ' Each stage combo box is usable only while its matching option is selected.
        Me.CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        Me.PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' The form is hidden rather than closed, so that the constructor can still read its
        ' controls once ShowDialog returns.
        Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        ' VoiceOffForForm is set while the dialog is shown and cleared again when it is hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
