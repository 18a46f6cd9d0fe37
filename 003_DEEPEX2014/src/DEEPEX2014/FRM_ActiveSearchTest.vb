' Modal dialog that collects a base point, an X search range, a step, a point count, a tolerance
' and a side for an automatic search test. Three constructors show the form from inside the
' constructor. Only when OK was pressed do they copy the text boxes into the public fields. The
' passive variant first prefills values from the current design section's first stage. The Load
' and VisibleChanged handlers set and clear the shared VoiceOffForForm flag.
Imports System.Xml
Imports DEEPEX2014.MOD_Localization
Namespace DEEPEX2014
Public Class FRM_ActiveSearchTest

    'variables used to select base point and limits of automatic search 
    Public GetVals As Boolean
    Public PTbaseX As Double
    Public PTbaseY As Double
    Public XlimitMIN As Double
    Public XlimitMAX As Double
    Public DXi As Double
    Public DXtol As Double
    Public Np As Integer
    Public MySide As Integer


    ''' <summary>
    ''' Builds the form without showing it and hands it, with the document and node, to
    ''' AddControlFormToXml; no values are read back.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        CBX_Side.SelectedIndex = 0

        ' ShowDialog blocks until OK or Cancel hides the form, so the fields are read only after
        ' the user closes it.
        Me.ShowDialog()
        If (GetVals) Then
            ' Text is converted implicitly, so a box holding non-numeric text raises a conversion
            ' exception here.
            PTbaseX = TXT_BASE_X.Text
            PTbaseY = TXT_BASE_Y.Text
            XlimitMIN = TXT_XsearchMin.Text
            XlimitMAX = TXT_XsearchMax.Text
            DXi = TXT_Dxi.Text
            Np = TXT_Np.Text
            DXtol = TXT_DXtol.Text
            ' Side index 0 maps to -1 and any other index to +1.
            If (CBX_Side.SelectedIndex = 0) Then
                MySide = -1
            Else
                MySide = +1
            End If
        End If


    End Sub

    ''' <summary>
    ''' Localization failures are swallowed so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub New(ByVal OptIsCFS As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CBX_Side.SelectedIndex = 0
        PAN_1.Visible = False
        PAN_2.Visible = False

        Me.ShowDialog()
        If (GetVals) Then
            PTbaseX = TXT_BASE_X.Text
            PTbaseY = TXT_BASE_Y.Text
            XlimitMIN = TXT_XsearchMin.Text
            XlimitMAX = TXT_XsearchMax.Text
            DXi = TXT_Dxi.Text
            Np = TXT_Np.Text
            DXtol = TXT_DXtol.Text
            If (CBX_Side.SelectedIndex = 0) Then
                MySide = -1
            Else
                MySide = +1
            End If
        End If


    End Sub


    Public Sub New(ByVal opt1 As Boolean, ByVal optIsPassive As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CBX_Side.SelectedIndex = 0
        Dim p3d = Project3D
        If optIsPassive Then
            'Configure to test passsive force
            Me.Text = "Passive search test"
            ' Selecting index 1 makes MySide +1 unless the user changes it.
            CBX_Side.SelectedIndex = 1


            ' Uses the X of the first right-surface point in stage 0; the limits below add 20 and
            ' 40, so X = 10 gives a range of 30 to 50.
            TXT_BASE_X.Text = p3d.DesignSections(nDesignSection).Staging(0).S(0).SurfaceR(0).X

            ' Base Y is the wall's Top minus its L.
            Dim newVal = p3d.DesignSections(nDesignSection).Staging(0).MyWall.Top - p3d.DesignSections(nDesignSection).Staging(0).MyWall.L
            TXT_BASE_Y.Text = newVal
            TXT_XsearchMax.Text = p3d.DesignSections(nDesignSection).Staging(0).S(0).SurfaceR(0).X + 40.0
            TXT_XsearchMin.Text = p3d.DesignSections(nDesignSection).Staging(0).S(0).SurfaceR(0).X + 20.0


            TXT_Dxi.Text = 2

        End If

        Me.ShowDialog()
        If (GetVals) Then
            PTbaseX = TXT_BASE_X.Text
            PTbaseY = TXT_BASE_Y.Text
            XlimitMIN = TXT_XsearchMin.Text
            XlimitMAX = TXT_XsearchMax.Text
            DXi = TXT_Dxi.Text
            Np = TXT_Np.Text
            DXtol = TXT_DXtol.Text
            If (CBX_Side.SelectedIndex = 0) Then
                MySide = -1
            Else
                MySide = +1
            End If
        End If


    End Sub


    Private Sub RBTN_OK__Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_OK_.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub RBTN_Cancel__Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Cancel_.Click
        Me.Hide()
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ''SUB TO CLOSE VON HELP FOR DEEPSPEECH
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ''SUB TO CLOSE VON HELP FOR DEEPSPEECH
        If Not Me.Visible = True Then
            ' The flag is cleared when the form is hidden, so it is set only while the dialog is
            ' on screen.
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
