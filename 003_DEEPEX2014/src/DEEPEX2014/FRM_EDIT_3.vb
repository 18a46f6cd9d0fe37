' Modal chooser dialog: the second constructor captions the buttons, blocks on ShowDialog until a
' click stores the choice in EditItem1 and hides the form, then either opens the chosen load
' editor or, when erasing, reports the choice through MyNN, and finally disposes itself. The first
' constructor only registers the form's controls into an XML document.
Namespace DEEPEX2014
Public Class FRM_EDIT_3
    ''' <summary>
    ''' Stays 1 when the Point button is clicked or the dialog is closed, so no editor opens and an
    ''' erase reports -1.
    ''' </summary>
    Private EditItem1 As Integer = 1
    Dim nSectionCur As Integer
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.new()
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(MyNST As Integer, MySS As String, MyN11 As Integer, MyN22 As Integer, ByRef MyNN As Integer, DoErase As Boolean, nSectionCur1 As Integer)
        MyBase.New()
        InitializeComponent()
        InitFormLocale()
        nSectionCur = nSectionCur1
        TXT_Update.Text = MySS
        BTN_LineLoad.Text = "Line Load " & MyN11
        BTN_Sur.Text = "Surface Load " & MyN22
        ' Blocks here; Hide in a click handler ends the modal loop, so the code below reads the
        ' recorded choice.
        ShowDialog()
        ' EditItem1 = 1 : FIRST POINT
        ' EditItem1 = 2 : SURFACE LOAD
        ' EditItem1 = 3 : LINE LOAD
        If DoErase = False Then
            Select Case EditItem1
                Case 2
                    Try
                        Dim FRM_EditSurfaceLoad1 As New FRM_EditSurfaceLoad(MyN22, MyNST, nSectionCur)
                    Catch ex As Exception

                    End Try
                Case 3
                    Try
                        ' Gets the section's current stage, whereas the surface editor is passed
                        ' MyNST.
                        Dim FRM_EditLineLoad1 As New FRM_EditLineLoad(MyN11, Project3D.DesignSections(nSectionCur).StageCur, nSectionCur)
                    Catch ex As Exception

                    End Try
            End Select
        Else
            ' Reports 2 for surface, 1 for line, and -1 for any other choice.
            MyNN = -1
            Select Case EditItem1
                Case 2
                    Try
                        MyNN = 2
                    Catch ex As Exception

                    End Try
                Case 3
                    Try
                        MyNN = 1
                    Catch ex As Exception

                    End Try
            End Select

        End If

        Try
            Me.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Point_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Point.Click
        Me.Hide()
    End Sub

    Private Sub BTN_LineLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_LineLoad.Click
        EditItem1 = 3
        Me.Hide()
    End Sub

    Private Sub BTN_Sur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Sur.Click
        EditItem1 = 2
        Me.Hide()
    End Sub
    Private Sub InitFormLocale()
        DEEPEX2014.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
