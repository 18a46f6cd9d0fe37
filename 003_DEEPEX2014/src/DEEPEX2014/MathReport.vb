' Turns equations written as small XML strings into bitmaps, and can also write those bitmaps as
' JPEG files beside an HTML page that shows them in order. Each produceMathReport overload flushes
' the old images, then handles each string in turn. xmlMathRead parses the string into the shared
' mathRow and arranges it, the row's width and height size a padded bitmap, and a renderMath
' overload draws the row onto it. The module-level lists and mathRow are shared state, so a string
' must be read before its row is measured or rendered, and each new read replaces the previous
' row.
Imports System.IO
Imports System.Xml

Namespace DEEPEX2014
Module MathReport

    ''' <summary>
    ''' Holds only the row from the most recent xmlMathRead. Sizing and rendering read it right
    ''' after each parse, so every call of xmlMathRead replaces what they see.
    ''' </summary>
    Public mathRow As mRow
    ''' <summary>
    ''' Images from the parameterless produceMathReport in parse order. saveImages() writes them and
    ''' numbers them from 1.
    ''' </summary>
    Public mathImg As New List(Of Image)
    ''' <summary>
    ''' Queue of equation strings filled by mathAddRow and mathReportTest, and read by the
    ''' parameterless produceMathReport.
    ''' </summary>
    Public mathXml As New List(Of String)
    Public mathImgDump As New Bitmap(20, 20)

    Public normalFont As New Font(FontFamily.GenericSerif, 12)
    Public smallFont As New Font(FontFamily.GenericSerif, 8)
    Public rootFont As New Font(FontFamily.GenericSerif, 42)
    '' math functions

    Public Sub setMathFont(fn As Font)
        ' Derives all three fonts from one font. For size 12 this gives normal 12, small 10 and
        ' root 32 (12 + 20). For size 16 it gives 16, 14 and 48 (16 + 32).
        Dim myFont As FontFamily = fn.FontFamily
        Dim myFontSize As Object = fn.Size
        normalFont = New Font(myFont, myFontSize)
        smallFont = New Font(myFont, myFontSize - 2)
        ' Larger base fonts get a bigger jump for the root font, so the root sign keeps pace with
        ' taller rows.
        If normalFont.Size < 14 Then
            rootFont = New Font(myFont, myFontSize + 20)
        Else
            rootFont = New Font(myFont, myFontSize + 32)
        End If
    End Sub

    Public Sub mathClear()

    End Sub

    ''' <summary>
    ''' Queues two sample rows, each two fractions joined by a '+' group. The first fraction has
    ''' r='1', so it is drawn with the root sign and overbar; the rows differ in the last fraction's
    ''' r value and first number.
    ''' </summary>
    Public Sub mathReportTest()
        mathAddRow("<row><f r='1'><n><x v='55'/><e v='2'/><x v='+'/><x v='55'/></n><d><x v='sin(5x)'/></d></f><c><x v='+'/></c><f r='0'><n><x v='55'/><e v='2'/><x v='+'/><x v='55'/></n><d><x v='sin(5x)'/></d></f></row>")
        mathAddRow("<row><f r='1'><n><x v='55'/><e v='2'/><x v='+'/><x v='55'/></n><d><x v='sin(5x)'/></d></f><c><x v='+'/></c><f r='1'><n><x v='35'/><e v='2'/><x v='+'/><x v='55'/></n><d><x v='sin(5x)'/></d></f></row>")
    End Sub

    Public Sub mathAddRow(_inp As String)
        mathXml.Add(_inp)
    End Sub

    ''' <summary>
    ''' Adds to a caller's list instead of the module queue, for use with the list-taking
    ''' produceMathReport overloads.
    ''' </summary>
    Public Sub mathAddRow(ByRef mymath As List(Of String), _inp As String)
        mymath.Add(_inp)
    End Sub

    ''' <summary>
    ''' Renders every queued string into mathImg, then writes them all to the tmp folder.
    ''' </summary>
    Public Sub produceMathReport()
        FlushMathImages()
        For a As Integer = 0 To mathXml.Count - 1
            Try
                xmlMathRead(mathXml(a))
                ' Both are called before mathRow.w and mathRow.h are read below.
                mathRow.getWidth()
                mathRow.getHeight()
                ' The bitmap is 50 px wider and 20 px taller than the row, e.g. a 200 x 40 row
                ' gives a 250 x 60 image.
                Dim tmp As New Bitmap(mathRow.w + 50, mathRow.h + 20)
                ' The image is added before rendering because renderMath finds its target by
                ' index, as the last entry of mathImg.
                mathImg.Add(tmp)
                renderMath(mathImg.Count - 1)
            Catch ex As Exception
                ' A failing string is reported and skipped, and the loop goes on. After such a
                ' failure, image numbers no longer match positions in mathXml.
                MsgBox(ex.ToString & vbCrLf & mathXml(a), MsgBoxStyle.OkOnly, "Error: Error writing math equation " & a)
            End Try
        Next
        saveImages()
    End Sub

    ''' <summary>
    ''' Same pipeline on the caller's lists, without writing files. The image list is created if the
    ''' caller passes Nothing.
    ''' </summary>
    Public Sub produceMathReport(ByRef myMathXML As List(Of String), ByRef myMathImg As List(Of Image))
        ' Runs before the Nothing check; this overload's Try absorbs the error a Nothing list
        ' raises.
        FlushMathImages(myMathImg)
        If myMathImg Is Nothing Then
            myMathImg = New List(Of Image)
        End If
        For a As Integer = 0 To myMathXML.Count - 1
            Try
                xmlMathRead(myMathXML(a).ToString)
                Dim myW As Integer = mathRow.getWidth()
                Dim myH As Integer = mathRow.getHeight()
                Dim tmp As New Bitmap(myW + 50, myH + 20)
                ' Drawing happens before the image is added, so a string that fails to render
                ' leaves no image in the list.
                renderMath(mathRow, tmp)
                myMathImg.Add(tmp)
            Catch ex As Exception
                MsgBox(ex.ToString & vbCrLf & myMathXML(a), MsgBoxStyle.OkOnly, "Error: Error writing math equation " & a)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Renders one string into one image. If anything throws, the caller's image is left as it was
    ''' and the error is shown.
    ''' </summary>
    Public Sub produceMathReportEquation(ByRef myMathXMLEq As String, ByRef myMathImg As Image)
        Dim a As Integer
        Try
            xmlMathRead(myMathXMLEq.ToString)
            Dim myW As Integer = mathRow.getWidth()
            Dim myH As Integer = mathRow.getHeight()
            Dim tmp As New Bitmap(myW + 50, myH + 20)
            renderMath(mathRow, tmp)
            myMathImg = tmp
        Catch ex As Exception
            MsgBox(ex.ToString & vbCrLf & myMathXMLEq, MsgBoxStyle.OkOnly, "Error: Error writing math equation " & a)
        End Try
    End Sub

    ''' <summary>
    ''' List pipeline as above, but the images are also written to MyDIR, with the HTML page named
    ''' MyFname.
    ''' </summary>
    Public Sub produceMathReport(ByRef myMathXML As List(Of String), ByRef myMathImg As List(Of Image), ByRef MyDIR As String, ByRef MyFname As String)
        FlushMathImages(myMathImg)
        If myMathImg Is Nothing Then
            myMathImg = New List(Of Image)
        End If
        For a As Integer = 0 To myMathXML.Count - 1
            Try
                xmlMathRead(myMathXML(a).ToString)
                mathRow.getWidth()
                mathRow.getHeight()
                Dim tmp As New Bitmap(mathRow.w + 50, mathRow.h + 20)
                myMathImg.Add(tmp)
                renderMath(myMathImg.Count - 1, mathRow, myMathImg)
            Catch ex As Exception
                MsgBox(ex.ToString & vbCrLf & myMathXML(a), MsgBoxStyle.OkOnly, "Error: Error writing math equation " & a)
            End Try
        Next
        saveImages(MyDIR, MyFname, myMathImg)
    End Sub

    ''' <summary>
    ''' Walks the XML node by node, building an mRow of mFrac groups. xNum routes each x, s and e
    ''' value to the current group's numerator or denominator, and the group is added to the row
    ''' when its element closes.
    ''' </summary>
    Private Sub xmlMathRead(_xmlString)
        ' The parameter has no type, so it arrives as Object and CStr turns it into the text to
        ' parse.
        Dim xr As XmlReader = XmlReader.Create(New StringReader(CStr(_xmlString)))
        Dim rw As mRow = Nothing
        Dim frac As mFrac = Nothing
        Dim xNum As Boolean = True
        While (xr.Read())
            If xr.NodeType = XmlNodeType.Element Then
            ElseIf xr.NodeType = XmlNodeType.EndElement Then
            ElseIf xr.NodeType = XmlNodeType.Text Then
            End If
            If xr.Name = "row" Then
                If xr.NodeType = XmlNodeType.Element Then
                    rw = New mRow
                Else
                    ' The row becomes visible to the rest of the module only when </row> is
                    ' reached.
                    mathRow = rw
                End If
            ElseIf xr.Name = "rt" Then
                ' An rt group starts in numerator mode with its numerator marked as a root.
                If xr.NodeType = XmlNodeType.Element Then
                    frac = New mFrac
                    xNum = True
                    frac.num.setRoot()
                Else
                    rw.el.Add(frac)
                End If
            ElseIf xr.Name = "c" Then
                ' A c group, used in the samples for the '+' between fractions, fills only its
                ' numerator, since no d appears inside it.
                If xr.NodeType = XmlNodeType.Element Then
                    frac = New mFrac
                    xNum = True
                Else
                    rw.el.Add(frac)
                End If
            ElseIf xr.Name = "f" Then
                If xr.NodeType = XmlNodeType.Element Then
                    frac = New mFrac
                    ' Item(0) is the first attribute, so r must come first. With r = 1 the whole
                    ' fraction gets the root sign, 2 only the numerator, 3 only the denominator;
                    ' other values leave no root.
                    If xr.Item(0) = "1" Then
                        frac.root = True
                    ElseIf xr.Item(0) = "2" Then
                        frac.num.setRoot()
                    ElseIf xr.Item(0) = "3" Then
                        frac.den.setRoot()
                    End If
                    ' Only f groups are marked as full fractions, which makes renderMath draw
                    ' their denominator and bar.
                    frac.simple = False
                Else
                    rw.el.Add(frac)
                End If
            ElseIf xr.Name = "d" Then
                If xr.NodeType = XmlNodeType.Element Then
                    xNum = False
                Else
                    xNum = True
                End If
            ElseIf xr.Name = "n" Then
                If xr.NodeType = XmlNodeType.Element Then
                    xNum = True
                Else
                    ' After </n>, values go to the denominator even before <d> opens.
                    xNum = False
                End If
            ElseIf xr.Name = "x" Then 'normal
                If xNum = True Then
                    frac.num.addNorm(xr.Item(0))
                Else
                    frac.den.addNorm(xr.Item(0))
                End If
            ElseIf xr.Name = "s" Then
                If xNum = True Then
                    frac.num.addSub(xr.Item(0))
                Else
                    frac.den.addSub(xr.Item(0))
                End If
            ElseIf xr.Name = "e" Then
                If xNum = True Then
                    frac.num.addExp(xr.Item(0))
                Else
                    frac.den.addExp(xr.Item(0))
                End If
            End If
        End While
        ' Positions the parsed elements; the origins, middle and widths read by renderMath are
        ' used after this.
        mathRow.arrange()
    End Sub

    ''RENDER FUNCTION################################################################
    Public Sub renderMath(indx As Integer)

        ' grp and frac are Object, so their members are resolved at run time. A misspelled member
        ' fails only when this line runs.
        Dim grp As Object = Graphics.FromImage(mathImg(indx))
        grp.Clear(Color.White)
        ' Demo builds get a light cyan background instead of white.
        If ModMain.VersionDemo Then grp.Clear(Color.LightCyan)
        grp.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        For a As Integer = 0 To mathRow.el.Count - 1
            Dim frac As Object = mathRow.el(a)

            If frac.root = True Then
                grp.DrawString(frac.rt.meat, frac.rt.fnt, Brushes.Black, frac.rt.origin.X, frac.rt.origin.Y)
                ' Overbar for a whole-fraction root: 2 px high, starting 7 px left of the
                ' fraction's middle and 1 px above its origin, so it meets the root sign drawn
                ' just before.
                grp.FillRectangle(Brushes.Black, frac.middle.X - 7, frac.origin.Y - 1, frac.w + 7, 2)
            End If
            For Each item As Object In frac.num.el
                grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
            Next
            If frac.num.root = True Then
                ' A 1 px bar over the numerator from rpoint. It is shortened by rcap so it stops
                ' before the end of the numerator.
                grp.FillRectangle(Brushes.Black, frac.num.rpoint.X, frac.num.rpoint.Y, frac.num.w - frac.num.rcap, 1)
            End If

            If frac.simple = False Then
                For Each item As Object In frac.den.el
                    grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
                Next
                If frac.den.root = True Then
                    grp.FillRectangle(Brushes.Black, frac.den.rpoint.X, frac.den.rpoint.Y, frac.den.w - frac.den.rcap, 1)
                End If
                ' The 2 px fraction bar spans the fraction's width at its middle point.
                grp.FillRectangle(Brushes.Black, frac.middle.X, frac.middle.Y, frac.w, 2)
            End If
        Next
        grp.Dispose()

    End Sub
    ''' <summary>
    ''' Same drawing as above, but on an image chosen by index from the caller's list, using the
    ''' caller's row.
    ''' </summary>
    Public Sub renderMath(indx As Integer, ByRef MyMathRow As mRow, ByRef MyMathImg As List(Of Image))

        Dim grp As Object = Graphics.FromImage(MyMathImg(indx))
        grp.Clear(Color.White)
        If ModMain.VersionDemo Then grp.Clear(Color.LightCyan)
        grp.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        For a As Integer = 0 To MyMathRow.el.Count - 1
            Dim frac As Object = MyMathRow.el(a)

            If frac.root = True Then
                grp.DrawString(frac.rt.meat, frac.rt.fnt, Brushes.Black, frac.rt.origin.X, frac.rt.origin.Y)
                grp.FillRectangle(Brushes.Black, frac.middle.X - 7, frac.origin.Y - 1, frac.w + 7, 2)
            End If
            For Each item As Object In frac.num.el
                grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
            Next
            If frac.num.root = True Then
                grp.FillRectangle(Brushes.Black, frac.num.rpoint.X, frac.num.rpoint.Y, frac.num.w - frac.num.rcap, 1)
            End If

            If frac.simple = False Then
                For Each item As Object In frac.den.el
                    grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
                Next
                If frac.den.root = True Then
                    grp.FillRectangle(Brushes.Black, frac.den.rpoint.X, frac.den.rpoint.Y, frac.den.w - frac.den.rcap, 1)
                End If
                grp.FillRectangle(Brushes.Black, frac.middle.X, frac.middle.Y, frac.w, 2)
            End If
        Next
        grp.Dispose()

    End Sub
    ''' <summary>
    ''' Same drawing straight onto a given image, so the caller can add the image to a list only
    ''' after it renders.
    ''' </summary>
    Public Sub renderMath(ByRef MyMathRow As mRow, ByRef MyMathImg As Image)

        Dim grp As Object = Graphics.FromImage(MyMathImg)
        grp.Clear(Color.White)
        If ModMain.VersionDemo Then grp.Clear(Color.LightCyan)
        grp.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        For a As Integer = 0 To MyMathRow.el.Count - 1
            Dim frac As Object = MyMathRow.el(a)

            If frac.root = True Then
                grp.DrawString(frac.rt.meat, frac.rt.fnt, Brushes.Black, frac.rt.origin.X, frac.rt.origin.Y)
                grp.FillRectangle(Brushes.Black, frac.middle.X - 7, frac.origin.Y - 1, frac.w + 7, 2)
            End If
            For Each item As Object In frac.num.el
                grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
            Next
            If frac.num.root = True Then
                grp.FillRectangle(Brushes.Black, frac.num.rpoint.X, frac.num.rpoint.Y, frac.num.w - frac.num.rcap, 1)
            End If

            If frac.simple = False Then
                For Each item As Object In frac.den.el
                    grp.DrawString(item.meat, item.fnt, Brushes.Black, item.origin.X, item.origin.Y)
                Next
                If frac.den.root = True Then
                    grp.FillRectangle(Brushes.Black, frac.den.rpoint.X, frac.den.rpoint.Y, frac.den.w - frac.den.rcap, 1)
                End If
                grp.FillRectangle(Brushes.Black, frac.middle.X, frac.middle.Y, frac.w, 2)
            End If
        Next
        grp.Dispose()

    End Sub
    ''#################################################################################

    Sub FlushMathImages()
        ' Each bitmap is disposed before the list is cleared, so replaced images release their
        ' GDI+ resources.
        For Each item As Image In mathImg
            item.Dispose()
        Next
        mathImg.Clear()
    End Sub

    Sub FlushMathImages(ByRef MyImg As List(Of Image))
        ' Errors are swallowed, so a Nothing list passes through quietly and callers create it
        ' afterwards.
        Try
            For Each item As Image In MyImg
                item.Dispose()
            Next
            MyImg.Clear()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub saveImages()
        ' tmp is relative to the working directory. Every file already in it is deleted, so
        ' earlier reports are removed.
        If System.IO.Directory.Exists("tmp") Then
            Dim di As New System.IO.DirectoryInfo("tmp")
            Dim aryFi As System.IO.FileInfo() = di.GetFiles()
            Dim fi As System.IO.FileInfo
            For Each fi In aryFi
                fi.Delete()
            Next
        Else
            System.IO.Directory.CreateDirectory("tmp")
        End If

        Dim html As Object = "<html><head><title>calculations</title></head><body>"
        Dim i As Integer = 0

        '// SET JPEG COMPRESSION LEVEL TO 100 (FULL), 50 IS STANDARD
        Dim myEncoder As System.Drawing.Imaging.Encoder = Imaging.Encoder.Quality
        Dim myEncoderParameters As New Imaging.EncoderParameters(1)
        ' The & suffix makes 100 a Long, which picks the EncoderParameter constructor that takes a
        ' 64-bit value for JPEG quality.
        Dim myEncoderParameter As New Imaging.EncoderParameter(myEncoder, 100&)
        Dim myencoderinfo As Imaging.ImageCodecInfo = GetEncoder(System.Drawing.Imaging.ImageFormat.Jpeg)
        myEncoderParameters.Param(0) = myEncoderParameter


        ' Files are numbered 1.jpg, 2.jpg and so on, and the page links them by bare name in the
        ' same folder.
        For Each item As Image In mathImg
            i = i + 1
            item.Save("tmp/" & i & ".jpg", myencoderinfo, myEncoderParameters)
            html = html & "<img src='" & i & ".jpg' /><br/>"
        Next

        html = html & "</body></html>"
        ' False overwrites any earlier calc.html.
        Dim sw As New System.IO.StreamWriter("tmp/calc.html", False)
        If System.IO.File.Exists("tmp/calc.html") = True Then
            sw.WriteLine(html)
            sw.Close()
        Else
            MkDir("tmp/calc.html")
            sw.WriteLine(html)
            sw.Close()
        End If
    End Sub

    ''' <summary>
    ''' MyDIR is joined to file names by plain concatenation, so it must end with a path separator:
    ''' "out\" gives "out\1.jpg". As above, existing files in it are deleted first.
    ''' </summary>
    Public Sub saveImages(ByVal MyDIR As String, ByRef MyFname As String, ByRef MyMathImg As List(Of Image))
        If My.Computer.FileSystem.DirectoryExists(MyDIR) = True Then
            Dim di As New System.IO.DirectoryInfo(MyDIR)
            Dim aryFi As System.IO.FileInfo() = di.GetFiles()
            Dim fi As System.IO.FileInfo
            For Each fi In aryFi
                fi.Delete()
            Next
        Else
            My.Computer.FileSystem.CreateDirectory(MyDIR)
        End If
        Dim Myhtml As Object = "<html><head><title>calculations</title></head><body>"
        Dim i As Integer = 0

        For Each item As Image In MyMathImg
            i = i + 1
            ' Saved with the default JPEG settings, not the quality-100 encoder used by
            ' saveImages().
            item.Save(MyDIR & i & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            Myhtml = Myhtml & "<img src='" & i & ".jpg' /><br/>"
        Next
        Myhtml = Myhtml & "</body></html>"
        Dim myStreamWriter As New System.IO.StreamWriter(MyDIR & MyFname, False)
        If My.Computer.FileSystem.FileExists(MyDIR & MyFname) = True Then
            myStreamWriter.WriteLine(Myhtml)
            myStreamWriter.Close()
        Else
            MkDir(MyDIR & MyFname)
            myStreamWriter.WriteLine(Myhtml)
            myStreamWriter.Close()
        End If

    End Sub


    'Created PRIVATE function to get ImageCodecInfo objects from ImageFormat
    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As Imaging.ImageCodecInfo

        ' Finds the codec whose FormatID matches the format's Guid, e.g. the JPEG codec for
        ' ImageFormat.Jpeg. It returns Nothing when none matches.
        Dim codecs As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing

    End Function

End Module
End Namespace
