' Builds the fixed layout of a borehole log sheet and of a lab-test summary table out of HeaderBox
' instances, with one setter per box. Each setter positions its box by writing Rect and appends
' AdjustableText items to Texts. Static captions carry a literal Text, while data slots carry a
' TextType (and, for lab values, a TextSubType) and get no text here. Text coordinates are
' relative to the box, so a slot's width is usually the box width minus the slot's X minus a right
' margin. Header boxes tile a 770-unit-wide band, footer setters place their boxes from the page
' height and width passed in, and the lab-table setters tile four 22-unit rows across the same 770
' width. The setters only append to Texts and never clear it, so calling one twice on the same
' instance adds each of its texts twice.
Imports DEEPEX2014.MOD_BoreholeLogTemplate

Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Partial Public Class HeaderBox


        ''' <summary>
        ''' Top-left header cell, 440 by 55, holding the PROJECT: caption and two centred data slots
        ''' stacked at Y 5 and Y 27. Rect.X and Rect.Y are not written, so the cell keeps whatever
        ''' position the instance already had. SetBoringName starts at X 440, exactly where this
        ''' cell's width ends.
        ''' </summary>
        Public Sub SetProjectTopLeft()

            Rect.Width = 440
            Rect.Height = 55

            ' Static caption: only Text and its position are set, with no Width, Height or
            ' TextType, unlike the data slots that follow.
            Dim FontF As Font = New Font("Arial", 12)
            Dim ProjectName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            ProjectName.Text = "PROJECT:"
            ProjectName.X = 5
            ProjectName.Y = 5
            Texts.Add(ProjectName)

            FontF = New Font("Arial", 10, FontStyle.Bold)
            Dim ProjName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            ProjName.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            ProjName.X = 100
            ProjName.Y = 5
            ' Width is derived from the cell: 440 - 100 - 5 = 335, so the centred name spans X 100
            ' to 435 and leaves a 5-unit right margin. Rect.Width has to be assigned before this
            ' line for the result to match the cell.
            ProjName.Width = Rect.Width - ProjName.X - 5
            ProjName.Height = 20
            ' TextType marks this as a data slot. Text stays unset, so the slot is identified only
            ' by PROJECT_NAME.
            ProjName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.PROJECT_NAME
            Texts.Add(ProjName)

            FontF = New Font("Arial", 10)
            Dim Address1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            Address1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            Address1.X = 100
            Address1.Y = 27
            ' Reads ProjName.X rather than Address1.X. Both are 100, so the address slot is also
            ' 335 wide, and it sits on the second line at Y 27.
            Address1.Width = Rect.Width - ProjName.X - 5
            Address1.Height = 20
            Address1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.ADDRESS1
            Texts.Add(Address1)
        End Sub


        ''' <summary>
        ''' Top-right header cell from X 440 to 770, 55 high, completing the 770-unit header band
        ''' beside SetProjectTopLeft. The caption sits at the left, a centred hole name fills the
        ''' first line, and the location is right-aligned on the second line.
        ''' </summary>
        Public Sub SetBoringName()
            Rect.Width = 330
            Rect.Height = 55
            Rect.X = 440

            Dim FontF As Font = New Font("Arial", 12)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Log of Boring:"
            siteName.X = 5
            siteName.Y = 5
            Texts.Add(siteName)

            ' Bold 14 point is the largest font used in the header band.
            FontF = New Font("Arial", 14, FontStyle.Bold)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            siteName1.X = 100
            siteName1.Y = 5
            ' 330 - 100 - 10 = 220, so the slot runs from X 100 to 320 with a 10-unit right
            ' margin, twice the margin used in the left cell.
            siteName1.Width = Rect.Width - siteName1.X - 10
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.HOLE_NAME
            Texts.Add(siteName1)

            FontF = New Font("Arial", 10)
            Dim siteName2 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName2.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            siteName2.X = 100
            siteName2.Y = 30
            ' Reads siteName1.X, which equals siteName2.X (100), so this also yields 220. The
            ' right-aligned location therefore ends at X 320, flush with the hole name above it.
            siteName2.Width = Rect.Width - siteName1.X - 10
            siteName2.Height = 20
            siteName2.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LOCATION
            Texts.Add(siteName2)
        End Sub

        ''' <summary>
        ''' Second header row on the left: 440 by 22 at Y 55, directly under the 55-high top cell.
        ''' It holds two caption/value pairs side by side: Longitude at X 5 and 100, and Latitude at
        ''' X 200 and 310.
        ''' </summary>
        Public Sub SetProjectLatLong()
            ' Placement is set to BOTTOM here and in each later header-row setter (dates, drill
            ' method, hammer, samplers, logged by). The two top cells, the merged-column box, the
            ' footer boxes and the lab table leave it untouched.
            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 440
            Rect.Height = 22
            Rect.X = 0
            Rect.Y = 55

            Dim FontF As Font = New Font("Arial", 9)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Longitude:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 9)
            Dim siteName2 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName2.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName2.X = 100
            siteName2.Y = 3
            ' Fixed 100-unit width, so the longitude value spans X 100 to 200 and ends exactly
            ' where the Latitude caption begins.
            siteName2.Width = 100
            siteName2.Height = 20
            siteName2.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LONGITUDE
            Texts.Add(siteName2)

            FontF = New Font("Arial", 9)
            Dim siteName3 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName3.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName3.Text = "Latitude:"
            siteName3.X = 200
            siteName3.Y = 3
            Texts.Add(siteName3)

            FontF = New Font("Arial", 9)
            Dim siteName4 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName4.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName4.X = 310
            siteName4.Y = 3
            ' 440 - 310 - 4 = 126, so the latitude slot spans X 310 to 436.
            siteName4.Width = Rect.Width - siteName4.X - 4
            siteName4.Height = 20
            siteName4.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LATITUDE
            Texts.Add(siteName4)


        End Sub

        ''' <summary>
        ''' Left part of the third header row: 250 by 22 at Y 77 (55 + 22). It shares the row with
        ''' SetDateComplete, which starts at X 250.
        ''' </summary>
        Public Sub SetDateStart()
            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 250
            Rect.Height = 22
            Rect.Y = 77
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 9)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Date started:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 9)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            ' 250 - 100 - 5 = 145 units for the start-date value.
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.DATE_START
            Texts.Add(siteName1)

        End Sub
        ''' <summary>
        ''' Right part of the third row, X 250 to 440 at Y 77. The widths 250 + 190 add up to the
        ''' 440 of the rows above, so both halves must change together.
        ''' </summary>
        Public Sub SetDateComplete()

            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 190
            Rect.Height = 22
            Rect.Y = 77
            Rect.X = 250

            Dim FontF As Font = New Font("Arial", 9)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Date completed:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 9)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            ' 190 - 100 - 5 = 85, narrower than the start-date slot because this cell is narrower
            ' while the slot still starts at X 100.
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.DATE_COMPLETE
            Texts.Add(siteName1)

        End Sub

        ''' <summary>
        ''' Full-width fourth row at Y 99 (77 + 22), 440 wide, with a 10-point caption and a bold
        ''' value slot 335 wide (440 - 100 - 5).
        ''' </summary>
        Public Sub SetDrillMethod()

            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 440
            Rect.Height = 22
            Rect.Y = 99
            Rect.X = 0



            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Drill method:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


            FontF = New Font("Arial", 10, FontStyle.Bold)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.DRILL_METHOD
            Texts.Add(siteName1)


        End Sub

        ''' <summary>
        ''' Left part of the fifth row at Y 121 (99 + 22), X 0 to 250. It repeats the 250/190 split
        ''' of the date row, with a value slot 145 wide.
        ''' </summary>
        Public Sub SetHammerDrop()
            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 250
            Rect.Height = 22
            Rect.Y = 121
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Hammer drop:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.HAMMER_DROP
            Texts.Add(siteName1)

        End Sub
        ''' <summary>
        ''' Right part of the fifth row, X 250 to 440 at Y 121. Its value slot is 85 wide, as in
        ''' SetDateComplete.
        ''' </summary>
        Public Sub SetHammerType()

            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 190
            Rect.Height = 22
            Rect.Y = 121
            Rect.X = 250


            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Hammer type:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.HAMMER_TYPE
            Texts.Add(siteName1)

        End Sub

        ''' <summary>
        ''' Sixth row, full width at Y 143 (121 + 22), so the left header column ends at Y 165.
        ''' </summary>
        Public Sub SetSamplerTypes()

            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 440
            Rect.Height = 22
            Rect.Y = 143
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Samplers:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            ' The sampler list uses an 8-point font at Y 1, two units higher than the other value
            ' slots at Y 3, inside the same 22-high row. Its width is 440 - 100 - 5 = 335.
            FontF = New Font("Arial", 8)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 1
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.SAMPLER_TYPE
            Texts.Add(siteName1)

        End Sub


        ''' <summary>
        ''' Configures a box that spans columns rather than a header row. C1 = 1 and C2 = 4 are set
        ''' together with IsMergingColumns, and the box is 440 by 22 at Y 133 with a single SAMPLES
        ''' caption. Placement is not written here.
        ''' </summary>
        Public Sub SetSampleColumnMerge()

            Rect.Width = 440
            Rect.Height = 22
            Rect.Y = 133
            Rect.X = 0
            C1 = 1
            C2 = 4
            Me.IsMergingColumns = True


            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "SAMPLES"
            siteName.X = 15
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub

        ''' <summary>
        ''' Right-hand cell under the hole name: X 440 to 770 at Y 55, 66 high. Its bottom at Y 121
        ''' lines up with the top of the hammer row on the left (55 + 3 × 22). Only one line is
        ''' filled: a caption and a value slot 225 wide (330 - 100 - 5).
        ''' </summary>
        Public Sub SetLoggedBy()
            Placement = MOD_BoreholeLogTemplate.listItem_PLACEMENT.BOTTOM
            Rect.Width = 330
            Rect.Height = 66
            Rect.Y = 55
            Rect.X = 440


            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Logged by:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 100
            siteName1.Y = 3
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LOGGED_BY
            Texts.Add(siteName1)


        End Sub

        ''' <summary>
        ''' Footer box anchored to the page's right edge: 260 wide, ending at WIDTH_PAGE, and 44
        ''' high, from HPAGE - 77 to HPAGE - 33. That leaves the last 33 units for the
        ''' project-number and figure boxes below it. For a 1000-high, 770-wide page it covers X 510
        ''' to 770 and Y 923 to 967. HPAGE and WIDTH_PAGE are passed ByRef but are only read.
        ''' </summary>
        Public Sub SetCompanyNameBottom(ByRef HPAGE As Integer, ByRef WIDTH_PAGE As Integer)
            Rect.Width = 260
            Rect.Height = 44
            Rect.Y = HPAGE - 77
            Rect.X = WIDTH_PAGE - 260
            ' OnPrintVersionOnly is set to True by every footer setter in this class except
            ' SetProjectBottomCenter.
            Me.OnPrintVersionOnly = True

            Dim FontF As Font = New Font("Arial", 14)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            ' The company name is centred horizontally and aligned to the bottom of a 40-high slot
            ' that is 253 wide (260 - 2 - 5).
            siteName.VerticalAlignment = MOD_BoreholeLogTemplate.VERTICAL_ALIGN.BOTTOMA
            siteName.X = 2
            siteName.Y = 2
            siteName.Width = Rect.Width - siteName.X - 5
            siteName.Height = 40
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.COMAPNY_NAME
            Texts.Add(siteName)
        End Sub

        ''' <summary>
        ''' Left half of the strip under the company name: X WIDTH_PAGE - 260 to WIDTH_PAGE - 130, Y
        ''' HPAGE - 33 to HPAGE. It sits flush with the page bottom beside SetFigureNumberBottom.
        ''' </summary>
        Public Sub SetProjectNumberBottom(ByRef HPAGE As Integer, ByRef WIDTH_PAGE As Integer)
            Rect.Width = 130
            Rect.Height = 33
            Rect.Y = HPAGE - 33
            ' Same X as the company-name box, so the company box and this strip share the left
            ' edge at WIDTH_PAGE - 260.
            Rect.X = WIDTH_PAGE - 260
            Me.OnPrintVersionOnly = True


            Dim FontF As Font = New Font("Arial", 8)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Project No:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


            FontF = New Font("Arial", 12)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            siteName1.VerticalAlignment = MOD_BoreholeLogTemplate.VERTICAL_ALIGN.BOTTOMA
            siteName1.X = 2
            siteName1.Y = 14
            siteName1.Width = Rect.Width - siteName1.X - 5
            ' Height is derived so the slot ends 2 units above the box bottom: 33 - 2 - 14 = 17,
            ' giving Y 14 to 31 under the 8-point caption. The width is 130 - 2 - 5 = 123, and the
            ' number is right- and bottom-aligned inside that area.
            siteName1.Height = Rect.Height - 2 - siteName1.Y
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.PROJECT_NO
            Texts.Add(siteName1)


        End Sub

        ''' <summary>
        ''' Right half of the same bottom strip, X WIDTH_PAGE - 130 to WIDTH_PAGE. It uses the same
        ''' layout as SetProjectNumberBottom, with a FIGURE_NO slot 123 by 17.
        ''' </summary>
        Public Sub SetFigureNumberBottom(ByRef HPAGE As Integer, ByRef WIDTH_PAGE As Integer)
            Rect.Width = 130
            Rect.Height = 33
            Rect.Y = HPAGE - 33
            Rect.X = WIDTH_PAGE - 130
            Me.OnPrintVersionOnly = True


            Dim FontF As Font = New Font("Arial", 8)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Figure:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


            FontF = New Font("Arial", 12)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            siteName1.VerticalAlignment = MOD_BoreholeLogTemplate.VERTICAL_ALIGN.BOTTOMA
            siteName1.X = 2
            siteName1.Y = 14
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = Rect.Height - 2 - siteName1.Y
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.FIGURE_NO
            Texts.Add(siteName1)
        End Sub

        ''' <summary>
        ''' Bottom-left footer box from X 0 to 250, 56 high. Rect.Y is computed from Rect.Height, so
        ''' the height must be assigned first for the box to end flush with the page bottom.
        ''' WIDTH_PAGE is accepted but not read.
        ''' </summary>
        Public Sub SetCompanyNameBottomLeft(ByRef HPAGE As Integer, ByRef WIDTH_PAGE As Integer)
            Rect.Width = 250
            Rect.Height = 56
            ' With HPAGE 1000, this gives 1000 - 56 = 944, so the box spans Y 944 to 1000.
            Rect.Y = HPAGE - Rect.Height
            Rect.X = 0
            Me.OnPrintVersionOnly = True

            Dim FontF As Font = New Font("Arial", 14)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            siteName.VerticalAlignment = MOD_BoreholeLogTemplate.VERTICAL_ALIGN.BOTTOMA
            siteName.X = 2
            siteName.Y = 2
            ' 250 - 2 - 5 = 243 wide and 40 high, bottom-aligned like the right-hand company-name
            ' box.
            siteName.Width = Rect.Width - siteName.X - 5
            siteName.Height = 40

            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.COMAPNY_NAME
            Texts.Add(siteName)
        End Sub


        ''' <summary>
        ''' Centre footer box beside the bottom-left one: X 250 to 510, Y HPAGE - 56 to HPAGE,
        ''' carrying the project name and the first address line. Unlike the other footer boxes, it
        ''' does not set OnPrintVersionOnly.
        ''' </summary>
        Public Sub SetProjectBottomCenter(ByRef HPAGE As Integer)
            Rect.Width = 260
            Rect.Height = 56
            Rect.X = 250
            Rect.Y = HPAGE - Rect.Height

            Dim FontF As Font = New Font("Arial", 10, FontStyle.Bold)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            siteName.X = 5
            siteName.Y = 3
            siteName.Width = Rect.Width - siteName.X - 5
            siteName.Height = 20
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.PROJECT_NAME
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim Address1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            Address1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            Address1.X = 5
            Address1.Y = 20
            ' Uses siteName.X, which matches Address1.X (5), so both lines are 260 - 5 - 5 = 250
            ' wide. The address slot starts at Y 20.
            Address1.Width = Rect.Width - siteName.X - 5
            Address1.Height = 20
            Address1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.ADDRESS1
            Texts.Add(Address1)

        End Sub


        ''' <summary>
        ''' Footer box holding a caller-supplied caption: 260 by 23, right-aligned to WIDTH_PAGE.
        ''' Its top is at HPAGE - 23 - 33, so its bottom edge lands at HPAGE - 33, the top of the
        ''' project-number and figure strip. For HPAGE 1000 it spans Y 944 to 967.
        ''' </summary>
        Public Sub SetTestDescriptionBottom(ByRef HPAGE As Integer, ByRef WIDTH_PAGE As Integer, ByRef TEXT_VAL As String)
            Rect.Width = 260
            Rect.Height = 23
            Rect.Y = HPAGE - Rect.Height - 33
            Rect.X = WIDTH_PAGE - Rect.Width
            Me.OnPrintVersionOnly = True

            Dim FontF As Font = New Font("Arial", 10, FontStyle.Bold)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.CENTERX
            siteName.VerticalAlignment = MOD_BoreholeLogTemplate.VERTICAL_ALIGN.BOTTOMA
            siteName.X = 2
            siteName.Y = 2
            siteName.Width = Rect.Width - siteName.X - 5
            siteName.Height = 20
            ' Unlike the other footer slots, this one carries literal text from TEXT_VAL and no
            ' TextType, so its content is fixed when the setter runs.
            siteName.Text = TEXT_VAL
            Texts.Add(siteName)



        End Sub


        ''' <summary>
        ''' First cell of the lab-test table's header row, at the table origin (0, 0) and 320 wide,
        ''' the same width as the label cells in the rows below.
        ''' </summary>
        Public Sub SetSamplerTypeBottom()

            Rect.Width = 320
            Rect.Height = 22
            Rect.Y = 0
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Sampler type:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 8)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.LEFTA
            siteName1.X = 120
            siteName1.Y = 1
            siteName1.Width = Rect.Width - siteName1.X - 5
            siteName1.Height = 20
            ' LAB_TEST_DESCRIPTION with TextSubType 0. The slot spans X 120 to 315 (320 - 120 - 5
            ' = 195) in an 8-point font at Y 1.
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LAB_TEST_DESCRIPTION
            siteName1.TextSubType = 0
            Texts.Add(siteName1)


        End Sub
        ''' <summary>
        ''' The header row continues with three 150-wide cells: Condition at 320, Before Test at 470
        ''' and After Test at 620. The row ends at 770, the same total width as the log header band.
        ''' </summary>
        Public Sub SetConditionHeader()


            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 0
            Rect.X = 320

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Condition"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

        End Sub


        Public Sub SetBeforeTestHeader()


            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 0
            ' X is written as 320 + 150 because this cell follows the 150-wide Condition cell.
            ' Changing a column width means updating these sums in each later setter that uses
            ' them.
            Rect.X = 320 + 150

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Before Test"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub

        Public Sub SetAfterTestHeader()


            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 0
            ' Last header cell, X 620 to 770.
            Rect.X = 320 + 150 + 150

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "After Test"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

        End Sub


        ''' <summary>
        ''' The second table row (Y 22) begins with two 160-wide cells, Diameter at X 0 and Height
        ''' at X 160, which split the 320-unit label column in half.
        ''' </summary>
        Public Sub SetSampleDiameter()

            Rect.Width = 160
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Diameter"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            ' Text is explicitly empty and TextType is MAIN_LAB_TEST_VALUE. TextSubType 0 tells
            ' this slot apart from the other MAIN_LAB_TEST_VALUE slots in this class: 1 height, 2
            ' and 7 water content, 3 and 8 void ratio, 6 saturation, 12 and 13 pressures. No Width
            ' or Height is set.
            siteName1.Text = ""
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName1.TextSubType = 0
            siteName1.X = 120
            siteName1.Y = 3
            Texts.Add(siteName1)

        End Sub

        ''' <summary>
        ''' Second half of the label column at X 160 (0 + 160), ending at 320. Its value slot uses
        ''' TextSubType 1 at X 120 inside the cell.
        ''' </summary>
        Public Sub SetSampleHeight()


            Rect.Width = 160
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 0 + 160
            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Height"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = ""
            siteName1.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName1.TextSubType = 1
            siteName1.X = 120
            siteName1.Y = 3
            Texts.Add(siteName1)

        End Sub

        ''' <summary>
        ''' Condition-column label (X 320 to 470) for the water-content row. The symbol and value
        ''' cells follow at X 470 and 505.
        ''' </summary>
        Public Sub SetWaterContent()
            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 320

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Water Content"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

        End Sub

        ''' <summary>
        ''' The Before Test column is split into a 35-wide symbol cell (470 to 505) and a 115-wide
        ''' value cell (505 to 620), since 35 + 115 = 150.
        ''' </summary>
        Public Sub SetWaterContentSymbol()


            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 470

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "w"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            ' A 6-point letter at X 18, Y 12 sits right of and below the 10-point letter at (5,
            ' 3), so it reads as a subscript. Each symbol cell in this class uses these same
            ' offsets.
            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "o"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)

        End Sub


        ''' <summary>
        ''' Value cell under Before Test, X 505 (470 + 35) to 620, holding MAIN_LAB_TEST_VALUE
        ''' subtype 2.
        ''' </summary>
        Public Sub SetWaterContentTestValue()



            Rect.Width = 115
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 470 + 35

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName.TextSubType = 2
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub

        ''' <summary>
        ''' The After Test column is split the same way: a symbol cell from 620 to 655 with
        ''' subscript f.
        ''' </summary>
        Public Sub SetWaterContentSymbolFinal()


            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 620

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "w"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "f"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)

        End Sub

        ''' <summary>
        ''' Final-value cell from 655 (620 + 35) to 770, using subtype 7.
        ''' </summary>
        Public Sub SetWaterContentTestValueFinal()


            Rect.Width = 115
            Rect.Height = 22
            Rect.Y = 22
            Rect.X = 620 + 35

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName.TextSubType = 7
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub


        ''' <summary>
        ''' Third table row at Y 44, label column 0 to 320. It holds the caption at X 5, the symbol
        ''' p with subscript o at X 140 and 150, a right-aligned value from 200 to 275, and a
        ''' right-aligned unit from 280 to 317, leaving 3 units before the cell edge.
        ''' </summary>
        Public Sub SetConsolidationOverburdenPress()
            Rect.Width = 320
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Overburden pressure:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "p"
            siteName1.X = 140
            siteName1.Y = 3
            Texts.Add(siteName1)

            FontF = New Font("Arial", 6)
            Dim siteName2 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName2.Text = "o"
            siteName2.X = 150
            siteName2.Y = 12
            Texts.Add(siteName2)

            FontF = New Font("Arial", 10)
            Dim siteName3 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName3.X = 200
            siteName3.Y = 3
            siteName3.Width = 75
            siteName3.Height = 18
            siteName3.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            siteName3.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName3.TextSubType = 12
            Texts.Add(siteName3)

            FontF = New Font("Arial", 10)
            Dim siteName4 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName4.X = 280
            siteName4.Y = 3
            siteName4.Width = 37
            siteName4.Height = 18
            ' No TextSubType is set on the unit slot. The same unit layout is repeated in
            ' SetPreConsolidationPressure.
            siteName4.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LAB_TEST_VALUE_UNIT
            siteName4.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            Texts.Add(siteName4)


        End Sub


        ''' <summary>
        ''' Condition-column label for the void-ratio row, X 320 to 470 at Y 44.
        ''' </summary>
        Public Sub SetVoidRatioConsolidation()

            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 320

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Void Ratio"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

        End Sub

        ''' <summary>
        ''' Symbol cell e with subscript o, X 470 to 505 in the row at Y 44.
        ''' </summary>
        Public Sub SetVoidRatioInitialSymbol()

            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 470

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "e"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "o"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)


        End Sub

        ''' <summary>
        ''' Initial void-ratio value cell, X 505 to 620, subtype 3.
        ''' </summary>
        Public Sub SeVoidRatioInitialConsolidationTestValue()

            Rect.Width = 115
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 470 + 35

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName.TextSubType = 3
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub

        ''' <summary>
        ''' Symbol e with subscript f in the After Test column, X 620 to 655.
        ''' </summary>
        Public Sub SetVoidRatioConsolidationSymbolFinal()

            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 620

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "e"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "f"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)


        End Sub

        ''' <summary>
        ''' Final void-ratio value cell, X 655 to 770, subtype 8.
        ''' </summary>
        Public Sub SetVoidRationConsolidationValueFinal()

            Rect.Width = 115
            Rect.Height = 22
            Rect.Y = 44
            Rect.X = 620 + 35

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName.TextSubType = 8
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)


        End Sub


        ''' <summary>
        ''' Fourth table row at Y 66 (44 + 22), with the same slot layout as
        ''' SetConsolidationOverburdenPress. The symbol p with subscript c sits further right, at X
        ''' 180 and 190, after the longer caption. The value uses subtype 13 from 200 to 275, and
        ''' the unit spans 280 to 317.
        ''' </summary>
        Public Sub SetPreConsolidationPressure()

            Rect.Width = 320
            Rect.Height = 22
            Rect.Y = 66
            Rect.X = 0

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Preconsolidation pressure:"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "p"
            siteName1.X = 180
            siteName1.Y = 3
            Texts.Add(siteName1)

            FontF = New Font("Arial", 6)
            Dim siteName2 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName2.Text = "c"
            siteName2.X = 190
            siteName2.Y = 12
            Texts.Add(siteName2)

            FontF = New Font("Arial", 10)
            Dim siteName3 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName3.X = 200
            siteName3.Y = 3
            siteName3.Width = 75
            siteName3.Height = 18
            siteName3.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            siteName3.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName3.TextSubType = 13
            Texts.Add(siteName3)

            FontF = New Font("Arial", 10)
            Dim siteName4 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName4.X = 280
            siteName4.Y = 3
            siteName4.Width = 37
            siteName4.Height = 18
            siteName4.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.LAB_TEST_VALUE_UNIT
            siteName4.HorizontalAligment = MOD_BoreholeLogTemplate.HORIZAL_ALIGN.RIGHTA
            Texts.Add(siteName4)

        End Sub

        ''' <summary>
        ''' Condition-column label for the saturation row, X 320 to 470 at Y 66, so the table's rows
        ''' end at Y 88.
        ''' </summary>
        Public Sub SetSaturationRatioConsolidation()

            Rect.Width = 150
            Rect.Height = 22
            Rect.Y = 66
            Rect.X = 320

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "Saturation"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

        End Sub

        ''' <summary>
        ''' Symbol S with subscript o, X 470 to 505.
        ''' </summary>
        Public Sub SetSaturationRatioInitialSymbol()

            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 66
            Rect.X = 470

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "S"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "o"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)

        End Sub


        ''' <summary>
        ''' Initial saturation value cell, X 505 to 620, subtype 6. A literal % sign follows at X
        ''' 100 inside the cell, which is table X 605, 15 units before the cell edge.
        ''' </summary>
        Public Sub SeSaturationRatioInitialConsolidationTestValue()

            Rect.Width = 115
            Rect.Height = 22
            Rect.Y = 66
            Rect.X = 470 + 35

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.TextType = MOD_BoreholeLogTemplate.ADJUSTABLE_TEXT_TYPE.MAIN_LAB_TEST_VALUE
            siteName.TextSubType = 6
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 10)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.X = 100
            siteName1.Y = 3
            siteName1.Text = "%"
            Texts.Add(siteName1)

        End Sub


        ''' <summary>
        ''' After Test symbol cell for saturation: S with subscript f, X 620 to 655 at Y 66.
        ''' </summary>
        Public Sub SetSaturationRatioConsolidationSymbolFinal()

            Rect.Width = 35
            Rect.Height = 22
            Rect.Y = 66
            Rect.X = 620

            Dim FontF As Font = New Font("Arial", 10)
            Dim siteName As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName.Text = "S"
            siteName.X = 5
            siteName.Y = 3
            Texts.Add(siteName)

            FontF = New Font("Arial", 6)
            Dim siteName1 As MOD_BoreholeLogTemplate.AdjustableText = New MOD_BoreholeLogTemplate.AdjustableText(FontF)
            siteName1.Text = "f"
            siteName1.X = 18
            siteName1.Y = 12
            Texts.Add(siteName1)

        End Sub
    End Class
End Module


End Namespace
