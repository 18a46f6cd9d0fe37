' Shows a modal map dialog at the given size and focus, draws the project plan on the map control,
' and hides itself once map tiles appear or a time limit passes. The constructor stores its
' arguments in fields that the paint and timer handlers reuse. It then draws once, starts the
' timer and blocks in ShowDialog. Each tick snapshots the control and, once tiles show, builds
' imgBack; a tile-load event instead triggers a repaint that draws straight onto the control.
Namespace DEEPEX2014
Public Class FRM_GMAPtool

    Friend Sub New(ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyZoom As Double, ByRef MyPos As Dpoint, ByRef IsLatLong As Boolean, ByRef ViewFiltrs As SensorFilterOptions, ByRef MaxDist As Double)

        ' This call is required by the designer.
        InitializeComponent()

        ' The size is applied only when both values are positive; otherwise the designer size
        ' stays.
        If MyWidth > 0 And MyHeight > 0 Then
            Width = MyWidth
            Height = MyHeight
        End If
        focusPT = MyPos
        MyZoomLev = MyZoom
        IsLatLongPos = IsLatLong
        MyViewFl = ViewFiltrs
        MyMaxDist = MaxDist

        Dim grTool = GMP.CreateGraphics
        ProjectPlanDraw.GenerateGMAPimage(Project3D, Project3D.StageNumber, MySite, GMP.Width, GMP.Height, focusPT, IsLatLongPos, MaxDist, GMP, grTool, True, MyZoomLev, ViewFiltrs, False, False)
        grTool.Dispose()
        Timer1.Start()

        ' ShowDialog blocks until a handler calls Hide, so imgBack and IsDrawn are set by the time
        ' the constructor returns.
        Me.ShowDialog()
        Timer1.Stop()


    End Sub

    Dim focusPT As New Dpoint


    Public imgBack As Image
    Public IsDrawn As Boolean

    Private Sub GMP_Load(sender As Object, e As EventArgs) Handles GMP.Load
        Dim t As Integer = 1

        t = 1
    End Sub

    Private TilesLoaded As Boolean
    Dim MyZoomLev As Double = 0
    Private Sub GMAP_OnTileLoadComplete() Handles GMP.OnTileLoadComplete
        TilesLoaded = True
        Dim t As Integer = 1

        GMP.Invalidate()


    End Sub

    Private Sub GMAP_StardTileLoading() Handles GMP.OnTileLoadStart
        Dim t As Integer = 1
    End Sub

    Private Sub GMapCtrl_Paint(sender As Object, e As PaintEventArgs) Handles GMP.Paint
        ' This is set either by the tile-load event or by the timer.
        If TilesLoaded = True Then
            ProjectPlanDraw.GenerateGMAPimage(Project3D, Project3D.StageNumber, MySite, GMP.Width, GMP.Height, focusPT, IsLatLongPos, MyMaxDist, GMP, e.Graphics, False, MyZoomLev, MyViewFl, False, False)
            ' IsDrawn is set here only if the timer has already captured a background.
            If imgBack IsNot Nothing Then
                IsDrawn = True
            End If
            Me.Hide()
        End If
    End Sub

    Dim TimeTotal As Double = 0
    Dim TimeMax As Double = 3000
    Dim IsLatLongPos As Boolean
    Dim MyViewFl As SensorFilterOptions
    Dim MyMaxDist As Double

    Private Sub Timer1_Tick() Handles Timer1.Tick
        TimeTotal += Timer1.Interval
        Try
            Dim rec As New Rectangle
            rec.Width = GMP.Width
            rec.Height = GMP.Height
            Dim bm As New Bitmap(GMP.Width, GMP.Height)
            GMP.DrawToBitmap(bm, rec)
            Dim im As Image = bm

            ' Pixel (2,2) counts as loaded map only when it differs from the control's back colour
            ' and from one fixed colour.
            If GMP.BackColor.ToArgb = bm.GetPixel(2, 2).ToArgb = False And bm.GetPixel(2, 2).ToArgb <> -16777088 Then
                TilesLoaded = True
                imgBack = im
                Dim gr As Graphics = Graphics.FromImage(imgBack)
                ' A white fill at alpha 150 fades the tiles so the plan drawn on top stands out.
                Dim br As Brush = New SolidBrush(Color.FromArgb(150, Color.White))
                gr.FillRectangle(br, rec)

                ProjectPlanDraw.GenerateGMAPimage(Project3D, Project3D.StageNumber, MySite, GMP.Width, GMP.Height, focusPT, IsLatLongPos, MyMaxDist, GMP, gr, False, MyZoomLev, MyViewFl, False, False)
                br.Dispose()
                gr.Dispose()
                IsDrawn = True

                Me.Hide()
            Else
                bm.Dispose()
            End If
        Catch ex As Exception

        End Try
        If TilesLoaded = True Then
            Me.Hide()
        End If
        ' With a 100 ms interval, 3000 gives up after 30 ticks, even if every tick failed.
        If TimeTotal >= TimeMax Then
            Me.Hide()
        End If
    End Sub
End Class
End Namespace
