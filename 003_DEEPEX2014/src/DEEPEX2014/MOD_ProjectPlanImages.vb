' Keeps georeferenced plan images, each tying a pixel reference point to world coordinates, with a
' scale in meters per pixel and an anticlockwise rotation. DrawImages paints the visible ones onto
' a Graphics by building, per image, a rotate, scale and translate matrix from the GraphSetting's
' Xmin, Ymax, ScaleX and ScaleY. Lists are written as PlanImageData elements through WriteToXML
' and restored through ReadXML, which also loads each bitmap from ImgName. For relative names
' ReadXML uses the shared PlanImageDirectory, so that directory must be set before reading.
Imports System.Xml
Namespace DEEPEX2014
Module MOD_ProjectPlanImages

    Public PlanImages As New List(Of ProjectPlanImage)
    Public Class ProjectPlanImage
        Public Name As String
        Public RefX As Double  'COORDINATES i.e. xKM AND yKM OF THE PLAN IMAGE REFERENCE POINT IN THE IMAGE LOCAL XY SYSTEM 
        Public RefY As Double
        Public RefPX As Integer  'PIXEL COORDINATES i.e. px AND py OF THE IMAGE REFERENCE POINT
        Public RefPY As Integer
        Public Scale As Double   'meters per Pixel (i.e. Pixel resolution of the image)
        Public Rotation As Double 'ANTICLOCKWISE ROTATION IN DEGREES
        Public ImgName As String      'machine independent FileName to an image file (i.e. .jpg .tif bmp .gif .png...). This should be a relative path if possible in order to avoid linux vs. windows incompatibility  
        Public UseAbsoluteFilePath As Boolean = True ' if true, the ImgName property holds the Absolute path, if false, uses the Root path stored in the PlanImageDirectory
        Public IsVisible As Boolean = True
        Public Img As System.Drawing.Bitmap     ' the image itself.
        ''' <summary>
        ''' Joined to the short file name by plain concatenation, so it must end with a path
        ''' separator to form a valid path.
        ''' </summary>
        Public Shared PlanImageDirectory As String

        Public Sub New()

        End Sub
        Public Sub New(ByRef MyName As String)
            Name = MyName
        End Sub
        ''' <summary>
        ''' Replaces the caller's reference with a new object and clones the bitmap, so the copy
        ''' owns its own image. A source without an image yields a hidden copy.
        ''' </summary>
        Public Sub CopyTo(ByRef P2 As ProjectPlanImage)
            P2 = New ProjectPlanImage
            P2.Name = Name
            P2.RefY = RefY
            P2.RefX = RefX
            P2.RefPX = RefPX
            P2.RefPY = RefPY
            P2.Scale = Scale
            P2.Rotation = Rotation
            P2.IsVisible = IsVisible
            P2.ImgName = ImgName
            If (Img IsNot Nothing) Then
                P2.Img = CType(Img.Clone, System.Drawing.Bitmap)
            Else
                P2.IsVisible = False
            End If
            P2.UseAbsoluteFilePath = UseAbsoluteFilePath
        End Sub



        ''' <summary>
        ''' Draws the passed bitmap, not necessarily Img, so that the reference pixel lands on RefX,
        ''' RefY in world coordinates. It does nothing when the bitmap is missing or Scale is zero.
        ''' </summary>
        Public Sub DrawImage(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef AlphaLevel As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef img As System.Drawing.Bitmap)
            Dim MyImg As Bitmap = img
            If IsNothing(MyImg) Then Exit Sub
            Dim Beta As Double = CDbl(Rotation)
            Beta = Rotation * Math.PI / 180.0
            Dim Imgscale As Double = Scale   'm/pix
            If Imgscale = 0 Then Exit Sub

            'COMPUTES PIXEL SCALE OF THE SCREEN
            Dim px, py As Integer
            Dim ScX, ScY As Double
            ' Screen pixels per image pixel: ScaleX times meters per image pixel, e.g. ScaleX 2
            ' px/m and Scale 0.5 m/pix give 1.
            ScX = MyG.ScaleX / (1 / Imgscale)
            ScY = MyG.ScaleY / (1 / Imgscale)
            Dim Mat As New System.Drawing.Drawing2D.Matrix
            Dim OriginXPixel As Double = MyImg.Width / 2.0
            Dim OriginYPixel As Double = MyImg.Height / 2.0

            ' Offset from the reference pixel to the image center in image pixels, whose rows grow
            ' downward.
            Dim RefPpxX As Double = MyImg.Width / 2.0 - RefPX
            Dim RefPpxY As Double = MyImg.Height / 2.0 - RefPY

            ' World point of the image center, its offset turned by Rotation: unrotated, width 200,
            ' RefPX 40 gives 60 px; at Scale 0.5 and RefX 100 that is 130.
            Dim LocWX As Double = (RefPpxX * Math.Cos(Beta) + RefPpxY * Math.Sin(Beta)) * Scale + RefX
            ' The sine and cosine terms mirror LocWX with the y part negated, because image rows
            ' grow downward while world Y grows upward.
            Dim LocWY As Double = RefY + (RefPpxX * Math.Sin(Beta) - RefPpxY * Math.Cos(Beta)) * Scale
            ' World center to screen, with Y measured down from Ymax, minus half the scaled image
            ' size, so that after rotating about the center and scaling, the center lands on that
            ' screen point. For example, Xo 0, LocWX 130, Xmin 100, ScaleX 2, ScX 1 and width 200
            ' give px -40 and a center at 60.
            px = CInt(Xo + (LocWX - MyG.Xmin) * MyG.ScaleX - ScX * MyImg.Width / 2)
            py = CInt(Yo + (MyG.Ymax - LocWY) * MyG.ScaleY - ScY * MyImg.Height / 2)

            ' The current transform is saved and later restored; Mat replaces it rather than
            ' composing with it, so any transform already on gr does not apply to the image.
            Dim gt As System.Drawing.Drawing2D.Matrix = gr.Transform
            ' The angle is negated because GDI+ angles turn clockwise on a y-down screen, while
            ' Rotation is anticlockwise.
            Mat.RotateAt(CSng(-Rotation), New Point(CInt(OriginXPixel), CInt(OriginYPixel)), System.Drawing.Drawing2D.MatrixOrder.Append)
            Mat.Scale(CSng(ScX), CSng(ScY), System.Drawing.Drawing2D.MatrixOrder.Append)
            Mat.Translate(px, py, System.Drawing.Drawing2D.MatrixOrder.Append)
            gr.Transform = Mat
            gr.DrawImage(MyImg, 0, 0)
            gr.Transform = gt
            Mat.Dispose()
            gt.Dispose()
        End Sub
        ''' <summary>
        ''' Visible images are drawn in list order, so later ones paint over earlier ones.
        ''' </summary>
        Public Shared Sub DrawImages(ByRef PL As List(Of ProjectPlanImage), ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef AlphaLevel As Double, ByRef Xo As Integer, ByRef Yo As Integer)
            For Each MyImg As ProjectPlanImage In PL
                If (MyImg.IsVisible = True) Then
                    MyImg.DrawImage(gr, MyG, AlphaLevel, Xo, Yo, MyImg.Img)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Wraps every image in a PlanImagesData root. Any exception yields an empty string instead
        ''' of partial XML.
        ''' </summary>
        Public Shared Function writeToXMLString(ByRef P1 As List(Of ProjectPlanImage)) As String
            Dim content As New System.Text.StringBuilder()
            Try
                Dim settings As New XmlWriterSettings
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New System.Text.UTF8Encoding()
                Dim xml_writer As System.Xml.XmlWriter = XmlWriter.Create(content, settings)

                xml_writer.WriteStartElement("PlanImagesData")
                xml_writer.WriteAttributeString("ID", "PLANS")
                For Each CM As ProjectPlanImage In P1
                    CM.WriteToXML(xml_writer, "PLANIMAGE")
                Next
                xml_writer.WriteEndElement()

                xml_writer.Flush()
                xml_writer.Close()

            Catch ex As Exception
                Return ""
            End Try
            Return content.ToString
        End Function

        ''' <summary>
        ''' Reads the layout produced by writeToXMLString. P is cleared first, so after a failure it
        ''' may hold the images read before the error. Parse errors and bad numeric or boolean text
        ''' both make it return False.
        ''' </summary>
        Public Shared Function readTrainsXMLString(ByRef xml As String, ByRef P As List(Of ProjectPlanImage)) As Boolean
            P.Clear()
            Try
                ' Create an XmlReader
                Dim reader As XmlReader = XmlReader.Create(New IO.StringReader(xml))

                ' Load the XmlReader into an XmlDocument, 
                ' starting reading from the "current" node.
                Dim doc As New XmlDocument()
                doc.Load(reader)
                ' Only a root element named PlanImagesData is matched; any other root yields an
                ' empty list and True.
                Dim MyNodes As XmlNodeList = doc.SelectNodes("/PlanImagesData")
                For Each N1 As XmlNode In MyNodes

                    Select Case N1.LocalName
                        Case "PlanImagesData"
                            For Each N2 As XmlNode In N1.ChildNodes
                                Select Case N2.LocalName
                                    Case "PlanImageData"
                                        Dim PIm As New ProjectPlanImage
                                        PIm.ReadXML(N2)
                                        P.Add(PIm)
                                End Select
                            Next

                    End Select
                Next

                '' CLOSE THE XML READER.
                reader.Close()
            Catch ex As System.Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' Writes the list under a caller-chosen element name, passing a zero-based running index
        ''' for each image.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef P As List(Of ProjectPlanImage))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "PLAN")
            Dim PN As Integer = -1
            For Each N3 As ProjectPlanImage In P
                PN += 1
                N3.WriteToXML(wn, PN)
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of an element written by WriteXMLlist and ignores nodes not
        ''' named PlanImageData. There is no Try, so conversion errors from ReadXML reach the
        ''' caller.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef P As List(Of ProjectPlanImage))
            P.Clear()
            For Each N2 As XmlNode In wn
                Select Case N2.LocalName
                    Case "PlanImageData"
                        Dim cm As New ProjectPlanImage
                        cm.ReadXML(N2)
                        P.Add(cm)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Numbers and booleans are written with CStr and read back with CDbl, CInt and CBool, all
        ''' of which follow the current culture, so a file round-trips only under a culture with the
        ''' same decimal separator.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, Optional ByRef ID As String = "PLANIMAGE")
            w.WriteStartElement("PlanImageData")
            w.WriteAttributeString("ID", "PLANIMAGE")
            w.WriteElementString("IsVisible", CStr(IsVisible))
            w.WriteElementString("Name", Name)
            w.WriteElementString("RefX", CStr(RefX))
            w.WriteElementString("RefY", CStr(RefY))
            w.WriteElementString("RefPX", CStr(RefPX))
            w.WriteElementString("RefPY", CStr(RefPY))
            w.WriteElementString("Scale", CStr(Scale))
            w.WriteElementString("Rotation", CStr(Rotation))
            w.WriteElementString("IsVisible", CStr(IsVisible))
            w.WriteElementString("ImgName", ImgName)
            w.WriteElementString("UseAbsoluteFilePath", CStr(UseAbsoluteFilePath))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Does nothing when no image is loaded.
        ''' </summary>
        Public Sub WriteImage(ByRef TargetFileName As String)
            If (Img IsNot Nothing) Then Img.Save(TargetFileName)
        End Sub
        ''' <summary>
        ''' Child elements may come in any order. Unknown ones are ignored, missing ones keep their
        ''' current values, and text that fails to convert throws. If the resolved file does not
        ''' exist, Img stays as it was while IsVisible is still taken from the XML; DrawImage skips
        ''' a missing bitmap.
        ''' </summary>
        Public Sub ReadXML(ByRef x2 As XmlNode)
            For Each x3 As XmlNode In x2.ChildNodes
                Select Case x3.LocalName
                    Case "Name" : Name = x3.InnerText
                    Case "Rotation" : Rotation = CDbl(x3.InnerText)
                    Case "IsVisible" : IsVisible = CBool(x3.InnerText)
                    Case "RefX" : RefX = CDbl(x3.InnerText)
                    Case "RefY" : RefY = CDbl(x3.InnerText)
                    Case "RefPX" : RefPX = CInt((x3.InnerText))
                    Case "RefPY" : RefPY = CInt((x3.InnerText))
                    Case "Scale" : Scale = CDbl(x3.InnerText)
                    Case "ImgName" : ImgName = x3.InnerText
                    Case "UseAbsoluteFilePath" : UseAbsoluteFilePath = CBool(x3.InnerText)
                End Select
            Next
            Dim f As String = ImgName
            If (UseAbsoluteFilePath = False) Then
                ' A relative entry keeps only its last backslash-separated segment and looks for
                ' it in PlanImageDirectory.
                Dim Sfn As String = GetShortFileName()
                f = PlanImageDirectory + Sfn
            End If
            If My.Computer.FileSystem.FileExists(f) Then Img = CType(System.Drawing.Image.FromFile(f), System.Drawing.Bitmap)

        End Sub
        ''' <summary>
        ''' Returns the text after the last backslash, e.g. "plans\site\a.png" gives "a.png". Names
        ''' split with forward slashes come back whole.
        ''' </summary>
        Public Function GetShortFileName() As String
            Dim str As String = ImgName
            Dim ss As String() = ImgName.Split("\"c)
            If IsNothing(ss) Then Return str
            str = ss(ss.GetUpperBound(0))
            Return str
        End Function

    End Class
End Module
End Namespace
