' Reads and writes XML for three types of the segmental lining module: a tunnel boring machine
' profile, sets of load combination factors, and tunnel gasket results. Each ReadXML walks the
' child nodes and copies each node's inner text into the field of the same name, and each
' WriteToXML emits one element per field. Load combinations get tags such as "SEGLOADC_3" from a
' shared counter. The list writer stores that counter and the list reader restores it, so tags
' created after a load continue the saved numbering. Both classes with tags also offer linear
' lookups of an item, or its index, by tag.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining

    Partial Public Class TBMprofile

        ''' <summary>
        ''' Sets fields by matching each node's local name to a field name, so node order does not
        ''' matter. Unknown names are ignored, and fields with no matching node keep their current
        ''' values. If a name repeats, the last node wins. The text is converted implicitly to each
        ''' field's type, so the element names, including "BreaktrhoughTorque", must be written
        ''' exactly as listed here.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case Is = "Name"
                        Name = x.InnerText
                    Case Is = "TAG"
                        TAG = x.InnerText
                    Case Is = "Manufacturer"
                        Manufacturer = x.InnerText
                    Case Is = "NumberOfPads"
                        NumberOfPads = x.InnerText
                    Case Is = "ForcePerPadShoe"
                        ForcePerPadShoe = x.InnerText
                    Case Is = "MaxPadThrust"
                        MaxPadThrust = x.InnerText
                    Case Is = "EffectiveRamShoeWidth"
                        EffectiveRamShoeWidth = x.InnerText
                    Case Is = "EffectiveRamShoeHeight"
                        EffectiveRamShoeHeight = x.InnerText
                    Case Is = "PadArea"
                        PadArea = x.InnerText
                    Case Is = "AppliedPressureUnderPadArea"
                        AppliedPressureUnderPadArea = x.InnerText
                    Case Is = "EccentricitySegmentToRamShoe"
                        EccentricitySegmentToRamShoe = x.InnerText
                    Case Is = "EccentricitySegmentToBearingArea"
                        EccentricitySegmentToBearingArea = x.InnerText
                    Case Is = "EccentricityMaxSegmentAndRamShoeContactArea"
                        EccentricityMaxSegmentAndRamShoeContactArea = x.InnerText
                    Case Is = "MyUnitSystem"
                        MyUnitSystem = x.InnerText
                    Case Is = "TBMdiameter"
                        TBMdiameter = x.InnerText
                    Case Is = "ExcavationDiameter"
                        ExcavationDiameter = x.InnerText
                    Case Is = "HasEPB"
                        HasEPB = x.InnerText
                    Case Is = "EPBpressure"
                        EPBpressure = x.InnerText
                    Case Is = "NominalTorque"
                        NominalTorque = x.InnerText
                    Case Is = "BreaktrhoughTorque"
                        BreaktrhoughTorque = x.InnerText
                    Case Is = "TotalLength"
                        TotalLength = x.InnerText
                    Case Is = "ShieldLength"
                        ShieldLength = x.InnerText
                    Case Is = "RamShoeOutsideWidth"
                        RamShoeOutsideWidth = x.InnerText
                    Case Is = "RamShoeInnerWidth"
                        RamShoeInnerWidth = x.InnerText
                    Case Is = "RamShoeThickness"
                        RamShoeThickness = x.InnerText
                    Case Is = "mFriction"
                        mFriction = x.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Linear search that returns the first profile whose TAG equals the given tag, so with
        ''' duplicate tags the earlier entry wins. It returns Nothing for a null list, an empty list
        ''' or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of TBMprofile), ByRef TAG_TO_MATCH As String) As TBMprofile
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each mitem As TBMprofile In L
                If mitem.TAG = TAG_TO_MATCH Then Return mitem
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Index form of ReturnFromTag. The counter starts at -1 and is incremented before the
        ''' comparison, so a match on the first element returns 0. It returns -1 for a null list, an
        ''' empty list or no match, so callers should test for -1 before indexing.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of TBMprofile), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim counter As Integer = -1
            For Each mitem As TBMprofile In L
                counter += 1
                If mitem.TAG = TAG_TO_MATCH Then Return counter
            Next
            Return -1
        End Function

    End Class
    Public Class SegmentalLiningLoadComb
        ''' <summary>
        ''' Shared by all instances and advanced only by GetNextTag. Because it starts at -1, the
        ''' first tag handed out is "SEGLOADC_0". ReadXMLlist overwrites it with the saved value.
        ''' </summary>
        Public Shared CounterNextItem As Integer = -1
        Public IsSLS As Boolean = False
        Public IsEQ As Boolean = False
        ''' <summary>
        ''' These defaults are the same values SetULS assigns, so a combination read from XML with
        ''' missing elements falls back to the static ULS factors.
        ''' </summary>
        Public Name As String = "Static ULS"
        Public DeadLoadFactor As Double = 1.5
        Public GroundPressure As Double = 1.5
        Public ImposedLoad As Double = 1.5
        Public DerailmentCollision As Double = 1.5
        Public HandlingLoad As Double = 5
        Public TBMramShoe As Double = 1.2
        Public EQ As Double = 0
        Public TAG As String
        ''' <summary>
        ''' Passing False leaves TAG as Nothing and does not advance the shared counter. Clone and
        ''' ReadXMLlist do this so that copies and loaded items do not use up tag numbers.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = True)
            If SetTag Then
                TAG = GetNextTag()
            End If
        End Sub
        ''' <summary>
        ''' Copies every factor and flag. Unless CloneTag is True, the copy's TAG stays Nothing
        ''' rather than getting a new tag, so a lookup by tag will not find the copy until a tag is
        ''' assigned.
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = False) As SegmentalLiningLoadComb
            Dim mdata As SegmentalLiningLoadComb = New SegmentalLiningLoadComb(False)
            mdata.IsSLS = Me.IsSLS
            mdata.IsEQ = Me.IsEQ
            mdata.Name = Me.Name
            mdata.DeadLoadFactor = Me.DeadLoadFactor
            mdata.GroundPressure = Me.GroundPressure
            mdata.ImposedLoad = Me.ImposedLoad
            mdata.DerailmentCollision = Me.DerailmentCollision
            mdata.HandlingLoad = Me.HandlingLoad
            mdata.TBMramShoe = Me.TBMramShoe
            mdata.EQ = Me.EQ
            If CloneTag Then
                mdata.TAG = Me.TAG
            End If
            Return mdata
        End Function
        ''' <summary>
        ''' The counter is incremented before it is formatted. For example, if CounterNextItem is 4,
        ''' the call sets it to 5 and returns "SEGLOADC_5".
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextItem += 1
            Return "SEGLOADC_" & CounterNextItem
        End Function
        ''' <summary>
        ''' Each preset builds its instance with the default constructor, so every call takes a new
        ''' tag from the shared counter. Calling SetULS twice gives two different tags.
        ''' </summary>
        Public Shared Function SetULS() As SegmentalLiningLoadComb
            Dim mlc As SegmentalLiningLoadComb = New SegmentalLiningLoadComb
            mlc.IsSLS = False
            mlc.IsEQ = False
            mlc.Name = "Static ULS"
            mlc.DeadLoadFactor = 1.5
            mlc.GroundPressure = 1.5
            mlc.ImposedLoad = 1.5
            mlc.DerailmentCollision = 1.5
            mlc.HandlingLoad = 5
            mlc.TBMramShoe = 1.2
            mlc.EQ = 0
            Return mlc
        End Function
        Public Shared Function SetSLS() As SegmentalLiningLoadComb
            Dim mlc As SegmentalLiningLoadComb = New SegmentalLiningLoadComb
            mlc.IsSLS = True
            mlc.IsEQ = False
            mlc.Name = "Static SLS"
            mlc.DeadLoadFactor = 1
            mlc.GroundPressure = 1
            mlc.ImposedLoad = 1.2
            mlc.DerailmentCollision = 1
            mlc.HandlingLoad = 1
            mlc.TBMramShoe = 1
            mlc.EQ = 0
            Return mlc
        End Function
        ''' <summary>
        ''' Both earthquake presets set IsEQ and an EQ factor of 1, and they zero the derailment and
        ''' ram shoe factors. This one keeps the other factors at 1.
        ''' </summary>
        Public Shared Function SetFactorsSeismicMaxDesignEQ() As SegmentalLiningLoadComb
            Dim mlc As SegmentalLiningLoadComb = New SegmentalLiningLoadComb
            mlc.IsSLS = False
            mlc.IsEQ = True
            mlc.Name = "Max. Design Earthquake"
            mlc.DeadLoadFactor = 1
            mlc.GroundPressure = 1
            mlc.ImposedLoad = 1
            mlc.DerailmentCollision = 0
            mlc.HandlingLoad = 1
            mlc.TBMramShoe = 0
            mlc.EQ = 1
            Return mlc
        End Function
        ''' <summary>
        ''' Unlike the maximum case, this preset raises the dead, ground and imposed factors to 1.2
        ''' and also zeroes the handling load.
        ''' </summary>
        Public Shared Function SetFactorsSeismicOperatingDesignEQ() As SegmentalLiningLoadComb
            Dim mlc As SegmentalLiningLoadComb = New SegmentalLiningLoadComb
            mlc.IsSLS = False
            mlc.IsEQ = True
            mlc.Name = "Operating Design Earthquake"
            mlc.DeadLoadFactor = 1.2
            mlc.GroundPressure = 1.2
            mlc.ImposedLoad = 1.2
            mlc.DerailmentCollision = 0
            mlc.HandlingLoad = 0
            mlc.TBMramShoe = 0
            mlc.EQ = 1
            Return mlc
        End Function

        ''' <summary>
        ''' The counter is written before the items so that reading the list back restores the
        ''' numbering. Each item's ID attribute is its zero-based position in the list, not its tag;
        ''' the tag is written inside the item.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SegmentalLiningLoadComb), ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalLiningLoadCombinationList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextItem", CounterNextItem)
            Dim counter As Integer = -1
            For Each mData As SegmentalLiningLoadComb In L
                counter += 1
                mData.WriteToXML(w, counter)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Appends to L without clearing it, so calling it on a list that already has items adds
        ''' the loaded ones after them. Only nodes named "SegmentalLiningLoadCombination", the
        ''' default name in WriteToXML, become items.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of SegmentalLiningLoadComb))
            For Each xnode As XmlNode In wn
                Dim gKey As String = xnode.LocalName
                Select Case gKey
                    Case Is = "CounterNextItem"
                        ' After this, new combinations continue from the saved number. For
                        ' example, a saved value of 7 makes the next GetNextTag return
                        ' "SEGLOADC_8". Items do not touch the counter, so it does not matter
                        ' where this element appears among them.
                        CounterNextItem = xnode.InnerText
                    Case Is = "SegmentalLiningLoadCombination"
                        ' SetTag is False so that loading does not advance the counter; the item's
                        ' tag comes from its own TAG element instead.
                        Dim mdata As SegmentalLiningLoadComb = New SegmentalLiningLoadComb(False)
                        mdata.ReadXML(xnode.ChildNodes)
                        L.Add(mdata)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Booleans and Doubles are written through implicit string conversion, and ReadXML
        ''' converts the text back the same way. The element names here must stay identical to the
        ''' Case labels in ReadXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalLiningLoadCombination")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("IsSLS", IsSLS)
            w.WriteElementString("IsEQ", IsEQ)
            w.WriteElementString("Name", Name)
            w.WriteElementString("DeadLoadFactor", DeadLoadFactor)
            w.WriteElementString("GroundPressure", GroundPressure)
            w.WriteElementString("ImposedLoad", ImposedLoad)
            w.WriteElementString("DerailmentCollision", DerailmentCollision)
            w.WriteElementString("HandlingLoad", HandlingLoad)
            w.WriteElementString("TBMramShoe", TBMramShoe)
            w.WriteElementString("EQ", EQ)
            w.WriteElementString("TAG", TAG)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Factors whose elements are missing keep their previous values. For a new item built by
        ''' ReadXMLlist, these are the static ULS defaults; for example, a missing HandlingLoad
        ''' element leaves the factor at 5.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each wsubNode As XmlNode In wn
                Select Case wsubNode.LocalName
                    Case Is = "IsSLS"
                        IsSLS = wsubNode.InnerText
                    Case Is = "IsEQ"
                        IsEQ = wsubNode.InnerText
                    Case Is = "Name"
                        Name = wsubNode.InnerText
                    Case Is = "DeadLoadFactor"
                        DeadLoadFactor = wsubNode.InnerText
                    Case Is = "GroundPressure"
                        GroundPressure = wsubNode.InnerText
                    Case Is = "ImposedLoad"
                        ImposedLoad = wsubNode.InnerText
                    Case Is = "DerailmentCollision"
                        DerailmentCollision = wsubNode.InnerText
                    Case Is = "HandlingLoad"
                        HandlingLoad = wsubNode.InnerText
                    Case Is = "TBMramShoe"
                        TBMramShoe = wsubNode.InnerText
                    Case Is = "EQ"
                        EQ = wsubNode.InnerText
                    Case Is = "TAG"
                        TAG = wsubNode.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Linear search that returns the first combination with the given tag, or Nothing when the
        ''' list is null or empty or no tag matches.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of SegmentalLiningLoadComb), ByRef TAG_TO_MATCH As String) As SegmentalLiningLoadComb
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each mitem As SegmentalLiningLoadComb In L
                If mitem.TAG = TAG_TO_MATCH Then Return mitem
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Zero-based index of the first combination with the given tag. It returns -1 when the
        ''' list is null or empty or no tag matches.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of SegmentalLiningLoadComb), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim counter As Integer = -1
            For Each mitem As SegmentalLiningLoadComb In L
                counter += 1
                If mitem.TAG = TAG_TO_MATCH Then Return counter
            Next
            Return -1
        End Function

    End Class
    Partial Public Class TunnelGasketResults
        Public BoltTension As Double
        Public BoltShear As Double
        Public BoltTallow As Double
        Public BoltStressCheck As Double
        Public F0, dxRelax, Frelax, gap, offset, relaxPercent, MaxPressure, LF As Double
        ''' <summary>
        ''' Starts as an empty list, so the Count test in WriteToXML can run without a null check.
        ''' </summary>
        Public BurstRes As New List(Of TunnelGaksetBurstingResults)
        Public MyXML As MyXML_Result = New MyXML_Result
        ''' <summary>
        ''' Writes the scalar results in a fixed order, then two optional blocks. The equation
        ''' record is written under the ID "Equations" only when MyXML is set, and the bursting list
        ''' is written only when it has entries. Either element can therefore be absent from the
        ''' output.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelGasketResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("BoltTension", BoltTension)
            w.WriteElementString("BoltShear", BoltShear)
            w.WriteElementString("BoltTallow", BoltTallow)
            w.WriteElementString("BoltStressCheck", BoltStressCheck)
            w.WriteElementString("F0", F0)
            w.WriteElementString("dxRelax", dxRelax)
            w.WriteElementString("Frelax", Frelax)
            w.WriteElementString("gap", gap)
            w.WriteElementString("offset", offset)
            w.WriteElementString("relaxPercent", relaxPercent)
            w.WriteElementString("MaxPressure", MaxPressure)
            w.WriteElementString("LF", LF)
            ' MyXML is created with the object but is a public field that can be set to Nothing,
            ' so it is checked before saving.
            If MyXML IsNot Nothing Then
                MyXML.SaveToXML(w, "Equations", "MyXML")
            End If
            If BurstRes.Count > 0 Then
                TunnelGaksetBurstingResults.WriteXMLlist(w, BurstRes, "Bursting", "BurstRes")
            End If
            w.WriteEndElement()
        End Sub

    End Class


End Module
End Namespace
