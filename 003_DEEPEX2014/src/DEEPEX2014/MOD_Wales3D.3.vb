' Turns a waler segment's beam results into XML and builds them back from it. WriteXMLresults
' writes one wrapper element holding the coordinate arrays, the overall maxima and one
' WalerBeamStageResults child for each entry of MyWaler.RES, numbered by its position in the
' array. ReadXMLresults takes the child nodes of such a wrapper, replaces MyWaler with a new
' object, and puts each stage back at the index given by its ID. Both directions rely on the array
' helpers in MOD_XML and MyXML_Result, so each element name written on one side must match a Case
' label on the other. Numbers go through CStr, CInt and CDbl, which all use the current culture.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment


        ''' <summary>
        ''' Writes one element named by GENNAME and tagged with ID. It holds the overall maxima plus
        ''' one child element per construction stage. MyWaler must be set before the call, because
        ''' its fields are read without a check.
        ''' </summary>
        Public Overloads Sub WriteXMLresults(ByRef wn As System.Xml.XmlWriter, ByVal ID As String, Optional ByRef GENNAME As String = "WalerResults")
            ' GENNAME is only the wrapper's name; the reader never checks it, so a caller can pick
            ' any name as long as it passes that element's child nodes to ReadXMLresults.
            wn.WriteStartElement(GENNAME)
            ' The ID is written only as an attribute of the wrapper, and ReadXMLresults does not
            ' read it back, so any matching of wrappers to segments is left to the caller.
            wn.WriteAttributeString("ID", ID)

            ' Each array is written only when it is present. A Nothing array leaves no element at
            ' all, so a reader must treat a missing element as Nothing rather than as an empty
            ' array.
            If Not Me.MyWaler.x Is Nothing Then
                ' For the coordinate arrays, the element name is passed again as the last
                ' argument, where the per-stage arrays below pass "array".
                Call MOD_XML.WriteDoubleArrayToXM(wn, "x", Me.MyWaler.x, "x")
            End If
            If Not Me.MyWaler.y Is Nothing Then
                Call MOD_XML.WriteDoubleArrayToXM(wn, "y", Me.MyWaler.y, "y")
            End If
            If Not Me.MyWaler.l Is Nothing Then
                Call MOD_XML.WriteDoubleArrayToXM(wn, "l", Me.MyWaler.l, "l")
            End If

            ' CStr formats with the current culture, so the decimal separator in these numbers
            ' follows the regional settings of the machine doing the writing.
            wn.WriteElementString("iSTRmax", CStr(Me.MyWaler.iSTRmax))
            wn.WriteElementString("MMax", CStr(Me.MyWaler.MMax))
            wn.WriteElementString("Pmax", CStr(Me.MyWaler.Pmax))
            wn.WriteElementString("QLmax", CStr(Me.MyWaler.QLmax))
            wn.WriteElementString("StressCheckMax", CStr(Me.MyWaler.StressCheckMax))
            wn.WriteElementString("StressCheckMaxM", CStr(Me.MyWaler.StressCheckMaxM))
            wn.WriteElementString("StressCheckMaxV", CStr(Me.MyWaler.StressCheckMaxV))
            wn.WriteElementString("Vmax", CStr(Me.MyWaler.Vmax))
            wn.WriteElementString("Wmax", CStr(Me.MyWaler.Wmax))

            ' When RES is Nothing, the wrapper ends with the overall maxima, and a later read
            ' leaves RES as the new WalerBeamResults object sets it.
            If Not Me.MyWaler.RES Is Nothing Then
                ' An empty array has an upper bound of -1, so no stage elements are written for
                ' it.
                If Not (Me.MyWaler.RES.GetUpperBound(0) < 0) Then
                    ' Starts at -1 so the first stage gets ID 0. The IDs are positions in RES, so
                    ' the stage order in the file matches the array order.
                    Dim I As Int32 = -1
                    For Each R As WalerBeamStageResults In Me.MyWaler.RES
                        I += 1
                        ' This element name is the Case label that ReadXMLresults uses to start a
                        ' stage, so renaming it here without renaming it there makes stages
                        ' disappear on reading.
                        wn.WriteStartElement("WalerBeamStageResults")
                        ' The reader uses this ID as a list index. For a RES of three entries, the
                        ' IDs written are 0, 1 and 2.
                        wn.WriteAttributeString("ID", CStr(I))
                        wn.WriteElementString("DYmax", CStr(R.DYmax))

                        ' The I-prefixed values are written with CStr from whatever type the stage
                        ' stores, and the reader parses them back with CInt.
                        wn.WriteElementString("ImaxDY", CStr(R.ImaxDY))
                        wn.WriteElementString("ImaxM", CStr(R.ImaxM))
                        wn.WriteElementString("ImaxV", CStr(R.ImaxV))
                        wn.WriteElementString("iSTRmaxM", CStr(R.iSTRmaxM))
                        wn.WriteElementString("iSTRmaxV", CStr(R.iSTRmaxV))
                        wn.WriteElementString("Mmax", CStr(R.Mmax))
                        wn.WriteElementString("Vmax", CStr(R.Vmax))
                        wn.WriteElementString("StressCheckMax", CStr(R.StressCheckMax))
                        wn.WriteElementString("StressCheckMaxM", CStr(R.StressCheckMaxM))
                        wn.WriteElementString("StressCheckMaxV", CStr(R.StressCheckMaxV))
                        wn.WriteElementString("QLmax", CStr(R.QLmax))
                        wn.WriteElementString("Vmax", CStr(R.Vmax))
                        ' The per-stage arrays follow the scalar maxima, and each one is skipped
                        ' on the same Nothing rule as the coordinates.
                        If Not R.DYI Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "DYI", R.DYI, "array")
                        End If
                        If Not R.DYJ Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "DYJ", R.DYJ, "array")
                        End If
                        If Not R.FS Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "FS", R.FS, "array")
                        End If
                        If Not R.Lub Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "Lub", R.Lub, "array")
                        End If
                        If Not R.Lux Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "Lux", R.Lux, "array")
                        End If
                        If Not R.Luy Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "Luy", R.Luy, "array")
                        End If
                        If Not R.MI Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "MI", R.MI, "array")
                        End If
                        If Not R.MJ Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "MJ", R.MJ, "array")
                        End If
                        If Not R.McapL Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "McapL", R.McapL, "array")
                        End If
                        If Not R.McapR Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "McapR", R.McapR, "array")
                        End If
                        If Not R.VcapL Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "VcapL", R.VcapL, "array")
                        End If
                        If Not R.VcapR Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "VcapR", R.VcapR, "array")
                        End If
                        If Not R.PI Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "PI", R.PI, "array")
                        End If
                        If Not R.PJ Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "PJ", R.PJ, "array")
                        End If
                        If Not R.VI Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "VI", R.VI, "array")
                        End If
                        If Not R.VJ Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "VJ", R.VJ, "array")
                        End If
                        If Not R.QL Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "QL", R.QL, "array")
                        End If

                        If Not R.wi Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "wi", R.wi, "array")
                        End If
                        If Not R.wj Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "wj", R.wj, "array")
                        End If

                        If Not R.StressCheck Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "StressCheck", R.StressCheck, "array")
                        End If
                        If Not R.StressCheckM Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "StressCheckM", R.StressCheckM, "array")
                        End If

                        If Not R.StressCheckV Is Nothing Then
                            Call MOD_XML.WriteDoubleArrayToXM(wn, "StressCheckV", R.StressCheckV, "array")
                        End If

                        ' MyXML goes through its own helper under an "Array" wrapper, after all
                        ' the double arrays of the stage.
                        If Not R.MyXML Is Nothing Then
                            ' The reader matches an element named MyXML and hands its children to
                            ' ReadXMLArray, so these two names must stay paired with that Case.
                            Call MOD_XmlResults.MyXML_Result.WriteXMLArray(wn, R.MyXML, "Array", "MyXML")
                        End If
                        ' Closes this stage's element, so each stage sits as a sibling inside the
                        ' outer element.
                        wn.WriteEndElement()
                    Next
                End If
            End If

            ' Closes the element opened with GENNAME. It must stay last so that every value above
            ' ends up inside it.
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads back what WriteXMLresults wrote: coordinates, maxima and the stage results, each
        ''' stage at the position of its ID.
        ''' </summary>
        Public Sub ReadXMLresults(ByRef wn As System.Xml.XmlNodeList)
            ' Replacing MyWaler first drops any earlier results. Any field whose element is
            ' missing keeps the default of the new object, and any array whose element is missing
            ' stays as that object leaves it.
            Me.MyWaler = New WalerBeamResults
            ' Stages are gathered in a list first, because their IDs may arrive out of order or
            ' with gaps, and the array is built only once all nodes are seen.
            Dim L As New List(Of WalerBeamStageResults)
            ' Nodes with names not listed below, such as whitespace or comment nodes, match no
            ' Case and are passed over.
            For Each x As System.Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "x" : MOD_XML.ReadDoubleArrayFromXML(x, Me.MyWaler.x)
                    Case "y" : MOD_XML.ReadDoubleArrayFromXML(x, Me.MyWaler.y)
                    Case "l" : MOD_XML.ReadDoubleArrayFromXML(x, Me.MyWaler.l)
                    ' These conversions parse with the current culture, as CStr did when writing.
                    ' A file written where the decimal separator differs can be misread, and text
                    ' that cannot be parsed throws InvalidCastException.
                    Case "iSTRmax" : Me.MyWaler.iSTRmax = CInt(x.InnerText)
                    Case "MMax" : Me.MyWaler.MMax = CDbl(x.InnerText)
                    Case "Pmax" : Me.MyWaler.Pmax = CDbl(x.InnerText)
                    Case "QLmax" : Me.MyWaler.QLmax = CDbl(x.InnerText)
                    Case "StressCheckMax" : Me.MyWaler.StressCheckMax = CDbl(x.InnerText)
                    Case "StressCheckMaxM" : Me.MyWaler.StressCheckMaxM = CDbl(x.InnerText)
                    Case "StressCheckMaxV" : Me.MyWaler.StressCheckMaxV = CDbl(x.InnerText)
                    Case "Vmax" : Me.MyWaler.Vmax = CDbl(x.InnerText)
                    Case "Wmax" : Me.MyWaler.Wmax = CDbl(x.InnerText)
                    Case "WalerBeamStageResults"
                        ' A one-element array serves as the holder that collects the fields of
                        ' this one stage before it is stored in the list.
                        Dim R(0) As WalerBeamStageResults
                        ' Inside a stage the order of elements does not matter, because each name
                        ' sets only its own field. If a name occurs twice, the later value wins.
                        For Each y As System.Xml.XmlNode In x.ChildNodes
                            Select Case y.LocalName
                                Case "DYmax" : R(0).DYmax = CDbl(y.InnerText)
                                Case "ImaxDY" : R(0).ImaxDY = CInt(y.InnerText)
                                Case "ImaxM" : R(0).ImaxM = CInt(y.InnerText)
                                Case "ImaxV" : R(0).ImaxV = CInt(y.InnerText)
                                Case "iSTRmaxM" : R(0).iSTRmaxM = CInt(y.InnerText)
                                Case "iSTRmaxV" : R(0).iSTRmaxV = CInt(y.InnerText)
                                Case "Mmax" : R(0).Mmax = CDbl(y.InnerText)
                                Case "Vmax" : R(0).Vmax = CDbl(y.InnerText)
                                Case "StressCheckMax" : R(0).StressCheckMax = CDbl(y.InnerText)
                                Case "StressCheckMaxM" : R(0).StressCheckMaxM = CDbl(y.InnerText)
                                Case "StressCheckMaxV" : R(0).StressCheckMaxV = CDbl(y.InnerText)
                                Case "QLmax" : R(0).QLmax = CDbl(y.InnerText)
                                Case "DYI" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).DYI)
                                Case "DYJ" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).DYJ)
                                Case "FS" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).FS)
                                Case "Lub" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).Lub)
                                Case "Lux" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).Lux)
                                Case "Luy" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).Luy)
                                Case "MI" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).MI)
                                Case "MJ" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).MJ)
                                Case "McapL" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).McapL)
                                Case "McapR" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).McapR)
                                Case "VcapL" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).VcapL)
                                Case "VcapR" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).VcapR)
                                Case "PI" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).PI)
                                Case "PJ" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).PJ)
                                Case "VI" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).VI)
                                Case "VJ" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).VJ)
                                Case "QL" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).QL)
                                Case "wi" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).wi)
                                Case "wj" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).wj)
                                Case "StressCheck" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).StressCheck)
                                Case "StressCheckM" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).StressCheckM)
                                Case "StressCheckV" : MOD_XML.ReadDoubleArrayFromXML(y, R(0).StressCheckV)
                                ' MyXML is read from the children of its element, not from the
                                ' element itself, which matches the wrapper the writer puts around
                                ' it.
                                Case "MyXML" : MOD_XmlResults.MyXML_Result.ReadXMLArray(y.ChildNodes, R(0).MyXML)
                            End Select
                        Next
                        ' A stage element without an ID attribute makes this line throw, because
                        ' the attribute lookup returns Nothing before InnerText is read.
                        Dim id As Integer = CInt(x.Attributes("ID").InnerText)
                        ' Pads the list so that index id exists. For example, with an empty list
                        ' and id 2, three default stages are added, and slot 2 is then
                        ' overwritten. A negative id adds nothing, and the assignment below then
                        ' throws ArgumentOutOfRangeException.
                        Do While L.Count <= id
                            L.Add(New WalerBeamStageResults)
                        Loop
                        ' A stage whose ID repeats replaces the one stored earlier. A gap in the
                        ' IDs keeps the default stage added by the padding loop.
                        L(id) = R(0)
                End Select
            Next
            ' RES gets length highest ID plus one. It is set only when at least one stage was
            ' read; otherwise it is left as the new object set it.
            If L.Count > 0 Then Me.MyWaler.RES = L.ToArray()
        End Sub



    End Class


End Module
End Namespace
