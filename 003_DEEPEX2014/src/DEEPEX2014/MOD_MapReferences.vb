' Ties a building or site model to a real map location and turns that location into map links,
' images and local coordinates. MapReference holds an address, a reference latitude, longitude,
' zoom and rotation, and the model point (RefX, RefY) that sits at that location. Spherical Web
' Mercator helpers convert between latitude and longitude, 256-unit world coordinates and
' zoom-scaled pixels. Screen pixels are mapped back to latitude and longitude, and the
' georeferenced map bitmap is drawn under the model. The state is persisted through paired
' XmlWriter and ReadXML methods, and MapAddress is a smaller address record with its own XML pair.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Math
Imports System.Net
Imports System.Drawing.Drawing2D
Imports System.Globalization

Namespace DEEPEX2014
Public Module MOD_MapReferences
    ''' <summary>
    ''' Instance fields hold one map reference; the shared MapDirectory and MapImageFileName are
    ''' common to all instances and are joined by plain concatenation, so MapDirectory must end with
    ''' a path separator.
    ''' </summary>
    Public Class MapReference

        Public Shared MapImageFileName As String = "tempMap.png"
        Public Shared MapDirectory As String
        Public Address As String = String.Empty
        Public Street As String = String.Empty
        Public City As String = String.Empty
        Public State As String = String.Empty
        Public zipCode As String = String.Empty
        Public Country As String = String.Empty
        Public QueryAddress As String = String.Empty
        ''' <summary>
        ''' Map rotation in degrees: it is used as a heading in GoTo3DgoogleMapCoord and passed to
        ''' Matrix.RotateAt, which takes degrees.
        ''' </summary>
        Public RefTheta As Double
        Public RefLongitude As Double
        Public RefLatitude As Double
        Public RefZoomLevel As Double
        Public RefZm As Double
        Public MapType As String
        ''' <summary>
        ''' Holds one of the three MapSourceType_ constants below.
        ''' </summary>
        Public MapSourceType As Integer
        Public Const MapSourceType_DoNotShow As Integer = 0
        Public Const MapSourceType_Online As Integer = 1
        Public Const MapSourceType_Image As Integer = 2
        Public MapProvider As String = "GoogleSatelliteMap"
        Public MapImageIsVisible As Boolean
        Public MapExists As Boolean
        Public HasRefCoord As Boolean
        ''' <summary>
        ''' Model-space coordinates of the point that corresponds to RefLatitude/RefLongitude;
        ''' screen and image placement are computed relative to it.
        ''' </summary>
        Public RefX As Double
        Public RefY As Double
        '----these are for image files <----
        Public Img As Bitmap
        Public UsePaidGoogleKey As Boolean
        Public MapGetWidth As Integer = 400
        Public MapGetHeight As Integer = 400
        '----these are for image files
        Public TILE_SIZE As Double = 256
        Public EPSGCODE As String = ""

        Public Sub New()
            Me.MapType = "roadmap"
        End Sub


        ''' <summary>
        ''' Copies every serialized field onto an existing target, which must not be Nothing; the
        ''' bitmap Img is not copied.
        ''' </summary>
        Public Sub CopyTo(ByRef M As MOD_MapReferences.MapReference)
            M.Address = Me.Address
            M.Street = Me.Street
            M.City = Me.City
            M.State = Me.State
            M.zipCode = Me.zipCode
            M.Country = Me.Country
            M.QueryAddress = Me.QueryAddress
            M.RefTheta = Me.RefTheta
            M.RefLatitude = Me.RefLatitude
            M.RefLongitude = Me.RefLongitude
            M.RefTheta = Me.RefTheta
            M.HasRefCoord = Me.HasRefCoord
            M.RefX = Me.RefX
            M.RefY = Me.RefY
            M.RefZm = Me.RefZm
            M.RefZoomLevel = Me.RefZoomLevel
            M.MapType = Me.MapType
            M.MapExists = Me.MapExists
            M.MapSourceType = Me.MapSourceType
            M.MapImageIsVisible = Me.MapImageIsVisible
            M.MapGetHeight = Me.MapGetHeight
            M.MapGetWidth = Me.MapGetWidth
            M.UsePaidGoogleKey = Me.UsePaidGoogleKey
            M.MapProvider = Me.MapProvider
            M.EPSGCODE = Me.EPSGCODE
        End Sub

        ''' <summary>
        ''' Builds a place URL from the non-empty address parts, with spaces turned into '+' and the
        ''' parts joined by ",+"; e.g. Street "1 Main St", City "Springfield" gives
        ''' ".../maps/place/1+Main+St,+Springfield". If every part is empty, the bare base URL is
        ''' returned.
        ''' </summary>
        Public Function SetGoogleMapQueryString() As String
            Dim myMap As String = "http://maps.google.com/maps/place/"
            If Street <> String.Empty Then
                Dim QueryString As String = Street.Replace(" ", "+")
                myMap = myMap & QueryString & ",+"
            End If
            If City <> String.Empty Then
                Dim QueryString As String = City.Replace(" ", "+")
                myMap = myMap & QueryString & ",+"
            End If
            If State <> String.Empty Then
                Dim QueryString As String = State.Replace(" ", "+")
                myMap = myMap & QueryString & ",+"
            End If

            If zipCode <> String.Empty Then
                Dim QueryString As String = zipCode.Replace(" ", "+")
                myMap = myMap & QueryString & ",+"
            End If

            If Country <> String.Empty Then
                Dim QueryString As String = Country.Replace(" ", "+")
                myMap = myMap & QueryString & ",+"
            End If
            ' Removes the separator left by the last non-empty part.
            If myMap.EndsWith(",+") Then myMap = myMap.Substring(0, myMap.Length - 2)
            Return myMap
        End Function
        ''' <summary>
        ''' Joins the non-empty address parts with ", " in street, city, state, zip, country order,
        ''' e.g. "1 Main St, Springfield"; returns an empty string when all are empty. Address and
        ''' QueryAddress are not used.
        ''' </summary>
        Public Function SetGMAPkeywordSearch() As String
            Dim Method2Address As String = String.Empty
            Dim QueryString As String
            If Street <> String.Empty Then
                QueryString = Me.Street
                Method2Address = Method2Address & Me.Street & ", "
            End If
            If City <> String.Empty Then
                QueryString = Me.City
                Method2Address = Method2Address & QueryString & ", "
            End If
            If State <> String.Empty Then
                QueryString = Me.State
                Method2Address = Method2Address & QueryString & ", "
            End If
            If zipCode <> String.Empty Then
                QueryString = Me.zipCode
                Method2Address = Method2Address & QueryString & ", "
            End If
            If Country <> String.Empty Then
                QueryString = Me.Country
                Method2Address = Method2Address & QueryString & ", "
            End If
            If Method2Address.EndsWith(", ") Then Method2Address = Method2Address.Substring(0, Method2Address.Length - 2)
            Return Method2Address
        End Function

        Public Sub DrawOnWebForm(ByRef w As System.Windows.Forms.WebBrowserBase)
            Dim G As Graphics = w.CreateGraphics
        End Sub

        ''' <summary>
        ''' Builds a map URL centred on RefLatitude/RefLongitude. Because Math.Round uses banker's
        ''' rounding, any RefTheta from -0.5 to 0.5 takes the flat "&lt;RefZm&gt;m" form; otherwise
        ''' it uses the "&lt;n&gt;a,35y,&lt;heading&gt;h" form.
        ''' </summary>
        Public Function GoTo3DgoogleMapCoord() As String
            Dim myStr As String
            myStr = "https://www.google.com/maps/@"
            If Math.Round(RefTheta, 0) = 0 Then
                ' Numbers are formatted with the invariant culture, since the URL needs a
                ' period as decimal separator.
                myStr = myStr & Math.Round(RefLatitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(RefLongitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(RefZm, 1).ToString(CultureInfo.InvariantCulture) & "m" & "/data=!3m1!1e3"
            Else
                ' Linear conversion of RefZm into the altitude term; e.g. RefZm 500 gives
                ' 794.3694, which is rounded to 794 in the URL.
                Dim ZoomLevel1 As Double = 1.5888 * RefZm - 0.0306

                myStr = myStr & Math.Round(RefLatitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(RefLongitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(ZoomLevel1, 0).ToString(CultureInfo.InvariantCulture) & "a,35y," & Math.Round(RefTheta, 0).ToString(CultureInfo.InvariantCulture) & "h/data=!3m1!1e3"

            End If
            Return myStr


        End Function

        Public Function Query2Dbase() As String
            Dim myStr As String
            myStr = "https://www.google.com/maps/@"
            myStr = myStr & Math.Round(RefLatitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(RefLongitude, 7).ToString(CultureInfo.InvariantCulture) & "," & Math.Round(RefZm, 0).ToString(CultureInfo.InvariantCulture) & "m"
            Return myStr

        End Function

        ''' <summary>
        ''' UnitSystem 1 divides 99 by SCL directly; otherwise SCL is first multiplied by 0.3048.
        ''' E.g. SCL 1 gives 297 in unit system 1, and about 974.4 otherwise.
        ''' </summary>
        Public Shared Function ReturnElevationMeters(ByRef SCL As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim DZ As Double
            Dim F As Double
            If MyI.UnitSystem = 1 Then
                F = 99 / SCL
                DZ = F * 3
            Else
                F = 99 / (SCL * 0.3048)
                DZ = F * 3
            End If
            Return DZ
        End Function
        ''' <summary>
        ''' Distance from the Earth's centre to the ellipsoid surface at latitude bDEG: 6378137 m at
        ''' the equator and 6356752 m at the poles, converted to feet when UnitSystem is 1.
        ''' </summary>
        Public Shared Function EarthRadius(ByRef bDEG As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim bRAD As Double = Mod_Math.RAD(bDEG)
            Dim ea As Double = 6378137 '// Earth semi-major axis in meters
            Dim eb As Double = 6356752 '// Earth semi-minor axis in meters
            Dim R As Double = Sqrt((((ea ^ 2) * Cos(bRAD)) ^ 2 + ((eb ^ 2) * Sin(bRAD)) ^ 2) / ((ea * Cos(bRAD)) ^ 2 + (eb * Sin(bRAD)) ^ 2))
            If MyI.UnitSystem = 1 Then
                R = R * 3.280839895013123
            End If
            Return R
        End Function


        ''' <summary>
        ''' Converts an east-west distance DX into degrees of longitude on the parallel of radius
        ''' R·cos(lat). DX must be in the same unit as EarthRadius returns. E.g. at latitude 0, DX
        ''' 1000 m gives 1000·360/(2π·6378137) ≈ 0.008983°. The result grows without bound as
        ''' latitude nears ±90°.
        ''' </summary>
        Public Shared Function MapAngleDiffDegLong(ByRef BlatDeg As Double, ByRef DX As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            Dim ear As Double = EarthRadius(BlatDeg, MyI)
            Dim R As Double = ear * Cos(Mod_Math.RAD(BlatDeg))
            Dim DEG As Double = DX * 360 / (2 * Math.PI * R)
            Return DEG
        End Function

        ''' <summary>
        ''' Converts a north-south distance Dy into degrees of latitude using the full local radius;
        ''' e.g. Dy 1000 m at the equator gives about 0.008983°.
        ''' </summary>
        Public Shared Function MapAngleDiffDegLat(ByRef BlatDeg As Double, ByRef Dy As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim ear As Double = EarthRadius(BlatDeg, MyI)
            Dim DEG As Double = Dy * 360 / (2.0 * PI * ear)
            Return DEG
        End Function


        'This function assumes that the Reference location for the graph is the location represented by this point. 
        Public Sub SetCenterOfScreenLatLong(ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef Width As Integer, ByRef Height As Integer, ByRef SCL As Double, ByRef GREF As MapReference, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Finds the model point under the screen centre, then moves GREF's latitude and
            ' longitude by its offset from GREF.RefX/RefY. E.g. Width 800, Xo 0, SCL 2 and Xmin 0
            ' give XF 200. Screen Y grows downward, so it is measured down from Ymax.
            Dim dx As Double
            Dim XF As Double = MyG.Xmin + (Width / 2 - Xo) / SCL
            Dim Yf As Double = MyG.Ymax - (Height / 2 - Yo) / SCL
            dx = XF - GREF.RefX
            Dim dy As Double = Yf - GREF.RefY
            Dim DEGdeg As Double = MapAngleDiffDegLat(GREF.RefLatitude, dy, MyI)
            Dim DDeg As Double = MapAngleDiffDegLong(GREF.RefLatitude, dx, MyI)
            ' Both results are rounded to 7 decimals, the same precision the URL builders use.
            Me.RefLatitude = Math.Round(GREF.RefLatitude + DEGdeg, 7)
            Me.RefLongitude = Math.Round(GREF.RefLongitude + DDeg, 7)

        End Sub
        ''' <summary>
        ''' Opens the GoTo3DgoogleMapCoord URL in an off-screen-sized WebBrowser and copies the
        ''' screen area at that control's position into a new Width×Height bitmap. The browser
        ''' control is disposed here; the caller owns the returned bitmap.
        ''' </summary>
        Public Function GetImage(ByRef Width As Integer, ByRef Height As Integer) As Bitmap

            Dim MyForm As New System.Windows.Forms.WebBrowser
            MyForm.Height = Height
            MyForm.Width = Width
            MyForm.ScrollBarsEnabled = False
            Dim GoogleMapURL As String = GoTo3DgoogleMapCoord()
            MyForm.Navigate(GoogleMapURL)
            Dim m As Object = New Bitmap(Width, Height)
            Dim MyRect As New Rectangle(0, 0, Width, Height)



            Dim G As Graphics
            G = Graphics.FromImage(m)
            G.CopyFromScreen(MyForm.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(MyForm.Width, MyForm.Height))
            G.Dispose()
            MyForm.Dispose()
            Return m

        End Function

        ''' <summary>
        ''' Draws only when the temporary map file exists in MapDirectory. It draws a clone of Img,
        ''' so the drawing overload never touches Img itself, and the clone is disposed even if
        ''' drawing throws.
        ''' </summary>
        Public Sub DrawImageWithGeoref(ByRef gr As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim TargetFileName As String
            TargetFileName = MapDirectory & MapImageFileName
            If My.Computer.FileSystem.FileExists(TargetFileName) = False Then Exit Sub
            Dim ImgCopy As Bitmap = CType(Me.Img.Clone, Bitmap)
            Try
                Me.DrawImageWithGeoref(gr, Xo, Yo, MyG, MyWidth, MyHeight, MyI, ImgCopy)
            Finally
                ImgCopy.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Places the bitmap so that its centre falls on the screen position of (RefX, RefY),
        ''' rotated by -RefTheta and scaled to screen pixels. Returns without drawing when img is
        ''' Nothing.
        ''' </summary>
        Public Sub DrawImageWithGeoref(ByRef gr As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef img As Bitmap)
            Dim MyImage As Bitmap = img
            If IsNothing(MyImage) Then Exit Sub
            Dim MyAng As Double = RefTheta
            MyAng = (MyAng * Math.PI) / 180


            ' Ground distance covered by one image pixel at RefZoomLevel and RefLatitude, in feet
            ' for UnitSystem 1 and metres otherwise.
            Dim ScalePixelsPerUnit As Double = 1
            If MyI.UnitSystem = 1 Then
                ScalePixelsPerUnit = APIGoogle.GetPixelFeetPerPixel(RefZoomLevel, RefLatitude)
            Else
                ScalePixelsPerUnit = APIGoogle.GetPixelMetersPerPixel(RefZoomLevel, RefLatitude)
            End If
            If ScalePixelsPerUnit = 0 Then
                ScalePixelsPerUnit = ScalePixelsPerUnit
            End If
            ' Dividing by 1/s equals multiplying by s, so this gives screen pixels per image
            ' pixel; e.g. 0.5 m per image pixel at 4 screen pixels per metre gives 2.
            Dim MyScaleX As Double = MyG.ScaleX / (1 / ScalePixelsPerUnit)
            Dim MyScaleY As Double = MyG.ScaleY / (1 / ScalePixelsPerUnit)
            Dim drawMatrix As New Matrix()
            Dim Xcenter As Double = MyImage.Width / 2
            Dim YCenter As Double = MyImage.Height / 2
            ' The screen position of RefX, minus half the scaled image width, so the image centre
            ' lands on the reference point.
            Dim LocalX As Integer = CInt(Xo + (RefX - MyG.Xmin) * MyG.ScaleX - MyScaleX * MyImage.Width / 2)
            Dim LocalY As Integer = CInt(Yo + (MyG.Ymax - RefY) * MyG.ScaleY - MyScaleY * MyImage.Height / 2)

            Dim tx As Matrix = gr.Transform
            ' Appended order means the image is rotated about its own centre first, then scaled,
            ' then moved into place; changing the order would shift the pivot.
            drawMatrix.RotateAt(-RefTheta, New Point(Xcenter, YCenter), MatrixOrder.Append)
            drawMatrix.Scale(MyScaleX, MyScaleY, MatrixOrder.Append)
            drawMatrix.Translate(LocalX, LocalY, MatrixOrder.Append)

            ' The caller's transform is saved beforehand and restored after drawing, so later
            ' drawing on gr is unaffected.
            gr.Transform = drawMatrix
            gr.DrawImage(MyImage, 0, 0)
            gr.Transform = tx
            tx.Dispose()
            drawMatrix.Dispose()


        End Sub
        ''' <summary>
        ''' Ground length per map pixel at the given zoom and latitude, in feet for UnitSystem 1 and
        ''' metres otherwise.
        ''' </summary>
        Public Shared Function GetPixelScale(ByVal MyZoomLevel As Double, ByRef MyLat As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            If MyI.UnitSystem = 1 Then
                Return APIGoogle.GetPixelFeetPerPixel(MyZoomLevel, MyLat)
            Else
                Return APIGoogle.GetPixelMetersPerPixel(MyZoomLevel, MyLat)
            End If
        End Function
        ''' <summary>
        ''' Any failure, such as a missing file, is ignored.
        ''' </summary>
        Public Sub DeleteTemporaryMapFile()
            Try
                My.Computer.FileSystem.DeleteFile(MapDirectory & MapImageFileName)
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Start location file inside MapDirectory; StartMapLocationExists checks this same path.
        ''' </summary>
        Public Shared Function StartMapFileLocation() As String
            Return MapDirectory & "StartLocation.xml"
        End Function
        Public Shared Function StartMapLocationExists() As Boolean
            If My.Computer.FileSystem.FileExists(StartMapFileLocation()) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Replaces myFile1 with a standalone UTF-8 document whose root is the MapData element from
        ''' WriteToXML. Failure to delete an existing file is ignored; a failure to create the file
        ''' then throws.
        ''' </summary>
        Public Sub SaveXMLFile(ByVal myFile1 As String)
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try

            Dim xWriter As XmlTextWriter = New XmlTextWriter(myFile1, UTF8Encoding.UTF8)
            xWriter.WriteStartDocument(True)
            WriteToXML(xWriter, "MapData")
            xWriter.WriteEndDocument()
            xWriter.Close()
        End Sub

        ''' <summary>
        ''' Reads each "/MapData" node found for WorkingDir through ReadXML, so fields absent from
        ''' the file keep their current values.
        ''' </summary>
        Public Sub GetFromXML(ByRef WorkingDir As String)
            IsCalculated = False
            Dim x1 As System.Xml.XmlNodeList = ReturnXmlNodeList(WorkingDir, "/MapData")
            For Each x2 As XmlNode In x1
                ReadXML(x2)
            Next

        End Sub

        ''' <summary>
        ''' Serialises M inside a GeneralMapData root with ID "PLAN", the shape readTrainsXMLString
        ''' expects. Any exception yields an empty string instead of partial XML.
        ''' </summary>
        Public Shared Function writeToXMLString(ByRef M As MapReference) As String
            Dim sb As StringBuilder = New StringBuilder
            Try
                Dim settings As XmlWriterSettings = New XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New UTF8Encoding()
                Dim xw As XmlWriter = XmlWriter.Create(sb, settings)
                xw.WriteStartElement("GeneralMapData")
                xw.WriteAttributeString("ID", "PLAN")
                M.WriteToXML(xw, "MapData")
                xw.WriteEndElement()
                xw.Flush()
                xw.Close()
            Catch e As Exception
                Return ""
            End Try

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Parses the writeToXMLString format. Each MapData child of GeneralMapData replaces the
        ''' caller's M with a freshly read instance, so the last one wins. If there is none, M is
        ''' left unchanged and True is still returned. Any parse or conversion error returns False.
        ''' </summary>
        Public Shared Function readTrainsXMLString(ByRef xml As String, ByRef M As MapReference) As Boolean
            Try
                Dim xReader As XmlReader = XmlReader.Create(New StringReader(xml))
                'OK, this time we'll use XmlDocument as it serves our purposes well'
                Dim x1 As XmlNodeList
                Dim doc As XmlDocument = New XmlDocument()
                doc.Load(xReader)
                x1 = doc.SelectNodes("/GeneralMapData")
                For Each x2 As XmlNode In x1
                    Dim name As String = x2.LocalName
                    Select Case name
                        Case Is = "GeneralMapData"
                            For Each x3 As XmlNode In x2.ChildNodes
                                Dim name3 As String = x3.LocalName
                                Select Case name3
                                    Case Is = "MapData"
                                        M = New MapReference
                                        M.ReadXML(x3)
                                End Select
                            Next
                    End Select
                Next
                xReader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' Writes one element per persisted field. Numbers and Booleans go through Visual Basic's
        ''' implicit string conversion, which follows the current culture, and ReadXML converts them
        ''' back the same way. Element names here must match the cases in ReadXML; note that
        ''' MapImageIsVisible is stored as "IsVisible".
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, Optional GENNAME As String = "MapData")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "PLAN")
            w.WriteElementString("Address", Me.Address)
            w.WriteElementString("Street", Me.Street)
            w.WriteElementString("City", Me.City)
            w.WriteElementString("State", Me.State)
            w.WriteElementString("zipCode", Me.zipCode)
            w.WriteElementString("Country", Me.Country)
            w.WriteElementString("QueryAddress", Me.QueryAddress)
            w.WriteElementString("RefTheta", Me.RefTheta)
            w.WriteElementString("RefLongitude", Me.RefLongitude)
            w.WriteElementString("RefLatitude", Me.RefLatitude)
            w.WriteElementString("RefZoomLevel", Me.RefZoomLevel)
            w.WriteElementString("RefZm", Me.RefZm)
            w.WriteElementString("MapType", Me.MapType)
            w.WriteElementString("MapSourceType", Me.MapSourceType)
            w.WriteElementString("MapProvider", Me.MapProvider)
            w.WriteElementString("IsVisible", Me.MapImageIsVisible)
            w.WriteElementString("MapExists", Me.MapExists)
            w.WriteElementString("HasRefCoord", Me.HasRefCoord)
            w.WriteElementString("RefX", Me.RefX)
            w.WriteElementString("RefY", Me.RefY)
            w.WriteElementString("MapGetHeight", Me.MapGetHeight)
            w.WriteElementString("MapGetWidth", Me.MapGetWidth)
            w.WriteElementString("UsePaidGoogleKey", Me.UsePaidGoogleKey)
            w.WriteElementString("EPSGCODE", Me.EPSGCODE)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The bitmap is not part of the XML; it is saved here only when MapExists is set and Img
        ''' is loaded.
        ''' </summary>
        Public Sub WriteImage(ByRef TargetFileName As String)

            If MapExists = True And Not Img Is Nothing Then Img.Save(TargetFileName)

        End Sub
        ''' <summary>
        ''' Matches child elements by name and ignores unknown ones. Missing elements leave the
        ''' current values. A text that cannot convert to a numeric or Boolean field throws an
        ''' InvalidCastException.
        ''' </summary>
        Public Sub ReadXML(ByRef x2 As XmlNode)
            For Each x3 As XmlNode In x2.ChildNodes
                Dim name3 As String = x3.LocalName
                Select Case name3
                    Case "Address" : Me.Address = x3.InnerText
                    Case "Street" : Me.Street = x3.InnerText
                    Case "City" : Me.City = x3.InnerText
                    Case "State" : Me.State = x3.InnerText
                    Case "zipCode" : Me.zipCode = x3.InnerText
                    Case "Country" : Me.Country = x3.InnerText
                    Case "QueryAddress" : Me.QueryAddress = x3.InnerText
                    Case "RefTheta" : Me.RefTheta = x3.InnerText
                    Case "RefLongitude" : Me.RefLongitude = x3.InnerText
                    Case "RefLatitude" : Me.RefLatitude = x3.InnerText
                    Case "RefZoomLevel" : Me.RefZoomLevel = x3.InnerText
                    Case "RefZm" : Me.RefZm = x3.InnerText
                    Case "MapType" : Me.MapType = x3.InnerText
                    Case "MapSourceType" : Me.MapSourceType = x3.InnerText
                    Case "MapProvider" : Me.MapProvider = x3.InnerText
                    Case "IsVisible" : Me.MapImageIsVisible = x3.InnerText
                    Case "MapExists" : Me.MapExists = x3.InnerText
                    Case "HasRefCoord" : Me.HasRefCoord = x3.InnerText
                    Case "RefX" : Me.RefX = x3.InnerText
                    Case "RefY" : Me.RefY = x3.InnerText
                    Case "MapGetHeight" : Me.MapGetHeight = x3.InnerText
                    Case "MapGetWidth" : Me.MapGetWidth = x3.InnerText
                    Case "UsePaidGoogleKey" : Me.UsePaidGoogleKey = x3.InnerText
                    Case "EPSGCODE" : EPSGCODE = x3.InnerText
                End Select


            Next

        End Sub

        ''' <summary>
        ''' Returns the first line of GoogleAPI.txt in MapDirectory, or an empty string if the file
        ''' is absent or cannot be read.
        ''' </summary>
        Public Shared Function GetGoogleAPIfromFile() As String
            Dim MyAPI As String = ""
            If My.Computer.FileSystem.FileExists(MapDirectory & "GoogleAPI.txt") = True Then

                    Try
                        ' File number 195 is closed first so the open cannot fail because an
                        ' earlier use left it open; SaveGoogleAPItoFile uses the same number.
                        FileSystem.FileClose(195)
                        FileSystem.FileOpen(195, MapDirectory & "GoogleAPI.txt", OpenMode.Input)
                        MyAPI = LineInput(195)
                        FileSystem.FileClose(195)
                    Catch ex As Exception

                    End Try


            End If
            Return MyAPI

        End Function
        ''' <summary>
        ''' Always removes any existing key file first, so an empty MyKey leaves no file. Otherwise
        ''' it writes the key as a single line, and errors are ignored.
        ''' </summary>
        Public Shared Sub SaveGoogleAPItoFile(ByRef MyKey As String)
            If My.Computer.FileSystem.FileExists(MapDirectory & "GoogleAPI.txt") Then
                Try
                    My.Computer.FileSystem.DeleteFile(MapDirectory & "GoogleAPI.txt")
                Catch ex As Exception

                End Try
            End If
            If MyKey = "" Then Exit Sub
            Try
                FileSystem.FileClose(195)
                FileSystem.FileOpen(195, MapDirectory & "GoogleAPI.txt", OpenMode.Output, , , -1)
                PrintLine(195, MyKey)
                FileSystem.FileClose(195)
            Catch ex As Exception

            End Try

        End Sub

        Public Function ResolveGoogleMapURL(ByRef myurl As String) As Boolean
            Dim i1 As Integer = myurl.IndexOf("@")
            If i1 < 0 Then Exit Function
            Dim i2 As Integer = myurl.IndexOf("z", i1)
            If i1 < 0 Or i2 < 0 Then
                Return False
            End If
            Dim ResolvedAddress As String
            i1 = i1 + 1
            ' Takes the text from just after '@' through the first 'z' after it, e.g.
            ' "40.5,-3.7,15z".
            ResolvedAddress = myurl.Substring(i1, i2 - i1 + 1)
            Dim N As Integer = 0
            Dim S1 As String = GetTextToCharNew(ResolvedAddress, N, ","c)
            Dim S2 As String = GetTextToCharNew(ResolvedAddress, N, ","c)
            Dim S3 As String = GetTextToCharNew(ResolvedAddress, N, "z"c)
            ' CDbl parses with the current culture, and any value that will not parse returns
            ' False. Fields assigned before the failing one keep their new values.
            Try
                RefLatitude = CDbl(S1)
                RefLongitude = CDbl(S2)
                RefZoomLevel = CDbl(S3)

                Return True
            Catch ex As Exception
                Return False
            End Try


        End Function
        ''' <summary>
        ''' Maps a screen pixel over the drawn map image back to latitude (X) and longitude (Y). The
        ''' pixel's offset from the image centre is divided by imgScl to get image pixels and
        ''' rotated by the map angle. It is then added to the reference point's pixel position at
        ''' zoom 2^RefZoomLevel, and that position is converted back to world and geographic
        ''' coordinates. E.g. left 0, width 400 and imgScl 1 put the centre at 200, so xPixel 210
        ''' gives dpx 10.
        ''' </summary>
        Public Function GetLatLongFromPixel(ByRef xPixel As Integer, ByRef yPixel As Integer, ByRef XimgLeft As Integer, ByRef YimgTop As Integer, ByRef imgWidth As Integer, ByRef ImgHeight As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef imgScl As Double) As Dpoint
            Dim xImg_center As Double = XimgLeft + imgWidth * imgScl / 2
            Dim yImg_center As Double = YimgTop + ImgHeight * imgScl / 2
            Dim dpx As Double = xPixel - xImg_center
            Dim dpy As Double = yPixel - yImg_center
            'convert pixels to points
            dpx = dpx * (1 / imgScl)
            dpy = dpy * (1 / imgScl)
            ' CInt rounds the zoom level to the nearest integer, with halves going to even, before
            ' the shift; e.g. zoom 15 gives a scale of 32768.
            Dim scaleSPD As Double = 1 << CInt(RefZoomLevel)
            Dim theta As Double = -RefTheta
            Dim ref As Dpoint
            ref.X = RefLatitude
            ref.Y = RefLongitude
            Dim centerPt_XY As Dpoint = LatLngToXY(ref)
            Dim centerPixel As Dpoint = XYtoPixel(centerPt_XY, scaleSPD)
            'offset into x and y from the center
            Dim cursorOffset As Dpoint
            cursorOffset.X = centerPixel.X + dpx
            cursorOffset.Y = centerPixel.Y + dpy
            'rotate about the center pixel
            ' -- We are correcting X and Y for the rotation so that the
            ' -- pixels are determined properly when zoomed and rotated
            ' -- Used to not handle the angled coords with respect to the 
            ' -- imageCanvas correctly
            cursorOffset.X = centerPixel.X + (dpx * Cos(theta) + dpy * Sin(theta))
            cursorOffset.Y = centerPixel.Y + (dpy * Cos(theta) - dpx * Sin(theta))
            'Calculate static X and Y from the Static Pixels
            Dim correctedCursorXY As Dpoint = PixelToXY(cursorOffset, CLng(scaleSPD))

            Dim GPScuror As Dpoint = XYToLngLat(correctedCursorXY, TILE_SIZE)
            Return GPScuror

        End Function
        ''' <summary>
        ''' Web Mercator forward projection. The input X is latitude and Y is longitude, and the
        ''' output spans 0..TILE_SIZE. E.g. (0, 0) maps to (128, 128), longitude 180 maps to X 256,
        ''' and northern latitudes give smaller Y.
        ''' </summary>
        Private Function LatLngToXY(ByVal latLng As Dpoint) As Dpoint
            ' Truncating to 0.9999 effectively limits latitude to 89.189. This is
            ' about a third of a tile past the edge of the world tile.
            Dim siny As Double = Math.Sin(latLng.X * Math.PI / 180)
            siny = Math.Min(Math.Max(siny, -0.9999), 0.9999)
            Dim Pt As Dpoint
            Pt.X = TILE_SIZE * (0.5 + latLng.Y / 360)
            Pt.Y = TILE_SIZE * (0.5 - Math.Log((1 + siny) / (1 - siny)) / (4 * Math.PI))
            Return Pt
        End Function

        ''' <summary>
        ''' Inverse of LatLngToXY. The TILE_SIZE parameter hides the field of the same name, and the
        ''' result is returned as X = latitude, Y = longitude. E.g. (128, 128) with size 256 gives A
        ''' = 1 and therefore (0, 0).
        ''' </summary>
        Public Function XYToLngLat(XY As Dpoint, ByRef TILE_SIZE As Double) As Dpoint
            Dim lng As Double = 360.0 * (XY.X / TILE_SIZE - 0.5)
            Dim A As Double = Math.Exp(4 * Math.PI * (0.5 - XY.Y / TILE_SIZE))
            Dim lat As Double = 180.0 * Math.Asin((A - 1) / (A + 1)) / Math.PI
            Dim deltaP As Dpoint
            deltaP.X = lat
            deltaP.Y = lng
            Return deltaP
        End Function

        ''' <summary>
        ''' World coordinates to whole pixels at the given zoom scale; flooring takes the pixel
        ''' whose corner lies at or before the point.
        ''' </summary>
        Private Function XYtoPixel(XY As Dpoint, ByVal scale As Double) As Dpoint
            Dim Ptpix As Dpoint
            Ptpix.X = Math.Floor(XY.X * scale)
            Ptpix.Y = Math.Floor(XY.Y * scale)
            Return Ptpix
        End Function

        ''' <summary>
        ''' Pixel back to world coordinates; these are floating-point divisions, so fractional
        ''' pixels survive.
        ''' </summary>
        Private Function PixelToXY(pixel As Dpoint, ByVal scale As Long) As Dpoint
            Dim PTxy As Dpoint
            PTxy.X = (pixel.X / scale)
            PTxy.Y = (pixel.Y / scale)
            Return PTxy
        End Function

        ''' <summary>
        ''' Sends an XML geocoding request and returns True with the first result's location, or
        ''' False when there are no result rows. Item 0 of the location row is taken as latitude and
        ''' item 1 as longitude. Network and parsing exceptions are not caught here.
        ''' </summary>
        Public Shared Function GoogleAddressToLatLong(ByRef streetAddress As String, ByRef latitudeRef As Double, ByRef longitudeRef As Double, ByRef ApiKey As Object) As Boolean
            Dim theURL As String = "https://maps.google.com/maps/api/geocode/xml?address=" & streetAddress & "&sensor=false&key=" & ApiKey
            Dim urReq As WebRequest
            urReq = WebRequest.Create(theURL)
            Using response As WebResponse = CType(urReq.GetResponse(), HttpWebResponse)
                Using reader As New StreamReader(response.GetResponseStream, UTF8Encoding.UTF8)
                    ' Read the entire XML file into a DataSet.
                    Dim dsXml As New DataSet()
                    dsXml.ReadXml(reader)
                    For Each row As DataRow In dsXml.Tables("result").Rows
                        ' The DataSet links nested elements through generated ids, so a result is
                        ' matched to its geometry, and that geometry to its location, by filtering
                        ' on these id columns.
                        Dim geometryID As String = dsXml.Tables("geometry").Select("result_id = " & row("result_id").ToString)(0)("geometry_id").ToString
                        Dim vdat1 As DataRow = dsXml.Tables("location").Select("geometry_id = " & geometryID)(0)

                        longitudeRef = vdat1.Item(1)
                        latitudeRef = vdat1.Item(0)
                        Return True
                    Next
                End Using
            End Using
            Return False
        End Function
        ''' <summary>
        ''' Ground length per pixel of a 256-pixel Web Mercator tile. E.g. latitude 0 at zoom 0
        ''' gives 2π·6378137/256 ≈ 156543 m; zoom 20 divides that by 2^20, about 0.149 m; in feet
        ''' mode the value is divided by 0.3048.
        ''' </summary>
        Public Shared Function PixelScaleGMAP(ByRef LATITUDE As Double, ByRef zoomLevel As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            If MyI.UnitSystem = 1 Then
                Return Cos((LATITUDE * PI / 180)) * 2 * PI * 6378137 / (256 * 0.3048 * Pow(2, zoomLevel))
            Else
                Return Cos((LATITUDE * PI / 180)) * 2 * PI * 6378137 / (256 * Pow(2, zoomLevel))
            End If

        End Function
        ''' <summary>
        ''' Linear degrees-to-length conversion: latitude 1 gives 10020·1000/90 ≈ 111333 m,
        ''' multiplied by 3.28084 in feet mode.
        ''' </summary>
        Public Shared Function LatitudeToLength(ByRef LATITUDE As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim LL As Double = (10020) * LATITUDE * 1000 / (90) 'in meters
            If MyI.UnitSystem = 1 Then LL = LL * 3.28084
            Return LL
        End Function
        ''' <summary>
        ''' Converts a length (feet in UnitSystem 1, otherwise metres) into degrees of latitude:
        ''' 1000 m gives 90·1000/1e7 = 0.009°.
        ''' </summary>
        Public Shared Function DistanceToLatitude(ByRef L As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim LL As Double = L
            If MyI.UnitSystem = 1 Then LL = LL * 0.3048
            Dim LLAT As Double = 90 * LL / 10000000
            Return LLAT
        End Function


        ''' <summary>
        ''' Uses a cubic in |LAT| (in radians) to give the length of a longitude span, with a second
        ''' set of coefficients above 0.75 rad. E.g. LAT 0 gives A = 10467.3, so 1° of longitude is
        ''' about 116303 m. The sign of LAT does not matter.
        ''' </summary>
        Public Shared Function LongitudeToLength(ByRef LONGITUDE As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef LAT As Double) As Double
            Dim M As Double = Abs(LAT)
            Dim C As Double = Mod_Math.RAD(M)
            Dim A As Double = (-924.95 * (C ^ 3) + -1889.6 * (C ^ 2) + -2232.7 * C + 10467.3)
            If C > 0.75 Then A = (-1331.94 * (C ^ 3) + -1472.64 * (C ^ 2) + -2327.95 * C + 10467.3)
            Dim LL As Double = A * LONGITUDE * 1000 / 90 'in meters
            If MyI.UnitSystem = 1 Then LL = LL * 3.28084
            Return LL
        End Function

        ''' <summary>
        ''' Length of one degree of longitude on the ellipsoid at latitude LAT, then L divided by
        ''' it. E.g. at LAT 0 one degree is π·6378137/180 ≈ 111319.5 m, so L 1000 gives about
        ''' 0.00898°. In feet mode both L and that length are in feet.
        ''' </summary>
        Public Shared Function DistanceToLongitudeDifferenceDegrees(ByRef LAT As Double, ByRef L As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim PX As Double = Mod_Math.RAD(LAT)
            Dim ear As Double = 6378137 '// Earth semi-major axis in meters
            Dim DXPIXP As Double = (Math.PI * ear * Math.Cos(PX) / (180 * Math.Sqrt(1 - 0.00669437999014 * Math.Pow(Math.Sin(PX), 2))))
            If MyI.UnitSystem = 1 Then DXPIXP = DXPIXP * 3.280839895013123
            Dim difLONG As Double = L / DXPIXP
            Return difLONG
        End Function
        ''' <summary>
        ''' Offset of a point from the reference point in LatLngToXY world units (0..TILE_SIZE for
        ''' the whole world), with Y decreasing northward. MyZ is passed through unchanged.
        ''' </summary>
        Public Function ToNode3D(ByRef xLNG As Double, ByRef yLAT As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal MyZ As Double) As MOD_RC_Slab.Node3D
            Dim RefPoint As Dpoint = LatLngToXY(New Dpoint With {.X = RefLatitude, .Y = RefLongitude})
            Dim TargetPoint As Dpoint = LatLngToXY(New Dpoint With {.X = yLAT, .Y = xLNG})
            Dim xLocal As Double = TargetPoint.X - RefPoint.X
            Dim yLocal As Double = TargetPoint.Y - RefPoint.Y
            Return New MOD_RC_Slab.Node3D With {.X = xLocal, .Y = yLocal, .Z = MyZ}
        End Function

    End Class
    ''' <summary>
    ''' Plain address record with XML read and write; Township and County are neither copied nor
    ''' serialised.
    ''' </summary>
    Public Class MapAddress
        Public Street As String
        Public City As String
        Public State As String
        Public Country As String
        Public ZipCode As String
        Public Latitude As Double
        Public Longitude As Double
        Public Notes As String
        Public Township As String
        Public County As String
        ''' <summary>
        ''' Intended to hold one of the Type_ values below: 0 for work, 1 for home, 2 for other.
        ''' </summary>
        Public [Type] As Integer
        Public Type_Work As Integer = 0
        Public Type_Home As Integer = 1
        Public Type_Other As Integer = 2
        ''' <summary>
        ''' Makes a new MapAddress and assigns it to the caller's variable, so the passed-in object
        ''' is replaced rather than changed.
        ''' </summary>
        Public Sub copyTo(ByRef m As MapAddress)

            m = New MapAddress
            m.Street = Street
            m.City = City
            m.State = State
            m.Country = Country
            m.ZipCode = ZipCode
            m.Latitude = Latitude
            m.Longitude = Longitude
            m.Type = [Type]
            m.Notes = Notes

        End Sub
        ''' <summary>
        ''' Writes a MapAddress element with the given ID. Numbers are converted to text with the
        ''' current culture, matching the conversions in ReadXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("MapAddress")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Street", Street)
            x.WriteElementString("State", State)
            x.WriteElementString("City", City)
            x.WriteElementString("Country", Country)
            x.WriteElementString("ZipCode", ZipCode)
            x.WriteElementString("Latitude", Latitude)
            x.WriteElementString("Longitude", Longitude)
            x.WriteElementString("Type", [Type])
            x.WriteElementString("Notes", Notes)
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills fields from child elements by name, ignoring unknown ones. Latitude, Longitude and
        ''' Type must hold text that converts to their numeric types, or an InvalidCastException is
        ''' thrown.
        ''' </summary>
        Public Sub ReadXML(ByRef x1 As XmlNode)
            For Each x2 As XmlNode In x1.ChildNodes
                Dim name2 As String = x2.LocalName
                Select Case name2
                    Case Is = "Street" : Street = x2.InnerText
                    Case Is = "State" : State = x2.InnerText
                    Case Is = "City" : City = x2.InnerText
                    Case Is = "Country" : Country = x2.InnerText
                    Case Is = "ZipCode" : ZipCode = x2.InnerText
                    Case Is = "Latitude" : Latitude = x2.InnerText
                    Case Is = "Longitude" : Longitude = x2.InnerText
                    Case Is = "Type" : [Type] = x2.InnerText
                    Case Is = "Notes" : Notes = x2.InnerText

                End Select
            Next
        End Sub
    End Class

End Module
End Namespace
