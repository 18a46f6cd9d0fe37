' Fetches terrain heights from public web services (the Open-Elevation lookup API and the Google
' Elevation API) for one point or for a rectangular latitude/longitude area, and returns them as
' sTopoPoint lists. The single-point and slow list methods send one request per point. The fast
' methods join up to 75 coordinates into each request URL, send the URLs in turn and walk the
' returned JSON results. Area methods pass points through ReprojectElevationList: either to turn
' the WGS84 results into a projected system, or, in the grid methods, to lay out a metric grid and
' convert it back to WGS84 for querying. Point names P0, P1, ... follow the order in which results
' are read.
#Region "Imports"

Imports System.Net
Imports Newtonsoft.Json
Imports ValriLix
Imports ValriLix.Projections
Imports ValriLix.Entities
Imports System.Net.Http
Imports DeepEx2014
Imports Newtonsoft.Json.Linq

#End Region

Namespace DEEPEX2014
''' <summary>
''' Module wrapper whose only member is the OpenElevationImport class; callers reach its shared
''' functions through the class name.
''' </summary>
Module MOD_OpenElevationImport


#Region "Classes"


    ''' <summary>
    ''' Groups the elevation download routines; every shared method creates its own WebClient, so no
    ''' state is shared between calls.
    ''' </summary>
    Public Class OpenElevationImport


        ''' <summary>
        ''' Returns the Open-Elevation height for one coordinate; a network failure surfaces as the
        ''' WebClient exception, since nothing here catches it.
        ''' </summary>
        Public Shared Function GetElevationAtLongLatMeters(ByRef Longitude As Double, ByRef Latitude As Double) As Double

            '  Start Coordinates ".open-elevation.com/api/v1/lookup?locations=55,-132".
            '  For Current Distro Http://api.open-elevation.com/api 

            Dim Client As New WebClient
            ' The service expects latitude before longitude, and the invariant culture keeps a dot
            ' as the decimal separator on machines with comma locales.
            Dim url As String = "https://api.open-elevation.com/api/v1/lookup?locations=" & Latitude.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Longitude.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Dim res = Client.DownloadString(url)

            ' Deserializes without a type, so the chain below is resolved at run time against
            ' Json.NET tokens.
            Dim ResPack = JsonConvert.DeserializeObject(res)

            ' Each Last steps one level down to the last item: the root's last property, its
            ' array, the last result, that result's last property, then its value. It therefore
            ' relies on elevation being the last field of the last result; Val turns non-numeric
            ' text into 0.
            Dim elevation As Double = Val(ResPack.Last.Last.Last.Last.Last)

            Return elevation
        End Function
        ''' <summary>
        ''' Walks a latitude/longitude rectangle at Step_Value degrees, one request per point, and
        ''' returns the points converted from WGS84 to EPSG_EGSA.
        ''' </summary>
        Public Shared Function Generate_ElevationList(ByRef latitude As Double, ByRef longitude As Double, ByRef Step_Value As Double, ByRef latitude2 As Double, ByRef longitude2 As Double) As List(Of sTopoPoint)
            Dim Client As New WebClient
            Dim PointsList As New List(Of sTopoPoint)
            Dim dx As Double = Step_Value
            Dim dy As Double = dx

            ' Flipping the step sign lets the For loops count downward when the second corner is
            ' south or west of the first; with a positive step and a smaller end value the loops
            ' would not run.
            If latitude2 < latitude Then
                dy = dy * -1
            End If
            If longitude2 < longitude Then
                dx = dx * -1
            End If

            Dim c As Integer

            ' Latitude is the outer loop, so names run row by row: from 38.0 to 38.2 with step
            ' 0.1, the row at 38.0 gets P0, P1, ... before the row at 38.1 starts.
            For y As Double = latitude To latitude2 Step dy
                For x As Double = longitude To longitude2 Step dx

                    Dim url As String
                    url = "https://api.open-elevation.com/api/v1/lookup?locations=" & y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & x.ToString(System.Globalization.CultureInfo.InvariantCulture)

                    Dim res = Client.DownloadString(url)

                    Dim ResPack = JsonConvert.DeserializeObject(res)

                    Dim elevation As Double = Val(ResPack.Last.Last.Last.Last.Last)

                    ' X holds longitude and Y holds latitude, which is the axis order
                    ' ReprojectElevationList is given throughout this class.
                    Dim pp As sTopoPoint = New sTopoPoint With {.X = x, .Y = y, .Z = elevation, .Name = "P" & c}
                    c += 1
                    PointsList.Add(pp)
                Next
            Next
            Return ReprojectElevationList(PointsList, CoordinateSystems.EPSG_WGS84, CoordinateSystems.EPSG_EGSA)
        End Function


        ''' <summary>
        ''' Samples the rectangle on a fixed 51 by 101 lattice through the Google Elevation API, 75
        ''' locations per request, and returns the points in the UTM zone of the first corner.
        ''' </summary>
        Public Shared Function Generate_ElevationListFast_Google(ByRef latitude As Double, ByRef longitude As Double, ByRef Step_Value As Double, ByRef latitude2 As Double, ByRef longitude2 As Double, ByRef Apikey As String) As List(Of sTopoPoint)

            Dim link_list As New List(Of String)
            Dim Client As New WebClient
            Dim AllPoints As New List(Of sTopoPoint)
            Dim linkcounter, lastpoint As Integer
            Dim eX, eY, eXtra_point As Double
            Dim link As String
            Dim dx As Double = Step_Value
            Dim dy As Double = dx


            '' 75  Connection limit
            ' https://maps.googleapis.com/maps/api/elevation/json?locations=39.7391536,-104.9847034|36.455556,-116.866667&key=YOUR_API_KEY
            If latitude2 < latitude Then
                dy = dy * -1
            End If
            If longitude2 < longitude Then
                dx = dx * -1
            End If

            ' These lines replace the step computed above, so Step_Value has no effect. Each side
            ' is split into equal parts and the sign comes from the corner order. Example:
            ' latitudes 40.0 to 40.5 give dy = 0.01, so about 51 rows.
            dy = (latitude2 - latitude) / 50
            dx = (longitude2 - longitude) / 100

            ' A zero-width or zero-height rectangle would give a zero step, so the method returns
            ' Nothing instead of a list.
            If dx = 0 Or dy = 0 Then
                Return Nothing
            End If

            ' Create Google Links

            For y As Double = latitude To latitude2 Step dy
                For x As Double = longitude To longitude2 Step dx
                    linkcounter += 1

                    ' Rounding to 7 decimals keeps each pair short in the URL. The first batch
                    ' starts with link as Nothing, which VB concatenation treats as an empty
                    ' string, so that batch has no URL prefix yet.
                    link &= Math.Round(y, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Math.Round(x, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "|"

                    ' After 75 pairs the batch is stored and a fresh URL prefix begins the next
                    ' one. Example: about 5151 points give 68 full batches plus one of 51.
                    If linkcounter = 75 Then
                        linkcounter = 0
                        link_list.Add(link)
                        link = "https://maps.googleapis.com/maps/api/elevation/json?locations="
                    End If

                Next
            Next

            ' Stores the last partial batch. When the point count is an exact multiple of 75, this
            ' adds a URL with only the prefix and no locations.
            If linkcounter > 0 Then
                link_list.Add(link)
            End If
            ' Only the first batch lacks the prefix, because every later batch starts from the
            ' prefix string assigned above.
            If link_list.Count > 0 AndAlso link_list(0).StartsWith("h") = False Then
                link_list(0) = "https://maps.googleapis.com/maps/api/elevation/json?locations=" & link_list(0)
            End If

            lastpoint = -1

            For link_count As Integer = 0 To link_list.Count - 1
                Try
                    ' Removes the trailing "|" separator and appends the key parameter.
                    link_list(link_count) = link_list(link_count).Substring(0, link_list(link_count).Length - 1) & "&key=" & Apikey
                    Dim res = Client.DownloadString(link_list(link_count))
                    Dim jsonData_selected = Newtonsoft.Json.Linq.JObject.Parse(res)
                    Dim results = jsonData_selected.SelectToken("results")

                    ' Results are read as late-bound objects, so member names such as children and
                    ' name are resolved at run time.
                    For Each google_result As Object In results.children

                        For Each packet As Object In google_result.children
                            Select Case packet.name
                                Case "elevation"
                                    eXtra_point = packet.value
                                Case "location"
                                    ' location is a nested object: First reaches its value, then
                                    ' its first property (lat) and that property's value; the Last
                                    ' path reads lng the same way.
                                    eY = packet.First.First.First.Value
                                    eX = packet.First.Last.First.Value
                            End Select
                        Next
                        lastpoint += 1

                        Dim New_pp As sTopoPoint = New sTopoPoint With {
                            .X = eX,
                            .Y = eY,
                            .Z = eXtra_point,
                            .Name = "P" & lastpoint
                        }
                        AllPoints.Add(New_pp)
                    Next
                Catch exc As Exception
                    ' A failed request or parse drops that whole batch and moves on, so the
                    ' returned list can be shorter than the lattice with no error raised.
                    Continue For
                End Try
            Next
            ' The UTM zone comes only from the first corner, so a rectangle crossing a zone edge
            ' is projected into that single zone.
            Dim utm_code As Integer = ProjectionsUtm.GetUtmEPSGcode(latitude, longitude)

            Return ReprojectElevationList(AllPoints, CoordinateSystems.EPSG_WGS84, utm_code)

        End Function

        ''' <summary>
        ''' Builds a regular metric grid of Step_Value spacing in a projected system, queries Google
        ''' for each node's height, and returns nodes with projected X/Y and downloaded Z.
        ''' gridRowPoints receives the column count.
        ''' </summary>
        Public Shared Function Generate_ElevationListFastGrid_Google(ByRef latitude As Double, ByRef longitude As Double, ByRef Step_Value As Double, ByRef latitude2 As Double, ByRef longitude2 As Double, ByRef gridRowPoints As Integer, ByRef Apikey As String, Optional ByRef OverrideEPSGcode As Integer = -1) As List(Of sTopoPoint)

            Dim link_list As New List(Of String)
            Dim Client As New WebClient
            Dim GridPoints As New List(Of sTopoPoint)
            Dim linkcounter, lastpoint As Integer
            Dim eX, eY, eXtra_point As Double
            Dim link As String
            Dim dx As Double = Step_Value
            Dim dy As Double = dx


            Dim iEPSGcodeMGRS As Integer = CoordinateSystems.EPSG_EGSA
            ' A non-negative OverrideEPSGcode picks the projected system; the default -1 uses the
            ' UTM zone of the first corner.
            If OverrideEPSGcode >= 0 Then
                iEPSGcodeMGRS = OverrideEPSGcode
            Else
                iEPSGcodeMGRS = ProjectionsUtm.GetUtmEPSGcode(latitude, longitude)
            End If

            Dim Points As New List(Of sTopoPoint)
            ' Normalizing to min/max corners makes the grid independent of the order in which the
            ' two corners are given.
            Dim MinCorner As New sTopoPoint With {.X = Math.Min(longitude, longitude2), .Y = Math.Min(latitude, latitude2)}
            Dim MaxCorner As New sTopoPoint With {.X = Math.Max(longitude, longitude2), .Y = Math.Max(latitude, latitude2)}

            Points.Add(MinCorner)
            Points.Add(MaxCorner)

            '' Reproject to local
            Dim listPoint As List(Of sTopoPoint) = ReprojectElevationList(Points, CoordinateSystems.EPSG_WGS84, iEPSGcodeMGRS)
            Dim ptMinUTM As sTopoPoint = listPoint(0)
            Dim ptMaxUTM As sTopoPoint = listPoint(1)
            ' Node counts come from the projected extent. Example: 1000 m across at Step_Value 25
            ' gives 1000/25 + 1 = 41 columns; CInt rounds any fraction to the nearest integer.
            Dim columns As Integer = CInt((ptMaxUTM.X - ptMinUTM.X) / Step_Value + 1)
            Dim Rows As Integer = CInt((ptMaxUTM.Y - ptMinUTM.Y) / Step_Value + 1)

            '''Generate grid
            Dim GridPoints_ As List(Of sTopoPoint) = Dtm.sExternalTriangulators.GenerateOrthogonalGrid(ptMinUTM.X, ptMinUTM.Y, columns, Rows, Step_Value, -Step_Value)
            ' Callers need the row length to rebuild the grid from the flat list, so it is
            ' returned through the ByRef argument.
            gridRowPoints = columns

            ' The service only accepts latitude/longitude, so the projected nodes are converted
            ' back to WGS84 only to build the query strings; the metric nodes stay in GridPoints_.
            Dim ToWGSpoints As List(Of sTopoPoint) = ReprojectElevationList(GridPoints_, iEPSGcodeMGRS, CoordinateSystems.EPSG_WGS84)

            For Each pt As sTopoPoint In ToWGSpoints
                linkcounter += 1

                link &= Math.Round(pt.Y, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Math.Round(pt.X, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "|"

                If linkcounter = 75 Then
                    linkcounter = 0
                    link_list.Add(link)
                    link = "https://maps.googleapis.com/maps/api/elevation/json?locations="
                End If

            Next


            If linkcounter > 0 Then
                link_list.Add(link)
            End If
            If link_list.Count > 0 AndAlso link_list(0).StartsWith("h") = False Then
                link_list(0) = "https://maps.googleapis.com/maps/api/elevation/json?locations=" & link_list(0)
            End If

            lastpoint = -1

            For link_count As Integer = 0 To link_list.Count - 1
                Try
                    link_list(link_count) = link_list(link_count).Substring(0, link_list(link_count).Length - 1) & "&key=" & Apikey
                    Dim res = Client.DownloadString(link_list(link_count))
                    Dim jsonData_selected = Newtonsoft.Json.Linq.JObject.Parse(res)
                    Dim results = jsonData_selected.SelectToken("results")

                    For Each google_result As Object In results.children

                        For Each packet As Object In google_result.children
                            Select Case packet.name
                                Case "elevation"
                                    eXtra_point = packet.value
                                Case "location"
                                    eY = packet.First.First.First.Value
                                    eX = packet.First.Last.First.Value
                            End Select
                        Next
                        lastpoint += 1

                        ' Results are matched to GridPoints_ by running index, which assumes the
                        ' service answers in request order and that no batch is skipped. The
                        ' returned X/Y are therefore the exact projected grid values, not the
                        ' reprojected response location.
                        Dim New_pp As sTopoPoint = New sTopoPoint With {
                            .X = GridPoints_.Item(lastpoint).X,
                            .Y = GridPoints_.Item(lastpoint).Y,
                            .Z = eXtra_point,
                            .Name = "P" & lastpoint
                        }
                        GridPoints.Add(New_pp)
                    Next
                Catch exc As Exception
                    ' Unlike the non-grid Google method, a failed batch stops the whole call,
                    ' because skipping it would shift every later index match.
                    Throw
                End Try
            Next

            Return GridPoints

        End Function

        ''' <summary>
        ''' Same grid workflow as the Google grid method, but it queries Open-Elevation, which needs
        ''' no key.
        ''' </summary>
        Public Shared Function Generate_ElevationListFastGrid(ByRef latitude As Double, ByRef longitude As Double, ByRef Step_Value As Double, ByRef latitude2 As Double, ByRef longitude2 As Double, ByRef gridRowPoints As Integer, Optional ByRef OverrideEPSGcode As Integer = -1) As List(Of sTopoPoint)

            Dim link_list As New List(Of String)
            Dim Client As New WebClient
            Dim GridPoints As New List(Of sTopoPoint)
            Dim linkcounter, lastpoint As Integer
            Dim eX, eY, eXtra_point As Double
            Dim link As String
            Dim dx As Double = Step_Value
            Dim dy As Double = dx

            Dim iEPSGcodeMGRS As Integer = CoordinateSystems.EPSG_EGSA
            If OverrideEPSGcode >= 0 Then
                iEPSGcodeMGRS = OverrideEPSGcode
            Else
                iEPSGcodeMGRS = ProjectionsUtm.GetUtmEPSGcode(latitude, longitude)
            End If

            Dim Points As New List(Of sTopoPoint)
            Dim MinCorner As New sTopoPoint With {.X = Math.Min(longitude, longitude2), .Y = Math.Min(latitude, latitude2)}
            Dim MaxCorner As New sTopoPoint With {.X = Math.Max(longitude, longitude2), .Y = Math.Max(latitude, latitude2)}

            Points.Add(MinCorner)
            Points.Add(MaxCorner)

            '' Reproject to local
            Dim listPoint As List(Of sTopoPoint) = ReprojectElevationList(Points, CoordinateSystems.EPSG_WGS84, iEPSGcodeMGRS)
            Dim ptMinUTM As sTopoPoint = listPoint(0)
            Dim ptMaxUTM As sTopoPoint = listPoint(1)
            Dim columns As Integer = CInt((ptMaxUTM.X - ptMinUTM.X) / Step_Value + 1)
            Dim Rows As Integer = CInt((ptMaxUTM.Y - ptMinUTM.Y) / Step_Value + 1)

            '''Generate grid
            Dim GridPoints_ As List(Of sTopoPoint) = Dtm.sExternalTriangulators.GenerateOrthogonalGrid(ptMinUTM.X, ptMinUTM.Y, columns, Rows, Step_Value, -Step_Value)
            gridRowPoints = columns

            Dim ToWGSpoints As List(Of sTopoPoint) = ReprojectElevationList(GridPoints_, iEPSGcodeMGRS, CoordinateSystems.EPSG_WGS84)

            For Each pt As sTopoPoint In ToWGSpoints
                linkcounter += 1

                link &= Math.Round(pt.Y, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Math.Round(pt.X, 7).ToString(System.Globalization.CultureInfo.InvariantCulture) & "|"

                If linkcounter = 75 Then
                    linkcounter = 0
                    link_list.Add(link)
                    link = "https://api.open-elevation.com/api/v1/lookup?locations="
                End If

            Next


            If linkcounter > 0 Then
                link_list.Add(link)
            End If
            If link_list.Count > 0 AndAlso link_list(0).StartsWith("h") = False Then
                link_list(0) = "https://api.open-elevation.com/api/v1/lookup?locations=" & link_list(0)
            End If

            lastpoint = -1

            For link_count As Integer = 0 To link_list.Count - 1
                Try
                    ' Only the trailing "|" is stripped; no key parameter is added.
                    link_list(link_count) = link_list(link_count).Substring(0, link_list(link_count).Length - 1)
                    Dim res = Client.DownloadString(link_list(link_count))
                    Dim jsonData_selected = Newtonsoft.Json.Linq.JObject.Parse(res)
                    Dim results = jsonData_selected.SelectToken("results")

                    For Each google_result As Object In results.children

                        For Each packet As Object In google_result.children
                            Select Case packet.name
                                Case "elevation"
                                    eXtra_point = packet.value
                                ' Open-Elevation returns latitude and longitude as flat fields.
                                ' They are read into eY and eX, but the output takes its
                                ' coordinates from the grid.
                                Case "latitude"
                                    eY = packet.value
                                Case "longitude"
                                    eX = packet.value
                            End Select
                        Next
                        lastpoint += 1

                        Dim New_pp As sTopoPoint = New sTopoPoint With {
                            .X = GridPoints_.Item(lastpoint).X,
                            .Y = GridPoints_.Item(lastpoint).Y,
                            .Z = eXtra_point,
                            .Name = "P" & lastpoint
                        }
                        GridPoints.Add(New_pp)
                        ' Calls wait(0.5) after every point rather than every request, so a full
                        ' batch of 75 results makes 75 such calls.
                        wait(0.5)

                    Next
                Catch exc As Exception
                    Throw
                End Try
            Next
            Return GridPoints
        End Function

        ''' <summary>
        ''' Instance-level variant that appends to the caller's list L without reprojecting, so
        ''' points stay in degrees. Names restart at P0 on every call, and the loops only run for a
        ''' positive step with each second corner greater than or equal to the first.
        ''' </summary>
        Public Sub Generate_ElevationList(ByRef latitude As Double, ByRef longitude As Double, ByRef Step_Value As Double, ByRef latitude2 As Double, ByRef longitude2 As Double, ByRef L As List(Of sTopoPoint))
            Dim Client As New WebClient
            Dim c As Integer
            For x As Double = latitude To latitude2 Step Step_Value
                For y As Double = longitude To longitude2 Step Step_Value
                    Dim url As String
                    url = "https://api.open-elevation.com/api/v1/lookup?locations=" & x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & y.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Dim res = Client.DownloadString(url)
                    Dim ResPack = JsonConvert.DeserializeObject(res)
                    Dim elevation As Double = Val(ResPack.Last.Last.Last.Last.Last)
                    ' Here x runs over latitude and y over longitude, so they are swapped when
                    ' stored to keep X as longitude.
                    Dim pp As sTopoPoint = New sTopoPoint() With {
                        .X = y,
                        .Y = x,
                        .Z = elevation,
                        .Name = "P" & c
                    }
                    c = c + 1
                    L.Add(pp)
                Next
            Next
        End Sub
        ''' <summary>
        ''' Shared conversion used by all area methods; it passes the list and EPSG codes straight
        ''' to Reprojection.ReprojectListFromCodes and returns its result.
        ''' </summary>
        Public Shared Function ReprojectElevationList(ByRef points As List(Of sTopoPoint), ByVal fromSystem As Integer, ByVal toSystem As Integer) As List(Of sTopoPoint)
            Return Reprojection.ReprojectListFromCodes(points, fromSystem, toSystem)
        End Function


    End Class

#End Region


End Module
End Namespace
