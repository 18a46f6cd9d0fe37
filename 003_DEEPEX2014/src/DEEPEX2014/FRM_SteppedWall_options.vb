' Lets the user choose three distribution approaches for a design section's parent section and
' writes the choices back to it. The index constructor finds the parent section, loads the combo
' boxes, blocks in ShowDialog, and copies the choices back only when OK has set GetVals. The other
' constructor only localizes the form and records its controls into the given XML element.
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Localization


Namespace DEEPEX2014
Public Class FRM_SteppedWall_Options

    Public GetVals As Boolean
    Public MyStageIndex As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)


    End Sub

    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Both the loading and the saving below act on this parent section, not on the section at
        ' DS_index.
        Dim ParentIndex As Integer = GetMyDSparent(Project3D.DesignSections, DS_index)

        UpdateMyFRM(Project3D.DesignSections(ParentIndex), MyN, MyWallIndex)

        Me.ShowDialog()

        If GetVals = True Then

            GetForm(Project3D.DesignSections(ParentIndex))

        End If

    End Sub

    Private Sub InitFormLocale()

        Try

            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' Stored values are offset by one from combo indexes, so a stored -1 selects item 0 and a
        ' stored 1 selects item 2; GetForm subtracts one to reverse this.
        Me.CBX_DistributionApproach.SelectedIndex = DS.OptUseDistributionSVEImpactApproachLEM + 1

        Me.CBX_BaseShearDistribution.SelectedIndex = DS.BaseShearDistributionApproach + 1

        Me.CBX_GravityWallsDist.SelectedIndex = DS.GravityWallDistributionImpactApproachLEM + 1

    End Sub
    Private Sub GetForm(ByRef DS As DesignSection)

        DS.OptUseDistributionSVEImpactApproachLEM = Me.CBX_DistributionApproach.SelectedIndex - 1

        DS.BaseShearDistributionApproach = Me.CBX_BaseShearDistribution.SelectedIndex - 1

        DS.GravityWallDistributionImpactApproachLEM = Me.CBX_GravityWallsDist.SelectedIndex - 1

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        Me.GetVals = True
        ' Hiding ends the ShowDialog call in the constructor, which then checks GetVals.
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        ' GetVals stays False, so nothing is written back.
        Me.Hide()

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load

        ' Set while the form loads and cleared in Form_VisibleChanged once the form is hidden.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
