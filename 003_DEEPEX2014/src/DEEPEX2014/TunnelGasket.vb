' Describes a tunnel gasket by its identity fields, a width and two families of curves, each curve
' tied to an offset, and moves it to and from XML. TunnelGasket owns both curve lists, deep-copies
' them in Clone, and hands their XML and unit scaling to TunnelGasketGapDiagram. A shared counter
' issues GASK_n tags; it is saved with gasket lists and restored on load, so new tags continue
' after the loaded ones. Loading a single gasket file reads the unit system stored in it and, when
' that differs from Project3D.GeneralInfo.UnitSystem, rescales every value through ModifyUnits.
' The diagram class also answers lookups by picking the two curves whose offsets bracket a
' requested offset and combining their readings.
Imports System.Xml
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Public Module MOD_TunnelGasket

#Region " TunnelGasket "

    Public Class TunnelGasket

        ''' <summary>
        ''' Shared by every instance, and the only source of tag numbers; ReadXMLlist overwrites it
        ''' from saved data.
        ''' </summary>
        Public Shared CounterNextItem As Integer = 0
        Public Name As String
        Public Manufacturer As String
        Public webSite As String
        Public TAG As String
        Public describe As String
        ''' <summary>
        ''' ModifyUnits multiplies this in place, so after a conversion it holds the project's
        ''' length unit, not necessarily millimetres.
        ''' </summary>
        Public WidthMM As Double 'mm 
        ''' <summary>
        ''' Each entry is one curve at its own OffsetMM; the bracketing lookups expect the entries
        ''' in ascending offset order.
        ''' </summary>
        Public GapDiagrams As List(Of TunnelGasketGapDiagram)
        Public WaterTightnessDiagrams As List(Of TunnelGasketGapDiagram)

        ''' <summary>
        ''' A tag is assigned only on request; the loaders pass False so they take the tag from the
        ''' file instead of using up a counter number.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            Me.GapDiagrams = New List(Of TunnelGasketGapDiagram)
            Me.WaterTightnessDiagrams = New List(Of TunnelGasketGapDiagram)
            If SetTag Then Me.TAG = GetNextTag()
        End Sub

        ''' <summary>
        ''' The counter is incremented before use, so a counter of 0 yields GASK_1 and leaves the
        ''' counter at 1.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextItem += 1
            Return "GASK_" & CounterNextItem
        End Function

        ''' <summary>
        ''' With CopyTags False the copy gets a fresh tag, so it can sit in the same list as the
        ''' original without ReturnFromTag confusing the two.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyTags As Boolean = True) As TunnelGasket
            Dim Q As New TunnelGasket(False)
            Q.Name = Me.Name
            Q.Manufacturer = Me.Manufacturer
            Q.webSite = Me.webSite
            Q.describe = Me.describe
            Q.WidthMM = Me.WidthMM
            If CopyTags Then
                Q.TAG = Me.TAG
            Else
                Q.TAG = GetNextTag()
            End If
            For Each MyGap As TunnelGasketGapDiagram In Me.GapDiagrams
                Q.GapDiagrams.Add(MyGap.Clone)
            Next
            For Each MyDiagr As TunnelGasketGapDiagram In Me.WaterTightnessDiagrams
                Q.WaterTightnessDiagrams.Add(MyDiagr.Clone)
            Next
            Return Q
        End Function

        Public Sub SaveToFile(ByVal myFile1 As String)
            Try
                ' Any failure here, such as a file that does not exist yet, is swallowed so saving
                ' still proceeds.
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception
            End Try
            Dim w As New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            w.WriteStartDocument(True)
            ' The root element is named GasketFile, which is the path GetFromXMLfile queries when
            ' reading the file back.
            WriteToXML(w, "Data", "GasketFile")
            w.WriteEndDocument()
            w.Close()
        End Sub

        ''' <summary>
        ''' Returns Nothing when the file has no GasketFile element; if several are present, only
        ''' the last one is returned.
        ''' </summary>
        Public Shared Function GetFromXMLfile(ByRef FileToOpen As String) As TunnelGasket
            ' Clears the shared IsCalculated flag, because a newly loaded gasket invalidates
            ' earlier results.
            IsCalculated = False
            Dim MyTunnelGasket As TunnelGasket = Nothing
            Dim FileLocationInput As String
            FileLocationInput = FileToOpen.Substring(0, FileToOpen.Length - 5)
            Dim wnGas As XmlNodeList = ReturnXmlNodeList(FileToOpen, "/GasketFile")
            ' Stays 0 if the file has no UnitSystem element, and 0 is then treated as the file's
            ' unit system in the comparison below.
            Dim MyUnitSystem As Integer
            For Each node As XmlNode In wnGas
                Select Case node.LocalName
                    Case "GasketFile"
                        MyTunnelGasket = New TunnelGasket(False)
                        ' ReadXML must run first because it is what fills MyUnitSystem through its
                        ' ByRef parameter.
                        MyTunnelGasket.ReadXML(node.ChildNodes, MyUnitSystem)
                        If MyUnitSystem <> Project3D.GeneralInfo.UnitSystem Then
                            Dim myU As UnitConversion = DetermineUnitConvertor(MyUnitSystem, Project3D.GeneralInfo.UnitSystem)
                            ' The target system goes first and the file's system second, matching
                            ' the MyU and MyU1 order ModifyUnits expects.
                            MyTunnelGasket.ModifyUnits(myU, True, Project3D.GeneralInfo.UnitSystem, MyUnitSystem)
                        End If
                End Select
            Next
            Return MyTunnelGasket
        End Function

        ''' <summary>
        ''' Writes the project's current unit system rather than one kept on the gasket, so the
        ''' values must already be in project units. Numbers are converted to text implicitly.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelGasket")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("UnitSystem", Project3D.GeneralInfo.UnitSystem)
            w.WriteElementString("Manufacturer", Me.Manufacturer)
            w.WriteElementString("website", Me.webSite)
            w.WriteElementString("describe", Me.describe)
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("WidthMM", Me.WidthMM)
            TunnelGasketGapDiagram.WriteXMLlist(w, Me.GapDiagrams, "List", "GapDiagrams")
            TunnelGasketGapDiagram.WriteXMLlist(w, Me.WaterTightnessDiagrams, "List", "WaterTightnessDiagrams")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Unknown element names are ignored and missing ones leave the field unchanged. The file's
        ''' unit system is passed back through MyUnitSystem.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList, Optional ByRef MyUnitSystem As Integer = 0)
            For Each nodeL As Xml.XmlNode In wn
                Select Case nodeL.LocalName
                    Case "Name" : Me.Name = nodeL.InnerText
                    Case "UnitSystem" : MyUnitSystem = nodeL.InnerText
                    Case "Manufacturer" : Me.Manufacturer = nodeL.InnerText
                    Case "website" : Me.webSite = nodeL.InnerText
                    Case "describe" : Me.describe = nodeL.InnerText
                    Case "TAG" : Me.TAG = nodeL.InnerText
                    ' The culture that wrote the file may have used a comma as decimal separator.
                    Case "WidthMM" : Me.WidthMM = Double.Parse(nodeL.InnerText.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
                    ' ReadXMLlist assigns a new list through ByRef, so any diagrams already in
                    ' these lists are replaced, not merged.
                    Case "GapDiagrams" : TunnelGasketGapDiagram.ReadXMLlist(nodeL.ChildNodes, Me.GapDiagrams)
                    Case "WaterTightnessDiagrams" : TunnelGasketGapDiagram.ReadXMLlist(nodeL.ChildNodes, Me.WaterTightnessDiagrams)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Each gasket's ID is its zero-based position in L. The counter is written ahead of the
        ''' items so a reader restores it along with them.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TunnelGasket), ByRef ID As String, Optional ByVal GENNAME As String = "TunnelGasketGapDiagramList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextItem", CounterNextItem)
            Dim myID As Integer = -1
            For Each obj As TunnelGasket In L
                myID += 1
                obj.WriteToXML(w, myID)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' L is always replaced by a new list, even when wn has no gasket elements.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelGasket))
            L = New List(Of TunnelGasket)
            For Each nodeL As Xml.XmlNode In wn
                Select Case nodeL.LocalName
                    ' Restoring the counter lets GetNextTag continue from the saved value; for
                    ' example, a saved 4 makes the next tag GASK_5.
                    Case "CounterNextItem" : CounterNextItem = nodeL.InnerText
                    ' Only elements with the default name written by WriteToXML are read; gaskets
                    ' written under another GENNAME are skipped.
                    Case "TunnelGasket"
                        Dim MyTunnelGasket As New TunnelGasket(False)
                        MyTunnelGasket.ReadXML(nodeL.ChildNodes)
                        L.Add(MyTunnelGasket)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Loads a built-in gasket whose numbers are all expressed in unit system 2, then converts
        ''' them to MyI's system. TAG is left unchanged. Both lists are cleared first, so repeated
        ''' calls do not stack curves.
        ''' </summary>
        Public Sub SetDefault(ByRef MyI As ProjectInformation)
            Me.Name = "HD20155A Mono Type EPDM"
            Me.Manufacturer = "HD"
            Me.WidthMM = 33.0 'mm
            Dim myGap As TunnelGasketGapDiagram
            Me.WaterTightnessDiagrams.Clear()
            'HD20155A Water Tightness
            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            ' Four water-tightness curves follow, at offsets 0, 5, 10 and 15, each with five
            ' points whose Y falls as X rises.
            myGap.OffsetMM = 0.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 50.0})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 46.0})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 26.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 15.0})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 9.0})
            Me.WaterTightnessDiagrams.Add(myGap)
            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            myGap.OffsetMM = 5.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 49.0})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 38.0})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 22.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 11.5})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 7.5})
            Me.WaterTightnessDiagrams.Add(myGap)
            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            myGap.OffsetMM = 10.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 47.0})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 31.0})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 20.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 9.8})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 5.0})
            Me.WaterTightnessDiagrams.Add(myGap)
            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            myGap.OffsetMM = 15.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 45.0})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 27.5})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 14.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 7.5})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 4.0})
            Me.WaterTightnessDiagrams.Add(myGap)
            '##########################################################################
            '### TRACTION DIAGRAMS 
            '##########################################################################
            Me.GapDiagrams.Clear()

            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            ' Three curves follow, at offsets 0, 5 and 10, each with 14 points from X 0 to 13 and
            ' Y rising from 0.
            myGap.OffsetMM = 0.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 0.0})
            myGap.PT.Add(New Dpoint With {.X = 1.0, .Y = 1.8})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 3.0})
            myGap.PT.Add(New Dpoint With {.X = 3.0, .Y = 6.2})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 7.5})
            myGap.PT.Add(New Dpoint With {.X = 5.0, .Y = 9.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 10.3})
            myGap.PT.Add(New Dpoint With {.X = 7.0, .Y = 11.5})
            myGap.PT.Add(New Dpoint With {.X = 8.0, .Y = 12.8})
            myGap.PT.Add(New Dpoint With {.X = 9.0, .Y = 14.2})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 17.0})
            myGap.PT.Add(New Dpoint With {.X = 11.0, .Y = 21.0})
            myGap.PT.Add(New Dpoint With {.X = 12.0, .Y = 27.5})
            myGap.PT.Add(New Dpoint With {.X = 13.0, .Y = 34.5})
            Me.GapDiagrams.Add(myGap)

            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            myGap.OffsetMM = 5.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 0.0})
            myGap.PT.Add(New Dpoint With {.X = 1.0, .Y = 1.5})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 2.3})
            myGap.PT.Add(New Dpoint With {.X = 3.0, .Y = 4.3})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 5.8})
            myGap.PT.Add(New Dpoint With {.X = 5.0, .Y = 7.0})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 7.8})
            myGap.PT.Add(New Dpoint With {.X = 7.0, .Y = 8.5})
            myGap.PT.Add(New Dpoint With {.X = 8.0, .Y = 10.0})
            myGap.PT.Add(New Dpoint With {.X = 9.0, .Y = 11.8})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 13.7})
            myGap.PT.Add(New Dpoint With {.X = 11.0, .Y = 17.7})
            myGap.PT.Add(New Dpoint With {.X = 12.0, .Y = 23.7})
            myGap.PT.Add(New Dpoint With {.X = 13.0, .Y = 30.5})
            Me.GapDiagrams.Add(myGap)

            '####OFFSET MM
            myGap = New TunnelGasketGapDiagram
            myGap.OffsetMM = 10.0 'mm
            myGap.PT.Add(New Dpoint With {.X = 0.0, .Y = 0.0})
            myGap.PT.Add(New Dpoint With {.X = 1.0, .Y = 1.1})
            myGap.PT.Add(New Dpoint With {.X = 2.0, .Y = 1.8})
            myGap.PT.Add(New Dpoint With {.X = 3.0, .Y = 2.3})
            myGap.PT.Add(New Dpoint With {.X = 4.0, .Y = 2.8})
            myGap.PT.Add(New Dpoint With {.X = 5.0, .Y = 3.8})
            myGap.PT.Add(New Dpoint With {.X = 6.0, .Y = 4.5})
            myGap.PT.Add(New Dpoint With {.X = 7.0, .Y = 5.0})
            myGap.PT.Add(New Dpoint With {.X = 8.0, .Y = 6.8})
            myGap.PT.Add(New Dpoint With {.X = 9.0, .Y = 7.5})
            myGap.PT.Add(New Dpoint With {.X = 10.0, .Y = 9.5})
            myGap.PT.Add(New Dpoint With {.X = 11.0, .Y = 13.0})
            myGap.PT.Add(New Dpoint With {.X = 12.0, .Y = 18.0})
            myGap.PT.Add(New Dpoint With {.X = 13.0, .Y = 26.5})
            Me.GapDiagrams.Add(myGap)

            ' No conversion is needed when the project already uses unit system 2, the system the
            ' literals above are written in.
            If MyI.UnitSystem <> 2 Then
                Dim UnitConv1 As New UnitConversion
                UnitConv1 = DetermineUnitConvertor(2, MyI.UnitSystem)
                Me.ModifyUnits(UnitConv1, True, MyI.UnitSystem, 2)
            End If
        End Sub

        ''' <summary>
        ''' Linear search that returns the first gasket whose tag matches; Nothing covers a null
        ''' list, an empty list and no match alike.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of TunnelGasket), ByRef TAG_TO_MATCH As String) As TunnelGasket
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each GasketOBJ As TunnelGasket In L
                If GasketOBJ.TAG = TAG_TO_MATCH Then Return GasketOBJ
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Same search as ReturnFromTag but returns the zero-based position, with -1 for a null
        ''' list, an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of TunnelGasket), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim myID As Integer = -1
            For Each GasketOBJ As TunnelGasket In L
                myID += 1
                If GasketOBJ.TAG = TAG_TO_MATCH Then Return myID
            Next
            Return -1
        End Function

        ''' <summary>
        ''' MyU is the target system and MyU1 the source. Gap-diagram Y values are scaled by the
        ''' ratio of U.F to U.L. Width, offsets and X values share one length factor.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean, ByRef MyU As Integer, ByRef MyU1 As Integer)
            Dim ConvY As Double = U.F / U.L
            Dim ConvX As Double = U.Dx
            ' The factor from U.Dx is replaced in every branch. Converting to system 1 uses a
            ' tenth of U.Dx. Converting from system 1 uses 25.4, for example turning a width of
            ' 1.3 into 33.02. Any other pair leaves lengths as they are.
            If MyU = 1 Then
                ConvX = ConvX * 0.1
            ElseIf MyU1 = 1 Then
                ConvX = 25.4
            Else
                ConvX = 1.0
            End If
            Me.WidthMM *= ConvX
            For Each MyGap As TunnelGasketGapDiagram In Me.GapDiagrams
                MyGap.ModifyUnits(ConvX, ConvY)
            Next
            For Each MyDiagr As TunnelGasketGapDiagram In Me.WaterTightnessDiagrams
                ' Water-tightness curves have only their lengths converted; their Y values keep a
                ' factor of 1.0.
                MyDiagr.ModifyUnits(ConvX, 1.0)
            Next
        End Sub

    End Class

