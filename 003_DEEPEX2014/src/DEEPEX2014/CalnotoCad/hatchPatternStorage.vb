' Loads line-hatch definitions from text pattern files into a name-keyed store and renders a named
' pattern into a 30-pixel tiled brush. ImportFromDir scans a directory and passes each .pat file
' to ImportPatternFile, which parses header lines and line-definition lines into sDxfHatchPattern
' objects; the first pattern seen under a name is kept. GetTextureBrushFromPattern looks the name
' up and either fills a plain bitmap or has GenerateTextureFromPattern draw the dashed line
' families onto one.
Imports System.IO

Namespace DEEPEX2014.calnotoCad

Public Class HatchPatternStorage
    Private patternStorage As New Dictionary(Of String, sDxfHatchPattern)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' fname is a directory path; a missing directory yields no files and a message reporting zero
    ''' patterns.
    ''' </summary>
    Public Function ImportFromDir(ByVal fname As String, ByVal reset As Boolean) As String
        If reset Then patternStorage.Clear()

        Dim files As String() = {}

        If Directory.Exists(fname) Then
            files = Directory.GetFiles(fname)
        End If

        patternStorage.Clear()
        Dim cntFiles As Integer = 0
        Dim cntPatterns As Integer = 0
        Dim duplicates As Integer = 0

        For Each f As String In files
            ' The extension test ignores case, so ".PAT" files are read too.
            Dim ext As String = Path.GetExtension(f).ToLower

            If ext = ".pat" Then
                cntFiles += 1

                Dim lPats As List(Of sDxfHatchPattern) = ImportPatternFile(f)

                For Each p As sDxfHatchPattern In lPats 'copy them to storage
                    ' The first pattern stored under a name wins; later ones are only counted as
                    ' duplicates.
                    If patternStorage.ContainsKey(p.Name) Then
                        duplicates += 1
                    Else
                        cntPatterns += 1
                        patternStorage.Add(p.Name, p)
                    End If

                Next

            End If

        Next

        Return String.Format("Found {0} patterns in {1} files, {2} duplicates skipped" & vbCrLf, cntPatterns, cntFiles, duplicates)

    End Function

    Public Function GetPatternsFromDir(ByVal fname As String) As List(Of sDxfHatchPattern)
        Dim line As String
        Dim split As String()
        Dim d As New List(Of sDxfHatchPattern)

        Dim fs As New StreamReader(fname)
        Dim curPat As sDxfHatchPattern

        Do Until fs.EndOfStream = True
            line = fs.ReadLine()
            split = line.Split(","c)

            Try

                If split.Length > 0 Then
                    ' The first character picks the line kind. An empty line makes Substring
                    ' throw, and the catch below skips it.
                    Select Case split(0).Substring(0, 1)

                        Case "*"
                            'new pattern added, store current pattern

                            If Not curPat Is Nothing Then
                                d.Add(curPat)
                            End If

                            curPat = New sDxfHatchPattern()

                            'new pattern instance
                            curPat.Name = split(0).TrimStart("*"c)
                            ' A header with no comma throws here, leaving the new pattern named
                            ' but with no description.
                            curPat.Description = split(1)

                        Case ";"
                            'comment line

                        Case " "
                            'empty line, beep
                            Beep()

                        Case Else
                            ' A definition needs angle, x origin, y origin, offset along and
                            ' offset parallel; shorter lines are ignored.
                            If split.Length > 4 Then

                                Dim l As New sDxfHatchPattern.sDxfHatchPatternLine
                                l.Angle = Val(split(0))
                                l.Xorigin = Val(split(1))
                                l.Yorigin = Val(split(2))
                                l.DeltaAlong = Val(split(3))
                                l.DeltaParallel = Val(split(4))

                                'Make sure we add any stripes
                                For i As Integer = 5 To split.Length - 1
                                    l.Values.Add(Val(split(i)))
                                Next

                                'If it's a single line add a single stripe continuous line
                                If l.Values.Count = 0 Then
                                    ' With no dash values, "45,0,0,0,0.125" gets {1, 0}: a dash of
                                    ' 1 followed by a gap of 0, drawn repeatedly as a continuous
                                    ' line.
                                    l.Values.Add(1)
                                    l.Values.Add(0) ' a zero space for close up

                                End If

                                ' A definition line that comes before any header has no curPat and
                                ' throws; the catch drops that line.
                                curPat.LinesList.Add(l)

                            End If

                    End Select

                End If

            Catch ex As Exception

            End Try

        Loop

        If Not curPat Is Nothing Then
            d.Add(curPat)
        End If

        fs.Close()

        Return d

    End Function

    Public Function ImportPatternFile(ByVal fname As String) As List(Of sDxfHatchPattern)
        Dim line As String
        Dim split As String()
        Dim d As New List(Of sDxfHatchPattern)

        Dim fs As New StreamReader(fname)
        Dim curPat As sDxfHatchPattern

        Do Until fs.EndOfStream = True
            line = fs.ReadLine()
            split = line.Split(","c)

            Try

                If split.Length > 0 Then
                    ' Lines that begin with a space go to the beep case below, so indented
                    ' definition lines are not parsed.
                    Select Case split(0).Substring(0, 1)

                        Case "*"
                            'new pattern added, store current pattern

                            If Not curPat Is Nothing Then
                                ' Each pattern is stored only when the next header arrives or the
                                ' file ends, which lets definition lines accumulate on curPat.
                                d.Add(curPat)
                            End If

                            curPat = New sDxfHatchPattern()

                            'new pattern instance
                            curPat.Name = split(0).TrimStart("*"c)
                            curPat.Description = split(1)

                        Case ";"
                            'comment line

                        Case " "
                            'empty line, beep
                            Beep()

                        Case Else
                            ' Val reads a leading number and ignores blanks, so " 0.125" becomes
                            ' 0.125 and text that is not a number becomes 0.
                            If split.Length > 4 Then

                                Dim l As New sDxfHatchPattern.sDxfHatchPatternLine
                                l.Angle = Val(split(0))
                                l.Xorigin = Val(split(1))
                                l.Yorigin = Val(split(2))
                                l.DeltaAlong = Val(split(3))
                                l.DeltaParallel = Val(split(4))

                                'Make sure we add any stripes
                                For i As Integer = 5 To split.Length - 1
                                    l.Values.Add(Val(split(i)))
                                Next

                                'If it's a single line add a single stripe continuous line
                                If l.Values.Count = 0 Then
                                    l.Values.Add(1)
                                    l.Values.Add(0) ' a zero space for close up

                                End If

                                curPat.LinesList.Add(l)

                            End If

                    End Select

                End If

            Catch ex As Exception

            End Try

        Loop

        If Not curPat Is Nothing Then
            ' Without this, the last pattern in the file would be lost, since no later header
            ' pushes it.
            d.Add(curPat)
        End If

        fs.Close()

        Return d

    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown name; the lookup is case-sensitive as the dictionary uses the
    ''' default comparer.
    ''' </summary>
    Public Function GetPattern(ByRef name As String) As sDxfHatchPattern
        If patternStorage.ContainsKey(name) Then
            Return patternStorage(name)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetHatchPatternNames() As List(Of String)
        Dim names As New List(Of String)

        For Each v As KeyValuePair(Of String, sDxfHatchPattern) In patternStorage
            names.Add(v.Key)
        Next

        Return names

    End Function

    Public Function GetTextureBrushFromPattern(ByRef patternName As String, ByRef foreColor As Color, ByRef backColor As Color, scale As String) As TextureBrush

        ' A thin pen in the foreground colour draws the pattern lines; it is disposed in both
        ' branches.
        Dim p As Object = New Pen(foreColor, 0.01)
        Dim pat As sDxfHatchPattern = GetPattern(patternName)

        ' An unknown name gives a 30x30 texture filled with the foreground colour.
        If pat Is Nothing Then
            Dim b As New Bitmap(30, 30)
            Dim g As Graphics = Graphics.FromImage(b)
            g.Clear(foreColor)
            g.Dispose()
            Dim t As New TextureBrush(b)
            b.Dispose()
            CType(p, Pen).Dispose()
            Return t

        Else
            ' scale is text converted with CSng, so a value that is not numeric throws here.
            Dim b As Bitmap = GenerateTextureFromPattern(pat, p, backColor, CSng(scale))
            Dim t As New TextureBrush(b)
            b.Dispose()
            CType(p, Pen).Dispose()
            Return t

        End If

    End Function

    Public Function GenerateTextureFromPattern(ByRef pattern As sDxfHatchPattern, ByRef drPen As Pen, ByRef backColor As Color, scale As Single) As Bitmap
        Dim texWidth As Integer = 30
        Dim texHeight As Integer = 30

        Dim b As New Bitmap(texWidth, texHeight)
        Dim g As Graphics = Graphics.FromImage(b)

        g.Clear(backColor)

        Dim normMatrix As New System.Drawing.Drawing2D.Matrix()

        ' The transform multiplies every coordinate by 30 on top of the scale argument, so a
        ' pattern distance of 0.1 at scale 1 covers 3 pixels.
        Dim tscale As Single = 30.0F

        normMatrix.Scale(tscale, tscale, System.Drawing.Drawing2D.MatrixOrder.Append)

        g.Transform = normMatrix
        Dim lastAngle As Single = 0

        For Each line As sDxfHatchPattern.sDxfHatchPatternLine In pattern.LinesList

            ' lastAngle stays 0, so each line uses its own absolute angle in degrees.
            Dim lineAngleRad As Single = Math.PI * (line.Angle - lastAngle) / 180.0
            Dim dirCos As Single = Math.Cos(lineAngleRad)
            Dim dirSin As Single = Math.Sin(lineAngleRad)

            Dim lineAngleNormalRad As Single = Math.PI * (line.Angle + 90.0 - lastAngle) / 180.0
            Dim dirNCos As Single = Math.Cos(lineAngleNormalRad)
            Dim dirNSin As Single = Math.Sin(lineAngleNormalRad)

            Dim drawpen As Pen = drPen

            ' Draws 61 copies of the line family, each shifted by DeltaAlong along the line and
            ' DeltaParallel along its normal, to cover the tile in both directions.
            For orthRange As Integer = -texWidth To texWidth Step 1
                Dim sX As Single = orthRange * line.DeltaAlong * dirCos
                Dim sY As Single = orthRange * line.DeltaAlong * dirSin

                Dim parallX As Single = orthRange * line.DeltaParallel * dirNCos
                Dim parallY As Single = orthRange * line.DeltaParallel * dirNSin

                Dim dirCntr As Integer = 0
                Dim x As Single = 0.0#
                ' Walks forward from the origin through the dash values 31 times; a positive value
                ' draws and advances, and any other value advances by its size as a gap.
                For row As Integer = 0 To texHeight

                    For j As Integer = 0 To line.Values.Count - 1
                        Dim dir As Single = line.Values(j)

                        If dir > 0 Then
                            g.DrawLine(drawpen, (sX + parallX + line.Xorigin + x * dirCos) * scale, (sY + parallY + line.Yorigin + x * dirSin) * scale, (sX + parallX + line.Xorigin + (x + dir) * dirCos) * scale, (sY + parallY + line.Yorigin + (x + dir) * dirSin) * scale)
                            x += dir
                        Else
                            x -= dir 'dir is negative here
                        End If

                    Next

                Next

                Dim y As Single = 0.0#
                ' Walks backward from the origin with the values reversed, so dashes also run in
                ' the negative direction. For {0.5, -0.25}: a gap to -0.25, then a dash to -0.75.
                For row As Integer = 0 To texHeight

                    For j As Integer = line.Values.Count - 1 To 0 Step -1
                        Dim dir As Single = line.Values(j)

                        If dir > 0 Then
                            g.DrawLine(drawpen, (sX + parallX + line.Xorigin + y * dirCos) * scale, (sY + parallY + line.Yorigin + y * dirSin) * scale, (sX + parallX + line.Xorigin + (y - dir) * dirCos) * scale, (sY + parallY + line.Yorigin + (y - dir) * dirSin) * scale)
                            y -= dir
                        Else
                            y += dir 'dir is negative here
                        End If
                    Next
                    dirCntr += 1
                Next

            Next
        Next

        g.Dispose()
        normMatrix.Dispose()
        Return b

    End Function

End Class

Public Class sDxfHatchPattern
    Public Name As String 'As pattern name
    Public Description As String 'As pattern description
    Public LinesList As New List(Of sDxfHatchPatternLine) 'As line array

    ''' <summary>
    ''' In Values, positive entries are dash lengths and the others are gaps, read by the texture
    ''' renderer.
    ''' </summary>
    Public Class sDxfHatchPatternLine
        Public Angle As Single   'Pattern line angle
        Public Xorigin As Single   'Pattern line X origin
        Public Yorigin As Single   'Pattern line Y origin
        Public DeltaAlong As Single   'Pattern line offset along line
        Public DeltaParallel As Single    'Pattern line offset parallel to line
        Public Values As New List(Of Single) 'Pattern element lengths
    End Class

End Class

End Namespace
