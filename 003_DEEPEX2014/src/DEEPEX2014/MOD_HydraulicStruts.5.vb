' Serializes hydraulic strut data to and from XML. ReadXML walks the child elements of a strut
' node and matches each by local name. It either assigns a field directly from the element text or
' hands the element's children to a sub-reader for the main section, plates, connectors, a double
' list, transition lists or capacity profiles. Each Write method opens an element named by the
' caller, adds an identifying attribute, writes one child element per field and closes the
' element. For plates, connectors and transition lists, the shown reader accepts the same child
' names the writer emits, so written data can be read back.
Imports System.Xml
Imports DEEPEX2014.MOD_Struts

Namespace DEEPEX2014

    ''' <summary>
    ''' Class for reading in the Hydraulic Strut XML file
    ''' </summary>
    Partial Module MOD_HydraulicStruts
        Partial Public Class HydraulicStrut

            ''' <summary>
            ''' XML reader
            ''' </summary>
            Public Sub ReadXML(ByRef wn1 As XmlNodeList)

                ' Iterates the children of the strut node in document order. A field whose element
                ' is absent keeps its current value, and a repeated element overwrites earlier
                ' ones, so the last occurrence wins.
                For Each virtualPage As XmlNode In wn1
                    ' There is no Case Else, so element names not listed here are skipped silently
                    ' rather than raising an error.
                    Select Case virtualPage.LocalName
                        Case "Name"
                            ' Scalar fields are assigned straight from InnerText. Where a field is
                            ' not a String, Visual Basic converts the text implicitly, and text
                            ' that cannot be converted raises an exception that aborts the rest of
                            ' the read.
                            Name = virtualPage.InnerText
                        Case "TAG"
                            TAG = virtualPage.InnerText
                        Case "Manufacturer"
                            Manufacturer = virtualPage.InnerText
                        Case "MainStrutSection"
                            ' The nested section, plate, connector and profile readers receive the
                            ' element's ChildNodes, so they see the fields inside the wrapper
                            ' element, not the wrapper itself.
                            MOD_Struts.ReadStrutXML(virtualPage.ChildNodes, MainStrutSection)
                        Case "StartPlate"
                            ' The same reader fills four plate fields. Only the element name
                            ' decides which of StartPlate, EndPlate, StartStrutPlate or
                            ' EndStrutPlate is updated.
                            ReadStrutPlateStiffenerConnection(virtualPage.ChildNodes, StartPlate)
                        Case "EndPlate"
                            ReadStrutPlateStiffenerConnection(virtualPage.ChildNodes, EndPlate)
                        Case "StartStrutPlate"
                            ReadStrutPlateStiffenerConnection(virtualPage.ChildNodes, StartStrutPlate)
                        Case "EndStrutPlate"
                            ReadStrutPlateStiffenerConnection(virtualPage.ChildNodes, EndStrutPlate)
                        Case "StartConnector"
                            ReadStrutConnector(virtualPage.ChildNodes, Me.StartConnector)
                        Case "EndConnector"
                            ReadStrutConnector(virtualPage.ChildNodes, Me.EndConnector)
                        Case "UseJack"
                            UseJack = virtualPage.InnerText
                        Case "JackType"
                            JackType = virtualPage.InnerText
                        Case "Lhydraulics"
                            Lhydraulics = virtualPage.InnerText
                        Case "Ahydraulics"
                            Ahydraulics = virtualPage.InnerText
                        Case "Efluid"
                            Efluid = virtualPage.InnerText
                        Case "Dhydraulic"
                            Dhydraulic = virtualPage.InnerText
                        Case "DhydInner"
                            DhydInner = virtualPage.InnerText
                        Case "LHydraulicUnit"
                            LHydraulicUnit = virtualPage.InnerText
                        Case "HYD_Lmax"
                            HYD_Lmax = virtualPage.InnerText
                        Case "HYD_Lmin"
                            HYD_Lmin = virtualPage.InnerText
                        Case "HYD_Lout"
                            HYD_Lout = virtualPage.InnerText
                        Case "NumberOfHydraulicUnits"
                            NumberOfHydraulicUnits = virtualPage.InnerText
                        Case "Lconnect"
                            Lconnect = virtualPage.InnerText
                        Case "STDL"
                            ' Unlike the neighbouring nested readers, this one is given the STDL
                            ' node itself rather than its ChildNodes.
                            ReadDoubleListFromXML(virtualPage, STDL)
                        Case "TransitionsAreSymmetrical"
                            TransitionsAreSymmetrical = virtualPage.InnerText
                        Case "LeftTransitions"
                            ' The left and right lists are read independently even when
                            ' TransitionsAreSymmetrical is set. Each list is cleared and rebuilt
                            ' by the reader.
                            ReadStrutTransitionListXML(virtualPage.ChildNodes, LeftTransitions)
                        Case "RightTransitions"
                            ReadStrutTransitionListXML(virtualPage.ChildNodes, RightTransitions)
                        Case "HasRatedStrength"
                            HasRatedStrength = virtualPage.InnerText
                        Case "Pall"
                            Pall = virtualPage.InnerText
                        Case "Pyield"
                            Pyield = virtualPage.InnerText
                        Case "FySteel"
                            FySteel = virtualPage.InnerText
                        Case "CapProfiles"
                            ReadStrutCapacityEnvelopeProfilesXML(virtualPage.ChildNodes, CapProfiles)
                    End Select
                Next


            End Sub
            ''' <summary>
            ''' Write the StrutPlateStiffenerConnection
            ''' </summary>
            Public Shared Sub WriteStrutPlateStiffenerConnection(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef p As StrutPlateStiffenerConnection, Optional ByRef ID As String = "info")
                ' The wrapper element is named by the caller, which lets one writer serve
                ' StartPlate, EndPlate and the strut plates. Those names must match the ReadXML
                ' cases to be read back.
                wn.WriteStartElement(GENNAME)
                ' The ID attribute only labels the element. ReadStrutPlateStiffenerConnection
                ' reads child nodes, so the attribute is not restored on reading.
                wn.WriteAttributeString("ID", ID)
                ' Non-string fields are turned into text implicitly. The child element names
                ' written here are exactly those matched in ReadStrutPlateStiffenerConnection.
                wn.WriteElementString("UsePlate", p.UsePlate)
                wn.WriteElementString("ShapeType", p.ShapeType)
                wn.WriteElementString("LstBot", p.LstBot)
                wn.WriteElementString("LstTop", p.LstTop)
                wn.WriteElementString("Dstiff1", p.Dstiff1)
                wn.WriteElementString("tStiff", p.tStiff)
                wn.WriteElementString("Bpl", p.Bpl)
                wn.WriteElementString("Dpl", p.Dpl)
                wn.WriteElementString("Tplate", p.Tplate)
                wn.WriteElementString("Nstiff", p.Nstiff)
                wn.WriteElementString("HasStiffeners", p.HasStiffeners)

                ' Closes the element opened by WriteStartElement. Omitting this would leave the
                ' writer nested inside the plate element, and the caller's following elements
                ' would land inside it.
                wn.WriteEndElement()

            End Sub

            ''' <summary>
            ''' Read the StrutPlateStiffenerConnection
            ''' </summary>
            Public Shared Sub ReadStrutPlateStiffenerConnection(ByRef wn As XmlNodeList, ByRef p As StrutPlateStiffenerConnection)

                ' Only the eleven plate fields are recognised. Any other child is ignored, and
                ' fields with no matching child keep their previous values in p.
                For Each virtualPage As XmlNode In wn
                    Select Case virtualPage.LocalName
                        Case "UsePlate"
                            ' p is passed ByRef, so the caller's plate is updated even if
                            ' StrutPlateStiffenerConnection is a structure.
                            p.UsePlate = virtualPage.InnerText
                        Case "ShapeType"
                            p.ShapeType = virtualPage.InnerText
                        Case "LstBot"
                            p.LstBot = virtualPage.InnerText
                        Case "LstTop"
                            p.LstTop = virtualPage.InnerText
                        Case "Dstiff1"
                            p.Dstiff1 = virtualPage.InnerText
                        Case "tStiff"
                            p.tStiff = virtualPage.InnerText
                        Case "Bpl"
                            p.Bpl = virtualPage.InnerText
                        Case "Dpl"
                            p.Dpl = virtualPage.InnerText
                        Case "Tplate"
                            p.Tplate = virtualPage.InnerText
                        Case "Nstiff"
                            p.Nstiff = virtualPage.InnerText
                        Case "HasStiffeners"
                            p.HasStiffeners = virtualPage.InnerText

                    End Select
                Next

            End Sub

            ''' <summary>
            ''' Write the StrutConnector -
            ''' </summary>
            Public Shared Sub WriteStrutConnector(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef p As StrutConnection, Optional ByRef ID1 As String = "info")
                ' Same pattern as the plate writer, but the attribute is named ID1 because the
                ' connector's own ID field is written as a child element called ID.
                wn.WriteStartElement(GENNAME)
                wn.WriteAttributeString("ID1", ID1)
                wn.WriteElementString("Type", p.Type)
                ' This ID child is the field that ReadStrutConnector restores. The ID1 attribute
                ' above is not read back.
                wn.WriteElementString("ID", p.ID)
                wn.WriteElementString("tP", p.tP)
                wn.WriteElementString("D", p.D)
                wn.WriteElementString("B", p.B)
                wn.WriteElementString("Npl_Start", p.Npl_Start)
                wn.WriteElementString("Npl_Strut", p.Npl_Strut)

                ' Ends the connector element so that subsequent writes go to the caller's parent
                ' element.
                wn.WriteEndElement()

            End Sub



            ''' <summary>
            ''' Read the StrutConnector -
            ''' </summary>
            Public Shared Sub ReadStrutConnector(ByRef wn As XmlNodeList, ByRef p As StrutConnection)

                ' Matches the seven element names written by WriteStrutConnector. Unmatched
                ' children are ignored and absent ones leave p unchanged.
                For Each virtualPage As XmlNode In wn
                    Select Case virtualPage.LocalName
                        Case "Type"
                            p.Type = virtualPage.InnerText
                        Case "ID"
                            p.ID = virtualPage.InnerText
                        Case "tP"
                            p.tP = virtualPage.InnerText
                        Case "D"
                            p.D = virtualPage.InnerText
                        Case "B"
                            p.B = virtualPage.InnerText
                        Case "Npl_Start"
                            p.Npl_Start = virtualPage.InnerText
                        Case "Npl_Strut"
                            p.Npl_Strut = virtualPage.InnerText

                    End Select
                Next

            End Sub

            ''' <summary>
            ''' Write List of Strut Transitions 
            ''' </summary>
            ''' <param name="wn"> Xmlwriter</param>
            ''' <param name="p"> List of Strut Transitions</param>
            Public Shared Sub WriteStrutTransitionListToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef p As List(Of StrutTransition), Optional ByRef ID1 As String = "info")
                ' Writes a wrapper element holding one StrutTransition child per list item. An
                ' empty list still produces an empty wrapper element, which reads back as an empty
                ' list.
                wn.WriteStartElement(GENNAME)
                wn.WriteAttributeString("ID1", ID1)
                Dim i = -1
                For Each p1 As StrutTransition In p
                    i = i + 1

                    ' Every item uses the fixed element name StrutTransition with the default ID1
                    ' of info. ReadStrutTransitionListXML accepts only that name, so changing it
                    ' here breaks reading.
                    WriteStrutTransitionToXML(wn, "StrutTransition", p1)
                Next


                ' Closes the list wrapper only after all transition elements, keeping them nested
                ' inside it.
                wn.WriteEndElement()

            End Sub

            ''' <summary>
            ''' Write strut Transition to XML
            ''' </summary>
            Public Shared Sub WriteStrutTransitionToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef p As StrutTransition, Optional ByRef ID1 As String = "info")
                ' Writes all twenty-two transition fields as child elements, converting non-string
                ' values to text implicitly.
                wn.WriteStartElement(GENNAME)
                wn.WriteAttributeString("ID1", ID1)
                wn.WriteElementString("ID", p.ID)
                wn.WriteElementString("ShapeType", p.ShapeType)
                wn.WriteElementString("L", p.L)
                wn.WriteElementString("Dstart", p.Dstart)
                wn.WriteElementString("Dend", p.Dend)
                wn.WriteElementString("Bstart", p.Bstart)
                wn.WriteElementString("Bend", p.Bend)
                wn.WriteElementString("ConnectionFlangeStart", p.ConnectionFlangeStart)
                wn.WriteElementString("ConnectionFlangeEnd", p.ConnectionFlangeEnd)
                wn.WriteElementString("tFlanges", p.tFlanges)
                wn.WriteElementString("t", p.t)
                wn.WriteElementString("HasStiffenersStart", p.HasStiffenersStart)
                wn.WriteElementString("HasStiffenersEnd", p.HasStiffenersEnd)
                wn.WriteElementString("StiffennersConnect", p.StiffennersConnect)
                wn.WriteElementString("Lstiff1", p.Lstiff1)
                wn.WriteElementString("Lstiff2", p.Lstiff2)
                wn.WriteElementString("Dstiff1", p.Dstiff1)
                wn.WriteElementString("Dstiff2", p.Dstiff2)
                wn.WriteElementString("Tstiff", p.Tstiff)
                wn.WriteElementString("Nstiffeners", p.Nstiffeners)
                wn.WriteElementString("Nitems", p.Nitems)
                wn.WriteElementString("Offset", p.Offset)

                ' Closes the transition element. The list writer relies on this so that sibling
                ' transitions do not nest inside each other.
                wn.WriteEndElement()
            End Sub

            ''' <summary>
            ''' XML Reader of collection
            ''' </summary>
            ''' <param name="wn">xml nodelist</param>
            ''' <param name="p">List of strut transitions (output)</param>
            Public Shared Sub ReadStrutTransitionListXML(ByRef wn As XmlNodeList, ByRef p As List(Of StrutTransition))
                ' Clearing first makes reading replace the list rather than append to it. With no
                ' StrutTransition children, the caller is left with an empty list.
                p.Clear()
                For Each vp As XmlNode In wn
                    Select Case vp.LocalName
                        ' Only children named StrutTransition become items, and other children are
                        ' skipped. For example, two StrutTransition elements and one other element
                        ' give a list of two.
                        Case "StrutTransition"
                            Dim STT As New StrutTransition
                            ' A fresh StrutTransition is created for each element, so items never
                            ' share state. It is filled from that element's children before being
                            ' added.
                            ReadStrutTransitionXML(vp.ChildNodes, STT)
                            ' Items are appended in document order, which preserves the order in
                            ' which WriteStrutTransitionListToXML wrote them.
                            p.Add(STT)
                    End Select


                Next


            End Sub

        End Class


    End Module


End Namespace
