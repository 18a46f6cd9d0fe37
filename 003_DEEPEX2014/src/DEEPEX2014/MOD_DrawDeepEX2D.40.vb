' Draws stage-dependent overlays for a 2D section view and turns per-stage renderings into
' animated GIFs. Every drawing routine maps model coordinates to pixels as X = Xo + (x −
' Xmin)·ScaleX and Y = Yo + (Ymax − y)·ScaleY, which flips the vertical axis for screen space.
' Joint rotations flow from the tunnel instances active at stage MyN, through each joint result
' holder, down to DrawSegmentalJointRotation, which draws one wedge per result. Both stage
' generators save one bitmap file per stage, then pass the file list to
' CreateAnimatedGifImageMagick, which adds cross-fade frames and opens the result. Globals such as
' Show_Assumptions and the FEM plotter's visibility are changed while frames are rendered and
' restored afterwards.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D


Partial Public Class DrawDeepEX2D

    ''' <summary>
    ''' Only instances active at stage MyN that hold at least one joint result are passed on; all
    ''' drawing and styling arguments are forwarded unchanged.
    ''' </summary>
    Public Shared Sub DrawSegmentalJointRotationsTunnelInstances(ByRef gr As System.Drawing.Graphics, ByRef MyN As Integer, ByRef L As List(Of TunnelInstance), ByRef MyG As GraphSetting, ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef MyI As ProjectInformation)

        For Each t In L
            If t.IsActive(MyN) Then
                If t.JointResults.Count > 0 Then
                    DrawSegmentalJointRotationsListALL(gr, MyN, t.JointResults, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
                End If
            End If
        Next

    End Sub


    Public Shared Sub DrawSegmentalJointRotationsListALL(ByRef gr As System.Drawing.Graphics, ByRef MyN As Integer, ByRef o As List(Of SegmentalJointResultHolder), ByRef MyG As GraphSetting, ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef MyI As ProjectInformation)

        For Each el In o
            DrawSegmentalJointRotations(gr, MyN, el, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
        Next

    End Sub

    ''' <summary>
    ''' Draws every result in the holder's list with the same graphics, scale and styling.
    ''' </summary>
    Public Shared Sub DrawSegmentalJointRotations(ByRef gr As System.Drawing.Graphics, ByRef MyN As Integer, ByRef o As SegmentalJointResultHolder, ByRef MyG As GraphSetting, ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef MyI As ProjectInformation)

        For Each rr In o.L
            DrawSegmentalJointRotation(gr, MyN, rr, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
        Next

    End Sub

    ''' <summary>
    ''' Draws one joint as a wedge. The chord between the first and last points of r.RT is copied
    ''' twice. The two copies of one end are then rotated in opposite senses about the other end, so
    ''' the wedge opens with the joint rotation at stage MyN.
    ''' </summary>
    Public Shared Sub DrawSegmentalJointRotation(ByRef gr As System.Drawing.Graphics, ByRef MyN As Integer, ByRef r As SegmentalJointResults, ByRef MyG As GraphSetting, ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef MyI As ProjectInformation)
        Dim Theta0 As Double = (Math.PI / 2) - r.THETA

        Dim N1 As New Node3D
        Dim N2 As New Node3D
        Dim N3 As New Node3D
        Dim N4 As New Node3D


        ' NN is the last index, so only the two chord endpoints of r.RT take part in the shape.
        Dim NN As Integer = r.RT.xp.GetUpperBound(0)
        N1.X = r.RT.xp(0)
        N1.Y = r.RT.yp(0)
        N2.X = r.RT.xp(NN)
        N2.Y = r.RT.yp(NN)

        ' N3 and N4 start as copies of N1 and N2; the copy at the pivot end is never moved, so the
        ' closed outline meets at the pivot.
        N3.X = r.RT.xp(0)
        N3.Y = r.RT.yp(0)

        N4.X = r.RT.xp(NN)
        N4.Y = r.RT.yp(NN)

        'Calculate the rotation
        Dim THETArot As Double = RAD(r.THETArot(MyN)) * SCLDRAW

        ' The sign picks the pivot: a positive rotation pivots on the first point and moves N2 and
        ' N4, while zero or negative pivots on the last point and moves N1 and N3. The angle
        ' passed is multiplied by SCLDRAW, so with SCLDRAW = 20 the drawn opening is twenty times
        ' the converted rotation.
        If r.THETArot(MyN) > 0 Then
            Rotate_Coordinates(N2, N1.X, N1.Y, THETArot)
            Rotate_Coordinates(N4, N1.X, N1.Y, -THETArot)

        Else
            Rotate_Coordinates(N1, N2.X, N2.Y, THETArot)
            Rotate_Coordinates(N3, N2.X, N2.Y, -THETArot)

        End If

        'draw the rotated tunnel

        Dim DWGPTS(3) As System.Drawing.PointF

        ' Points run N1, N2, N4, N3, so the outline goes out along one chord copy and back along
        ' the other. Example of the y flip: Ymax = 10, y = 4, ScaleY = 3 and Yo = 0 give pixel Y =
        ' 18.
        DWGPTS(0).X = Xo + (N1.X - MyG.Xmin) * MyG.ScaleX
        DWGPTS(0).Y = Yo + (MyG.Ymax - N1.Y) * MyG.ScaleY


        DWGPTS(1).X = Xo + (N2.X - MyG.Xmin) * MyG.ScaleX
        DWGPTS(1).Y = Yo + (MyG.Ymax - N2.Y) * MyG.ScaleY

        DWGPTS(2).X = Xo + (N4.X - MyG.Xmin) * MyG.ScaleX
        DWGPTS(2).Y = Yo + (MyG.Ymax - N4.Y) * MyG.ScaleY

        DWGPTS(3).X = Xo + (N3.X - MyG.Xmin) * MyG.ScaleX
        DWGPTS(3).Y = Yo + (MyG.Ymax - N3.Y) * MyG.ScaleY

        Dim GP As New Drawing2D.GraphicsPath

        ' CloseFigure joins N3 back to N1, closing the outline before it is filled.
        GP.AddLines(DWGPTS)
        GP.CloseFigure()

        ' Fill comes before the outline so the pen stroke stays visible on top.
        gr.FillPath(MyBrush, GP)
        gr.DrawPath(MyPen, GP)

        'draw the angle of the rotation
        If Show_MinMax Then
            ' The label is drawn only when the global Show_MinMax is set. It goes at the moved
            ' end: DWGPTS(1) (N2) for positive and DWGPTS(0) (N1) for negative. An exact zero gets
            ' no label. Values are rounded to two decimals, e.g. 0.4567 gives "0.46deg".
            If r.THETArot(MyN) > 0 Then
                gr.DrawString(CStr(Math.Round(r.THETArot(MyN), 2)) & "deg", MyFont, MyBrushF, DWGPTS(1))
            ElseIf r.THETArot(MyN) < 0 Then
                gr.DrawString(CStr(Math.Round(r.THETArot(MyN), 2)) & "deg", MyFont, MyBrushF, DWGPTS(0))
            End If

        End If


    End Sub

    ''' <summary>
    ''' Draws the wave for stage ST between x1 and x2 about level Zref. It returns without drawing
    ''' when the stage's wave length L is zero or its height Hs is not positive.
    ''' </summary>
    Public Shared Sub DrawWaveBetweenCoordinates(OptForceDrawWave As Boolean, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                                 ST As Stage, ByRef x1 As Double, ByRef x2 As Double, ByRef Zref As Double, DefineFromStart As Boolean,
                                                 ByRef MyI As ProjectInformation, Optional THETAstart As Double = Math.PI / 2)

        Dim Lwave As Double = ST.WaveSettings.L
        Dim Hwave As Double = ST.WaveSettings.Hs

        If Lwave = 0.0 Then Exit Sub
        If Hwave <= 0.0 Then Exit Sub

        ' Forcing only swaps the stage's wave length for a fixed 10, or 5 when MyI.UnitSystem is
        ' above 1. The stage still needs a nonzero L and a positive Hs to get this far.
        If OptForceDrawWave Then
            Lwave = 10.0
            If MyI.UnitSystem > 1 Then Lwave = 5.0
        End If

        Dim Hmax As Double = 0.0

        ' For THETAstart ≤ 0, Hmax stays 0, which makes the basic routine use Hwave/2 throughout.
        ' Otherwise the height from Return_Hinc is passed on as Hstart.
        If THETAstart > 0 Then Hmax = ST.WaveSettings.Return_Hinc(Nothing, MyI)

        DrawWaveBetweenCoordinatesBASIC(g, MyG, Xo, Yo, Hwave, Lwave, x1, x2, Zref, DefineFromStart, MyI, THETAstart, Hmax)

    End Sub


    ''' <summary>
    ''' Draws a dashed blue polyline of the surface Zref + sin(THETA)·Hinc. The phase THETA advances
    ''' one radian per Lwave of horizontal distance from the starting end.
    ''' </summary>
    Public Shared Sub DrawWaveBetweenCoordinatesBASIC(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                                 ByRef Hwave As Double, ByRef Lwave As Double, ByRef x1 As Double, ByRef x2 As Double, ByRef Zref As Double, DefineFromStart As Boolean,
                                                 ByRef MyI As ProjectInformation, Optional THETAstart As Double = Math.PI / 2, Optional Hstart As Double = 0)

        '   THETAstart angle is PI/2 at the start of the wave, corresponding to the maximum water level
        Dim dH As Double = 5.0
        ' The step is at most 5 and at most a tenth of the span, so even short spans get about ten
        ' segments.
        dH = Math.Min(dH, (x2 - x1) / 10)

        Dim YAMP As Double = Hwave / 2.0

        Dim THETA As Double = THETAstart
        ' Assigning to Integer rounds the step count; dH is then re-derived so Ndx equal steps
        ' cover the span. Example: x1 = 0 and x2 = 52 give dH = 5, Ndx = round(10.4) = 10, and dH
        ' = 5.2. With x2 = 23 instead: dH = 2.3 and Ndx = 10.
        Dim Ndx As Integer = Math.Abs(x1 - x2) / dH
        dH = Math.Abs(x2 - x1) / Ndx
        Dim Hinc As Double = YAMP

        If Hstart <> 0 Then Hinc = Hstart

        Dim X As Integer
        Dim Y As Integer
        ' The first point sits at the starting end with phase THETAstart; with the default π/2
        ' this is the crest, Zref + Hinc.
        Dim YL As Integer = Yo + (MyG.Ymax - (Zref + Math.Sin(THETAstart) * Hinc)) * MyG.ScaleY
        Dim XL As Integer

        Dim PN As New Pen(Drawing.Color.Blue)
        PN.DashStyle = Drawing2D.DashStyle.Dash


        ' DefineFromStart picks which end carries THETAstart: x1 walking right, or x2 walking
        ' left. Either way, the phase grows with distance from that end.
        If DefineFromStart Then


            XL = Xo + (x1 - MyG.Xmin) * MyG.ScaleX

            For xl1 = x1 + dH To x2 Step dH
                THETA = THETAstart + (xl1 - x1) / Lwave
                Hinc = YAMP
                ' A nonzero Hstart applies only while the phase has advanced less than π/2, after
                ' which the height drops back to Hwave/2. With Lwave = 10, that is the first 15.7
                ' units.
                If Hstart <> 0 Then If THETA - THETAstart < Math.PI / 2 Then Hinc = Hstart

                Y = Yo + (MyG.Ymax - (Zref + Math.Sin(THETA) * Hinc)) * MyG.ScaleY
                X = Xo + (xl1 - MyG.Xmin) * MyG.ScaleX

                ' Each segment joins the previous pixel (XL, YL) to the current one, and the
                ' current point then becomes the previous.
                g.DrawLine(PN, XL, YL, X, Y)

                XL = X

                YL = Y
            Next
        Else
            XL = Xo + (x2 - MyG.Xmin) * MyG.ScaleX

            For xl1 = x2 - dH To x1 Step -dH
                ' Mirror of the forward branch, with the phase measured from x2.
                THETA = THETAstart + (x2 - xl1) / Lwave
                Hinc = YAMP
                If Hstart <> 0 Then If THETA - THETAstart < Math.PI / 2 Then Hinc = Hstart

                Y = Yo + (MyG.Ymax - (Zref + Math.Sin(THETA) * Hinc)) * MyG.ScaleY
                X = Xo + (xl1 - MyG.Xmin) * MyG.ScaleX

                g.DrawLine(PN, XL, YL, X, Y)

                XL = X

                YL = Y
            Next
        End If


    End Sub

    ''' <summary>
    ''' Draws o.pt as an open polyline. A missing list or one with fewer than two points draws
    ''' nothing.
    ''' </summary>
    Public Shared Sub DrawPerimeterLine(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef o As PerimeterLine, ByRef MyPEN As Pen)

        If o.pt Is Nothing Then Exit Sub
        If o.pt.Count < 2 Then Exit Sub

        Dim GP As New Drawing2D.GraphicsPath


        Dim X0 As Integer = Xo + (o.pt(0).X - MyG.Xmin) * MyG.ScaleX
        Dim Y0 As Integer = Yo + (MyG.Ymax - o.pt(0).Y) * MyG.ScaleY


        Dim X1 As Integer
        Dim Y1 As Integer
        For i = 1 To o.pt.Count - 1

            X1 = Xo + (o.pt(i).X - MyG.Xmin) * MyG.ScaleX
            Y1 = Yo + (MyG.Ymax - o.pt(i).Y) * MyG.ScaleY

            ' Consecutive AddLine calls on one GraphicsPath join into a single figure. The path is
            ' never closed, so the last point does not connect back to the first.
            GP.AddLine(X0, Y0, X1, Y1)

            X0 = X1
            Y0 = Y1
        Next


        g.DrawPath(MyPEN, GP)
    End Sub


    ''' <summary>
    ''' Renders each listed design section stacked vertically in one bitmap per stage, then builds a
    ''' cross-faded GIF from those files.
    ''' </summary>
    Public Shared Sub GenerateAnimatedGifAllStagesAdaptive(ByRef LDS As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef MyWidth As Integer, ByRef MyHeight As Integer, outputFilePath As String)


        Dim MyDirectory As String = GIFimageDirectory

        Dim imageFilePaths As New List(Of String)

        Dim MyG As GraphSetting

        Dim MyScale As Double
        Dim f As Integer
        Dim NS As Integer = 0
        Dim D() As Boolean  ' DrawMyResults

        ' Assumption text is kept out of the frames and the caller's setting is restored at the
        ' end.
        Dim ShowA As Boolean = Show_Assumptions
        Show_Assumptions = False
        Dim dY As Integer = 20

        ' NS is the largest stage count among the listed sections; frames run from stage 0 to NS.
        ' Example: sections with 3 and 5 stages give 6 frames.
        For Each i In LDS
            NS = Math.Max(P3.DesignSections(i).GetNumberOfStages, NS)
        Next

        ' fp only snapshots the shared plotter's flags so they can be restored after the
        ' per-section changes below.
        Dim fp As New FEM_Plotter
        fp.RESULT_VISIBLE = ModMain.FEMresultPlotter.RESULT_VISIBLE
        fp.MESH_VISIBLE = ModMain.FEMresultPlotter.MESH_VISIBLE
        Dim FR As Double = GIF_Image_FontFactor

        ' Each section gets a band MyHeight tall; the bitmap is MyWidth − dY (20 px narrower)
        ' wide.
        Dim MyHeightOverall As Integer = MyHeight * LDS.Count
        For ist = 0 To NS
            Dim MyBitmap = New Bitmap(MyWidth - dY, MyHeightOverall)
            Dim gr = Graphics.FromImage(MyBitmap)
            gr.Clear(Color.White)


            Dim N As Integer = -1
            ' Y starts at −MyHeight, so the first section's band begins at 0, the second at
            ' MyHeight, and so on.
            Dim Y As Integer = -MyHeight
            For Each jj In LDS

                N = N + 1
                Y = Y + MyHeight

                MyG = Nothing
                Dim DS As DesignSection = P3.DesignSections(jj)
                With DS


                    ' A section with fewer stages keeps showing its last stage. With 3 stages,
                    ' frames 3, 4 and 5 all show stage 3.
                    Dim ist1 As Integer = Math.Min(ist, .GetNumberOfStages)

                    MyG = .GlobalXY
                    ' Scales are recomputed per section from its own GlobalXY, fitted to one band
                    ' of MyWidth × MyHeight.
                    SetDrawingScales(MyG, MyWidth, MyHeight, 20, 0)
                    ' D is rebuilt from DrawMyResults for every section before the method-specific
                    ' overrides below.
                    Array_Copy(DrawMyResults, D, -1.0)
                    If .UseFE Then
                        ' FE sections show the mesh with displacement contours at stage 0, and von
                        ' Mises contours with D(8) and D(10) at later stages. Other sections set
                        ' flags by method, and a section with neither springs nor conventional
                        ' keeps D as copied.
                        If ist = 0 Then
                            ArraySetVal(D, 0.0)
                            ModMain.FEMresultPlotter.MESH_VISIBLE = True
                            ModMain.FEMresultPlotter.RESULT_VISIBLE = FEMplotContours.CONTOUR_Displacement
                        Else
                            ModMain.FEMresultPlotter.MESH_VISIBLE = False
                            ModMain.FEMresultPlotter.RESULT_VISIBLE = FEMplotContours.CONTOUR_VonMises
                            D(8) = True
                            D(10) = True
                        End If
                    Else

                        If .UseSprings Then
                            D(0) = False
                            D(8) = True
                            D(10) = True
                        ElseIf .UseConventional Then
                            D(0) = True
                            D(8) = True
                            D(10) = False
                        End If

                    End If

                    ' MyHeight + Y is passed as the band's bottom edge and Y as its top offset.
                    UpdateExcavationStages(P3, DS, gr, MyWidth, MyHeight + Y, .ProjectInfo, MyG, ist1, 0, Y, True, False, False, D, jj, FR * MyFontSmall.Size, FR * MyFontMedium.Size, FR * MyFontLarge.Size, False, -1, -1)
                End With
            Next

            ' Files are named by stage, e.g. stage 12 gives "bmp_012.bmp". imageFilePaths(ist) is
            ' the path just added, because the list starts empty and gains one entry per stage.
            imageFilePaths.Add(MyDirectory & "bmp_0" & CStr(ist) & ".bmp")
            MyBitmap.Save(imageFilePaths(ist))
            gr.Dispose()
            MyBitmap.Dispose()

        Next

        ModMain.FEMresultPlotter.MESH_VISIBLE = fp.MESH_VISIBLE
        ModMain.FEMresultPlotter.RESULT_VISIBLE = fp.RESULT_VISIBLE

        ' Each stage frame is held for 100, with 5 fade frames between stages.
        CreateAnimatedGifImageMagick(imageFilePaths, outputFilePath, 100, 5)

        Show_Assumptions = ShowA

    End Sub


    ''' <summary>
    ''' Single-section variant. Scale and result flags are set once, before the loop, because
    ''' nothing changes them between stages.
    ''' </summary>
    Public Shared Sub GenerateAnimatedGifAllStages(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep, ByRef MyWidth As Integer, ByRef MyHeight As Integer, outputFilePath As String)


        Dim MyG As New GraphSetting

        Dim ST As Stage
        Dim N As Integer

        Dim MyDirectory As String = GIFimageDirectory

        Dim imageFilePaths As New List(Of String)
        MyG = DS.GlobalXY
        SetDrawingScales(MyG, MyWidth, MyHeight, 20, 0)
        Dim ShowA As Boolean = Show_Assumptions
        Show_Assumptions = False
        Dim dY As Integer = 20
        Dim D() As Boolean  ' DrawMyResults
        Array_Copy(DrawMyResults, D, -1.0)
        Dim FR As Double = GIF_Image_FontFactor
        For ist = 0 To DS.GetNumberOfStages
            Dim MyBitmap = New Bitmap(MyWidth - dY, MyHeight)
            Dim gr = Graphics.FromImage(MyBitmap)
            gr.Clear(Color.White)

            UpdateExcavationStages(P3, DS, gr, MyWidth, MyHeight, DS.ProjectInfo, MyG, ist, 0, 0, True, False, False, D, DSindex, FR * MyFontSmall.Size, FR * MyFontMedium.Size, FR * MyFontLarge.Size, False, -1, -1)

            imageFilePaths.Add(MyDirectory & "bmp_0" & CStr(ist) & ".bmp")
            MyBitmap.Save(imageFilePaths(ist))
            gr.Dispose()
            MyBitmap.Dispose()
        Next

        CreateAnimatedGifImageMagick(imageFilePaths, outputFilePath, 100, 5)

        Show_Assumptions = ShowA

    End Sub

    ''' <summary>
    ''' Builds a multi-frame GIF through the System.Drawing encoder. The first image is saved with
    ''' SaveFlag 18, each further file is appended with &amp;H15 (21), and a final SaveAdd with 20
    ''' ends the file. img1 must stay open until that last call.
    ''' </summary>
    Public Shared Sub CreateAnimatedGif(imageFilePaths As List(Of String), outputFilePath As String, frameDelay As Integer)
        ' Load the first image and create a GIF encoder
        Dim img1 As Image = Image.FromFile(imageFilePaths(0))
        Dim frameDimension As New System.Drawing.Imaging.FrameDimension(img1.FrameDimensionsList(0))
        Dim encoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.SaveFlag
        Dim qEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        Dim tEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Transformation

        Dim gifEncoder As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo("image/gif")
        Dim qParam As New System.Drawing.Imaging.EncoderParameter(qEncoder, 100L)
        Dim tParam As New System.Drawing.Imaging.EncoderParameter(tEncoder, 0L)
        Dim eParams As New System.Drawing.Imaging.EncoderParameters(3)
        eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, 18L)
        eParams.Param(1) = qParam
        eParams.Param(2) = tParam

        ' Save the first image
        img1.Save(outputFilePath, gifEncoder, eParams)

        ' Create parameters for saving the rest of the images
        Dim eParams2 As New System.Drawing.Imaging.EncoderParameters(3)
        eParams2.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, &H15L)
        eParams2.Param(1) = qParam
        eParams2.Param(2) = tParam

        ' Add the other images
        For i As Integer = 1 To imageFilePaths.Count - 1
            ' Each appended image is disposed right after it is added; only img1 is kept open.
            Dim img As Image = Image.FromFile(imageFilePaths(i))
            img1.SaveAdd(img, eParams2)
            img.Dispose()
        Next

        ' Finish by closing out the file
        eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, 20L)
        img1.SaveAdd(eParams)
        img1.Dispose()
    End Sub

    ''' <summary>
    ''' Same save sequence as CreateAnimatedGif, but frame delays and looping come from property
    ''' items on the first image instead of per-frame parameters.
    ''' </summary>
    Public Shared Sub CreateAnimatedGifWithDelay(imageFilePaths As List(Of String), outputFilePath As String, frameDelay As Integer)
        ' Load the first image and create a GIF encoder
        Dim img1 As Image = Image.FromFile(imageFilePaths(0))
        Dim frameDimension As New System.Drawing.Imaging.FrameDimension(img1.FrameDimensionsList(0))
        Dim encoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.SaveFlag
        Dim gifEncoder As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo("image/gif")
        Dim eParams As New System.Drawing.Imaging.EncoderParameters(1)
        eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, 18L)

        ' Create parameters for saving the rest of the images
        Dim DT As Object = frameDelay / 10
        Dim eParams2 As Byte() = {&H21, &HFF, &HB, &H4E, &H45, &H54, &H53, &H43, &H41, &H50, &H45, &H32, &H2E, &H30, &H3, &H1, &H0, &H0, &H0}
        Dim delay_ext As Byte() = {
            &H21, &HF9, 4, 9, 0, 0, 0, 0
        }


        ' Set delay in frames
        delay_ext(4) = DT And &HFF ' delay 0
        ' DT is frameDelay / 10. For example, frameDelay 100 gives 10, stored as low byte 10 and
        ' high byte 0.
        delay_ext(5) = (DT >> 8) And &HFF ' delay 1

        ' The encoder takes no raw GIF blocks: it writes the loop count (bytes 16-17 of the
        ' application block, 0 = endless) and the frame delays (one 4-byte entry a frame, in
        ' 1/100 s) from these property items of the first image, so they are set before it is saved.
        img1.SetPropertyItem(GifPropertyItem(&H5101, 3, {eParams2(16), eParams2(17)}))
        ' Each frame has four bytes, and only the first two are set, so every frame gets the same
        ' delay. Three files give a 12-byte array.
        Dim delays(4 * imageFilePaths.Count - 1) As Byte
        For i As Integer = 0 To imageFilePaths.Count - 1
            delays(4 * i) = delay_ext(4) : delays(4 * i + 1) = delay_ext(5)
        Next
        img1.SetPropertyItem(GifPropertyItem(&H5100, 4, delays))

        ' Save the first image
        img1.Save(outputFilePath, gifEncoder, eParams)

        ' Add the other images
        For i As Integer = 1 To imageFilePaths.Count - 1
            Dim img As Image = Image.FromFile(imageFilePaths(i))

            ' eParams is reused, so Param(0) is replaced for appending and must be set to 20 again
            ' before the final flush.
            eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, 21L)
            img1.SaveAdd(img, eParams)
            img.Dispose()

        Next
        ' Finish by closing out the file
        eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(encoder, 20L)
        img1.SaveAdd(eParams)
        img1.Dispose()

    End Sub


    ''' <summary>
    ''' Builds the GIF with ImageMagick, inserting fadeSteps blended frames between consecutive
    ''' images. Total frames for n files: n + (n − 1)·fadeSteps, e.g. 6 files and 5 steps give 31.
    ''' At least one path is needed, since the last image is read by index.
    ''' </summary>
    Public Shared Sub CreateAnimatedGifImageMagick(imageFilePaths As List(Of String), outputFilePath As String, frameDelay As Integer, Optional fadeSteps As Integer = 5)
        Using gif As New ImageMagick.MagickImageCollection()

            ' Create a list to store all the images
            Dim images As New List(Of ImageMagick.MagickImage)()

            ' Read each image and add it to the list

            For i = 0 To imageFilePaths.Count - 1
                ' All files are loaded first so each fade can reach the following image.
                images.Add(New ImageMagick.MagickImage(imageFilePaths(i)))
            Next

            ' Add each image to the GIF with a dissolve effect
            For i As Integer = 0 To images.Count - 2
                ' Add the original image to the GIF
                images(i).AnimationIterations = 0
                ' An iteration count of 0 makes the GIF loop forever.
                images(i).AnimationDelay = frameDelay
                gif.Add(images(i))

                ' Add the dissolve frames between the current and next image
                For j As Integer = 1 To fadeSteps
                    ' With fadeSteps = 5, alpha runs 0.2, 0.4, … 1.0, so the last blend shows the
                    ' next image fully opaque.
                    Dim alpha As Double = j / fadeSteps

                    ' Create a composite image with the current and next image at the specified alpha level
                    Dim dissolvedImage As New ImageMagick.MagickImage(images(i))
                    Dim nextImageWithAlphaLevel As New ImageMagick.MagickImage(images(i + 1))
                    ' The next image's alpha channel is scaled, and the result is composited Over
                    ' a copy of the current image.
                    nextImageWithAlphaLevel.Evaluate(ImageMagick.Channels.Alpha, ImageMagick.EvaluateOperator.Multiply, alpha)
                    dissolvedImage.Composite(nextImageWithAlphaLevel, ImageMagick.CompositeOperator.Over)
                    nextImageWithAlphaLevel.Dispose()

                    ' Set the delay for the dissolved image
                    dissolvedImage.AnimationDelay = CInt(frameDelay / (fadeSteps * 2))
                    dissolvedImage.AnimationIterations = 0

                    ' Add the dissolved image to the GIF
                    gif.Add(dissolvedImage)
                Next
            Next

            ' Add the last image to the GIF
            images(images.Count - 1).AnimationIterations = 0
            ' The last frame is held three times as long before the loop restarts.
            images(images.Count - 1).AnimationDelay = frameDelay * 3
            gif.Add(images(images.Count - 1))

            ' Optimize the GIF and write it to the output file
            gif.Optimize()
            gif.Write(outputFilePath)
        End Using
        ' Process.Start runs after the Using block, so the written file is complete before it is
        ' opened.
        Process.Start(outputFilePath)
    End Sub

    ''' <summary>
    ''' Wraps the given bytes as the single SaveFlag parameter of a new parameter set.
    ''' </summary>
    Private Shared Function EncoderParametersFromBytes(bytes As Byte()) As System.Drawing.Imaging.EncoderParameters
        Dim p As New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, bytes)
        Dim result As New System.Drawing.Imaging.EncoderParameters(1)
        result.Param(0) = p
        Return result
    End Function

    Private Shared Function GifPropertyItem(id As Integer, type As Short, value As Byte()) As System.Drawing.Imaging.PropertyItem
        ' PropertyItem has no public constructor.
        Dim p = CType(System.Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(System.Drawing.Imaging.PropertyItem)), System.Drawing.Imaging.PropertyItem)
        ' Len is taken from the value array, so the length always matches the bytes supplied.
        p.Id = id : p.Type = type : p.Len = value.Length : p.Value = value
        Return p
    End Function

    ''' <summary>
    ''' Returns the first installed encoder whose MIME type matches, or Nothing when none does.
    ''' </summary>
    Public Shared Function GetEncoderInfo(mimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For Each codec In encoders
            If codec.MimeType = mimeType Then
                Return codec
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws each of DS.HydFractureLines, styled by whether its stage manager marks it active at
    ''' stage MyN. Returns at once when there are none.
    ''' </summary>
    Public Shared Sub DrawUtilityLines2D(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting)

        If DS.HydFractureLines Is Nothing Then Exit Sub
        If DS.HydFractureLines.Count = 0 Then Exit Sub

        Dim PNactive As New Pen(Brushes.Red)
        PNactive.Width = 2
        Dim PNinactive As New Pen(Brushes.DarkGray)
        PNinactive.Width = 2
        PNinactive.DashStyle = Drawing2D.DashStyle.Dash

        For Each sa In DS.HydFractureLines
            ' Active lines are drawn solid red and inactive ones dashed dark gray, both 2 px wide.
            If sa.StageManager.IsActive(MyN) Then
                sa.Draw2D(g, MyG, PNactive, -1, Xo, Yo)
            Else
                sa.Draw2D(g, MyG, PNinactive, -1, Xo, Yo)
            End If
        Next
        ' The pens are created here and disposed after every line has been drawn.
        PNactive.Dispose()
        PNinactive.Dispose()

    End Sub


End Class


End Module
End Namespace
