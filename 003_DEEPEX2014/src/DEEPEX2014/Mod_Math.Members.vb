' Members of Mod_Math that callers name and no file held, written from their callers.
Namespace DEEPEX2014
Partial Module Mod_Math
    Public Const DBL_PI As Double = Math.PI
    Public Const DBL_2PI As Double = 2 * Math.PI
    Public Const DBL_HALF_PI As Double = Math.PI / 2
    Public Const PI_OVER_TWO As Double = Math.PI / 2
    Public Const HPI As Double = Math.PI / 2

    ''' <summary>
    ''' Intersection of two infinite lines, each given by a point and a slope. With Line2Vertical
    ''' the second line is the vertical through (x2, y2) and m2 is not used. False for parallel lines.
    ''' </summary>
    Function LinesInfiniteIntersect(ByVal x1 As Double, ByVal y1 As Double, ByVal m1 As Double, ByVal Line2Vertical As Boolean, ByVal x2 As Double, ByVal y2 As Double, ByVal m2 As Double, ByRef Xint As Double, ByRef Yint As Double) As Boolean
        If Line2Vertical Then
            Xint = x2
            Yint = y1 + m1 * (x2 - x1)
            Return True
        End If
        If m1 = m2 Then Return False
        Xint = (y2 - y1 + m1 * x1 - m2 * x2) / (m1 - m2)
        Yint = y1 + m1 * (Xint - x1)
        Return True
    End Function

    ''' <summary>Adds V to every value of the list.</summary>
    Sub AddValToListValues(ByRef L As List(Of Double), ByVal V As Double)
        If L Is Nothing Then Exit Sub
        For i As Integer = 0 To L.Count - 1
            L(i) += V
        Next
    End Sub

    ''' <summary>Rounds X up to the next multiple of Interval (X itself when Interval is not positive).</summary>
    Function RoundNumberUpToInterval(ByVal X As Double, ByVal Interval As Double) As Double
        If Interval <= 0 Then Return X
        Return Math.Ceiling(X / Interval) * Interval
    End Function

    ''' <summary>A copy of the image drawn at NewSize; HighQuality draws it with bicubic interpolation.</summary>
    Function ResizeImage(ByVal Img As Image, ByVal NewSize As Size, ByVal HighQuality As Boolean) As Bitmap
        Dim b As New Bitmap(Math.Max(1, NewSize.Width), Math.Max(1, NewSize.Height))
        Using g As Graphics = Graphics.FromImage(b)
            If HighQuality Then
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            End If
            g.DrawImage(Img, 0, 0, b.Width, b.Height)
        End Using
        Return b
    End Function

End Module
End Namespace
