' Holds analysis settings and cost profiles that turn a building's tensile strain into repair cost
' per unit of building area. A profile keeps an ordered list of damage categories, each pairing a
' strain band with an average and a 95-percent cost band.
' ReturnAverageAndTotalCostProfileAtStrainValue picks the first band that holds the strain, then
' either takes that band's top costs or passes the band's end points to Find_VALinBetweenX. The
' preset methods fill a profile through SetBurlandMaier, and the city variants then change only
' name, currency, units and unit cost. Each class writes itself as one XML element per field and
' reads back by matching child element names, converting the text to the field's type.
Namespace DEEPEX2014
Public Module MOD_BuildingDamageCostProfile


#Region "cost analysis settings"
    Public Class BuildingDamageCostAnalysisSettings
        ''' <summary>
        ''' The three mode codes are kept as a plain Integer, so no range check is made when the
        ''' value is set or read back from XML.
        ''' </summary>
        Public AnalysisMode As Integer = 0 '0 screen display only, 1 all profiles output in CSV, 2 structure based output in CSV


        Public ProfileTag As String

        'contour options
        Public Shared ContourResults As Integer
        Public Shared ContourResults_None As Integer = 0
        Public Shared ContourResults_Cost_Average As Integer = 1
        Public Shared ContourResults_Cost_95 As Integer = 2
        Public Shared ContourResults_Total_Cost As Integer = 3
        Public Shared ContourResults_Total_Cost_95 As Integer = 4
        Public Shared ContourResults_DamageCategory As Integer = 5

        ''' <summary>
        ''' Shared like ContourResults, so loading any settings instance changes this flag for all
        ''' of them.
        ''' </summary>
        Public Shared ShowAverageCosts As Boolean



        ''' <summary>
        ''' Writes instance and Shared fields side by side under one element, so a saved file holds
        ''' a single copy of the Shared choices. Numbers and the Boolean are written through their
        ''' text conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "BuildingDamageCostAnalysisSettings")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("AnalysisMode", AnalysisMode)
            w.WriteElementString("ProfileTag", ProfileTag)


            w.WriteElementString("ShowAverageCosts", ShowAverageCosts)
            w.WriteElementString("ContourResults", ContourResults)


            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child nodes of the settings element. Unknown element names are skipped and
        ''' missing ones leave the current value in place. Text that cannot convert to the field's
        ''' type makes the assignment throw.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "AnalysisMode"
                        AnalysisMode = w.InnerText
                    Case "ProfileTag"
                        ProfileTag = w.InnerText

                    Case "ShowAverageCosts"
                        ShowAverageCosts = w.InnerText
                    Case "ContourResults"
                        ContourResults = w.InnerText

                End Select
            Next w

        End Sub

    End Class
#End Region

