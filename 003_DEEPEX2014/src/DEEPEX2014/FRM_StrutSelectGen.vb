' Lets the user either pick an existing strut or build a new one from a steel section in the beam
' database, and also set a length and a diagonal configuration. The constructor fills the lists,
' shows itself modally, and only after OK copies the choices into the public fields and the ByRef
' length.
Namespace DEEPEX2014
Public Class FRM_StrutSelectGen

    Inherits Form
    Public GetVals As Boolean = False
    Public SECindex As Integer = 0
    Public ConfigType As Integer = 0
    Public Sub New(ByRef Lu As Double)
        ' This call is required by the designer.
        InitializeComponent()
        ' Fills both combo boxes, so it must run before their SelectedIndex is set to 0.
        Call UpdateFRM()
        CBX_STRUTS.SelectedIndex = 0
        CBX_NEW.SelectedIndex = 0
        RB_Exist.Checked = True

        ' Add any initialization after the InitializeComponent() call.

        LAB_L1.Text = Project3D.GeneralInfo.UnitL

        TXT_L.Text = Lu
        CBX_DIAG_CONFIG.SelectedIndex = 0

        ' Blocks until OK or Cancel hides the form, and the controls can still be read afterwards.
        Me.ShowDialog()
        If GetVals = True Then
            SECindex = CBX_STRUTS.SelectedIndex
            ' When the lookup succeeds, SECindex is replaced by the appended strut's index;
            ' otherwise it keeps the list index.
            If RB_NEW.Checked Then Call GenNewStrut()
            Dim newLu As Double
            ' Lu changes only if the text parses.
            If Double.TryParse(TXT_L.Text, newLu) Then Lu = newLu
            ConfigType = CBX_DIAG_CONFIG.SelectedIndex
        End If

    End Sub
    Private Sub RB_Exist_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Exist.CheckedChanged
        PAN_EXIST.Visible = RB_Exist.Checked
    End Sub
    Private Sub RB_NEW_CheckedChanged(sender As Object, e As EventArgs) Handles RB_NEW.CheckedChanged
        PAN_NEW.Visible = RB_NEW.Checked
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' This is the only place GetVals is set, so Cancel leaves every output untouched.
        GetVals = True
        Me.Hide()

    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()


    End Sub
    Private Sub UpdateFRM()
        DEEPEX2014.UpdateBeamListFromDataBase(CBX_NEW, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, True, ReadCanadianSteelMemberDatabase)

        For Each strutItem As Strut In Project3D.Struts
            CBX_STRUTS.Items.Add(strutItem.Name)
        Next

    End Sub
    Private Sub GenNewStrut()
        Dim SectionNAME As String = CBX_NEW.SelectedItem.ToString
        Dim newStrut As Strut
        newStrut = New Strut
        Dim tmpBEAM As New SteelBeam
        Dim FY As Double

        If GetSteelBeamFromDataBaseNew(SectionNAME, tmpBEAM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True) Then
        Else
            Exit Sub
        End If


        tmpBEAM.IsFlat = False
        ' E, Fy and the steel material come from the first strut, so Struts needs at least one
        ' entry.
        Dim E = Project3D.Struts(0).BM.E
        FY = Project3D.Struts(0).BM.Fy
        tmpBEAM.Fy = FY
        tmpBEAM.E = E
        Call DEEPEX2014.Pass_Beam_To_Strut(tmpBEAM, newStrut)

        newStrut.SteelMatIndex = Project3D.Struts(0).SteelMatIndex
        newStrut.Name = SectionNAME
        ' With 3 struts, UB is 3 and the new strut becomes the fourth.
        Dim UB As Integer = Project3D.Struts.GetUpperBound(0) + 1
        ReDim Preserve Project3D.Struts(UB)
        Project3D.Struts(UB) = newStrut
        SECindex = UB

    End Sub
End Class
End Namespace
