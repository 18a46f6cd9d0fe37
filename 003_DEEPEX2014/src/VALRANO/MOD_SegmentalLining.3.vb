' Saves tunnel segmental lining check results to XML, loads them back, and builds a text table
' from hanging-bolt results. Each result class follows the same pattern. WriteToXML writes one
' record as an element with an ID attribute and one child element per field. ReadXML walks the
' child nodes by local name and assigns each node's text back to the matching field. The shared
' WriteXMLlist and ReadXMLlist wrap a list in a container element and rebuild it item by item. A
' gasket result carries its bursting results under a BurstRes node, so loading one gasket record
' also loads its nested bursting list.
#Region "Imports"

Imports System.Math

Imports DEEPEX2014.MOD_Conc
Imports DEEPEX2014.MOD_FEM
Imports DEEPEX2014.MOD_FOS
Imports DEEPEX2014.MOD_Import
Imports DEEPEX2014.MOD_Table
Imports DEEPEX2014.MOD_Utility
Imports DEEPEX2014.ModFTool

#End Region

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining
    Partial Public Class TunnelGasketResults



        ''' <summary>
        ''' Assigns each recognised child's InnerText to the field of the same name, converting the
        ''' text implicitly to the field's type. Unknown names are skipped. A field with no node
        ''' keeps its current value, so reading into a new instance leaves defaults for absent
        ''' entries.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "BoltTension" : BoltTension = w.InnerText
                    Case "BoltShear" : BoltShear = w.InnerText
                    Case "BoltTallow" : BoltTallow = w.InnerText
                    Case "BoltStressCheck" : BoltStressCheck = w.InnerText
                    Case "F0" : F0 = w.InnerText
                    Case "dxRelax" : dxRelax = w.InnerText
                    Case "Frelax" : Frelax = w.InnerText
                    Case "gap" : gap = w.InnerText
                    Case "offset" : offset = w.InnerText
                    Case "relaxPercent" : relaxPercent = w.InnerText
                    Case "MaxPressure" : MaxPressure = w.InnerText
                    Case "LF" : LF = w.InnerText
                    ' Reads into the existing MyXML object rather than creating a new one.
                    Case "MyXML" : MyXML.ReadXML(w.ChildNodes)
                    ' The BurstRes children go to the bursting list reader, which adds entries to
                    ' BurstRes without clearing it.
                    Case "BurstRes" : TunnelGaksetBurstingResults.ReadXMLlist(w.ChildNodes, BurstRes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the container element with the caller's ID, then each item under the fixed name
        ''' TunnelGasketResults, which is the name ReadXMLlist matches. Each item's ID is its
        ''' zero-based list position, converted to text; the third item gets "2". An empty list
        ''' still produces the container element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelGasketResults), ByRef ID As String, Optional ByRef GENNAME As String = "TunnelGasketResultsList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Starting at -1 means the increment before each write gives the first item ID 0.
            Dim i As Integer = -1
            For Each M As TunnelGasketResults In L
                i += 1
                M.WriteToXML(w, i, "TunnelGasketResults")
            Next

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Creates one new instance per TunnelGasketResults child and appends it to L, keeping
        ''' whatever L already holds. ID attributes are not read, so list order follows document
        ''' order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelGasketResults))
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "TunnelGasketResults"
                        Dim M As New TunnelGasketResults()
                        M.ReadXML(w.ChildNodes)
                        L.Add(M)
                End Select
            Next
        End Sub


    End Class

    ''' <summary>
    ''' store results for a single check of burst depth'
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TunnelGaksetBurstingResults
        Public Describe As String
        Public zB As Double
        Public zBU As Double 'maximum burst depth'
        Public GroovePressure As Double
        Public GrooveForce As Double
        Public shearLength As Double
        Public shearStressSLS As Double
        Public shearStressULS As Double
        Public vcShearStrength As Double
        Public RAT_vc As Double 'ratio of the shear demand to the maximum achievable concrete shear strength PANEL'
        Public AsReq As Double 'area of rebar'
        ''' <summary>
        ''' Created together with the instance so that ReadXML can fill it in place.
        ''' </summary>
        Public MyXML As New MOD_XmlResults.MyXML_Result

        ''' <summary>
        ''' Fields are written in a fixed order. The reader matches nodes by name, so their order
        ''' does not matter when loading.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelGasketBurstingResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Describe", Describe)

            w.WriteElementString("zB", zB)
            w.WriteElementString("zBU", zBU)
            w.WriteElementString("GroovePressure", GroovePressure)
            w.WriteElementString("GrooveForce", GrooveForce)
            w.WriteElementString("shearLength", shearLength)

            w.WriteElementString("shearStressSLS", shearStressSLS)
            w.WriteElementString("shearStressULS", shearStressULS)
            w.WriteElementString("vcShearStrength", vcShearStrength)
            w.WriteElementString("RAT_vc", RAT_vc)
            w.WriteElementString("AsReq", AsReq)

            ' If MyXML has been set to Nothing, the equations block is left out. On reading, the
            ' instance then keeps its own freshly created MyXML.
            If MyXML IsNot Nothing Then
                MyXML.SaveToXML(w, "Equations", "MyXML")
            End If

            w.WriteEndElement()
        End Sub

        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Describe" : Describe = w.InnerText
                    Case "zB" : zB = w.InnerText
                    Case "zBU" : zBU = w.InnerText
                    Case "GroovePressure" : GroovePressure = w.InnerText
                    Case "GrooveForce" : GrooveForce = w.InnerText
                    Case "shearLength" : shearLength = w.InnerText
                    Case "shearStressSLS" : shearStressSLS = w.InnerText
                    Case "shearStressULS" : shearStressULS = w.InnerText
                    Case "vcShearStrength" : vcShearStrength = w.InnerText
                    Case "RAT_vc" : RAT_vc = w.InnerText
                    Case "AsReq" : AsReq = w.InnerText

                    Case "MyXML" : MyXML.ReadXML(w.ChildNodes)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' The items are written as TunnelGasketBurstingResults, one of the two names ReadXMLlist
        ''' accepts. IDs are zero-based positions, as in the gasket list writer.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelGaksetBurstingResults), ByRef ID As String, Optional ByRef GENNAME As String = "TunnelGaksetBurstingResultsList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            For Each M As TunnelGaksetBurstingResults In L
                i += 1
                M.WriteToXML(w, i, "TunnelGasketBurstingResults")
            Next

            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelGaksetBurstingResults))
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    ' Both element spellings are accepted, so files that use either name load into
                    ' the same class.
                    Case "TunnelGaksetBurstingResults", "TunnelGasketBurstingResults"
                        Dim M As New TunnelGaksetBurstingResults()
                        M.ReadXML(w.ChildNodes)
                        L.Add(M)
                End Select
            Next
        End Sub

    End Class

    Public Class TunnelTopPanelHangingBoltResults
        Public BoltTension As Double
        Public BoltShear As Double
        Public BoltTallow As Double
        Public StressCheck As Double
        Public PanelIndex As Integer
        Public PanelSectionName As String


        ''' <summary>
        ''' generate results table for the hanging bolt check'
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function GenerateResultsTable(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of TunnelTopPanelHangingBoltResults)) As String(,)
            If True Then
                ' Returns Nothing for an empty list, so callers must check before indexing the
                ' table.
                Dim n As Integer = L.Count
                If n = 0 Then Return Nothing
                ' The table has 5 rows and n+1 columns: column 0 holds the headers and column k
                ' holds the k-th result. For three results this is String(4,3).
                Dim TestNameStrings As String(,) = New String(4, n) {}
                Dim i As Integer = 0
                ' The headers take the force unit from the project settings.
                TestNameStrings(0, i) = "Panel"
                TestNameStrings(1, i) = "Bolt Tension ULS (" & MyI.UnitF & ")"
                TestNameStrings(2, i) = "Bolt Shear ULS (" & MyI.UnitF & ")"
                TestNameStrings(3, i) = "Bolt strength T.des (" & MyI.UnitF & ")"
                TestNameStrings(4, i) = "Stress check"

                Dim ip As Integer = -1
                For Each P As TunnelTopPanelHangingBoltResults In L
                    i += 1
                    TestNameStrings(0, i) = P.PanelSectionName

                    ' Forces are rounded to one more decimal than the project's force rounding
                    ' setting, while the stress check uses a fixed 3 decimals. With RoundF = 1, a
                    ' tension of 12.3456 appears as "12.35".
                    TestNameStrings(1, i) = Math.Round(P.BoltTension, MyI.RoundF + 1)
                    TestNameStrings(2, i) = Math.Round(P.BoltShear, MyI.RoundF + 1)
                    TestNameStrings(3, i) = Math.Round(P.BoltTallow, MyI.RoundF + 1)
                    TestNameStrings(4, i) = Math.Round(P.StressCheck, 3)
                Next
                Return TestNameStrings
            End If
        End Function

        ''' <summary>
        ''' Writes all six fields as child elements. PanelIndex is written as text and converted
        ''' back to Integer by ReadXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelTopPanelHangingBoltResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("BoltTension", BoltTension)
            w.WriteElementString("BoltShear", BoltShear)
            w.WriteElementString("BoltTallow", BoltTallow)
            w.WriteElementString("StressCheck", StressCheck)
            w.WriteElementString("PanelIndex", PanelIndex)

            w.WriteElementString("PanelSectionName", PanelSectionName)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches children by local name as the other readers do. A missing PanelIndex node leaves
        ''' the index at its current value, which is 0 on a new instance.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "BoltTension" : BoltTension = w.InnerText
                    Case "BoltShear" : BoltShear = w.InnerText
                    Case "BoltTallow" : BoltTallow = w.InnerText
                    Case "StressCheck" : StressCheck = w.InnerText
                    Case "PanelIndex" : PanelIndex = w.InnerText
                    Case "PanelSectionName" : PanelSectionName = w.InnerText
                End Select
            Next

        End Sub
        ''' <summary>
        ''' The items are written under the same name that ReadXMLlist matches, with zero-based
        ''' positions as IDs.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelTopPanelHangingBoltResults), ByRef ID As String, Optional ByRef GENNAME As String = "TunnelTopPanelHangingBoltResultsList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            For Each M As TunnelTopPanelHangingBoltResults In L
                i += 1
                M.WriteToXML(w, i, "TunnelTopPanelHangingBoltResults")
            Next

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Appends one instance per matching child to the caller's existing list and ignores every
        ''' other node name.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelTopPanelHangingBoltResults))
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "TunnelTopPanelHangingBoltResults"
                        Dim M As New TunnelTopPanelHangingBoltResults()
                        M.ReadXML(w.ChildNodes)
                        L.Add(M)
                End Select
            Next
        End Sub

    End Class


End Module
End Namespace
