Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DEEPEX2014

''' <summary>
''' The load factor of a strip load on a gravity wall's RT line, and the labels and path of the
''' angle, leader and dimension drawings, each run on plain input through the program's own
''' routines.
''' </summary>
Public Class StripLoadAndDimensionDrawingTests

    ' lateral load on one point (x 5, el -5) of a vertical RT line under a 10 kPa strip from x 0
    ' to 10
    Private Shared Function StripLoadOnLine(LF As Double) As Double
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo.Left = -50
        DS.ProjectInfo.Right = 50
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        Dim ST As New MOD_StageClass.Stage
        ST.STRIP_BETA = 45
        DS.Staging(0).S.Add(ST)
        Dim sur As New MOD_StripSurcharges.Surcharge With {.X1 = 0, .X2 = 10}
        sur.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.IsActive = True, .qZ1 = 10, .qZ2 = 10})
        Dim r As New MOD_RT_WALL.RT_Line
        r.np = 0
        r.xp = {5.0}
        r.yp = {-5.0}
        r.an = {Math.PI / 2}
        r.xDir = {1}
        r.yDir = {0}
        r.fri = {Math.PI / 6}
        r.frj = {Math.PI / 6}
        Dim qx(0, 0) As Double
        r.qx = qx
        MOD_DeepCalculator.DeepCalculator.DistributeSurchargeOnRTlineKa(r, 0, DS, sur, LF, 0, ST, 1)
        Return r.qx(0, 0)
    End Function

    <Fact>
    Public Sub StripLoadOnAnRTLineIsFactored()
        ' 10 kPa spread over 20 m at el -5 gives 5; with Ka 1/3 (friction 30) and load factor 1.5
        ' the point takes 2.5 (the factor was ignored: 1.667)
        Assert.Equal(2.5, StripLoadOnLine(1.5), 9)
    End Sub

    ' pixels dark in a but not in b, inside (x0, y0)-(x1, y1)
    Private Shared Function Extra(a As Bitmap, b As Bitmap, x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer) As Integer
        Dim n As Integer = 0
        For y As Integer = y0 To y1
            For x As Integer = x0 To x1
                If a.GetPixel(x, y).R < 128 AndAlso b.GetPixel(x, y).R >= 128 Then n += 1
            Next
        Next
        Return n
    End Function

    Private Shared Function AngleLeader(T As String) As Bitmap
        Dim bmp As New Bitmap(160, 160)
        Using g = Graphics.FromImage(bmp), f As New Font("Arial", 10)
            g.Clear(Color.White)
            ' half a radian either side of 150 degrees, so the mid-angle is 150 degrees exactly
            Dim a As Double = 150 * Math.PI / 180
            MODgraphs.DrawLeaderAngle(g, 100, 100, a - 0.5, a + 0.5, 1, 10, 40, T, Color.Black, f)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub AngleLabelAtAMidAngleOf150DegreesSitsBesideTheArc()
        ' arc about (100, 100), radius 40, about 150 degrees: the label "AB" is centred on
        ' (56.7, 125), a tick outside the arc's middle (no band took 150 exactly, so it was
        ' written at the origin)
        Using withText = AngleLeader("AB"), noText = AngleLeader("")
            Assert.True(Extra(withText, noText, 35, 112, 80, 140) >= 5)
            Assert.Equal(0, Extra(withText, noText, 0, 0, 30, 30))
        End Using
    End Sub

    <Fact>
    Public Sub SteepLeaderLabelGoesBelowATipThatLiesBelowItsStart()
        ' a leader from (60, 10) 100 px long at -70 degrees: its tip (94, 104) lies below the
        ' start, so "AB" is written under the tip (it went above it, over the leader line)
        Using f As New Font("Arial", 10), p As New Pen(Color.Black), bmp As New Bitmap(200, 160)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                MODgraphs.DrawLeaderFrom(g, 60, 10, 100, -70 * Math.PI / 180, 10, 0, "AB", p, f, 0)
            End Using
            Assert.True(GraphDrawTests.DarkIn(bmp, 75, 108, 115, 135) >= 5)
        End Using
    End Sub

    <Fact>
    Public Sub DimensionPathHoldsNoLineAcrossFromOneEndsArmToTheOther()
        ' a horizontal dimension from x 20 to 80 at y 50, ticks 10: at x 50 the path crosses only
        ' the dimension line itself (a line from an arm at x 25 to the far end at 80 crossed at
        ' y 47.5)
        Using f As New Font("Arial", 10), bmp As New Bitmap(120, 100), GRP As New GraphicsPath
            Using g = Graphics.FromImage(bmp)
                MODgraphs.DrawDimension(g, 20.0, 50.0, 80.0, 50.0, 10, 0, "6", Color.Black, f, GRP)
            End Using
            Dim pts = GRP.PathPoints
            Dim types = GRP.PathTypes
            Dim crossings As Integer = 0
            For i As Integer = 1 To pts.Length - 1
                If (types(i) And CByte(PathPointType.PathTypeMask)) = CByte(PathPointType.Start) Then Continue For
                Dim a = pts(i - 1), b = pts(i)
                If (a.X - 50) * (b.X - 50) < 0 Then
                    crossings += 1
                    Dim y As Double = a.Y + (50 - a.X) * (b.Y - a.Y) / (b.X - a.X)
                    Assert.Equal(50.0, y, 6)
                End If
            Next
            Assert.True(crossings > 0)
        End Using
    End Sub

End Class
