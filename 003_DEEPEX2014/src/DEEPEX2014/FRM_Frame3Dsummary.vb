Namespace DEEPEX2014
''' <summary>
''' Summary of the 3D model after a 3D calculation: what the model holds, whether the frame and
''' the 3D finite-element results exist, and the 3D cost tables (Cost3D). ShowFEM adds the 3D
''' finite-element status, ShowFrame the frame status (off after a cost-only run). The
''' constructor shows the dialog.
''' </summary>
Partial Public Class FRM_Frame3Dsummary

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal ShowFEM As Boolean, Optional ByVal ShowFrame As Boolean = True)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Dim P3 As Project3D_Deep = Project3D
        Dim s As New Text.StringBuilder
        s.AppendLine("Design sections: " & P3.DesignSections.GetUpperBound(0) + 1)
        s.AppendLine("Stages: " & P3.MaxNumberOfStages() + 1)
        s.AppendLine("Nodes: " & P3.NODES.Count)
        s.AppendLine("3D struts: " & P3.Struts3D.Count)
        s.AppendLine("Wale segments: " & P3.WaleSegments.Count)
        s.AppendLine()
        If ShowFrame Then s.AppendLine("3D frame analysis: " & If(P3.Frame3DisCalculated, "calculated", "not calculated"))
        If ShowFEM Then
            Dim hasFEM As Boolean = False
            Try
                hasFEM = P3.HasFEM3Dresults()
            Catch ex As Exception
            End Try
            s.AppendLine("3D finite element results: " & If(hasFEM, "available", "not available"))
        End If
        s.AppendLine("3D costs: " & If(Cost3D.IsCalculated, "calculated", "not calculated"))
        TXT_Model.Text = s.ToString
        If Cost3D.IsCalculated Then
            Try
                Cost3D.Pass_AllCostTables(DGR_Sum, DGR_Wall, DGR_Sup, DGR_Wales, DGR_Water, DGR_Exc, P3)
            Catch ex As Exception
                TXT_Model.Text &= vbCrLf & "The cost tables could not be filled: " & ex.Message
            End Try
        End If
        Me.ShowDialog()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
