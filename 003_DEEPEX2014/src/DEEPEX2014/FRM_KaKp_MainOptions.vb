' A dialog for the global thrust options: auto or manual thrust mode, the manual sub-mode (0 or
' 1), the three adjustment flags, the global Ka and Kp method choices and each design section's
' Auto_SoikKo_Paratie flag. The parameterless constructor copies the shared globals into the
' controls with UpdateMyForm, shows the form modally, and only when OK was pressed writes them
' back with GetMyForm and applies them to every design section. The constructor that takes XML
' only localizes the form and registers its controls in the given document; it neither shows the
' form nor touches the globals.
Namespace DEEPEX2014
Public Class FRM_KaKp_MainOptions
    ''' <summary>
    ''' Set only by the OK handler, so Cancel or closing the window leaves every global unchanged.
    ''' </summary>
    Dim GetVals As Boolean

#Region "Ko for Paratie walls"

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        Call UpdateMyForm()
        ' The OK and Cancel handlers hide the form, which ends this modal call and returns control
        ' here.
        Me.ShowDialog()

        If GetVals = True Then
            Call GetMyForm()
            ThrustMode_ApplySettingsToDS(Project3D.DesignSections)
        End If

    End Sub

    Private Sub UpdateMyForm()

        If ThrustModeAuto Then
            RB_Thrust_Auto.Checked = True
        Else
            RB_Thrust_Manual.Checked = True
        End If

        ' Clamps negative stored modes to 0; values above 1 reach Case Else and also select
        ' sub-mode 0.
        ThrustUserMode = Math.Max(ThrustUserMode, 0)
        Select Case ThrustUserMode
            Case 1
                RB_Thrust_Manual1.Checked = True
            Case 0
                RB_Thrust_Manual0.Checked = True
            Case Else
                RB_Thrust_Manual0.Checked = True
        End Select

        If ThrustModeAuto Then
            RB_Thrust_Auto.Checked = True
        Else
            RB_Thrust_Manual.Checked = True
        End If


        ' The checkbox is the inverse of Use_GlobalKaKpMethod: checked means the global method is
        ' not used.
        If Use_GlobalKaKpMethod Then
            CHK_GlobalKaKp.Checked = False
        Else
            CHK_GlobalKaKp.Checked = True
        End If

        CHK_EnableParatieWallFriction.Checked = EnableWallFrictionAdjust
        CHK_EnableParatieSlopeAngles.Checked = EnableSlopeAngleAdjust
        CHK_EnableEQkP.Checked = EnableEqKpChanges

        CHK_AutoKo.Checked = Project3D.DesignSections(nDesignSection).Auto_SoikKo_Paratie
        CBX_Ka.SelectedIndex = Global_KaMethod
        CBX_Kp.SelectedIndex = Global_KpMethod
        ' Sizes and shows the panels for the state just loaded before the dialog opens.
        Call UpdatePanels(ThrustModeAuto, If(RB_Thrust_Manual1.Checked, 1, 0))

    End Sub

    Private Sub GetMyForm()

        EnableWallFrictionAdjust = CHK_EnableParatieWallFriction.Checked
        EnableSlopeAngleAdjust = CHK_EnableParatieSlopeAngles.Checked
        EnableEqKpChanges = CHK_EnableEQkP.Checked
        ThrustModeAuto = RB_Thrust_Auto.Checked


        ' Auto mode forces all three adjustments on, whatever the checkboxes say.
        If ThrustModeAuto = True Then
            EnableWallFrictionAdjust = True
            EnableSlopeAngleAdjust = True
            EnableEqKpChanges = True
        End If


        If CHK_GlobalKaKp.Checked Then
            Use_GlobalKaKpMethod = False
        Else
            Use_GlobalKaKpMethod = True
        End If


        ' If neither sub-mode button is checked, ThrustUserMode keeps its previous value.
        If RB_Thrust_Manual1.Checked Then
            ThrustUserMode = 1
        End If

        If RB_Thrust_Manual0.Checked Then
            ThrustUserMode = 0
        End If


        Project3D.DesignSections(nDesignSection).Auto_SoikKo_Paratie = CHK_AutoKo.Checked

        ' The current section's choice is copied to all sections, so the flag ends up the same
        ' across the whole project.
        For i As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)
            Project3D.DesignSections(i).Auto_SoikKo_Paratie = Project3D.DesignSections(nDesignSection).Auto_SoikKo_Paratie
        Next

        ' SelectedIndex is -1 when nothing is selected; clamping turns that into method 0.
        Global_KaMethod = Math.Max(CBX_Ka.SelectedIndex, 0)
        Global_KpMethod = Math.Max(CBX_Kp.SelectedIndex, 0)

    End Sub

    Private Sub RB_Thrust_Auto_Click(sender As System.Object, e As System.EventArgs) Handles RB_Thrust_Auto.Click
        Call UpdatePanels(True, 0)
    End Sub

    ''' <summary>
    ''' Returning to manual keeps the sub-mode that is already checked instead of resetting it.
    ''' </summary>
    Private Sub RB_Thrust_Manual_Click(sender As System.Object, e As System.EventArgs) Handles RB_Thrust_Manual.Click
        Dim mode As Integer = 1
        If RB_Thrust_Manual0.Checked Then mode = 0
        Call UpdatePanels(False, mode)
    End Sub

    Private Sub RB_Thrust_Manual1_Click(sender As System.Object, e As System.EventArgs) Handles RB_Thrust_Manual1.Click
        Call UpdatePanels(False, 1)
    End Sub

    Private Sub RB_Thrust_Manual2_Click(sender As System.Object, e As System.EventArgs) Handles RB_Thrust_Manual0.Click
        Call UpdatePanels(False, 0)
    End Sub

    ''' <summary>
    ''' Auto shows only the auto text, with a group height of 180. Manual 0 shows the Ka/Kp and
    ''' Thrust0 groups at height 220. Manual 1 shows Thrust1 at height 160. The form height is then
    ''' set to the bottom of the last visible group plus 70; for example, with GRB_Ko at Y=300 and
    ''' height 100 the form becomes 470 high.
    ''' </summary>
    Private Sub UpdatePanels(ByVal OptMode As Boolean, ByVal OptUserMode As Integer)

        Dim Param1, Param0, Bool01, VBool01 As Boolean
        Dim mHeight As Integer

        If OptMode = True Then
            mHeight = 180
            VBool01 = True
        Else

            Select Case OptUserMode
                Case 0
                    Bool01 = True
                    Param0 = True
                    mHeight = 220
                Case 1
                    Bool01 = True
                    Param1 = True
                    mHeight = 160
            End Select

        End If

        GroupBox1.Height = mHeight
        Panel1.Visible = Bool01
        GroupBox1.Visible = True
        GRB_KaKp.Visible = Param0
        GRB_Thrust1.Visible = Param1
        GRB_Thrust0.Visible = Param0
        GRB_AutoText.Visible = VBool01
        GRB_Ko.Visible = True
        GRB_KaKp.Visible = Param0
        If OptMode = True Then
            Me.Height = GRB_Ko.Location.Y + GRB_Ko.Height + 70
            Exit Sub
        End If

        Select Case OptUserMode
            Case 0
                Me.Height = GRB_KaKp.Location.Y + GRB_KaKp.Height + 70

            Case 1
                Me.Height = GRB_Ko.Location.Y + GRB_Ko.Height + 70
        End Select

    End Sub

