' Handles two user actions on the helical pile support form. Toggling the bell checkbox copies its
' state into MySPTemp and then triggers a redraw. The connectors button builds an element
' connector dialog from LC and calls its GetVals.
Imports DEEPEX2014.MOD_HorizontalCurve
Imports DEEPEX2014.MOD_LIMITSTATE
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_Section
Imports DEEPEX2014.MOD_SPREADFOOTING
Imports DEEPEX2014.MOD_SupportElement
Imports DEEPEX2014.MOD_TOOLS_PILE_DEEPFND

Imports YieldPointLink.MOD_TOOLS_EMBANKMENT_3D
Imports DEEPEX2014.MOD_Lsection
Imports System.Math
Namespace DEEPEX2014
Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form


    Private Sub CHK_UseBell_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseBell.CheckedChanged

        ' Store the flag before GraphicsUpdate so the redraw can read the new bell setting.
        MySPTemp.UseBelledCaisson = CHK_UseBell.Checked
        GraphicsUpdate()
    End Sub

    Private Sub NH_TXT_X_TextChanged(sender As Object, e As EventArgs) Handles NH_TXT_X.TextChanged


    End Sub

    Private Sub BTN_Connectors_Click(sender As Object, e As EventArgs) Handles BTN_Connectors.Click

        ' The dialog gets LC when it is constructed, so it works from whatever LC holds at the
        ' moment the button is clicked.
        Dim FRMX As New FRM_ElementConnector(LC)
        If FRMX.GetVals Then


        End If


    End Sub
End Class
End Namespace
