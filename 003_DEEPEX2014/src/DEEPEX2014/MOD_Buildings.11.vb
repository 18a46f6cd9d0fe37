' Restores a BuildingWall's settings from a list of XML nodes, one node per setting, and declares
' a small value type of four doubles and a flag.
Namespace DEEPEX2014
Partial Module MOD_Buildings
    Partial Public Class BuildingWall

        Public Sub ReadToXML(ByRef wn As System.Xml.XmlNodeList)
            ' Nodes are matched by local name, so namespace prefixes are ignored; names not listed
            ' are skipped, and a repeated name keeps its last value.
            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    ' Each plain field takes the node text through VB's conversion to its declared
                    ' type, so text that doesn't convert raises an exception and ends the loop.
                    Case "H" : H = x.InnerText
                    Case "T" : T = x.InnerText
                    Case "Type" : Type = x.InnerText
                    Case "xb1" : xb1 = x.InnerText
                    Case "yb1" : yb1 = x.InnerText
                    Case "xb2" : xb2 = x.InnerText
                    Case "yb2" : yb2 = x.InnerText
                    Case "zb" : zb = x.InnerText
                    Case "W" : W = x.InnerText
                    Case "IsActive" : ReadBooleanArrayFromXML(x, IsActive)
                    Case "DENS" : DENS = x.InnerText
                    ' The text is a signed ARGB integer: -16776961 is 0xFF0000FF, which is opaque
                    ' blue.
                    Case "MyColor" : MyColor = Color.FromArgb(CInt(x.InnerText))
                    Case "PERcentOpen" : PERcentOpen = x.InnerText
                    Case "USE_MAT" : USE_MAT = x.InnerText
                    Case "mat" : ReadStructuralMaterialXML(MAT, x)
                    Case "LoadsType" : LoadsType = x.InnerText
                    Case "Load_I" : Load_I = x.InnerText
                    Case "Load_J" : Load_J = x.InnerText
                    Case "Load_K" : Load_K = x.InnerText
                    Case "Load_Index" : Load_Index = x.InnerText
                    Case "IsLocationType" : IsLocationType = x.InnerText
                    Case "LoadBearingType" : LoadBearingType = x.InnerText
                    Case "eCrit" : eCrit = x.InnerText
                    Case "MatCritIndex" : MatCritIndex = x.InnerText
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' As a Structure, it is copied on each assignment, and IsCircular starts False.
    ''' </summary>
    Public Structure Section
        Public A, bx, by, r As Double
        Public IsCircular As Boolean
    End Structure

End Module
End Namespace
