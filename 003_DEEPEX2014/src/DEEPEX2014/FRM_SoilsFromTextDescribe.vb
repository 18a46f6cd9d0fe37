Imports MODsoils
Imports MOD_DeepCommandCenter
Imports MOD_DeepSpeech
Imports MOD_3D_Project
Imports ModMain
Namespace DEEPEX2014
Public Class FRM_SoilsFromTextDescribe
    Private MySoils() As Soil
    Dim Genhere As Boolean = True
    Public EraseExistSoilsB As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(tempB As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        Genhere = tempB
        ' ShowDialog blocks here until the button hides the form, so the checkbox is read only
        ' after the dialog closes.
        Me.ShowDialog()
        Me.EraseExistSoilsB = CHK_EraseExisting.Checked
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Sub New(tempB As Boolean, ByRef EraseExistB As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        Genhere = tempB
        CHK_EraseExisting.Checked = EraseExistB
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Sub BTN_Generate_Click(sender As Object, e As EventArgs) Handles BTN_Generate.Click
        If Genhere = True Then
            GenerateSoils(TXT.Text)
        End If
        Me.Hide()
    End Sub
    Public Sub GenerateSoils(ByRef MyText As String)
        Dim BoringText() As String = MyText.Split(vbCr)
        ' Erasing runs before any line is parsed, even when the text is empty.
        If CHK_EraseExisting.Checked = True Then
            'ERASE EXISTING SOILS
            'mod 024
            Soil.RedimPreserve(Project3D.Soils, 1, False)
            'end mod 024
            Project3D.Borings(0).ResetBoringLayersToSoilType1Boring(Project3D.Borings, Project3D.Soils)
        End If

        Dim voicecommandresult As MyVoiceCommandActionResult

        For boringnum As Integer = 0 To BoringText.GetUpperBound(0)
            Dim myList As New List(Of String)
            ' Splitting on vbCr leaves each CRLF's vbLf at the start of the next line, so it is
            ' removed here.
            BoringText(boringnum) = BoringText(boringnum).Replace(vbLf, "")
            Dim mysoildata() As String = BoringText(boringnum).Split(" ")
            Dim mysoildata2 As String() = mysoildata
            myList.AddRange(mysoildata2)
            ' The token list carries the same "create soil" prefix as the text passed with it.
            myList.Insert(0, "create")
            myList.Insert(1, "soil")

            ' A blank line, such as the one after the final CRLF, becomes exactly "create soil "
            ' and is skipped.
            BoringText(boringnum) = "create soil " & BoringText(boringnum)

            'e.g., "create soil this is a soil with SPT 10 and add soil 10 feet above"

            If BoringText(boringnum) <> "create soil " Then
                voicecommandresult = DeepSpeech.RecognizeVoiceActionResult(myList, BoringText(boringnum).ToLower)
                If voicecommandresult IsNot Nothing Then
                    Dim ModCommandCenter As New DeepCommandCenters
                    ModCommandCenter.HandleVoiceCommandResult(Project3D, voicecommandresult, Project3D.DesignSections, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, True)
                End If
            End If

        Next

        Soil.SetEmptyTags(Project3D.Soils)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Voice commands stay off while this form is shown, and come back on when it is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
