' Builds DevExpress report sections for wale beams, wale support sections and heel blocks, each
' assembled through an XtraReportBuilder and returned by its getReport. WaleBeamReport writes
' header lines for one wale beam, then either a property table plus a 200x200 drawing of its steel
' or slab section, or a short note for hydraulic or mechanical walers, and ends with a results
' table filled by the wale itself. WaleSupportSectionsReport lays out one table row per support.
' HeelBlockReport adds one subreport per heel block of a design section, with a page break after
' each. Any exception inside a function makes it return Nothing, and HeelBlockReport also returns
' Nothing when there are no heel blocks, so callers must check for Nothing.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport
        ''' <summary>
        ''' Reads project-wide data from Project3D (sections, materials, units) and indexes
        ''' DS.Supports by the wale's support index, so an index that does not match those lists
        ''' throws and ends in the Nothing return below.
        ''' </summary>
        Public Shared Function WaleBeamReport(ByRef W As WaleBeam, ByRef DS As DesignSection) As XtraReport

            Try

                Dim X As New XtraReportBuilder()

                ' Title row is the localized prefix followed by the wale name, then one spacer
                ' line.
                X.addLine(SECTION_TITLE_LEFT, lstr(3207) & W.Name, SECTION_TITLE_FONT)
                X.addSpace(1)

                'create a new jpg image
                Dim img As New Bitmap(200, 200, Imaging.PixelFormat.Format32bppArgb)
                ' The graphics object is created before the section branch, so it exists on both
                ' paths and is disposed once after them.
                Dim g As Graphics
                g = Graphics.FromImage(img)

                Dim mystr As String
                mystr = ""
                ' Only wall indexes 0 and 1 get a label; any other value leaves the string empty,
                ' so the line starts directly with ", X= ..." (e.g. x=1.23456 gives "X= 1.235").
                Select Case W.Wallindex
                    Case 0
                        mystr = lstr(3208)
                    Case 1
                        mystr = lstr(3209)
                End Select
                mystr = mystr & ", X= " & Math.Round(W.x, 3) & " " & Project3D.GeneralInfo.UnitL & ", Z= " & Math.Round(W.z, 3) & " " & Project3D.GeneralInfo.UnitL

                X.addLines(0, mystr, SECTION_TEXT_FONT)
                ' Support line shows the support index and that support's S value from the design
                ' section passed in, in length units.
                mystr = lstr(3210) & W.Supportindex & lstr(3211) & DS.Supports(W.Supportindex).S & " " & Project3D.GeneralInfo.UnitL
                X.addLines(0, mystr, SECTION_TEXT_FONT)
                mystr = lstr(3212) & Math.Round(W.Angle, 2) & " deg"
                X.addLines(0, mystr, SECTION_TEXT_FONT)

                ' The load label chosen here is followed by the base type on the same line.
                If W.IsPointLoad Then mystr = lstr(3213) Else mystr = lstr(3214)
                mystr = mystr & lstr(3215) & W.BaseType
                X.addLines(0, mystr, SECTION_TEXT_FONT)

                mystr = lstr(3216)
                ' Unbraced length types 0, 1 and 2 each get their own label before the rounded
                ' length; any other value prints the prefix alone with no length.
                Select Case W.TypeUnbracedY
                    Case 0
                        mystr = mystr & lstr(3217) & Math.Round(W.LunbracedY, 3) & " " & Project3D.GeneralInfo.UnitL
                    Case 1
                        mystr = mystr & lstr(3218) & Math.Round(W.LunbracedY, 3) & " " & Project3D.GeneralInfo.UnitL
                    Case 2
                        mystr = mystr & lstr(3219) & Math.Round(W.LunbracedY, 3) & " " & Project3D.GeneralInfo.UnitL
                End Select
                X.addLines(0, mystr, SECTION_TEXT_FONT)

                mystr = ""
                ' Axial load type 0 prints only a label, 1 a percentage, 2 a user force in force
                ' units; any other type prints an empty line.
                Select Case W.Ntype
                    Case 0
                        mystr = lstr(3220)
                    Case 1
                        mystr = lstr(3221) & Math.Round(W.Npercent, 3) & "%"
                    Case 2
                        mystr = lstr(3222) & Math.Round(W.Nuser, 3) & " " & Project3D.GeneralInfo.UnitF
                End Select
                X.addLines(0, mystr, SECTION_TEXT_FONT)

                X.addLines(0, " ", SECTION_TEXT_FONT)

                ' Both TBwidth() and i are Integer; TBcontent is indexed (column, row) throughout,
                ' with row 0 holding names, row 1 units and rows from 2 on values.
                Dim TBwidth(), i As Integer
                Dim TBcontent(,) As String

                ' Type 0 reads the wale section list; any other value reads the hydraulic waler
                ' list. Both branches index their list by W.Index.
                If W.WalerSectionType = 0 Then 'Wale sections

                    Dim WS As New WaleSection
                    ' The result of Clone is what gets edited below (blank name substitution), not
                    ' the entry held in Project3D.WaleSections.
                    WS = Project3D.WaleSections(W.Index).Clone
                    X.addLines(0, lstr(3223) & WS.Name, SECTION_TEXT_FONT)

                    'WaleSection table
                    Select Case WS.Type
                        'Steel beam wale section
                        Case WaleSection.WaleSectionType.eSteelBeam

                            ' With several beams, the count and clear spacing are printed, the
                            ' spacing rounded to the project's RoundDX digits.
                            If WS.UseMultipleBeams Then
                                X.addLines(0, lstr(3224) & WS.nBeams & lstr(3225) & Math.Round(WS.Cclear, Project3D.GeneralInfo.RoundDX) & " " & Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)

                            End If

                            If WS.BM.Type = TypeOfBox.eNullWaleBeam Then X.addLines(0, lstr(3226), SECTION_TEXT_FONT)


                            ' Eighteen columns (indexes 0 to 17); the steel table has three rows:
                            ' names, units, and one row of beam properties.
                            ReDim TBwidth(17)
                            TBwidth(0) = 45 : TBwidth(1) = 62 : TBwidth(2) = 35 : TBwidth(3) = 35 : TBwidth(4) = 30 : TBwidth(5) = 30 : TBwidth(6) = 35 : TBwidth(7) = 35 : TBwidth(8) = 35 : TBwidth(9) = 35 : TBwidth(10) = 35 : TBwidth(11) = 35 : TBwidth(12) = 35 : TBwidth(13) = 35
                            TBwidth(14) = 35 : TBwidth(15) = 30 : TBwidth(16) = 30 : TBwidth(17) = 35

                            ReDim TBcontent(17, 2)
                            TBcontent(0, 0) = "Name" : TBcontent(1, 0) = "Section" : TBcontent(2, 0) = "W" : TBcontent(3, 0) = "A" : TBcontent(4, 0) = "D" : TBcontent(5, 0) = "tw tP" : TBcontent(6, 0) = "bf" : TBcontent(7, 0) = "tf" : TBcontent(8, 0) = "K" : TBcontent(9, 0) = "Ixx" : TBcontent(10, 0) = "Sxx" : TBcontent(11, 0) = "rX" : TBcontent(12, 0) = "Iyy" : TBcontent(13, 0) = "Syy" : TBcontent(14, 0) = "rY" : TBcontent(15, 0) = "rT" : TBcontent(16, 0) = "Cw" : TBcontent(17, 0) = "fy"
                            ' The Cw unit cell is the length unit string with a 6 appended inside
                            ' the parentheses.
                            TBcontent(0, 1) = "" : TBcontent(1, 1) = "" : TBcontent(2, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : TBcontent(3, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : TBcontent(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")" : TBcontent(10, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : TBcontent(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(12, 1) = "(" & Project3D.GeneralInfo.UnitI & ")" : TBcontent(13, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : TBcontent(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(15, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(16, 1) = "(" & Project3D.GeneralInfo.UnitD & "6)" : TBcontent(17, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"

                            ' Only one beam is listed, so i stays 0 and every value lands in row
                            ' 2.
                            i = 0

                            ' An empty beam name is replaced by a single space so the Name cell
                            ' holds a non-empty string.
                            If WS.BM.Name = "" Then WS.BM.Name = " "
                            TBcontent(0, i + 2) = WS.BM.Name
                            TBcontent(1, i + 2) = WS.BM.Section
                            TBcontent(2, i + 2) = Math.Round(WS.BM.W, 1).ToString
                            TBcontent(3, i + 2) = Math.Round(WS.BM.A, 2).ToString
                            TBcontent(4, i + 2) = Math.Round(WS.BM.D, 1).ToString
                            TBcontent(5, i + 2) = Math.Round(WS.BM.tw, 3).ToString
                            TBcontent(6, i + 2) = Math.Round(WS.BM.bf, 3).ToString
                            TBcontent(7, i + 2) = Math.Round(WS.BM.tf, 3).ToString
                            TBcontent(8, i + 2) = Math.Round(WS.BM.k, 3).ToString
                            TBcontent(9, i + 2) = Math.Round(WS.BM.Ixx, 0).ToString
                            TBcontent(10, i + 2) = Math.Round(WS.BM.Sxx, 1).ToString
                            TBcontent(11, i + 2) = Math.Round(WS.BM.rX, 2).ToString
                            TBcontent(12, i + 2) = Math.Round(WS.BM.Iyy, 0).ToString
                            TBcontent(13, i + 2) = Math.Round(WS.BM.Syy, 1).ToString
                            TBcontent(14, i + 2) = Math.Round(WS.BM.rY, 2).ToString
                            TBcontent(15, i + 2) = Math.Round(WS.BM.rT, 2).ToString
                            TBcontent(16, i + 2) = Math.Round(WS.BM.Cw, 1).ToString
                            ' The fy cell comes from the first Ft entry of the section's steel
                            ' material and is converted to text implicitly rather than with
                            ' ToString.
                            TBcontent(17, i + 2) = Math.Round(Project3D.Steel(WS.SteelMatIndex).Ft(0), 1)

                            X.addTable(0, TBwidth, TBcontent, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                            'Concrete slab wale section
                        Case WaleSection.WaleSectionType.eSlab

                            Dim CL As XRLabel

                            ' The slab block gets its own 600-wide heading label with a 2-wide
                            ' bottom border, followed by descriptive text from ReportContent.
                            CL = X.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Slabs", "title"), SECTION_TITLE_FONT)
                            CL.Borders = BorderSide.Bottom : CL.BorderWidth = 2
                            X.addSpace(4)

                            X.addLines(0, ReportContent.getBlock("Slabs", "text"), SECTION_TEXT_FONT)
                            ' Twelve columns; the two reinforcement columns are twice as wide
                            ' because they hold bar count and bar name together.
                            ReDim TBwidth(11)
                            TBwidth(0) = 50
                            TBwidth(1) = 40
                            TBwidth(2) = 40
                            TBwidth(3) = 40
                            TBwidth(4) = 40
                            TBwidth(5) = 40
                            TBwidth(6) = 40
                            TBwidth(7) = 80
                            TBwidth(8) = 80
                            TBwidth(9) = 40
                            TBwidth(10) = 40
                            TBwidth(11) = 40

                            ReDim TBcontent(11, 2)
                            TBcontent(0, 0) = "Shape" : TBcontent(1, 0) = "Fy" : TBcontent(2, 0) = "Fc'" : TBcontent(3, 0) = "D" : TBcontent(4, 0) = "B" : TBcontent(5, 0) = "Ctop" : TBcontent(6, 0) = "Cbot" : TBcontent(7, 0) = "AsTop" : TBcontent(8, 0) = "AsBot" : TBcontent(9, 0) = "Ashear" : TBcontent(10, 0) = "Sh" : TBcontent(11, 0) = "Sv"
                            TBcontent(0, 1) = "" : TBcontent(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")" : TBcontent(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")" : TBcontent(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(7, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : TBcontent(8, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : TBcontent(9, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : TBcontent(10, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : TBcontent(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

                            i = 0

                            ' The shape is always reported as rectangular, and only the first top
                            ' and first bottom reinforcement layers (index 0) are listed.
                            TBcontent(0, i + 2) = "Rect"
                            TBcontent(1, i + 2) = Math.Round(Project3D.RebarSteel(WS.RebarMatIndex).Ft(0), 1)
                            TBcontent(2, i + 2) = Math.Round(Project3D.Concrete(WS.ConcMatIndex).Fc, 1)
                            TBcontent(3, i + 2) = Math.Round(WS.SL.H, 1).ToString
                            TBcontent(4, i + 2) = Math.Round(WS.SL.Bf, 1).ToString
                            TBcontent(5, i + 2) = Math.Round(WS.SL.RStop(0).C, 1).ToString
                            TBcontent(6, i + 2) = Math.Round(WS.SL.RSbot(0).C, 1).ToString
                            ' Reinforcement cells join the bar count, the localized separator and
                            ' the bar name.
                            TBcontent(7, i + 2) = WS.SL.RStop(0).N & lstr(3227) & WS.SL.RStop(0).R.Name
                            TBcontent(8, i + 2) = WS.SL.RSbot(0).N & lstr(3227) & WS.SL.RSbot(0).R.Name
                            ' A shear bar with an empty name is shown with a localized placeholder
                            ' instead.
                            If WS.SL.Rv.Name <> "" Then
                                TBcontent(9, i + 2) = WS.SL.Rv.Name
                            Else
                                TBcontent(9, i + 2) = lstr(3228)
                            End If
                            TBcontent(10, i + 2) = Math.Round(WS.SL.Sh, 1).ToString
                            TBcontent(11, i + 2) = Math.Round(WS.SL.Sv, 1).ToString

                            X.addTable(0, TBwidth, TBcontent, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                    End Select

                    'draw the beam section
                    Dim myPen As Pen = New Pen(Color.Black, 1)

                    ' A fresh WaleBeam is used only as a drawing helper: stage 0 is reset and
                    ' activated and the real wale's angle copied; the slab case below resets the
                    ' angle to 0.
                    Dim myWale As New WaleBeam
                    myWale.ResetInputStages(0)
                    myWale.IsActive(0) = True
                    myWale.Angle = W.Angle
                    ' This inner Try means a failed drawing only drops the image; the results
                    ' table is still produced.
                    Try
                        g.Clear(Color.White)

                        Dim ns As Integer
                        ' The beam count is clamped to at least 1 so the vertical extent never
                        ' collapses when nBeams is 0.
                        ns = WS.nBeams
                        ns = Math.Max(ns, 1)
                        Dim PI As ProjectInformation
                        PI.UnitSystem = Project3D.GeneralInfo.UnitSystem
                        Select Case WS.Type
                            Case WaleSection.WaleSectionType.eSteelBeam
                                ' Horizontal extent spans plus or minus the section depth,
                                ' vertical extent spans ns times the flange width centered on 0.
                                ' Example: D=10, bf=8, ns=2, ConvDX=1 gives Left -10, Right 10,
                                ' Top 8, Bottom -8.
                                PI.Left = -1.0F * WS.BM.D * Project3D.GeneralInfo.ConvDX
                                PI.Right = 1.0F * WS.BM.D * Project3D.GeneralInfo.ConvDX
                                PI.Top = ns * WS.BM.bf * Project3D.GeneralInfo.ConvDX / 2.0F
                                PI.Bottom = -ns * WS.BM.bf * Project3D.GeneralInfo.ConvDX / 2.0F
                            Case WaleSection.WaleSectionType.eSlab
                                PI.Left = -1.0F * WS.SL.H * Project3D.GeneralInfo.ConvDX
                                PI.Right = 1.0F * WS.SL.H * Project3D.GeneralInfo.ConvDX
                                PI.Top = ns * WS.SL.Bf * Project3D.GeneralInfo.ConvDX / 2.0F
                                PI.Bottom = -ns * WS.SL.Bf * Project3D.GeneralInfo.ConvDX / 2.0F

                                myWale.Angle = 0.0F
                        End Select

                        Dim NewScale, NewScaleY As Double
                        ' The smaller of the two axis scales is kept so the whole section fits the
                        ' square image. With the example above: 200/20=10 and 200/16=12.5, so the
                        ' scale is 10.
                        NewScale = img.Width / (PI.Right - PI.Left)
                        NewScaleY = img.Height / (PI.Top - PI.Bottom)
                        If NewScaleY < NewScale Then NewScale = NewScaleY

                        Dim GS As GraphSetting
                        ' Plan_Scales fills the graph settings from the helper wale's x and z and
                        ' the image size.
                        Plan_Scales(GS, myWale.x, myWale.z, NewScale, img.Width, img.Height)

                        ' A second scale multiplied by ConvDX is passed to DrawBase together with
                        ' the plain one.
                        Dim NewScalem As Double = NewScale * Project3D.GeneralInfo.ConvDX

                        ' Drawing uses the first design section in Project3D, not the DS parameter
                        ' of this function.
                        myWale.DrawBase(g, GS, NewScalem, NewScale, 0, 0, WS, Project3D.DesignSections(0), 0, False, False, False)

                        ' The image is added only if every drawing step above succeeded.
                        X.addImage(0, img)

                    Catch ex As Exception

                    End Try

                Else 'Hydraulic or mechanical walers

                    ' Hydraulic or mechanical walers get three fixed English lines, the name and
                    ' manufacturer read from HydraulicWalers, and no drawing.
                    X.addLines(0, "Hydraulic or mechanical wale section used:", SECTION_TEXT_FONT)
                    X.addLines(0, "Section: " & Project3D.HydraulicWalers(W.Index).Name & " by " & Project3D.HydraulicWalers(W.Index).Manufacturer, SECTION_TEXT_FONT)
                    X.addLines(0, "Note: Confirm structural capacities with manufacturer latest specifications.", SECTION_TEXT_FONT)

                End If
                ' Released after both branches, since only the image it drew on is handed to the
                ' report.
                g.Dispose()

                X.addLines(0, " ", SECTION_TEXT_FONT)
                X.addLines(0, lstr(3229), SECTION_TEXT_FONT)


                ' The wale builds its own results table from the section list and general info;
                ' the array left afterwards defines the columns of the final table.
                W.CreateResultsTable(TBcontent, Project3D.WaleSections, Project3D.GeneralInfo)


                ' Every results column is 50 wide, one width per entry of TBcontent's first
                ' dimension.
                Dim TBwidths(TBcontent.GetUpperBound(0)) As Integer
                For i = 0 To TBcontent.GetUpperBound(0)
                    TBwidths(i) = 50
                Next i

                ' The results table uses TABLE_FONT and passes 0 where the section tables pass 2.
                X.addTable(0, TBwidths, TBcontent, BorderSide.All, TABLE_FONT, 0, True)

                Dim R As XtraReport = X.getReport


                Return R

            Catch ex As Exception


                ' Any failure anywhere in the report yields Nothing instead of a partial report.
                Return Nothing

            End Try

        End Function
        ''' <summary>
        ''' Lists every support as one row, with rows 0 and 1 holding column names and units and row
        ''' i+2 holding support i; an empty list yields a table with only the two header rows.
        ''' </summary>
        Public Shared Function WaleSupportSectionsReport(ByRef W As List(Of WaleSupport)) As XtraReport

            Try

                Dim X As New XtraReportBuilder()

                X.addLine(SECTION_TITLE_LEFT, lstr(3207) & " support sections", SECTION_TITLE_FONT)
                X.addSpace(1)


                Dim TBwidth(), i As Integer
                Dim TBcontent(,) As String
                Dim stype As String
                'support: name, wale section name, type (box:L,B, circular R), eccentricity, moment formula, effective length, stiffness increase


                ReDim TBwidth(10)
                TBwidth(0) = 100 : TBwidth(1) = 80 : TBwidth(2) = 70 : TBwidth(3) = 40 : TBwidth(4) = 40 : TBwidth(5) = 40 : TBwidth(6) = 50 : TBwidth(7) = 50 : TBwidth(8) = 70 : TBwidth(9) = 40 : TBwidth(10) = 50

                ' Upper bound Count+1 gives Count+2 rows: two header rows plus one per support.
                ReDim TBcontent(10, W.Count + 1)
                TBcontent(0, 0) = "Name" : TBcontent(1, 0) = "Wale" : TBcontent(2, 0) = "Shape" : TBcontent(3, 0) = "L" : TBcontent(4, 0) = "B" : TBcontent(5, 0) = "R" : TBcontent(6, 0) = "ecc" : TBcontent(7, 0) = "ec.min" : TBcontent(8, 0) = "Moment" : TBcontent(9, 0) = "Lv" : TBcontent(10, 0) = "Stiff."
                TBcontent(0, 1) = "Name" : TBcontent(1, 1) = "Section" : TBcontent(2, 1) = "Type" : TBcontent(3, 1) = Project3D.GeneralInfo.UnitL : TBcontent(4, 1) = Project3D.GeneralInfo.UnitL : TBcontent(5, 1) = Project3D.GeneralInfo.UnitL : TBcontent(6, 1) = "%" : TBcontent(7, 1) = Project3D.GeneralInfo.UnitD : TBcontent(8, 1) = "Equation" : TBcontent(9, 1) = Project3D.GeneralInfo.UnitL : TBcontent(10, 1) = "Effect."


                For i = 0 To W.Count - 1
                    TBcontent(0, i + 2) = W(i).Name

                    ' The wale cell shows the section index and the name of the wale section at
                    ' that index.
                    TBcontent(1, i + 2) = W(i).SectionIndex & ": " & Project3D.WaleSections(W(i).SectionIndex).Name


                    ' Type 0 is a box with L and B filled and R shown as "-"; types 1 and 2 are
                    ' circular with R filled, or "Auto" when RadiusType is 0.
                    Select Case W(i).Type
                        Case 0
                            stype = "Box"
                            TBcontent(3, i + 2) = Math.Round(W(i).L, 3).ToString
                            TBcontent(4, i + 2) = Math.Round(W(i).B, 3).ToString
                            TBcontent(5, i + 2) = "-"
                            TBcontent(6, i + 2) = "-"
                        Case 1, 2
                            stype = "Circular"
                            TBcontent(3, i + 2) = "-"
                            TBcontent(4, i + 2) = "-"
                            TBcontent(5, i + 2) = Math.Round(W(i).R, 3).ToString
                            If W(i).RadiusType = 0 Then TBcontent(5, i + 2) = "Auto"
                    End Select
                    TBcontent(2, i + 2) = stype
                    TBcontent(6, i + 2) = W(i).eccPercent
                    TBcontent(7, i + 2) = W(i).eccMin
                    ' The moment cell defaults to the simple-span formula; welded supports show
                    ' the negative and positive fixed-end formulas instead.
                    TBcontent(8, i + 2) = "w L^2/8"
                    If W(i).BendingType = WaleSupport.TypeBendingSupport.tsWelded Then TBcontent(8, i + 2) = "-w L^2/12, w L^2/24"
                    TBcontent(9, i + 2) = Math.Round(W(i).Lv, 3).ToString

                    ' The stiffness percentage comes from the steel or concrete modifier depending
                    ' on the referenced section's type, rounded to 2 decimals.
                    Select Case Project3D.WaleSections(W(i).SectionIndex).Type
                        Case WaleSection.WaleSectionType.eSteelBeam
                            TBcontent(10, i + 2) = Math.Round(W(i).StiffModifySteel, 2) & "%"
                        Case WaleSection.WaleSectionType.eSlab
                            TBcontent(10, i + 2) = Math.Round(W(i).StiffModifyConc, 2) & "%"
                    End Select

                Next i

                X.addTable(0, TBwidth, TBcontent, BorderSide.All, SECTION_TEXT_FONT, 2, True)


                Dim R As XtraReport = X.getReport
                Return R

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Collects one subreport per heel block of the design section; returns Nothing when the
        ''' section has none.
        ''' </summary>
        Public Shared Function HeelBlockReport(ByRef DS As DesignSection) As XtraReport
            Try

                Dim xmlreport As New XtraReportBuilder()
                ' Every heel block report starts on a new page, under a shared heading and results
                ' title text.
                If DS.HeelBlocks.Count <> 0 Then
                    xmlreport.addPageBreak()

                    Dim CL As XRLabel
                    CL = xmlreport.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("WaleBeams", "title"), SECTION_TITLE_FONT)
                    CL.Borders = BorderSide.Bottom : CL.BorderWidth = 2
                    xmlreport.addSpace(4)


                    Dim mystr As String
                    mystr = ReportContent.getBlock("HeelBlockResults", "TITLE")

                    xmlreport.addLines(0, mystr, SECTION_TEXT_FONT)

                    ' Each block's subreport comes from the two-argument HeelBlockReport overload,
                    ' followed by the legend text and a page break, so the last page break follows
                    ' the final block.
                    For j As Integer = 0 To DS.HeelBlocks.Count - 1
                        xmlreport.addSubreport(0, HeelBlockReport(DS, DS.HeelBlocks(j)))

                        xmlreport.addLines(0, ReportContent.getBlock("HeelBlockResults", "LEGENDA"), SECTION_TEXT_FONT)

                        xmlreport.addPageBreak()
                    Next j

                Else
                    Return Nothing
                End If

                Dim R As XtraReport = xmlreport.getReport
                Return R
            Catch ex As Exception
                ' As with the other reports, any exception yields Nothing.
                Return Nothing
            End Try
        End Function

    End Class

End Module
End Namespace
