' Lets the user pick one of six unit systems in a modal dialog and converts the project when the
' choice differs from the current one. The integer constructor presets the radio buttons from the
' current 1-based code, blocks on ShowDialog, then reads the selection. BTN_Previous sets GetVals
' before hiding; BTN_Next only hides, so no conversion follows. The XML constructor only builds
' and localizes the form and adds its controls to the given node.
Imports DEEPEX2014.MOD_UnitConversions
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_UnitsChange
    ''' <summary>
    ''' Set only by BTN_Previous, and read by the integer constructor once ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean
    Public U1 As Integer
    Public U2 As Integer

    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef MyU1 As Integer)
        MyBase.New

        InitializeComponent()

        InitFormLocale()

        UpdateMe(MyU1)

        ShowDialog()

        ' Both codes become zero-based before comparing: a current code of 2 and a chosen button
        ' with Tag 1 give U1 = 1 and U2 = 0, so the conversion runs.
        If GetVals = True Then
            U1 = MyU1 - 1
            U2 = GetMe()
            U2 = U2 - 1
            If U1 <> U2 Then
                ModifyUnitsNew(U1, U2, UnitConvert, True, Project3D.DesignSections, True, Project3D)
                ' Rebar defaults and warnings are reset after the conversion, with the warnings
                ' loaded for U2.
                SetUpAllDefaultRebars(Rebars, Project3D.DesignSections(0).MyInfo)
                Warning.LoadWarnings(LangNumber, StandardWarnings, U2, UnitConvert)
            End If
        End If
    End Sub

    Private Sub InitFormLocale()
        ' Any localization exception is discarded, so construction still completes.
        Try
            'set all children in current form to localized language
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns all values when user clicks on Ok
    ''' </summary>
    Private Sub BTN_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Previous.Click

        GetVals = True
        Hide()

    End Sub

    ''' <summary>
    ''' Codes outside 1 to 6 leave the buttons as the designer set them.
    ''' </summary>
    Private Sub UpdateMe(ByRef MyU1 As Integer)

        'PRESET VALUES AS THEY ARE....
        '1 = ENGLISH UNITS
        '2 = METRIC UNITS

        Select Case MyU1
            Case 1
                RB_English.Checked = True
            Case 2
                RB_Metric.Checked = True
            Case 3
                RB_Metric3.Checked = True
            Case 4
                RB_Metric4.Checked = True
            Case 5
                RB_Metric5.Checked = True
            Case 6
                RB_Metric6.Checked = True
        End Select

    End Sub

    Private Function GetMe() As Integer

        'GET VALUES FROM WHATEVER IS UP ON THE SCREEN
        'RETURN SELECTION AS....
        '1 = ENGLISH UNITS, 2 = METRIC UNITs
        Dim MyVal As Integer


        ' Each checked test overwrites MyVal, so the last checked button in this order wins; with
        ' none checked the result is 0.
        If RB_English.Checked Then MyVal = CInt(RB_English.Tag)
        If RB_Metric.Checked Then MyVal = CInt(RB_Metric.Tag)
        If RB_Metric3.Checked Then MyVal = CInt(RB_Metric3.Tag)
        If RB_Metric4.Checked Then MyVal = CInt(RB_Metric4.Tag)
        If RB_Metric5.Checked Then MyVal = CInt(RB_Metric5.Tag)
        If RB_Metric6.Checked Then MyVal = CInt(RB_Metric6.Tag)

        Return MyVal

    End Function


    Private Sub BTN_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Next.Click
        Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' Set on load and cleared when the form is hidden, so the flag holds only while the dialog
        ' is shown.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
