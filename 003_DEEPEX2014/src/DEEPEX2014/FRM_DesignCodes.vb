' Shows a modal dialog for choosing a design code and separate service and ultimate steel codes,
' read from and written back to the caller's ByRef integers. The second constructor checks the
' radio button matching each number, calls ShowDialog, and reads the buttons back once the form
' hides. The OK and Cancel handlers set getVals and hide the form. The caller's values change, and
' ExamineAllLinks runs, only when getVals is True.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_DesignCodes
    ''' <summary>
    ''' False by default and only BTNOk_Click sets it True, so Cancel leaves the caller's variables
    ''' unchanged.
    ''' </summary>
    Dim getVals As Boolean

    Private nSectionCur As Integer

    ''' <summary>
    ''' Builds the form without showing it and passes it, with the given document and element, to
    ''' AddControlFormToXml.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)
    End Sub
    Sub New(ByRef MySTL As Integer, ByRef MySPstlALL As Integer, ByRef MySPstlULT As Integer, ByRef nSectionCur1 As Integer)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        InitFormLocale()


        nSectionCur = nSectionCur1
        ' From here on the form uses the index returned by GetMyDSparent, not the one passed in.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        Select Case MySTL
            Case 0 : CodeOptionASD.Checked = True
            Case 1 : CodeOptionLRFD.Checked = True
            Case 2 : CodeOptionLRFD3.Checked = True
            Case 3 : CodeOptionAASHTO_2000_ALL.Checked = True
            Case 4 : CodeOptionAASHTO_2000_ULT.Checked = True
        End Select

        ' A value with no matching Case checks no button in the group; e.g. MySPstlALL = 1 checks
        ' neither service button, and if the user picks none it stays 1.
        Select Case MySPstlALL
            Case 0 : RB_ASD_STLcode.Checked = True
            Case 3 : RB_AASHTO2000service_STLcode.Checked = True
        End Select

        Select Case MySPstlULT
            Case 1 : RB_LRFD2_STLcode.Checked = True
            Case 2 : RB_LRFD3_STLcode.Checked = True
            Case 4 : RB_AASHTO2000ult_STLcode.Checked = True
        End Select


        ' Blocks until a button handler hides the form.
        Me.ShowDialog()
        If getVals Then
            If CodeOptionASD.Checked Then MySTL = 0
            If CodeOptionLRFD.Checked Then MySTL = 1
            If CodeOptionLRFD3.Checked Then MySTL = 2
            If CodeOptionAASHTO_2000_ALL.Checked Then MySTL = 3
            If CodeOptionAASHTO_2000_ULT.Checked Then MySTL = 4
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)

        Else

        End If

        If getVals Then

            If RB_ASD_STLcode.Checked Then MySPstlALL = 0
            If RB_AASHTO2000service_STLcode.Checked Then MySPstlALL = 3
            If RB_LRFD2_STLcode.Checked Then MySPstlULT = 1
            If RB_LRFD3_STLcode.Checked Then MySPstlULT = 2
            If RB_AASHTO2000ult_STLcode.Checked Then MySPstlULT = 4
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        getVals = False
        Me.Hide()
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Existing results require confirmation; declining leaves getVals False, which acts like
        ' Cancel.
        If IsCalculated Then
            Dim myAnswerStr As String
            Dim myAnswer As Integer
            If LangNumber = 1 Then
                myAnswerStr = "Questa azione cancellerà i risultati dell' analisi precedente." + vbCrLf
                myAnswerStr += "Si desidera procedere?"


                myAnswer = MsgBox(myAnswerStr, MsgBoxStyle.OkCancel, MyProgName + ":  Avviso")
            Else
                myAnswerStr = "This action will reset project results." + vbCrLf
                myAnswerStr += "Do you want to proceed?"


                myAnswer = MsgBox(myAnswerStr, MsgBoxStyle.OkCancel, MyProgName + ": WARNING")

            End If

            If myAnswer = vbOK Then
                getVals = True
                IsCalculated = False
                ' Clears both the global flag and the flag on the section's current stage.
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False

            End If
        Else
            getVals = True
        End If

        Me.Hide()

    End Sub


    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        ' VoiceOffForForm, set True on load, goes back to False once the form is hidden.
        If Not Me.Visible Then

            VoiceOffForForm = False
        End If

    End Sub

End Class
End Namespace
