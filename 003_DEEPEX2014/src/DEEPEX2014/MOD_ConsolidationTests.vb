' Stores one consolidation test record: sample dimensions, densities, water contents and weights,
' summary coefficients, and an ordered list of per-stress readings. The outer class owns the
' reading list and drives its deep copy and its XML round trip. It hands each reading's own fields
' to the reading class, which it writes as nested elements tagged with their zero-based index.
' Loading matches child element names, so element order in the file does not matter except among
' readings, which are appended in document order. The array helpers expose void ratio and stress
' as parallel arrays indexed like the reading list.
Imports System.Xml
Imports DEEPEX2014.Global_Constants_DEEPEX
Imports DEEPEX2014.Global_VBA_Functions
Imports DEEPEX2014.MOD_DEEPEX_Geotechnical
Imports DEEPEX2014.MOD_DEEPEX_Lab

Namespace DEEPEX2014
Module MOD_ConsolidationTests
    ''' <summary>
    ''' Fields declared without As are Object. They stay Nothing until set, are skipped on write
    ''' while Nothing, and hold the element text as a String after ReadXML.
    ''' </summary>
    Public Class ConsolidationRawData
        ''' <summary>
        ''' Meant to hold DeflectionUnits_inch (0) or DeflectionUnits_mm (1). Nothing here checks
        ''' the value, and ReadXML assigns the stored text converted to Integer.
        ''' </summary>
        Public DeflectionUnits As Integer
        Public Const DeflectionUnits_inch As Integer = 0
        Public Const DeflectionUnits_mm As Integer = 1

        Public Height_mm As Double
        Public Diameter_mm As Double
        Public Wet_Density As Double       ' wet denstiy of the sample (Mg/m3) [In DEXPORT this value is entered as kg/m3]
        Public Dry_Density As Double    ' dry denstiy of the sample (Mg/m3) [In DEXPORT this value is entered as kg/m3]
        Public Water_Content As Double   ' water content of the sample (g) 

        Public Wt_Spec_tare As Double
        Public Wt_Tare As Double
        Public WC_Wt_Wet
        Public WC_Wt_Dry
        Public Wc_Wt_Tare
        Public Dry_Density_After As Double
        Public Water_Content_After As Double
        Public SaturationInitial As Double
        Public SaturationFinal As Double


        ''' <summary>
        ''' Defaults to 2.7 on each new instance. ReadXML replaces it only if a Gs element is
        ''' present, so files without that element keep this default.
        ''' </summary>
        Public Gs As Double = 2.7
        Public Po
        Public Pmax
        Public Cr
        Public Cc
        Public Cv50_Typical
        Public Cv90_Typical
        Public Note_Init
        Public Note_Final

        Public eo
        Public ef
        ''' <summary>
        ''' Created empty with each instance, so Clone, the writer and the array helpers see an
        ''' empty list rather than Nothing unless a caller assigns Nothing.
        ''' </summary>
        Public Data As New List(Of ConsolidationReadingPT)

        ''' <summary>
        ''' Makes a deep copy. Scalar and Object fields are copied by assignment, and each reading
        ''' is cloned, so changing the copy's readings does not reach this instance.
        ''' </summary>
        Public Function Clone() As ConsolidationRawData
            Dim c As New ConsolidationRawData

            c.DeflectionUnits = Me.DeflectionUnits
            c.Height_mm = Me.Height_mm
            c.Diameter_mm = Me.Diameter_mm
            c.Wet_Density = Me.Wet_Density
            c.Dry_Density = Me.Dry_Density
            c.Water_Content = Me.Water_Content
            c.Wt_Spec_tare = Me.Wt_Spec_tare
            c.Wt_Tare = Me.Wt_Tare
            c.WC_Wt_Wet = Me.WC_Wt_Wet
            c.WC_Wt_Dry = Me.WC_Wt_Dry
            c.Wc_Wt_Tare = Me.Wc_Wt_Tare
            c.Dry_Density_After = Me.Dry_Density_After
            c.Water_Content_After = Me.Water_Content_After
            c.SaturationFinal = Me.SaturationFinal
            c.SaturationInitial = Me.SaturationInitial
            c.Gs = Me.Gs
            c.Po = Me.Po
            c.Pmax = Me.Pmax
            c.Cr = Me.Cr
            c.Cc = Me.Cc
            c.Cv50_Typical = Me.Cv50_Typical
            c.Cv90_Typical = Me.Cv90_Typical
            c.Note_Init = Me.Note_Init
            c.Note_Final = Me.Note_Final
            c.eo = Me.eo
            c.ef = Me.ef

            For Each dp In Me.Data
                c.Data.Add(dp.Clone)
            Next

            Return c
        End Function

        ''' <summary>
        ''' Writes one ConsolidationRawData element with the given ID attribute. Numeric fields
        ''' always appear, while Object fields are written only when not Nothing; ReadXML accepts
        ''' this because it leaves fields with no element untouched.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("ConsolidationRawData")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("DeflectionUnits", DeflectionUnits)

            w.WriteElementString("Height_mm", Height_mm)
            w.WriteElementString("Diameter_mm", Diameter_mm)
            w.WriteElementString("Wet_Density", Wet_Density)
            w.WriteElementString("SaturationInitial", Me.SaturationInitial)
            w.WriteElementString("SaturationFinal", Me.SaturationFinal)

            w.WriteElementString("Dry_Density", Dry_Density)
            w.WriteElementString("Water_Content", Water_Content)
            w.WriteElementString("Wt_Spec_tare", Wt_Spec_tare)
            w.WriteElementString("Wt_Tare", Wt_Tare)
            If WC_Wt_Wet IsNot Nothing Then w.WriteElementString("WC_Wt_Wet", WC_Wt_Wet)
            If WC_Wt_Dry IsNot Nothing Then w.WriteElementString("WC_Wt_Dry", WC_Wt_Dry)
            If Wc_Wt_Tare IsNot Nothing Then w.WriteElementString("Wc_Wt_Tare", Wc_Wt_Tare)
            w.WriteElementString("Dry_Density_After", Dry_Density_After)
            w.WriteElementString("Water_Content_After", Water_Content_After)
            w.WriteElementString("Gs", Gs)
            If Po IsNot Nothing Then w.WriteElementString("Po", Po)
            If Pmax IsNot Nothing Then w.WriteElementString("Pmax", Pmax)
            If Cr IsNot Nothing Then w.WriteElementString("Cr", Cr)
            If Cc IsNot Nothing Then w.WriteElementString("Cc", Cc)
            If Cv50_Typical IsNot Nothing Then w.WriteElementString("Cv50_Typical", Cv50_Typical)
            If Cv90_Typical IsNot Nothing Then w.WriteElementString("Cv90_Typical", Cv90_Typical)
            If Note_Init IsNot Nothing Then w.WriteElementString("Note_Init", Note_Init)
            If Note_Final IsNot Nothing Then w.WriteElementString("Note_Final", Note_Final)
            If eo IsNot Nothing Then w.WriteElementString("eo", eo)
            If ef IsNot Nothing Then w.WriteElementString("ef", ef)

            ' Starts at -1 so the first reading gets ID 0, the second ID 1, and so on, matching
            ' its index in Data.
            Dim jj As Integer = -1
            For Each dp In Data
                jj = jj + 1

                dp.WriteToXML(w, jj)

            Next
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Expects the child nodes of a ConsolidationRawData element. Each recognised name sets one
        ''' field through implicit conversion, so non-numeric text in a Double or Integer field
        ''' throws. Unrecognised names are ignored.
        ''' </summary>
        Sub ReadXML(ByRef xl As XmlNodeList)
            ' Only the reading list is reset. Scalar fields keep their current values when their
            ' element is missing, so a fresh instance gives defaults for missing fields.
            Data.Clear()

            For Each x As XmlNode In xl
                Select Case x.LocalName
                    Case "DeflectionUnits"
                        DeflectionUnits = x.InnerText
                    Case "Height_mm"
                        Height_mm = x.InnerText
                    Case "Diameter_mm"
                        Diameter_mm = x.InnerText
                    Case "Wet_Density"
                        Wet_Density = x.InnerText
                    Case "Dry_Density"
                        Dry_Density = x.InnerText
                    Case "Water_Content"
                        Water_Content = x.InnerText
                    Case "Wt_Spec_tare"
                        Wt_Spec_tare = x.InnerText
                    Case "Wt_Tare"
                        Wt_Tare = x.InnerText
                    Case "WC_Wt_Wet"
                        WC_Wt_Wet = x.InnerText
                    Case "WC_Wt_Dry"
                        WC_Wt_Dry = x.InnerText
                    Case "Wc_Wt_Tare"
                        Wc_Wt_Tare = x.InnerText
                    Case "Dry_Density_After"
                        Dry_Density_After = x.InnerText
                    Case "Water_Content_After"
                        Water_Content_After = x.InnerText
                    Case "SaturationInitial"
                        SaturationInitial = x.InnerText
                    Case "SaturationFinal"
                        SaturationFinal = x.InnerText
                    Case "Gs"
                        Gs = x.InnerText
                    Case "Po"
                        Po = x.InnerText
                    Case "Pmax"
                        Pmax = x.InnerText
                    Case "Cr"
                        Cr = x.InnerText
                    Case "Cc"
                        Cc = x.InnerText
                    Case "Cv50_Typical"
                        Cv50_Typical = x.InnerText
                    Case "Cv90_Typical"
                        Cv90_Typical = x.InnerText
                    Case "Note_Init"
                        Note_Init = x.InnerText
                    Case "Note_Final"
                        Note_Final = x.InnerText
                    Case "eo"
                        eo = x.InnerText
                    Case "ef"
                        ef = x.InnerText
                    ' Each reading element becomes a new reading appended in document order. Its
                    ' ID attribute is not read, so its position in the file, not its ID, sets its
                    ' index.
                    Case "ConsolidationReadingPT"
                        Dim dp As New ConsolidationReadingPT
                        dp.ReadXML(x.ChildNodes)
                        Data.Add(dp)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Replaces the caller's variable with a deep clone of this object. The object the caller
        ''' held before is left unchanged.
        ''' </summary>
        Sub CopyTo(ByRef c As ConsolidationRawData)
            c = New ConsolidationRawData
            c = Clone()
        End Sub

        ''' <summary>
        ''' Returns e for each reading in list order. With an empty list u is -1, and the array has
        ''' zero length.
        ''' </summary>
        Function ReturnVoidRatioPTS() As Double()
            If Data Is Nothing Then Return Nothing
            Dim u As Integer = Data.Count - 1
            Dim z(u) As Double
            For j = 0 To u
                z(j) = Data(j).e
            Next
            Return z
        End Function

        ''' <summary>
        ''' Has the same length and order as the void ratio array, so index j of both describes the
        ''' same reading.
        ''' </summary>
        Function ReturnStressPTS() As Double()
            If Data Is Nothing Then Return Nothing
            Dim u As Integer = Data.Count - 1
            Dim z(u) As Double
            For j = 0 To u
                z(j) = Data(j).Stress
            Next
            Return z
        End Function

        ''' <summary>
        ''' Returns Object: Nothing when there are no readings, otherwise the largest e. The result
        ''' is never below 0 because the search starts at 0. Example: e values 0.92, 0.81 and 0.77
        ''' give 0.92.
        ''' </summary>
        Function ReturnMaxVoidRatio()
            If Me.Data.Count = 0 Then Return Nothing
            Dim z As Double = 0
            For j = 0 To Data.Count - 1
                z = Math.Max(Data(j).e, z)
            Next
            Return z
        End Function

        ''' <summary>
        ''' The search starts at 1.0 and the result is clamped at 0, so the value always lies
        ''' between 0 and 1.0. Example: e values 1.30 and 1.12 give 1.0; 0.85 and 0.64 give 0.64; a
        ''' single -0.05 gives 0.
        ''' </summary>
        Function ReturnMinVoidRatio()
            If Me.Data.Count = 0 Then Return Nothing
            Dim z As Double = 1.0
            For j = 0 To Data.Count - 1
                z = Math.Min(Data(j).e, z)
            Next
            Return Math.Max(z, 0)
        End Function

    End Class

    ''' <summary>
    ''' Holds one reading at a single applied stress: cumulative deflection, strain, T50, T90, Cv50,
    ''' Cv90 and void ratio e. T50 and T90 are Object, so after ReadXML they hold the element text
    ''' as a String.
    ''' </summary>
    Public Class ConsolidationReadingPT
        Public Stress As Double
        Public Cumulative_Deflection As Double
        Public Strain As Double
        Public T50
        Public T90
        Public Cv50 As Double
        Public Cv90 As Double
        Public e As Double

        Public Function Clone() As ConsolidationReadingPT
            Dim c As New ConsolidationReadingPT

            c.Stress = Me.Stress
            c.Cumulative_Deflection = Me.Cumulative_Deflection
            c.Strain = Me.Strain
            c.T50 = Me.T50
            c.T90 = Me.T90
            c.Cv50 = Me.Cv50
            c.Cv90 = Me.Cv90
            c.e = Me.e

            Return c
        End Function

        ''' <summary>
        ''' Writes all eight fields as child elements under the given ID. Unlike the parent class,
        ''' it skips nothing, including T50 and T90.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("ConsolidationReadingPT")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Stress", Stress)
            w.WriteElementString("Cumulative_Deflection", Cumulative_Deflection)
            w.WriteElementString("Strain", Strain)
            w.WriteElementString("T50", T50)
            w.WriteElementString("T90", T90)
            w.WriteElementString("Cv50", Cv50)
            w.WriteElementString("Cv90", Cv90)
            w.WriteElementString("e", e)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields whose element is absent keep their current values, which for a new instance are 0
        ''' or Nothing. Non-numeric text in a Double field throws.
        ''' </summary>
        Sub ReadXML(ByRef xl As XmlNodeList)
            For Each x As XmlNode In xl
                Select Case x.LocalName
                    Case "Stress"
                        Stress = x.InnerText
                    Case "Cumulative_Deflection"
                        Cumulative_Deflection = x.InnerText
                    Case "Strain"
                        Strain = x.InnerText
                    Case "T50"
                        T50 = x.InnerText
                    Case "T90"
                        T90 = x.InnerText
                    Case "Cv50"
                        Cv50 = x.InnerText
                    Case "Cv90"
                        Cv90 = x.InnerText
                    Case "e"
                        e = x.InnerText
                End Select
            Next
        End Sub


    End Class

End Module
End Namespace
