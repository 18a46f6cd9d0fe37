' Turns segmental lining joint results into display tables and saves them to or loads them from
' XML. GenerateResultsTable lays out one row per ring, with contact, bursting, edge shear and
' torsion values. The two gasket tables instead have one row per gasket result, taken from every
' ring in turn. WriteToXML and ReadXML round-trip a holder by matching element names, and hand
' nested lists to the WriteXMLlist and ReadXMLlist helpers of each result type. The list readers
' only pick up child elements whose names match what the list writers emit.
Imports DEEPEX2014.MOD_RebarInfo
Imports DEEPEX2014.MOD_Section

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining



    Partial Public Class SegmentalJointResultHolder


        ''' <summary>
        ''' Returns a (row, column) grid: row 0 holds parameter names, row 1 holds units, and each
        ''' holder in L gets one row after those, so parameters run across the columns.
        ''' </summary>
        Public Shared Function GenerateResultsTable(ByRef MyI As ProjectInformation, ByRef L As List(Of SegmentalJointResultHolder)) As String(,)
            ' The grid has L.Count + 2 rows, indices 0 to n. For 3 rings, n = 4, so rows 2, 3 and
            ' 4 take the rings. An empty list still yields the two header rows.
            Dim n As Integer = L.Count + 1
            Dim str(n, 14) As String
            str(0, 0) = "Parameter"
            str(1, 0) = "Units"
            str(0, 1) = "Joint " & GREEK_Sigma & ".max"
            str(1, 1) = "(" & MyI.UnitFy & ")"
            str(0, 2) = "TBM Contact resistance"
            str(1, 2) = "(" & MyI.UnitF & ")"
            str(0, 3) = "TBM Contact stress"
            str(1, 3) = "(" & MyI.UnitFy & ")"
            str(0, 4) = "RAT TBM Contact Press"
            str(1, 4) = "-"
            str(0, 5) = "Bursting force vertical"
            str(1, 5) = "(" & MyI.UnitF & ")"
            str(0, 6) = "Bursting force circumferencial"
            str(1, 6) = "(" & MyI.UnitF & ")"
            str(0, 7) = "As.min burst.v"
            str(1, 7) = "(" & MyI.UnitA & ")"
            str(0, 8) = "As.min burst.c"
            str(1, 8) = "(" & MyI.UnitA & ")"
            str(0, 9) = "Factored edge shear due to axial t.uMax"
            str(1, 9) = "(" & MyI.UnitFy & ")"
            str(0, 10) = "Factored edge shear strength " & GREEK_PHI & "vc"
            str(1, 10) = "(" & MyI.UnitFy & ")"
            str(0, 11) = "TBM Friction Torsion Resistance MTmax "
            str(1, 11) = "(" & MyI.UnitM & ")"
            str(0, 12) = "FS.torsion MTmax/MTBM "
            str(1, 12) = " "
            str(0, 13) = "TBM ring concrete torsion Resistance MTmax.Vc "
            str(1, 13) = "(" & MyI.UnitM & ")"
            str(0, 14) = "FS.torsion MTmax.Vc/MTBM "
            str(1, 14) = " "
            ' i is advanced before each write, so the first ring lands in row 2 and is labelled
            ' "Ring 1". The label is i - 1, which makes it one-based.
            Dim i As Integer = 1
            For Each H As SegmentalJointResultHolder In L
                i = i + 1
                str(i, 0) = "Ring " & i - 1
                ' Math.Round returns a Double, and assigning it to the String array converts it
                ' implicitly. Forces and stresses keep one decimal more than the project's RoundF
                ' setting.
                str(i, 1) = Math.Round(H.ReturnMaxJointStress, MyI.RoundF + 1)
                str(i, 2) = Math.Round(H.ContactResistance, MyI.RoundF + 1)
                str(i, 3) = Math.Round(H.ContactTBMstress, MyI.RoundF + 1)
                ' Ratio and safety-factor columns always use 3 decimals, whatever unit rounding
                ' the project sets.
                str(i, 4) = Math.Round(H.RAT_ContactStress, 3)
                str(i, 5) = Math.Round(H.BurstForceVertical, MyI.RoundF + 1)
                str(i, 6) = Math.Round(H.BurstForceCircumferencial, MyI.RoundF + 1)
                str(i, 7) = Math.Round(H.MinReinfBurstingLong, MyI.RoundA)
                str(i, 8) = Math.Round(H.MinReinfBurstingRadial, MyI.RoundA)
                str(i, 9) = Math.Round(H.EdgeShearStressMax, MyI.RoundF + 1)
                str(i, 10) = Math.Round(H.HoopEdgeConcreteShearStrength, MyI.RoundF + 1)
                ' Torsion moments use RoundF itself, one decimal fewer than the force columns.
                str(i, 11) = Math.Round(H.MTmax, MyI.RoundF)
                str(i, 12) = Math.Round(H.FSTorsion_Friction, 3)
                str(i, 13) = Math.Round(H.MTmaxVc, MyI.RoundF)
                str(i, 14) = Math.Round(H.FSTorsion_ConcreteShear, 3)
            Next
            Return str
        End Function


        ''' <summary>
        ''' Unlike the ring table, this grid is indexed (column, row). Row 0 holds the headers, and
        ''' every TunnelGasketResults of every ring gets its own row, so a ring with two gaskets
        ''' fills two consecutive rows.
        ''' </summary>
        Public Shared Function GenerateGasketResultsTable(ByRef MyI As ProjectInformation, ByRef L As List(Of SegmentalJointResultHolder)) As String(,)
            '   table different ring of same gasket
            '   ring of different gasket
            Dim nGaskets As Integer = 0
            For Each H As SegmentalJointResultHolder In L
                nGaskets = nGaskets + H.GasketResults.Count
            Next
            ' Returns Nothing instead of a header-only table when no ring has gasket results, so
            ' callers must test for Nothing.
            If nGaskets = 0 Then Return Nothing
            ' Columns run 0 to 10 and rows 0 to nGaskets. That gives exactly one header row plus
            ' one row per counted gasket result.
            Dim str(10, nGaskets) As String
            Dim iRow As Integer = 0
            Dim RoundF As Integer = 3
            Dim U As String = "(mm)"
            ' Length columns (offset, gap, relaxed deformation) are labelled in mm unless
            ' UnitSystem is 1, which switches them to inches. They are rounded to a fixed 3
            ' decimals instead of a unit-based precision.
            If MyI.UnitSystem = 1 Then U = "(in)"
            str(0, iRow) = "Ring No."
            str(1, iRow) = "Offset " & U
            str(2, iRow) = "Gap " & U
            str(3, iRow) = "Water tightness (bar)"
            str(4, iRow) = "Required F0 (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            str(5, iRow) = "Bolt Tension (" & MyI.UnitF & ")"
            str(6, iRow) = "Bolt Shear (" & MyI.UnitF & ")"
            str(7, iRow) = "Relaxed tension (" & MyI.UnitF & ")"
            str(8, iRow) = "Relaxed deformation " & U
            str(9, iRow) = "Bursting Fo.max (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            str(10, iRow) = "RAT.bursting"
            ' Index is the ring's zero-based position in L, so the first ring shows as 0 here,
            ' while GenerateResultsTable shows it as "Ring 1".
            Dim Index As Integer = -1
            For Each H As SegmentalJointResultHolder In L
                Index = Index + 1
                For Each G As TunnelGasketResults In H.GasketResults
                    iRow = iRow + 1
                    str(0, iRow) = Index
                    str(1, iRow) = Math.Round(G.offset, RoundF)
                    str(2, iRow) = Math.Round(G.gap, RoundF)
                    str(3, iRow) = Math.Round(G.MaxPressure, 3)
                    str(4, iRow) = Math.Round(G.F0, MyI.RoundF + 1)
                    str(5, iRow) = Math.Round(G.BoltTension, MyI.RoundF + 1)
                    str(6, iRow) = Math.Round(G.BoltShear, MyI.RoundF + 1)
                    str(7, iRow) = Math.Round(G.Frelax, MyI.RoundF + 1)
                    str(8, iRow) = Math.Round(G.dxRelax, RoundF)
                    ' Both bursting columns default to "N/A" and are overwritten only when a
                    ' qualifying bursting result turns up below.
                    str(9, iRow) = "N/A"
                    str(10, iRow) = "N/A"
                    '   BurstRes
                    Dim zMax As Double = 0.0
                    ' Starting at -1 marks "nothing found yet", because only strictly positive
                    ' ratios can replace it.
                    Dim RatVcMax As Double = -1
                    For Each B As TunnelGaksetBurstingResults In G.BurstRes
                        ' Keeps the bursting entry with the largest positive RAT_vc, along with
                        ' its zB. Ties keep the earlier entry because the comparison is strict.
                        ' Example: ratios 0.4, 0.9, 0.9 select the second entry. Ratios of 0 or
                        ' below are skipped.
                        If B.RAT_vc > RatVcMax And B.RAT_vc > 0.0 Then
                            zMax = B.zB
                            RatVcMax = B.RAT_vc
                        End If
                    Next
                    ' True only when some entry had a positive ratio. Otherwise RatVcMax is still
                    ' -1 and the "N/A" text stays.
                    If RatVcMax >= 0.0 Then
                        str(9, iRow) = Math.Round(zMax, MyI.RoundF + 1)
                        str(10, iRow) = Math.Round(RatVcMax, 3)
                    End If
                Next
            Next
            Return str
        End Function

        ''' <summary>
        ''' Uses the same (column, row) layout and row order as GenerateGasketResultsTable, with one
        ''' row per gasket result, but reports bolt forces, design strength, load factor and stress
        ''' check.
        ''' </summary>
        Public Shared Function GenerateGasketBoltResultsTable(ByRef MyI As ProjectInformation, ByRef L As List(Of SegmentalJointResultHolder)) As String(,)
            '   table different ring of same gasket
            '   ring of different gasket
            Dim nGaskets As Integer = 0
            For Each H As SegmentalJointResultHolder In L
                nGaskets = nGaskets + H.GasketResults.Count
            Next
            ' As with the gasket table, returns Nothing when there are no gasket results at all.
            If nGaskets = 0 Then Return Nothing
            Dim str(5, nGaskets) As String
            Dim iRow As Integer = 0
            Dim RoundF As Integer = 3
            Dim U As String = "(mm)"
            If MyI.UnitSystem = 1 Then U = "(in)"
            str(0, iRow) = "Ring No."
            str(1, iRow) = "Bolt Tension SLS (" & MyI.UnitF & ")"
            str(2, iRow) = "Bolt Shear SLS (" & MyI.UnitF & ")"
            str(3, iRow) = "Bolt strength T.des (" & MyI.UnitF & ")"
            str(4, iRow) = "Load Factor"
            str(5, iRow) = "Stress check"
            'Index is Ring
            Dim Index As Integer = -1
            For Each H As SegmentalJointResultHolder In L
                Index = Index + 1
                For Each G As TunnelGasketResults In H.GasketResults
                    iRow = iRow + 1
                    ' Ring numbers are zero-based positions in L, matching the gasket table so
                    ' that rows in the two tables line up.
                    str(0, iRow) = Index
                    str(1, iRow) = Math.Round(G.BoltTension, MyI.RoundF + 1)
                    str(2, iRow) = Math.Round(G.BoltShear, MyI.RoundF + 1)
                    str(3, iRow) = Math.Round(G.BoltTallow, MyI.RoundF + 1)
                    str(4, iRow) = Math.Round(G.LF, 3)
                    str(5, iRow) = Math.Round(G.BoltStressCheck, 3)
                Next
            Next
            Return str
        End Function

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute, then each scalar result as a
        ''' child element whose text comes from implicit conversion. ReadXML keys on these same
        ''' child names, so renaming one here breaks loading.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter,
                              ByRef ID As String,
                              Optional ByVal GENNAME As String = "SegmentalJointResultHolder")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("RingIndex", RingIndex)
            w.WriteElementString("RingTemplate", RingTemplate)
            w.WriteElementString("ContactResistance", ContactResistance)
            w.WriteElementString("ContactTBMstress", ContactTBMstress)
            w.WriteElementString("RAT_ContactStress", RAT_ContactStress)
            w.WriteElementString("BurstForceVertical", BurstForceVertical)
            w.WriteElementString("BurstForceCircumferencial", BurstForceCircumferencial)
            w.WriteElementString("MinReinfBurstingLong", MinReinfBurstingLong)
            w.WriteElementString("MinReinfBurstingRadial", MinReinfBurstingRadial)
            w.WriteElementString("EdgeShearStressMax", EdgeShearStressMax)
            w.WriteElementString("HoopEdgeConcreteShearStrength", HoopEdgeConcreteShearStrength)
            w.WriteElementString("MTmax", MTmax)
            w.WriteElementString("FSTorsion_Friction", FSTorsion_Friction)
            w.WriteElementString("FSTorsion_ConcreteShear", FSTorsion_ConcreteShear)
            w.WriteElementString("MTmaxVc", MTmaxVc)

            ' Nested lists are written only when they are non-empty. When a list's element is
            ' absent, ReadXML simply leaves that list as it was.
            If L.Count > 0 Then SegmentalJointResults.WriteXMLlist(w, L, "L", "L")
            If GasketResults.Count > 0 Then TunnelGasketResults.WriteXMLlist(w, GasketResults, "List", "GasketResults")

            If ErectionBoltResults.Count > 0 Then TunnelTopPanelHangingBoltResults.WriteXMLlist(w, ErectionBoltResults, "List", "ErectionBoltResults")
            ' The equation log is written every time, and ReadXML restores it from the child
            ' element named "MyXML".
            MyXML.SaveToXML(w, "Equations", "MyXML")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of one holder element. Each known name sets its field from the
        ''' node's text by implicit conversion, and unknown names are ignored. The ID attribute is
        ''' not read back.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each xmlIN As System.Xml.XmlNode In wn
                Select Case xmlIN.LocalName
                    Case "RingIndex"
                        RingIndex = xmlIN.InnerText
                    Case "RingTemplate"
                        RingTemplate = xmlIN.InnerText
                    Case "ContactResistance"
                        ContactResistance = xmlIN.InnerText
                    Case "ContactTBMstress"
                        ContactTBMstress = xmlIN.InnerText
                    Case "RAT_ContactStress"
                        RAT_ContactStress = xmlIN.InnerText
                    Case "BurstForceVertical"
                        BurstForceVertical = xmlIN.InnerText
                    Case "BurstForceCircumferencial"
                        BurstForceCircumferencial = xmlIN.InnerText
                    Case "MinReinfBurstingLong"
                        MinReinfBurstingLong = xmlIN.InnerText
                    Case "MinReinfBurstingRadial"
                        MinReinfBurstingRadial = xmlIN.InnerText
                    Case "EdgeShearStressMax"
                        EdgeShearStressMax = xmlIN.InnerText
                    Case "HoopEdgeConcreteShearStrength"
                        HoopEdgeConcreteShearStrength = xmlIN.InnerText
                    Case "MTmax"
                        MTmax = xmlIN.InnerText
                    Case "FSTorsion_Friction"
                        FSTorsion_Friction = xmlIN.InnerText
                    Case "FSTorsion_ConcreteShear"
                        FSTorsion_ConcreteShear = xmlIN.InnerText
                    Case "MTmaxVc"
                        MTmaxVc = xmlIN.InnerText

                    ' These cases must match the element names passed as GENNAME in WriteToXML:
                    ' "L", "GasketResults" and "ErectionBoltResults".
                    Case "L"
                        ' Appends into the existing lists and does not clear them first, so
                        ' reading into a holder that already has data adds duplicates.
                        SegmentalJointResults.ReadXMLlist(xmlIN.ChildNodes, L)
                    Case "GasketResults"
                        TunnelGasketResults.ReadXMLlist(xmlIN.ChildNodes, GasketResults)
                    Case "ErectionBoltResults"
                        TunnelTopPanelHangingBoltResults.ReadXMLlist(xmlIN.ChildNodes, ErectionBoltResults)
                    Case "MyXML"
                        MyXML.ReadXML(xmlIN.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Wraps the holders in one GENNAME element. Each holder is written as
        ''' "SegmentalJointResultHolder" with its zero-based position as ID, which is the name
        ''' ReadXMLlist looks for.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter,
                        ByRef L As List(Of SegmentalJointResultHolder),
                        ByRef ID As String,
                        Optional ByRef GENNAME As String = "SegmentalJointResultHolderList")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim kNode As Integer = -1
            For Each t As SegmentalJointResultHolder In L
                kNode += 1
                t.WriteToXML(w, kNode, "SegmentalJointResultHolder")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of a list element. Each "SegmentalJointResultHolder" child
        ''' becomes a new holder appended to L in document order, and other nodes are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList,
                        ByRef L As List(Of SegmentalJointResultHolder))
            For Each xmlIN As System.Xml.XmlNode In wn
                Select Case xmlIN.LocalName
                    Case "SegmentalJointResultHolder"
                        Dim A As New SegmentalJointResultHolder
                        A.ReadXML(xmlIN.ChildNodes)
                        L.Add(A)
                End Select
            Next
        End Sub

    End Class

    Partial Public Class SegmentalJointResults
        'node is bolted joint
        Public THETA As Double
        Public SegmentStartIndex As Integer '' segments are splited in L of MOD_RT_WALL.RT_Line here
        Public SegmentEndIndex As Integer '' segments are splited in L of MOD_RT_WALL.RT_Line here
        Public NodeRef As New MOD_RC_Slab.Node3D ''point x,y,z
        Public RT As New MOD_RT_WALL.RT_Line ''rock tunnel 
        ''' <summary>
        ''' -1 is the default before any index is assigned.
        ''' </summary>
        Public iNODE As Integer = -1 ''if rt then index
        Public tEffective As Double
        Public P As New List(Of Double)  '' EQULIBRUIUM N
        Public M As New List(Of Double)  '    bending moment along the joint line/plane
        Public THETArot As New List(Of Double)
        Public StressBlockDC As New List(Of Double) ''at this point
        Public edgeShearStress As New List(Of Double)
        Public edgeShearStrength As New List(Of Double)
        ''' <summary>
        ''' Defaults to 0 until a calculation sets it.
        ''' </summary>
        Public zFactor As Double = 0.0
        Public MyXML As New MOD_XmlResults.MyXML_Result
        ''' <summary>
        ''' Mirrors the holder's list writer: each joint result is written as
        ''' "SegmentalJointResults" with its zero-based position as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter,
                        ByRef L As List(Of SegmentalJointResults),
                          ByRef ID As String,
                        Optional ByRef GENNAME As String = "SegmentalJointResultsList")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim kNode As Integer = -1
            For Each t As SegmentalJointResults In L
                kNode += 1
                t.WriteToXML(w, kNode, "SegmentalJointResults")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Appends one new SegmentalJointResults per matching child element and leaves existing
        ''' entries in L in place.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList,
                        ByRef L As List(Of SegmentalJointResults))
            For Each xmlIN As System.Xml.XmlNode In wn
                Select Case xmlIN.LocalName
                    Case "SegmentalJointResults"
                        Dim A As New SegmentalJointResults
                        A.ReadXML(xmlIN.ChildNodes)
                        L.Add(A)
                End Select
            Next
        End Sub


    End Class


End Module
End Namespace
