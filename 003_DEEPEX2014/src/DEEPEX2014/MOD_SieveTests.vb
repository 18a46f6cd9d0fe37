' Holds the raw readings of a sieve (particle size) test and the catalogues of sieve sizes used to
' set one up. SieveTestRawData keeps test-level weights, water-content weights and flags, plus an
' ordered list of SieveLineData rows, one per sieve. Each class writes itself to XML and reads
' itself back from the child nodes of its own element, and the parent hands each "SieveLineData"
' element to a fresh row. Sieve only supplies fixed lists of named sizes and a case-insensitive
' lookup by name.
Namespace DEEPEX2014
Module MOD_SieveTests

    ''' <summary>
    ''' Test-level record; its row list and scalar fields travel together through WriteToXML,
    ''' ReadXML and CopyTo, so a new field has to be added to all three to survive a save, load or
    ''' copy.
    ''' </summary>
    Public Class SieveTestRawData
        ''' <summary>
        ''' Rows stay in the order they were added; the two Return… functions and the XML output all
        ''' follow that order.
        ''' </summary>
        Public Data As New List(Of SieveLineData)
        Public Wt_Total_Spec As Double
        Public Wt_Passing_Split_Sieve As Double
        ''' <summary>
        ''' Fields declared without a type are Object, so Nothing means "not entered"; WriteToXML
        ''' skips them while Nothing, and after ReadXML they hold the element text as a String.
        ''' </summary>
        Public Wt_Fines_Tested
        Public Size_Split_Sieve
        Public Wt_Sieving_Tare_Coarse
        Public Wt_Sieving_Tare_Fine
        ''' <summary>
        ''' Stored as a plain Integer; the two constants below are the values it is meant to take,
        ''' and nothing here checks that it holds one of them.
        ''' </summary>
        Public Weighing_Method As Integer
        Public Const Weight_Method_Cumulative As Integer = 0
        Public Const Weight_Method_Incremental As Integer = 1
        '
        'Weight Content Data
        '
        Public WC_Wt_Wet_Coarse
        Public WC_Wt_Dry_Coarse
        Public WC_Wt_Tare_Coarse
        ''' <summary>
        ''' Unlike Water_Content_Fine, this one is a Double, so it always has a value (0 by default)
        ''' and is always written.
        ''' </summary>
        Public Water_Content_Coarse As Double
        Public WC_Wt_Wet_Fine
        Public WC_Wt_Dry_Fine
        Public WC_Wt_Tare_Fine
        Public Water_Content_Fine
        Public Coarse_Sieved_Wet As Boolean
        Public IsSplitSample As Boolean

        ''' <summary>
        ''' Emits one "SieveTestRawData" element whose children are named exactly as the cases in
        ''' ReadXML, followed by one "SieveLineData" child per row; the names on both sides must
        ''' match or a value is silently dropped on load.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            ' Starts at -1 and is bumped before each write, so rows get IDs 0, 1, 2…; with three
            ' rows the IDs are "0", "1" and "2". The Integer is converted to String for the ID
            ' parameter.
            Dim i As Integer = -1
            w.WriteStartElement("SieveTestRawData")
            w.WriteAttributeString("ID", ID)

            ' Double, Integer and Boolean fields are always written, turned into text by implicit
            ' conversion; Object fields are written only when set, so an unset one produces no
            ' element at all.
            w.WriteElementString("Wt_Total_Spec", Wt_Total_Spec)
            w.WriteElementString("Wt_Passing_Split_Sieve", Wt_Passing_Split_Sieve)
            If Wt_Fines_Tested IsNot Nothing Then w.WriteElementString("Wt_Fines_Tested", Wt_Fines_Tested)
            If Size_Split_Sieve IsNot Nothing Then w.WriteElementString("Size_Split_Sieve", Size_Split_Sieve)
            If Wt_Sieving_Tare_Coarse IsNot Nothing Then w.WriteElementString("Wt_Sieving_Tare_Coarse", Wt_Sieving_Tare_Coarse)
            If Wt_Sieving_Tare_Fine IsNot Nothing Then w.WriteElementString("Wt_Sieving_Tare_Fine", Wt_Sieving_Tare_Fine)
            w.WriteElementString("Weighing_Method", Weighing_Method)
            If WC_Wt_Wet_Coarse IsNot Nothing Then w.WriteElementString("WC_Wt_Wet_Coarse", WC_Wt_Wet_Coarse)
            If WC_Wt_Dry_Coarse IsNot Nothing Then w.WriteElementString("WC_Wt_Dry_Coarse", WC_Wt_Dry_Coarse)
            If WC_Wt_Tare_Coarse IsNot Nothing Then w.WriteElementString("WC_Wt_Tare_Coarse", WC_Wt_Tare_Coarse)
            w.WriteElementString("Water_Content_Coarse", Water_Content_Coarse)
            If WC_Wt_Wet_Fine IsNot Nothing Then w.WriteElementString("WC_Wt_Wet_Fine", WC_Wt_Wet_Fine)
            If WC_Wt_Dry_Fine IsNot Nothing Then w.WriteElementString("WC_Wt_Dry_Fine", WC_Wt_Dry_Fine)
            If WC_Wt_Tare_Fine IsNot Nothing Then w.WriteElementString("WC_Wt_Tare_Fine", WC_Wt_Tare_Fine)
            If Water_Content_Fine IsNot Nothing Then w.WriteElementString("Water_Content_Fine", Water_Content_Fine)
            w.WriteElementString("Coarse_Sieved_Wet", Coarse_Sieved_Wet)
            w.WriteElementString("IsSplitSample", IsSplitSample)

            ' Each row writes its own nested element inside this one, which is why WriteEndElement
            ' comes only after the loop.
            For Each sld As SieveLineData In Data
                i += 1
                sld.WriteToXML(w, i)
            Next

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child nodes of a "SieveTestRawData" element. The row list is emptied first,
        ''' so reading twice does not duplicate rows, but scalar fields are not reset: one whose
        ''' element is absent keeps whatever value it had before. Element names not listed below are
        ''' ignored, and the ID attribute is not read back.
        ''' </summary>
        Public Sub ReadXML(ByRef w As Xml.XmlNodeList)
            '
            'we are the current node that contains child nodes 
            'representing our members
            '
            'lets loop through our children and read our member values
            '
            Data.Clear()

            ' Order of the child elements does not matter for scalar fields; if an element name
            ' occurs twice, the later one wins.
            For Each cn As Xml.XmlNode In w
                Select Case cn.LocalName
                    ' InnerText is converted implicitly to each field's type, so text that does
                    ' not parse as a number or Boolean raises a conversion error here rather than
                    ' being skipped.
                    Case "Wt_Total_Spec" : Wt_Total_Spec = cn.InnerText
                    Case "Wt_Passing_Split_Sieve" : Wt_Passing_Split_Sieve = cn.InnerText
                    Case "Wt_Fines_Tested" : Wt_Fines_Tested = cn.InnerText
                    Case "Size_Split_Sieve" : Size_Split_Sieve = cn.InnerText
                    Case "Wt_Sieving_Tare_Coarse" : Wt_Sieving_Tare_Coarse = cn.InnerText
                    Case "Wt_Sieving_Tare_Fine" : Wt_Sieving_Tare_Fine = cn.InnerText
                    Case "Weighing_Method" : Weighing_Method = cn.InnerText
                    Case "WC_Wt_Wet_Coarse" : WC_Wt_Wet_Coarse = cn.InnerText
                    Case "WC_Wt_Dry_Coarse" : WC_Wt_Dry_Coarse = cn.InnerText
                    Case "WC_Wt_Tare_Coarse" : WC_Wt_Tare_Coarse = cn.InnerText
                    Case "Water_Content_Coarse" : Water_Content_Coarse = cn.InnerText
                    Case "WC_Wt_Wet_Fine" : WC_Wt_Wet_Fine = cn.InnerText
                    Case "WC_Wt_Dry_Fine" : WC_Wt_Dry_Fine = cn.InnerText
                    Case "WC_Wt_Tare_Fine" : WC_Wt_Tare_Fine = cn.InnerText
                    Case "Water_Content_Fine" : Water_Content_Fine = cn.InnerText
                    Case "Coarse_Sieved_Wet" : Coarse_Sieved_Wet = cn.InnerText
                    ' Boolean fields read back the "True"/"False" text that WriteToXML produced
                    ' through the same implicit conversion.
                    Case "IsSplitSample" : IsSplitSample = cn.InnerText

                    ' Each row element becomes a new SieveLineData added in document order, so
                    ' rows come back in the order they were written.
                    Case "SieveLineData"
                        Dim s As New SieveLineData
                        s.ReadXML(cn.ChildNodes)
                        Data.Add(s)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Because s is ByRef and is replaced with a new object, the caller's variable ends up
        ''' pointing at a fresh copy; an object passed in beforehand is not modified.
        ''' </summary>
        Public Sub CopyTo(ByRef s As SieveTestRawData)

            s = New SieveTestRawData()
            s.Wt_Total_Spec = Wt_Total_Spec
            s.Wt_Passing_Split_Sieve = Wt_Passing_Split_Sieve
            s.Wt_Fines_Tested = Wt_Fines_Tested
            s.Size_Split_Sieve = Size_Split_Sieve
            s.Wt_Sieving_Tare_Coarse = Wt_Sieving_Tare_Coarse
            s.Wt_Sieving_Tare_Fine = Wt_Sieving_Tare_Fine
            s.Weighing_Method = Weighing_Method
            s.WC_Wt_Wet_Coarse = WC_Wt_Wet_Coarse
            s.WC_Wt_Dry_Coarse = WC_Wt_Dry_Coarse
            s.WC_Wt_Tare_Coarse = WC_Wt_Tare_Coarse
            s.Water_Content_Coarse = Water_Content_Coarse
            s.WC_Wt_Wet_Fine = WC_Wt_Wet_Fine
            s.WC_Wt_Dry_Fine = WC_Wt_Dry_Fine
            s.WC_Wt_Tare_Fine = WC_Wt_Tare_Fine
            s.Water_Content_Fine = Water_Content_Fine
            s.Coarse_Sieved_Wet = Coarse_Sieved_Wet
            s.IsSplitSample = IsSplitSample
            ' Rows are cloned one by one so that editing a row of the copy does not change a row
            ' of this object, and vice versa.
            For Each l In Data
                s.Data.Add(l.Clone)
            Next

        End Sub

        ''' <summary>
        ''' Returns the sizes in row order, so element i matches element i of
        ''' ReturnSievePercentPassing; with rows of 4.75 and 2.36 mm the result is {4.75, 2.36}.
        ''' </summary>
        Public Function ReturnSieveSize() As Double()
            Dim ret() As Double
            ' An empty row list gives Nothing rather than an empty array, so callers must check
            ' for Nothing before reading Length.
            If Data.Count = 0 Then Return Nothing

            ReDim ret(Data.Count - 1)
            For i As Integer = 0 To Data.Count - 1
                ret(i) = Data(i).SieveSizemm
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Same shape and empty-list rule as ReturnSieveSize, pairing each percent passing with the
        ''' size at the same index.
        ''' </summary>
        Public Function ReturnSievePercentPassing() As Double()
            Dim ret() As Double
            If Data.Count = 0 Then Return Nothing

            ReDim ret(Data.Count - 1)
            For i As Integer = 0 To Data.Count - 1
                ret(i) = Data(i).percent_passing
            Next

            Return ret
        End Function

    End Class

    ''' <summary>
    ''' One sieve row of a test: its opening in millimetres, its label, the raw weighings kept as
    ''' Objects, and the two percentages as Doubles.
    ''' </summary>
    Public Class SieveLineData

        Public SieveSizemm As Double
        Public SieveName As String
        ''' <summary>
        ''' Untyped like the parent's weights: Nothing means not entered, and after a load they hold
        ''' text.
        ''' </summary>
        Public weight_soil_tare
        Public weight_tare
        Public weight_soil
        Public percent_passing As Double
        Public percent_sample As Double

        ''' <summary>
        ''' Writes a "SieveLineData" element; the ID from the parent's counter is written but not
        ''' used when reading.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SieveLineData")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("SieveSizemm", SieveSizemm)
            w.WriteElementString("SieveName", SieveName)
            ' The soil weight is stored under the tag "weight_soi", and ReadXML matches that same
            ' spelling, so changing only one side would lose this value on reload.
            If weight_soil IsNot Nothing Then w.WriteElementString("weight_soi", weight_soil)
            If weight_tare IsNot Nothing Then w.WriteElementString("weight_tare", weight_tare)
            If weight_soil_tare IsNot Nothing Then w.WriteElementString("weight_soil_tare", weight_soil_tare)
            ' The percentages are written under the names "PercentPassing" and "PercentSample",
            ' not their field names; ReadXML uses the same tags.
            w.WriteElementString("PercentPassing", percent_passing)
            w.WriteElementString("PercentSample", percent_sample)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads from the child nodes of one row element; unknown names are ignored, and fields
        ''' with no element keep their defaults from the new instance the parent just created.
        ''' </summary>
        Public Sub ReadXML(ByRef w As Xml.XmlNodeList)
            For Each cn As Xml.XmlNode In w
                Select Case cn.LocalName
                    Case "SieveSizemm" : SieveSizemm = cn.InnerText
                    Case "SieveName" : SieveName = cn.InnerText
                    Case "weight_soi" : weight_soil = cn.InnerText
                    Case "weight_tare" : weight_tare = cn.InnerText
                    Case "weight_soil_tare" : weight_soil_tare = cn.InnerText
                    Case "PercentPassing" : percent_passing = cn.InnerText
                    Case "PercentSample" : percent_sample = cn.InnerText

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Builds a new row and copies every field across; the parent's CopyTo depends on this list
        ''' covering all fields.
        ''' </summary>
        Public Function Clone() As SieveLineData

            Dim ret As New SieveLineData
            ret.SieveSizemm = SieveSizemm
            ret.SieveName = SieveName
            ret.weight_soil = weight_soil
            ret.weight_soil_tare = weight_soil_tare
            ret.weight_tare = weight_tare
            ret.percent_passing = percent_passing
            ret.percent_sample = percent_sample
            Return ret

        End Function

    End Class

    ''' <summary>
    ''' A named sieve size; StandardUS is a per-entry flag set in the lists below.
    ''' </summary>
    Public Class Sieve
        Public Name As String
        Public SizeMM As Double
        Public StandardUS As Boolean
        ''' <summary>
        ''' Empties the given list and refills it with a fixed catalogue ordered from largest to
        ''' smallest opening, 100 mm down to 0.02 mm. Any entries the caller had in the list are
        ''' lost.
        ''' </summary>
        Public Shared Sub SetStandardSieves(ByRef s As List(Of Sieve))

            s.Clear()

            ' Names mix inch, "No." and metric labels, and each entry carries its own StandardUS
            ' flag, so the flag has to be read per entry rather than inferred from the style of
            ' the name.
            s.Add(New Sieve() With {.Name = "4in", .SizeMM = 100, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "3 1/2in", .SizeMM = 90, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "3in", .SizeMM = 75, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "2 1/2in", .SizeMM = 63, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "56.0mm", .SizeMM = 56, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "2.12in", .SizeMM = 53, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "2in", .SizeMM = 50, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1 3/4in", .SizeMM = 45, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "40.0mm", .SizeMM = 40, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "1 1/2in", .SizeMM = 37.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "35.5mm", .SizeMM = 35.5, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "1 1/4in", .SizeMM = 31.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "28.0mm", .SizeMM = 28, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "1.06in", .SizeMM = 26.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1in", .SizeMM = 25, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "7/8in", .SizeMM = 22.4, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "20.0mm", .SizeMM = 20, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "3/4in", .SizeMM = 19, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "18.0mm", .SizeMM = 18, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "5/8in", .SizeMM = 16, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "14.0mm", .SizeMM = 14, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "0.530in", .SizeMM = 13.2, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1/2in", .SizeMM = 12.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "7/16in", .SizeMM = 11.2, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "10.0mm", .SizeMM = 10, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "3/8in", .SizeMM = 9.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "9.0mm", .SizeMM = 9, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "5/16in", .SizeMM = 8, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "7.1mm", .SizeMM = 7.1, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "0.265in", .SizeMM = 6.7, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1/4in", .SizeMM = 6.3, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No. 3 1/2", .SizeMM = 5.6, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "5.0mm", .SizeMM = 5, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.4", .SizeMM = 4.75, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "4.50mm", .SizeMM = 4.5, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.5", .SizeMM = 4, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "3.55mm", .SizeMM = 3.55, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No.6", .SizeMM = 3.35, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1/8in*", .SizeMM = 3.18, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "3.15mm", .SizeMM = 3.15, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No.7", .SizeMM = 2.8, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "2.50mm", .SizeMM = 2.5, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.8", .SizeMM = 2.36, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No.10", .SizeMM = 2, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1.80mm", .SizeMM = 1.8, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.12", .SizeMM = 1.7, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1.60mm", .SizeMM = 1.6, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.14", .SizeMM = 1.4, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1.25mm", .SizeMM = 1.25, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.16", .SizeMM = 1.18, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "1.12mm", .SizeMM = 1.12, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.18", .SizeMM = 1, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "900µm", .SizeMM = 0.9, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.20", .SizeMM = 0.85, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "800µm", .SizeMM = 0.8, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.25", .SizeMM = 0.71, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "630µm", .SizeMM = 0.63, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.30", .SizeMM = 0.6, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "560µm", .SizeMM = 0.56, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.35", .SizeMM = 0.5, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "450µm", .SizeMM = 0.45, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.40", .SizeMM = 0.425, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "400µm", .SizeMM = 0.4, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.45", .SizeMM = 0.355, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "315µm", .SizeMM = 0.315, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.50", .SizeMM = 0.3, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "280µm", .SizeMM = 0.28, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.60", .SizeMM = 0.25, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "224µm", .SizeMM = 0.224, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.70", .SizeMM = 0.212, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "200µm", .SizeMM = 0.2, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.80", .SizeMM = 0.18, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "160µm", .SizeMM = 0.16, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.100", .SizeMM = 0.15, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "140µm", .SizeMM = 0.14, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.120", .SizeMM = 0.125, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "112µm", .SizeMM = 0.112, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.140", .SizeMM = 0.106, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "100µm", .SizeMM = 0.1, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.170", .SizeMM = 0.09, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "80µm", .SizeMM = 0.08, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.200", .SizeMM = 0.075, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "71µm", .SizeMM = 0.071, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.230", .SizeMM = 0.063, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "56µm", .SizeMM = 0.056, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.270", .SizeMM = 0.053, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "50µm", .SizeMM = 0.05, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.325", .SizeMM = 0.045, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "40µm", .SizeMM = 0.04, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.400", .SizeMM = 0.038, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "36µm", .SizeMM = 0.036, .StandardUS = False})
            s.Add(New Sieve() With {.Name = "No.450", .SizeMM = 0.032, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No.500", .SizeMM = 0.025, .StandardUS = True})
            s.Add(New Sieve() With {.Name = "No.635", .SizeMM = 0.02, .StandardUS = True})

        End Sub

        ''' <summary>
        ''' Also clears the list first, then fills a shorter set, again largest to smallest, from 75
        ''' mm down to 0.075 mm.
        ''' </summary>
        Public Shared Sub SetStandardSievesForUS(ByRef s As List(Of Sieve))

            s.Clear()

            ' Names here are bare numbers such as "3" or "4", not "3in" or "No.4" as in the full
            ' catalogue, so a name from one list will not be found by ReturnSieveByName in the
            ' other.
            s.Add(New Sieve() With {.Name = "3", .SizeMM = 75, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "1 1/2", .SizeMM = 37.5, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "3/4", .SizeMM = 19, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "3/8", .SizeMM = 9.5, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "4", .SizeMM = 4.75, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "8", .SizeMM = 2.36, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "30", .SizeMM = 0.6, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "40", .SizeMM = 0.425, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "50", .SizeMM = 0.3, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "100", .SizeMM = 0.15, .StandardUS = True})

            s.Add(New Sieve() With {.Name = "200", .SizeMM = 0.075, .StandardUS = True})

        End Sub

        ''' <summary>
        ''' Linear search returning the first entry whose name matches, or Nothing if none does;
        ''' name must not be Nothing, since ToUpper is called on it.
        ''' </summary>
        Public Shared Function ReturnSieveByName(ByRef l As List(Of Sieve), ByRef name As String) As Sieve
            For Each s In l
                ' Both sides are upper-cased, so "no.4" finds "No.4"; spaces and punctuation must
                ' still match exactly.
                If s.Name.ToUpper = name.ToUpper Then Return s
            Next

            Return Nothing
        End Function
    End Class

End Module
End Namespace
