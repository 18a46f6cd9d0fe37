' A modal dialog that edits the adaptive apparent-pressure option and its Ka/Ko ratio for the
' stages of a Project3D design section. The stage constructor fills the controls from one stage,
' shows the form, and writes values back only if OK has set getVals. Writing goes through three
' GetForm overloads. The design-section overload picks the wall stagings, the list overload picks
' the stage range from the radio buttons, and the stage overload sets the fields.
Namespace DEEPEX2014
Public Class FRM_EAB_METHODS
    'Wand
    Public nParent As Integer
    ''' <summary>
    ''' Only BTNOk sets this, after its check passes; the constructor reads it once ShowDialog
    ''' returns.
    ''' </summary>
    Public getVals As Boolean


    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        InitFormLocale(Me)

        ' This constructor neither reads a stage nor shows the form; it only hands the form, xDoc
        ' and node to AddControlFormToXml.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef nDES As Integer, ByRef iST As Integer, ByRef Windex As Integer)
        InitializeComponent()

        InitFormLocale(Me)

        With Project3D
            Me.LAB_AdaptKaKo.Text = MOD_Math.GREEK_Sigma & ".dr = " & MOD_Math.GREEK_Sigma & "h.Ka + m (" & MOD_Math.GREEK_Sigma & "h.Ko - " & MOD_Math.GREEK_Sigma & ".h.Ka)"

            nParent = GetMyDSparent(.DesignSections, nDES)

            ComboBox1.Enabled = True
            ' A negative Windex falls to Case Else, so it reads from Staging(0) just like 0.
            Select Case Windex
                Case 0      'Wand 1 leer
                    UpdateFRM(.DesignSections(nDES).Staging(0).S(iST))
                Case Is >= 1      'Wand 2 leer
                    UpdateFRM(.DesignSections(nDES).Staging(Windex).S(iST))
                Case Else   'alle Waende
                    UpdateFRM(.DesignSections(nDES).Staging(0).S(iST))
            End Select

            UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, Me.CBX_ApplyStage)
            UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, Me.CBX_Stage1)
            UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, Me.CBX_Stage2)

            CBX_ApplyStage.SelectedIndex = iST
            CBX_Stage1.SelectedIndex = 0
            ' Stage2 starts at index GetNumberOfStages(), so the initial from-to range ends there.
            CBX_Stage2.SelectedIndex = (Project3D.DesignSections(nDES).GetNumberOfStages())

        End With

        ' This blocks until BTNOk or BTNCancel hides the form; the write-back below runs only
        ' after that.
        Me.ShowDialog()

        If getVals = True Then
            GetForm(Project3D.DesignSections(nParent), Windex)
        End If
    End Sub

    Private Sub UpdateFRM(ByRef ST As MOD_StageClass.Stage)
        With ST
            Dim nIndex As Integer = 0
            If .Drive_AdaptiveApparent_PressureMethod = 3 Then nIndex = 1
            Me.ComboBox1.SelectedIndex = nIndex

            Me.TXT_RatKaKo.Text = CStr(.Drive_KaKoRat)

        End With
    End Sub

    Private Sub GetForm(ByRef ST As List(Of MOD_StageClass.Stage))
        Dim I As Integer = 0
        ' By default every stage is written. Example: with Count 5 and from-to set to 1 and 3,
        ' stages 1, 2 and 3 are written; if Stage1 exceeds Stage2, the loop writes nothing.
        Dim J As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked = True Then
            I = CBX_ApplyStage.SelectedIndex
            J = I
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            I = CBX_Stage1.SelectedIndex
            J = CBX_Stage2.SelectedIndex
        End If

        For n As Integer = I To J
            GetForm(ST(n))
        Next
    End Sub

    Private Sub GetForm(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyWallindex As Integer)

        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else

            ' With a right wall, an index of 0 or less writes Staging(0), and a positive index
            ' writes that wall's staging. A negative index also writes Staging(1) through
            ' Staging(GetNumberOfWalls). Example: -1 with one wall writes Staging(0) and
            ' Staging(1).
            If MyWallindex <= 0 Then
                'Wand 1
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex > 0 Then
                If DS.UseRightWall = True Then
                    'Wand 2
                    GetForm(DS.Staging(MyWallindex).S)
                End If
            End If

            If MyWallindex < 0 And DS.GetNumberOfWalls > 0 Then
                If DS.UseRightWall = True Then
                    'beide Waende
                    For m As Integer = 1 To DS.GetNumberOfWalls
                        GetForm(DS.Staging(m).S)
                    Next
                End If
            End If
        End If


    End Sub

    Private Sub GetForm(ByRef ST As MOD_StageClass.Stage)
        ' Every written stage gets PressureMethod 10, whatever the combo index; an index other
        ' than 0 or 1 leaves the adaptive method and ratio unchanged.
        ST.Drive_PressureMethod = 10
        Select Case Me.ComboBox1.SelectedIndex
            Case 0
                ST.Drive_AdaptiveApparent_PressureMethod = 0
            Case 1
                ST.Drive_AdaptiveApparent_PressureMethod = 3
                ' OK only closes the form with numeric text here, so CDbl converts it for every
                ' stage in the range.
                ST.Drive_KaKoRat = CDbl(Me.TXT_RatKaKo.Text)

        End Select
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim bV As Boolean
        Select Case ComboBox1.SelectedIndex
            Case 0
            Case 1
                bV = True
        End Select
        ' The ratio panel shows only for index 1, the only case in which GetForm reads
        ' TXT_RatKaKo.
        PAN_AdaptKaKo.Visible = bV
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        If Me.ComboBox1.SelectedIndex = 1 AndAlso Not IsNumeric(Me.TXT_RatKaKo.Text) Then
            Me.TXT_RatKaKo.Focus()
            Return
        End If
        getVals = True
        ' Hiding ends ShowDialog, so the constructor goes on into the write-back.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        ' getVals stays False here, so the constructor writes nothing back.
        Me.Hide()
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        ' The stage pickers are enabled only while their radio button is checked; GetForm reads
        ' them only in that case.
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub
End Class
End Namespace
