' Lets the user pick a geographic reference point and a map image for the project's MapReference,
' either from a GMap.NET map control or from a Google static-map request, and previews that image
' rotated and scaled. The second constructor drives the whole dialog. It fills the form from
' Project3D.MapRef and shows itself modally. Only when a button has set GetVals and hidden the
' form does it copy the fields back, save the preview image to the map directory and reload it
' into the reference. The mapType string, the preview picture box and the text boxes are the
' shared state, and GetFRM and Updatefrm convert between them and a MapReference.
Imports System.Xml
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Public Class FRM_MapLocateNew

    ''' <summary>
    ''' Builds the form and passes it, with the given document and node, to AddControlFormToXml.
    ''' Unlike the other constructor, it neither loads a map reference nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Runs the whole dialog inside the constructor, so the caller regains control only after the
    ''' form is hidden or closed. OptWriteDefaultStart also writes the accepted reference to the
    ''' start-map XML file.
    ''' </summary>
    Public Sub New(OptWriteDefaultStart As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        Radio_Hybrid.Checked = True
        mapType = Radio_Hybrid.Text

        updateGMpproviders(CBX_Providers)

        Dim mymap = New MapReference
        mymap = Project3D.MapRef

        '' added because, form can be launched withpout having project set, defaults as below
        CBX_MAP_TYPE.SelectedIndex = Math.Max(mymap.MapSourceType, 0)
        CBX_Providers.SelectedItem = mymap.MapProvider

        Dim APIGoogleKey As String = MapReference.GetGoogleAPIfromFile
        If APIGoogleKey <> "" Then TXT_GoogleKEY.Text = APIGoogleKey
        ' InitGmapsKey keeps the key as loaded, so after the dialog the file is rewritten only if
        ' the user changed it.
        InitGmapsKey = APIGoogleKey

        UpdateEPSGcodesBox(CBX_ESPG)

        ' Both coordinates must be non-zero to restore the saved fields, and Updatefrm ends by
        ' calling InitGMAP itself. With either coordinate zero, the form keeps its designer values
        ' and only the map control is initialised.
        If mymap.RefLatitude <> 0.0 And
           mymap.RefLongitude <> 0.0 Then
            Updatefrm(mymap)
        Else
            InitGMAP()
        End If

        ' Opens the second tab, the live map, for a reference with no location. It also does so
        ' when MapSourceType is 1, the index BTN_PassFreeToCoord sets after taking a point from
        ' the live map.
        If mymap.RefLatitude = 0 And mymap.RefLongitude = 0 Then
            'load realtime map
            TabControl1.SelectTab(1) 'TabPage2
        End If

        If mymap.MapSourceType = 1 Then
            'load realtime map
            TabControl1.SelectTab(1)
        End If

        ' Blocks until BTN_SetMap, or a pass with GetOnPass set, sets GetVals and hides the form.
        ' If the user closes it instead, GetVals stays False and the reference is left unchanged.
        Me.ShowDialog()

        If GetVals = True Then

            ' The fields are copied first, so RefTheta keeps the entered angle even though the
            ' angle box is reset to 0 below.
            GetFRM(mymap)

            ' The key is written only when it differs from the one read at startup and the paid
            ' option is on; write failures are ignored.
            If TXT_GoogleKEY.Text <> InitGmapsKey And CHK_UsePaidAPI.Checked = True Then
                Try
                    Dim key As String = TXT_GoogleKEY.Text
                    MapReference.SaveGoogleAPItoFile(key)
                Catch ex As Exception

                End Try
            End If

            Try
                ' Resetting the angle and refreshing repaints the preview unrotated. The image
                ' saved next is BTN_Regen.Image, which the paint handler never modifies, so the
                ' file holds the source image whatever the angle.
                Txt_Angle.Text = 0
                'Download image and save to disk

                BTN_Regen.Refresh()
                mymap.DeleteTemporaryMapFile()

                ' This saves the unrotated source image. If no image was ever loaded, this throws
                ' and the message box shows the error. The full path is the one the reader below
                ' opens (GDI+ takes the path as given, without the file system's separator mapping).
                BTN_Regen.Image.Save(IO.Path.GetFullPath(MapReference.MapDirectory & MapReference.MapImageFileName))

                ' Reads the file back, so mymap.Img comes from the saved copy rather than from the
                ' picture box's own image.
                Dim fstr As IO.StreamReader = New IO.StreamReader(MapReference.MapDirectory & MapReference.MapImageFileName)

                Dim b As Bitmap = Bitmap.FromStream(fstr.BaseStream)
                fstr.Close()

                mymap.Img = b
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Try
                ' Errors while writing the start-map file are ignored.
                If OptWriteDefaultStart Then
                    mymap.SaveXMLFile(MapReference.StartMapFileLocation)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
