' Rebuilds the table of chart series styles used to draw design-section results and soil-profile
' data, and first resets the left and right stack diagram types of every design section in the
' project. The procedure walks P3.DesignSections, resizes the caller's style array to the upper
' bound of the flags array, fills a fixed set of slots one by one, and then passes the array to
' ResetResultDataSeriesSettingsLanguage. Each slot starts from
' MODgraphs.DefaultSingleDataSeriesSettings and is then given its titles, mark, pen and fill
' settings, with the fill alpha taken from ResultTransparency. Some slots copy FillSeries from
' slots 0, 8 or 9, so those must be filled before them. Slot numbers are fixed positions set out
' of ascending order, and numbers 5, 11 to 22 and 25 get no settings here.
Imports Newtonsoft.Json
Imports DEEPEX2014.ZalreRel
Imports System.Diagnostics.Eventing
Imports System.Math
Imports DeepExCloud
Imports DEEPEX2014.ZalreRel_Material

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' MyDS is replaced through ReDim, so the caller's variable ends up pointing at a new array.
    ''' MyDR is read only for its upper bound, which sets the new array's size. ResultTransparency
    ''' becomes the alpha of every fill colour, so it must lie in 0..255. P3 is touched only through
    ''' its DesignSections entries.
    ''' </summary>
    Public Sub ResetResultDataSeriesSettings(ByRef MyDS() As DataSeriesSettings, ByRef MyDR() As Boolean, ByRef ResultTransparency As Integer, ByRef P3 As Project3D_Deep)
        ' i is first the section loop counter and is then reused as the style slot index.
        Dim i As Integer, n As Integer
        ' Without this check GetUpperBound would be called on a Nothing array. An empty array
        ' gives an upper bound of -1, so the loop below does not run.
        If P3.DesignSections IsNot Nothing Then
            'Reset StackDiagramLeft&Right
            n = P3.DesignSections.GetUpperBound(0)
            ' This loop sits outside the Try block, so an exception here (for example a Nothing
            ' entry in DesignSections) leaves the procedure before any style is built.
            For i = 0 To n
                ' Every section gets the same pair: NotSet on the left side and UserDefined_1 on
                ' the right, whatever it held before.
                P3.DesignSections(i).StackDiagramsTypeL = dxcExternalFluidType.NotSet
                P3.DesignSections(i).StackDiagramsTypeR = dxcExternalFluidType.UserDefined_1
            Next i
        End If
        ' Every slot assignment is inside this Try. The first exception jumps to the empty Catch,
        ' so the slots after the failing one keep whatever ReDim left in them. Execution then goes
        ' on to the language call.
        Try
            '============================================ Initialize Data series settings
            n = MyDR.GetUpperBound(0)
            ' ReDim without Preserve drops all previous style settings. The array gets the same
            ' upper bound as MyDR, and since slot 58 is the highest one written, MyDR needs an
            ' upper bound of at least 58. For example, with an upper bound of 40, slots 0, 40 and
            ' 1 to 39 are filled, then writing slot 41 throws, and slots 41 to 58 are never set.
            ReDim MyDS(n)
            i = 0 'Effective horizontal soil pressures
            ' The defaults call comes first for every slot, so any property not assigned below
            ' keeps its default value. The colour argument is only a starting colour; this slot
            ' replaces it with its own pen and fore colours.
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Effective hor. soil pressures"
            MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "h'"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty 'no marks
            MyDS(i).ForeColor = Color.Red ' empty mark
            MyDS(i).MyPen.Color = Color.Red  'Line
            ' A fresh SolidBrush is created for each slot, and the next line keeps its RGB but
            ' swaps in the transparency as alpha. For example, Yellow is R255 G255 B0, so a
            ' ResultTransparency of 128 gives ARGB(128,255,255,0). Color.FromArgb throws
            ' ArgumentException for an alpha outside 0..255, which sends control to the Catch
            ' before the rest of the slots are set.
            MyDS(i).MyFillBrush = New SolidBrush(Color.Yellow) 'Fill brush
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            ' ShowArrows with ArrowsPointOut False, together with the HOR_ARROWS_FROM_DATA_1
            ' custom type, is the pattern used for every pressure diagram in this procedure.
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 40 is filled straight after slot 0, out of numeric order. It has the same arrow
            ' and fill layout as slot 0, but orange line and mark colours and a near-white fill
            ' tell it apart as the total rather than the effective pressure.
            i = 40 'Total horizontal soil pressures
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Total hor. soil pressures"
            MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "ht"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty 'no marks
            MyDS(i).ForeColor = Color.DarkOrange ' empty mark
            MyDS(i).MyPen.Color = Color.DarkOrange  'Line
            MyDS(i).MyFillBrush = New SolidBrush(Color.WhiteSmoke) 'Fill brush
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slots 1 and 2 do not set ShowArrows or ArrowsPointOut. They keep whatever
            ' DefaultSingleDataSeriesSettings gave them, even though their CustomType is the
            ' horizontal-arrow option.
            i = 1
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Total vertical soil pressures"
            MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "vt"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty 'no marks
            MyDS(i).ForeColor = Color.Brown ' empty mark
            MyDS(i).MyPen.Color = Color.Brown  'Line
            MyDS(i).MyFillBrush = New SolidBrush(Color.Brown) 'Fill brush
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Effective vertical pressures: the same fill-only layout as slot 1, with olive in
            ' place of brown.
            i = 2
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Effective vertical soil pressures"
            MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "v'"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty 'no marks
            MyDS(i).ForeColor = Color.Olive ' empty mark
            MyDS(i).MyPen.Color = Color.Olive  'Line
            MyDS(i).MyFillBrush = New SolidBrush(Color.Olive) 'Fill brush
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' The mark colour, line colour and fill colour differ here: orange marks, a magenta
            ' line and a violet-red fill.
            i = 3 'Net earth pressures
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Net total wall pressures (factored)"
            MyDS(i).ShortTitle = "net hor. WL"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Orange
            MyDS(i).MyPen.Color = Color.Magenta 'solid line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.MediumVioletRed) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 4 is followed directly by slot 6. Slot 5 is never assigned in this procedure.
            i = 4 'Net water pressure
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Net Factored Water Pressures"
            MyDS(i).ShortTitle = "water uNet"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightBlue
            MyDS(i).MyPen.Color = Color.DarkBlue ' solid line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightSeaGreen) 'filling color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Gross water pressures use a blue line with a light blue fill. This sets them apart
            ' from the net water series in slot 4, which uses a dark blue line and a sea-green
            ' fill.
            i = 6 'Water pressure
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Water Pressures"
            MyDS(i).ShortTitle = "water u"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightBlue
            MyDS(i).MyPen.Color = Color.Blue ' solid line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightBlue) 'filling color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1


            ' The surcharge series uses the same arrow diagram as the soil pressures, in
            ' orange-red.
            i = 7  'Surcharge
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Surcharge"
            MyDS(i).ShortTitle = "sur. q"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.OrangeRed
            MyDS(i).MyPen.Color = Color.OrangeRed 'Line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.Orange) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 8 must be set before slots 28, 31, 33, 34, 35 and 55, because they copy its
            ' FillSeries value.
            i = 8  'Wall bending
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Wall Bending"
            MyDS(i).ShortTitle = "Moment"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).MyPen.Color = Color.Black 'Line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGreen) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            ' With this value set to True, every slot that copies slot 8 is filled too. Changing
            ' it here changes the bending-style plots at the same time.
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 9 sets no pen colour, so its line keeps the colour from the defaults call. Its
            ' FillSeries is copied by slots 30 and 32.
            i = 9  'Wall shear
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Wall Shear"
            MyDS(i).ShortTitle = "Shear"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.DarkCyan) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 10 is the only slot in this procedure with ArrowsPointOut True. Its arrows face
            ' away from the axis, unlike the pressure series.
            i = 10  'Wall displacement
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Wall Displacement"
            MyDS(i).ShortTitle = "Wall " & GREEK_DELTA & "x"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightGray
            MyDS(i).MyPen.Color = Color.Gray 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGray) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = True
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Numbers 11 to 22 are skipped, and slot 23 is the next one written. Seismic pressures
            ' use the horizontal-arrow diagram with a silver fill.
            i = 23 'Seismic pressures
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Seismic pressures"
            MyDS(i).ShortTitle = "EQ."
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Orange
            MyDS(i).MyPen.Color = Color.OrangeRed 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.Silver) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Surface settlement is drawn as a plain gray line: no fill, no arrows, and CustomType
            ' set to the enum's zero value instead of the horizontal-arrow option.
            i = 24  'Surface settlements
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Surface Settlement"
            MyDS(i).ShortTitle = "Settlement " & GREEK_DELTA & "z"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightGray
            MyDS(i).MyPen.Color = Color.Gray 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGray) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = False
            MyDS(i).CustomType = 0

            ' Slot 25 is skipped. Slots 26 and 27 are unfilled capacity lines whose ForeColor is
            ' Color.Empty, so the two differ only by pen colour, red for moment and dark red for
            ' shear.
            i = 26 'Moment capacity
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Moment capacity"
            MyDS(i).ShortTitle = "Wall Mcap"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Empty
            MyDS(i).MyPen.Color = Color.Red
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGray) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = False
            MyDS(i).CustomType = 0

            i = 27 'Shear capacity
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Shear capacity"
            MyDS(i).ShortTitle = "Wall Vcap"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Empty
            MyDS(i).MyPen.Color = Color.DarkRed
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGray) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = False
            MyDS(i).CustomType = 0

            ' Axial force takes its FillSeries from slot 8, which is True here, so the series is
            ' filled in violet.
            i = 28 'Axial Force
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Axial wall force (+comp)"
            MyDS(i).ShortTitle = "Axial force (+comp.)"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Violet
            MyDS(i).MyPen.Color = Color.DarkViolet
            MyDS(i).MyFillBrush = New SolidBrush(Color.Violet) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = 0

            ' The hydraulic gradient takes its FillSeries from slot 0 instead of slot 8. With slot
            ' 0 set to True above, it is filled with cornflower blue.
            i = 29 'iHYD
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Hydraulic Gradient"
            MyDS(i).ShortTitle = "iHYD"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.DarkBlue
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.CornflowerBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(0).FillSeries
            MyDS(i).CustomType = 0

            ' Slot 30 takes its fill flag from slot 9 and sets the horizontal-arrow custom type,
            ' while turning ShowArrows off.
            i = 30 'Combined check ratio
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Combined wall check ratio"
            MyDS(i).ShortTitle = "Wall comb."
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.DarkBlue
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.CornflowerBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(9).FillSeries
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' The moment ratio copies the black line and light green fill of slot 8, so the two
            ' moment plots look alike.
            i = 31 'Moment check ratio
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Moment wall check ratio"
            MyDS(i).ShortTitle = "Moment RAT."
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).MyPen.Color = Color.Black
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGreen) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' The shear ratio mirrors slot 9: dark cyan fill, with the fill flag copied from slot
            ' 9.
            i = 32 'Shear check ratio
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Shear wall check ratio"
            MyDS(i).ShortTitle = "Shear RAT."
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.DarkBlue
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.DarkCyan) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(9).FillSeries
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slots 33 and 34 share a violet fill and the slot 8 fill flag. Only the mark and line
            ' colours tell the ultimate series (green) from the design series (orange).
            i = 33 'ULT AXIAl geotechCAP.cum
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Ultimate Cumulative Axial Geotech capacity (+comp)"
            MyDS(i).ShortTitle = "ULT axial CAP.geo (+comp.)"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightGreen
            MyDS(i).MyPen.Color = Color.DarkGreen
            MyDS(i).MyFillBrush = New SolidBrush(Color.Violet) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = 0

            i = 34 'DES AXIAl geotechCAP.cum
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Design Cumulative Axial Geotech capacity (+comp)"
            MyDS(i).ShortTitle = "DES axial CAP.geo (+comp.)"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Orange
            MyDS(i).MyPen.Color = Color.DarkOrange
            MyDS(i).MyFillBrush = New SolidBrush(Color.Violet) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = 0

            ' The hoop force series copies slot 8's fill flag like the other force diagrams, but
            ' with an indian-red line and a green-yellow fill.
            i = 35 'Hoop force
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Hoop wall force (-comp)"
            MyDS(i).ShortTitle = "Hoop force (-comp.)"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.IndianRed
            MyDS(i).MyPen.Color = Color.IndianRed
            MyDS(i).MyFillBrush = New SolidBrush(Color.GreenYellow) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = 0

            ' Slots 36 and 37 differ only in title and line colour, red for active and slate blue
            ' for passive. Neither sets ShowArrows, so both keep the default.
            i = 36 ' active STRENGTH.cum
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Su strength active"
            MyDS(i).ShortTitle = "Su.active"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.PaleVioletRed
            MyDS(i).MyPen.Color = Color.Red
            MyDS(i).MyFillBrush = New SolidBrush(Color.PaleVioletRed) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

            i = 37 'passive STRENGTH.cum
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Su strength passive"
            MyDS(i).ShortTitle = "Su.passive"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.PaleVioletRed
            MyDS(i).MyPen.Color = Color.MediumSlateBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.PaleVioletRed) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

            ' Slot 38 is the only slot that passes Red instead of Black to the defaults call.
            i = 38 'Automatic ka-kp Search
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Red)
            MyDS(i).Title = "Automatic ka-kp search"
            MyDS(i).ShortTitle = "Auto ka-kp"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.PaleVioletRed
            MyDS(i).MyPen.Color = Color.Red
            MyDS(i).MyFillBrush = New SolidBrush(Color.PaleVioletRed) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

            ' Apparent pressures go back to the horizontal-arrow diagram, with a dark red line
            ' over a light yellow fill.
            i = 39 'total Apparent pressures
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Total Apparent Pressures"
            MyDS(i).ShortTitle = GREEK_Sigma & ".Tot.Apparent"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.DarkRed
            MyDS(i).MyPen.Color = Color.DarkRed
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightYellow) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).FillSeries = True
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' SPT blow counts are shown as size-7 black circles with no connecting line and the
            ' BORING_LOGS_BLOW_COUNTS custom type. No other slot here uses that type or circle
            ' marks.
            i = 41 'Standard Pentration Resistance
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "SPT Blow counts"
            MyDS(i).ShortTitle = "SPT N"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Circle
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.Black
            ' UseBackColor makes the mark interiors use BackColor, which is black here.
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = False
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.BORING_LOGS_BLOW_COUNTS
            ' UseLine False leaves only the circles; the fill and arrows are already off above.
            MyDS(i).UseLine = False

            ' Here Title is just the Greek phi symbol, while ShortTitle carries the words, the
            ' reverse of most other slots.
            i = 42 'friction Angle  Phi
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = GREEK_PHI
            MyDS(i).ShortTitle = "Friction angle"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LightGray
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkViolet
            MyDS(i).MyFillBrush = New SolidBrush(Color.MediumVioletRed) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True

            ' RQD uses triangle marks without a line or fill, so each value appears as a separate
            ' point.
            i = 43 'RQD
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "RQD (%)"
            MyDS(i).ShortTitle = "RQD (%)"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Triangle
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LightGray
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = False
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = False

            ' Slots 44 to 48 share one layout: no marks, a line drawn, a fill, size-7 marks with
            ' UseBackColor set, and CustomType at zero. Only the titles and colours change.
            i = 44 'falso  superfiecie esterna
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = GREEK_TAU & ".shaft"
            MyDS(i).ShortTitle = "Side shear"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LightGray
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkOrange
            MyDS(i).MyFillBrush = New SolidBrush(Color.Orange) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True

            ' The CPT tip series uses a black line over a lemon chiffon fill, and the same colour
            ' as its back colour.
            i = 45 'falso tip
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "qt"
            MyDS(i).ShortTitle = "CPT qt"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LemonChiffon
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.Black
            MyDS(i).MyFillBrush = New SolidBrush(Color.LemonChiffon) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True

            ' The sleeve series pairs a dark goldenrod line with a lavender blush fill and back
            ' colour.
            i = 46 'falso forzante
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "fs"
            MyDS(i).ShortTitle = "CPT fs"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LavenderBlush
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkGoldenrod
            MyDS(i).MyFillBrush = New SolidBrush(Color.LavenderBlush) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True

            ' The pore pressure series keeps the lavender blush back colour of slot 46 but uses
            ' blue for its line and fill.
            i = 47 'falso  acqua stretta
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "u2"
            MyDS(i).ShortTitle = "CPT u2"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LavenderBlush
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkBlue
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True

            ' The cohesion series gets a dark green line and a misty rose fill. Its Title covers
            ' both undrained strength and effective cohesion.
            i = 48 'cohesion chu
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Su or c'"
            MyDS(i).ShortTitle = "Cohesion"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Black
            MyDS(i).BackColor = Color.LightGray
            MyDS(i).UseBackColor = True
            MyDS(i).MarkSize = 7
            MyDS(i).MyPen.Color = Color.DarkGreen
            MyDS(i).MyFillBrush = New SolidBrush(Color.MistyRose) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0
            MyDS(i).UseLine = True


            ' Wave and flow pressures in slots 49 and 50 reuse the water-pressure arrow layout
            ' with lighter blues.
            i = 49 'onde
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Wave pressures"
            MyDS(i).ShortTitle = "Wave u"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightBlue
            MyDS(i).MyPen.Color = Color.LightBlue ' line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightCyan) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Flow pressures use a dodger blue line and a light sky blue fill, with the same arrow
            ' settings as slot 49.
            i = 50 ' flow
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Flow pressures"
            MyDS(i).ShortTitle = "Flow u"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.AliceBlue
            MyDS(i).MyPen.Color = Color.DodgerBlue ' line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightSkyBlue) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slots 51 to 58 hold the HDD series. Slot 51 is the only one that combines square
            ' marks with the arrow diagram.
            i = 51 'pMax (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "pMax (HDD)"
            MyDS(i).ShortTitle = "HDD pMax"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Square
            MyDS(i).ForeColor = Color.Red
            MyDS(i).MyPen.Color = Color.Red
            MyDS(i).MyFillBrush = New SolidBrush(Color.Maroon) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' The fluid pressure series uses the arrow diagram with an orange-red line and a
            ' yellow fill.
            i = 52 'pFluid (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "u.fluid (HDD)"
            MyDS(i).ShortTitle = GREEK_Sigma & ".ve"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.OrangeRed
            MyDS(i).MyPen.Color = Color.OrangeRed 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.Yellow) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Slot 53 has the same layout and fill as slot 52, with a burlywood line.
            i = 53 'Sigma.ve (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = GREEK_Sigma & ".ve (HDD)"
            MyDS(i).ShortTitle = GREEK_Sigma & ".ve"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.BurlyWood
            MyDS(i).MyPen.Color = Color.BurlyWood 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.Yellow) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' HDD water pressures copy the colours and arrows of slot 6 under their own titles.
            i = 54 'water pressure (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "water u (HDD)"
            MyDS(i).ShortTitle = "HDD u"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightBlue
            MyDS(i).MyPen.Color = Color.Blue ' solid line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightBlue) 'filling color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = True
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = DataSeriesSettings.CustomDrawOptions.HOR_ARROWS_FROM_DATA_1

            ' Pull force copies the axial force layout of slot 28, including the fill flag taken
            ' from slot 8.
            i = 55 'Pull force (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Pull force (HDD)"
            MyDS(i).ShortTitle = "Pull force"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Violet
            MyDS(i).MyPen.Color = Color.DarkViolet
            MyDS(i).MyFillBrush = New SolidBrush(Color.Violet) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = MyDS(8).FillSeries
            MyDS(i).CustomType = 0

            ' HDD settlement uses the gray colours of slot 24 but is filled, unlike the surface
            ' settlement line.
            i = 56 'Settlement (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "Settlement (HDD)"
            MyDS(i).ShortTitle = GREEK_DELTA & "z"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.LightGray
            MyDS(i).MyPen.Color = Color.Gray 'line color
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGray) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

            ' p.Min has no marks, a dark green line and a light green fill, with arrows off.
            i = 57 'p.Min (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "p.Min (HDD)"
            MyDS(i).ShortTitle = "p.Min"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Empty
            MyDS(i).ForeColor = Color.Yellow
            MyDS(i).MyPen.Color = Color.DarkGreen
            MyDS(i).MyFillBrush = New SolidBrush(Color.LightGreen) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

            ' Slot 58 is the highest index written, so it sets the minimum size MyDR must have for
            ' the whole table to be filled. Its cross marks are not used by any other slot here.
            i = 58 'p.Allow (HDD)
            MODgraphs.DefaultSingleDataSeriesSettings(MyDS(i), Color.Black)
            MyDS(i).Title = "p.Allow (HDD)"
            MyDS(i).ShortTitle = "p.Allow"
            MyDS(i).MarkStyle = MODgraphs.MyMarkStyle.Cross
            MyDS(i).ForeColor = Color.GreenYellow
            MyDS(i).MyPen.Color = Color.Green
            MyDS(i).MyFillBrush = New SolidBrush(Color.Yellow) 'fill color
            MyDS(i).MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS(i).MyFillBrush.Color.R, MyDS(i).MyFillBrush.Color.G, MyDS(i).MyFillBrush.Color.B)
            MyDS(i).ShowArrows = False
            MyDS(i).ArrowsPointOut = False
            MyDS(i).FillSeries = True
            MyDS(i).CustomType = 0

        Catch ex As Exception

        End Try

        ' This call runs after the Try block whether or not the slot setup finished, so it may
        ' receive an array whose later slots were never configured. LangNumber is not a parameter
        ' and comes from outside this procedure.
        ResetResultDataSeriesSettingsLanguage(MyDS, LangNumber)

    End Sub

End Module
End Namespace
