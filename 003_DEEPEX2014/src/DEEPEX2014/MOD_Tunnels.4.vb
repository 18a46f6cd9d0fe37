' Manages one tunnel's construction-stage activation, its XML persistence, and point hit-testing
' over its regions. Stage commands from Handle_ItemOptions either fan out to every
' TunnelModelRegion in Models or go to one chosen region. On save, writeTunnelsToXMLString wraps
' WriteTunnelInstancesToXML, which calls WriteToXML once per tunnel. On load, readXMLString and
' ReadTunnelInstancesToXML create a fresh instance per TunnelInstance element and fill it through
' ReadXML. IsDetected, ReturnDetectedTunnelList and ListOfDetectedRegions test a point against
' each region's DP.REG, and PrioritizeLinings moves Type 0 and 1 regions to the front of the
' result.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_2DGeometry
Imports DEEPEX2014.MOD_DeepExSectionGroups
Imports DEEPEX2014.MOD_DeepExSectionGroups2D


Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Partial Public Class TunnelInstance
        Public Name As String, Tag As String
        Public x As Double, z As Double
        Public SectionTag As String




        Public TBM_PROFILE_TAG As String

        Public CalculateCrackWidths As Boolean








        ''' <summary>
        ''' Passes the new stage index to the fire-option list and to each internal line load, so
        ''' their per-stage data stays aligned with the stage list; Models and the stage parameter
        ''' lists are not touched here.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Call TunnelFireOptions.InsertStage(MyN, FireOptions)
            For Each TL As TunnelInternalLoad In InternalLineLoads
                Call TL.InsertStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' CommandType selects the action: 1 and 2 switch a single stage on or off, 4 and 5 pass
        ''' (MyN1, MyNmax), 6 and 7 pass (0, MyN1), and 8 and 9 pass (0, MyNmax) to the range
        ''' methods; 3 constructs the tunnel form for stage MyN1; any other value does nothing.
        ''' </summary>
        Public Sub Handle_ItemOptions(ByRef CommandType As Integer, ByRef MyN1 As Integer, ByRef MyNmax As Integer, ByRef ModelItemIndex As Integer)

            Dim Yes As Boolean
            ' A negative ModelItemIndex skips the prompt, so Yes stays False and the action
            ' applies to the whole tunnel.
            If ModelItemIndex >= 0 Then
                Dim ModelName As String = ""

                ' If the index has no matching region, the name stays blank but the prompt still
                ' appears; answering Yes then fails inside the later Try, and nothing changes.
                Try
                    ModelName = Models(ModelItemIndex).Description
                Catch ex As Exception

                End Try

                Dim MSG As String = "Would you like to apply this action to the tunnel region: " & ModelName & "?" & vbNewLine
                MSG &= "Select no to apply this action for the whole tunnel." & vbNewLine
                MSG &= "Select yes to apply this action only to the region."

                If MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": " & " Action options") = MsgBoxResult.Yes Then
                    Yes = True
                End If
            End If

            ' Any exception from the whole-tunnel actions is swallowed, so a failure partway
            ' through can leave some regions changed and others not.
            If Yes = False Then
                Try
                    Select Case CommandType
                        Case 1
                            Call Me.ActivateFullForStage(MyN1)
                        Case 2
                            Call Me.DeactivateFullForStage(MyN1)
                        Case 3
                            Dim myFrm = New FRM_TunnelInstance(Me, MyN1)
                        Case 4
                            Call Me.ActivateFromStage(MyN1, MyNmax)
                        Case 5
                            Call Me.DeActivateFromStage(MyN1, MyNmax)
                        Case 6
                            Dim zero = 0
                            Call Me.ActivateFromStage(zero, MyN1)
                        Case 7
                            Dim zero = 0
                            Call Me.DeActivateFromStage(zero, MyN1)
                        Case 8
                            Dim zero = 0
                            Call Me.ActivateFromStage(zero, MyNmax)
                        Case 9
                            Dim zero = 0
                            Call Me.DeActivateFromStage(zero, MyNmax)
                    End Select



                Catch ex As Exception

                End Try
            Else

                Try

                    ' Only the selected region receives the command, with the same three stage
                    ' arguments.
                    Call Models(ModelItemIndex).Handle_ItemOptions(CommandType, MyN1, MyNmax)
                Catch ex As Exception

                End Try

            End If
        End Sub
        ''' <summary>
        ''' Applies the single-stage activation to every region in Models in list order; an empty
        ''' Models list makes this a no-op.
        ''' </summary>
        Public Sub ActivateFullForStage(ByRef MyN As Integer)
            For Each M As TunnelModelRegion In Models
                Call M.ActivateForStage(MyN)
            Next
        End Sub

        Public Sub ActivateFromStage(ByRef MyN As Integer, ByRef nST As Integer)
            For Each M As TunnelModelRegion In Models
                Call M.ActivateFromStage(MyN, nST)
            Next
        End Sub

        ''' <summary>
        ''' A negative end stage returns before any region is visited, so cases 5, 7 and 9 of
        ''' Handle_ItemOptions do nothing when that bound is below zero; ActivateFromStage has no
        ''' such guard.
        ''' </summary>
        Public Sub DeActivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            If MyN2 < 0 Then Exit Sub
            For Each M As TunnelModelRegion In Models
                Call M.DeactivateFromStage(MyN1, MyN2)
            Next
        End Sub

        Public Sub DeactivateFullForStage(ByRef MyN As Integer)
            For Each M As TunnelModelRegion In Models
                Call M.DeactivateForStage(MyN)
            Next
        End Sub


        ''' <summary>
        ''' Returns the whole list as indented, tab-separated XML text, or "" if writing throws;
        ''' callers can treat "" as a failure, because even an empty list yields a TunnelInstances
        ''' element.
        ''' </summary>
        Public Shared Function writeTunnelsToXMLString(ByRef T As List(Of TunnelInstance)) As String
            Dim sb As New System.Text.StringBuilder
            Try

                Dim settings As New Xml.XmlWriterSettings
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New System.Text.UTF8Encoding
                Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sb, settings)
                WriteTunnelInstancesToXML(xWriter, T)
                ' Flush and Close push buffered output into sb before it is read; without them the
                ' returned string could be cut short.
                xWriter.Flush()
                xWriter.Close()


            Catch ex As Exception
                Return ""
            End Try
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' NH is cleared before parsing, so on a parse error the method returns False and NH keeps
        ''' only the tunnels added before the failure.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef NH As List(Of TunnelInstance)) As Boolean
            NH.Clear()
            Try
                Dim xReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))
                Dim root As System.Xml.XmlNodeList
                Dim xdoc As New System.Xml.XmlDocument
                xdoc.Load(xReader)
                ' Only a root element named TunnelInstances matches; a document with any other
                ' root yields no nodes, an empty NH and a True result.
                root = xdoc.SelectNodes("/TunnelInstances")

                For Each ROOTNOde As System.Xml.XmlNode In root
                    Dim xmlnode1 As String = ROOTNOde.LocalName
                    Select Case xmlnode1
                        Case "TunnelInstances"
                            For Each Child As System.Xml.XmlNode In ROOTNOde.ChildNodes

                                Select Case Child.LocalName
                                    ' Child elements with other names are skipped; each
                                    ' TunnelInstance element becomes a new instance appended in
                                    ' document order.
                                    Case "TunnelInstance"
                                        Dim T = New TunnelInstance
                                        T.ReadXML(Child.ChildNodes)
                                        NH.Add(T)


                                End Select


                            Next


                    End Select
                Next

                xReader.Close()
            Catch ex As Exception

                Return False
            End Try
            Return True
        End Function

        Public Shared Sub WriteTunnelInstancesToXML(ByRef x As System.Xml.XmlWriter, ByRef SP As List(Of TunnelInstance))

            x.WriteStartElement("TunnelInstances")
            ' The ID attribute on the container holds the number of tunnels; each TunnelInstance's
            ' own ID is its zero-based position. Neither reader in this class reads these IDs.
            x.WriteAttributeString("ID", SP.Count)

            Dim N As Integer = -1
            For Each TP As TunnelInstance In SP
                N += 1
                TP.WriteToXML(x, N)
            Next
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of a TunnelInstances element, not the element itself; SP is
        ''' emptied first and refilled only from TunnelInstance children.
        ''' </summary>
        Public Shared Sub ReadTunnelInstancesToXML(ByRef x As System.Xml.XmlNodeList, ByRef SP As List(Of TunnelInstance))
            SP.Clear()
            For Each Child As System.Xml.XmlNode In x
                Select Case Child.LocalName
                    Case "TunnelInstance"
                        Dim Spv = New TunnelInstance
                        Spv.ReadXML(Child.ChildNodes)
                        SP.Add(Spv)
                End Select
            Next

        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("TunnelInstance")
            w.WriteAttributeString("ID", ID)

            ' Decimal numbers are written in the invariant culture, and ReadXML reads them back
            ' the same way. Integers and booleans go through implicit string conversion.
            w.WriteElementString("Name", Name)
            w.WriteElementString("Tag", Tag)
            w.WriteElementString("x", x.ToString(System.Globalization.CultureInfo.InvariantCulture))
            w.WriteElementString("z", z.ToString(System.Globalization.CultureInfo.InvariantCulture))

            ' WaterBoundaries and SpecifyTrackBaseRotation are written through implicit string
            ' conversion and read back the same way, so their text form must survive a round trip.
            w.WriteElementString("WaterBoundaries", WaterBoundaries)
            w.WriteElementString("Rinter", Rinter.ToString(System.Globalization.CultureInfo.InvariantCulture))

            w.WriteElementString("SectionTag", SectionTag)

            w.WriteElementString("TBM_PROFILE_TAG", TBM_PROFILE_TAG)
            w.WriteElementString("CalculateCrackWidths", CalculateCrackWidths)


            ' Regions and the three stage-property lists are written as repeated sibling elements;
            ' ReadXML rebuilds each list by appending in document order, which keeps the index of
            ' every entry unchanged.
            Dim N As Integer = -1
            For Each M As TunnelModelRegion In Models
                N += 1
                Call M.WriteToXML(w, N)
            Next

            N = -1
            For Each SP As TunnelInstanceStageProperties In StageParam
                N += 1
                Call SP.WriteToXML(w, N, "TunnelInstanceStageProperties")
            Next

            N = -1
            ' ConsolidationParam and StiffnessParam share the TunnelInstanceStageProperties type
            ' and differ only by element name, which is what ReadXML uses to route each entry to
            ' the right list.
            For Each SP As TunnelInstanceStageProperties In ConsolidationParam
                N += 1
                Call SP.WriteToXML(w, N, "ConsolidationParameters")
            Next

            N = -1
            For Each SP As TunnelInstanceStageProperties In StiffnessParam
                N += 1
                Call SP.WriteToXML(w, N, "StiffnessParameters")
            Next
            N = -1
            For Each R As TunnelRing2D In Rings
                Call R.WriteToXML(w, N, "TunnelRing2D")
            Next

            MOD_XML.WriteDoubleListToXML(w, "GasketOffsets", GasketOffsets, "list")

            w.WriteElementString("GasketRelaxationPercent", GasketRelaxationPercent.ToString(System.Globalization.CultureInfo.InvariantCulture))
            w.WriteElementString("GasketMaxDXSLS", GasketMaxDXSLS.ToString(System.Globalization.CultureInfo.InvariantCulture))

            w.WriteElementString("SpecifyTrackBaseRotation", SpecifyTrackBaseRotation)
            w.WriteElementString("UserDefinedTrackBaseRotation", UserDefinedTrackBaseRotation.ToString(System.Globalization.CultureInfo.InvariantCulture))

            ' Trains and fire options are written as nested list elements; ReadXML hands their
            ' child nodes to the matching ReadXMLlist functions.
            MOD_TrainLoads.TrainStageHolder.WriteXMLlist(w, Trains, "Trains", "Trains")

            TunnelFireOptions.WriteXMLlist(w, FireOptions, "Fire", "FireOptions")

            w.WriteElementString("MinSegmentOffsetDX", MinSegmentOffsetDX.ToString(System.Globalization.CultureInfo.InvariantCulture))


            N = -1
            For Each TL As TunnelInternalLoad In Me.InternalLineLoads
                TL.WriteToXML(w, N, "InternalLineLoads")

            Next

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fills this instance from the child nodes of one TunnelInstance element, dispatching on
        ''' element name, so the order of scalar elements does not matter and unknown names are
        ''' ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            ' These collections are emptied first so they hold only what the file supplies; scalar
            ' fields missing from the file keep their previous values.
            Models.Clear()

            StageParam.Clear()
            ConsolidationParam.Clear()
            StiffnessParam.Clear()
            Rings.Clear()
            Trains.Clear()
            InternalLineLoads.Clear()


            For Each chldNode As Xml.XmlNode In wl
                Select Case chldNode.LocalName

                    Case "Name"
                        Name = chldNode.InnerText
                    Case "Tag"
                        Tag = chldNode.InnerText
                    Case "x"
                        x = ReadXmlDouble(chldNode.InnerText)
                    Case "z"
                        z = ReadXmlDouble(chldNode.InnerText)
                    Case "WaterBoundaries"
                        WaterBoundaries = chldNode.InnerText
                    Case "Rinter"
                        Rinter = ReadXmlDouble(chldNode.InnerText)
                    Case "SectionTag"
                        SectionTag = chldNode.InnerText
                    Case "TBM_PROFILE_TAG"
                        TBM_PROFILE_TAG = chldNode.InnerText

                    Case "CalculateCrackWidths"
                        ' A conversion failure here, or in any other field, propagates out of
                        ' ReadXML; when loading through readXMLString, the exception makes the
                        ' whole load return False.
                        CalculateCrackWidths = chldNode.InnerText

                    ' Each TunnelModelRegion element becomes one region appended to Models, so
                    ' region indices match the order in which they were written.
                    Case "TunnelModelRegion"
                        Dim mP = New TunnelModelRegion
                        mp.ReadFromXML(chldNode.ChildNodes)
                        Me.Models.Add(mp)
                    Case "TunnelInstanceStageProperties"
                        Dim sp = New TunnelInstanceStageProperties
                        sp.ReadXML(chldNode.ChildNodes)
                        Me.StageParam.Add(sp)
                    Case "ConsolidationParameters"
                        Dim sp = New TunnelInstanceStageProperties
                        sp.ReadXML(chldNode.ChildNodes)
                        Me.ConsolidationParam.Add(sp)
                    Case "StiffnessParameters"
                        Dim sp = New TunnelInstanceStageProperties
                        sp.ReadXML(chldNode.ChildNodes)
                        Me.StiffnessParam.Add(sp)
                    Case "TunnelRing2D"
                        Dim sp = New TunnelRing2D
                        sp.ReadXML(chldNode.ChildNodes)
                        Me.Rings.Add(sp)
                    Case "GasketOffsets"
                        MOD_XML.ReadDoubleListFromXML(chldNode, GasketOffsets)
                    Case "GasketRelaxationPercent"
                        GasketRelaxationPercent = ReadXmlDouble(chldNode.InnerText)
                    Case "GasketMaxDXSLS"
                        GasketMaxDXSLS = ReadXmlDouble(chldNode.InnerText)

                    Case "SpecifyTrackBaseRotation"
                        SpecifyTrackBaseRotation = chldNode.InnerText
                    Case "UserDefinedTrackBaseRotation"
                        UserDefinedTrackBaseRotation = ReadXmlDouble(chldNode.InnerText)

                    Case "Trains"
                        TrainStageHolder.ReadXMLlist(chldNode.ChildNodes, Trains)
                    Case "FireOptions"
                        TunnelFireOptions.ReadXMLlist(chldNode.ChildNodes, FireOptions)

                    Case "MinSegmentOffsetDX"
                        MinSegmentOffsetDX = ReadXmlDouble(chldNode.InnerText)

                    ' Each InternalLineLoads element holds a single load, which is appended to the
                    ' list.
                    Case "InternalLineLoads"
                        Dim SP As New TunnelInternalLoad
                        SP.ReadXML(chldNode.ChildNodes)
                        Me.InternalLineLoads.Add(SP)
                End Select
            Next


        End Sub

        ''' <summary>
        ''' Reads a decimal number in the invariant culture, falling back to the current culture
        ''' for files written with it.
        ''' </summary>
        Private Shared Function ReadXmlDouble(ByVal s As String) As Double
            Dim v As Double
            ' The invariant culture is tried first with NumberStyles.Float, which accepts "1.5"
            ' and "1e-3" but rejects a comma such as "1,5"; that text then falls to CDbl, which in
            ' a comma-decimal culture gives 1.5, and text neither culture accepts throws.
            If Double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, v) Then Return v
            Return CDbl(s)
        End Function

        ''' <summary>
        ''' Returns True at the first region whose REG reports the pixel (x1, y1) as inside it;
        ''' regions with no REG are skipped, and an empty Models list gives False.
        ''' </summary>
        Public Function IsDetected(ByRef x1 As Integer, ByRef y1 As Integer) As Boolean

            For Each mdl As TunnelModelRegion In Models
                If mdl.DP.REG IsNot Nothing Then

                    If mdl.DP.REG.IsVisible(x1, y1) Then Return True
                End If
            Next
            Return False


        End Function

        ''' <summary>
        ''' Returns the zero-based positions in T of every tunnel hit at the point, or Nothing when
        ''' T is empty or nothing is hit, never an empty list; callers must therefore check for
        ''' Nothing.
        ''' </summary>
        Public Shared Function ReturnDetectedTunnelList(ByRef x1 As Integer, ByRef y1 As Integer, ByRef T As List(Of TunnelInstance)) As List(Of Integer)
            If T.Count = 0 Then Return Nothing
            Dim L = New List(Of Integer)
            Dim N As Integer = -1
            For Each Tunnelv In T
                N += 1
                If Tunnelv.IsDetected(x1, y1) Then L.Add(N)
            Next
            If L.Count > 0 Then Return L
            Return Nothing

        End Function

        ''' <summary>
        ''' Collects indices into Models of every region containing the point, then reorders them
        ''' with PrioritizeLinings so that lining regions come first; like ReturnDetectedTunnelList,
        ''' it returns Nothing rather than an empty list.
        ''' </summary>
        Public Function ListOfDetectedRegions(ByRef MyX As Integer, ByRef MyY As Integer) As List(Of Integer)
            ListOfDetectedRegions = New List(Of Integer)
            Dim N As Integer = -1
            For Each Region In Models
                N += 1
                If Region.DP.REG IsNot Nothing Then

                    If Region.DP.REG.IsVisible(MyX, MyY) = True Then
                        Call ListOfDetectedRegions.Add(N)
                    End If
                End If
            Next
            Call PrioritizeLinings(ListOfDetectedRegions)
            If ListOfDetectedRegions.Count > 0 Then Return ListOfDetectedRegions
            Return Nothing
        End Function
        ''' <summary>
        ''' Stable partition of region indices: those whose region Type is 0 or 1 go first and the
        ''' rest follow, each group keeping its original order. For example, [2, 0, 3] with Types 2,
        ''' 0 and 1 becomes [0, 3, 2]. Every index in v must be valid in Models.
        ''' </summary>
        Sub PrioritizeLinings(ByRef v As List(Of Integer))
            Dim L1 = New List(Of Integer), L2 = New List(Of Integer)
            For i = 0 To v.Count - 1
                If Me.Models(v(i)).Type = 0 Or Me.Models(v(i)).Type = 1 Then
                    L1.Add(v(i))
                Else
                    L2.Add(v(i))
                End If
            Next
            ' v is rebuilt in place, so the caller's list object reflects the new order.
            v.Clear()
            For i = 0 To L1.Count - 1
                v.Add(L1(i))
            Next
            For i = 0 To L2.Count - 1
                v.Add(L2(i))
            Next

        End Sub


    End Class


End Module
End Namespace
