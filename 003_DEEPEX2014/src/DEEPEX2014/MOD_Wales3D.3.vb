Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment


        ''' <summary>
        ''' Writes one element named by GENNAME and tagged with ID. It holds the overall maxima plus
        ''' one child element per construction stage. MyWaler must be set before the call, because
        ''' its fields are read without a check.
        ''' </summary>
        Public Overloads Sub WriteXMLresults(ByRef wn As System.Xml.XmlWriter, ByVal ID As String, Optional ByRef GENNAME As String = "WalerResults")
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            ' Each array is written only when it is present. A Nothing array leaves no element at
            ' all, so a reader must treat a missing element as Nothing rather than as an empty
            ' array.
            If Not Me.MyWaler.x Is Nothing Then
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

            If Not Me.MyWaler.RES Is Nothing Then
                ' An empty array has an upper bound of -1, so no stage elements are written for
                ' it.
                If Not (Me.MyWaler.RES.GetUpperBound(0) < 0) Then
                    ' Starts at -1 so the first stage gets ID 0. The IDs are positions in RES, so
                    ' the stage order in the file matches the array order.
                    Dim I As Int32 = -1
                    For Each R As WalerBeamStageResults In Me.MyWaler.RES
                        I += 1
                        wn.WriteStartElement("WalerBeamStageResults")
                        wn.WriteAttributeString("ID", CStr(I))
                        wn.WriteElementString("DYmax", CStr(R.DYmax))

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


    End Class


End Module
End Namespace
