' Collects the settings for adding a row of anchors through a modal dialog shown from the
' constructor. The second constructor fills the text boxes, waits on ShowDialog, and reads the
' boxes back into the public fields only if OK set GetVals. Choosing the full option stores -1 as
' the anchor count, and Cancel leaves the passed-in values unchanged.
Imports System.Math

Namespace DEEPEX2014
Public Class FRM_3D_ANCHOR_ROW_ADD
    Public nAnchor As Integer
    Public xStart As Double
    Public HorSpace As Double
    Public GetVals As Boolean

    ''' <summary>
    ''' Only sets up the locale and adds the form's controls to the XML node; it sets no public
    ''' fields and shows nothing.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()

        Call InitFormLocale(Me)
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Sub New(ByVal nA As Integer, ByVal xSt As Double, ByVal H1 As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale(Me)


        nAnchor = nA
        xStart = xSt
        HorSpace = H1

        TXT_Nanchors.Text = 1
        TXT_HorSPace.Text = H1
        TXT_StartX.Text = xStart

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        '
        Me.ShowDialog()

        If GetVals = True Then


            If RB_Add_To_FULL.Checked Then
                nAnchor = -1
            Else
                nAnchor = TXT_Nanchors.Text
            End If

            xStart = TXT_StartX.Text
            HorSpace = TXT_HorSPace.Text

        End If


    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding instead of closing ends ShowDialog but keeps the controls readable when the
        ' constructor resumes.
        Me.Hide()

    End Sub

    Private Sub RB_Add_Number_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Add_Number.CheckedChanged
        ' The count panel is visible only while adding a set number of anchors.
        Panel1.Visible = RB_Add_Number.Checked

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
