' Tests of the inclinometer module, run on small readings built in memory and on files written to
' fresh temporary folders. NewReading makes uniform readings for ProcessAllReadingCalculations,
' SortReadingsWithoutFiles, the time graph and the viewer. NewFolder gives each file test its own
' directory, which the test deletes at its end. The constructor creates the shared MySite when
' none is left, so every test starts with a site. The Geokon tests feed text to the reader through
' a memory stream instead of a file.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_InclinoViewer

''' <summary>
''' The inclinometer job (SiteMaster): readings processed against their base reading, readings
''' sorted by date, zone time graphs, the instrument's and the site's stored settings, and the
''' spiral and transpose corrections read from the probe makers' files and kept in the site folder,
''' and the scale of a viewer's check sum plot.
''' </summary>
Public Class InclinometerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test; an existing
    ''' MySite is kept and only a missing one is replaced.
    ''' </summary>
    Public Sub New()
        ' as opening SiteMaster does (a project read before may have left none)
        If MySite Is Nothing Then MySite = New Saite()
    End Sub

    ' A reading of n points with the same increment A0 = B0 = a at every depth.
    Private Shared Function NewReading(n As Integer, a As Double, Optional d As Date = Nothing) As Reading
        ' When d is omitted, MyDate keeps Date's default value, so undated readings all share the
        ' same date.
        Dim R As New Reading With {.MyDate = d}
        ' All six arrays are sized to n points; Va and Vb stay zero unless a test sets them.
        ReDim R.EL(n - 1), R.Z(n - 1), R.A0(n - 1), R.B0(n - 1), R.Va(n - 1), R.Vb(n - 1)
        For i = 0 To n - 1
            ' Depths step down by 0.5 from elevation 100; for n = 3 this gives Z = 0.5, 1.0, 1.5
            ' and EL = 99.5, 99.0, 98.5.
            R.Z(i) = 0.5 * (i + 1) : R.EL(i) = 100 - R.Z(i) : R.A0(i) = a : R.B0(i) = a
        Next
        Return R
    End Function

    Private Shared Function NewFolder() As String
        ' The "N" format writes the GUID as 32 hex digits without dashes, so repeated or parallel
        ' runs never share a folder.
        Dim D = IO.Path.Combine(IO.Path.GetTempPath(), "inclino-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(D)
        Return D
    End Function

    <Fact>
    Public Sub ACheckSumViewerIsScaledToTheCheckSums()
        ' a viewer 400 wide showing the check sums A (graph type 5) of a reading whose check sums
        ' run 10 to 40: a quarter of the width (100 px) spans 0 to 40, 2.5 px a unit
        Dim I As New Inclino
        Dim R = NewReading(4, 1, New Date(2024, 1, 1))
        ' The check sums 10 to 40 replace NewReading's zeros, keeping the same length of 4 points.
        R.Va = {10.0, 20.0, 30.0, 40.0}
        I.Readings = {R}
        Dim G As New MODgraphs.GraphSetting
        Using b As New Drawing.Bitmap(400, 400), gr = Drawing.Graphics.FromImage(b)
            ' The GraphSetting G is passed in and read after the call, so the scale Draw computes
            ' is checked on G itself.
            Call New InclinoViewer().Draw(gr, New Date(2024, 2, 1), 0, 0, 400.0, True, 5, G, I)
        End Using
        ' 100 px over the range 0 to 40 gives 100 / 40 = 2.5 px per unit.
        Assert.Equal(2.5, G.ScaleX)
    End Sub

    <Fact>
    Public Sub ReadingsAreProcessedWithAnEmptySlotInTheList()
        ' the list may hold an empty slot; processing, with the bottom point removed, goes on
        Dim I As New Inclino
        I.Readings = {NewReading(3, 1), Nothing, NewReading(3, 2)}
        ' The fourth argument True drops the bottom point, so the third reading goes from 3 depths
        ' to 2, and the Nothing slot between the readings must not stop the loop.
        I.ProcessAllReadingCalculations(I.Readings, I, False, True, False)
        Assert.Equal(2, I.Readings(2).Z.Length)
    End Sub

    <Fact>
    Public Sub ACustomBaseReadingIsSubtractedAlsoFromEarlierReadings()
        ' base reading 1 (A0 = 1: Da = 2, 1, 0); reading 0 (A0 = 2: Da = 4, 2, 0) -> CumA = 2, 1, 0
        Dim I As New Inclino With {.UseCustomBaseReading = True, .BaseReadingIndex = 1}
        I.Readings = {NewReading(3, 2), NewReading(3, 1), NewReading(3, 3)}
        I.ProcessAllReadingCalculations(I.Readings, I, False, False, False)
        ' CumA of reading 0 is its Da minus the base's Da, point by point: 4 - 2, 2 - 1 and 0 - 0.
        Assert.Equal(New Double() {2, 1, 0}, I.Readings(0).CumA)
    End Sub

    <Fact>
    Public Sub AShorterReadingIsPaddedFromTheBaseReading()
        Dim I As New Inclino
        ' The third reading has 3 points and the others have 4. After processing it must reach 4
        ' points and stay usable, and the first reading must keep its own 4.
        I.Readings = {NewReading(4, 1), NewReading(4, 1), NewReading(3, 2)}
        I.ProcessAllReadingCalculations(I.Readings, I, False, False, False)
        Assert.Equal(4, I.Readings(0).Z.Length)
        Assert.Equal(4, I.Readings(2).Z.Length)
        Assert.False(I.Readings(2).disregardReading)
    End Sub

    <Fact>
    Public Sub TheCustomBaseReadingFollowsItsReadingWhenReadingsAreSortedByDate()
        Dim I As New Inclino With {.UseCustomBaseReading = True, .BaseReadingIndex = 0}
        ' The readings are listed newest first; base index 0 is the March reading. After an
        ' ascending sort that reading sits at index 2, so the index must move with it.
        I.Readings = {NewReading(2, 1, #3/1/2020#), NewReading(2, 1, #2/1/2020#), NewReading(2, 1, #1/1/2020#)}
        I.SortReadingsWithoutFiles()
        Assert.Equal(#1/1/2020#, I.Readings(0).MyDate)
        Assert.Equal(2, I.BaseReadingIndex)
    End Sub

    <Fact>
    Public Sub AZoneTimeGraphIsClearedWhenALaterReadingLacksTheZone()
        Dim I As New Inclino
        I.MyZones(0).IncludeAllReadings = True
        I.Readings = {NewReading(2, 1, #1/1/2020#), NewReading(2, 1, #2/1/2020#)}
        ' Zone 0 includes every reading, but the later one carries no zones. The graph must then
        ' drop both series instead of keeping a partial one.
        I.Readings(1).MyZones = Nothing
        Dim G As New TimeGraph(0)
        G.GenerateFromInclinometerZone(0, I)
        Assert.Null(G.VAL)
        Assert.Null(G.Xdate)
    End Sub

    <Fact>
    Public Sub TheInstrumentDeltaIsReadBackFromItsSettings()
        Dim D = NewFolder()
        ' The settings hold the delta as the text N045; the assertion requires it to come back as
        ' the number 45.
        IO.File.WriteAllText(IO.Path.Combine(D, "conf.xml"), "<inst id=""0""><name>I1</name><delta>N045</delta></inst>")
        Dim I As New Inclino With {.MyDIR = D}
        I.ReadConfigXML(New Saite)
        Assert.Equal("I1", I.Name)
        Assert.Equal(45.0, I.delta)
        IO.Directory.Delete(D, True)
    End Sub

    <Fact>
    Public Sub AGeokonSpiralFileKeepsItsFourDigitYearDate()
        Dim D = NewFolder()
        Dim F = IO.Path.Combine(D, "spiral.txt")
        ' Day and month are both 05, so the assertion holds whichever order the reader takes them
        ' in. The date and time lines must be joined into one MyDate.
        IO.File.WriteAllLines(F, {"***", "NAME", "User Comment", "Project: P1", "Date read:            05/05/2015",
            "Time read:           10:18:36", "Probe: 0.5+", "Probe SN: 23742", "Points: 2", "#   Depth [m]   A0   B0",
            "1.00,0.2,0,0.3", "0.50,0.1,0,0.4", "", ""})
        ' S is Nothing before the call and indexed after it, so the importer creates the array and
        ' hands it back through the argument.
        Dim S() As SpiralCorrection = Nothing
        Call New SpiralCorrection().ImportFromGeokonFile(F, S)
        Assert.Equal(#5/5/2015 10:18:36 AM#, S(0).MyDate)
        IO.Directory.Delete(D, True)
    End Sub

    <Fact>
    Public Sub AnRSTSpiralFileIsReadIntoANewCorrectionZeroedAtItsDeepestPoint()
        ' rows after the skipped one: 1.0 m A 5.0, 1.5 m A 7.5 -> the deepest (1.5 m) is the zero
        Dim D = NewFolder()
        Dim F = IO.Path.Combine(D, "spiral.rst")
        IO.File.WriteAllLines(F, {"RST", "Name,H1", "x,1", "x,2", "x,3", "Probe,P50", "x,4",
            "Date (m/d/y),05/05/2015,10:18:36", "Location,100,200", "Elevation,50", "Units,m", "Speed,1",
            "Reread,1", "Read by,JD", "Trace position: 1", "Comment End:", "Increment,0.5",
            "Depth,Face A+,Face A-,Face B+,Face B-", "0.500,1,99,1,1", "1.000,1,5.0,1,1", "1.500,1,7.5,1,1"})
        Dim R As SpiralCorrection = Nothing
        Call New SpiralCorrection().ImportFromRSTFile(F, R)
        Assert.Equal("P50", R.Probe)
        ' The Face A- values are 5.0 at 1.0 m and 7.5 at 1.5 m. Subtracting the deepest value
        ' gives 5.0 - 7.5 = -2.5 and 7.5 - 7.5 = 0.
        Assert.Equal(New Double() {-2.5, 0}, R.A)
        IO.Directory.Delete(D, True)
    End Sub

    <Fact>
    Public Sub SavingFewerSpiralCorrectionsDropsTheOldFiles()
        ' The trailing slash lets the test build file paths by plain concatenation, as D & name.
        Dim D = NewFolder() & "/"
        Dim S() As SpiralCorrection = {New SpiralCorrection, New SpiralCorrection}
        S(0).WriteAllXMLs(S, D)
        Assert.True(IO.File.Exists(D & "SpiralCorrection1.xml"))
        Dim One() As SpiralCorrection = {S(0)}
        ' Saving a one-item array must remove the numbered file beyond its length, not just
        ' overwrite file 0.
        S(0).WriteAllXMLs(One, D)
        Assert.True(IO.File.Exists(D & "SpiralCorrection0.xml"))
        Assert.False(IO.File.Exists(D & "SpiralCorrection1.xml"))
        IO.Directory.Delete(D, True)
    End Sub

    <Fact>
    Public Sub SavingNoTransposeCorrectionsDropsTheOldFiles()
        Dim D = NewFolder() & "/"
        Dim T As New TransposeCorrection
        T.WriteAllXMLs({New TransposeCorrection}, D)
        Assert.True(IO.File.Exists(D & "TransposeCorrection0.xml"))
        ' Passing Nothing must remove every numbered transpose file left in the folder.
        T.WriteAllXMLs(Nothing, D)
        Assert.False(IO.File.Exists(D & "TransposeCorrection0.xml"))
        IO.Directory.Delete(D, True)
    End Sub

    <Fact>
    Public Sub AnUnreadableTimeLineDateIsSkipped()
        Dim X As New Xml.XmlDocument
        ' The values are OLE Automation dates read with FromOADate. TimeLineStart holds text that
        ' is not a number.
        X.LoadXml("<SiteOption><DisplayDate>40000</DisplayDate><TimeLineStart>bad</TimeLineStart><TimeLineEnd>39000</TimeLineEnd></SiteOption>")
        ' TimeLineStart is preset to 38000, so the test can see that the unreadable value leaves
        ' it unchanged while TimeLineEnd is still read.
        Dim O As New MySiteOption With {.TimeLineStart = Date.FromOADate(38000)}
        O.ReadFromXML(X.DocumentElement.ChildNodes)
        Assert.Equal(38000.0, O.TimeLineStart.ToOADate())
        Assert.Equal(39000.0, O.TimeLineEnd.ToOADate())
    End Sub

    <Fact>
    Public Sub APlanWithoutAScaleIsDrawnUpToADateWithoutAnError()
        Dim P As New SiteImage
        Using B As New Drawing.Bitmap(20, 20), G = Drawing.Graphics.FromImage(B)
            ' The test has no assertion; it passes only if drawing a plan with no scale up to the
            ' date limit throws nothing.
            P.DrawMyPlanImageWithTimeLimit(G, New Saite, 1.0, False, 0, 0, False, #1/1/2020#, False, 0, False, False, False, Nothing, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub SavingASiteWithoutTopoAlertSetsDropsTheOldAlertsFile()
        Dim D = NewFolder()
        Dim S As New Saite With {.MyFileDir = D}
        ' This creates the _TOPOALERTS subfolder; without it the next write would fail.
        S.CreateSiteBasicDirectories(D)
        Dim F = IO.Path.Combine(D, "_TOPOALERTS", "TopoAlerts.xml")
        IO.File.WriteAllText(F, "<BuildingDamageActionLevelLimitSetList/>")
        ' With the alert set list empty, SaveSite must delete the stale TopoAlerts.xml rather than
        ' leave it in place.
        S.TopoAlertLimitSets.Clear()
        S.SaveSite()
        Assert.False(IO.File.Exists(F))
        IO.Directory.Delete(D, True)
    End Sub

    Private Shared Function ReadGeokon(FileText As String, ByRef R As MOD_InclinoViewer.Reading) As Boolean
        ' The text is encoded as ASCII into a memory stream, so GeokonReader reads it as it would
        ' a file. The instrument's Z_Point of 100 is the reference that EL is measured from.
        Dim Fr As New IO.StreamReader(New IO.MemoryStream(Text.Encoding.ASCII.GetBytes(FileText)))
        Dim MyI As New MOD_InclinoViewer.Inclino With {.DepthStp = 0.5, .Z_Point = 100}
        Dim Echo As String = "", iRead As String = "1", Dates As Boolean = True
        Return New MOD_Manufacturers.GeokonReader().ReadDataFile(R, Fr, MyI, Dates, iRead, Echo)
    End Function

    ''' <summary>
    ''' The lines are separated by vbLf only, not vbCrLf.
    ''' </summary>
    Private Const Header As String = "GK-604" & vbLf & "***" & vbLf & "DATE:15/07/2023" & vbLf & "TIME:10:30" & vbLf &
        "Serial:1" & vbLf & "Version:1" & vbLf

    <Fact>
    Public Sub GeokonFileEndingEarlyKeepsTheReadDepthsAndStepsUpFromThem()
        ' 4 rows declared, 2 read (stored from the last index): Z(3) = 10, Z(2) = 9.5; the two unread
        ' rows step up by 0.5 from the last read one: Z(1) = 9, Z(0) = 8.5.
        Dim R As MOD_InclinoViewer.Reading = Nothing
        Assert.True(ReadGeokon(Header & "Readings:4" & vbLf & "Depth,A+,A-,B+,B-" & vbLf &
                               "10,100,-100,50,-50" & vbLf & "9.5,100,-100,50,-50" & vbLf, R))
        Assert.Equal({8.5, 9.0, 9.5, 10.0}, R.Z)
        ' EL is Z_Point minus depth: 100 - 10 = 90 for the deepest row.
        Assert.Equal(90.0, R.EL(3), 9)
    End Sub

    <Fact>
    Public Sub PointTableTakesTheIncrementCurvesAtItsDepths()
        ' Reading at Z = 0 and 2; at the table's depth 1 every curve is the mean of its two values:
        ' IncA (2 + 4) / 2 = 3, IncB (6 + 10) / 2 = 8.
        Dim R As New MOD_InclinoViewer.Reading
        R.Z = {0, 2} : R.Da = {1, 1} : R.Db = {1, 1} : R.CumA = {1, 1} : R.CumB = {1, 1}
        R.RotA = {1, 1} : R.RotB = {1, 1} : R.IncA = {2, 4} : R.IncB = {6, 10}
        Dim T As New MOD_InclinoViewer.ReadingPointTable
        ' T holds a single depth of 1 m with every curve zero, so any nonzero result must come
        ' from the reading.
        T.Z = {1} : T.DA = {0} : T.DB = {0} : T.CumA = {0} : T.CumB = {0}
        T.RotA = {0} : T.RotB = {0} : T.IncA = {0} : T.IncB = {0}

        T.SetValuesFromReading(R)

        Assert.Equal(3.0, T.IncA(0), 9)
        Assert.Equal(8.0, T.IncB(0), 9)
    End Sub
End Class