#Region "variables"
    Dim gr As Graphics
    Dim mat As New Drawing2D.Matrix
    Dim im As Image
    ''' <summary>
    ''' Holds the last rotated and scaled render of the preview, rebuilt at the picture box's size
    ''' on each paint. Until the first paint it is a blank 101 by 11 bitmap, and that is what
    ''' Button_Generate_MapImage would save.
    ''' </summary>
    Dim Img As Bitmap = New Bitmap(101, 11)
    ''' <summary>
    ''' Text of the checked map-type radio button; it is passed to the Google image request and
    ''' stored as MapType.
    ''' </summary>
    Dim mapType As String

    ''' <summary>
    ''' Set True only by the buttons that accept the dialog; the constructor checks it after
    ''' ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean
    Public InitGmapsKey As String
    Dim currentContext As BufferedGraphicsContext
#End Region

    ''' <summary>
    ''' Copies the form into M, reading the same controls that Updatefrm fills.
    ''' SelectedItem.ToString needs a selected provider, and updateGMpproviders starts the list with
    ''' index 0 selected.
    ''' </summary>
    Private Sub GetFRM(ByRef M As MapReference)

        M.RefLatitude = Txt_Latitude.Text
        M.RefLongitude = Txt_Longitude.Text
        M.RefTheta = Txt_Angle.Text
        M.RefZoomLevel = Txt_Zoom.Text
        M.MapType = mapType
        M.RefX = Txt_Xref.Text
        M.RefY = TXT_Yref.Text
        M.MapSourceType = CBX_MAP_TYPE.SelectedIndex
        ' Marks the reference as holding a map whenever the form is read, including the throwaway
        ' copies made by the search and pixel handlers.
        M.MapExists = True

        M.Street = TXT_Address.Text
        M.City = TXT_City.Text
        M.State = TXT_STATE.Text
        M.zipCode = TXT_Zip.Text
        M.Country = TXT_Country.Text
        M.UsePaidGoogleKey = CHK_UsePaidAPI.Checked

        M.MapGetWidth = TXT_PixelWidth.Text
        M.MapGetHeight = TXT_PixelHeight.Text
        M.MapSourceType = CBX_MAP_TYPE.SelectedIndex

        M.MapProvider = CBX_Providers.SelectedItem.ToString
        M.EPSGCODE = CBX_ESPG.Text
    End Sub

    ''' <summary>
    ''' Reverse of GetFRM. It sets CBX_MAP_TYPE.SelectedIndex without the clamp the constructor
    ''' uses, so a MapSourceType beyond the list's last index throws here.
    ''' </summary>
    Private Sub Updatefrm(ByRef M As MapReference)
        Txt_Latitude.Text = M.RefLatitude
        Txt_Longitude.Text = M.RefLongitude
        Txt_Angle.Text = M.RefTheta
        Txt_Zoom.Text = M.RefZoomLevel
        mapType = M.MapType
        Txt_Xref.Text = M.RefX
        TXT_Yref.Text = M.RefY
        CBX_MAP_TYPE.SelectedIndex = M.MapSourceType

        If M.Street IsNot String.Empty Then TXT_Address.Text = M.Street
        If M.City IsNot String.Empty Then TXT_City.Text = M.City
        If M.zipCode IsNot String.Empty Then TXT_Zip.Text = M.zipCode
        If M.State IsNot String.Empty Then TXT_STATE.Text = M.State
        If M.Country IsNot String.Empty Then TXT_Country.Text = M.Country

        TXT_PixelHeight.Text = M.MapGetHeight
        TXT_PixelWidth.Text = M.MapGetWidth
        CHK_UsePaidAPI.Checked = M.UsePaidGoogleKey

        ' The preview is loaded from the saved file, and M.Img is used only as a sign that one
        ' exists. A missing or unreadable file leaves the picture box empty without an error.
        Try
            If M.Img IsNot Nothing Then
                Using fstr As IO.StreamReader = New IO.StreamReader(MapReference.MapDirectory & MapReference.MapImageFileName)
                    Dim b As Bitmap = Bitmap.FromStream(fstr.BaseStream)
                    BTN_Regen.Image = b
                End Using
            End If
        Catch ex As Exception

        End Try

        CBX_ESPG.Text = M.EPSGCODE
        ' InitGMAP reads the coordinate boxes just filled, so it must run after them.
        InitGMAP()
    End Sub

    ''' <summary>
    ''' Load fires when ShowDialog first shows the form, after the constructor. mapType therefore
    ''' becomes the Hybrid text even if Updatefrm set it from the saved reference.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mapType = Radio_Hybrid.Text
    End Sub

    Private Sub Button_Progress_Click(sender As Object, e As EventArgs) Handles Button_Progress.Click
        GetGoogleMapImg(UseGoogleMaps)
    End Sub
    ''' <summary>
    ''' Chooses the source used by GetGoogleMapImg and BTN_PassFreeToCoord. True means the Google
    ''' static image and the web browser URL, False the GMap.NET control; it starts False.
    ''' </summary>
    Dim UseGoogleMaps As Boolean = False

    ''' <summary>
    ''' Puts a new image in the preview box from one of two sources, then invalidates the box so the
    ''' paint handler redraws it with the current angle and scale. A null result keeps the previous
    ''' image.
    ''' </summary>
    Private Sub GetGoogleMapImg(OptUseGoogleMaps As Boolean)

        Dim latitude As String = Txt_Latitude.Text
        Dim longitude As String = Txt_Longitude.Text
        Dim zoom As String = Txt_Zoom.Text
        Dim angle As String = Txt_Angle.Text

        If OptUseGoogleMaps Then

            Dim mymap As New APIGoogle
            Dim apikey As String
            Dim bweight As Integer
            Dim bheight As Integer
            ' Only the paid option uses the key and the pixel boxes. Otherwise the request is
            ' fixed at 400 by 400 and apikey stays Nothing.
            If CHK_UsePaidAPI.Checked Then
                apikey = TXT_GoogleKEY.Text
                bweight = TXT_PixelHeight.Text
                bheight = TXT_PixelWidth.Text
            Else
                bweight = 400
                bheight = 400
            End If

            With BTN_Regen
                .SizeMode = PictureBoxSizeMode.Zoom
                Dim B As Image = mymap.GetMapImageURL(latitude, longitude, zoom, angle, mapType, bweight, bheight, apikey)
                If B IsNot Nothing Then
                    .Image = B
                    .Invalidate()

                End If
            End With
        Else
            ' The control is moved to the entered point and zoom, then captured as shown by
            ' ToImage, so the snapshot matches what the control renders at its current size.
            GMP.Position = New GMap.NET.PointLatLng(latitude, longitude)
            GMP.Zoom = zoom
            With BTN_Regen
                .SizeMode = PictureBoxSizeMode.Zoom
                Dim B As Image = GMP.ToImage
                If B IsNot Nothing Then
                    .Image = B
                    .Invalidate()
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' Draws the preview rotated by the angle box and scaled by the scale-factor box, leaving the
    ''' stored Image untouched. It also rebuilds Img, the copy Button_Generate_MapImage saves.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles BTN_Regen.Paint

        Dim bmp As Bitmap = BTN_Regen.Image
        Dim theta As Double
        Dim angle As Double
        Dim omega As Double

        If IsNothing(bmp) Then
            Exit Sub
        End If

        theta = Txt_Angle.Text
        ' Converts degrees to radians: for example, 30 becomes about 0.5236.
        theta = theta * Math.PI / 180

        omega = TXT_ScaleFactor.Text

        ' Centre of the form's client area, used only by the corner-point drawing below.
        Dim cx As Double = ClientSize.Width / 2    'center of client area in x
        Dim cy As Double = ClientSize.Height / 2   'center of client area in y
        Dim image_width As Double = bmp.Width
        Dim image_height As Double = bmp.Height
        Dim points(2) As PointF
        ' Upper-left, upper-right and lower-left corners of the scaled image centred on (cx, cy),
        ' the three points DrawImage takes to draw a parallelogram.
        points(0) = New PointF(cx - omega * image_width / 2, cy - omega * image_height / 2)
        points(1) = New PointF(cx + omega * image_width / 2, cy - omega * image_height / 2)
        points(2) = New PointF(cx - omega * image_width / 2, cy + omega * image_height / 2)

        Dim pxOff, pyOff As Integer

        ' Rotates each corner about the origin by theta. angle holds the old X because X is
        ' overwritten before Y is computed.
        For i As Integer = 0 To 2
            ' Rotate.
            angle = points(i).X
            points(i).X = points(i).X * Math.Cos(theta) + points(i).Y * Math.Sin(theta)
            points(i).Y = points(i).Y * Math.Cos(theta) - angle * Math.Sin(theta)
        Next

        pxOff = TXT_xPixelOff.Text
        pyOff = TXT_yPixelOff.Text

        Dim midx As Double, midy As Double
        ' The midpoint of the upper-right and lower-left corners is the rotated image's centre;
        ' shifting by (cx - midx, cy - midy) puts it back on (cx, cy).
        midx = points(2).X + (points(1).X - points(2).X) / 2
        midy = points(2).Y + (points(1).Y - points(2).Y) / 2
        For i As Integer = 0 To 2
            points(i).X = points(i).X + (cx - midx)
            points(i).Y = points(i).Y + (cy - midy)
        Next i
        e.Graphics.Clear(BTN_Regen.BackColor)

        e.Graphics.DrawImage(bmp, points)

        Dim gr As Graphics = e.Graphics
        ' Clears the surface again, so only the transform-based drawing that follows remains
        ' visible.
        gr.Clear(BTN_Regen.BackColor)

        ' Transforms are prepended, so the translation is applied before the scale.
        ' VisibleClipBounds is then in scaled units, and half its size times omega lands on the
        ' control centre. The pixel offsets are likewise multiplied by omega.
        gr.ScaleTransform(omega, omega)
        gr.TranslateTransform(gr.VisibleClipBounds.Width / 2 + pxOff, gr.VisibleClipBounds.Height / 2 + pyOff)
        Dim angle2 As Double
        ' Negates the angle in degrees: 30 gives -30. GDI+ turns positive angles clockwise on
        ' screen, so the image turns 30 degrees counter-clockwise.
        angle2 = theta * -(180.0 / Math.PI)
        gr.RotateTransform(angle2)
        ' Drawing at minus half the size puts the image centre on the translated origin. For
        ' example, omega 1, a 400 by 300 box, a 640 by 640 image and zero offsets place the image
        ' from (-120, -170) to (520, 470).
        gr.DrawImage(bmp, CSng((0 - bmp.Width) / 2), CSng((0 - bmp.Height) / 2))

        ' Img is replaced on every paint using the same transform at the box's size, but without
        ' the pixel offsets.
        Img.Dispose()
        Img = New Bitmap(BTN_Regen.Width, BTN_Regen.Height)
        Dim GRAPH As Graphics = Graphics.FromImage(Img)
        GRAPH.ScaleTransform(omega, omega)
        GRAPH.TranslateTransform(GRAPH.VisibleClipBounds.Width / 2, GRAPH.VisibleClipBounds.Height / 2)
        GRAPH.RotateTransform(angle2)
        GRAPH.DrawImage(bmp, CSng((0 - bmp.Width) / 2), CSng((0 - bmp.Height) / 2))
        GRAPH.Save()
        GRAPH.Dispose()

    End Sub

    Private Sub Button_Generate_MapImage_Click(sender As Object, e As EventArgs) Handles Button_Generate_MapImage.Click
        ' Saves whatever the last paint left in Img, so the file shows the angle and scale but not
        ' the pixel offsets.
        Img.Save(MapReference.MapDirectory & "image.png")
    End Sub

    ''' <summary>
    ''' Each radio handler runs on both checking and unchecking and writes its own text into
    ''' mapType.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_RoadMap.CheckedChanged
        mapType = Radio_RoadMap.Text
    End Sub

    Private Sub Radio_Satellite_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Satellite.CheckedChanged
        mapType = Radio_Satellite.Text
    End Sub

    Private Sub Radio_Hybrid_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Hybrid.CheckedChanged
        mapType = Radio_Hybrid.Text
    End Sub

    Private Sub Radio_Terrain_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Terrain.CheckedChanged
        mapType = Radio_Terrain.Text
    End Sub

#Region "PicWork"

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Forces a repaint so edited angle, scale and offset boxes take effect.
        BTN_Regen.Invalidate()

    End Sub


#End Region

    ''' <summary>
    ''' Hiding ends ShowDialog and returns control to the constructor with GetVals set.
    ''' </summary>
    Private Sub BTN_SetMap_Click(sender As Object, e As EventArgs) Handles BTN_SetMap.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Search_Click(sender As Object, e As EventArgs) Handles BTN_Search.Click

        Dim Addr As String
        Dim M As New MapReference
        Try
            GetFRM(M)

            ' The zip code is not part of the query. With an empty street, Addr starts as Nothing,
            ' the trim below removes only the comma and a leading space remains. If every field is
            ' empty, StartsWith throws and the Catch shows the error.
            If TXT_Address.Text <> "" Then
                Addr = TXT_Address.Text
            End If

            If TXT_City.Text <> "" Then
                Addr = Addr & ", " & TXT_City.Text
            End If

            If TXT_STATE.Text <> "" Then
                Addr = Addr & ", " & TXT_STATE.Text
            End If

            If TXT_Country.Text <> "" Then
                Addr = Addr & ", " & TXT_Country.Text
            End If

            ' Example: with an empty street, city Paris and country France, the address is ",
            ' Paris, France", trimmed to " Paris, France".
            If Addr.StartsWith(", ") Then Addr = Addr.TrimStart(",")

            ' Geocodes with GMap.NET's OpenStreetMap provider whichever provider the map displays.
            ' On any status other than OK, the map stays where it is.
            Dim opl As GeocodingProvider = GMapProviders.OpenStreetMap
            Dim st As GeoCoderStatusCode
            Dim Pnt As Object = opl.GetPoint(Addr, st)
            If st = GeoCoderStatusCode.OK Then
                GMP.Position = Pnt
                GMP.Zoom = 18
                GMP.Refresh()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Carries a location from the live-map tab into the coordinate fields and the preview, then
    ''' returns to the first tab.
    ''' </summary>
    Private Sub BTN_PassFreeToCoord_Click(sender As Object, e As EventArgs) Handles BTN_PassFreeToCoord.Click

        Dim M As New MapReference
        If UseGoogleMaps Then

            Dim url As String
            ' In Google mode the location comes from the URL shown in the WEBB browser. Nothing
            ' changes if ResolveGoogleMapURL cannot resolve it.
            url = WEBB.Url.ToString
            Dim URL1 As String = url
            If M.ResolveGoogleMapURL(URL1) Then
                Txt_Latitude.Text = M.RefLatitude
                Txt_Longitude.Text = M.RefLongitude
                Txt_Zoom.Text = M.RefZoomLevel

                GetGoogleMapImg(True)
                TabControl1.SelectTab(0)
                TabPage1.Select()
                InitGMAP()
            End If

        Else
            ' Otherwise the map control's centre and zoom are copied, and the snapshot is taken
            ' before the tab switch, while the map tab is still selected.
            Txt_Latitude.Text = GMP.Position.Lat
            Txt_Longitude.Text = GMP.Position.Lng
            Txt_Zoom.Text = GMP.Zoom
            ' Index 1 is the value that makes the constructor reopen the live-map tab next time.
            CBX_MAP_TYPE.SelectedIndex = 1      'call online service
            GetGoogleMapImg(False)
            TabControl1.SelectTab(0)
            TabPage1.Select()

        End If

        If GetOnPass Then
            GetVals = True
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' When True, passing coordinates also accepts the dialog, as BTN_SetMap does; it starts False.
    ''' </summary>
    Dim GetOnPass As Boolean

    Private Sub CHK_UseFreeAPI_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePaidAPI.CheckedChanged
        ' The key and pixel-size boxes are editable only with the paid option on, matching
        ' GetGoogleMapImg, which reads them only then.
        GRB_PixelSize.Enabled = CHK_UsePaidAPI.Checked
        TXT_GoogleKEY.Enabled = CHK_UsePaidAPI.Checked
    End Sub

    ''' <summary>
    ''' Click is raised after the box toggles, so Checked is the new state. Only the 400 values are
    ''' raised to 1920 by 1080; other sizes are kept.
    ''' </summary>
    Private Sub CHK_UseFreeAPI_Click(sender As Object, e As EventArgs) Handles CHK_UsePaidAPI.Click
        If CHK_UsePaidAPI.Checked Then
            If TXT_PixelWidth.Text = "400" Then
                TXT_PixelWidth.Text = 1920
            End If
            If TXT_PixelHeight.Text = "400" Then
                TXT_PixelHeight.Text = 1080
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts a click on the preview to coordinates. It places the image centred at its native
    ''' size, passes 1 as the last argument and does not read the angle box.
    ''' </summary>
    Private Sub ImgClick(sender As Object, e As MouseEventArgs) Handles BTN_Regen.Click

        Dim M As New MapReference
        GetFRM(M)

        If BTN_Regen.Image Is Nothing Then Exit Sub

        ' Assigning to Integer rounds halves to even: an 801 by 601 box with a 640 by 640 image
        ' gives 80.5 and -19.5, stored as 80 and -20.
        Dim imgOrigX As Integer = BTN_Regen.Width / 2 - BTN_Regen.Image.Width / 2
        Dim imgOrigy As Integer = BTN_Regen.Height / 2 - BTN_Regen.Image.Height / 2
        Dim xOff As Integer = TXT_xPixelOff.Text
        Dim yoff As Integer = TXT_yPixelOff.Text


        Dim Dpt As Dpoint = M.GetLatLongFromPixel(e.X, e.Y, imgOrigX, imgOrigy, BTN_Regen.Image.Width, BTN_Regen.Image.Height, xOff, yoff, 1)
        LAB_LAT.Text = "Long: " & Math.Round(Dpt.Y, 7)
        LAB_LONG.Text = "Lat: " & Math.Round(Dpt.X, 7)

        ' Dpt.X goes to latitude and Dpt.Y to longitude.
        Txt_Latitude.Text = Math.Round(Dpt.X, 7)
        Txt_Longitude.Text = Math.Round(Dpt.Y, 7)
    End Sub

    ''' <summary>
    ''' Does the same conversion as ImgClick on every mouse move, updating only the labels; GetFRM
    ''' runs on each move.
    ''' </summary>
    Private Sub ImgMoveMove(sender As Object, e As MouseEventArgs) Handles BTN_Regen.MouseMove

        Dim M As New MapReference
        GetFRM(M)

        If BTN_Regen.Image Is Nothing Then Exit Sub

        Dim imgOrigX As Integer = BTN_Regen.Width / 2 - BTN_Regen.Image.Width / 2
        Dim imgOrigy As Integer = BTN_Regen.Height / 2 - BTN_Regen.Image.Height / 2
        Dim xOff As Integer = TXT_xPixelOff.Text
        Dim yoff As Integer = TXT_yPixelOff.Text


        Dim Dpt As Dpoint = M.GetLatLongFromPixel(e.X, e.Y, imgOrigX, imgOrigy, BTN_Regen.Image.Width, BTN_Regen.Image.Height, xOff, yoff, 1)
        LAB_LAT.Text = "Long: " & Math.Round(Dpt.Y, 7)
        LAB_LONG.Text = "Lat: " & Math.Round(Dpt.X, 7)
    End Sub

    ''' <summary>
    ''' Points the map control at the coordinate boxes at zoom 18, whatever the zoom box holds.
    ''' Index 0 of the provider list is set directly; other entries are looked up by their text,
    ''' which matches GMap.NET provider names.
    ''' </summary>
    Private Sub InitGMAP()

        GMP.DragButton = MouseButtons.Left

        ' set our provider as first
        GMP.MapProvider = GMapProviders.GoogleMap
        If CBX_Providers.SelectedIndex > 0 Then GMP.MapProvider = GMapProviders.TryGetProvider(CBX_Providers.Text)

        GMP.MaxZoom = 100
        GMP.MinZoom = 1

        GMP.Zoom = 18

        ' A box holding exactly "0" is replaced by a fixed position. Any other text, including an
        ' empty box, goes straight to the Double conversion below.
        If Txt_Latitude.Text = "0" Then Txt_Latitude.Text = "40.6892494"
        If Txt_Longitude.Text = "0" Then Txt_Longitude.Text = "-74.0445363521576"

        Dim Latvalue As Double = Txt_Latitude.Text
        Dim Longvalue As Double = Txt_Longitude.Text

        GMP.Position = New PointLatLng(Latvalue, Longvalue)

    End Sub

    ''' <summary>
    ''' Moves the map to an address through MapReference.GoogleAddressToLatLong and writes the
    ''' result into the coordinate boxes. The key is sent only when the paid option is on.
    ''' </summary>
    Private Sub InitGMAPbyAddress(ByRef addressToMove As String)

        GMP.DragButton = MouseButtons.Left

        ' set our provider as first
        GMP.MapProvider = GMapProviders.GoogleMap
        If CBX_Providers.SelectedIndex > 0 Then GMP.MapProvider = GMapProviders.TryGetProvider(CBX_Providers.Text)

        GMP.MaxZoom = 100
        GMP.MinZoom = 1

        GMP.Zoom = 18

        ' The access mode belongs to the shared GMaps instance, so it applies to every map control
        ' in the process, not just GMP.
        GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerOnly

        Dim Latvalue, Longvalue As Double
        Dim APIkey As Object = TXT_GoogleKEY.Text
        If CHK_UsePaidAPI.Checked = False Then APIkey = ""
        If MapReference.GoogleAddressToLatLong(addressToMove, Latvalue, Longvalue, APIkey) Then

            GMP.Position = New PointLatLng(Latvalue, Longvalue)
            Txt_Latitude.Text = GMP.Position.Lat
            Txt_Longitude.Text = GMP.Position.Lng

        Else

            ' When the lookup fails, the control's own SetPositionByKeywords is tried after the
            ' message, and the coordinate boxes are not updated.
            MsgBox("Address not found or Google maps APIK key not licensed", MsgBoxStyle.OkOnly, MyProgName + ":  Transform address to Longitude and Latitude")

            GMP.SetPositionByKeywords(addressToMove)
        End If
    End Sub

    ''' <summary>
    ''' Takes the position from a reference. It falls back to a fixed point only when both
    ''' coordinates are zero, and that latitude differs slightly from the parameterless version's.
    ''' </summary>
    Private Sub InitGMAP(ByRef M As MapReference)

        GMP.DragButton = MouseButtons.Left

        ' set our provider as first
        GMP.MapProvider = GMapProviders.GoogleMap
        If CBX_Providers.SelectedIndex > 0 Then GMP.MapProvider = GMapProviders.TryGetProvider(CBX_Providers.Text)

        Dim latitude As Double = M.RefLatitude
        Dim longitude As Double = M.RefLongitude

        If latitude = 0 And longitude = 0 Then
            latitude = 40.6893351226806
            longitude = -74.0445363521576
        End If

        GMP.MaxZoom = 100
        GMP.MinZoom = 1

        GMP.Zoom = 18

        GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerOnly

        GMP.Position = New GMap.NET.PointLatLng(latitude, longitude)

    End Sub

    ''' <summary>
    ''' The three names match GMap.NET provider names, so TryGetProvider can find them by text.
    ''' Selecting index 0 raises SelectedIndexChanged and therefore runs RefreshGMAPType.
    ''' </summary>
    Private Sub updateGMpproviders(ByRef d As ComboBox)
        d.BeginUpdate()
        ' update type combo
        d.Items.Clear()
        d.Items.Add("GoogleMap")
        d.Items.Add("GoogleSatelliteMap")
        d.Items.Add("GoogleTerrainMap")
        d.SelectedIndex = 0
        d.EndUpdate()
    End Sub

    ''' <summary>
    ''' Switches provider but keeps the current centre, which is read before the change and
    ''' reapplied after it.
    ''' </summary>
    Private Sub RefreshGMAPType()

        If CBX_Providers.SelectedIndex < 0 Then Exit Sub
        Dim Latvalue As Double = GMP.Position.Lat
        Dim Longvalue As Double = GMP.Position.Lng

        ' set our provider as first
        GMP.MapProvider = GMapProviders.GoogleMap
        If CBX_Providers.SelectedIndex > 0 Then GMP.MapProvider = GMapProviders.TryGetProvider(CBX_Providers.Text)

        GMP.Position = New PointLatLng(Latvalue, Longvalue)
    End Sub

    Private Sub CBX_Providers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Providers.SelectedIndexChanged
        RefreshGMAPType()
    End Sub

    ''' <summary>
    ''' Shows the map's centre, not the pointer position; during a drag the centre moves, so the
    ''' labels follow it.
    ''' </summary>
    Private Sub GMP_MouseMove(sender As Object, e As MouseEventArgs) Handles GMP.MouseMove
        LAT_2.Text = GMP.Position.Lat
        LONG_2.Text = GMP.Position.Lng
    End Sub

    Private isDraw As Boolean
    ''' <summary>
    ''' Toggles the overlay line and repaints the map, so GMapCtrl_Paint draws or omits it.
    ''' </summary>
    Private Sub btnDrawGDI_Click(sender As System.Object, e As System.EventArgs) Handles btndrd.Click

        isDraw = Not isDraw

        GMP.Invalidate()

    End Sub

    ''' <summary>
    ''' Fixed end points of the overlay line.
    ''' </summary>
    Dim _lat1 As Double = 42.1602677
    Dim _lng1 As Double = -79.957079
    Dim _lat2 As Double = 44.1602677
    Dim _lng2 As Double = -77.957079

    Private Sub GMapCtrl_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles GMP.Paint

        If isDraw Then
            Dim g As Graphics = e.Graphics
            DrawLine(g, _lat1, _lng1, _lat2, _lng2)
        End If

    End Sub


    ''' <summary>
    ''' Projects both points to control pixels at the current position and zoom, so the line stays
    ''' on the same ground as the map pans. The pen is disposed after one use.
    ''' </summary>
    Private Sub DrawLine(g As Graphics, lat1 As Double, lng1 As Double, lat2 As Double, lng2 As Double)

        Dim p1 As Object = GMP.FromLatLngToLocal(New PointLatLng(lat1, lng1))
        Dim p2 As Object = GMP.FromLatLngToLocal(New PointLatLng(lat2, lng2))

        Dim p As Pen = New Pen(Color.Red, 3)

        g.DrawLine(p, p1.X, p1.Y, p2.X, p2.Y)
        p.Dispose()

    End Sub

    Private Sub BTN_ESPG_Click(sender As Object, e As EventArgs) Handles BTN_ESPG.Click

    End Sub

    Private Sub UpdateEPSGcodesBox(ByRef c As ComboBox)
    End Sub


End Class
End Namespace