#Region "profiles"
    ''' <summary>
    ''' Holds one named cost table. Items must be ordered by rising strain, because the lookup
    ''' returns the first band that matches.
    ''' </summary>
    Public Class BuildingDamageCostProfile
        Public NAME As String = "Building damage cost profile"
        ''' <summary>
        ''' Filled from SetNextTagBuildingDamageCostProfile, or left Nothing when the constructor
        ''' gets an empty tag.
        ''' </summary>
        Public TAG As String 'BLDGP_n

        ''' <summary>
        ''' Base cost per AreaUnits in the currency named by CurrencyDescribe; the presets set it,
        ''' for example 350 per ft2 in USD for the New York preset.
        ''' </summary>
        Public GeneralPropertyCostPerUnitArea As Double
        Public CurrencyDescribe As String
        Public AreaUnits As String = "m2"

        ''' <summary>
        ''' Categories are checked in list order by
        ''' ReturnBaseApplicableCostCategoryFromTensileStrain, and the last entry doubles as the
        ''' fallback for unmatched strains.
        ''' </summary>
        Public Items As New List(Of BuildingDamageCostCategory)

        ''' <summary>
        ''' Clone and ReadXMLList pass an empty tag and then assign TAG themselves, so the tag is
        ''' set in one place only.
        ''' </summary>
        Public Sub New(ByRef TagVal As String)
            If TagVal <> "" Then
                Me.TAG = TagVal
            End If
        End Sub
        'tag setter function
        Public Shared Function SetNextTagBuildingDamageCostProfile(ByRef CounterTemp As Integer) As String
            CounterTemp += 1

            Return "BLDGP_" & CounterTemp

        End Function

        ''' <summary>
        ''' Linear search that returns the first profile with an equal TAG, so with duplicate tags
        ''' the earlier one wins. Returns Nothing for a missing list or no match.
        ''' </summary>
        Public Shared Function GetByTag(ByRef TAG_TO_MATCH As String, ByRef L As List(Of BuildingDamageCostProfile)) As BuildingDamageCostProfile

            If L Is Nothing Then Return Nothing

            For Each c In L
                If c.TAG = TAG_TO_MATCH Then
                    Return c
                End If
            Next

            Return Nothing

        End Function

        'clone list
        Public Shared Function CloneList(ByRef L As List(Of BuildingDamageCostProfile)) As List(Of BuildingDamageCostProfile)
            If L Is Nothing Then Return Nothing

            Dim cloneList_ As New List(Of BuildingDamageCostProfile)

            For Each l_ In L
                cloneList_.Add(l_.Clone())
            Next

            Return cloneList_

        End Function

        'clone single
        Public Function Clone() As BuildingDamageCostProfile

            Dim singleClone As New BuildingDamageCostProfile("")

            singleClone.NAME = Me.NAME
            singleClone.TAG = Me.TAG
            singleClone.GeneralPropertyCostPerUnitArea = Me.GeneralPropertyCostPerUnitArea
            singleClone.CurrencyDescribe = Me.CurrencyDescribe
            singleClone.AreaUnits = Me.AreaUnits

            For Each i In Me.Items
                singleClone.Items.Add(i.Clone)
            Next

            Return singleClone

        End Function


        'example functions ---------------------------------------
        Public Sub SetNYC()

            ' Loads the five Burland-Maier bands first; only currency, area unit and unit cost
            ' differ afterwards, and the cost fractions stay the same.
            SetBurlandMaier()

            ' SetBurlandMaier has just set a name beginning with "Burland", so this test always
            ' passes here and the city name replaces it.
            If Me.NAME = "" Or Me.NAME.StartsWith("Burland") Then Me.NAME = "New York City costs"

            CurrencyDescribe = "USD $"
            ' Only this preset switches to ft2; the Athens and Paris presets keep the m2 set by
            ' SetBurlandMaier.
            AreaUnits = "ft2"

            GeneralPropertyCostPerUnitArea = 350

        End Sub

        Public Sub SetAthens()

            SetBurlandMaier()
            If Me.NAME = "" Or Me.NAME.StartsWith("Burland") Then Me.NAME = "Athens, Greece cost"
            CurrencyDescribe = "EUR"

            GeneralPropertyCostPerUnitArea = 1100

        End Sub

        Public Sub SetParis()

            SetBurlandMaier()
            If Me.NAME = "" Or Me.NAME.StartsWith("Burland") Then Me.NAME = "Paris France costs"
            CurrencyDescribe = "EUR"

            GeneralPropertyCostPerUnitArea = 4500

        End Sub


        ''' <summary>
        ''' Builds five touching bands for categories 0 to 5, then scales the strain limits by 0.01
        ''' at the end. For example, cat2's 0.05 to 0.075 becomes 0.0005 to 0.00075. Cost values are
        ''' not scaled. Neighbouring bands share their limits, so a strain exactly on a limit
        ''' matches the lower category first.
        ''' </summary>
        Public Sub SetBurlandMaier()

            NAME = "Burland-Maier 2018-UK"
            GeneralPropertyCostPerUnitArea = 2400
            CurrencyDescribe = "GBP"
            AreaUnits = "m2"

            Dim cat1 As New BuildingDamageCostCategory
            Dim cat2 As New BuildingDamageCostCategory
            Dim cat3 As New BuildingDamageCostCategory
            Dim cat4 As New BuildingDamageCostCategory
            Dim cat5 As New BuildingDamageCostCategory


            cat1.CAT_MIN = 0
            cat1.CAT_MAX = 1
            cat1.STRAIN_MIN = 0
            cat1.STRAIN_MAX = 0.05
            cat1.COST_AVE_P_MIN = 0
            cat1.COST_AVE_P_MAX = 0.02
            cat1.COST_95_P_MIN = 0
            cat1.COST_95_P_MAX = 0.0485

            cat2.CAT_MIN = 1
            cat2.CAT_MAX = 2
            cat2.STRAIN_MIN = 0.05
            cat2.STRAIN_MAX = 0.075
            cat2.COST_AVE_P_MIN = 0.02
            cat2.COST_AVE_P_MAX = 0.1
            cat2.COST_95_P_MIN = 0.0485
            cat2.COST_95_P_MAX = 0.375


            cat3.CAT_MIN = 2
            cat3.CAT_MAX = 3
            cat3.STRAIN_MIN = 0.075
            cat3.STRAIN_MAX = 0.15
            cat3.COST_AVE_P_MIN = 0.1
            cat3.COST_AVE_P_MAX = 0.4
            cat3.COST_95_P_MIN = 0.375
            cat3.COST_95_P_MAX = 1.375

            cat4.CAT_MIN = 3
            cat4.CAT_MAX = 4
            cat4.STRAIN_MIN = 0.15
            cat4.STRAIN_MAX = 0.3
            cat4.COST_AVE_P_MIN = 0.4
            cat4.COST_AVE_P_MAX = 0.75
            cat4.COST_95_P_MIN = 1.375
            cat4.COST_95_P_MAX = 2.083

            cat5.CAT_MIN = 4
            cat5.CAT_MAX = 5
            cat5.STRAIN_MIN = 0.3
            cat5.STRAIN_MAX = 0.35
            cat5.COST_AVE_P_MIN = 0.75
            cat5.COST_AVE_P_MAX = 1.0
            cat5.COST_95_P_MIN = 2.083
            cat5.COST_95_P_MAX = 2.67

            ' Clearing first makes a repeated preset call replace the table instead of appending a
            ' second set of five.
            Items.Clear()

            Items.Add(cat1)
            Items.Add(cat2)
            Items.Add(cat3)
            Items.Add(cat4)
            Items.Add(cat5)

            ' Runs on freshly built categories, so calling the preset twice does not compound the
            ' scaling.
            MultipleStrainsByValue()

        End Sub

        ''' <summary>
        ''' Multiplies both strain limits of every category in place. Calling it twice on the same
        ''' list compounds the factor, for example 0.01 twice gives 0.0001.
        ''' </summary>
        Public Sub MultipleStrainsByValue(Optional ByRef val As Double = 0.01)


            For Each i In Me.Items
                i.STRAIN_MAX *= val
                i.STRAIN_MIN *= val
            Next

        End Sub


        '---------------------------------------------------------
        'base cost function

        Public Function ReturnBaseApplicableCostCategoryFromTensileStrain(ByRef eT As Double) As BuildingDamageCostCategory

            For Each l_ In Me.Items
                If l_.STRAIN_MIN <= eT And eT <= l_.STRAIN_MAX Then Return l_
            Next

            Return Me.Items(Me.Items.Count - 1)
        End Function

        ''' <summary>
        ''' Builds a per-area cost only; TOTAL_AVERAGE_COST and TOTAL_95_COST are left at 0. With
        ''' the Burland-Maier table, eT = 0.00075 matches cat2 first and is at its limit, giving
        ''' average 0.1 and 95-percent 0.375. eT = 0.005 matches no band, falls to cat5 (0.003 to
        ''' 0.0035) and is capped at 1.0 and 2.67.
        ''' </summary>
        Public Function ReturnAverageAndTotalCostProfileAtStrainValue(ByRef eT As Double) As BuildingDamageCost

            Dim applicableCostCat As BuildingDamageCostCategory = Me.ReturnBaseApplicableCostCategoryFromTensileStrain(eT)

            Dim finalCostCat_m2 As New BuildingDamageCost

            ' The >= test covers both a strain sitting on the band's upper limit and a strain
            ' beyond the last band. Both return the band's top costs instead of going to
            ' Find_VALinBetweenX.
            If eT >= applicableCostCat.STRAIN_MAX Then
                finalCostCat_m2.COST_AVERAGE = applicableCostCat.COST_AVE_P_MAX
                finalCostCat_m2.COST_95_PERCENT = applicableCostCat.COST_95_P_MAX
            Else
                ' Passes the band as two points, (STRAIN_MIN, COST_AVE_P_MIN) and (STRAIN_MAX,
                ' COST_AVE_P_MAX), with eT as the position between them; the 95-percent cost below
                ' uses the same strain points.
                finalCostCat_m2.COST_AVERAGE = Mod_Math.Find_VALinBetweenX(eT, applicableCostCat.STRAIN_MIN, applicableCostCat.COST_AVE_P_MIN,
                                                        applicableCostCat.STRAIN_MAX, applicableCostCat.COST_AVE_P_MAX)
                finalCostCat_m2.COST_95_PERCENT = Mod_Math.Find_VALinBetweenX(eT, applicableCostCat.STRAIN_MIN, applicableCostCat.COST_95_P_MIN,
                                                       applicableCostCat.STRAIN_MAX, applicableCostCat.COST_95_P_MAX)
            End If

            ' Any NaN from the calculation is reported as zero cost, so callers always receive a
            ' number.
            If Double.IsNaN(finalCostCat_m2.COST_AVERAGE) Then finalCostCat_m2.COST_AVERAGE = 0
            If Double.IsNaN(finalCostCat_m2.COST_95_PERCENT) Then finalCostCat_m2.COST_95_PERCENT = 0

            Return finalCostCat_m2

        End Function
        '---------------------------------------------------------
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingDamageCostProfile), Optional ByRef GENNAME As String = "BuildingDamageCostProfileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim cc As Integer = -1
            For Each l_ In L
                cc += 1
                l_.WriteToXML(w, cc)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list variable with a new list through ByRef, and only child
        ''' elements named BuildingDamageCostProfile are turned into profiles.
        ''' </summary>
        Public Shared Sub ReadXMLList(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageCostProfile))
            L = New List(Of BuildingDamageCostProfile)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "BuildingDamageCostProfile"
                        Dim ll As New BuildingDamageCostProfile("")
                        ll.ReadXML(w.ChildNodes)
                        L.Add(ll)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Categories go under an element named "Items", which is the name ReadXML looks for when
        ''' loading them back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingDamageCostProfile")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("NAME", NAME)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("GeneralPropertyCostPerUnitArea", GeneralPropertyCostPerUnitArea)
            w.WriteElementString("CurrencyDescribe", CurrencyDescribe)
            w.WriteElementString("AreaUnits", AreaUnits)

            BuildingDamageCostCategory.WriteXMLList(w, Items, "Items")

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fields missing from the XML keep their constructor defaults, such as AreaUnits "m2" and
        ''' NAME "Building damage cost profile".
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "NAME"
                        NAME = w.InnerText
                    Case "TAG"
                        TAG = w.InnerText
                    Case "GeneralPropertyCostPerUnitArea"
                        GeneralPropertyCostPerUnitArea = w.InnerText
                    Case "CurrencyDescribe"
                        CurrencyDescribe = w.InnerText
                    Case "AreaUnits"
                        AreaUnits = w.InnerText
                    Case "Items"
                        ' ReadXMLlist assigns a new list to Items through ByRef, so any categories
                        ' already in Items are discarded, not merged.
                        BuildingDamageCostCategory.ReadXMLlist(w.ChildNodes, Items)
                End Select
            Next w

        End Sub

    End Class
#End Region

#Region "cost classes"
    ''' <summary>
    ''' One damage band: CAT_MIN and CAT_MAX give the category range, and the strain limits bound
    ''' the band used for lookup. Each cost pair gives the values at the band's two strain limits.
    ''' </summary>
    Class BuildingDamageCostCategory
        Public CAT_MIN As Integer
        Public CAT_MAX As Integer
        Public STRAIN_MIN As Double
        Public STRAIN_MAX As Double 'in percent
        Public COST_AVE_P_MIN As Double '/unit building area
        Public COST_AVE_P_MAX As Double '/unit building area
        Public COST_95_P_MIN As Double '/unit building area
        Public COST_95_P_MAX As Double '/unit building area

        ''' <summary>
        ''' All eight fields are value types, so this field-by-field copy is fully independent of
        ''' the source.
        ''' </summary>
        Public Function Clone() As BuildingDamageCostCategory

            Dim cloneInst As New BuildingDamageCostCategory

            cloneInst.CAT_MIN = Me.CAT_MIN
            cloneInst.CAT_MAX = Me.CAT_MAX
            cloneInst.STRAIN_MIN = Me.STRAIN_MIN
            cloneInst.STRAIN_MAX = Me.STRAIN_MAX
            cloneInst.COST_95_P_MAX = Me.COST_95_P_MAX
            cloneInst.COST_95_P_MIN = Me.COST_95_P_MIN
            cloneInst.COST_AVE_P_MAX = Me.COST_AVE_P_MAX
            cloneInst.COST_AVE_P_MIN = Me.COST_AVE_P_MIN


            Return cloneInst

        End Function

        ''' <summary>
        ''' GENNAME is required here, unlike the other list writers; the profile passes "Items".
        ''' Each category gets its zero-based index as ID.
        ''' </summary>
        Public Shared Sub WriteXMLList(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingDamageCostCategory), ByRef GENNAME As String)
            Dim cc As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            For Each l_ In L
                cc += 1
                l_.WriteToXML(w, cc)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only elements named BuildingDamageCostCategory are read, in file order, into a new list
        ''' that replaces the caller's.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageCostCategory))
            L = New List(Of BuildingDamageCostCategory)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "BuildingDamageCostCategory"
                        Dim ll As New BuildingDamageCostCategory
                        ll.ReadXML(w.ChildNodes)
                        L.Add(ll)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes the eight fields as child elements whose names match the cases in ReadXML, so a
        ''' written category reads back field for field.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingDamageCostCategory")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("CAT_MIN", CAT_MIN)
            w.WriteElementString("CAT_MAX", CAT_MAX)
            w.WriteElementString("STRAIN_MIN", STRAIN_MIN)
            w.WriteElementString("STRAIN_MAX", STRAIN_MAX)
            w.WriteElementString("COST_AVE_P_MIN", COST_AVE_P_MIN)
            w.WriteElementString("COST_AVE_P_MAX", COST_AVE_P_MAX)
            w.WriteElementString("COST_95_P_MIN", COST_95_P_MIN)
            w.WriteElementString("COST_95_P_MAX", COST_95_P_MAX)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Missing elements leave a field at 0, and text that cannot convert to the field's type
        ''' makes the assignment throw.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "CAT_MIN"
                        CAT_MIN = w.InnerText
                    Case "CAT_MAX"
                        CAT_MAX = w.InnerText
                    Case "STRAIN_MIN"
                        STRAIN_MIN = w.InnerText
                    Case "STRAIN_MAX"
                        STRAIN_MAX = w.InnerText
                    Case "COST_AVE_P_MIN"
                        COST_AVE_P_MIN = w.InnerText
                    Case "COST_AVE_P_MAX"
                        COST_AVE_P_MAX = w.InnerText
                    Case "COST_95_P_MIN"
                        COST_95_P_MIN = w.InnerText
                    Case "COST_95_P_MAX"
                        COST_95_P_MAX = w.InnerText

                End Select
            Next w

        End Sub

    End Class

    ''' <summary>
    ''' Result of a cost lookup: the two per-area values come from
    ''' ReturnAverageAndTotalCostProfileAtStrainValue, while the two totals are assigned elsewhere
    ''' and only carried and serialized here.
    ''' </summary>
    Public Class BuildingDamageCost
        Public COST_AVERAGE As Double '/unit building area
        Public COST_95_PERCENT As Double '/unit building area
        Public TOTAL_AVERAGE_COST As Double
        Public TOTAL_95_COST As Double

        ''' <summary>
        ''' Every entry is written with the fixed element name BuildingDamageCost, which is the name
        ''' ReadXMLlist matches, whatever GENNAME the list itself gets.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingDamageCost), Optional ByRef GENNAME As String = "BuildingDamageCostList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim cc As Integer = -1
            For Each l_ In L
                cc += 1
                l_.WriteToXML(w, cc, "BuildingDamageCost")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list through ByRef; elements with any other name are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageCost))
            L = New List(Of BuildingDamageCost)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName

                    Case "BuildingDamageCost"
                        Dim ll As New BuildingDamageCost
                        ll.ReadXML(w.ChildNodes)
                        L.Add(ll)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' A custom GENNAME still writes correctly, but ReadXMLlist only recognises the default
        ''' name when reading a list back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "BuildingDamageCost")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("COST_AVERAGE", COST_AVERAGE)
            w.WriteElementString("COST_95_PERCENT", COST_95_PERCENT)
            w.WriteElementString("TOTAL_AVERAGE_COST", TOTAL_AVERAGE_COST)
            w.WriteElementString("TOTAL_95_COST", TOTAL_95_COST)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields with no matching element keep their current values; all four are converted from
        ''' the element's text.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn

                Select Case w.LocalName
                    Case "COST_AVERAGE"
                        COST_AVERAGE = w.InnerText
                    Case "COST_95_PERCENT"
                        COST_95_PERCENT = w.InnerText
                    Case "TOTAL_AVERAGE_COST"
                        TOTAL_AVERAGE_COST = w.InnerText
                    Case "TOTAL_95_COST"
                        TOTAL_95_COST = w.InnerText

                End Select
            Next

        End Sub

    End Class
#End Region

End Module
End Namespace
