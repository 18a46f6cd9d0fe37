' Saves factor-of-safety requirements to XML and loads lists of general soil code definitions from
' XML. On the write side, each FS_option becomes its own child element under one parent, holding
' an IsAvailable and an FSval element. On the read side, each reader walks a node's children by
' local name and skips any name it does not match. An optional Number entry presizes the list.
' Each General_SoilCode element then fills the next slot with its name, flags, soil code cases and
' two pile resistance factor lists.
Imports DEEPEX2014.PROGRAM_LOG
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Sub WriteFSrequirementsToXML(ByRef w As XmlWriter, ByRef FS As FS_Requirements, ByRef GENNAME As String, ByRef ID As String)
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "factors")
        WriteFSoptionToXML(w, FS.FS_toe, "FS_toe")
        WriteFSoptionToXML(w, FS.FS_toe_Length, "FS_toe_Length")
        WriteFSoptionToXML(w, FS.FS_toe_Rotation, "FS_toe_Rotation")
        WriteFSoptionToXML(w, FS.FS_toe_Passive, "FS_toe_Passive")
        WriteFSoptionToXML(w, FS.FS_toe_Cantilever, "FS_toe_Cantilever")
        ' The output therefore holds two consecutive FS_toe_Cantilever elements: the first from
        ' FS_toe_Cantilever, the second from FS_toe_Cantilever_L.
        WriteFSoptionToXML(w, FS.FS_toe_Cantilever_L, "FS_toe_Cantilever") 'THIS IS STORED SEPARATELY TO KEEP BACKWARD-COMPATIBILITY WITH SLOPE INSTABILITY CASES IN EARTHQUAKE CODES!
        WriteFSoptionToXML(w, FS.FS_toe_Circular, "FS_toe_Circular")
        WriteFSoptionToXML(w, FS.FS_Basal, "FS_Basal")
        WriteFSoptionToXML(w, FS.FS_Basal_Prandtl, "FS_Basal_Prandtl")
        WriteFSoptionToXML(w, FS.FS_Basal_PrandtlCN, "FS_Basal_PrandtlCN")
        WriteFSoptionToXML(w, FS.FS_Basal_Circular, "FS_Basal_Circular")
        WriteFSoptionToXML(w, FS.FS_HYD, "FS_HYD")
        w.WriteEndElement()
    End Sub
    Sub WriteFSoptionToXML(ByRef w As XmlWriter, ByRef FS As FS_option, ByRef GENNAME As String)
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "factors")
        ' Both values go through Visual Basic's implicit conversion to text.
        w.WriteElementString("IsAvailable", FS.IsAvailable)
        w.WriteElementString("FSval", FS.FSval)
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads into G in document order and discards whatever G held before.
    ''' </summary>
    Sub ReadGeneralSoilCodeArrayToXML(ByRef wn As XmlNode, ByRef G As List(Of General_SoilCode))
        Dim [iN] As Integer = -1
        G.Clear()
        For Each w As XmlNode In wn
            Select Case w.LocalName
                Case "Number"
                    ' CInt throws if the text is not numeric.
                    Dim NCs As Integer = CInt(w.InnerText)
                    ' The cap keeps a large stored count from allocating more entries than there
                    ' are child nodes.
                    If NCs > wn.ChildNodes.Count Then NCs = wn.ChildNodes.Count
                    If (NCs >= 0) Then
                        ' The loop runs 0 To NCs inclusive, so it adds NCs+1 entries; for example,
                        ' Number=3 gives 4 blank entries. A negative count adds none.
                        For j As Integer = 0 To NCs
                            G.Add(New General_SoilCode)
                        Next
                    End If
                Case "General_SoilCode"
                    [iN] += 1
                    ' Once the presized entries are used up, further General_SoilCode elements
                    ' each append a fresh entry. If Number comes after some of these elements, its
                    ' blank entries land behind them.
                    If [iN] >= G.Count Then G.Add(New General_SoilCode)
                    ReadGeneralSoilCodeXML(w, G([iN]))

            End Select

        Next

    End Sub
    ''' <summary>
    ''' S is ByRef, so a Nothing argument is replaced with a new object that the caller receives.
    ''' </summary>
    Sub ReadGeneralSoilCodeXML(ByRef wn As XmlNode, ByRef S As General_SoilCode)
        If S Is Nothing Then S = New General_SoilCode
        ' Clearing the three lists first means the lists hold only what this node contains, so the
        ' Add-then-index pattern below lines up with iSC.
        S.PileR.Clear()
        S.PileR_AASHTO.Clear()
        S.S.Clear()
        For Each w As XmlNode In wn.ChildNodes
            Select Case w.LocalName
                Case "Name"
                    S.Name = w.InnerText
                ' The element name HasAASHTOfefs maps to the property HasAASHTOdefs; this text,
                ' like the other flags, is converted implicitly to the property's type.
                Case "HasAASHTOfefs"
                    S.HasAASHTOdefs = w.InnerText
                Case "HasGeneralCodeMode"
                    S.HasGeneralCodeMode = w.InnerText
                Case "GeneralCodeMode"
                    S.GeneralCodeMode = w.InnerText
                Case "SoilCodeCases"
                    Dim iSC As Integer = -1
                    Dim NSCC As Integer = -1
                    For Each wSc As XmlNode In w.ChildNodes
                        Select Case wSc.LocalName
                            Case "Cases"
                                NSCC = wSc.InnerText
                            Case "SoilCodeCase"
                                iSC += 1
                                S.S.Add(New SoilCodeCase)
                                ReadSoilCodeCaseXML(wSc, S.S(iSC))
                        End Select
                    Next
                Case "PileResistanceFactorSet"
                    Dim iSC As Integer = -1
                    Dim NSCC As Integer
                    For Each wSc As XmlNode In w.ChildNodes
                        Select Case wSc.LocalName
                            Case "Cases"
                                NSCC = wSc.InnerText
                            Case "PileResistanceFactors"
                                iSC += 1
                                S.PileR.Add(New PileResistanceFactors(0))
                                ' Each new factor set is created empty and then fills itself from
                                ' its own element.
                                S.PileR(iSC).ReadFromXML(wSc)
                        End Select
                    Next
                Case "PileResistanceFactorSetAASHTO"
                    Dim iSC As Integer = -1
                    Dim NSCC As Integer
                    For Each wSc As XmlNode In w.ChildNodes
                        Select Case wSc.LocalName
                            Case "Cases"
                                NSCC = wSc.InnerText
                            ' The AASHTO set uses the same child element name as the plain set;
                            ' only the parent element decides which list receives it.
                            Case "PileResistanceFactors"
                                iSC += 1
                                S.PileR_AASHTO.Add(New Pile_ResistaceFactorsAASHTO())
                                S.PileR_AASHTO(iSC).ReadFromXML(wSc)
                        End Select
                    Next
            End Select

        Next
    End Sub


End Module
End Namespace
