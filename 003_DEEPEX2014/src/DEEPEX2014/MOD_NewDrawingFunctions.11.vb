' Builds closed polygon outlines in screen pixels for support members drawn on an excavation
' graph: floor slabs, concrete struts, rakers, fixed and spring supports, soil nails, soil
' reinforcement, nail facing and reinforcement supports. Each Generate method maps model
' coordinates (X horizontally, Z vertically) to pixels using the GraphSetting scale factors, its
' Xmin/Xmax/Ymin/Ymax bounds and the pixel origin Xo/Yo. Most methods also record the model
' position in DP.ActualX/ActualY and a pixel anchor in DP.Handle. They then fill the shared point
' array PTS, reset the instance path GRP and add the outline to it. Because GRP is reset first,
' each call replaces the previous outline rather than adding to it.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.Mod_Types
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    Partial Public Class DetectionPath

        ''' <summary>
        ''' Outlines a floor slab as an axis-aligned rectangle. Its length is the support's Lfree
        ''' and its height comes from the slab thickness H, so the outline ignores the support angle
        ''' except to choose which side of X the slab lies on.
        ''' </summary>
        Sub GenerateFromFloorSlab(ByRef MySP As Support, ByVal MySlab As ConcreteSection, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByVal SCLLOAD As Double, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.DimGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, YSin0 As Integer, Ysin As Integer
            Dim MyLine As Integer, Lsup As Double
            Dim CXsign As Integer, CYsign As Integer
            Dim XRef As Double, YRef As Double


            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z


            ' ReverseX/ReverseY mirror the graph: the sign flips the axis and the reference
            ' becomes the max bound. For example, Xo=0, X=10, ScaleX=5 gives 50 with Xmin=0, and
            ' with ReverseX and Xmax=40 gives (10-40)*-1*5 = 150.
            If Not MyG.ReverseX Then
                CXsign = 1
                XRef = MyG.Xmin
            Else
                CXsign = -1
                XRef = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                CYsign = 1
                YRef = MyG.Ymin
            Else
                CYsign = -1
                YRef = MyG.Ymax
            End If

            ' Ysin is at least 8 pixels so thin slabs keep a visible outline. It is used here only
            ' to centre Y1 on the slab level.
            Ysin = CInt(MySlab.H / MyI.ConvLD * FactorY)
            Ysin = Math.Max(Ysin, 8)
            ' A nonzero angle places the slab from X towards larger X, and an angle of 0 ends it
            ' at X. With X=10, Lfree=4, Xmin=0, ScaleX=5 and Xo=0, angle 0 gives X1=30, X2=50, and
            ' any other angle gives X1=50, X2=70.
            If MySP.Angle <> 0 Then
                X1 = CInt(Xo + (MySP.X - XRef) * CXsign * FactorX)
                X2 = CInt(Xo + (MySP.X + MySP.Lfree - XRef) * CXsign * FactorX)
            Else
                X1 = CInt(Xo + (MySP.X - MySP.Lfree - XRef) * CXsign * FactorX)
                X2 = CInt(Xo + (MySP.X - XRef) * CXsign * FactorX)
            End If
            ' The vertical position always measures down from Ymax without the CYsign/YRef
            ' mirroring used for X, so larger Z plots higher on screen.
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY - Ysin / 2)
            MyLine = Ysin
            YSin0 = Y1
            ' The drawn height uses ConvDX rather than the ConvLD used for Ysin, again with an 8
            ' pixel minimum. For example, H*ConvDX*ScaleY = 5 still gives 8.
            MyLine = CInt(Math.Max(8, MySlab.H * MyI.ConvDX * FactorY))

            ' The handle is the top-left pixel corner of the slab outline.
            DP.Handle.Y = Y1
            DP.Handle.X = X1


            ' The rectangle is padded 1 pixel above and 2 below the slab band, running clockwise
            ' from the top-left corner.
            ReDim PTS(3)
            PTS(0).X = X1
            PTS(1).X = X2
            PTS(2).X = X2
            PTS(3).X = X1
            PTS(0).Y = Y1 - 1
            PTS(1).Y = Y1 - 1
            PTS(2).Y = Y1 + MyLine + 2
            PTS(3).Y = Y1 + MyLine + 2
            MyPen.Dispose()
            MyBrush.Dispose()

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Outlines a concrete strut that runs back from its support point by Lfree along Angle. It
        ''' takes no DetectionPath argument, so only GRP changes, and DP.ActualX/ActualY and the
        ''' handle are left as they are.
        ''' </summary>
        Public Sub GenerateFromConcreteElem(ByRef MySP As Support, ByRef MyST As ConcreteSection, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, X1 As Integer, X2 As Integer, X3 As Integer, Y1 As Integer, Y2 As Integer, Y3 As Integer
            Dim DXsoil1 As Single, DXsoil2 As Single, DYsoil1 As Single, DYsoil2 As Single
            Dim CXsign As Integer, CYsign As Integer
            Dim XRef As Double, YRef As Double
            ' Divisor that turns the section depth H into pixels for the half-thickness. It is 12
            ' below IS_MKS and 100 from IS_MKS upward in the eUnitSystem ordering.
            Dim BeamWidth As Double = 12
            If MyI.UnitSystem >= eUnitSystem.IS_MKS Then BeamWidth = 100

            If Not MyG.ReverseX Then
                CXsign = 1
                XRef = MyG.Xmin
            Else
                CXsign = -1
                XRef = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                CYsign = 1
                YRef = MyG.Ymin
            Else
                CYsign = -1
                YRef = MyG.Ymax
            End If

            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY

            Dim XX0 As Double
            XX0 = MySP.X
            ' Unlike the slab, Y here uses (Z - YRef) * CYsign, so with ReverseY off larger Z
            ' moves down the screen.
            X1 = CInt(Xo + (XX0 - XRef) * CXsign * FactorX)
            Y1 = CInt(Yo + (MySP.Z - YRef) * CYsign * FactorY)
            ' The far end lies Lfree back along the angle in model units: X - Lfree*cos and Z -
            ' Lfree*sin, with the angle in degrees converted to radians.
            X2 = CInt(Xo + (XX0 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) - XRef) * CXsign * FactorX)
            Y2 = CInt(Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) - YRef) * CYsign * FactorY)
            Dim myang As Double = MySP.Angle * Math.PI / 180

            GRP.Reset()
            ' Half-thickness in pixels, at least 2. For example, H=24, ScaleX=5 and BeamWidth=12
            ' give 0.5*24*5/12 = 5.
            XSin0 = CInt(Math.Max(2, 0.5 * MyST.H * FactorX / BeamWidth))

            Y3 = Y1 - XSin0
            DYsoil2 = Y2 - XSin0

            Dim COSA As Double
            Dim SINA As Double
            ' COSA holds the sine of RAD(60) and SINA the absolute sine of RAD(Angle). Reaching
            ' the threshold selects the steep-member branch.
            COSA = Math.Sin(RAD(60))
            SINA = Math.Abs(Math.Sin(RAD(MySP.Angle)))
            ' For steep members, both ends are pushed ±XSin0 along (sin, cos) of the angle, so the
            ' outline is a rectangle turned with the strut. DXsoil1/DYsoil1 hold the far end's
            ' offset corner.
            If SINA >= COSA Then
                X3 = CInt(X1 + XSin0 * Math.Sin(myang))
                X1 = CInt(X1 - XSin0 * Math.Sin(myang))
                DXsoil1 = CSng(X2 + XSin0 * Math.Sin(myang))
                X2 = CInt(X2 - XSin0 * Math.Sin(myang))
                Y3 = CInt(Y1 + XSin0 * Math.Cos(myang))
                Y1 = CInt(Y1 - XSin0 * Math.Cos(myang))
                DYsoil1 = CSng(Y2 + XSin0 * Math.Cos(myang))
                Y2 = CInt(Y2 - XSin0 * Math.Cos(myang))

                GRP.AddLine(X1, Y1, X2, Y2)
                GRP.AddLine(CSng(X2), CSng(Y2), DXsoil1, DYsoil1)
                GRP.AddLine(DXsoil1, DYsoil1, CSng(X3), CSng(Y3))
                GRP.AddLine(X3, Y3, X1, Y1)
            Else
                ' For shallower members the band is offset straight up and down by XSin0 at each
                ' end. That gives a parallelogram whose left and right sides stay vertical.
                GRP.AddLine(CSng(X1), CSng(Y3), CSng(X2), DYsoil2)
                GRP.AddLine(X2, Y2 - XSin0, X2, Y2 + XSin0)
                GRP.AddLine(X2, Y2 + XSin0, X1, Y1 + XSin0)
                GRP.AddLine(X1, Y1 + XSin0, X1, Y1 - XSin0)
            End If

            GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Outlines a steel raker as a four-point band from the wale face down along the support
        ''' angle. Its width follows the strut section while the raker is active in the given stage.
        ''' </summary>
        Public Sub GenerateFromRaker(ByRef MySP As Support, ByVal MyST As Strut, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DS As DesignSection)
            Dim X1s As Integer, X2s As Integer, Y1s As Integer, Y2s As Integer, X2L As Integer, Y2L As Integer, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim X1L As Single, Y1L As Single
            Dim MyBrush As New SolidBrush(Color.LightGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, MyWidth As Integer

            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY

            'Handle to calculte Rakers
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z

            Dim XX0 As Double
            XX0 = MySP.X
            ' A wale beam index of 0 or more moves the start to that beam's tempXface. If the
            ' lookup throws, for example on an index past the list, the exception is dropped and
            ' the support's own X is kept.
            Try
                If MySP.WaleBeamIndex >= 0 Then XX0 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
            Catch ex As Exception

            End Try

            ' This mapping always uses Xmin and Ymax - Z, so the ReverseX/ReverseY settings do not
            ' affect rakers.
            X1 = CInt(Xo + (XX0 - MyG.Xmin) * FactorX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY)
            ' Screen Y grows downward, so adding Lfree*sin moves the far end lower while
            ' subtracting Lfree*cos moves it left.
            X2 = CInt(X1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * FactorX)
            Y2 = CInt(Y1 + MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) * FactorY)

            Dim myang As Double = MySP.Angle * Math.PI / 180
            ' Active rakers are at least 8 pixels wide. Type 1 and non-flat sections use depth D,
            ' and flat sections use flange width bf. Inactive rakers use a fixed 6.
            If MySP.IsActive(MyStage) Then
                MyWidth = 8
                If MyST.BM.Type = 1 Then
                    MyWidth = CInt(Math.Max(MyWidth, MyST.BM.D * FactorX * MyI.ConvDX))
                Else
                    If MyST.BM.IsFlat Then
                        MyWidth = CInt(Math.Max(MyWidth, MyST.BM.bf * FactorX * MyI.ConvDX))
                    Else
                        MyWidth = CInt(Math.Max(MyWidth, MyST.BM.D * FactorX * MyI.ConvDX))
                    End If
                End If
            Else
                MyWidth = 6
            End If

            ' Half-width, at least 2. By default the band is offset vertically: the "s" corners
            ' lie XSin0 above the axis and the "L" corners lie XSin0 below it.
            XSin0 = CInt(Math.Max(2, 0.5 * MyWidth))
            X1s = X1
            X2s = X2
            X2L = X2
            X1L = X1
            Y1s = Y1 - XSin0
            Y2s = Y2 - XSin0
            Y2L = Y2 + XSin0
            Y1L = Y1 + XSin0

            Dim HorizontalSin As Integer
            Dim VerticalCos As Integer
            VerticalCos = 1
            ' Between 60 and 120 degrees the offset becomes (sin, cos)*XSin0, perpendicular in
            ' pixel terms to the axis direction (-cos, sin). At 90 degrees, X offsets are ±XSin0
            ' and Y offsets are 0.
            If MySP.Angle >= 60 And MySP.Angle <= 120 Then
                X1L = CSng(X1 + XSin0 * Math.Sin(myang))
                X1s = CInt(X1 - XSin0 * Math.Sin(myang))
                X2L = CInt(X2 + XSin0 * Math.Sin(myang))
                X2s = CInt(X2 - XSin0 * Math.Sin(myang))
                Y1L = CSng(Y1 + XSin0 * Math.Cos(myang))
                Y1s = CInt(Y1 - XSin0 * Math.Cos(myang))
                Y2L = CInt(Y2 + XSin0 * Math.Cos(myang))
                Y2s = CInt(Y2 - XSin0 * Math.Cos(myang))

                ' Extra padding: outside 60–120 degrees, HorizontalSin is 0 and VerticalCos is 1,
                ' and at 90 degrees they become 2 and 0.
                HorizontalSin = CInt(2 * Math.Sin(myang))
                VerticalCos = CInt(2 * Math.Cos(myang))
            End If
            DP.Handle.X = X1
            DP.Handle.Y = Y1
            MyPen.Dispose()
            MyBrush.Dispose()

            ' The corners run start-upper, end-upper, end-lower, start-lower. Start corners shift
            ' by +HorizontalSin and end corners by -HorizontalSin in X, the upper pair moves up by
            ' VerticalCos and the lower pair moves down.
            ReDim PTS(3)
            PTS(0).X = X1s + HorizontalSin
            PTS(1).X = X2s - HorizontalSin
            PTS(2).X = X2L - HorizontalSin
            PTS(3).X = CInt(X1L + HorizontalSin)
            PTS(0).Y = Y1s - VerticalCos
            PTS(1).Y = Y2s - VerticalCos
            PTS(2).Y = Y2L + VerticalCos
            PTS(3).Y = CInt(Y1L + VerticalCos)

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub
        ''' <summary>
        ''' Same outline as the steel raker overload, but the active width comes only from the
        ''' timber section depth D.
        ''' </summary>
        Public Sub GenerateFromRaker(ByRef MySP As Support, ByRef MyST As TimberSection, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DS As DesignSection)
            Dim X1s As Integer, X2s As Integer, Y1s As Integer, Y2s As Integer, X2L As Integer, Y2L As Integer, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim X1L As Single, Y1L As Single
            Dim MyBrush As New SolidBrush(Color.LightGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, MyWidth As Integer

            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY

            'Handle to calculte Rakers
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z

            Dim XX0 As Double
            XX0 = MySP.X
            Try
                If MySP.WaleBeamIndex >= 0 Then XX0 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
            Catch ex As Exception

            End Try

            X1 = CInt(Xo + (XX0 - MyG.Xmin) * FactorX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY)
            X2 = CInt(X1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * FactorX)
            Y2 = CInt(Y1 + MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) * FactorY)

            Dim myang As Double = MySP.Angle * Math.PI / 180
            If MySP.IsActive(MyStage) Then
                MyWidth = 8
                ' For example, D*ScaleX*ConvDX = 14 gives a width of 14 and XSin0 of 7, and
                ' anything under 8 stays 8.
                MyWidth = CInt(Math.Max(MyWidth, MyST.D * FactorX * MyI.ConvDX))
            Else
                MyWidth = 6
            End If

            XSin0 = CInt(Math.Max(2, 0.5 * MyWidth))
            X1s = X1
            X2s = X2
            X2L = X2
            X1L = X1
            Y1s = Y1 - XSin0
            Y2s = Y2 - XSin0
            Y2L = Y2 + XSin0
            Y1L = Y1 + XSin0

            Dim HorizontalSin As Integer
            Dim VerticalCos As Integer
            VerticalCos = 1
            If MySP.Angle >= 60 And MySP.Angle <= 120 Then
                X1L = CSng(X1 + XSin0 * Math.Sin(myang))
                X1s = CInt(X1 - XSin0 * Math.Sin(myang))
                X2L = CInt(X2 + XSin0 * Math.Sin(myang))
                X2s = CInt(X2 - XSin0 * Math.Sin(myang))
                Y1L = CSng(Y1 + XSin0 * Math.Cos(myang))
                Y1s = CInt(Y1 - XSin0 * Math.Cos(myang))
                Y2L = CInt(Y2 + XSin0 * Math.Cos(myang))
                Y2s = CInt(Y2 - XSin0 * Math.Cos(myang))

                HorizontalSin = CInt(2 * Math.Sin(myang))
                VerticalCos = CInt(2 * Math.Cos(myang))
            End If
            DP.Handle.X = X1
            DP.Handle.Y = Y1
            MyPen.Dispose()
            MyBrush.Dispose()


            ReDim PTS(3)
            PTS(0).X = X1s + HorizontalSin
            PTS(1).X = X2s - HorizontalSin
            PTS(2).X = X2L - HorizontalSin
            PTS(3).X = CInt(X1L + HorizontalSin)
            PTS(0).Y = Y1s - VerticalCos
            PTS(1).Y = Y2s - VerticalCos
            PTS(2).Y = Y2L + VerticalCos
            PTS(3).Y = CInt(Y1L + VerticalCos)

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub
        ''' <summary>
        ''' Outlines a fixed support as a fixed-size horizontal bar around its pixel point, with a
        ''' short peak at the centre above and below. Its size does not depend on scale.
        ''' </summary>
        Public Sub GenerateFromFixedSupport(ByRef MySP As Support, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, X3 As Integer, Y1 As Integer, Y2 As Integer, Y3 As Integer
            Dim MyLen As Integer = 8
            Dim MyLen2 As Integer = 18
            Dim MyWidth As Integer = 4
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Red)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer
            Dim YSin0 As Integer
            Dim CXsign As Integer, CYsign As Integer
            Dim XRef As Double, YRef As Double


            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z


            If Not MyG.ReverseX Then
                CXsign = 1
                XRef = MyG.Xmin
            Else
                CXsign = -1
                XRef = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                CYsign = 1
                YRef = MyG.Ymin
            Else
                CYsign = -1
                YRef = MyG.Ymax
            End If

            MyPen.Width = 1
            X1 = CInt(Xo + (MySP.X - XRef) * CXsign * FactorX)
            Y1 = CInt(Yo + (MySP.Z - YRef) * CYsign * FactorY)
            MyPen.Width = 1
            DP.Handle.X = X1
            DP.Handle.Y = Y1
            ' "/" gives Doubles that Option Strict Off rounds into Integers. With MyLen=8,
            ' MyLen2=18 and MyWidth=4, XTemp = X1-14, XTemp1 = X1+15 and Y2 = Y1-2.
            X2 = X1 - MyLen2 / 2 - MyLen / 2 - 1
            Y2 = Y1 - MyWidth / 2

            XSin0 = CInt(MyLen2 / 2)
            YSin0 = MyWidth

            Dim XTemp As Integer
            XTemp = X2

            X2 = X1 + MyLen / 2 + 1
            Y2 = Y1 - MyWidth / 2

            Dim XTemp1 As Integer
            XTemp1 = X2 + MyLen2 / 2 + 1

            X3 = X1 - MyLen / 2
            Y3 = Y1 - MyLen / 2

            ReDim PTS(9)

            X3 = X1 - MyLen / 2
            Y3 = Y1 - MyLen / 2


            ' Tracing the numbers gives (X1-14,Y1-4), (X1-5,Y1-4), (X1,Y1-6), (X1+4,Y1-4),
            ' (X1+15,Y1-4), then the bottom edge mirrored at Y1+4 with its centre peak at Y1+6.
            PTS(0).X = XTemp
            PTS(1).X = CInt(XTemp + MyLen2 / 2)
            PTS(2).X = X1
            PTS(3).X = CInt(X1 + MyLen / 2)
            PTS(4).X = XTemp1
            PTS(5).X = PTS(4).X
            PTS(6).X = PTS(3).X
            PTS(7).X = PTS(2).X
            PTS(8).X = PTS(1).X
            PTS(9).X = PTS(0).X

            PTS(0).Y = Y2 - 2
            PTS(1).Y = PTS(0).Y
            PTS(2).Y = CInt(Y1 - 0.5 * MyLen - 2)
            PTS(3).Y = PTS(0).Y
            PTS(4).Y = PTS(0).Y
            PTS(5).Y = PTS(0).Y + MyWidth + 4
            PTS(6).Y = PTS(5).Y
            PTS(7).Y = PTS(2).Y + MyLen + 4
            PTS(8).Y = PTS(5).Y
            PTS(9).Y = PTS(5).Y
            MyPen.Dispose()
            MyBrush.Dispose()

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Outlines a spring support as a quadrilateral that covers a zigzag spring symbol turned
        ''' to the support angle. The symbol is anchored at the support's pixel point.
        ''' </summary>
        Public Sub GenerateFromSpringSupport(ByRef MySP As Support, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
            Dim XSin0 As Integer = 8
            Dim YSin0 As Integer = 18
            Dim XspringCos As Integer = 4
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Red)
            Dim FactorX As Double, FactorY As Double
            Dim CXsign As Integer, CYsign As Integer
            Dim XRef As Double, YRef As Double
            Dim j As Integer
            Dim Ztemp As Double
            Dim CHTablesup As Double
            Dim CHTablesup0 As Double
            Dim CHTable As Double
            Dim CAng As Double

            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            MyPen.Width = 1F

            If Not MyG.ReverseX Then
                CXsign = 1
                XRef = MyG.Xmin
            Else
                CXsign = -1
                XRef = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                CYsign = 1
                YRef = MyG.Ymin
            Else
                CYsign = -1
                YRef = MyG.Ymax
            End If

            MyPen.Width = 1

            X1 = CInt(Xo + (MySP.X - XRef) * CXsign * FactorX)
            Y1 = CInt(Yo + (MySP.Z - YRef) * CYsign * FactorY)
            DP.Handle.X = X1
            DP.Handle.Y = Y1
            MyPen.Color = Color.DarkBlue

            If Not MySP.IsActive(MyStage) Then
                MyPen.Color = Color.DimGray
                MyBrush.Color = Color.DimGray
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
            End If
            Dim Xs(6) As Double
            Dim Ys(6) As Double
            ' The zigzag steps 4 pixels in X per point and alternates 8 pixels in Y after a first
            ' 4-pixel step. Points 1 to 6 therefore lie at Y1+4, Y1-4, Y1+4, Y1-4, Y1+4, Y1-4 and
            ' X1+4 up to X1+20.
            Xs(0) = X1
            Ys(0) = Y1

            Xs(1) = Xs(0) + XspringCos
            Ys(1) = Ys(0) + XspringCos

            j = 2
            Xs(j) = Xs(j - 1) + XspringCos

            Ys(j) = Ys(j - 1) - XspringCos * 2

            j = 3

            Xs(j) = Xs(j - 1) + XspringCos
            Ys(j) = Ys(j - 1) + XspringCos * 2

            j = 4
            Xs(j) = Xs(j - 1) + XspringCos
            Ys(j) = Ys(j - 1) - XspringCos * 2
            j = 5
            Xs(j) = Xs(j - 1) + XspringCos
            Ys(j) = Ys(j - 1) + XspringCos * 2

            j = 6

            Xs(j) = Xs(j - 1)
            Ys(j) = Ys(j - 1) - XspringCos * 2


            ' Ztemp is π minus the angle in radians. When it is zero the points go to the outline
            ' as built, and otherwise they go through Rotate_CoordinatesMult with the first point
            ' as pivot.
            Ztemp = Math.PI - MySP.Angle * Math.PI / 180
            If Ztemp <> 0 Then Call Rotate_CoordinatesMult(Xs, Ys, Xs(0), Ys(0), Ztemp)


            ReDim PTS(3)


            ' The near corners sit ±4 along (sin, -cos) of Ztemp and 4 pixels back along (cos,
            ' sin). Taking Ztemp as 0 gives corners (X1-4,Y1-4), (X1+20,Y1-4), (X1+20,Y1+4) and
            ' (X1-4,Y1+4).
            PTS(0).X = CInt(X1 + (XspringCos) * Math.Sin(Ztemp) - XSin0 / 2 * Math.Cos(Ztemp))
            PTS(0).Y = CInt(Y1 - XspringCos * Math.Cos(Ztemp) - XSin0 / 2 * Math.Sin(Ztemp))
            PTS(1).X = CInt(Xs(6))
            PTS(1).Y = CInt(Ys(6))

            PTS(2).X = CInt(Xs(5))
            PTS(2).Y = CInt(Ys(5))

            PTS(3).X = CInt(X1 - (XspringCos) * Math.Sin(Ztemp) - XSin0 / 2 * Math.Cos(Ztemp))
            PTS(3).Y = CInt(Y1 + XspringCos * Math.Cos(Ztemp) - XSin0 / 2 * Math.Sin(Ztemp))
            MyPen.Dispose()
            MyBrush.Dispose()

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Outlines a soil nail as an eight-point band from the head toward its end point (X2, Z2).
        ''' The bonded part's width follows the tieback's Dfix while the nail is active.
        ''' </summary>
        Public Sub GenerateFromNail(ByRef MySP As SoilNail, ByRef MyTB As Tieback, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, X3 As Integer, Y3 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, YSin0 As Integer
            Dim XSin1 As Integer, YSin1 As Integer


            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z


            X1 = CInt(Xo + (MySP.X - MyG.Xmin) * FactorX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY)
            X2 = CInt(Xo + (MySP.X1 - MyG.Xmin) * FactorX)
            Y2 = CInt(Yo + (MyG.Ymax - MySP.Z1) * FactorY)
            ' Setting the middle point to the head gives the narrow head section zero length. The
            ' outline is then a band of half-width MyWidth from X1,Y1 to X3,Y3 with a notch of
            ' half-width Rimer at the head.
            X2 = X1
            Y2 = Y1

            X3 = CInt(Xo + (MySP.X2 - MyG.Xmin) * FactorX)
            Y3 = CInt(Yo + (MyG.Ymax - MySP.Z2) * FactorY)
            DP.Handle.X = 0
            DP.Handle.Y = 0


            Dim MyWidth As Double
            Dim Rimer As Double
            Rimer = 2
            MyPen.Width = 6
            ' The pen width serves only as a scratch value. Inactive gives 6 and MyWidth 5. Active
            ' gives max(8, Dfix*ConvDX*ScaleX) - 2, so a term of 20 gives 18 and MyWidth 11.
            If MySP.IsActive(MyStage) Then
                MyPen.Width = 8
                MyPen.Width = Math.Max(MyPen.Width, MyTB.Dfix * MyI.ConvDX * FactorX)
                MyPen.Width = MyPen.Width - 2
            End If

            MyWidth = MyPen.Width / 2 + 2
            MyPen.Width = 2
            MyPen.Color = Color.DimGray
            MyPen.Dispose()

            ReDim PTS(7)


            ' Offsets use (sin, cos) of the angle, which in pixels is perpendicular to a nail
            ' running along (-cos, sin).
            XSin0 = CInt(Rimer * Math.Sin(MySP.Angle * Math.PI / 180))
            XSin1 = CInt(MyWidth * Math.Sin(MySP.Angle * Math.PI / 180))
            YSin0 = CInt(Rimer * Math.Cos(MySP.Angle * Math.PI / 180))
            YSin1 = CInt(MyWidth * Math.Cos(MySP.Angle * Math.PI / 180))
            ' Points go out along one side (head, middle, end) and back along the other, so
            ' PTS(7-k) mirrors PTS(k) across the nail axis.
            PTS(0).X = X1 - XSin0
            PTS(1).X = X2 - XSin0
            PTS(2).X = X2 - XSin1
            PTS(3).X = X3 - XSin1
            PTS(4).X = X3 + XSin1
            PTS(5).X = X2 + XSin1
            PTS(6).X = X2 + XSin0
            PTS(7).X = X1 + XSin0

            PTS(0).Y = Y1 - YSin0
            PTS(1).Y = Y2 - YSin0
            PTS(2).Y = Y2 - YSin1
            PTS(3).Y = Y3 - YSin1
            PTS(4).Y = Y3 + YSin1
            PTS(5).Y = Y2 + YSin1
            PTS(6).Y = Y2 + YSin0
            PTS(7).Y = Y1 + YSin0

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

        ''' <summary>
        ''' Builds the same outline as GenerateFromSoilNail, using the reinforcement's own end
        ''' points and activity together with the tieback's Dfix.
        ''' </summary>
        Public Sub GenerateFromSoilReinforcement(ByRef MySP As SoilReinforcement, ByRef MyTB As Tieback, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, X3 As Integer, Y3 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, YSin0 As Integer
            Dim XSin1 As Integer, YSin1 As Integer


            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z


            X1 = CInt(Xo + (MySP.X - MyG.Xmin) * FactorX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY)
            X2 = CInt(Xo + (MySP.X1 - MyG.Xmin) * FactorX)
            Y2 = CInt(Yo + (MyG.Ymax - MySP.Z1) * FactorY)
            X2 = X1
            Y2 = Y1

            X3 = CInt(Xo + (MySP.X2 - MyG.Xmin) * FactorX)
            Y3 = CInt(Yo + (MyG.Ymax - MySP.Z2) * FactorY)
            DP.Handle.X = 0
            DP.Handle.Y = 0


            Dim MyWidth As Double
            Dim Rimer As Double
            Rimer = 2
            MyPen.Width = 6
            If MySP.IsActive(MyStage) Then
                MyPen.Width = 8
                MyPen.Width = Math.Max(MyPen.Width, MyTB.Dfix * MyI.ConvDX * FactorX)
                MyPen.Width = MyPen.Width - 2
            End If

            MyWidth = MyPen.Width / 2 + 2
            MyPen.Width = 2
            MyPen.Color = Color.DimGray
            MyPen.Dispose()

            ReDim PTS(7)


            XSin0 = CInt(Rimer * Math.Sin(MySP.Angle * Math.PI / 180))
            XSin1 = CInt(MyWidth * Math.Sin(MySP.Angle * Math.PI / 180))
            YSin0 = CInt(Rimer * Math.Cos(MySP.Angle * Math.PI / 180))
            YSin1 = CInt(MyWidth * Math.Cos(MySP.Angle * Math.PI / 180))
            PTS(0).X = X1 - XSin0
            PTS(1).X = X2 - XSin0
            PTS(2).X = X2 - XSin1
            PTS(3).X = X3 - XSin1
            PTS(4).X = X3 + XSin1
            PTS(5).X = X2 + XSin1
            PTS(6).X = X2 + XSin0
            PTS(7).X = X1 + XSin0

            PTS(0).Y = Y1 - YSin0
            PTS(1).Y = Y2 - YSin0
            PTS(2).Y = Y2 - YSin1
            PTS(3).Y = Y3 - YSin1
            PTS(4).Y = Y3 + YSin1
            PTS(5).Y = Y2 + YSin1
            PTS(6).Y = Y2 + YSin0
            PTS(7).Y = Y1 + YSin0

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub
        ''' <summary>
        ''' Outlines a soil nail facing by tracing its drawing polyline Ldraw, mapped to pixels, and
        ''' closing it. DP.ActualX/ActualY take the first point of L rather than of Ldraw.
        ''' </summary>
        Sub GenerateFromSoilNailFacing(ByRef MySP As SoilNailFacing, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            DP.ActualX = MySP.L.PT(0).X
            DP.ActualY = MySP.L.PT(0).Y


            Dim UBpt As Integer

            Dim i As Integer

            Dim X1 As Integer, Y1 As Integer

            Dim X2 As Integer, Y2 As Integer

            ' This writes into the facing's own DetectPath.GRP, not into this instance's GRP, and
            ' no handle is set.
            MySP.DetectPath.GRP.Reset()
            UBpt = MySP.Ldraw.PT.GetUpperBound(0)
            X1 = CInt(Xo + (MySP.Ldraw.PT(0).X - MyG.Xmin) * MyG.ScaleX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Ldraw.PT(0).Y) * MyG.ScaleY)
            ' Each segment starts where the previous one ended. With a single point the loop does
            ' not run and no segment is added.
            For i = 1 To UBpt

                X2 = CInt(Xo + (MySP.Ldraw.PT(i).X - MyG.Xmin) * MyG.ScaleX)
                Y2 = CInt(Yo + (MyG.Ymax - MySP.Ldraw.PT(i).Y) * MyG.ScaleY)

                MySP.DetectPath.GRP.AddLine(X1, Y1, X2, Y2)
                X1 = X2
                Y1 = Y2
            Next
            MySP.DetectPath.GRP.CloseFigure()

        End Sub

        ''' <summary>
        ''' Outlines a reinforcement support as a stepped band: a free length Lfree from the support
        ''' point, then a fixed length Lfix further along the same angle.
        ''' </summary>
        Public Sub GenerateFromReinSupport(ByRef MySP As Support, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, X3 As Integer, Y3 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim FactorX As Double, FactorY As Double
            Dim XSin0 As Integer, YSin0 As Integer
            Dim XSin1 As Integer, YSin1 As Integer


            FactorX = MyG.ScaleX
            FactorY = MyG.ScaleY


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z


            X1 = CInt(Xo + (MySP.X - MyG.Xmin) * FactorX)
            Y1 = CInt(Yo + (MyG.Ymax - MySP.Z) * FactorY)
            ' The free part ends Lfree along (-cos, sin) from the start, and the fixed part ends
            ' Lfree+Lfix along it, each scaled per axis.
            X2 = CInt(X1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * FactorX)
            Y2 = CInt(Y1 + MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) * FactorY)
            X3 = CInt(X1 - (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) * FactorX)
            Y3 = CInt(Y1 + (MySP.Lfree + MySP.Lfix) * Math.Sin(MySP.Angle * Math.PI / 180) * FactorY)

            DP.Handle.X = 0
            DP.Handle.Y = 0


            Dim MyWidth As Double
            Dim Rimer As Double
            ' The second argument of each Max is zero for finite inputs, so Rimer stays 3 pixels
            ' and MyWidth 2.
            Rimer = 3
            Rimer = Math.Max(Rimer, 0 * MyI.ConvDX * FactorX)
            MyWidth = 2
            MyWidth = Math.Max(MyWidth, 0 * MyI.ConvDX * FactorX)
            MyPen.Dispose()

            ReDim PTS(7)
            ' Here MyWidth sets the half-width of the free part and Rimer that of the fixed part.
            ' The band therefore widens from 2 to 3 pixels either side at X2, Y2.
            XSin0 = CInt(MyWidth * Math.Sin(MySP.Angle * Math.PI / 180))
            XSin1 = CInt(Rimer * Math.Sin(MySP.Angle * Math.PI / 180))
            YSin0 = CInt(MyWidth * Math.Cos(MySP.Angle * Math.PI / 180))
            YSin1 = CInt(Rimer * Math.Cos(MySP.Angle * Math.PI / 180))
            PTS(0).X = X1 - XSin0
            PTS(1).X = X2 - XSin0
            PTS(2).X = X2 - XSin1
            PTS(3).X = X3 - XSin1
            PTS(4).X = X3 + XSin1
            PTS(5).X = X2 + XSin1
            PTS(6).X = X2 + XSin0
            PTS(7).X = X1 + XSin0

            PTS(0).Y = Y1 - YSin0
            PTS(1).Y = Y2 - YSin0
            PTS(2).Y = Y2 - YSin1
            PTS(3).Y = Y3 - YSin1
            PTS(4).Y = Y3 + YSin1
            PTS(5).Y = Y2 + YSin1
            PTS(6).Y = Y2 + YSin0
            PTS(7).Y = Y1 + YSin0

            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub

    End Class

End Module
End Namespace
