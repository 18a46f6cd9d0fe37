' Scales one construction stage's wale line loads by soil-arching factors, moves loading patterns,
' hydraulic wale location data and hydraulic segments to and from XML, deep-copies a wale segment,
' and writes it as delimited text. Each XML writer emits one child element per field. Each reader
' matches child elements by local name, so their order does not matter on read and unknown
' elements are ignored. CloneList calls CopyTo once per segment with tag copying on. ToString
' appends each block only when MyVER reaches that block's threshold, so later formats carry every
' earlier block.
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_DeepEx3D
Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Soil arching along the wall segment of this wale: the line loads wi/wj of stage MyN are
        ''' multiplied by the factors of ArchingAnalysisWithSurfaces3D, taken between the ground
        ''' surface (Surfaces3D(0)) and the excavation surface of the wale's wall perimeter. Without
        ''' such an excavation surface the loads stay as they are.
        ''' </summary>
        Public Sub PerformArchingAnalysis(ByRef WP As List(Of WallPerimeter), ByRef MyN As Integer, ByRef SUR As List(Of Surface3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                          Optional ByVal Loffset As Double = 0, Optional ByVal Istart1 As Integer = -1, Optional ByVal Iend2 As Integer = -1)
            ' iExc indexes SUR, the same list whose first entry serves as the ground surface in
            ' the call below.
            Dim iExc As Integer = WP(WP_Index).ReturnRelatedExcavationSurfaceIndex(SUR)
            If iExc < 0 Then Exit Sub
            Dim WS As MOD_WallPerimeters.WallSegment = WP(WP_Index).SEGS(WS_Index)
            ' Arch is indexed by the same station index as MyWaler.x, and Loffset, Istart1 and
            ' Iend2 are passed through so the factors are computed over the range that is then
            ' scaled.
            Dim Arch() As Double = ArchingAnalysisWithSurfaces3D(MyN, SUR(0), SUR(iExc), WS, NN, NV, Loffset, Istart1, Iend2)
            ' Istart1 = -1 clamps to station 0, and Iend2 = -1 runs to the last index of
            ' MyWaler.x. Example: with 11 stations and both defaults, i runs 0..10; with Istart1 =
            ' 3 and Iend2 = 7, only stations 3..7 change.
            Dim i1 As Integer = Math.Max(Istart1, 0)
            Dim i2 As Integer = MyWaler.x.GetUpperBound(0)
            If Iend2 > -1 Then i2 = Iend2
            ' Arch must have an entry for every index up to i2. Each call multiplies the stored
            ' loads again, so calling twice for the same stage applies the factors twice.
            For i As Integer = i1 To i2
                MyWaler.RES(MyN).wi(i) *= Arch(i)
                MyWaler.RES(MyN).wj(i) *= Arch(i)
            Next
        End Sub

        ''' <summary>
        ''' Writes the loading patterns as one GENNAME element holding a WaleLoadingPattern element
        ''' per pattern, read back by ReadWaleLoadingPatternsXML.
        ''' </summary>
        Public Shared Sub WriteWaleLoadingPatternsToXML(ByRef wn As Xml.XmlWriter, ByVal GENNAME As String, ByVal ID As String, ByRef L As List(Of WaleLoadingPattern))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            ' The counter starts at -1 so the first pattern gets ID 0. IDs are only list
            ' positions; the reader ignores them and relies on document order.
            Dim i As Integer = -1
            For Each hs As WaleLoadingPattern In L
                i += 1
                wn.WriteStartElement("WaleLoadingPattern")
                wn.WriteAttributeString("ID", i)
                wn.WriteElementString("DSindex", hs.DSindex)
                wn.WriteElementString("SPindex", hs.SPindex)
                wn.WriteElementString("L1", hs.L1)
                wn.WriteElementString("L2", hs.L2)
                wn.WriteEndElement()
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' L is cleared first and gets one pattern per child element, in document order.
        ''' </summary>
        Public Shared Sub ReadWaleLoadingPatternsXML(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of WaleLoadingPattern))
            ' Clearing first means L ends up holding exactly the patterns in wn, each built from
            ' the child nodes of one element.
            L.Clear()
            For Each X As Xml.XmlNode In wn
                Dim hs As New WaleLoadingPattern
                ' Fields missing from an element keep the values a new WaleLoadingPattern starts
                ' with.
                ReadWaleLoadingPatternXML(X.ChildNodes, hs)
                L.Add(hs)
            Next
        End Sub
        ''' <summary>
        ''' Writes the four location fields as child elements of one GENNAME element with an ID
        ''' attribute; ReadHYDwaleLocationDataToXML takes that element's child nodes.
        ''' </summary>
        Public Shared Sub WriteHYDwaleLocationDataToXML(ByRef wn As Xml.XmlWriter, ByVal GENNAME As String, ByVal ID As String, ByRef h As HYDwaleLocationData)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("OptLocateFromEnd", h.OptLocateFromEnd)
            wn.WriteElementString("IsOnlyJoint", h.IsOnlyJoint)
            wn.WriteElementString("xStart", h.xStart)
            wn.WriteElementString("Lhyd", h.Lhyd)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' h is not reset first, so any field absent from wn keeps whatever value h already had.
        ''' </summary>
        Public Shared Sub ReadHYDwaleLocationDataToXML(ByRef wn As Xml.XmlNodeList, ByRef h As HYDwaleLocationData)
            For Each X As Xml.XmlNode In wn
                Select Case X.LocalName
                    Case "OptLocateFromEnd" : h.OptLocateFromEnd = X.InnerText
                    Case "IsOnlyJoint" : h.IsOnlyJoint = X.InnerText
                    Case "xStart" : h.xStart = X.InnerText
                    Case "Lhyd" : h.Lhyd = X.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes a hydraulic wale segment; its two end nodes as NN1.X ... NN2.Z.
        ''' </summary>
        Public Shared Sub WriteHYDsegToXML(ByRef wn As Xml.XmlWriter, ByVal GENNAME As String, ByVal ID As String, ByRef h As HYDwaleSEG)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Type", h.Type)
            wn.WriteElementString("L1", h.L1)
            wn.WriteElementString("L2", h.L2)
            ' Each end node is split into three components whose dotted element names must match
            ' the Case labels in ReadHYDsegToXML exactly.
            wn.WriteElementString("NN1.X", h.NN1.X)
            wn.WriteElementString("NN1.Y", h.NN1.Y)
            wn.WriteElementString("NN1.Z", h.NN1.Z)
            wn.WriteElementString("NN2.X", h.NN2.X)
            wn.WriteElementString("NN2.Y", h.NN2.Y)
            wn.WriteElementString("NN2.Z", h.NN2.Z)
            wn.WriteElementString("JointStart_Free", h.JointStart_Free)
            wn.WriteElementString("JointEnd_Free", h.JointEnd_Free)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' As with the location data, fields not present in wn leave the existing values of h
        ''' unchanged.
        ''' </summary>
        Public Shared Sub ReadHYDsegToXML(ByRef wn As Xml.XmlNodeList, ByRef h As HYDwaleSEG)
            For Each X As Xml.XmlNode In wn
                Select Case X.LocalName
                    Case "Type" : h.Type = X.InnerText
                    Case "L1" : h.L1 = X.InnerText
                    Case "L2" : h.L2 = X.InnerText
                    Case "NN1.X" : h.NN1.X = X.InnerText
                    Case "NN1.Y" : h.NN1.Y = X.InnerText
                    Case "NN1.Z" : h.NN1.Z = X.InnerText
                    Case "NN2.X" : h.NN2.X = X.InnerText
                    Case "NN2.Y" : h.NN2.Y = X.InnerText
                    Case "NN2.Z" : h.NN2.Z = X.InnerText
                    Case "JointStart_Free" : h.JointStart_Free = X.InnerText
                    Case "JointEnd_Free" : h.JointEnd_Free = X.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Reads one WaleLoadingPattern element's children; the element's ID attribute is never
        ''' consulted.
        ''' </summary>
        Public Shared Sub ReadWaleLoadingPatternXML(ByRef wn As Xml.XmlNodeList, ByRef hs As WaleLoadingPattern)


            For Each X As Xml.XmlNode In wn
                Select Case X.LocalName
                    Case "DSindex"
                        hs.DSindex = X.InnerText
                    Case "SPindex"
                        hs.SPindex = X.InnerText
                    Case "L1"
                        hs.L1 = X.InnerText
                    Case "L2"
                        hs.L2 = X.InnerText
                End Select


            Next

        End Sub

        Public Sub CopyTo(ByRef WS2 As WaleSegment, OptionCopyTag As Boolean, ByRef P3 As Project3D_Deep)
            ' An empty Tag is replaced by a single space on the source itself, matching what
            ' ToString does before writing the tag on its own line, so a copied tag is never
            ' empty.
            If Tag = "" Then
                Tag = " "
            End If

            ' With OptionCopyTag, whatever object the caller passed in WS2 is replaced by a new
            ' segment carrying the source Tag. Otherwise an existing WS2 keeps its own Tag, and a
            ' new one is created only when WS2 is Nothing.
            If OptionCopyTag = True Then
                WS2 = New WaleSegment(False, P3)
                WS2.Tag = Tag
            Else
                If WS2 Is Nothing Then
                    WS2 = New WaleSegment(True, P3)
                Else
                    'do not change the tag
                End If
            End If

            Dim I As Integer
            Dim UP As Integer

            ' A Nothing IsActive throws here and is treated as an upper bound of -1.
            Try
                UP = IsActive.GetUpperBound(0)
            Catch ex As Exception
                UP = -1
            End Try
            ' ReDim Preserve resizes WS2.IsActive to the source length before the values are
            ' overwritten. In the -1 case it is cut to one element that keeps WS2's former first
            ' value, or False if it had none.
            If UP >= 0 Then
                ReDim Preserve WS2.IsActive(UP)
                For I = 0 To UP
                    WS2.IsActive(I) = IsActive(I)
                Next
            Else
                ReDim Preserve WS2.IsActive(0)
            End If

            WS2.Name = Name
            WS2.WP_Index = WP_Index
            WS2.SP_Index = SP_Index
            WS2.WS_Index = WS_Index

            WS2.ConnectionTypeToEndWaler = ConnectionTypeToEndWaler
            WS2.ConnectionTypeToStartWaler = ConnectionTypeToStartWaler

            WS2.WL_Index = WL_Index
            WS2.UseWallSegment = UseWallSegment
            WS2.Z = Z
            WS2.AutoZ = AutoZ

            ' The end points go through clone, while most other members below are assigned
            ' directly.
            WS2.StartPT = StartPT.clone
            WS2.EndPT = EndPT.clone

            WS2.RM1 = RM1
            WS2.RV1 = RV1
            WS2.RP1 = RP1
            WS2.RM2 = RM2
            WS2.RV2 = RV2
            WS2.RP2 = RP2
            WS2.UserActive = UserActive
            WS2.nNodes = nNodes

            WS2.StartWalerIndex = StartWalerIndex
            WS2.EndWalerIndex = EndWalerIndex
            WS2.StartWalerTag = StartWalerTag
            WS2.EndWalerTag = EndWalerTag

            WS2.LoadAnalysisMode = LoadAnalysisMode

            WS2.VerticalSpacingOption = VerticalSpacingOption
            WS2.VerticalSpacingUser = VerticalSpacingUser
            WS2.LpinOffsetStart = LpinOffsetStart
            WS2.LpinOffsetEnd = LpinOffsetEnd


            WS2.UseLoadingPatters = UseLoadingPatters
            ' Each pattern is rebuilt as a new WaleLoadingPattern field by field, so the two
            ' segments never hold the same pattern objects. A Nothing source list leaves the
            ' copy's list empty.
            WS2.LoadingPatterns.Clear()
            If LoadingPatterns Is Nothing Then

            Else
                UP = LoadingPatterns.Count - 1

                For Each W In LoadingPatterns
                    Dim NewW As New WaleLoadingPattern
                    NewW.DSindex = W.DSindex
                    NewW.L1 = W.L1
                    NewW.L2 = W.L2
                    NewW.SPindex = W.SPindex
                    WS2.LoadingPatterns.Add(NewW)
                Next

            End If
            WS2.WalerSectionType = WalerSectionType

            WS2.IsCapBeam = IsCapBeam

            ' Both HYDcomponents lists must be non-Nothing here. Each component enters the copy
            ' through its own clone.
            WS2.HYDcomponents.Clear()
            For Each H In HYDcomponents
                WS2.HYDcomponents.Add(H.clone)
            Next

            WS2.EndJointUseMainType = EndJointUseMainType
            WS2.FrictionReductionMode = FrictionReductionMode
            WS2.deltaInterface = deltaInterface

            ' MC_L items are added as they are, not cloned.
            WS2.MC_L.Clear()
            If MC_L Is Nothing Then
            Else
                WS2.MC_L.AddRange(MC_L)
            End If

            WS2.ConnectToBracingLine = ConnectToBracingLine
            WS2.ConnectedBracingLineTag = ConnectedBracingLineTag
            ' Copy_Node3D takes the source first and the destination second.
            Copy_Node3D(X_END, WS2.X_END)
            Copy_Node3D(X_START, WS2.X_START)

            WS2.UseCustomAngle = UseCustomAngle
            WS2.CustomAngle = CustomAngle
            WS2.StartFixPointType = StartFixPointType
            WS2.EndFixPointType = EndFixPointType

            WS2.EndConnectionIsLoadedFromPreviousWaler = EndConnectionIsLoadedFromPreviousWaler
            WS2.StartConnectionIsLoadedFromPreviousWaler = StartConnectionIsLoadedFromPreviousWaler

            WS2.ExtendEndToWalerTag = ExtendEndToWalerTag
            WS2.ExtendStartToWalerTag = ExtendStartToWalerTag
            WS2.ExtendWalerEndType = ExtendWalerEndType
            WS2.ExtendWalerStartType = ExtendWalerStartType

            WS2.StrutPositionAnalysis = StrutPositionAnalysis
            WS2.ConnectionStartIsFixed = ConnectionStartIsFixed
            WS2.ConnectionEndIsFixed = ConnectionEndIsFixed

            WS2.OffsetFromWallType = OffsetFromWallType
            WS2.OffsetFromWall = OffsetFromWall



        End Sub

        ''' <summary>
        ''' The NewW built here is replaced inside CopyTo, because OptionCopyTag = True makes CopyTo
        ''' assign a fresh segment to the ByRef argument. Every clone keeps its source's Tag, and
        ''' list order is preserved.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of WaleSegment), ByRef P3 As Project3D_Deep) As List(Of WaleSegment)
            Dim L2 As New List(Of WaleSegment)
            For Each W In L
                Dim NewW As New WaleSegment(False, P3)
                W.CopyTo(NewW, True, P3)
                L2.Add(NewW)
            Next
            Return L2
        End Function

        ''' <summary>
        ''' Fields are joined with DIVS, and each group ends with vbNewLine. A reader must follow
        ''' the same block order and the same MyVER thresholds to parse the text back. For example,
        ''' MyVER = 11.004 stops after the loading-pattern block.
        ''' </summary>
        Public Function ToString(ByVal DIVS As String, ByRef MyVER As Double) As String
            Dim OUT As String = Me.Name & DIVS & Me.Z & DIVS & _
                Me.UseWallSegment & DIVS & _
                Me.SP_Index & DIVS & _
                Me.WL_Index & DIVS & _
                Me.WP_Index & DIVS & _
                Me.WS_Index & DIVS

            OUT &= Me.AutoZ & DIVS & _
                Me.N1() & DIVS & _
                Me.N2() & DIVS

            OUT &= Me.RM1 & DIVS & _
                Me.RM2 & DIVS & _
                Me.RP1 & DIVS & _
                Me.RV1 & DIVS & _
                Me.RV2 & vbNewLine

            OUT &= Me.UserActive & vbNewLine

            Dim nn As Integer
            ' A Nothing IsActive writes -1 and no value lines. Otherwise the upper bound is
            ' written, not the count, so three flags give "2" followed by three lines.
            Try
                nn = Me.IsActive.GetUpperBound(0)
            Catch ex As Exception
                nn = -1
            End Try
            OUT &= nn & vbNewLine
            If nn >= 0 Then
                For I = 0 To nn
                    OUT &= Me.IsActive(I) & vbNewLine
                Next
            End If
            ' Every check uses >=, so a block added at one threshold appears in every later
            ' format, always in the position fixed here.
            If MyVER >= 11.003 Then
                OUT &= Me.StartWalerIndex & DIVS & Me.EndWalerIndex & vbNewLine
            End If
            If MyVER >= 11.004 Then
                OUT &= Me.UseLoadingPatters & vbNewLine
                nn = -1
                If Me.LoadingPatterns Is Nothing Then

                Else
                    ' Both a Nothing list and an empty list write -1, followed by no pattern
                    ' lines.
                    nn = Me.LoadingPatterns.Count - 1

                End If

                OUT &= nn & vbNewLine

                If nn >= 0 Then
                    For I = 0 To nn
                        OUT &= Me.LoadingPatterns(I).DSindex & DIVS & Me.LoadingPatterns(I).L1 & DIVS & Me.LoadingPatterns(I).L2 & DIVS & Me.LoadingPatterns(I).SPindex & vbNewLine
                    Next
                End If
            End If

            If MyVER >= 11.008 Then
                OUT &= Me.VerticalSpacingOption & DIVS & Me.VerticalSpacingUser & vbNewLine
            End If

            If MyVER >= 12.43 Then
                OUT &= Me.WalerSectionType & vbNewLine
                nn = -1
                If Me.HYDcomponents Is Nothing Then

                Else
                    nn = Me.HYDcomponents.Count - 1

                End If

                OUT &= nn & vbNewLine

                If nn >= 0 Then
                    For I = 0 To nn
                        ' Each component appends its own text using the same MyVER and DIVS.
                        OUT &= Me.HYDcomponents(I).ToString(MyVER, DIVS)
                    Next
                End If

            End If

            If MyVER >= 12.45 Then
                OUT &= Me.LpinOffsetEnd & DIVS & Me.LpinOffsetStart & vbNewLine
            End If

            If MyVER >= 12.51 Then
                OUT &= Me.EndJointUseMainType & vbNewLine
            End If

            If MyVER >= 12.55 Then
                OUT &= Me.IsCapBeam & vbNewLine
            End If

            If MyVER >= 12.62 Then
                ' Unlike IsActive and the pattern lists, MC_L writes its count: three items give
                ' "3" followed by three lines.
                OUT &= Me.MC_L.Count & vbNewLine

                If Me.MC_L.Count > 0 Then
                    For I = 0 To Me.MC_L.Count - 1
                        OUT &= Me.MC_L(I) & vbNewLine
                    Next
                End If
            End If

            If MyVER >= 17.03 Then
                OUT &= Me.FrictionReductionMode & DIVS & Me.deltaInterface & vbNewLine
            End If

            If MyVER >= 17.07 Then
                OUT &= Me.LoadAnalysisMode & vbNewLine
            End If
            If MyVER >= 17.12 Then

                OUT &= Me.ConnectToBracingLine & vbNewLine
                ' Empty tags are replaced by a space on the segment itself, so calling ToString
                ' can change ConnectedBracingLineTag and Tag. The tag line is therefore never
                ' blank.
                If Me.ConnectedBracingLineTag = "" Then Me.ConnectedBracingLineTag = " "
                OUT &= Me.ConnectedBracingLineTag & vbNewLine
                ' X_START is written before X_END, while CopyTo copies them in the opposite order;
                ' only this text order matters to a reader.
                OUT &= D3_NodeToString(X_START, DIVS)
                OUT &= D3_NodeToString(X_END, DIVS)

            End If

            If MyVER >= 17.15 Then
                If Me.Tag = "" Then Me.Tag = " "
                OUT &= Me.Tag & vbNewLine
            End If

            If MyVER >= 17.18 Then
                OUT &= Me.UseCustomAngle & DIVS & Me.CustomAngle & vbNewLine
            End If
            If MyVER >= 17.2 Then
                OUT &= Me.ConnectionTypeToStartWaler & DIVS & Me.ConnectionTypeToEndWaler & vbNewLine
            End If

            ' This is the last block; everything is returned as one string, with no trailing
            ' separator beyond the final vbNewLine.
            If MyVER >= 20.06 Then
                OUT &= Me.StartFixPointType & DIVS & Me.EndFixPointType & vbNewLine
            End If

            Return OUT

        End Function

    End Class

End Module
End Namespace
