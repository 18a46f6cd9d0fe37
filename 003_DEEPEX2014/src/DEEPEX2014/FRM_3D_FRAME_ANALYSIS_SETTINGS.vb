' Dialog for 3D frame analysis settings. The parameterless constructor loads the current shared
' values into the controls and blocks in a modal display. OK writes them back and marks the 3D
' frame as uncalculated, while Cancel only hides. The XML constructor instead registers the form
' with a document.
Imports DeepEx2014

Namespace DEEPEX2014
Public Class FRM_3D_FRAME_ANALYSIS_SETTINGS

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        ' Here no values are loaded and the dialog is not shown.
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        Me.CHK_Unbalanced.Checked = Calculator3D.RedistributeUnbalancedAxialWalerLoads
        Me.CBX_BASE_PLATE_WELD.Text = SteelConnectionDeepCalculator.MinBasePlateWeldSizeInches
        Me.CBX_StrutWeld.Text = SteelConnectionDeepCalculator.MinStrutWeldSizeInches
        Me.CBX_STUB_WELD.Text = SteelConnectionDeepCalculator.MinConnectorWeldSizeInches

        ' Modal call returns once either button hides the form.
        ShowDialog()

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Calculator3D.RedistributeUnbalancedAxialWalerLoads = CHK_Unbalanced.Checked
        ' Cleared so the frame is recalculated with the new settings.
        Project3D.Frame3DisCalculated = False

        SteelConnectionDeepCalculator.MinBasePlateWeldSizeInches = CBX_BASE_PLATE_WELD.Text()
        SteelConnectionDeepCalculator.MinStrutWeldSizeInches = CBX_StrutWeld.Text()
        SteelConnectionDeepCalculator.MinConnectorWeldSizeInches = CBX_STUB_WELD.Text()

        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

End Class
End Namespace
