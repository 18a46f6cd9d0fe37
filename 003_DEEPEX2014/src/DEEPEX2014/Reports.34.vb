Imports System.Drawing.Drawing2D
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.StratigraphyProfiles
Imports DEEPEX2014.MOD_Staging
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Rebars
Imports DEEPEX2014.MOD_GeneralReports
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Tendons

Namespace DEEPEX2014

Partial Module Reports

#Region "Template Methods"

    Partial Public Class SubReport

        ''' <summary>
        ''' Builds one subreport per non-helical section in project order. Every section gets its
        ''' property subreport, but sections of type 3 or 4 get no interaction diagram. If no
        ''' sections exist, the report holds only the title line.
        ''' </summary>
        Public Shared Function NonHelicalPileSectionData(ByRef IsExtended As Boolean) As XtraReport

            '_____________________________________________________________
            'Sections

            Dim SRB As New XtraReportBuilder()

            SRB.addText(0, "Pile section data:", SECTION_TITLE_FONT)

            For i = 0 To Project3D.NonHelicalSections.Count - 1

                Dim CS = New ConcreteSection()

                CS = Project3D.NonHelicalSections(i).getConcreteSection

                Dim DES As New List(Of String)
                Dim RPT As New XtraReport

                DES.Add("Pile Section: " & CS.Name)

                RPT = ConcSectionRep(CS, IsExtended, DES)

                SRB.addSubreport(0, RPT)

                ' Section types 3 and 4 are left without an axial load versus moment diagram.
                If Not (Project3D.NonHelicalSections(i).SectionType = 3 Or Project3D.NonHelicalSections(i).SectionType = 4) Then

                    ' The try covers only the diagram. On a failure the error goes to the debug
                    ' output, the image is dropped, and the loop goes on with the next section, so
                    ' the section table above stays in the report.
                    Try

                        'a) Create a concrete detail section
                        Dim ConcDetailsSec As New MOD_ConcreteDetailSection.ConcreteDetailedSection
                        ConcDetailsSec = Project3D.NonHelicalSections(i).GetDetailedSection

                        'b) Prepare the graph control
                        Dim GC = New correlationControl.CorrelationValuePicker

                        GC.GraphControl.GraphPane.Border.IsVisible = False
                        GC.GraphControl.GraphPane.Border.IsVisible = False

                        GC.Width = 600
                        GC.Height = 400

                        GC.GraphTitle = "Axial load vs Moment Interaction Diagram"
                        GC.XAxisTitle = "Bending moment M (" & Project3D.GeneralInfo.UnitM & ")"
                        GC.YAxisTitle = "Axial Load N (" & Project3D.GeneralInfo.UnitF & ")"

                        'c) Add the interaction curve
                        Dim MyCur = New correlationControl.GraphCurve("P-N", Color.Black, ConcDetailsSec.Menv, ConcDetailsSec.Nenv)

                        GC.addCurve(MyCur)

                        ' The graph image is drawn at the origin of a 600 x 400 white bitmap, the
                        ' same size as the control. Anything larger is clipped, and areas the
                        ' graph leaves transparent print as white.
                        Dim myImage As Image = GC.GraphControl.GetImage
                        Dim MyBitmap As New Bitmap(600, 400)
                        Dim bmg As Graphics = Graphics.FromImage(MyBitmap)

                        bmg.Clear(Color.White)
                        bmg.DrawImage(myImage, 0, 0)
                        bmg.Dispose()
                        myImage.Dispose()
                        GC.Dispose()

                        SRB.addImage(0, MyBitmap)

                    Catch ex As Exception

                        Debug.Print("SubReport.NonHelicalPileSectionData: error:" & ex.Message)

                    End Try

                End If

            Next

            NonHelicalPileSectionData = SRB.getReport()

        End Function

        ''' <summary>
        ''' A helical pile returns only the anchor table for HelicalAnchors(SP.Index), and
        ''' IsExtended is not used there. Helicals returns Nothing on failure, and that result goes
        ''' straight back to the caller.
        ''' </summary>
        Public Shared Function PileSectionData(ByRef SP As Helical_Pile, ByRef IsExtended As Boolean) As XtraReport

            If SP.isHelical Then

                Return Helicals(Project3D.HelicalAnchors(SP.Index))

            Else

                '_____________________________________________________________
                'Sections

                Dim SRB As New XtraReportBuilder()

                ' One property subreport is added per segment in SP.Li. An empty list yields an
                ' empty report.
                For i = 0 To SP.Li.Count - 1

                    Dim CS = New ConcreteSection()

                    CS = Project3D.NonHelicalSections(SP.Li(i).NonHelicalIndex).getConcreteSection
                    ' Segments are numbered from 1 in the text, while SP.Li is indexed from 0.
                    Dim DES As New List(Of String)
                    Dim RPT As New XtraReport

                    'Create a descriptive line for the group
                    DES.Add("Section: " & i + 1 & ", Segment Length DL= " & Math.Round(SP.Li(i).dL, 3) & Project3D.GeneralInfo.UnitL)

                    'If there is more than one group
                    If SP.Li.Count > 1 Then
                        ' Start and end depths are printed only when the pile has more than one
                        ' segment. A single segment shows only its length.
                        DES.Add("Starting from top at Li= " & Math.Round(SP.Li(i).Li, 3) & Project3D.GeneralInfo.UnitL & " to Lf= " & Math.Round(SP.Li(i).Lf, 3) & Project3D.GeneralInfo.UnitL)
                    End If

                    RPT = ConcSectionRep(CS, IsExtended, DES)

                    SRB.addSubreport(0, RPT)

                Next

                PileSectionData = SRB.getReport()

            End If

        End Function

        ''' <summary>
        ''' Tabled is indexed as (column, row). Row 0 holds the symbols, row 1 the units, and rows
        ''' from 2 on hold the data. Any exception makes the whole method return Nothing, so callers
        ''' must accept a missing subreport.
        ''' </summary>
        Public Shared Function Helicals(ByVal H As Helical_Anchor) As DevExpress.XtraReports.UI.XtraReport

            Dim SRB As New XtraReportBuilder

            Try

                Dim s As Integer = 0

                SRB.addSpace(4)
                'Prepare the titles from each table
                Dim T1 As String = lstr(263)

                Dim T2 As String = lstr(264)
                Dim WTable() As Integer
                Dim Tabled(,) As String

                ' There are 16 widths, one per column index 0 to 15 of Tabled. The first column is
                ' wider because it holds the name.
                WTable = New Integer() {100, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40}

                ' With s = 0 this gives 16 columns and 3 rows: symbols, units and a single data
                ' row for this anchor.
                ReDim Tabled(15, s + 2)

                Tabled(0, 0) = "Section"
                Tabled(1, 0) = "Fy"
                Tabled(2, 0) = "Fu"
                Tabled(3, 0) = "Dp"
                Tabled(4, 0) = "tP"
                Tabled(5, 0) = "Ap"
                Tabled(6, 0) = "I"

                Tabled(7, 0) = "Sxx"
                Tabled(8, 0) = "Zxx"
                Tabled(9, 0) = "J"
                Tabled(10, 0) = "rx"
                Tabled(11, 0) = "Tel"
                Tabled(12, 0) = "Tpl"

                Tabled(13, 0) = "Qy"
                Tabled(14, 0) = "Qult"

                Tabled(15, 0) = "Number"

                Tabled(0, 1) = "Name"
                Tabled(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                Tabled(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                Tabled(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Tabled(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Tabled(5, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                Tabled(6, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"

                Tabled(7, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                Tabled(8, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                Tabled(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"
                Tabled(10, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Tabled(11, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                Tabled(12, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"

                Tabled(13, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                Tabled(14, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                Tabled(15, 1) = "Helix"

                'Data

                For c = 0 To s

                    Tabled(0, c + 2) = H.Name
                    Tabled(1, c + 2) = Math.Round(H.Fy, 2).ToString
                    Tabled(2, c + 2) = Math.Round(H.Fu, 2).ToString
                    Tabled(3, c + 2) = Math.Round(H.Dp, 2).ToString
                    Tabled(4, c + 2) = Math.Round(H.Tp, 2).ToString

                    ' For section type 1 the thickness cell shows N/A in place of the rounded Tp.
                    If H.SectionType = 1 Then Tabled(4, c + 2) = "N/A"

                    Tabled(5, c + 2) = Math.Round(H.A, 2).ToString
                    Tabled(6, c + 2) = Math.Round(H.I, 2).ToString

                    Tabled(7, c + 2) = Math.Round(H.Sxx, 2).ToString
                    Tabled(8, c + 2) = Math.Round(H.Zxx, 1).ToString
                    Tabled(9, c + 2) = Math.Round(H.J, 1).ToString
                    Tabled(10, c + 2) = Math.Round(H.r, 2).ToString
                    Tabled(11, c + 2) = Math.Round(H.Ty, 2).ToString
                    Tabled(12, c + 2) = Math.Round(H.Tplastic, 2).ToString

                    Tabled(13, c + 2) = Math.Round(H.Qshaft, 1).ToString
                    Tabled(14, c + 2) = Math.Round(H.QuT, 1).ToString

                    'If there is mechanical connection update here
                    If H.HasMechanicalConnection Then
                        ' With a mechanical connection, Qult shows the smaller of the two
                        ' capacities. For example, QuT = 120 and QyMechanical = 95 prints 95.
                        Tabled(14, c + 2) = Math.Round(Math.Min(H.QuT, H.QyMechanical), 1).ToString
                    End If

                    Tabled(15, c + 2) = Math.Round(H.Nhelix, 1).ToString

                Next

                SRB.addTable(0, "Helical anchor section data", WTable, Tabled, BorderSide.All, TABLE_FONT)

                '___________________________________________________________________
                'If we are to present the plates for each of the guys 
                Dim NP As Integer

                WTable = New Integer() {60, 60, 60, 60, 60}

                For c = 0 To s

                    'We have different plates?
                    If H.UseDifferentPlates Then
                        SRB.addLine(0, "Helical anchor: " & H.Name & ", uses different plate sizes.", SECTION_TEXT_FONT)
                        ' NP is the last plate index. With different plates, every entry in
                        ' MyPlates is listed.
                        NP = H.MyPlates.Count - 1
                    Else
                        ' With identical plates, only MyPlates(0) is tabulated, and the count
                        ' comes from Nhelix in the text line.
                        NP = 0
                        SRB.addLine(0, "Helical anchor: " & H.Name & ", uses " & H.Nhelix & "  same sized plate.", SECTION_TEXT_FONT)
                    End If

                    ' This creates 5 columns and NP + 3 rows, so plate c1 lands on row c1 + 2.
                    ReDim Tabled(4, 2 + NP)

                    Tabled(0, 0) = "Plate"
                    Tabled(1, 0) = "Dhel"
                    Tabled(2, 0) = "Shel"
                    Tabled(3, 0) = "Ahel"
                    Tabled(4, 0) = "Qhel"

                    Tabled(0, 1) = "Number"
                    Tabled(1, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    Tabled(2, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                    ' The squared length unit is written by appending "2" to UnitL.
                    Tabled(3, 1) = "(" & Project3D.GeneralInfo.UnitL & "2)"
                    Tabled(4, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                    ' MyPlates must hold at least NP + 1 entries. If the list is empty, the index
                    ' fails and the catch returns Nothing for the whole anchor report.
                    For c1 = 0 To NP

                        Tabled(0, c1 + 2) = CStr(c1 + 1)
                        Tabled(1, c1 + 2) = Math.Round(H.MyPlates(c1).Dh, 2).ToString
                        Tabled(2, c1 + 2) = Math.Round(H.MyPlates(c1).S, 2).ToString
                        Tabled(3, c1 + 2) = Math.Round(H.MyPlates(c1).AhelixEffective, 3).ToString
                        Tabled(4, c1 + 2) = Math.Round(H.MyPlates(c1).Qs, 1).ToString

                    Next

                    'Add the table
                    SRB.addTable(0, WTable, Tabled, BorderSide.All, TABLE_FONT)
                    SRB.addLine(0, " ", SECTION_TEXT_FONT)

                    SRB.addLine(0, "Manufacturer: " & H.MAN, SECTION_TEXT_FONT)

                    SRB.addLines(0, "Torque rating method parameters for helical anchor.", SECTION_TEXT_FONT)
                    SRB.addLines(0, "Torque rating (by Manufacturer) Tel= " & Math.Round(H.Ty, 3) & " " & Project3D.GeneralInfo.UnitM, SECTION_TEXT_FONT)
                    ' kT is printed as a factor per length unit.
                    SRB.addLines(0, "Torque installation factor kT = " & Math.Round(H.kT, 3) & "/" & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)

                Next

                SRB.addLines(0, ReportContent.getBlock("Helical", "legend"), SECTION_TEXT_FONT)

                Return SRB.getReport()

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Lines in MyDES are printed in order under the section title. Any exception returns
        ''' Nothing in place of a partial report.
        ''' </summary>
        Public Shared Function ConcSectionRep(ByVal C As ConcreteSection, ByVal IsExtended As Boolean, ByRef MyDES As List(Of String)) As XtraReport

            '/*-------------------------------------------------------------------------
            '| Define a report builder
            '-------------------------------------------------------------------------*/

            Dim SRB As New XtraReportBuilder()

            Try

                Dim S As Integer = 0

                SRB.addSpace(4)

                'Prepare the titles from each table
                Dim T1 As String = lstr(263)

                Dim T2 As String = lstr(264)

                'Add a description of the shape
                Dim BD As New MOD_ConcreteDetailSection.ConcreteDetailedSection

                'Add section properties 
                SRB.addLine(0, "Section data: " & C.Name, SECTION_TITLE_FONT)

                If MyDES.Count > 0 Then

                    For i = 0 To MyDES.Count - 1

                        SRB.addLine(0, MyDES(i), SECTION_TEXT_FONT)

                    Next

                End If

                'Soon we get the binded section to be mapped into a concrete Screen section
                'A drawing scale needs to be estimated
                Dim Width As Integer
                Dim Height As Integer

                With BD

                    ' BD is filled from C here. The rebar table further down reads BD.MyRB, so
                    ' this call must stay ahead of it.
                    .SetFromConcreteSection(C, 0, True, False, True, 0, C.IsBeam, 1,
                     Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

                    ' The drawing area is 650 wide by 350 high. SetDrawScale takes Height before
                    ' Width.
                    Height = 350
                    Width = 650

                    Dim MyImage As New Bitmap(Width, Height)

                    'Get the graphic file bitmap
                    Dim G = Graphics.FromImage(MyImage)
                    Dim _projInfo As New ProjectInformation

                    ' The scale must be set before Draw, and the Xmin it returns is the value
                    ' passed into Draw.
                    Dim Xmin As Double = .SetDrawScale(0, 0, Height, Width, _projInfo)

                    .Draw(G, False, True, Xmin, 0, 0, _projInfo, .GRP, 0, False, True)
                    G.Dispose()

                    'Add the image
                    SRB.addImage(0, MyImage)

                End With

                'First we need to add the characteristics of the shape
                Dim Txt As String = C.ReturnQuickDescribeShape(Project3D.GeneralInfo)

                ' An empty quick description adds no line.
                If Txt <> "" Then SRB.addLine(0, Txt, SECTION_TEXT_FONT)

                ' Section type 9 prints neither the concrete strength nor the reinforcement
                ' strength.
                If (Not C.Type = 9) Then 'CONCRETE MATL
                    'Add FC
                    Txt = "Concrete strength f'c= " & Math.Round(C.Fc, Project3D.GeneralInfo.RoundF) & " " &
                        Project3D.GeneralInfo.UnitFy
                    SRB.addLine(0, Txt, SECTION_TEXT_FONT)

                    'Add Fy
                    Txt = "Reinforcement strength f'yr= " & Math.Round(C.Fy, Project3D.GeneralInfo.RoundF) & " " &
                        Project3D.GeneralInfo.UnitFy
                    SRB.addLine(0, Txt, SECTION_TEXT_FONT)

                End If

                'Do we have external section?
                Dim V As New List(Of String)
                Dim Tabled(,) As String
                Dim wTable() As Integer

                If C.HasSteelBeams Then
                    V = C.ReturnExtShapeDescribe(Project3D.GeneralInfo)

                    ' The non-extended form lists external and then internal steel shapes as text
                    ' lines. The extended form puts all of them in one table, with each row tagged
                    ' as internal or external.
                    If Not IsExtended Then

                        'Place a caption for the describers
                        If V.Count > 0 Then

                            Txt = "External steel sections"

                            SRB.addLine(0, Txt, SECTION_TEXT_FONT)

                            For i = 0 To V.Count - 1

                                SRB.addLine(0, V(i), SECTION_TEXT_FONT)

                            Next

                        End If

                        'Dump the items
                        V.Clear()

                        'Then do the internal ones
                        V = C.ReturnIntShapeDescribe(Project3D.GeneralInfo)

                        'Place a caption for the describers
                        If V.Count > 0 Then
                            Txt = "Internal steel sections"
                            SRB.addLine(0, Txt, SECTION_TEXT_FONT)
                            For i = 0 To V.Count - 1
                                SRB.addLine(0, V(i), SECTION_TEXT_FONT)
                            Next

                        End If

                    Else

                        'Add steel sections tables IF AVAILABLE
                        'Here we are going to add external and later internal
                        Dim BeAMS As New List(Of SteelBeam)
                        Dim which As New List(Of String)

                        ' HasSteelBeams with an empty SteelBMS list adds no steel table.
                        If C.SteelBMS.Count > 0 Then

                            For i = 0 To C.SteelBMS.Count - 1

                                BeAMS.Add(C.SteelBMS(i).BM)

                                ' Entries in which line up by index with BeAMS, so both lists must
                                ' be appended together.
                                If C.SteelBMS(i).IsInternal Then
                                    which.Add("Internal")
                                Else
                                    which.Add("External")
                                End If

                            Next

                            GenerateSteelBeamTable(Tabled, wTable, BeAMS, which, Project3D.GeneralInfo)

                            SRB.addTable(0, "Steel section data", wTable, Tabled, BorderSide.All, TABLE_FONT)

                        End If

                    End If

                End If

                'Now add the reinforcement tables
                'Here we can use the reinforcement distro table that can be used in the report display as well
                'If the concrete detail has any rebars positioned then
                If Not BD.MyRB Is Nothing Then
                    If BD.MyRB.Count > 0 Then

                        BD.GenerateRebarTable(True, Tabled, Project3D.GeneralInfo)

                        'Once we have this information
                        ReDim wTable(Tabled.GetUpperBound(0))
                        ' ReDim to the upper bound gives one width per column of the rebar table,
                        ' each set to 120.
                        For i = 0 To wTable.Count - 1
                            wTable(i) = 120
                        Next

                        SRB.addTable(0, "Section reinforcement", wTable, Tabled, BorderSide.All, TABLE_FONT)

                    End If

                End If

                Return SRB.getReport()


            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Collects the distinct pile types from walls that use an RT wall with general type 2 and
        ''' at least one pile, then adds one assumptions table per type. Returns Nothing when no
        ''' such piles exist or when any step fails.
        ''' </summary>
        Public Shared Function GenerateHelicalAnalysisAssumptionsTableReport(ByRef DS As DesignSection) As XtraReport

            'a) A pile with a generic type of pile H. only 
            'a) The helical pile may be in the corroded region and within the intact one, then a different set of analysis parameters may occur
            'This may be cause the investigation of a different set of AP objects
            'I mean if you have for a helical pile a specific kind of analysis profile, then initally you produce one and way based on the above

            'In the physical model, you need to be able to see when a helical pile exists and provide for the respective analysis profile

            'In the H domain, the helical is in the corroded or the intact region

            'Do we have any helicals that will be represented by an analytical profile?

            'Then if some do, then produce a table of assumptions based on the INT settings only

            'Established what sections we have for Helical Piles,
            'And the build up of analysis profiles 
            Dim MyH As New List(Of Integer) 'Collect the types of H

            For w = 0 To DS.GetNumberOfWalls

                If DS.UseRT_Wall(w) Then
                    If DS.Staging(w).RT_Wal.Piles.Count > 0 And DS.Staging(w).RT_Wal.GeneralType = 2 Then

                        'For each Helical in this RT find the analytical profile
                        For i = 0 To DS.Staging(w).RT_Wal.Piles.Count - 1

                            ' Each pile type is kept only once, in the order it is first found.
                            If Not MyH.Contains(DS.Staging(w).RT_Wal.Piles(i).MyPile.MyPile.Type) Then
                                MyH.Add(DS.Staging(w).RT_Wal.Piles(i).MyPile.MyPile.Type)
                            End If

                        Next

                    End If
                End If

            Next

            'Do not generate the table if no helicals present
            If MyH.Count = 0 Then Return Nothing

            Try

                Dim SRB As New XtraReportBuilder

                For i = 0 To MyH.Count - 1

                    'Collect the suitable AP in ALL domain arrangements
                    Dim AP As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(MyH(i),
                                                                                                        PileAnalysisProfiles,
                                                                                                        DS.ProjectInfo)
                    Dim Tabled(,) As String

                    ' If the applicable profile is Nothing, reading AP.H raises, and the catch
                    ' drops the whole report.
                    GenerateHelicalAnalysisAssumptionsTable(Tabled, DS, AP.H)

                    'For each one we generate a report
                    'Add the header
                    SRB.addText(0, "Table: " & AP.Name & " for design section " & DS.Name, TABLE_TITLE_FONT)

                    'If we get the values
                    Dim wTable(Tabled.GetUpperBound(0)) As Integer

                    ' The first column holds the labels and is 80 wide. Each stage column is 60
                    ' wide.
                    wTable(0) = 80

                    For W = 1 To wTable.GetUpperBound(0)
                        wTable(W) = 60
                    Next

                    SRB.addTable(0, wTable, Tabled, BorderSide.All, TABLE_FONT)

                Next

                Return SRB.getReport()

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' S is indexed as (column, row). Column 0 holds the stage name, and columns 1 to 9 hold
        ''' the settings. Rows 0 and 1 are the two header lines, and stage i goes on row i + 2.
        ''' Stage names come only from the staging of wall 0.
        ''' </summary>
        Public Shared Sub GenerateHelicalAnalysisAssumptionsTable(ByRef S(,) As String, ByRef DS As DesignSection, ByRef H As Helical_Analysis_Settings)

            Dim C As Integer = DS.GetNumberOfStages

            ' Stages 0 to C are filled, so C is used as the last stage index. For example, C = 3
            ' gives 10 columns by 6 rows.
            ReDim S(9, C + 2)

            S(0, 0) = " "
            S(0, 1) = "Stage"

            S(1, 0) = "FS Bearing"
            S(1, 1) = "-"
            S(2, 0) = "FS Shaft"
            S(2, 1) = "-"
            S(3, 0) = "Degign"
            S(3, 1) = "Time (years)"

            S(4, 0) = "Tip"
            S(4, 1) = "Resistance"
            S(5, 0) = "Limit"
            S(5, 1) = "sigma v'"

            S(6, 0) = "Shaft"
            S(6, 1) = "Friction"

            S(7, 0) = "Shaft Friction"
            S(7, 1) = "Method"

            'Corrosion approach
            S(8, 0) = "Corrosion"
            S(8, 1) = "Method"

            S(9, 0) = "Plate"
            S(9, 1) = "Method"

            Dim N As Integer 'Column index of the stage
            Dim tC As String

            For i = 0 To C

                N = i + 2

                S(0, N) = DS.Staging(0).S(i).Name

                'First are the Fs for tip and shaft, ignored if we have a Labs profile
                If Not DS.Staging(0).S(i).SoilCode_Use Then
                    S(1, N) = Math.Round(H.FS_HelicalBearing, 3)
                    S(2, N) = Math.Round(H.FS_HelicalShaft, 3)
                Else
                    ' When the stage uses soil code factors, the safety factors come from the load
                    ' combinations, so no fixed value is shown.
                    S(1, N) = "Load comb."
                    S(2, N) = "Load comb."
                End If

                'Next is the design life and the method of corrosion used
                If Not H.ExamineDesignLife Then
                    S(3, N) = "N/A"
                    S(8, N) = "N/A"
                Else
                    S(3, N) = H.TimeDesign

                    'methodology matter
                    tC = "N/A"

                    ' Approach codes other than 0 and 1 leave the cell as N/A.
                    Select Case H.CorrosionApproach

                        Case 0
                            tC = "ICC AC355"
                        Case 1
                            tC = "AASHTO(2004)"

                    End Select

                    S(8, N) = tC

                End If

                If H.IncludeTipResistance Then S(4, N) = "Included" Else S(4, N) = "Ignored"
                ' The limiting stress is rounded to 2 decimals and followed by the stress unit.
                If H.UseLimitingEffectiveStress Then S(5, N) = Math.Round(H.LimitSVE, 2) & " " & Project3D.GeneralInfo.UnitS Else S(5, N) = "N/A"

                If H.IncludeShaftFriction Then
                    S(6, N) = "Included"
                    If Not H.UseSoilBonds Then
                        S(7, N) = "Effective stress"
                    Else
                        S(7, N) = "Soil bonds on concrete"
                    End If
                Else
                    S(6, N) = "Ignored"
                    S(7, N) = "N/A"
                End If

                'These change based on the Bearing criteria
                'Bearing capacity equation
                tC = " "
                ' The codes are not in numeric order: 0 is Vesic and 1 is Meyerhof/Hansen. An
                ' unlisted code leaves a blank cell.
                Select Case H.BearingCapEquation
                    Case 1
                        tC = "Meyerhof/Hansen"
                    Case 0
                        tC = "Vesic-1974"
                    Case 2
                        tC = "SPT"
                    Case 3
                        tC = "CPT"
                End Select

                ' The T-z suffix is added only when both settlement flags are set, giving for
                ' example "Vesic-1974+T-z".
                If H.PerformSettlementAnalysis And H.DefineCapFromSettlement Then
                    tC = tC & "+T-z"
                End If

                S(9, N) = tC

            Next

        End Sub

    End Class

#End Region
End Module
End Namespace
