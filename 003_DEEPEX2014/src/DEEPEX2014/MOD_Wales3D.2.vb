' Loads a WaleSegment's saved settings from XML and reads and writes analysis results for a list
' of segments. ReadXML walks the child elements of one segment node, matches each by its local
' name, and assigns its text to the matching member or passes nested children to a dedicated
' reader. WriteXMLresultsList writes a wrapper element, then one results element per segment in
' list order. ReadXMLresultsList reads those results elements back in the same order and gives
' each to the segment at the matching position, so the list must already hold the segments.
Imports DEEPEX2014.MOD_NODECLASS
Imports DEEPEX2014.MOD_3D_GEOMETRY
Imports System.Xml
Imports Elegant.Ui


Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        'nodes




        'Wales Strut properties--------------------------------------------------------------

        'User active------------------------------------------------

        'Active


        'Starting Waler (Top Waler)


        'offset from wall

        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            ' Each child is handled independently and in document order, and any element name not
            ' listed below is skipped without error. Where the target member is not a String, the
            ' text is converted to the member's type on assignment.
            For Each elem As XmlNode In wn

                Select Case elem.LocalName

                    Case "Name"
                        Name = elem.InnerText

                    Case "WP_Index"
                        WP_Index = elem.InnerText

                    Case "SP_Index"
                        SP_Index = elem.InnerText

                    Case "WS_Index"
                        WS_Index = elem.InnerText

                    Case "WL_Index"
                        WL_Index = elem.InnerText

                    Case "WalerSectionType"
                        WalerSectionType = elem.InnerText

                    Case "IsCapBeam"
                        IsCapBeam = elem.InnerText

                    ' Each HYDlocation element builds a fresh object and appends it. Entries are
                    ' added to whatever the list already holds, so reading twice into the same
                    ' segment doubles them. HYDseg elements below are handled the same way.
                    Case "HYDlocation"
                        Dim h As HYDwaleLocationData = New HYDwaleLocationData()
                        ReadHYDwaleLocationDataToXML(elem.ChildNodes, h)
                        HYDlocations.Add(h)

                    Case "HYDseg"
                        Dim h As HYDwaleSeg = New HYDwaleSeg()
                        ReadHYDsegToXML(elem.ChildNodes, h)
                        HYDsegs.Add(h)

                    ' The whole child list goes to a shared reader that fills HYDcomponents
                    ' directly, rather than one element per item as for HYDlocation.
                    Case "HYDcomponents"
                        HYDwaleComponent.ReadXMLlist(elem.ChildNodes, HYDcomponents)

                    Case "UseWallSegment"
                        UseWallSegment = elem.InnerText

                    Case "Z"
                        Z = elem.InnerText

                    Case "AutoZ"
                        AutoZ = elem.InnerText

                    Case "StartPT"
                        StartPT.ReadXML(elem.ChildNodes)

                    Case "EndPT"
                        EndPT.ReadXML(elem.ChildNodes)

                    ' The node numbers are kept on the point objects. N1 sets the start point's N1
                    ' and N2 sets the end point's N1, so both points use the same member name.
                    Case "N1"
                        StartPT.N1 = elem.InnerText

                    Case "N2"
                        EndPT.N1 = elem.InnerText

                    Case "RM1"
                        RM1 = elem.InnerText

                    Case "RV1"
                        RV1 = elem.InnerText

                    Case "RP1"
                        RP1 = elem.InnerText

                    Case "RM2"
                        RM2 = elem.InnerText

                    Case "RV2"
                        RV2 = elem.InnerText

                    Case "RP2"
                        RP2 = elem.InnerText

                    ' The variable flags also live on the end points: IsVar1 goes to StartPT and
                    ' IsVar2 goes to EndPT.
                    Case "IsVar1"
                        StartPT.IsVAR = elem.InnerText

                    Case "IsVar2"
                        EndPT.IsVAR = elem.InnerText

                    Case "UserActive"
                        UserActive = elem.InnerText

                    Case "IsActive"
                        ReadBooleanArrayFromXML(elem, IsActive)

                    Case "nNodes"
                        nNodes = elem.InnerText

                    Case "StartWalerIndex"
                        StartWalerIndex = elem.InnerText
                    Case "EndWalerIndex"
                        EndWalerIndex = elem.InnerText

                    Case "StartWalerTag"
                        StartWalerTag = elem.InnerText

                    Case "EndWalerTag"
                        EndWalerTag = elem.InnerText


                    ' These names are matched literally, so the element spellings must stay
                    ' exactly as written for existing files to load.
                    Case "UseLoadingPatters"
                        UseLoadingPatters = elem.InnerText

                    Case "LoadingPattens"
                        ReadWaleLoadingPatternsXML(elem.ChildNodes, LoadingPatterns)

                    Case "VerticalSpacingOption"
                        VerticalSpacingOption = elem.InnerText

                    Case "VerticalSpacingUser"
                        VerticalSpacingUser = elem.InnerText

                    Case "LpinOffsetStart"
                        LpinOffsetStart = elem.InnerText

                    Case "LpinOffsetEnd"
                        LpinOffsetEnd = elem.InnerText

                    Case "MC_L"
                        ReadDoubleListFromXML(elem, MC_L)

                    Case "EndJointUseMainType"
                        EndJointUseMainType = elem.InnerText

                    Case "FrictionReductionMode"
                        FrictionReductionMode = elem.InnerText
                    Case "deltaInterface"
                        deltaInterface = elem.InnerText
                    Case "LoadAnalysisMode"
                        LoadAnalysisMode = elem.InnerText
                    Case "ConnectToBracingLine"
                        ConnectToBracingLine = elem.InnerText
                    Case "ConnectedBracingLineTag"
                        ConnectedBracingLineTag = elem.InnerText

                    ' The start and end nodes are read through the shared node reader rather than
                    ' from plain text.
                    Case "X_START"
                        ReadNodeFromXML(elem, X_START)
                    Case "X_END"
                        ReadNodeFromXML(elem, X_END)
                    Case "Tag"
                        Tag = elem.InnerText
                    Case "UseCustomAngle"
                        UseCustomAngle = elem.InnerText
                    Case "CustomAngle"
                        CustomAngle = elem.InnerText
                    Case "ConnectionTypeToStartWaler"
                        ConnectionTypeToStartWaler = elem.InnerText
                    Case "ConnectionTypeToEndWaler"
                        ConnectionTypeToEndWaler = elem.InnerText

                    Case "StartFixPointType"
                        StartFixPointType = elem.InnerText
                    Case "EndFixPointType"
                        EndFixPointType = elem.InnerText
                    Case "EndConnectionIsLoadedFromPreviousWaler"
                        EndConnectionIsLoadedFromPreviousWaler = elem.InnerText
                    Case "StartConnectionIsLoadedFromPreviousWaler"
                        StartConnectionIsLoadedFromPreviousWaler = elem.InnerText
                    Case "ExtendEndToWalerTag"
                        ExtendEndToWalerTag = elem.InnerText
                    Case "ExtendStartToWalerTag"
                        ExtendStartToWalerTag = elem.InnerText
                    Case "ExtendWalerEndType"
                        ExtendWalerEndType = elem.InnerText
                    Case "ExtendWalerStartType"
                        ExtendWalerStartType = elem.InnerText
                    Case "StrutPositionAnalysis"
                        StrutPositionAnalysis = elem.InnerText
                    Case "ConnectionStartIsFixed"
                        ConnectionStartIsFixed = elem.InnerText
                    Case "ConnectionEndIsFixed"
                        ConnectionEndIsFixed = elem.InnerText
                    Case "OffsetFromWallType"
                        OffsetFromWallType = elem.InnerText
                    Case "OffsetFromWall"
                        OffsetFromWall = elem.InnerText

                End Select

            Next

            ' Applied after every element is read, so it covers both a stored negative value and
            ' any value set earlier. For example, a stored -1 loads as 0, while 0 and higher are
            ' kept unchanged.
            If WL_Index < 0 Then WL_Index = 0

        End Sub


        ''' <summary>
        ''' Results go under GENNAME, tagged with ID="List". Each segment writes its own
        ''' WalerResults element together with its list position.
        ''' </summary>
        Public Shared Sub WriteXMLresultsList(ByRef wn As Xml.XmlWriter, ByRef L As List(Of WaleSegment),
                               Optional ByRef GENNAME As String = "WalerResultsList")


            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "List")
            ' Items holds the last index, not the count. Three segments write 2, and an empty list
            ' writes -1. The reader below does not use this value.
            Dim nc As Integer = L.Count - 1
            wn.WriteElementString("Items", nc)

            ' Starting at -1 and incrementing before use numbers the first segment 0, matching the
            ' position the reader uses to find it again.
            Dim i As Integer = -1
            For Each a As WaleSegment In L
                i = i + 1
                a.WriteXMLresults(wn, i, "WalerResults")
            Next

            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Elements are paired with segments purely by order. The n-th WalerResults element goes to
        ''' L(n-1), whatever that segment currently is.
        ''' </summary>
        Public Shared Sub ReadXMLresultsList(ByRef wn As XmlNodeList, ByRef L As List(Of WaleSegment))


            Dim i As Integer = -1
            For Each elem As XmlNode In wn

                Select Case elem.LocalName

                    Case "WalerResults"

                        ' If there are more WalerResults elements than segments in L, L(i) throws
                        ' ArgumentOutOfRangeException. Other elements, such as Items, do not
                        ' advance the counter.
                        i = i + 1
                        L(i).ReadXMLresults(elem.ChildNodes)

                End Select

            Next

        End Sub

    End Class

End Module
End Namespace
