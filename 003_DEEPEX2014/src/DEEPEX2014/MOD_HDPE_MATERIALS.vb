' Holds material data for two material kinds, typed MDPE and HDPE: strength values and a reference
' E tabulated by temperature, and a curve of elasticity against time, with code to build defaults,
' copy, look up and save them. HDPE_Material owns a list of HDPE_MaterialPoint rows and a list of
' ElasticityVsTime rows. SetMDPE or SetHDPE fills both lists for the project's unit system, and
' SetDefaultMaterials makes one material of each kind. Lookups by temperature or by time clamp to
' the end rows and otherwise interpolate between the two rows around the request, returning new
' objects so callers can change results without touching the stored lists. Each class writes
' itself as an XML element with an ID attribute and reads back from that element's child nodes,
' and the list readers pick out items by element name.
Namespace DEEPEX2014
Public Module MOD_HDPE_MATERIALS

    ''' <summary>
    ''' One row of the temperature table: the values Ft, Fb and Fv and the reference E that apply at
    ''' Temperature.
    ''' </summary>
    Public Class HDPE_MaterialPoint
        Public Ft As Double
        Public Fb As Double
        Public Fv As Double
        Public Temperature As Double
        Public E As Double        'reference value for elastiticity

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Field-by-field copy; every field is a Double, so the copy shares nothing with this row.
        ''' </summary>
        Public Function Clone() As HDPE_MaterialPoint
            Clone = New HDPE_MaterialPoint
            Clone.Ft = Ft
            Clone.Fb = Fb
            Clone.Fv = Fv
            Clone.Temperature = Temperature
            Clone.E = E
        End Function

        ''' <summary>
        ''' Scales Ft, Fb and Fv by u.fc and E by u.E in place; Temperature is left as it is, and
        ''' calling this twice scales the values twice.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion)
            Ft *= u.fc
            Fb *= u.fc
            Fv *= u.fc
            E *= u.E
        End Sub
        ''' <summary>
        ''' Writes GENNAME with the given ID and one child per item, always named HDPE_MaterialPoint
        ''' so that ReadXMLlist finds them again; each child's ID is its zero-based position, since
        ''' the counter starts at -1 and is raised before use. An empty list writes an empty
        ''' element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.XML.XmlWriter, ByRef ID As String, ByRef L As List(Of HDPE_MaterialPoint), Optional ByRef GENNAME As String = "HDPE_MaterialPointList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write the list here
            Dim II As Integer = -1
            For Each i As HDPE_MaterialPoint In L
                II += 1 'increment the counter once we use it
                i.WriteXML(w, II, "HDPE_MaterialPoint")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Each value becomes the text of its own child element; these element names must stay in
        ''' step with the Select Case in ReadXML.
        ''' </summary>
        Public Sub WriteXML(ByRef w As System.XML.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "HDPE_MaterialPoint")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write the data lines here
            w.WriteElementString("Ft", Ft)
            w.WriteElementString("Fb", Fb)
            w.WriteElementString("Fv", Fv)
            w.WriteElementString("Temperature", Temperature)
            w.WriteElementString("E", E)
            'close out
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Takes the child nodes of one point element; unknown names are skipped and a missing
        ''' element leaves that field at its current value. Double.Parse throws on text that is not
        ''' a number, which stops the read.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Ft" : Ft = Double.Parse(w.InnerText)
                    Case "Fb" : Fb = Double.Parse(w.InnerText)
                    Case "Fv" : Fv = Double.Parse(w.InnerText)
                    Case "Temperature" : Temperature = Double.Parse(w.InnerText)
                    Case "E" : E = Double.Parse(w.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Builds a new list from the children of a list element, taking only nodes named
        ''' HDPE_MaterialPoint, in document order; any other node is ignored.
        ''' </summary>
        Public Shared Function ReadXMLlist(ByRef wn As Xml.XmlNodeList) As List(Of HDPE_MaterialPoint)
            ReadXMLlist = New List(Of HDPE_MaterialPoint)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "HDPE_MaterialPoint"
                        Dim MAT As New HDPE_MaterialPoint
                        MAT.ReadXML(w.ChildNodes)
                        ReadXMLlist.Add(MAT)
                End Select
            Next
        End Function
    End Class

    ''' <summary>
    ''' One point of an elasticity-against-time curve: the E reached at time T. HDPE_Material
    ''' interpolates between these points on the OLE Automation date value of T.
    ''' </summary>
    Public Class ElasticityVsTime
        Public T As Date
        Public E As Double    'elasticity

        ''' <summary>
        ''' T starts at the default Date value, which GenereteTypicalTimeFrame uses as the zero of
        ''' its time axis.
        ''' </summary>
        Public Sub New()
            T = New Date
        End Sub
        Public Function Clone() As ElasticityVsTime
            Clone = New ElasticityVsTime
            Clone.T = T
            Clone.E = E
        End Function
        ''' <summary>
        ''' Builds a six-point curve measured from the default Date: the start, 10 hours, 100 hours,
        ''' 1000 hours, 50 years and a last point, with E a fixed fraction of E0 at each. With E0 =
        ''' 125.3, the US value from SetMDPE, the 10-hour point has E = 62.1488 and the last point
        ''' 27.0648.
        ''' </summary>
        Public Shared Function GenereteTypicalTimeFrame(ByRef E0 As Double) As List(Of ElasticityVsTime)
            GenereteTypicalTimeFrame = New List(Of ElasticityVsTime)
            For i As Integer = 0 To 5
                GenereteTypicalTimeFrame.Add(New ElasticityVsTime)
            Next i
            GenereteTypicalTimeFrame.Item(1).T = GenereteTypicalTimeFrame.Item(1).T.AddHours(10)
            GenereteTypicalTimeFrame.Item(2).T = GenereteTypicalTimeFrame.Item(2).T.AddHours(100)
            GenereteTypicalTimeFrame.Item(3).T = GenereteTypicalTimeFrame.Item(3).T.AddHours(1000)
            GenereteTypicalTimeFrame.Item(4).T = GenereteTypicalTimeFrame.Item(4).T.AddYears(50)
            ' Offsets from item 4 rather than from the base, so the last point lies 150 years
            ' after the start.
            GenereteTypicalTimeFrame.Item(5).T = GenereteTypicalTimeFrame.Item(4).T.AddYears(100)

            ' The fractions fall from 1 to 0.216, so E only decreases along the curve and a ratio
            ' of a later E to an earlier one is below 1.
            GenereteTypicalTimeFrame.Item(0).E = E0
            GenereteTypicalTimeFrame.Item(1).E = E0 * 0.496
            GenereteTypicalTimeFrame.Item(2).E = E0 * 0.416
            GenereteTypicalTimeFrame.Item(3).E = E0 * 0.352
            GenereteTypicalTimeFrame.Item(4).E = E0 * 0.224
            GenereteTypicalTimeFrame.Item(5).E = E0 * 0.216
        End Function

        ''' <summary>
        ''' Same layout as the point list writer: each child is named ElasticityVsTime, matching
        ''' ReadXMLlist, and gets its zero-based position as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.XML.XmlWriter, ByRef ID As String, ByRef L As List(Of ElasticityVsTime), Optional ByRef GENNAME As String = "ElasticityVsTimeList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write the list here
            Dim II As Integer = -1
            For Each i As ElasticityVsTime In L
                II += 1 'increment the counter once we use it
                i.WriteToXML(w, II, "ElasticityVsTime")
            Next
            w.WriteEndElement()
        End Sub

        Public Sub WriteToXML(ByRef w As System.XML.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ElasticityVsTime")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write the data lines here
            Try

                If IsNothing(T) Then T = New Date
                ' T is stored as its OLE Automation date number, which ReadXML turns back into a
                ' Date. ToOADate throws for dates it cannot express, and the Catch then writes 0.0
                ' so the element is still complete.
                Dim DD As Double = T.ToOADate()
                w.WriteElementString("T", DD)
            Catch ex As Exception
                Dim DD As Double = 0.0
                w.WriteElementString("T", DD)
            End Try
            w.WriteElementString("E", E)
            'close out
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    ' CDbl and Date.FromOADate undo the conversion made in WriteToXML.
                    Case "T" : Dim dd As Double = CDbl(w.InnerText)
                        T = Date.FromOADate(dd)
                    Case "E" : E = Double.Parse(w.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Collects only children named ElasticityVsTime, in document order, into a new list.
        ''' </summary>
        Public Shared Function ReadXMLlist(ByRef wn As Xml.XmlNodeList) As List(Of ElasticityVsTime)
            ReadXMLlist = New List(Of ElasticityVsTime)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "ElasticityVsTime"
                        Dim MAT As New ElasticityVsTime
                        MAT.ReadXML(w.ChildNodes)
                        ReadXMLlist.Add(MAT)
                End Select
            Next
        End Function
    End Class

    ''' <summary>
    ''' A named material that owns the temperature table PT and the elasticity curve ET and answers
    ''' lookups on both.
    ''' </summary>
    Public Class HDPE_Material
        'material model types
        Public Const TYPE_MDPE As Integer = 0
        Public Const TYPE_HDPE As Integer = 1
        'material type
        Public Type As Integer                        'type of material to use MDPE or HDPE
        Public NAME As String                         'name of the material interpolated from a selector box
        Public TAG As String                          'unique TAG to identify material
        Public g As Double                            'the material's weight
        Public E24HOURS As Double = 0.0             'not used when SI = OK working values at 24 hours in KN/m or LB/in
        'actual interpolated model parameters used by the program
        Public PT As New List(Of HDPE_MaterialPoint)       'model material points interpolated for a specific temperature
        Public vShortTerm As Double = 0.35            'the short-term Poisson’s ratio of the material
        Public vLongTerm As Double = 0.45             'the long-term Poisson’s ratio of the material
        Public ET As New List(Of ElasticityVsTime)        'elasticity of the material over time
        ''' <summary>
        ''' Shared by every HDPE_Material in the process and raised before each use by GetNextTag.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1  'the global variables for the nextitem ID counter

        Public Sub New(Optional ByVal SetTag As Boolean = False) 'should always be set to false because tags are created from xml's (unless you create a new material)
            If SetTag = True Then TAG = GetNextTag()
        End Sub

        'these routines are necessary because users may have the same names, but reference a different type of material
        'giving it a unique tag allows free user renaming of the material
        Public Shared Function GetNextTag() As String
            ' Example: starting from -1, the first call gives HDPEMAT_0 and the second HDPEMAT_1.
            NextItemTagCounter = NextItemTagCounter + 1 'increment then use
            Return "HDPEMAT_" & NextItemTagCounter ''return the next tag
        End Function
        ''' <summary>
        ''' Linear search that returns the first index whose TAG equals the given text, or -1 when
        ''' the list is Nothing, empty or has no match; with duplicate tags the earlier entry wins.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of HDPE_Material), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            For I As Integer = 0 To L.Count - 1 'enumerate list to find TAG match
                If L.Item(I).TAG = TAG_TO_MATCH Then Return I 'material tags are universal
            Next I
            Return -1 'could not find a match
        End Function

        ''' <summary>
        ''' Deep copy: new PT and ET lists are built from clones of each row, so editing the copy's
        ''' tables leaves this material's unchanged. The constructor runs without a new tag and TAG
        ''' is copied, so the clone matches the same ReturnIndexFromTag searches.
        ''' </summary>
        Public Function Clone() As HDPE_Material
            Clone = New HDPE_Material
            Clone.Type = Type
            Clone.NAME = NAME
            Clone.TAG = TAG
            Clone.g = g
            Clone.E24HOURS = E24HOURS
            Clone.vLongTerm = vLongTerm
            Clone.vShortTerm = vShortTerm
            'clone PT
            Clone.PT = New List(Of HDPE_MaterialPoint)
            For Each w As HDPE_MaterialPoint In PT
                Clone.PT.Add(w.Clone)
            Next
            'clone ET
            Clone.ET = New List(Of ElasticityVsTime)
            For Each w As ElasticityVsTime In ET
                Clone.ET.Add(w.Clone)
            Next
        End Function

        'the defaults are from annex 1F-1
        Public Sub SetMDPE(ByRef MyI As ProjectInformation)
            ' Appends to PT rather than replacing it, so it expects a material whose PT is empty,
            ' as a new one is. Rows go in rising temperature, the order the lookups need. Fb
            ' equals Ft and Fv is 60% of it at each temperature; for example Ft 2.6 at 73 gives Fv
            ' 1.56.
            Type = TYPE_MDPE
            NAME = "MDPE"
            If MyI.UnitSystem = Units.US Then
                PT.Add(New HDPE_MaterialPoint With {.Ft = 2.6, .Temperature = 73})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 2.365, .Temperature = 100})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 1.92, .Temperature = 120})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 1.65, .Temperature = 140})
                For Each w As HDPE_MaterialPoint In PT
                    w.E = 28.2 'LB / IN
                    w.Fb = w.Ft
                    w.Fv = w.Fb * 0.6
                Next
            Else
                PT.Add(New HDPE_MaterialPoint With {.Ft = 17.9, .Temperature = 23})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 16.3, .Temperature = 38})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 15.4, .Temperature = 49})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 14.3, .Temperature = 60})
                For Each w As HDPE_MaterialPoint In PT
                    w.E = 190 'kPa
                    w.Fb = w.Ft
                    w.Fv = w.Fb * 0.6
                Next
                ' Any system other than US and SI starts from the SI table and is converted;
                ' ModifyUnits leaves Temperature as given.
                If MyI.UnitSystem <> Units.SI Then
                    'convert to working units
                    Dim uu = DetermineUnitConvertor(Units.SI, MyI.UnitSystem)
                    For Each w As HDPE_MaterialPoint In PT
                        w.ModifyUnits(uu)
                    Next
                End If
            End If
            ' E0 for the curve is taken from the first row after any conversion; for US it is
            ' Math.Round(28.2 * 4.445, 1) = 125.3.
            ET = ElasticityVsTime.GenereteTypicalTimeFrame(Math.Round(PT(0).E * 4.445, 1)) '1 ksi = 6.894757 MPa = Newton / mm ^ 2
        End Sub
        'the defaults are from annex 1F-1
        Public Sub SetHDPE(ByRef MyI As ProjectInformation)
            ' Same build as SetMDPE with higher strengths that fall faster with temperature; for
            ' example US Ft 3.2 at 73 gives Fv 1.92, and the SI table drops from 22.1 at 23 to 11
            ' at 60.
            Type = TYPE_HDPE
            NAME = "HDPE"
            If MyI.UnitSystem = Units.US Then
                PT.Add(New HDPE_MaterialPoint With {.Ft = 3.2, .Temperature = 73})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 2.91, .Temperature = 100})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 2.365, .Temperature = 120})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 2.015, .Temperature = 140})
                For Each w As HDPE_MaterialPoint In PT
                    w.E = 28.2 'LB / IN
                    w.Fb = w.Ft
                    w.Fv = w.Fb * 0.6
                Next
            Else
                PT.Add(New HDPE_MaterialPoint With {.Ft = 22.1, .Temperature = 23})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 17.4, .Temperature = 38})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 13.7, .Temperature = 49})
                PT.Add(New HDPE_MaterialPoint With {.Ft = 11, .Temperature = 60})
                For Each w As HDPE_MaterialPoint In PT
                    w.E = 190 'kPa
                    w.Fb = w.Ft
                    w.Fv = w.Fb * 0.6
                Next
                If MyI.UnitSystem <> Units.SI Then
                    'convert to working units
                    Dim uu = DetermineUnitConvertor(Units.SI, MyI.UnitSystem)
                    For Each w As HDPE_MaterialPoint In PT
                        w.ModifyUnits(uu)
                    Next
                End If
            End If
            ET = ElasticityVsTime.GenereteTypicalTimeFrame(Math.Round(PT(0).E * 4.445, 1)) '1 ksi = 6.894757 MPa = Newton / mm ^ 2
        End Sub

        ''' <summary>
        ''' Returns MDPE then HDPE, each with a new tag, so each call uses two numbers from the
        ''' shared counter.
        ''' </summary>
        Public Shared Function SetDefaultMaterials(ByRef MyI As ProjectInformation) As List(Of HDPE_Material)
            SetDefaultMaterials = New List(Of HDPE_Material)
            Dim MM = New HDPE_Material(True)
            MM.SetMDPE(MyI)
            SetDefaultMaterials.Add(MM)
            Dim HM = New HDPE_Material(True)
            HM.SetHDPE(MyI)
            SetDefaultMaterials.Add(HM)
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As System.XML.XmlWriter, ByRef ID As String, ByRef L As List(Of HDPE_Material), Optional ByRef GENNAME As String = "HDPE_MaterialList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            'write the list here
            Dim II As Integer = -1
            For Each i As HDPE_Material In L
                II += 1 'increment the counter once we use it
                i.WriteXML(w, II, "HDPE_Material")
            Next
            w.WriteEndElement()
        End Sub
        Public Sub WriteXML(ByRef w As System.XML.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "HDPE_Material")
            ' HDPE_Material is the element name that ReadXMLlist matches.
            w.WriteStartElement("HDPE_Material")
            w.WriteAttributeString("ID", ID)
            'write the data lines here
            w.WriteElementString("Type", Type)
            w.WriteElementString("NAME", NAME)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("g", g)
            w.WriteElementString("E24HOURS", E24HOURS)
            w.WriteElementString("vLongTerm", vLongTerm)
            ' The nested list names PT and ElasticityVsTimeList are the ones ReadXML switches on.
            HDPE_MaterialPoint.WriteXMLlist(w, "list", PT, "PT")
            ElasticityVsTime.WriteXMLlist(w, "List", ET, "ElasticityVsTimeList")
            'close out
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list with a new one built from HDPE_Material elements; materials
        ''' are made with False so no tag is drawn and TAG comes from the file.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of HDPE_Material))
            L = New List(Of HDPE_Material)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "HDPE_Material"
                        Dim MAT As New HDPE_Material(False)
                        MAT.ReadXML(w.ChildNodes)
                        L.Add(MAT)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' PT and ET are replaced wholesale by the nested lists, so rows made by a Set call are
        ''' discarded; elements that are absent leave their field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Type" : Type = Integer.Parse(w.InnerText)
                    Case "NAME" : NAME = w.InnerText
                    Case "TAG" : TAG = w.InnerText
                    Case "g" : g = Double.Parse(w.InnerText)
                    Case "E24HOURS" : E24HOURS = Double.Parse(w.InnerText)
                    Case "vLongTerm" : vLongTerm = Double.Parse(w.InnerText)
                    Case "PT" : PT = HDPE_MaterialPoint.ReadXMLlist(w.ChildNodes)
                    Case "ElasticityVsTimeList" : ET = ElasticityVsTime.ReadXMLlist(w.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns properties at Temp, taking PT to be in rising temperature order. Below the first
        ''' row or above the last, the end row comes back as a clone, so nothing is extrapolated.
        ''' Otherwise it finds the first row at or above Temp and interpolates each value against
        ''' the row before it. With the US MDPE table, Temp 60 returns a copy of the 73 row; Temp
        ''' 110 passes the 100 row and stops at 120. Nothing comes back when PT is Nothing or empty.
        ''' </summary>
        Public Function ReturnMaterialPointAtTemperature(ByRef Temp As Double) As HDPE_MaterialPoint
            If PT Is Nothing Then Return Nothing
            If PT.Count = 0 Then Return Nothing
            If PT.Count = 1 Then Return PT.Item(0).Clone()
            If Temp <= PT.Item(0).Temperature Then Return PT.Item(0).Clone()
            Dim Count = PT.Count - 1 'only need to enumerate until the second to last one
            If Temp >= PT.Item(Count).Temperature Then Return PT.Item(Count).Clone()
            ' Temp lies strictly inside the table here, so in a sorted list a row at or above it
            ' is always found; if no row qualifies the loop ends and the function returns Nothing.
            For I As Integer = 1 To Count
                If Temp <= PT.Item(I).Temperature Then
                    'interpolate between the two points
                    Dim NP As New HDPE_MaterialPoint
                    NP.Temperature = Temp
                    NP.Fb = Mod_Math.Find_VALinBetweenX(Temp, PT.Item(I - 1).Temperature, PT.Item(I - 1).Fb, PT.Item(I).Temperature, PT.Item(I).Fb)
                    NP.Ft = Mod_Math.Find_VALinBetweenX(Temp, PT.Item(I - 1).Temperature, PT.Item(I - 1).Ft, PT.Item(I).Temperature, PT.Item(I).Ft)
                    NP.Fv = Mod_Math.Find_VALinBetweenX(Temp, PT.Item(I - 1).Temperature, PT.Item(I - 1).Fv, PT.Item(I).Temperature, PT.Item(I).Fv)
                    NP.E = Mod_Math.Find_VALinBetweenX(Temp, PT.Item(I - 1).Temperature, PT.Item(I - 1).E, PT.Item(I).Temperature, PT.Item(I).E)
                    Return NP 'return the material property result
                End If
            Next
        End Function

        ''' <summary>
        ''' Ratio of E at the requested time to E at the reference time, each read from ET with
        ''' clamping and interpolation; 0.0 means either point was missing. With points of E 62.1488
        ''' and 27.0648 the ratio is 0.216 / 0.496, about 0.4355. A zero reference E gives Infinity
        ''' or NaN rather than an error.
        ''' </summary>
        Public Function GetChangeRatioFromEref(ByRef TrefOAdate As Double, ByRef TrequestedOAdate As Double) As Double
            Dim Efrom = GetPointFromTime(TrefOAdate)
            Dim Eto = GetPointFromTime(TrequestedOAdate)
            If Efrom Is Nothing Then Return 0.0
            If Eto Is Nothing Then Return 0.0
            Dim Ver As Double = Eto.E / Efrom.E
            Return Ver
        End Function
        ''' <summary>
        ''' Same clamp-and-interpolate rule as the temperature lookup, but on the OLE Automation
        ''' date values of T, so ET must be in rising time order. An interpolated result gets its T
        ''' from the requested number.
        ''' </summary>
        Public Function GetPointFromTime(ByRef TimeOAdate As Double) As ElasticityVsTime
            If ET Is Nothing Then Return Nothing
            If ET.Count = 0 Then Return Nothing
            If ET.Count = 1 Then Return ET.Item(0).Clone()
            If TimeOAdate <= ET.Item(0).T.ToOADate Then Return ET.Item(0).Clone()
            Dim Count = ET.Count - 1 'only need to enumerate until the second to last one
            If TimeOAdate >= ET.Item(Count).T.ToOADate Then Return ET.Item(Count).Clone()
            For I As Integer = 1 To Count
                If TimeOAdate <= ET.Item(I).T.ToOADate Then
                    'interpolate between the two points
                    Dim NP As New ElasticityVsTime
                    NP.T = Date.FromOADate(TimeOAdate)
                    NP.E = Mod_Math.Find_VALinBetweenX(TimeOAdate, ET.Item(I - 1).T.ToOADate, ET.Item(I - 1).E, ET.Item(I).T.ToOADate, ET.Item(I).E)
                    Return NP 'return the material property result
                End If
            Next
        End Function
    End Class

End Module
End Namespace
