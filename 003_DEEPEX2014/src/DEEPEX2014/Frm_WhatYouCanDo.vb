Imports DEEPEX2014
Namespace DEEPEX2014
Public Class FRM_WhatYouCanDo
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Show()


    End Sub
    Private Sub FRM_WhatYouCanDo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Mutes voice comments while this form is open; Form_VisibleChanged turns them back on once it
    ''' is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ''Show voice comment
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ''After loading,show voice comment
        If Me.Visible = False Then

            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
