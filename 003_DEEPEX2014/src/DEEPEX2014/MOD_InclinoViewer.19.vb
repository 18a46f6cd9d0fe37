' Holds two site-plan helpers. DepthCorrection loads per-point PPE tables from XML files and adds
' a correction to the cumulative A and B values of an inclinometer reading. SiteImage calibrates a
' plan image from two reference points and draws survey points, inclinometers and sensors over it
' or over a map control. For the correction, ReadAllXmlFiles fills a list through ReadFromXMLfile,
' and ApplyDepthCorrectionToReading calls DPE_Inclinometer_AA and _BB at each elevation; these
' look up the PPE with PPE_AT_Depth or PPE_AT_EL and pass it to DPE. PassMyScale must set Scale
' before DrawMyPlanImage or DrawMyPlanImageWithTimeLimit run, since both stop when Scale is 0,
' while the GMP methods let GMapControl position every item.
Imports System.Data.SqlClient
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.IO
Imports System.Xml
Imports DEEPEX2014.MODsensor
Imports DEEPEX2014.MODalert
Imports DEEPEX2014.frmShowExcavation
Imports Newtonsoft.Json
Imports DEEPEX2014.MODoperator

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer


#Region "Classes"

Partial Public Class DepthCorrection

    ''' <summary>
    ''' Rebuilds S from every *.XML file in DIR whose name starts with "DepthCorrection", one item
    ''' per file, in the order GetFiles returns them. CounterNextDepthCorrectionItem ends at S.Count
    ''' - 1, or -1 when no file matches.
    ''' </summary>
    Public Sub ReadAllXmlFiles(ByRef DIR As String, ByRef S As List(Of DepthCorrection))
        ' Any error, including one raised while parsing a file, jumps to the end and keeps the
        ' items added so far; the item whose file failed stays in S partly filled, because it is
        ' added before it is read.
        On Error GoTo ERR_RTN

        Dim FIL() As System.IO.FileInfo = GetFiles(My.Computer.FileSystem.GetDirectoryInfo(DIR), {"*.XML"})
        ' Cleared and reset before the Nothing check, so a directory with no files still leaves an
        ' empty list and a counter of -1.
        S.Clear()
        CounterNextDepthCorrectionItem = -1
        If FIL Is Nothing Then Exit Sub
        Dim i As Integer
        ' ks mirrors S.Count - 1 because S starts empty, so S(ks) is always the item just added.
        Dim ks As Integer = -1
        Dim fnm As String
        For i = 0 To FIL.GetUpperBound(0)
            fnm = FIL(i).Name
            ' StartsWith with no comparison argument is case-sensitive, so a file named
            ' depthcorrection1.xml is skipped.
            If fnm.StartsWith("DepthCorrection") Then
                ks = ks + 1
                S.Add(New DepthCorrection(False))
                CounterNextDepthCorrectionItem = CounterNextDepthCorrectionItem + 1
                S(ks).ReadFromXMLfile(FIL(i).FullName)
            End If

        Next

ERR_RTN:
    End Sub
    ''' <summary>
    ''' Fills this instance from the children of the DepthCorrection root elements, matched by
    ''' LocalName, and ignores unknown elements. Numbers are converted with CDbl and implicit
    ''' conversion, which follow the current culture's decimal separator.
    ''' </summary>
    Public Sub ReadFromXMLfile(ByRef MyFile1 As String)
        Dim CurrentNode As System.Xml.XmlNode
        Dim nodeListA As System.Xml.XmlNodeList
        nodeListA = ReturnXmlNodeList(MyFile1, "/DepthCorrection")
        Dim WithinNode As System.Xml.XmlNode
        Dim myXMLnode As System.Xml.XmlNode
        Dim i As Int32
        Dim n As Int32
        Dim d1 As Double
        Dim a, b As Double

        For Each CurrentNode In nodeListA
            For Each WithinNode In CurrentNode.ChildNodes
                Select Case WithinNode.LocalName
                    Case Is = "Name"
                        Me.Name = WithinNode.InnerText
                    Case Is = "TAG"
                        Me.TAG = WithinNode.InnerText

                    Case Is = "Date"
                        ' The date is stored as an OLE Automation serial number.
                        d1 = CDbl(WithinNode.InnerText)
                        Me.MyDate = Date.FromOADate(d1)

                    Case Is = "UseDepth"
                        Me.UseDepth = CBool((WithinNode.InnerText))

                    Case Is = "Points"
                        ' Points holds the upper bound, not the count: Points = 3 allocates Z(0 To
                        ' 3) and PPE(0 To 3), four slots. It must come before any Point element,
                        ' because it is what resets i to -1; otherwise Point data goes into arrays
                        ' that are not allocated for it.
                        n = WithinNode.InnerText
                        ' A negative value leaves no table, so PPE_AT_EL and PPE_AT_Depth both
                        ' return 0.
                        If n < 0 Then
                            Me.Z = Nothing
                            Me.PPE = Nothing
                        Else
                            ' ReDim without Preserve discards earlier values, so a second Points
                            ' element starts the table over.
                            ReDim Me.Z(n)
                            ReDim PPE(n)
                            i = -1
                        End If
                    Case Is = "Point"
                        ' Each Point takes the next slot in document order. More Point elements
                        ' than slots raise an index error, which the handler in ReadAllXmlFiles
                        ' turns into an early stop.
                        i += 1
                        For Each myXMLnode In WithinNode.ChildNodes
                            Select Case myXMLnode.LocalName


                                Case Is = "Z"
                                    Me.Z(i) = myXMLnode.InnerText

                                Case Is = "PPE"
                                    Me.PPE(i) = myXMLnode.InnerText
                            End Select
                        Next


                End Select
                i = i
            Next
        Next

    End Sub
    ''' <summary>
    ''' Builds a display grid s(row, column) with three rows: point number, Z and PPE. Column 0
    ''' holds headers, column 1 unit labels, and each later column one point. Example: a Z with
    ''' upper bound 2 gives s(2, 4), with data in columns 2 to 4 numbered 1 to 3. Z must not be
    ''' Nothing, and PPE must be at least as long as Z.
    ''' </summary>
    Public Sub GenerateTable(ByRef s(,) As String)
        Dim j As Integer = Me.Z.GetUpperBound(0)
        ReDim s(2, j + 2)
        s(0, 0) = "Point"
        s(1, 0) = SiteMasterLangFile.lstr(1)
        s(2, 0) = "PPE"
        s(0, 1) = "#"

        ' Units come from the global MySite: the depth unit for the Z row and UnitsDx for the PPE
        ' row.
        s(1, 1) = UnitDescribeString(MySite.UnitsDepth)
        s(2, 1) = UnitDescribeString(MySite.UnitsDx)
        Dim k As Integer = 1
        If MySite.UnitsDx = UnitsLength.Thousands Then k = 2
        Dim iis As Integer, ii As Integer
        For ii = 0 To j
            iis = ii + 2
            ' Point numbers are 1-based for display while the arrays are 0-based. All cells are
            ' strings, filled by implicit conversion of values rounded to 3 decimals.
            s(0, iis) = ii + 1

            s(1, iis) = Math.Round(Me.Z(ii), 3)
            s(2, iis) = Math.Round(Me.PPE(ii), 3)
        Next
    End Sub
    ''' <summary>
    ''' Returns MyPPE / (d × Lprobe) × (T2 − T1), where d is 12, or 1000 when MySite.UnitsDx is
    ''' millimetres. Example in millimetres: PPE 0.5, Lprobe 0.5, T2 − T1 = 10 gives 0.5 / 500 × 10
    ''' = 0.01.
    ''' </summary>
    Public Function DPE(ByRef Lprobe As Double, ByRef MyPPE As Double, ByRef T1 As Double, ByRef T2 As Double) As Double
        Dim d As Double = 12
        If MySite.UnitsDx = UnitsLength.Millimiters Then d = 1000000 / 1000
        DPE = MyPPE / (d * Lprobe) * (T2 - T1)
    End Function
    ''' <summary>
    ''' Treats Z as elevations falling from Z(0) at the top to the last entry. It returns 0 when
    ''' there is no table, when the elevation is above Z(0) or below the last entry, or when the
    ''' lookup fails. Example: Z = {100, 90, 80}; 105 and 75 give 0, and 95 is looked up through
    ''' Find_VALatX_Reverse. Callers read 0 as "no correction".
    ''' </summary>
    Public Function PPE_AT_EL(ByRef MyEL As Double) As Double
        Dim j As Integer
        If Me.Z Is Nothing Then Return 0
        If MyEL > Me.Z(0) Then Return 0
        j = Me.Z.GetUpperBound(0)
        If MyEL < Me.Z(j) Then Return 0
        Dim a As Double
        If Find_VALatX_Reverse(Me.Z, Me.PPE, MyEL, a, -1, 0) Then Return a
        Return 0
    End Function
    ''' <summary>
    ''' Depth counterpart of PPE_AT_EL, with Z rising from Z(0). Example: Z = {0, 5, 10}; depth 12
    ''' gives 0.
    ''' </summary>
    Public Function PPE_AT_Depth(ByRef MyDepth As Double) As Double
        Dim j As Integer
        If Me.Z Is Nothing Then Return 0
        If MyDepth < Me.Z(0) Then Return 0
        j = Me.Z.GetUpperBound(0)
        If MyDepth > Me.Z(j) Then Return 0
        Dim a As Double
        If Find_VALatX(Me.Z, Me.PPE, MyDepth, a, 0) Then Return a
        Return 0
    End Function
    ''' <summary>
    ''' Computes the A-axis correction at elevation EL. It reads the base reading's A0 at EL − p and
    ''' the current reading's A0 at EL, where p is the PPE at that point, and passes both to DPE
    ''' with the probe length MyIN.DepthStp. It returns 0 when there is no PPE or when either lookup
    ''' fails, so such points stay unchanged.
    ''' </summary>
    Public Function DPE_Inclinometer_AA(ByRef MyIN As Inclino, ByRef iBase As Integer, ByRef iRead As Integer, ByRef EL As Double) As Double
        Dim e As Double, ge As Double, m1 As Double, m2 As Double, p As Double, t As Double
        Dim mydpe As Double
        Dim readret As Boolean
        If Me.UseDepth Then
            ' USE DEPTH NOT EL
            ge = MyIN.Z_Point - EL 'Depth
            p = Me.PPE_AT_Depth(ge)
        Else
            p = Me.PPE_AT_EL(EL)
        End If

        ' A PPE of exactly 0 cannot be told apart from "no value", so it also yields no
        ' correction.
        If p = 0 Then Return 0

        ' Serve l'elevazione Iniziale
        e = EL - p

        ' The base reading is sampled at the shifted elevation. Example: EL 92 and p 0.5 read the
        ' base A0 at 91.5 and the current A0 at 92. p serves both as this elevation offset and as
        ' the PPE given to DPE.
        readret = Find_VALatX_Reverse(MyIN.Readings(iBase).EL, MyIN.Readings(iBase).A0, e, m1, -1, 0)
        If Not readret Then Return 0
        readret = Find_VALatX_Reverse(MyIN.Readings(iRead).EL, MyIN.Readings(iRead).A0, EL, m2, -1, 0)
        If Not readret Then Return 0
        ' m1 comes from the base reading and m2 from the current one, so the sign of the result
        ' follows current minus base.
        mydpe = Me.DPE(MyIN.DepthStp, p, m1, m2)

        DPE_Inclinometer_AA = mydpe
    End Function
    ''' <summary>
    ''' Same steps as DPE_Inclinometer_AA, reading the B0 arrays instead of A0; the two differ only
    ''' in that array.
    ''' </summary>
    Public Function DPE_Inclinometer_BB(ByRef MyIN As Inclino, ByRef iBase As Integer, ByRef iRead As Integer, ByRef EL As Double) As Double
        Dim e As Double, ge As Double, m1 As Double, m2 As Double, p As Double, t As Double
        Dim mydpe As Double
        Dim readret As Boolean
        ' elevazione 

        If Me.UseDepth Then
            ' USE DEPTH NOT EL
            ge = MyIN.Z_Point - EL 'Depth
            ' Same depth conversion as in the A-axis method.
            p = Me.PPE_AT_Depth(ge)
        Else
            p = Me.PPE_AT_EL(EL)
        End If

        ' Same zero rule as in the A-axis method: no PPE gives no correction.
        If p = 0 Then Return 0

        ' Serve l'elevazione Iniziale
        e = EL - p


        ' CONTROLLATO IL CALCOLO MANUALE IL 01 APR 2019
        ' Reading Iniziale. ok
        readret = Find_VALatX_Reverse(MyIN.Readings(iBase).EL, MyIN.Readings(iBase).B0, e, m1, -1, 0)
        If Not readret Then Return 0
        ' Reading Attuale. ok
        readret = Find_VALatX_Reverse(MyIN.Readings(iRead).EL, MyIN.Readings(iRead).B0, EL, m2, -1, 0)
        If Not readret Then Return 0
        ' DPE. ok
        mydpe = Me.DPE(MyIN.DepthStp, p, m1, m2)

        DPE_Inclinometer_BB = mydpe
    End Function
    ''' <summary>
    ''' Adds the depth correction to CumA and CumB of reading iRead, one value per entry of its EL.
    ''' It does nothing when there are no readings, when iRead is the base reading or past the last
    ''' reading, or when the reading has no elevations. The addition builds on the current values,
    ''' so running it twice on the same reading adds the correction twice.
    ''' </summary>
    Public Sub ApplyDepthCorrectionToReading(ByRef MyIN As Inclino, ByRef iRead As Integer)
        If MyIN.Readings Is Nothing Then Exit Sub
        ' Every point is compared with this same base reading.
        Dim iBase As Integer = MyIN.GetBaseReadingIndex
        If iBase = iRead Then Exit Sub
        If iRead > MyIN.Readings.GetUpperBound(0) Then Exit Sub
        If MyIN.Readings(iRead).EL Is Nothing Then Exit Sub
        ' CumA and CumB must have at least as many entries as EL.
        Dim ub As Integer = MyIN.Readings(iRead).EL.GetUpperBound(0)
        Dim mydpeA(ub) As Double
        Dim mydpeB(ub) As Double
        Dim j As Integer
        ' All corrections are computed before any cumulative value changes.
        For j = 0 To ub
            mydpeA(j) = Me.DPE_Inclinometer_AA(MyIN, iBase, iRead, MyIN.Readings(iRead).EL(j))
            mydpeB(j) = Me.DPE_Inclinometer_BB(MyIN, iBase, iRead, MyIN.Readings(iRead).EL(j))
        Next

        ' Points whose correction came back 0 keep their values.
        For j = 0 To ub
            MyIN.Readings(iRead).CumA(j) += mydpeA(j)
            MyIN.Readings(iRead).CumB(j) += mydpeB(j)
        Next

    End Sub
End Class

Partial Public Class SiteImage
    Public UseImage As Boolean
    ''' <summary>
    ''' ImageRelPath is relative to the site's _IMAGES folder under MyPrefs.DataPath. ImageTemp is
    ''' the cached image that DrawMyKeyImage loads once.
    ''' </summary>
    Public ImageRelPath As String, ImageTemp As Image
    ''' <summary>
    ''' Holds one of the TYPE_ constants below.
    ''' </summary>
    Public Type As Integer
    Public Const TYPE_GEN_PLAN As Integer = 0
    Public Const TYPE_SMALL_KEY As Integer = 1
    Public Const TYPE_SECTION As Integer = 2
    ''' <summary>
    ''' Xp, Yp and Xp2, Yp2 are the pixel positions of two reference points on the image, and Xref,
    ''' Yref and Xref2, Yref2 their site coordinates. GeneratePixelScale derives pixels per site
    ''' unit from these pairs.
    ''' </summary>
    Public Xp As Integer, Yp As Integer
    Public Xref As Double, Yref As Double
    Public Xp2 As Integer, Yp2 As Integer
    Public Xref2 As Double, Yref2 As Double
    ''' <summary>
    ''' In radians, as it is passed straight to Math.Cos and Math.Sin.
    ''' </summary>
    Public XaxisAngle As Double
    ''' <summary>
    ''' Marker size for inclinometers and sensors; DrawMyKeyImage doubles it for the selected
    ''' inclinometer.
    ''' </summary>
    Public MarkerSize As Integer = Type_RotB_Min
    ''' <summary>
    ''' Image pixels per site unit, set by PassMyScale. A value of 0 stops the overlays in
    ''' DrawMyPlanImage and DrawMyPlanImageWithTimeLimit, and in DrawMyKeyImage when UsePixelScale
    ''' is off.
    ''' </summary>
    Public Scale As Double
    Public ScaleRunTime As Double
    Public ScaleResults As Double
    ''' <summary>
    ''' Multiplies the drawing scale for displacement vectors; 1 keeps them at the plan scale. The
    ''' map methods read it from MyS.MySitePlan.
    ''' </summary>
    Public ScaleResultRatio As Double = 1
    ''' <summary>
    ''' Turns on the displacement vectors of the inclinometers, and in DrawMyPlanImageWithTimeLimit
    ''' the survey point displacements.
    ''' </summary>
    Public ShowPolar As Boolean
    ''' <summary>
    ''' When set, every instance draw method here exits at once.
    ''' </summary>
    Public ImageIsDXF As Boolean

    ''' <summary>
    ''' When set, overlays are anchored at Xo, Yo with scale MyScale / Scale, and each item's own
    ''' pixel position is passed to its draw call.
    ''' </summary>
    Public UsePixelScale As Boolean


    Public RefLat As Double, RefLng As Double             ' elenco delle coordinate in gradi di riferimento della immagine
    Public Azimuth As Double
    ''' <summary>
    ''' Must run again after the reference points change, because the draw methods read Scale and
    ''' never recompute it.
    ''' </summary>
    Public Sub PassMyScale()
        Me.Scale = Me.GeneratePixelScale
    End Sub
    ''' <summary>
    ''' Example: reference pixels (0, 0) and (300, 400) are 500 apart, and reference coordinates (0,
    ''' 0) and (0, 50) are 50 apart, so the scale is 10 pixels per unit.
    ''' </summary>
    Public Function GeneratePixelScale() As Double
        Dim dp As Double = Math.Sqrt((Me.Xp2 - Me.Xp) ^ 2 + (Me.Yp2 - Me.Yp) ^ 2)
        Dim DM As Double = Math.Sqrt((Me.Xref2 - Me.Xref) ^ 2 + (Me.Yref2 - Me.Yref) ^ 2)
        Dim SCL As Double
        ' Coincident reference coordinates give 0, which turns off the overlays instead of
        ' dividing by zero.
        If DM <> 0 Then SCL = dp / DM
        Return SCL
    End Function
    ''' <summary>
    ''' Converts a pixel to site coordinates. The pixel offset from the reference pixel is divided
    ''' by SCL and added to the reference coordinates, then the sum is rotated by XaxisAngle. The Y
    ''' offset is Yp − Ypt because screen y grows downward. Example with angle 0, SCL 10, Xp, Yp =
    ''' 100, 200, Xref, Yref = 1000, 2000: pixel (150, 180) gives (1005, 2002).
    ''' </summary>
    Public Sub ReturnActualCoordFromPixels(ByRef Xpt As Integer, ByRef Ypt As Integer, ByRef Xpoint As Double, ByRef Ypoint As Double, ByRef SCL As Double)
        Xpoint = ((Xpt - Me.Xp) / SCL + Me.Xref) * Math.Cos(Me.XaxisAngle) - ((Me.Yp - Ypt) / SCL + Me.Yref) * Math.Sin(Me.XaxisAngle)
        Ypoint = ((Xpt - Me.Xp) / SCL + Me.Xref) * Math.Sin(Me.XaxisAngle) + ((Me.Yp - Ypt) / SCL + Me.Yref) * Math.Cos(Me.XaxisAngle)
    End Sub
    ''' <summary>
    ''' Draws the plan in layers, later ones on top: the image on a white background, then survey
    ''' points, inclinometers, alerts, sensors and tilt or crack values. An error outside the survey
    ''' point step is shown in a message box and stops the remaining layers.
    ''' </summary>
    Public Sub DrawMyPlanImage(ByRef g As System.Drawing.Graphics, ByRef MyS As Saite, ByRef MyScale As Double, ByRef OptBlack As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef OptDrawImg As Boolean, OptShowTilts As Boolean, ByRef OptShowSensors As Boolean, ByRef OptShowAlerts As Boolean, ByRef ViewFltrs As SensorFilterOptions, ByRef MyPrefs As Prefs)
        Try
            ' Cerca e disegna la IMAGE 
            If Me.ImageIsDXF Then Exit Sub
            Dim mysc As Double
            If Me.ImageRelPath <> "" Then
                Dim FullFIl As String = MyPrefs.DataPath & MyS.Id & "\_IMAGES\" & Me.ImageRelPath

                ' Serve il fattore di scala per le misure lineari
                mysc = MyScale
                If OptDrawImg Then
                    ' The image is reloaded from disk and disposed on each call. g.Clear wipes
                    ' whatever was drawn on g before this call.
                    Using MyImg As Image = Bitmap.FromFile(FullFIl)
                    Dim h As Integer = MyImg.Height
                    Dim w As Integer = MyImg.Width
                    g.Clear(Color.White)
                    g.DrawImage(MyImg, Xo, Yo, w, h)
                    End Using
                End If
            End If

            If Me.Scale = 0 Then Exit Sub

            Dim Xp As Integer
            Dim Yp As Integer

            Dim myScd As GraphSetting

            If Not Me.UsePixelScale Then

                ' The reference pixel is scaled by MyScale / Scale: Xp 400, MyScale 2 and Scale 10
                ' give Xo + 80.
                Xp = Xo + Me.Xp * MyScale / Me.Scale
                Yp = Yo + Me.Yp * MyScale / Me.Scale

                ' GraphSetting is filled field by field without New, so it is a value type; in
                ' pixel mode it keeps its default fields.
                myScd.Xmin = Me.Xref
                myScd.Ymax = Me.Yref
                myScd.ScaleX = mysc
                myScd.ScaleY = mysc

            Else
                Xp = Xo
                Yp = Yo
                mysc = MyScale / Me.Scale
            End If
            If mysc > 0 Then
                ' Errors while drawing survey points are swallowed here, so inclinometers and
                ' sensors still draw.
                Try

                    ' No filter object means every layer is shown.
                    If If(ViewFltrs Is Nothing, True, ViewFltrs.Opts.ShowTopoPoints) Then
                        If Not MyS.TopoMonitoringGroups Is Nothing Then
                            MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoMonitoringPlanWithoutGeneratePaths(g, myScd, Xo, Yo, MyS.GeneralInfo, MyS.TopoMonitoringGroups, ViewFltrs.Opts)
                        End If

                    End If

                Catch ex As Exception

                End Try


                If If(ViewFltrs Is Nothing, True, ViewFltrs.Opts.ShowInclinometers) Then
                    If Not MyS.Inclinometers Is Nothing Then
                        For Each myin In MyS.Inclinometers
                            ' Se e dell' tipo checked

                            myin.DrawInclinometerPlan(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, MarkerSize, Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)
                            ' Disegna i Poli dello spostamento
                            If Me.ShowPolar Then myin.DrawInclinometerPolar(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, myin.MyZones(0), MyScale * ScaleResultRatio, Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)

                        Next
                    End If
                End If


                If OptShowSensors Then
                    If Not MyS.Sensors Is Nothing Then
                        If OptShowAlerts Then
                            ' Alerts are drawn before the sensors, so the markers sit on top of
                            ' them, and are evaluated at the current time.
                            SensorCollection.DrawAlertsSensorList(g, MyS.Sensors, -1, mysc, Me.XaxisAngle, Me.MarkerSize, myScd, MyS.GeneralInfo, False, Date.Now, Xo, Yo)
                        End If

                        For Each mysens In MyS.Sensors
                            ' Every sensor gets a fresh path, hidden ones included, so nothing
                            ' from an earlier draw remains in it.
                            mysens.DetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                            ' Se e dell' tipo checked

                            If mysens.IsVisibleToDraw(ViewFltrs) Then mysens.DrawPlan(g, Xo, Yo, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, Me.MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, myScd, MyS.GeneralInfo)
                        Next
                        If OptShowTilts Then
                            ' Fixed marker size and fixed limit date for the value markers.
                            Dim marker_sizeMM As Double = 200.0#
                            Dim timeLimit As Date = Date.FromOADate(80000.0#)
                            ' Only sensors whose LNG and LAT are both nonzero and that pass the
                            ' filter get a value marker. Markers are placed from MyS.MapRef, not
                            ' from this image's reference point.
                            For Each mysens In MyS.Sensors
                                ' Tilts

                                If Not (mysens.LNG = 0.0#) And Not (mysens.LAT = 0.0#) Then
                                    If mysens.IsVisibleToDraw(ViewFltrs) Then
                                        Select Case mysens.GeneralType
                                            Case sensor_type_general.SF_TILTMETER_1D ' Tilt Meter 1D
                                                mysens.DrawTiltMeterPlanValue(g, Xp, Yp, MyS.MapRef.RefX, MyS.MapRef.RefY, marker_sizeMM, 0, OptBlack, MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, timeLimit)
                                            Case sensor_type_general.SF_CRACKMETER_1D ' Crack meter

                                                mysens.DrawCrackMeterPlanValue(g, Xp, Yp, MyS.MapRef.RefX, MyS.MapRef.RefY, marker_sizeMM, 0, OptBlack, MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, timeLimit)

                                        End Select
                                    End If
                                End If
                            Next
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            ' Shows the full exception text, stack included.
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Same layers as DrawMyPlanImage, with these differences: displacements and values are limited
    ''' to TimeLimit, the background is not cleared, and there is no error handler. OptShowSelected
    ''' limits the inclinometers to iIncl. ViewFltrs must not be Nothing, because its Opts are read
    ''' directly.
    ''' </summary>
    Public Sub DrawMyPlanImageWithTimeLimit(ByRef g As System.Drawing.Graphics, ByRef MyS As Saite, ByRef MyScale As Double, ByRef OptBlack As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef OptDrawImg As Boolean, ByRef TimeLimit As Date, ByRef OptShowSelected As Boolean, ByRef iIncl As Integer, OptShowTilts As Boolean, OptShowSensors As Boolean, ByRef OptShowAlerts As Boolean, ByRef ViewFltrs As SensorFilterOptions, ByRef MyPrefs As Prefs)

        ' Cerca e disegna la IMAGE 
        If Me.ImageIsDXF Then Exit Sub
        Dim mysc As Double
        If Me.ImageRelPath <> "" Then
            Dim FullFIl As String = MyPrefs.DataPath & MyS.Id & "\_IMAGES\" & Me.ImageRelPath
            ' Serve il fattore di scala per le misure lineari
            mysc = MyScale
            If OptDrawImg Then
                ' Drawn at native size over whatever g already holds.
                Using MyImg As Image = Bitmap.FromFile(FullFIl)
                g.DrawImage(MyImg, Xo, Yo)
                End Using
            End If
        End If


        If Me.Scale = 0 Then Exit Sub

        Dim Xp As Integer
        Dim Yp As Integer

        Dim myScd As GraphSetting
        If Not Me.UsePixelScale Then


            Xp = Xo + Me.Xp * MyScale / Me.Scale
            Yp = Yo + Me.Yp * MyScale / Me.Scale
            myScd.Xmin = Me.Xref
            myScd.Ymax = Me.Yref
            myScd.ScaleX = mysc
            myScd.ScaleY = mysc

        Else
            Xp = Xo
            Yp = Yo
            mysc = MyScale / Me.Scale
        End If

        If mysc > 0 Then


            ' mcr scales the displacement vectors. unitmult is 12, or 1000 when UnitSystem is
            ' above 1, and is passed to the survey displacement drawing.
            Dim mcr = MyScale * ScaleResultRatio
            Dim unitmult As Double = 12
            If MyS.GeneralInfo.UnitSystem > 1 Then unitmult = 1000
            ' With ShowPolar, survey points are drawn with their displacement at TimeLimit;
            ' otherwise plain.
            If Not MyS.TopoMonitoringGroups Is Nothing Then
                If Me.ShowPolar Then
                    MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoMonitoringPlanWithDisplacementAtDate(g, myScd, Xo, Yo, MyS.GeneralInfo, 4, mcr, TimeLimit, unitmult, True, MyS.TopoMonitoringGroups, ViewFltrs.Opts)
                Else
                    MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoMonitoringPlanWithoutGeneratePaths(g, myScd, Xo, Yo, MyS.GeneralInfo, MyS.TopoMonitoringGroups, ViewFltrs.Opts)
                End If

            End If

            If ViewFltrs.Opts.ShowInclinometers Then
                If Not MyS.Inclinometers Is Nothing Then
                    ' When the flag is set, only the inclinometer at iIncl is drawn, and iIncl
                    ' must be a valid index.
                    If Not OptShowSelected Then
                        For Each myin In MyS.Inclinometers
                            ' Se e dell' tipo checked
                            myin.DrawInclinometerPlan(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, MarkerSize, Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)
                            ' Disegna i Poli dello spostamento
                            If Me.ShowPolar Then
                                myin.DrawInclinometerPolarWithTimeLimit(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, myin.MyZones(0), mcr, TimeLimit, Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)
                            End If

                        Next
                    Else

                        MyS.Inclinometers(iIncl).DrawInclinometerPlan(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, MarkerSize, Me.UsePixelScale, MyS.Inclinometers(iIncl).X_PixelPlan, MyS.Inclinometers(iIncl).Y_PixelPlan)
                        ' Disegna i Poli dello spostamento
                        If Me.ShowPolar Then
                            ' Same value as mcr, written out.
                            MyS.Inclinometers(iIncl).DrawInclinometerPolarWithTimeLimit(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, MyS.Inclinometers(iIncl).MyZones(0), MyScale * ScaleResultRatio, TimeLimit, Me.UsePixelScale, MyS.Inclinometers(iIncl).X_PixelPlan, MyS.Inclinometers(iIncl).Y_PixelPlan)
                        End If

                    End If
                End If
            End If

            If OptShowSensors Then
                If Not MyS.Sensors Is Nothing Then
                    If OptShowAlerts Then
                        ' Alerts still use the current time, not TimeLimit.
                        SensorCollection.DrawAlertsSensorList(g, MyS.Sensors, -1, mysc, Me.XaxisAngle, Me.MarkerSize, myScd, MyS.GeneralInfo, False, Date.Now, Xo, Yo)
                    End If

                    For Each mysens In MyS.Sensors
                        mysens.DetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                        ' Se e dell' tipo checked
                        If mysens.IsVisibleToDraw(ViewFltrs) Then mysens.DrawPlan(g, Xo, Yo, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, Me.MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, myScd, MyS.GeneralInfo)
                    Next
                    If OptShowTilts Then
                        Dim marker_sizeMM As Double = 200.0#
                        ' Tilt and crack values are limited to TimeLimit.
                        For Each mysens In MyS.Sensors
                            ' Tilts
                            If Not (mysens.LNG = 0.0#) And Not (mysens.LAT = 0.0#) Then
                                If mysens.IsVisibleToDraw(ViewFltrs) Then
                                    Select Case mysens.GeneralType
                                        Case sensor_type_general.SF_TILTMETER_1D ' Tilt Meter 1D
                                            mysens.DrawTiltMeterPlanValue(g, Xp, Yp, MyS.MapRef.RefX, MyS.MapRef.RefY, marker_sizeMM, 0, OptBlack, MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, TimeLimit)
                                        Case sensor_type_general.SF_CRACKMETER_1D ' Crack meter

                                            mysens.DrawCrackMeterPlanValue(g, Xp, Yp, MyS.MapRef.RefX, MyS.MapRef.RefY, marker_sizeMM, 0, OptBlack, MarkerSize, Me.UsePixelScale, mysens.X_Pixel, mysens.Y_Pixel, TimeLimit)

                                    End Select
                                End If
                            End If
                        Next
                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Key plan of a report page: the key image drawn at MyScale from Xo, Yo, every inclinometer
    ''' marked on it and the one at iIncl marked larger (with its polar vectors if OptShowPolar).
    ''' </summary>
    Public Sub DrawMyKeyImage(ByRef g As System.Drawing.Graphics, ByRef MyS As Saite, ByRef MyScale As Double, ByRef OptBlack As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef OptDrawImg As Boolean, ByRef iIncl As Integer, ByRef OptShowPolar As Boolean, ByRef MyPrefs As Prefs)
        If Me.ImageIsDXF Then Exit Sub
        ' Loaded once and cached. Later calls reuse ImageTemp even if ImageRelPath changes, until
        ' ImageTemp is set to Nothing.
        If ImageTemp Is Nothing And Me.ImageRelPath <> "" Then ImageTemp = Bitmap.FromFile(MyPrefs.DataPath & MyS.Id & "\_IMAGES\" & Me.ImageRelPath)
        ' Drawn scaled by MyScale, unlike the plan methods, which draw at native size.
        If OptDrawImg And ImageTemp IsNot Nothing Then g.DrawImage(ImageTemp, Xo, Yo, CInt(ImageTemp.Width * MyScale), CInt(ImageTemp.Height * MyScale))
        If MyS.Inclinometers Is Nothing Then Exit Sub
        ' The image is drawn at MyScale of its pixels, so site units take Scale * MyScale pixels.
        Dim Xp As Integer = Xo, Yp As Integer = Yo
        Dim mysc As Double = MyScale
        If Not Me.UsePixelScale Then
            If Me.Scale = 0 Then Exit Sub
            ' Example: Scale 10 and MyScale 0.25 give 2.5 pixels per unit, and a reference pixel
            ' at (400, 200) lands at (Xo + 100, Yo + 50).
            Xp = Xo + Me.Xp * MyScale
            Yp = Yo + Me.Yp * MyScale
            mysc = Me.Scale * MyScale
        End If
        For i As Integer = 0 To MyS.Inclinometers.Count - 1
            Dim myin = MyS.Inclinometers(i)
            ' The inclinometer at iIncl gets a double-size marker; an iIncl outside the list marks
            ' none.
            myin.DrawInclinometerPlan(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, If(i = iIncl, 2 * MarkerSize, MarkerSize), Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)
            ' The vector scale here is mysc × ScaleResultRatio, whereas DrawMyPlanImage uses
            ' MyScale × ScaleResultRatio.
            If i = iIncl And OptShowPolar Then myin.DrawInclinometerPolar(g, Xp, Yp, Me.Xref, Me.Yref, mysc, Me.XaxisAngle, OptBlack, myin.MyZones(0), mysc * ScaleResultRatio, Me.UsePixelScale, myin.X_PixelPlan, myin.Y_PixelPlan)
        Next
    End Sub
    ''' <summary>
    ''' Map version of DrawMyPlanImage: the map control GMP is the background and places every
    ''' item by latitude/longitude; MyG is the site window of the map for the survey points.
    ''' </summary>
    Public Shared Sub DrawMyPlanImageGMP(ByRef g As System.Drawing.Graphics, ByRef MyS As Saite, ByRef MyScale As Double, ByRef OptBlack As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef OptDrawImg As Boolean, ByRef GMP As GMapControl, ByRef OptShowTextMode As Integer, ByRef OptShowPolar As Boolean, OptShowTilts As Boolean, ByRef MyG As GraphSetting, ByRef ViewFltrs As SensorFilterOptions)
        ' Uses a fixed limit date, draws every inclinometer, and passes DisplacementCode 0 when
        ' OptShowPolar is set, -1 otherwise. TopoDisplacementCode -1 keeps survey points plain.
        DrawMyPlanImageWithTimeLimitGMAP(g, MyS, MyScale, OptBlack, Xo, Yo, OptDrawImg, Date.FromOADate(80000.0#), False, 0, GMP, If(OptShowPolar, 0, -1), OptShowTextMode, OptShowTilts, MyG, ViewFltrs, -1)
    End Sub
    ''' <summary>
    ''' Map version of DrawMyPlanImageWithTimeLimit. A DisplacementCode of 0 or more draws the
    ''' inclinometer displacements up to TimeLimit, and a TopoDisplacementCode of 0 or more the
    ''' survey point displacements at TimeLimit.
    ''' </summary>
    Public Shared Sub DrawMyPlanImageWithTimeLimitGMAP(ByRef g As System.Drawing.Graphics, ByRef MyS As Saite, ByRef MyScale As Double, ByRef OptBlack As Boolean, ByRef Xo As Integer, ByRef Yo As Integer, ByRef OptDrawImg As Boolean, ByRef TimeLimit As Date, ByRef OptShowSelected As Boolean, ByRef iIncl As Integer, ByRef GMP As GMapControl, ByRef DisplacementCode As Integer, ByRef OptShowTextMode As Integer, OptShowTilts As Boolean, ByRef MyG As GraphSetting, ByRef ViewFltrs As SensorFilterOptions, ByRef TopoDisplacementCode As Integer)
        ' Defaults apply when the site has no plan image: marker Type_RotB_Min and ratio 1.
        Dim MarkSize As Integer = Type_RotB_Min
        Dim Ratio As Double = 1
        If MyS.MySitePlan IsNot Nothing Then MarkSize = MyS.MySitePlan.MarkerSize : Ratio = MyS.MySitePlan.ScaleResultRatio
        Dim mcr As Double = MyScale * Ratio
        ' Reference coordinates, angle and pixel mode are all zero or off, because the map control
        ' places items by latitude and longitude.
        Dim Zero As Double = 0
        Dim NoPixels As Boolean = False
        If ViewFltrs Is Nothing OrElse ViewFltrs.Opts.ShowTopoPoints Then
            If MyS.TopoMonitoringGroups IsNot Nothing Then
                ' Any code of 0 or more draws the displacements; unitmult is 12, or 1000 when
                ' UnitSystem is above 1.
                If TopoDisplacementCode >= 0 Then
                    Dim unitmult As Double = 12
                    If MyS.GeneralInfo.UnitSystem > 1 Then unitmult = 1000
                    ' With no filter object, Nothing is passed as the options.
                    MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoMonitoringPlanWithDisplacementAtDate(g, MyG, Xo, Yo, MyS.GeneralInfo, 4, mcr, TimeLimit, unitmult, True, MyS.TopoMonitoringGroups, If(ViewFltrs Is Nothing, Nothing, ViewFltrs.Opts))
                Else
                    MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoMonitoringPlanWithoutGeneratePaths(g, MyG, Xo, Yo, MyS.GeneralInfo, MyS.TopoMonitoringGroups, If(ViewFltrs Is Nothing, Nothing, ViewFltrs.Opts))
                End If
            End If
        End If
        If (ViewFltrs Is Nothing OrElse ViewFltrs.Opts.ShowInclinometers) And MyS.Inclinometers IsNot Nothing Then
            For i As Integer = 0 To MyS.Inclinometers.Count - 1
                ' With OptShowSelected, an iIncl outside the list draws no inclinometer instead of
                ' failing.
                If OptShowSelected And i <> iIncl Then Continue For
                Dim myin = MyS.Inclinometers(i)
                myin.DrawInclinometerPlanGMP(g, Xo, Yo, Zero, Zero, MyScale, Zero, OptBlack, MarkSize, NoPixels, 0, 0, GMP)
                ' Only the sign of DisplacementCode is checked.
                If DisplacementCode >= 0 Then myin.DrawInclinometerPolarWithTimeLimitGMP(g, Xo, Yo, Zero, Zero, MyScale, Zero, OptBlack, myin.MyZones(0), mcr, TimeLimit, NoPixels, 0, 0, GMP)
            Next
        End If
        If MyS.Sensors Is Nothing Then Exit Sub
        For Each mysens In MyS.Sensors
            ' Reset before the visibility test, so hidden sensors also lose their old path.
            mysens.DetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
            If Not mysens.IsVisibleToDraw(ViewFltrs) Then Continue For
            mysens.DrawPlanGMP(g, Xo, Yo, Zero, Zero, MyScale, Zero, OptBlack, MarkSize, NoPixels, 0, 0, GMP, MyG, MyS.GeneralInfo, OptShowTextMode)
            ' Value markers need both LNG and LAT nonzero.
            If OptShowTilts And mysens.LNG <> 0.0# And mysens.LAT <> 0.0# Then
                Select Case mysens.GeneralType
                    Case sensor_type_general.SF_TILTMETER_1D
                        mysens.DrawTiltMeterPlanGMP_Value(g, Xo, Yo, Zero, Zero, MyScale, Zero, OptBlack, GMP, TimeLimit)
                    Case sensor_type_general.SF_CRACKMETER_1D
                        mysens.DrawCrackMeterPlanGMP_Value(g, Xo, Yo, Zero, Zero, MyScale, Zero, OptBlack, GMP, TimeLimit)
                End Select
            End If
        Next
    End Sub
End Class

#End Region
End Module
End Namespace
