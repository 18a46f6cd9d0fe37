' A start-up dialog that turns the user's choice of design code (toggle buttons, plus a level for
' CN) and a net FS rotation option into CountryCase and UseNetFSrot. It then hands them to
' MOD_DesignSections.GetFirstCountrySettings. The Boolean constructor stores the units flag and
' shows the dialog modally. The XML constructor only localizes the form and adds its controls to
' the given node. OK fills the fields, sets GetVals and hides the form; Cancel hides it and leaves
' GetVals False.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_StartSettings

    Public CountryCase As Integer
    Public UseNetFSrot As Boolean
    Public GetVals As Boolean
    Dim OptModifyUnits As Boolean

    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'legge le traduzione dei tags dal file xml
        Call InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Sub New(ByRef OptModifyUnitsB As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'legge le traduzione dei tags dal file xml
        Try
            Call InitFormLocale()

        Catch ex As Exception

        End Try

        OptModifyUnits = OptModifyUnitsB
        ' ShowDialog blocks inside the constructor, so the caller reads CountryCase, UseNetFSrot
        ' and GetVals after New returns.
        Me.ShowDialog()
    End Sub

    Private Sub InitFormLocale()
        Try
            Call MOD_Localization.InitFormLocale(Me)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        Call GetSettings(OptModifyUnits)
        GetVals = True
        ' Hiding rather than closing keeps the instance and its public fields readable by the
        ' caller.
        Me.Hide()

    End Sub

    Private Sub GetSettings(ByRef OptModifyUnits As Boolean)
        ' The checks run in order, so a later pressed toggle overrides an earlier one. With none
        ' pressed, CountryCase keeps its previous value, which is 0 on first use.
        If TOG_Default.Pressed = True Then CountryCase = -1
        If TOG_USA.Pressed = True Then CountryCase = 0
        If TOG_CAN.Pressed = True Then CountryCase = 1
        If TOG_EC7.Pressed = True Then CountryCase = 2
        If TOG_DE.Pressed = True Then CountryCase = 3
        If TOG_GBR.Pressed = True Then CountryCase = 4
        If TOG_ITA.Pressed = True Then CountryCase = 5
        If TOG_FR.Pressed = True Then CountryCase = 6
        If TOG_TR.Pressed = True Then CountryCase = 7
        If TOG_GR.Pressed = True Then CountryCase = 8
        If TOG_SG.Pressed = True Then CountryCase = 9
        If TOG_KR.Pressed = True Then CountryCase = 10
        If TOG_BS5950.Pressed = True Then CountryCase = 12
        If TOG_AU.Pressed = True Then CountryCase = 13
        If TOG_CN.Pressed = True Then
            ' The CN level picks the case: index 0 gives 11, 1 gives 14, 2 gives 15. Any other
            ' index leaves CountryCase unchanged.
            Select Case CBX_LEVEL.SelectedIndex
                Case 0
                    CountryCase = 11
                Case 1
                    CountryCase = 14
                Case 2
                    CountryCase = 15
            End Select
        End If
        UseNetFSrot = CHK_UseNetFSrot.Checked
        Call DEEPEX2014.MOD_DesignSections.GetFirstCountrySettings(CountryCase, OptModifyUnits, CHK_UseNetFSrot.Checked,
                                                                   DEEPEX2014.MOD_3D_Project.Project3D)
    End Sub

    Private Sub TOG_CN_PressedChanged(sender As Object, e As EventArgs) Handles TOG_CN.PressedChanged
        ' The index is reset on every toggle change, so CN always starts at level 0 (case 11).
        CBX_LEVEL.SelectedIndex = 0
        CBX_LEVEL.Visible = TOG_CN.Pressed
    End Sub

    Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' This undoes the flag set on Load once the dialog is hidden by OK or Cancel.
        If Me.Visible = False Then MOD_DeepSpeech.VoiceOffForForm = False
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The net FS rotation checkbox is shown only while GBR or BS5950 is pressed.
    ''' </summary>
    Private Sub TOG_BS5950_PressChanged(sender As Object, e As EventArgs) Handles TOG_BS5950.PressedChanged, TOG_GBR.PressedChanged
        Dim setvisCHK As Boolean
        If TOG_BS5950.Pressed Or TOG_GBR.Pressed Then
            setvisCHK = True
        Else
            setvisCHK = False
        End If
        CHK_UseNetFSrot.Visible = setvisCHK
    End Sub
End Class
End Namespace
