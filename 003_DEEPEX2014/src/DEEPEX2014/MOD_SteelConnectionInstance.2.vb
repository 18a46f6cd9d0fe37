' Converts a steel connection instance to and from XML and builds a weld summary table from its
' computed results. Input properties are read from child elements by name. Computed results travel
' separately: a list wrapper holds one results element per instance, and each of these can nest
' deep result records. Results are matched to list entries by position. The list must therefore
' already hold its instances, for example from reading the inputs, before results are loaded. The
' table takes its units and rounding digits from the project information passed in.
Option Explicit On
Option Strict On
Imports System.Math
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance


    Partial Public Class SteelConnectionInstance

        ''' <summary>
        ''' Each child element is matched by local name, and unknown names are ignored. CInt, CDbl
        ''' and CBool convert the element text and throw InvalidCastException if the text cannot be
        ''' converted.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each NX As XmlNode In wl
                Select Case NX.LocalName
                    Case Is = "NAME" : Me.NAME = NX.InnerText
                    Case Is = "SECTION_TAG" : Me.SECTION_TAG = NX.InnerText
                    Case Is = "WeldDesignation" : Me.WeldDesignation = CInt(NX.InnerText)
                    Case Is = "STRUT_TAG" : Me.STRUT_TAG = NX.InnerText
                    Case Is = "STRUT_TAG_TYPE" : Me.STRUT_TAG_TYPE = CInt(NX.InnerText)
                    Case Is = "WALER_TAG" : Me.WALER_TAG = NX.InnerText
                    Case Is = "Z" : Me.Z = CDbl(NX.InnerText)
                    Case Is = "WebsAreNormal" : Me.WebsAreNormal = CBool(NX.InnerText)
                    Case Is = "StiffenerWeld" : Me.StiffenerWeld = CDbl(NX.InnerText)
                    Case Is = "BaseWeld" : Me.BaseWeld = CDbl(NX.InnerText)
                    Case Is = "BasePlateWeld" : Me.BasePlateWeld = CDbl(NX.InnerText)
                    Case Is = "AngHOR" : Me.AngHOR = CDbl(NX.InnerText)
                    Case Is = "AngVER" : Me.AngVER = CDbl(NX.InnerText)
                    ' The child nodes are handed over together with this instance's own list, so
                    ' the shared reader fills the existing list object.
                    Case Is = "BasePlateWelds" : Weld.ReadList(NX.ChildNodes, Me.BasePlateWelds)
                    Case Is = "StrutWelds" : Weld.ReadList(NX.ChildNodes, Me.StrutWelds)
                    Case Is = "Stiffeners" : SteelStiffener.ReadList(NX.ChildNodes, Me.Stiffeners)

                    Case Is = "ConnectionBeamType" : Me.ConnectionBeamType = CInt(NX.InnerText)
                    ' A "SteelBeamSection" element fills ConnectorBeam; no property with the
                    ' element's name is set.
                    Case Is = "SteelBeamSection" : ReadSteelBeamFromXML(Me.ConnectorBeam, NX)
                    Case Is = "ConnectorWeld" : Me.ConnectorWeld = CDbl(NX.InnerText)
                    Case Is = "ConnectorWelds" : Weld.ReadList(NX.ChildNodes, Me.ConnectorWelds)
                    Case Is = "Stub_L" : Me.Stub_L = CDbl(NX.InnerText)
                    Case Is = "Stub_C" : Me.Stub_C = CDbl(NX.InnerText)
                    Case Is = "CoverPlateTag" : Me.CoverPlateTag = NX.InnerText
                    Case Is = "ConsiderMoment" : Me.ConsiderMoment = CBool(NX.InnerText)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes one wrapper element carrying ID="List", then one results element per item. Each
        ''' item's ID is its position in the list.
        ''' </summary>
        Public Shared Sub WriteXMLresultList(ByRef w As XmlWriter,
                                                       ByRef L As List(Of SteelConnectionInstance),
                                                       Optional ByRef GENNAME As String = "SteelConnectionResults")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "List")

            ' Starts at -1 so the increment inside the loop gives the first item ID "0", the
            ' second "1", and so on.
            Dim ID As Integer = -1
            For Each ITM In L
                ID = ID + 1
                ITM.WriteXMLresults(w, CStr(ID))
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Results are assigned by the order of the "SteelConnectionInstanceResults" elements, not
        ''' by their ID attribute. Elements with other names are skipped without advancing the
        ''' counter.
        ''' </summary>
        Public Shared Sub ReadXMLresultList(ByRef wn As XmlNodeList, ByRef L As List(Of SteelConnectionInstance))
            Dim ID As Integer = -1
            Dim NL As Integer = L.Count - 1
            For Each X As System.Xml.XmlNode In wn
                Select Case X.LocalName
                    Case Is = "SteelConnectionInstanceResults"
                        ID = ID + 1
                        ' When there are more result elements than list entries, the surplus ones
                        ' fall into this empty branch and are dropped. For example, with 2
                        ' instances and 3 result elements, the third is ignored.
                        If (ID > NL) Then
                        Else
                            L(ID).ReadXMLresults(X.ChildNodes)
                        End If
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Values are written with CStr, and ReadXMLresults reads them back with CDbl and CBool, so
        ''' both sides convert under the current culture.
        ''' </summary>
        Public Sub WriteXMLresults(ByRef w As XmlWriter,
                        ByRef ID As String,
                        Optional ByRef GENNAME As String = "SteelConnectionInstanceResults")

            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)
            w.WriteElementString("StiffenersRequired", CStr(Me.StiffenersRequired))
            w.WriteElementString("WeldStressMax", CStr(Me.WeldStressMax))
            w.WriteElementString("WeldStressRatioMax", CStr(Me.WeldStressRatioMax))
            w.WriteElementString("StiffenerCheckMax", CStr(Me.StiffenerCheckMax))
            w.WriteElementString("StiffenersOK", CStr(Me.StiffenersOK))
            w.WriteElementString("ConnectorWeldStressCheckMax", CStr(Me.ConnectorWeldStressCheckMax))
            w.WriteElementString("ConnectorAxialShearStressCheckMax", CStr(Me.ConnectorAxialShearStressCheckMax))
            w.WriteElementString("ConnectorAxialMemberStressCheckMax", CStr(Me.ConnectorAxialMemberStressCheckMax))
            ' When RES is Nothing, only the summary values are written and no deep result records
            ' follow.
            If (RES Is Nothing = False) Then
                Dim IX As Integer = -1
                ' Nested records get their own index IDs, starting again at "0" for each instance.
                For Each INS As MOD_SteelConnectionDeep.SteelConnectionDeepResults In RES
                    IX = IX + 1
                    INS.WriteToXML(w, CStr(IX))
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' RES must already exist, because each "SteelConnectionDeepResults" element is added to
        ''' it. New records are appended after any entries RES already holds.
        ''' </summary>
        Public Sub ReadXMLresults(ByRef wn As XmlNodeList)
            For Each X As XmlNode In wn
                Select Case X.LocalName
                    Case Is = "StiffenersRequired" : Me.StiffenersRequired = CBool(X.InnerText)
                    Case Is = "WeldStressMax" : Me.WeldStressMax = CDbl(X.InnerText)
                    Case Is = "WeldStressRatioMax" : Me.WeldStressRatioMax = CDbl(X.InnerText)
                    Case Is = "StiffenerCheckMax" : Me.StiffenerCheckMax = CDbl(X.InnerText)
                    Case Is = "StiffenersOK" : Me.StiffenersOK = CBool(X.InnerText)
                    Case Is = "ConnectorWeldStressCheckMax" : Me.ConnectorWeldStressCheckMax = CDbl(X.InnerText)
                    Case Is = "ConnectorAxialShearStressCheckMax" : Me.ConnectorAxialShearStressCheckMax = CDbl(X.InnerText)
                    Case Is = "ConnectorAxialMemberStressCheckMax" : Me.ConnectorAxialMemberStressCheckMax = CDbl(X.InnerText)
                    Case Is = "SteelConnectionDeepResults"
                        Dim DK As New MOD_SteelConnectionDeep.SteelConnectionDeepResults
                        DK.ReadXML(X.ChildNodes) : RES.Add(DK)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Builds a table indexed as (column, row). The columns are label, units, value, maximum
        ''' permitted and minimum required. Row 0 is the header, and the numeric cells come from
        ''' RS.RES.
        ''' </summary>
        Public Function PrepareWeldResultTable(ByRef MyI As ProjectInformation, ByRef RS As MOD_SteelConnectionDeep.SteelConnectionDeepResults) As String(,)

            Dim NWBP As Integer = 0
            If (Me.BasePlateWelds.Count > 0) Then NWBP = 2
            ' The bounds are upper indices, giving 5 columns and either 5 rows, or 7 rows when
            ' base plate welds exist.
            Dim TAB(,) As String = New String(4, 4 + NWBP) {}
            ' IR starts at its default of 0, so the header fills row 0.
            Dim IR As Integer
            TAB(0, IR) = " " : TAB(1, IR) = "Units" : TAB(2, IR) = "Value" : TAB(3, IR) = "Max. Permitted" : TAB(4, IR) = "Min. Required"

            IR = IR + 1
            TAB(0, IR) = "Weld size" : TAB(1, IR) = "(" + MyI.UnitD + ")"
            ' Weld sizes are rounded to one digit more than RoundDX. For example, RoundDX = 2
            ' rounds 0.31256 to 0.313.
            TAB(2, IR) = CStr(Math.Round(Me.BaseWeld, MyI.RoundDX + 1)) : TAB(3, IR) = "N/A"
            TAB(4, IR) = CStr(Math.Round(RS.RES.TweldsMin, MyI.RoundDX + 1))


            IR = IR + 1
            TAB(0, IR) = "Stress at welds" : TAB(1, IR) = "(" + MyI.UnitFy + ")"
            ' Stresses are rounded to two digits more than RoundF.
            TAB(2, IR) = CStr(Math.Round(RS.RES.WeldsStress, MyI.RoundF + 2))
            TAB(3, IR) = CStr(Math.Round(RS.RES.WeldsStressMax, MyI.RoundF + 2))
            TAB(4, IR) = "N/A"

            IR = IR + 1
            TAB(0, IR) = "Sxx.Welds" : TAB(1, IR) = MyI.UnitSxx
            TAB(2, IR) = CStr(Math.Round(RS.RES.Sxwelds, MyI.RoundSX))
            TAB(3, IR) = " "
            TAB(4, IR) = " "

            IR = IR + 1
            TAB(0, IR) = "Syy.Welds" : TAB(1, IR) = MyI.UnitSxx
            TAB(2, IR) = CStr(Math.Round(RS.RES.Sywelds, MyI.RoundSX))
            TAB(3, IR) = " "
            TAB(4, IR) = " "
            ' These two rows fill exactly the two extra rows reserved by NWBP = 2. If they were
            ' filled without that reservation, the writes would run past the array bounds.
            If (NWBP > 0) Then
                IR = IR + 1
                TAB(0, IR) = "PL-Weld size" : TAB(1, IR) = "(" + MyI.UnitD + ")"
                TAB(2, IR) = CStr(Math.Round(Me.BasePlateWeld, MyI.RoundDX + 1)) : TAB(3, IR) = "N/A"
                ' Minimum required plate weld is the plate weld size scaled by the maximum ratio.
                ' For example, 0.5 × 1.2 = 0.6 before rounding.
                TAB(4, IR) = CStr(Math.Round(Me.BasePlateWeld * Me.BaseWeldRatioMax, MyI.RoundDX + 1))
                IR = IR + 1
                TAB(0, IR) = "PL-Weld Check" : TAB(1, IR) = " "
                TAB(2, IR) = CStr(Math.Round(Me.BaseWeldRatioMax, MyI.RoundDX + 1)) : TAB(3, IR) = "N/A"
                TAB(4, IR) = "N/A"
            End If
            Return TAB
        End Function

    End Class

End Module
End Namespace