#End Region

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Runs while the dialog is still open, so it comes before GetMyForm writes the new globals
        ' back.
        Project3D.ResetALLDesignSections()
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_GlobalKaKp_Click(sender As System.Object, e As System.EventArgs) Handles CHK_GlobalKaKp.Click
    End Sub

    Private Sub CHK_GlobalKaKp_CheckedChange(sender As System.Object, e As System.EventArgs) Handles CHK_GlobalKaKp.CheckedChanged

        Dim Vis As Boolean = False

        ' Panel_KaKp is visible only in manual sub-mode 0 with the global Ka/Kp box unchecked;
        ' every other combination hides it.
        If RB_Thrust_Auto.Checked Then

        Else

            If RB_Thrust_Manual0.Checked Then
                If CHK_GlobalKaKp.Checked Then
                Else
                    Vis = True
                End If
            End If

            If RB_Thrust_Manual1.Checked Then
            End If

        End If

        Panel_KaKp.Visible = Vis


    End Sub

    Private Sub RB_Thrust_Auto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Thrust_Auto.CheckedChanged
        GRB_AutoText.Visible = RB_Thrust_Auto.Checked
    End Sub

    Private Sub InitFormLocale()
        Call DEEPEX2014.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set while the form loads and cleared once the form becomes hidden, so the flag spans the
        ' dialog's visible lifetime.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
