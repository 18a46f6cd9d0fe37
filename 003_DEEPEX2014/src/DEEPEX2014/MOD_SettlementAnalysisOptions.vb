' Holds the global choice of how DX is extrapolated for settlement analysis and turns that choice
' into a distribution angle. It also saves both settings as XML child elements and reads them
' back.
Imports System.Windows.Forms
Imports System.Xml

Namespace DEEPEX2014
Module MOD_SettlementAnalysisOptions

    Class GlobalSettlementAnalysisOption
        Public MethodExtrapolateDX As Integer
        Public Const MethodExtrapolateDX_AtFootingElevation = 0
        Public Const MethodExtrapolateDX_AtDefaultAngle = 1
        Public Const MethodExtrapolateDX_AtUserAngle = 2
        Public UserDistributionAngle As Double = 60.0#
        ''' <summary>
        ''' Method 0 gives 0, method 1 gives a fixed 60, and method 2 gives UserDistributionAngle;
        ''' any other value keeps the default 0. For example, method 2 with a user angle of 45
        ''' returns 45.
        ''' </summary>
        Function ReturnDistributionAngleForDX() As Double
            ReturnDistributionAngleForDX = 0.0
            Select Case MethodExtrapolateDX
                Case 0
                    ReturnDistributionAngleForDX = 0.0
                Case 1
                    ReturnDistributionAngleForDX = 60.0#
                Case 2
                    ReturnDistributionAngleForDX = UserDistributionAngle
            End Select
        End Function
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "GlobalSettlementAnalysisOptions")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Both values are written as text by implicit conversion, and ReadXML matches them
            ' back by element name.
            w.WriteElementString("MethodExtrapolateDX", MethodExtrapolateDX)
            w.WriteElementString("UserDistributionAngle", UserDistributionAngle)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of the element that WriteToXML writes. Unknown names are
        ''' skipped, and a missing element leaves the current value unchanged.
        ''' </summary>
        Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            Dim wwn As String
            For Each wn As Xml.XmlNode In wl
                wwn = wn.LocalName
                If (wwn = "MethodExtrapolateDX") Then
                    ' InnerText is converted implicitly, so non-numeric text throws here.
                    MethodExtrapolateDX = wn.InnerText
                ElseIf (wwn = "UserDistributionAngle") Then
                    UserDistributionAngle = wn.InnerText
                End If
            Next
        End Sub
    End Class

End Module
End Namespace