#End Region
#Region " TunnelGasketGapDiagram "

    ''' <summary>
    ''' One curve: a list of X/Y points recorded at a single offset, plus helpers that read across a
    ''' list of such curves.
    ''' </summary>
    Public Class TunnelGasketGapDiagram
        ''' <summary>
        ''' Scaled by the same X factor as the points in ModifyUnits.
        ''' </summary>
        Public OffsetMM As Double
        Public PT As List(Of Dpoint)
        Sub New()
            Me.PT = New List(Of Dpoint)
        End Sub
        ''' <summary>
        ''' The fields are copied by MemberwiseClone, and PT is then given its own list, so adding
        ''' or removing points on the clone leaves the original's list untouched.
        ''' </summary>
        Public Function Clone() As TunnelGasketGapDiagram
            Dim GFD As New TunnelGasketGapDiagram
            GFD = Me.MemberwiseClone
            GFD.PT = New List(Of Dpoint)(Me.PT)
            Return GFD
        End Function
        ''' <summary>
        ''' Each diagram's ID is its zero-based position in L.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TunnelGasketGapDiagram), ByRef ID As String, Optional ByVal GENNAME As String = "TunnelGasketGapDiagramList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim myID As Integer = -1
            For Each obj As TunnelGasketGapDiagram In L
                myID += 1
                obj.WriteToXML(w, myID)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' L is always replaced by a new list, and only elements with WriteToXML's default name are
        ''' read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelGasketGapDiagram))
            L = New List(Of TunnelGasketGapDiagram)
            For Each nodeL As Xml.XmlNode In wn
                Select Case nodeL.LocalName
                    Case "TunnelGasketGapDiagram"
                        Dim MyGasketItem = New TunnelGasketGapDiagram
                        MyGasketItem.ReadXML(nodeL.ChildNodes)
                        L.Add(MyGasketItem)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelGasketGapDiagram")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("OffsetMM", Me.OffsetMM)
            WriteDpointListToXML(w, Me.PT, "PT", "list")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Commas in the stored offset are turned into points before invariant parsing, so files
        ''' saved in a comma-decimal culture still read correctly.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each nodeL As Xml.XmlNode In wn
                Select Case nodeL.LocalName
                    Case "OffsetMM" : Me.OffsetMM = Double.Parse(nodeL.InnerText.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
                    Case "PT" : ReadDpointListFromXML(nodeL, Me.PT)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Picks the curves whose offsets bracket Offset, reads Y at x on each through Find_VALatX,
        ''' and passes both readings to Find_VALinBetweenX with their offsets. Returns -1 when no
        ''' pair brackets Offset or either reading fails.
        ''' </summary>
        Public Shared Function FindYvalueAtX(ByRef L As List(Of TunnelGasketGapDiagram), ByRef x As Double, ByRef Offset As Double) As Double
            Dim IDmin, IDMax As Integer
            IDmin = -1 : IDMax = -1
            Dim y0, y1 As Double
            ' The first adjacent pair that brackets Offset wins. With offsets 0, 5, 10 and 15, an
            ' Offset of 7 picks curves 1 and 2, and an Offset of exactly 5 picks curves 0 and 1.
            ' An Offset of 20, or a list of fewer than two curves, finds no pair.
            For i As Integer = 0 To L.Count - 2
                If L(i).OffsetMM <= Offset And L(i + 1).OffsetMM >= Offset Then
                    IDmin = i : IDMax = i + 1 : Exit For
                End If
            Next
            If IDmin < 0 And IDMax < 0 Then Return -1
            If Not Find_VALatX(L(IDmin).PT, x, y0, 0) Then Return -1
            If Not Find_VALatX(L(IDMax).PT, x, y1, 0) Then Return -1
            Return Find_VALinBetweenX(Offset, L(IDmin).OffsetMM, y0, L(IDMax).OffsetMM, y1)
        End Function
        ''' <summary>
        ''' The inverse of FindYvalueAtX: a horizontal segment at height y is intersected with each
        ''' bracketing curve, and the two X results are combined across the offsets.
        ''' </summary>
        Public Shared Function FindXvalueAtY(ByRef L As List(Of TunnelGasketGapDiagram), ByRef y As Double, ByRef Offset As Double) As Double
            Dim IDmin, IDMax As Integer
            IDmin = -1 : IDMax = -1
            Dim x0, x1, y0, y1, console1 As Double
            For i As Integer = 0 To L.Count - 2
                If L(i).OffsetMM <= Offset And L(i + 1).OffsetMM >= Offset Then
                    IDmin = i : IDMax = i + 1 : Exit For
                End If
            Next
            If IDmin < 0 And IDMax < 0 Then Return -1
            ' The segment runs from -1 to 2 past the lower curve's last X, for example from -1 to
            ' 15 when that curve ends at X 13. The same extent is used for the upper curve.
            console1 = L(IDmin).PT(L(IDmin).PT.Count - 1).X + 2.0
            If Not Path_Segment_Intersect(L(IDmin).PT, -1, y, console1, y, x0, y0) Then Return -1
            If Not Path_Segment_Intersect(L(IDMax).PT, -1, y, console1, y, x1, y1) Then Return -1
            Return Find_VALinBetweenX(Offset, L(IDmin).OffsetMM, x0, L(IDMax).OffsetMM, x1)
        End Function
        ''' <summary>
        ''' The points are rebuilt into a new list and copied back, so the PT list object itself is
        ''' kept and anything holding it sees the converted values.
        ''' </summary>
        Public Sub ModifyUnits(ByRef convX As Double, ByRef ConvY As Double)
            Me.OffsetMM *= convX
            Dim newpts As New List(Of Dpoint)
            For Each MyPt As Dpoint In Me.PT
                newpts.Add(New Dpoint With {.X = MyPt.X * convX, .Y = MyPt.Y * ConvY})
            Next
            Me.PT.Clear()
            Me.PT.AddRange(newpts)
        End Sub
    End Class

#End Region

End Module
End Namespace
