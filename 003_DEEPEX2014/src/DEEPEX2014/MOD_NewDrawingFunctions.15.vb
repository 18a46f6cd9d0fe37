' Builds GraphicsPath figures in screen pixels that outline several drawn items: a vehicle seen in
' section, each slope slice, the whole slip line, the slope search area or its centre, and the
' radius and automatic-limit dimensions. Every method maps model points with the same rule: screen
' X = origin X + (x − Xmin)·ScaleX, and screen Y = origin Y + (Ymax − z)·ScaleY. The caller must
' therefore pass the same GraphSetting and origin used for painting, or the figures will not line
' up with the picture. Each method writes into a DetectionPath held by the vehicle, slice, surface
' or search object passed in. It resets or replaces that path first, so repeated calls do not pile
' up figures. Dimension-based paths are widened with a 3-pixel pen so a thin line still encloses
' an area.
Imports System.Drawing.Drawing2D
Imports DeepEx2
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MODgraphs

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    Partial Public Class DetectionPath

        ''' <summary>
        ''' Rebuilds DP.GRP as the vehicle's outline at step MyN. The outline is a body box spanning
        ''' the plan footprint's X extent, between 0.35 wheel diameters above Z and Z + Height, plus
        ''' an axle bar and wheel sections per axle. The footprint's plan Y range is tested against
        ''' Ymin..Ymax first; a vehicle outside that window leaves the path reset and empty.
        ''' </summary>
        Public Sub GenerateFromVehicle(ByRef g As Graphics, ByRef S As Vehicle, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Ymin As Double, ByRef Ymax As Double)

            Const MyNel As Integer = 4
            Dim T, j, i, n_wheel As Integer
            Dim Di, Ds As Double

            ' Clamps the step to the last index of IsActive so a step past the recorded history
            ' uses the final state; e.g. MyN = 12 with IsActive(0 To 9) gives T = 9.
            T = Math.Min(MyN, S.IsActive.GetUpperBound(0))


            ' Cleared before any early exit, so a vehicle outside the Y window ends with an empty
            ' path instead of the previous call's figures.
            DP.GRP.Reset()

            'RECTANGLE vehicle
            Dim MyRotX(MyNel - 1), MyRotY(MyNel - 1) As Double
            ' Plan footprint corners in the order front-right, front-left, back-left, back-right;
            ' the front edge lies Lstart ahead of the reference Y.
            MyRotX(0) = S.X(T) + S.Width * 0.5
            MyRotY(0) = S.Y(T) + S.Lstart
            MyRotX(1) = S.X(T) - S.Width * 0.5
            MyRotY(1) = MyRotY(0)

            Ds = 0.0
            ' Ds is the total axle spread; with AxleOffset {3, 4} it is 7.
            For i = 0 To S.AxleOffset.GetUpperBound(0)
                Ds = Ds + S.AxleOffset(i)
            Next

            ' Back edge: front − Ds − Lstart − Lend reduces to Y − Ds − Lend. For example, Y = 20,
            ' Lstart = 1, Ds = 7 and Lend = 1.5 give a front at 21 and a back at 11.5.
            MyRotY(2) = MyRotY(0) - Ds - S.Lstart - S.Lend
            MyRotY(3) = MyRotY(2)
            MyRotX(2) = MyRotX(1)
            MyRotX(3) = MyRotX(0)

            ' THETA is held in degrees; the footprint is turned about the reference point (X, Y)
            ' so that the Y extent tested below reflects the heading.
            Di = S.THETA(T) * Math.PI / 180.0
            If (Di <> 0) Then
                'per i rettangolini devo usare il rotatecoordinatesmult per migliorare la precisione

                Rotate_CoordinatesMult(MyRotX, MyRotY, S.X(T), S.Y(T), Di)

            End If

            ' These plan Y extents are compared with the caller's Ymin..Ymax window; no overlap
            ' means nothing is added to the path.
            Dim MyYmaxWheels As Double = Array_FindMax(MyRotY)
            Dim MyYminWheels As Double = Array_FindMin(MyRotY)

            If MyYminWheels > Ymax Then Exit Sub
            If MyYmaxWheels < Ymin Then Exit Sub

            ' Type selects the body layout. Types 0 and 2 add one full-length box. Type 1 adds a
            ' front box of length Lfront and, unless the heading is exactly 0 or 180 degrees, a
            ' second box for the rear frame. Any other type gets only the axles.
            Select Case S.Type
                Case 0
                        ' The footprint is rebuilt because the arrays were rotated above; the same
                        ' four corners are recomputed and rotated again, here without the
                        ' zero-angle test.
                        Dim MyBox_x(MyNel - 1), MyYscreen(MyNel - 1) As Integer
                        'rectangle vehicle
                        ReDim MyRotX(MyNel - 1), MyRotY(MyNel - 1)
                        MyRotX(0) = S.X(T) + S.Width * 0.5
                        MyRotY(0) = S.Y(T) + S.Lstart
                        MyRotX(1) = S.X(T) - S.Width * 0.5
                        MyRotY(1) = MyRotY(0)


                        Ds = 0.0
                        For i = 0 To S.AxleOffset.GetUpperBound(0)
                            Ds = Ds + S.AxleOffset(i)
                        Next

                        MyRotY(2) = MyRotY(0) - Ds - S.Lstart - S.Lend
                        MyRotY(3) = MyRotY(2)
                        MyRotX(2) = MyRotX(1)
                        MyRotX(3) = MyRotX(0)


                        ' Box bottom sits 0.35 wheel diameters above the vehicle's Z, and its top
                        ' at Z + Height; e.g. Z = 0, WheelDiameter = 1 and Height = 3 give 0.35 to
                        ' 3.
                        Dim MyBox_z1 As Double = S.Z(T) + 0.35 * S.WheelDiameter
                        Dim MyBox_zT As Double = S.Z(T) + S.Height

                        Di = S.THETA(T) * Math.PI / 180.0
                        'oK a destra ci sono lw quote reali
                        'a sinistra ancora quelle del disegno

                        'per i rettangolini devo usare il rotatecoordinatesmult per migliorare la precisione

                        Rotate_CoordinatesMult(MyRotX, MyRotY, S.X(T), S.Y(T), Di)

                        ' The section box spans the rotated footprint's X extent, so a turned
                        ' vehicle shows wider; a 2 by 9.5 footprint turned 90 degrees spans 9.5 in
                        ' X.
                        Dim pendenzaX As Double = Array_FindMin(MyRotX)
                        Dim pendenzaXX As Double = Array_FindMax(MyRotX)
                        Dim Myxscreen, Myx2screen, jj As Integer
                        ' Model to screen: x = 9 with Xo = 50, Xmin = 0 and ScaleX = 10 gives
                        ' pixel 140. The Double result is rounded when stored in the Integer.
                        Myxscreen = MyXo + (pendenzaX - MyG.Xmin) * MyG.ScaleX
                        Myx2screen = MyXo + (pendenzaXX - MyG.Xmin) * MyG.ScaleX

                        For jj = 0 To MyNel - 1
                            MyBox_x(jj) = MyXo + (MyRotX(jj) - MyG.Xmin) * MyG.ScaleX
                        Next

                        ' Screen Y grows downward, so the top level Z + Height yields the smaller
                        ' pixel value; MyYscreen(0) comes from the lower level and MyYscreen(1)
                        ' from the top.
                        MyYscreen(0) = MyYo + (MyG.Ymax - MyBox_z1) * MyG.ScaleY
                        MyYscreen(1) = MyYo + (MyG.Ymax - MyBox_zT) * MyG.ScaleY

                        'disegno il rettangolo a monte
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myx2screen, MyYscreen(0))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(0), Myx2screen, MyYscreen(1))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(1), Myxscreen, MyYscreen(1))
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myxscreen, MyYscreen(0))

                        Exit Select

                ' Type 1 front box is only Lfront long, measured back from the front edge, instead
                ' of covering the full axle spread.
                Case 1 'rimorchio attivo o braking tractor
                        Dim MyBox_x(MyNel - 1), MyYscreen(MyNel - 1) As Integer
                        'rectangle vehicle
                        ReDim MyRotX(MyNel - 1), MyRotY(MyNel - 1)
                        MyRotX(0) = S.X(T) + S.Width * 0.5
                        MyRotY(0) = S.Y(T) + S.Lstart
                        MyRotX(1) = S.X(T) - S.Width * 0.5
                        MyRotY(1) = MyRotY(0)

                        ' Corner order matches case 0, so the min/max X and drawing steps below
                        ' work the same way.
                        MyRotY(2) = MyRotY(0) - S.Lfront
                        MyRotY(3) = MyRotY(2)
                        MyRotX(2) = MyRotX(1)
                        MyRotX(3) = MyRotX(0)


                        Dim MyBox_z1 As Double = S.Z(T) + 0.35 * S.WheelDiameter
                        Dim MyBox_zT As Double = S.Z(T) + S.Height

                        Di = S.THETA(T) * Math.PI / 180.0
                        'oK a destra ci sono lw quote reali
                        'a sinistra ancora quelle del disegno

                        'per i rettangolini devo usare il rotatecoordinatesmult per migliorare la precisione
                        If (Di <> 0) Then
                            Rotate_CoordinatesMult(MyRotX, MyRotY, S.X(T), S.Y(T), Di)
                        End If
                        Dim pendenzaX As Double = Array_FindMin(MyRotX)
                        Dim pendenzaXX As Double = Array_FindMax(MyRotX)
                        Dim Myxscreen, Myx2screen, jj As Integer
                        Myxscreen = MyXo + (pendenzaX - MyG.Xmin) * MyG.ScaleX
                        Myx2screen = MyXo + (pendenzaXX - MyG.Xmin) * MyG.ScaleX

                        For jj = 0 To MyNel - 1
                            MyBox_x(jj) = MyXo + (MyRotX(jj) - MyG.Xmin) * MyG.ScaleX
                        Next

                        MyYscreen(0) = MyYo + (MyG.Ymax - MyBox_z1) * MyG.ScaleY
                        MyYscreen(1) = MyYo + (MyG.Ymax - MyBox_zT) * MyG.ScaleY

                        'disegno il rettangolo a monte
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myx2screen, MyYscreen(0))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(0), Myx2screen, MyYscreen(1))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(1), Myxscreen, MyYscreen(1))
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myxscreen, MyYscreen(0))


                        'se non ci sono telai ho chiuso qui
                        If S.THETA(T) = 0 Or S.THETA(T) = 180.0 Then Exit Select

                        'there is a frame
                        Ds = 0.0
                        ' Reached only when the heading is neither exactly 0 nor 180 degrees; the
                        ' rear frame box is then built from the full axle spread.
                        For j = 0 To S.AxleOffset.GetUpperBound(0)
                            Ds = Ds + S.AxleOffset(j)
                        Next

                        MyRotX(0) = S.X(T) + S.Width * 0.5
                        ' Rear box: its back edge is at Y − Ds − Lend as in case 0, and its front
                        ' edge is Ltract ahead of that; e.g. Y = 20, Ds = 7, Lend = 1.5 and Ltract
                        ' = 4 give 17.5 down to 13.5.
                        MyRotY(0) = S.Y(T) - Ds + S.Ltract - S.Lend
                        MyRotX(1) = S.X(T) - S.Width * 0.5
                        MyRotY(1) = MyRotY(0)

                        MyRotY(2) = S.Y(T) - Ds - S.Lend
                        MyRotY(3) = MyRotY(2)
                        MyRotX(2) = MyRotX(1)
                        MyRotX(3) = MyRotX(0)


                        ' Same heights as the front box, so on screen the two boxes differ only in
                        ' X extent.
                        MyBox_z1 = S.Z(T) + 0.35 * S.WheelDiameter
                        MyBox_zT = S.Z(T) + S.Height

                        Di = S.THETA(T) * Math.PI / 180.0
                        'oK a destra ci sono lw quote reali
                        'a sinistra ancora quelle del disegno

                        'per i rettangolini devo usare il rotatecoordinatesmult per migliorare la precisione
                        If (Di <> 0) Then
                            Rotate_CoordinatesMult(MyRotX, MyRotY, S.X(T), S.Y(T), Di)
                        End If
                        ' The screen variables are reused for the rear box; its rotated X extent
                        ' sets where it appears.
                        pendenzaX = Array_FindMin(MyRotX)
                        pendenzaXX = Array_FindMax(MyRotX)
                        Myxscreen = MyXo + (pendenzaX - MyG.Xmin) * MyG.ScaleX
                        Myx2screen = MyXo + (pendenzaXX - MyG.Xmin) * MyG.ScaleX

                        For jj = 0 To MyNel - 1
                            MyBox_x(jj) = MyXo + (MyRotX(jj) - MyG.Xmin) * MyG.ScaleX
                        Next


                        MyYscreen(0) = MyYo + (MyG.Ymax - MyBox_z1) * MyG.ScaleY
                        MyYscreen(1) = MyYo + (MyG.Ymax - MyBox_zT) * MyG.ScaleY

                        'disegno il rettangolo a monte
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myx2screen, MyYscreen(0))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(0), Myx2screen, MyYscreen(1))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(1), Myxscreen, MyYscreen(1))
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myxscreen, MyYscreen(0))

                        Exit Select
                ' Type 2 builds the same full-length box as type 0.
                Case 2
                        Dim MyBox_x(MyNel - 1), MyYscreen(MyNel - 1) As Integer
                        'rectangle vehicle
                        ReDim MyRotX(MyNel - 1), MyRotY(MyNel - 1)
                        MyRotX(0) = S.X(T) + S.Width * 0.5
                        MyRotY(0) = S.Y(T) + S.Lstart
                        MyRotX(1) = S.X(T) - S.Width * 0.5
                        MyRotY(1) = MyRotY(0)


                        Ds = 0.0
                        For i = 0 To S.AxleOffset.GetUpperBound(0)
                            Ds = Ds + S.AxleOffset(i)
                        Next


                        MyRotY(2) = MyRotY(0) - Ds - S.Lstart - S.Lend
                        MyRotY(3) = MyRotY(2)
                        MyRotX(2) = MyRotX(1)
                        MyRotX(3) = MyRotX(0)


                        Dim MyBox_z1 As Double = S.Z(T) + 0.35 * S.WheelDiameter
                        Dim MyBox_zT As Double = S.Z(T) + S.Height

                        Di = S.THETA(T) * Math.PI / 180.0
                        'oK a destra ci sono lw quote reali
                        'a sinistra ancora quelle del disegno

                        'per i rettangolini devo usare il rotatecoordinatesmult per migliorare la precisione

                        Rotate_CoordinatesMult(MyRotX, MyRotY, S.X(T), S.Y(T), Di)

                        Dim pendenzaX As Double = Array_FindMin(MyRotX)
                        Dim pendenzaXX As Double = Array_FindMax(MyRotX)
                        Dim Myxscreen, Myx2screen, jj As Integer
                        Myxscreen = MyXo + (pendenzaX - MyG.Xmin) * MyG.ScaleX
                        Myx2screen = MyXo + (pendenzaXX - MyG.Xmin) * MyG.ScaleX

                        For jj = 0 To MyNel - 1
                            MyBox_x(jj) = MyXo + (MyRotX(jj) - MyG.Xmin) * MyG.ScaleX
                        Next

                        MyYscreen(0) = MyYo + (MyG.Ymax - MyBox_z1) * MyG.ScaleY
                        MyYscreen(1) = MyYo + (MyG.Ymax - MyBox_zT) * MyG.ScaleY

                        'disegno il rettangolo a monte
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myx2screen, MyYscreen(0))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(0), Myx2screen, MyYscreen(1))
                        DP.GRP.AddLine(Myx2screen, MyYscreen(1), Myxscreen, MyYscreen(1))
                        DP.GRP.AddLine(Myxscreen, MyYscreen(0), Myxscreen, MyYscreen(0))

                        Exit Select
            End Select

            'DRAW THE AXLES / THE ROTATION OF WHEELS CAN BE ANGLE ZERO THEN IT IS OK Also for the detection path

            Di = S.THETA(T) * Math.PI / 180.0
            ' One pass per axle: AxleOffset's length sets the axle count, so IsTandem, AxleWidth
            ' and the xA/yA/zA wheel arrays must cover the same indices. The middle index 0 or 1
            ' picks the wheel end of the axle.
            For j = 0 To S.AxleOffset.GetUpperBound(0)

                ' Single axle: the call passes AxleWidth and a tenth of the wheel diameter as the
                ' bar size. The bar is placed at the wheels' mean X, half a diameter above the
                ' axle Z. One wheel section is then added at each end.
                If (Not S.IsTandem(j)) Then
                    'don't change this ASSUMPTION OTHERWISE I cannot calculate independently the area of wheel (rectangular) + half circle
                    ' they will be great if a wall is before the wheel with not too much height

                    Call PassDrawPlan_RectToGRP(DP.GRP, S.AxleWidth(j), S.WheelDiameter * 0.1, 0.5 * (S.xA(j, 0, T) + S.xA(j, 1, T)), S.zA(j, 0, T) + 0.5 * S.WheelDiameter, 0, MyG, MyXo, MyYo)
                    'left wheel with half circle upside

                    Call PassDraw_WheelSectionToGRP(DP.GRP, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, S.xA(j, 0, T), S.yA(j, 0, T), S.zA(j, 0, T), Di, MyG, MyXo, MyYo)

                    'right wheel with half circle upside
                    Call PassDraw_WheelSectionToGRP(DP.GRP, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, S.xA(j, 1, T), S.yA(j, 1, T), S.zA(j, 1, T), Di, MyG, MyXo, MyYo)
                Else ' it is tandem and I am not checking the angle

                    ' Tandem: each wheel end splits into two wheels offset by ±0.6·WheelThick
                    ' along the heading direction (cos, sin) in plan, filling all four slots of
                    ' MyRotX/MyRotY. At heading 0 with WheelThick 0.5, they sit 0.3 either side in
                    ' X.
                    MyRotX(0) = S.xA(j, 0, T) + 0.6 * S.WheelThick * Math.Cos(Di)
                    MyRotY(0) = S.yA(j, 0, T) + 0.6 * S.WheelThick * Math.Sin(Di)
                    MyRotX(1) = S.xA(j, 0, T) - 0.6 * S.WheelThick * Math.Cos(Di)
                    MyRotY(1) = S.yA(j, 0, T) - 0.6 * S.WheelThick * Math.Sin(Di)


                    MyRotX(2) = S.xA(j, 1, T) + 0.6 * S.WheelThick * Math.Cos(Di)
                    MyRotY(2) = S.yA(j, 1, T) + 0.6 * S.WheelThick * Math.Sin(Di)
                    MyRotX(3) = S.xA(j, 1, T) - 0.6 * S.WheelThick * Math.Cos(Di)
                    MyRotY(3) = S.yA(j, 1, T) - 0.6 * S.WheelThick * Math.Sin(Di)

                    Call PassDrawPlan_RectToGRP(DP.GRP, S.AxleWidth(j), S.WheelDiameter * 0.1, 0.5 * (S.xA(j, 0, T) + S.xA(j, 1, T)), S.zA(j, 0, T) + 0.5 * S.WheelDiameter, 0, MyG, MyXo, MyYo)
                    'left wheel with half circle upside
                    For n_wheel = 0 To 3

                        ' All four tandem wheels take the Z of wheel end 0.
                        Call PassDraw_WheelSectionToGRP(DP.GRP, S.WheelDiameter, S.WheelThick, 0.65 * S.WheelDiameter, MyRotX(n_wheel), MyRotY(n_wheel), S.zA(j, 0, T), Di, MyG, MyXo, MyYo)
                    Next
                End If
            Next


            ' Closes the last open figure of the path.
            DP.GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Gives each slice of MyS a new DetectionPath holding one closed quadrilateral. The
        ''' outline runs along the base from (Xs1, Zs1) to (Xs2, Zs2), up the right side to ZT2,
        ''' across the top to ZT1, and closes down the left side. Index records the slice's array
        ''' position. Any exception ends the loop silently, leaving earlier slices with new paths
        ''' and later ones as they were.
        ''' </summary>
        Public Sub GenerateFromSlopeSurface(ByRef MyS As SlidingSurface, ByRef MyN1 As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef DS_Index As Integer)

            Try

                Dim i, Ntot As Integer
                ' GetUpperBound gives the last index; an empty slice array has upper bound −1, so
                ' the loop does not run.
                Ntot = MyS.Slices.GetUpperBound(0)

                Dim Xs1, ys1, XS2, yS2, yt1, yt2 As Integer

                For i = 0 To Ntot
                    MyS.Slices(i).DetectPath = New DetectionPath(DS_Index, 24, 0, MyN1)

                    Xs1 = Xo + (MyS.Slices(i).Xs1 - MyG.Xmin) * MyG.ScaleX
                    XS2 = Xo + (MyS.Slices(i).Xs2 - MyG.Xmin) * MyG.ScaleX
                    ys1 = Yo + (MyG.Ymax - MyS.Slices(i).Zs1) * MyG.ScaleY
                    yS2 = Yo + (MyG.Ymax - MyS.Slices(i).Zs2) * MyG.ScaleY
                    ' yt1 and yt2 hold the screen Y of the slice top at each
                    ' side.
                    yt2 = Yo + (MyG.Ymax - MyS.Slices(i).ZT2) * MyG.ScaleY
                    yt1 = Yo + (MyG.Ymax - MyS.Slices(i).ZT1) * MyG.ScaleY

                    'scendo dalla sinistra
                    If MyS.Slices(i).DetectPath.GRP IsNot Nothing Then MyS.Slices(i).DetectPath.GRP.Dispose()
                    MyS.Slices(i).DetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                    MyS.Slices(i).DetectPath.GRP.Reset()


                    ' E.g. base (100,300)-(140,310) with top pixels 260 on the right and 250 on
                    ' the left traces (100,300), (140,310), (140,260), (100,250).
                    MyS.Slices(i).DetectPath.GRP.AddLine(Xs1, ys1, XS2, yS2)
                    MyS.Slices(i).DetectPath.GRP.AddLine(XS2, yS2, XS2, yt2)
                    MyS.Slices(i).DetectPath.GRP.AddLine(XS2, yt2, Xs1, yt1)
                    MyS.Slices(i).DetectPath.GRP.CloseFigure()
                    MyS.Slices(i).DetectPath.Index = i

                Next

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Builds one thin closed band along the whole slip line into MyDET. The forward pass
        ''' traces the slice bases one pixel above the line, the backward pass one pixel below, and
        ''' CloseFigure joins the ends, giving a region about 2 pixels tall. MyDET is replaced; an
        ''' exception is swallowed and can leave the band partly built.
        ''' </summary>
        Public Sub GenerateFromSlopeSurfaceDirect(ByRef MyS As SlidingSurface, ByRef MyN1 As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef DS_Index As Integer, ByRef MyDET As DetectionPath)

            Try

                Dim i, Ntot As Integer
                Ntot = MyS.Slices.GetUpperBound(0)

                MyDET = New DetectionPath(DS_Index, 24, 0, MyN1)
                MyDET.GRP.Reset()

                Dim Xs1, ys1, XS2, yS2 As Integer

                For i = 0 To Ntot

                    Xs1 = Xo + (MyS.Slices(i).Xs1 - MyG.Xmin) * MyG.ScaleX
                    XS2 = Xo + (MyS.Slices(i).Xs2 - MyG.Xmin) * MyG.ScaleX
                    ' Subtracting 1 moves up on screen, since screen Y grows downward.
                    ys1 = Yo + (MyG.Ymax - MyS.Slices(i).Zs1) * MyG.ScaleY - 1
                    yS2 = Yo + (MyG.Ymax - MyS.Slices(i).Zs2) * MyG.ScaleY - 1

                    'scendo dalla sinistra
                    MyDET.GRP.AddLine(Xs1, ys1, XS2, yS2)
                Next


                ' Walking the slices in reverse, with each base reversed, keeps the outline one
                ' continuous loop; a single base (100,300)-(140,310) gives band points (100,299),
                ' (140,309), (140,311), (100,301).
                For i = Ntot To 0 Step -1

                    Xs1 = Xo + (MyS.Slices(i).Xs1 - MyG.Xmin) * MyG.ScaleX
                    XS2 = Xo + (MyS.Slices(i).Xs2 - MyG.Xmin) * MyG.ScaleX
                    ys1 = Yo + (MyG.Ymax - MyS.Slices(i).Zs1) * MyG.ScaleY + 1
                    yS2 = Yo + (MyG.Ymax - MyS.Slices(i).Zs2) * MyG.ScaleY + 1

                    MyDET.GRP.AddLine(XS2, yS2, Xs1, ys1)
                Next

                MyDET.GRP.CloseFigure()

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Replaces SL.DetectPath.GRP with the outline of the search area. Grid searches get the
        ''' rotated rectangle of centres. A single-centre search or a user surface gets a small
        ''' plus-shaped cross at the fulcrum. The rectangle comes either from offsets relative to
        ''' the wall at stage Windex or from exact centre coordinates, depending on the search
        ''' method.
        ''' </summary>
        Public Sub GenerateFromSlopeGrid(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef Windex As Integer)

            Dim j As Integer

            Dim MyRectX(3) As Double, MyRectY(3) As Double, MyRectS(3) As Integer, MyRectD(3) As Integer
            Dim L1, L2, ZT, a1, MyAngle, xFulcrum, zFulcrum As Double


            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            SL.DetectPath.GRP = New GraphicsPath

            Dim UseExactCoord As Boolean = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)
            Dim UseSingleCenter As Boolean = SlopeReturnUseSingleCenterRad(SL.CenterSearchMethod, False)

            ' Wall-relative mode puts the fulcrum at (wall X + xL, top + yT) and the opposite
            ' corner at (wall X + xR, top + yB). The diagonal's angle, less 3π/2 plus the grid
            ' rotation in radians, splits the diagonal length into the two side lengths.
            If (UseExactCoord = False) Then
                xFulcrum = DS.Staging(Windex).MyWall.X + SL.xL
                a1 = DS.Staging(Windex).MyWall.X + SL.xR
                zFulcrum = DS.Staging(Windex).MyWall.Top + SL.yT
                ZT = DS.Staging(Windex).MyWall.Top + SL.yB
                MyAngle = FindAnglefromX(a1, ZT, xFulcrum, zFulcrum)
                MyAngle = MyAngle - 3 * Math.PI / 2 + (SL.Rotation * Math.PI / 180)
                ' Diagonal length; corners 3 apart in X and 4 in Z give 5.
                L1 = Math.Sqrt((a1 - xFulcrum) ^ 2 + (ZT - zFulcrum) ^ 2)

                L2 = L1 * Math.Sin(MyAngle) 'differenza delle ascisse
                L1 = -L1 * Math.Cos(MyAngle) 'L1 è la differenza delle ordinate (certamente positiva)

            Else
                ' Exact mode takes the side lengths straight from DXX and DZZ, with no angle
                ' involved.
                xFulcrum = SL.Xc
                a1 = xFulcrum + SL.DXX
                zFulcrum = SL.Yc
                ZT = zFulcrum + SL.DZZ
                L1 = ZT - zFulcrum 'L1 è la differenza delle ordinate (certamente positiva)
                L2 = a1 - xFulcrum 'differenza delle ascisse
            End If


            ' Corners go fulcrum, then along X by L2, then along Z by L1, then back over the
            ' fulcrum, so consecutive corners share an edge.
            MyRectX(0) = xFulcrum
            MyRectY(0) = zFulcrum
            MyRectX(1) = xFulcrum + L2
            MyRectY(1) = MyRectY(0)
            MyRectX(2) = MyRectX(1)
            MyRectY(2) = zFulcrum + L1
            MyRectX(3) = MyRectX(0)
            MyRectY(3) = zFulcrum + L1


            ' A user surface takes neither branch and falls through to the cross, as a
            ' single-centre search does.
            If SL.UseUserSurface = True Then
            ElseIf UseSingleCenter = False Then
                'this is standard grid of circles and tangent line or P0 and Angle line
                Dim MyTeta As Double = -SL.Rotation * Math.PI / 180.0
                ' Turns all four corners by the negative of Rotation degrees about the fulcrum.
                Call Rotate_CoordinatesMult(MyRectX, MyRectY, MyRectX(0), MyRectY(0), MyTeta)

                ' j is still 0 here, so this converts the fulcrum, the start point for the edge
                ' loop.
                MyRectS(j) = Xo + (MyRectX(j) - MyG.Xmin) * ScaleX
                MyRectD(j) = Yo + (MyG.Ymax - MyRectY(j)) * ScaleY
                For j = 1 To 3
                    MyRectS(j) = Xo + (MyRectX(j) - MyG.Xmin) * ScaleX
                    MyRectD(j) = Yo + (MyG.Ymax - MyRectY(j)) * ScaleY
                    SL.DetectPath.GRP.AddLine(MyRectS(j - 1), MyRectD(j - 1), MyRectS(j), MyRectD(j))
                Next
                ' Closing adds the fourth edge back to the fulcrum.
                SL.DetectPath.GRP.CloseAllFigures()
                Exit Sub
            End If

            'only the center is visualised with a cross

            Dim MyX, MyY As Integer


            ' Cross arms reach dx = 5 pixels from the centre and are 2·myxd = 2 pixels wide.
            Dim dx As Integer = 5
            Dim myxd As Integer = 1
            Dim Mypoints(11) As Point
            ' j is 0 on this path, so the cross centres on the fulcrum as computed above,
            ' unrotated.
            MyX = Xo + (MyRectX(j) - MyG.Xmin) * ScaleX
            MyY = Yo + (MyG.Ymax - MyRectY(j)) * ScaleY
            ' The twelve points trace the plus outline clockwise on screen. Centre (100,200) gives
            ' (99,199), (99,195), (101,195), (101,199), (105,199), (105,201), (101,201),
            ' (101,205), (99,205), (99,201), (95,201), (95,199).
            Mypoints(0).X = MyX - myxd
            Mypoints(0).Y = MyY - myxd
            Mypoints(1).X = MyX - myxd
            Mypoints(1).Y = MyY - dx
            Mypoints(2).X = MyX + myxd
            Mypoints(2).Y = Mypoints(1).Y
            Mypoints(3).X = Mypoints(2).X
            Mypoints(3).Y = Mypoints(0).Y
            Mypoints(4).X = MyX + dx
            Mypoints(4).Y = Mypoints(3).Y

            Mypoints(5).X = Mypoints(4).X
            Mypoints(5).Y = MyY + myxd
            Mypoints(6).X = Mypoints(2).X
            Mypoints(6).Y = Mypoints(5).Y
            Mypoints(7).X = Mypoints(2).X
            Mypoints(7).Y = MyY + dx
            Mypoints(8).X = Mypoints(0).X
            Mypoints(8).Y = Mypoints(7).Y

            Mypoints(9).X = Mypoints(0).X
            Mypoints(9).Y = MyY + myxd
            Mypoints(10).X = MyX - dx
            Mypoints(10).Y = Mypoints(9).Y
            Mypoints(11).X = Mypoints(10).X
            Mypoints(11).Y = Mypoints(0).Y


            ' AddLines joins the points in order; closing links the last point back to the first.
            SL.DetectPath.GRP.AddLines(Mypoints)
            SL.DetectPath.GRP.CloseAllFigures()

        End Sub

        ''' <summary>
        ''' Builds SL.DetectPathR as the dimension between the first and last radius end points for
        ''' the chosen radius mode, widened to a band. The centre is taken from wall offsets or
        ''' exact coordinates, as in the grid method.
        ''' </summary>
        Public Sub GenerateFromSlopeRadiusLimits(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef Windex As Integer)
            'modificata per renderla indipendente dal colore
            Dim xFulcrum, yFulcrum, XFirstRadius, ZFirstRadius, DeltaR As Double
            Dim RAD, RADT, xc, zc, xb, zb As Double

            If (SlopeReturnUseExactCoord(SL.CenterSearchMethod, True) = False) Then
                xFulcrum = DS.Staging(Windex).MyWall.X + SL.xL
                yFulcrum = DS.Staging(Windex).MyWall.Top + SL.yT
            Else
                xFulcrum = SL.Xc
                yFulcrum = SL.Yc
            End If

            xc = xFulcrum
            zc = yFulcrum

            ' Radii-points mode: the ends are the user's start and finish points, and the radii
            ' are their distances from the centre.
            If (SL.UseRadiiPoints = True) Then
                RAD = Math.Sqrt((SL.RPstart.X - xc) ^ 2 + (SL.RPstart.Y - zc) ^ 2)
                RADT = Math.Sqrt((SL.RPfinish.X - xc) ^ 2 + (SL.RPfinish.Y - zc) ^ 2)
                DeltaR = (RADT - RAD) / SL.nR
                XFirstRadius = SL.RPstart.X
                ZFirstRadius = SL.RPstart.Y
                xb = SL.RPfinish.X
                zb = SL.RPfinish.Y
            ElseIf (SL.UseSingleRadius = False And SL.UseExactRadius = False) Then
                'inizio del raggio
                Select Case SL.R_StartType
                    Case 0

                        ' Start type 0: a point on the wall line at wall top − L − Rs_FromBot;
                        ' e.g. top 0, L 10 and Rs_FromBot 2 give elevation −12.
                        RAD = Math.Sqrt((xc - DS.Staging(Windex).MyWall.X) ^ 2 + (zc - (DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L - SL.Rs_FromBot)) ^ 2)
                        XFirstRadius = DS.Staging(Windex).MyWall.X
                        ZFirstRadius = DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L - SL.Rs_FromBot
                    ' Start type 1: the start lies Rs_FromSub below the excavation level EL,
                    ' indexed through iExc for stage MyN.
                    Case 1
                        'inizio dalla riva
                        RAD = Math.Sqrt((xc - DS.Staging(Windex).MyWall.X) ^ 2 + (zc - (DS.Staging(Windex).Wres.RES.EL(DS.Staging(Windex).Wres.RES.iExc(MyN)) - SL.Rs_FromSub)) ^ 2)
                        XFirstRadius = DS.Staging(Windex).MyWall.X
                        ZFirstRadius = DS.Staging(Windex).Wres.RES.EL(DS.Staging(Windex).Wres.RES.iExc(MyN)) - SL.Rs_FromSub

                End Select

                'fine del raggio
                Select Case SL.R_FinType
                    ' End type 0 ends at the project bottom elevation.
                    Case 0
                        'fine sul fondo scavo
                        RADT = Math.Sqrt((xc - DS.Staging(Windex).MyWall.X) ^ 2 + (zc - (DS.ProjectInfo.Bottom)) ^ 2)
                        zb = DS.ProjectInfo.Bottom

                    ' End type 1 ends Rf_StrP below the start; e.g. a start at −12 with Rf_StrP 5
                    ' gives −17.
                    Case 1
                        'fine a distanza dall'inizio
                        RADT = RAD + SL.Rf_StrP
                        zb = ZFirstRadius - SL.Rf_StrP
                    ' End type 2 ends at the fixed elevation Rf_EL.
                    Case 2
                        'fine a quota fissata
                        RADT = Math.Sqrt((xc - DS.Staging(Windex).MyWall.X) ^ 2 + (zc - SL.Rf_EL) ^ 2)
                        zb = SL.Rf_EL

                End Select


                DeltaR = (RADT - RAD) / SL.nR
                ' End X equals start X, so in range mode the dimension is vertical along the wall
                ' line.
                xb = XFirstRadius

            ElseIf (SL.UseExactRadius = True) Then
                ' Exact radii: both ends sit directly below the centre, at R_Start and R_Fin; a
                ' centre at Z 10 with radii 4 and 9 gives ends at 6 and 1.
                RAD = SL.R_Start
                RADT = SL.R_Fin
                XFirstRadius = xc
                ZFirstRadius = zc - RAD
                xb = xc
                zb = zc - RADT
                DeltaR = (RADT - RAD) / SL.nR

            Else

                RAD = SL.rSingle
                DeltaR = 0

            End If


            Dim phisicalpen As New Pen(Color.DarkGreen, 1)

            'we draw a vertical doted line - it is a radius

            'draw the radiuses
            XFirstRadius = Xo + (XFirstRadius - MyG.Xmin) * MyG.ScaleX
            ' The end points are converted in place to screen pixels; from here the variables hold
            ' pixels, not model units.
            xb = Xo + (xb - MyG.Xmin) * MyG.ScaleX
            ZFirstRadius = Yo + (MyG.Ymax - ZFirstRadius) * MyG.ScaleY
            zb = Yo + (MyG.Ymax - zb) * MyG.ScaleY

            ' Reset first so the dimension replaces earlier figures; DrawDimension receives the
            ' path as its last argument.
            SL.DetectPathR.GRP.Reset()
            DrawDimension(g, XFirstRadius, ZFirstRadius, xb, zb, 10, 0, " ", Color.DarkGreen, MyFontSmall, SL.DetectPathR.GRP)


            ' Widening with a 3-pixel pen turns the dimension's lines into outlines about 3 pixels
            ' across, so the region has area.
            Dim ModDS As New Pen(Color.LightBlue, 3)
            SL.DetectPathR.GRP.Widen(ModDS)
            ModDS.Dispose()
            phisicalpen.Dispose()
            SL.DetectPathR.GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Builds SL.DetectPath_AutoL, creating it on first use, as a horizontal dimension between
        ''' AUTO_XLmin and AUTO_XLmax. The line sits at the higher of the two surface elevations
        ''' that Y_SurfaceGeneral returns there for stage MyN, and is widened to a 3-pixel band.
        ''' </summary>
        Public Sub GenerateFromSlopeAutoLimitLeft(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)
            'modificata per renderla indipendente dal colore

            Dim xx1, xx2, yy1, yy2 As Double


            xx1 = SL.AUTO_XLmin
            xx2 = SL.AUTO_XLmax

            yy1 = Y_SurfaceGeneral(MyN, xx1, DS, P3)
            yy2 = Y_SurfaceGeneral(MyN, xx2, DS, P3)

            ' Both ends take the higher elevation so the line is level and at or above the surface
            ' at both ends; e.g. 5.0 and 4.2 both become 5.0.
            yy2 = Math.Max(yy1, yy2)
            yy1 = yy2


            xx1 = Xo + (xx1 - MyG.Xmin) * MyG.ScaleX
            xx2 = Xo + (xx2 - MyG.Xmin) * MyG.ScaleX
            yy1 = Yo + (MyG.Ymax - yy1) * MyG.ScaleY
            yy2 = Yo + (MyG.Ymax - yy2) * MyG.ScaleY


            ' Created on first use with zeros for the trailing constructor arguments; later calls
            ' reuse and reset it.
            If (SL.DetectPath_AutoL Is Nothing) Then SL.DetectPath_AutoL = New DetectionPath(DSindex, 0, 0, 0)

            SL.DetectPath_AutoL.GRP.Reset()
            DrawDimension(g, xx1, yy1, xx2, yy2, 10, 0, " ", Color.DarkGreen, MyFontSmall, SL.DetectPath_AutoL.GRP)


            Dim ModDS As New Pen(Color.LightBlue, 3)
            SL.DetectPath_AutoL.GRP.Widen(ModDS)
            ModDS.Dispose()
            SL.DetectPath_AutoL.GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Same steps as the left limit for AUTO_XRmin..AUTO_XRmax, writing SL.DetectPath_AutoR.
        ''' </summary>
        Public Sub GenerateFromSlopeAutoLimitRight(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)
            'modificata per renderla indipendente dal colore

            Dim xx1, xx2, yy1, yy2 As Double

            xx1 = SL.AUTO_XRmin
            xx2 = SL.AUTO_XRmax

            yy1 = Y_SurfaceGeneral(MyN, xx1, DS, P3)
            yy2 = Y_SurfaceGeneral(MyN, xx2, DS, P3)

            ' Same levelling as the left limit: both ends take the higher of the two surface
            ' elevations.
            yy2 = Math.Max(yy1, yy2)
            yy1 = yy2


            xx1 = Xo + (xx1 - MyG.Xmin) * MyG.ScaleX
            xx2 = Xo + (xx2 - MyG.Xmin) * MyG.ScaleX
            yy1 = Yo + (MyG.Ymax - yy1) * MyG.ScaleY
            yy2 = Yo + (MyG.Ymax - yy2) * MyG.ScaleY

            If (SL.DetectPath_AutoR Is Nothing) Then SL.DetectPath_AutoR = New DetectionPath(DSindex, 0, 0, 0)

            SL.DetectPath_AutoR.GRP.Reset()
            DrawDimension(g, xx1, yy1, xx2, yy2, 10, 0, " ", Color.DarkGreen, MyFontSmall, SL.DetectPath_AutoR.GRP)


            Dim ModDS As New Pen(Color.LightBlue, 3)
            SL.DetectPath_AutoR.GRP.Widen(ModDS)
            ModDS.Dispose()
            SL.DetectPath_AutoR.GRP.CloseFigure()
        End Sub


    End Class


End Module
End Namespace
