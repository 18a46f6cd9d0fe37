' Shows a modal dialog for three driving-pressure settings of a stage and copies them back into
' project stages. The stage-based constructor loads one stage into the controls, fills the stage
' combo boxes, then blocks on ShowDialog. OK sets getVals and hides the form, which returns
' control to the constructor. Only then are the values written through the GetForm overloads,
' which narrow from design section to wall staging lists to a stage range to single stages.
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class FRM_Schnabel_Opts
    ''' <summary>
    ''' Section that receives the values on OK, found from nDES through GetMyDSparent; it may differ
    ''' from the section whose stage was shown.
    ''' </summary>
    Public nParent As Integer
    Public getVals As Boolean

    ''' <summary>
    ''' Builds the form only to register its controls in the XML document; it neither shows the
    ''' dialog nor touches the project.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Sub New(ByRef nDES As Integer, ByRef iST As Integer, ByRef Windex As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        'Update variables
        With Project3D
            nParent = GetMyDSparent(.DesignSections, nDES)
            ' Windex picks whose staging supplies the displayed values; 0 and any value other than
            ' 1 show the first staging list.
            Select Case Windex
                Case 0
                    UpdateFRM(.DesignSections(nDES).Staging(0).S.Item(iST))
                Case 1
                    UpdateFRM(.DesignSections(nDES).Staging(1).S.Item(iST))
                Case Else
                    UpdateFRM(.DesignSections(nDES).Staging(0).S.Item(iST))
            End Select
            'populate combo boxes with stage info

            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage2)
            CBX_ApplyStage.SelectedIndex = iST
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = .DesignSections(nDES).GetNumberOfStages

            'display form
            Me.ShowDialog()
            ' Stays False when Cancel or closing hides the form, leaving the project unchanged.
            If getVals = True Then
                GetForm(.DesignSections(nParent), Windex)

            End If
        End With
    End Sub

    Private Sub UpdateFRM(ByRef ST As Stage)
        With ST
            CHK_Drive_FHWASetPressure.Checked = .Drive_KaTrap_UseHdefinition
            TXT_BtrapFHWA.Text = .Drive_TwoStep_RM1
            CHK_BrokenSlopeH.Checked = .Drive_UseHfromBrokenSlope
        End With

    End Sub


    Private Sub GetForm(ByRef ST As List(Of Stage))

        Dim i_1 As Integer = 0
        ' Defaults to every stage when neither apply radio button is checked; a single-stage
        ' choice sets both bounds to one index.
        Dim i_2 As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked = True Then
            i_1 = CBX_ApplyStage.SelectedIndex
            i_2 = i_1
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            i_1 = CBX_Stage1.SelectedIndex
            i_2 = CBX_Stage2.SelectedIndex
        End If

        For i = i_1 To i_2
            GetForm(ST(i))
        Next
    End Sub

    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)

        ' Without a right wall only the first staging list is written, whatever the wall index.
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then GetForm(DS.Staging(0).S)
            If MyWallindex > 0 Then
                If DS.UseRightWall = True Then GetForm(DS.Staging(MyWallindex).S)
            End If

            ' A negative index covers all walls: with two walls, staging lists 0, 1 and 2 all
            ' receive the values.
            If MyWallindex < 0 And DS.GetNumberOfWalls > 0 Then
                If DS.UseRightWall = True Then
                    For i = 1 To DS.GetNumberOfWalls
                        GetForm(DS.Staging(i).S)

                    Next
                End If
            End If
        End If


    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub GetForm(ByRef ST As Stage)

        With ST
            .Drive_KaTrap_UseHdefinition = CHK_Drive_FHWASetPressure.Checked
            .Drive_TwoStep_RM1 = TXT_BtrapFHWA.Text
            .Drive_UseHfromBrokenSlope = CHK_BrokenSlopeH.Checked
        End With
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        getVals = True
        ' Hiding instead of closing ends ShowDialog so the constructor can still read the
        ' controls.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_Drive_FHWASetPressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Drive_FHWASetPressure.CheckedChanged
        TXT_BtrapFHWA.Visible = CHK_Drive_FHWASetPressure.Checked
    End Sub
End Class
End Namespace
