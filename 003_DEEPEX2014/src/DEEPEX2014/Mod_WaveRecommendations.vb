' Builds a fixed catalogue of weather-system presets, each pairing descriptive text with a
' minimum, maximum and recommended H value and T value. The WaveRecommendations class is a plain
' record of public fields with no behaviour of its own, and the shared SetDefaultCEM function is
' the only code here that fills it. Each call constructs a brand-new list of seventeen entries in
' a fixed order, from small thunderstorms through hurricanes and extratropical cyclones to
' monsoonal winds. No state is shared between calls, so callers may edit or reorder the returned
' list without affecting later calls. Every entry keeps Hrec between Hmin and Hmax and Trec
' between Tmin and Tmax.
Namespace DEEPEX2014
''' <summary>
''' The module only acts as a container. Visual Basic promotes a module's nested types to the
''' enclosing namespace, so the class can be referred to as DEEPEX2014.WaveRecommendations without
''' naming the module.
''' </summary>
Module Mod_WaveRecommendations


    ''' <summary>
    ''' All fields are public and mutable, and nothing validates them. The ordering Hmin &lt;= Hrec
    ''' &lt;= Hmax (and likewise for T) holds only because SetDefaultCEM supplies consistent values,
    ''' so code that creates or edits instances must keep it by hand.
    ''' </summary>
    Public Class WaveRecommendations
        ''' <summary>
        ''' Short name of the weather system. Every entry in the default list has a distinct
        ''' Description, so it can serve as a display label or lookup key for those presets.
        ''' </summary>
        Public Description As String
        ''' <summary>
        ''' One-sentence physical explanation of the system. Several presets share identical Note1
        ''' text (all five hurricane entries and all four extratropical entries), so it cannot be
        ''' used to tell entries apart.
        ''' </summary>
        Public Note1 As String
        ''' <summary>
        ''' Free-text spatial scale such as 1-10 km, and it is never parsed into numbers in this
        ''' code. From the tropical storm entry onward, the presets set it to an empty string rather
        ''' than leaving it Nothing.
        ''' </summary>
        Public SizeNote As String
        ''' <summary>
        ''' The field initializer gives every new instance an empty list, so an instance created
        ''' with New that never assigns this field can still be iterated or added to without a null
        ''' check. SetDefaultCEM replaces that empty list in each object initializer, because
        ''' initializer assignments run after the field initializer.
        ''' </summary>
        Public Characteristics As New List(Of String)
        ''' <summary>
        ''' No preset in SetDefaultCEM assigns this field, so it holds Nothing in every entry that
        ''' function returns, and any caller reading it must handle that.
        ''' </summary>
        Public LocationDescription As String
        ''' <summary>
        ''' Minimum, maximum and recommended H value, all 0.0 until assigned. In each default entry
        ''' Hrec lies inside the range and near Hmax; for example, the individual thunderstorm has a
        ''' range of 0.5 to 1.5 with Hrec 1.4.
        ''' </summary>
        Public Hmin, Hmax, Hrec As Double
        ''' <summary>
        ''' Minimum, maximum and recommended T value, kept in the same relationship as the H fields:
        ''' each default entry has Tmin &lt;= Trec &lt;= Tmax, for example 1.5 &lt;= 2.8 &lt;= 3.0.
        ''' Trec is not at a fixed offset from Tmax. It ranges from 0.2 below (1.5 to 3.0 with 2.8)
        ''' to 2.5 below (15 to 20 with 17.5).
        ''' </summary>
        Public Tmin, Tmax, Trec As Double


        ''' <summary>
        ''' Factory for the built-in preset catalogue. Each call allocates a new outer list, new
        ''' WaveRecommendations objects and new Characteristics lists, so two calls never return
        ''' shared objects and a caller may mutate what it receives. Entries are appended in a fixed
        ''' order, with index 0 the individual thunderstorm and index 16 monsoonal winds. Code that
        ''' picks presets by position depends on that order, and inserting an entry in the middle
        ''' shifts every later index.
        ''' </summary>
        Public Shared Function SetDefaultCEM() As List(Of WaveRecommendations)
            ' Starts empty and is filled only by the Add calls below before being returned.
            Dim defaultList As New List(Of WaveRecommendations)
            ' Index 0, the smallest-scale system. Its Tmin of 1.5 is the lowest T value in the
            ' catalogue, and its Hmin of 0.5 ties for the lowest H value.
            defaultList.Add(New WaveRecommendations With {.Description = "Individual thunderstorm",
                                                          .Note1 = "No significant horizontal rotation",
                                                          .SizeNote = "1-10 km",
                                                          .Hmin = 0.5,
                                                          .Hmax = 1.5,
                                                          .Hrec = 1.4,
                                                          .Tmin = 1.5,
                                                          .Tmax = 3.0,
                                                          .Trec = 2.8,
                                                          .Characteristics = New List(Of String) From {"Very steep waves",
                                                                   "Waves can become relatively large if storm spped and group velocity of spectral peak are nearly equal",
                                                                   "Can be a threat to some operations in open-ocean coastal, and inland waters"}})
            ' Index 1. Compared with index 0, both ranges move up: H goes from 0.5-1.5 to 2.0-3.0
            ' and T from 1.5-3.0 to 3.0-6.0. Hrec again sits 0.1 below Hmax.
            defaultList.Add(New WaveRecommendations With {.Description = "Supercell thunderstorm",
                                                          .Note1 = "Begins to exhibit some rotation",
                                                          .SizeNote = "5-20 km",
                                                          .Hmin = 2.0,
                                                          .Hmax = 3.0,
                                                          .Hrec = 2.9,
                                                          .Tmin = 3.0,
                                                          .Tmax = 6.0,
                                                          .Trec = 5.0,
                                                          .Characteristics = New List(Of String) From {"Very steep waves",
                                                                   "Waves can become relatively large if storm spped and group velocity of spectral peak are nearly equal",
                                                                   "Can pose a serious threat to some operations in open-ocean, coastal, and inland waters"}})
            ' Index 2. It shares the H range and Hrec of index 0 (0.5 to 1.5, recommended 1.4).
            ' Its T range of 3.0 to 4.0 is the narrowest T span in the list, with Trec 3.5 at its
            ' midpoint.
            defaultList.Add(New WaveRecommendations With {.Description = "Sea breeze",
                                                          .Note1 = "Thermally driven near-coast winds",
                                                          .SizeNote = "10-100 km",
                                                          .Hmin = 0.5,
                                                          .Hmax = 1.5,
                                                          .Hrec = 1.4,
                                                          .Tmin = 3.0,
                                                          .Tmax = 4.0,
                                                          .Trec = 3.5,
                                                          .Characteristics = New List(Of String) From {"Waves of intermediate steepness",
                                                                   "Can modify local wave conditions when superposed on synoptic systems.",
                                                                   "Can affect some coastal operations."}})
            ' Index 3. It uses the same H values as indices 0 and 2, with a T range of 2.0 to 5.0
            ' and Trec 4.5. Its Characteristics list has two items rather than three, and nothing
            ' in this code depends on the item count.
            defaultList.Add(New WaveRecommendations With {.Description = "Lee waves",
                                                          .Note1 = "Spin-off eddies due to interactions between synoptic winds and coastal topography",
                                                          .SizeNote = "10s of km",
                                                          .Hmin = 0.5,
                                                          .Hmax = 1.5,
                                                          .Hrec = 1.4,
                                                          .Tmin = 2.0,
                                                          .Tmax = 5.0,
                                                          .Trec = 4.5,
                                                          .Characteristics = New List(Of String) From {"Generates waves that can deviate significantly in directions from synoptic conditions.",
                                                                   "Can affect coastal wave climates."}})
            ' Index 4. It has the widest H span among the small-scale systems, 1.0 to 5.0 (a width
            ' of 4.0), with Hrec 4.5. The third characteristic packs several sentences into one
            ' string, so a display showing one item per line shows them together.
            defaultList.Add(New WaveRecommendations With {.Description = "Front squall lines",
                                                          .Note1 = "Organized lines of thunderstorms within a frontal area",
                                                          .SizeNote = "100s of km and 10km across",
                                                          .Hmin = 1.0,
                                                          .Hmax = 5.0,
                                                          .Hrec = 4.5,
                                                          .Tmin = 4.0,
                                                          .Tmax = 7.0,
                                                          .Trec = 6.0,
                                                          .Characteristics = New List(Of String) From {"Can create severe hazards to coastal and offshore operations.",
                                                                   "Can generate extreme wave conditions for inland waters.",
                                                                   "Waves can become quite large if frontal area becomes stationary or if a rate of frontal movement matches wave velocity of spectral peak. Can create significant addition to existing synoptic scale waves."}})
            ' Index 5. Hmin is written as the Integer literal 1 and widened implicitly to Double
            ' 1.0, as are the whole-number values in later entries. This is allowed even under
            ' Option Strict because Integer to Double is a widening conversion. The list holds a
            ' single characteristic.
            defaultList.Add(New WaveRecommendations With {.Description = "Tropical depression",
                                                          .Note1 = "Weakly circulating tropical system with winds under 45 mph",
                                                          .SizeNote = "10-100 km",
                                                          .Hmin = 1,
                                                          .Hmax = 4.0,
                                                          .Hrec = 3.5,
                                                          .Tmin = 4.0,
                                                          .Tmax = 8.0,
                                                          .Trec = 7.0,
                                                          .Characteristics = New List(Of String) From {"Squall lines superposed on background winds can produce confused, steep waves."}})
            ' Index 6. H runs from 5 to 8 with Hrec 7.5, and T from 5 to 9 with Trec 8.0. From
            ' here to the end, every entry sets SizeNote to an empty string.
            defaultList.Add(New WaveRecommendations With {.Description = "Tropical storm",
                                                          .Note1 = "Circulating tropical system with winds over 45 mph and less than 75 mph",
                                                          .SizeNote = "",
                                                          .Hmin = 5,
                                                          .Hmax = 8,
                                                          .Hrec = 7.5,
                                                          .Tmin = 5,
                                                          .Tmax = 9,
                                                          .Trec = 8.0,
                                                          .Characteristics = New List(Of String) From {"Very steep seas.",
                                                                   "Highest waves in squall lines."}})
            ' Indices 7 to 11 are five hurricane categories that repeat the same Note1 and the
            ' same four characteristics. Each entry builds its own list, so changing one entry's
            ' Characteristics at run time leaves the others untouched. This first category has H 4
            ' to 8 (Hrec 7.5) and T 7 to 11 (Trec 10.0).
            defaultList.Add(New WaveRecommendations With {.Description = "Hurricane Simpson Scale 1",
                                                          .Note1 = "Intense circulating storm of tropical origin with wind speeds over 75 mph. Shape is usually roughly circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 4,
                                                          .Hmax = 8,
                                                          .Hrec = 7.5,
                                                          .Tmin = 7,
                                                          .Tmax = 11,
                                                          .Trec = 10.0,
                                                          .Characteristics = New List(Of String) From {"Can produce large wave heights.",
                                                                   "Direction near storm center are very short-crested and confused",
                                                                   "Highest waves are typically found in the right rear quadrant of storm.",
                                                                   "Wave conditions are primarily affected by storm intensity, size, and forward speed, and in weaker storms by interactions with other synoptic scale and large-scale features."}})
            ' Index 8. Each bound rises from index 7: H becomes 6-10 with Hrec 9.5, and T becomes
            ' 9-12 with Trec 11.0. Hrec stays 0.5 below Hmax, as in index 7.
            defaultList.Add(New WaveRecommendations With {.Description = "Hurricane Simpson Scale 2",
                                                          .Note1 = "Intense circulating storm of tropical origin with wind speeds over 75 mph. Shape is usually roughly circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 6,
                                                          .Hmax = 10,
                                                          .Hrec = 9.5,
                                                          .Tmin = 9,
                                                          .Tmax = 12,
                                                          .Trec = 11.0,
                                                          .Characteristics = New List(Of String) From {"Can produce large wave heights.",
                                                                   "Direction near storm center are very short-crested and confused",
                                                                   "Highest waves are typically found in the right rear quadrant of storm.",
                                                                   "Wave conditions are primarily affected by storm intensity, size, and forward speed, and in weaker storms by interactions with other synoptic scale and large-scale features."}})
            ' Index 9. H runs from 8 to 12 with Hrec 11.5. T runs from 11 to 13, a width of only
            ' 2, with Trec 12.0 at the midpoint.
            defaultList.Add(New WaveRecommendations With {.Description = "Hurricane Simpson Scale 3",
                                                          .Note1 = "Intense circulating storm of tropical origin with wind speeds over 75 mph. Shape is usually roughly circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 8,
                                                          .Hmax = 12,
                                                          .Hrec = 11.5,
                                                          .Tmin = 11,
                                                          .Tmax = 13,
                                                          .Trec = 12.0,
                                                          .Characteristics = New List(Of String) From {"Can produce large wave heights.",
                                                                   "Direction near storm center are very short-crested and confused",
                                                                   "Highest waves are typically found in the right rear quadrant of storm.",
                                                                   "Wave conditions are primarily affected by storm intensity, size, and forward speed, and in weaker storms by interactions with other synoptic scale and large-scale features."}})
            ' Index 10. H runs from 10 to 14 with Hrec 13.5 and T from 12 to 15 with Trec 14.0,
            ' the upper end of the hurricane ranges.
            defaultList.Add(New WaveRecommendations With {.Description = "Hurricane Simpson Scale 4",
                                                          .Note1 = "Intense circulating storm of tropical origin with wind speeds over 75 mph. Shape is usually roughly circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 10,
                                                          .Hmax = 14,
                                                          .Hrec = 13.5,
                                                          .Tmin = 12,
                                                          .Tmax = 15,
                                                          .Trec = 14.0,
                                                          .Characteristics = New List(Of String) From {"Can produce large wave heights.",
                                                                   "Direction near storm center are very short-crested and confused",
                                                                   "Highest waves are typically found in the right rear quadrant of storm.",
                                                                   "Wave conditions are primarily affected by storm intensity, size, and forward speed, and in weaker storms by interactions with other synoptic scale and large-scale features."}})
            ' Index 11, the last hurricane entry. Its numeric fields, Note1 and Characteristics
            ' equal those of index 10, so only Description or position distinguishes the two.
            defaultList.Add(New WaveRecommendations With {.Description = "Hurricane Simpson Scale 5",
                                                          .Note1 = "Intense circulating storm of tropical origin with wind speeds over 75 mph. Shape is usually roughly circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 10,
                                                          .Hmax = 14,
                                                          .Hrec = 13.5,
                                                          .Tmin = 12,
                                                          .Tmax = 15,
                                                          .Trec = 14.0,
                                                          .Characteristics = New List(Of String) From {"Can produce large wave heights.",
                                                                   "Direction near storm center are very short-crested and confused",
                                                                   "Highest waves are typically found in the right rear quadrant of storm.",
                                                                   "Wave conditions are primarily affected by storm intensity, size, and forward speed, and in weaker storms by interactions with other synoptic scale and large-scale features."}})
            ' Indices 12 to 15 are four extratropical intensities that share one Note1 text and
            ' the same three characteristics, again as separate list instances. This weakest one
            ' has H 3 to 5 (Hrec 4.5) and T 5 to 10 (Trec 8.0).
            defaultList.Add(New WaveRecommendations With {.Description = "Weak Extratropical Cyclone",
                                                          .Note1 = "Low pressure system formed outside tropics. Shapes are variable for weak and moderate strength storms, with intense storms tending to be elliptical or circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 3,
                                                          .Hmax = 5,
                                                          .Hrec = 4.5,
                                                          .Tmin = 5,
                                                          .Tmax = 10,
                                                          .Trec = 8.0,
                                                          .Characteristics = New List(Of String) From {"Extreme waves in most open-ocean areas north of 35 deg are produced by these systems.",
                                                                   "Large waves tend to lie in region of storm with winds parallel to direction of storm movement.",
                                                                   "Predominant source of swell for most U.S. east coast and west coast areas."}})
            ' Index 13. Its H values (5 to 8, Hrec 7.5) match the tropical storm at index 6, but
            ' its T range is longer at 9 to 13, with Trec 11.0.
            defaultList.Add(New WaveRecommendations With {.Description = "Moderate Extratropical Cyclone",
                                                          .Note1 = "Low pressure system formed outside tropics. Shapes are variable for weak and moderate strength storms, with intense storms tending to be elliptical or circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 5,
                                                          .Hmax = 8,
                                                          .Hrec = 7.5,
                                                          .Tmin = 9,
                                                          .Tmax = 13,
                                                          .Trec = 11.0,
                                                          .Characteristics = New List(Of String) From {"Extreme waves in most open-ocean areas north of 35 deg are produced by these systems.",
                                                                   "Large waves tend to lie in region of storm with winds parallel to direction of storm movement.",
                                                                   "Predominant source of swell for most U.S. east coast and west coast areas."}})
            ' Index 14. Its H values (8 to 12, Hrec 11.5) match index 9, and T runs from 12 to 17
            ' with Trec 15.0.
            defaultList.Add(New WaveRecommendations With {.Description = "Intense Extratropical Cyclone",
                                                          .Note1 = "Low pressure system formed outside tropics. Shapes are variable for weak and moderate strength storms, with intense storms tending to be elliptical or circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 8,
                                                          .Hmax = 12,
                                                          .Hrec = 11.5,
                                                          .Tmin = 12,
                                                          .Tmax = 17,
                                                          .Trec = 15.0,
                                                          .Characteristics = New List(Of String) From {"Extreme waves in most open-ocean areas north of 35 deg are produced by these systems.",
                                                                   "Large waves tend to lie in region of storm with winds parallel to direction of storm movement.",
                                                                   "Predominant source of swell for most U.S. east coast and west coast areas."}})
            ' Index 15 holds the largest values in the catalogue, Hmax 18 and Tmax 20. Hrec here
            ' is 1.0 below Hmax (17 against 18) rather than the 0.5 or 0.1 used elsewhere, and
            ' Trec 17.5 is the midpoint of 15 to 20.
            defaultList.Add(New WaveRecommendations With {.Description = "Extreme Extratropical Cyclone",
                                                          .Note1 = "Low pressure system formed outside tropics. Shapes are variable for weak and moderate strength storms, with intense storms tending to be elliptical or circular.",
                                                          .SizeNote = "",
                                                          .Hmin = 13,
                                                          .Hmax = 18,
                                                          .Hrec = 17,
                                                          .Tmin = 15,
                                                          .Tmax = 20,
                                                          .Trec = 17.5,
                                                          .Characteristics = New List(Of String) From {"Extreme waves in most open-ocean areas north of 35 deg are produced by these systems.",
                                                                   "Large waves tend to lie in region of storm with winds parallel to direction of storm movement.",
                                                                   "Predominant source of swell for most U.S. east coast and west coast areas."}})
            ' Index 16, the last entry, with H 4 to 7 (Hrec 6.5) and T 6 to 11 (Trec 9.0). New
            ' presets appended after it leave all existing indices unchanged.
            defaultList.Add(New WaveRecommendations With {.Description = "Monsoonal winds",
                                                          .Note1 = "Biannual outbursts of air from continental land masses",
                                                          .SizeNote = "",
                                                          .Hmin = 4,
                                                          .Hmax = 7,
                                                          .Hrec = 6.5,
                                                          .Tmin = 6,
                                                          .Tmax = 11,
                                                          .Trec = 9.0,
                                                          .Characteristics = New List(Of String) From {"Episodic wave generation can generate large wave conditions.",
                                                                   "Very important in the Indian Ocean, part of the Gulf of Mexico, and some U.S. east coast areas."}})


            ' Returned directly with no sorting, so the order matches the Add calls above and the
            ' count is always seventeen.
            Return defaultList
        End Function

    End Class

End Module
End Namespace
