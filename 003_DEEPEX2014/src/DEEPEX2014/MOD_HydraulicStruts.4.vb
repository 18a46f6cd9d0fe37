Imports DEEPEX2014.MOD_Struts
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_HydraulicStruts

    Partial Public Class HydraulicStrut

        ''' <summary>
        ''' Draws a tapered transition of length L from X1,Z1 in direction DIR, rotated by AngleRAD
        ''' about X1,Z1. Only solid outlines are appended to MyGRP.
        ''' </summary>
        Public Sub DrawTransition2D(ByRef g As Graphics, ByRef ST As StrutTransition, ByRef X1 As Double, ByRef Z1 As Double, ByRef DIR As Integer,
                              ByRef AngleRAD As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen,
                              ByRef MyBR As Brush, ByRef MyI As ProjectInformation, ByRef OptDrawPlan As Boolean, ByRef MyGRP As GraphicsPath)
            Dim MyGRP1 As New GraphicsPath
            Dim X(3) As Double, Z(3) As Double
            Dim DdraftFlange As Double = ST.Dstart
            Dim DsemiFlange As Double = ST.Dend
            If OptDrawPlan Then
                ' In plan a circular section shows its width B rather than its depth D.
                If ST.ShapeType = Shape.Circle Then DdraftFlange = ST.Bstart : DsemiFlange = ST.Bend
            End If

            'toe side
            X(0) = X1 : Z(0) = Z1 + DdraftFlange * 0.5 * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - DdraftFlange * 0.5 * MyI.ConvDX
            ' L is already in drawing units, but diameters are scaled by ConvDX. Corners 0-1 span
            ' the start size at X1 and corners 2-3 the end size at X1 + DIR*L.
            X(2) = X1 + DIR * ST.L : Z(2) = Z1 - DsemiFlange * 0.5 * MyI.ConvDX
            X(3) = X1 + DIR * ST.L : Z(3) = Z1 + DsemiFlange * 0.5 * MyI.ConvDX

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            Dim p(3) As PointF
            GenPointsF(p, X, Z, Xo, Yo, MyG)

            MyGRP1.AddPolygon(p)
            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)
            ' Only solid outlines join MyGRP. The dashed inner walls and the edge-on centre
            ' stiffener are drawn but not added.
            MyGRP.AddPath(MyGRP1, True)

            'Draw semi front (hidden lines)

            MyGRP1.Reset()
            ' Inner walls are inset by the wall thickness t on each side and drawn dashed as
            ' hidden lines.
            X(0) = X1 : Z(0) = Z1 + (DdraftFlange * 0.5 - ST.t) * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - (DdraftFlange * 0.5 - ST.t) * MyI.ConvDX
            X(2) = X1 + DIR * ST.L : Z(2) = Z1 - (DsemiFlange * 0.5 - ST.t) * MyI.ConvDX
            X(3) = X1 + DIR * ST.L : Z(3) = Z1 + (DsemiFlange * 0.5 - ST.t) * MyI.ConvDX

            ' This is the slope of the full diameter change over the length. For example, Dstart
            ' 0.6, Dend 0.8, ConvDX 1 and L 1 give Atan(0.2), about 0.197 rad. The stiffener
            ' plates use it so their base follows the taper.
            Dim AngleTransition As Double = Math.Atan(1.0 * (DsemiFlange - DdraftFlange) * MyI.ConvDX / ST.L)

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            GenPointsF(p, X, Z, Xo, Yo, MyG)
            MyGRP1.AddPolygon(p)

            Dim p1 As New Pen(Color.Black, 1)
            p1.DashStyle = DashStyle.Dash
            g.DrawPath(p1, MyGRP1)
            p1.Dispose()

            'stiffeners (if required)
            If ST.StiffennersConnect Then

                ' Connecting stiffeners run the full length outside the taper, Dstiff1 deep at the
                ' start and Dstiff2 at the end. The lower one mirrors this.
                X(0) = X1 : Z(0) = Z1 + DdraftFlange * 0.5 * MyI.ConvDX
                X(1) = X1 : Z(1) = Z(0) + ST.Dstiff1 * MyI.ConvDX
                X(2) = X1 + DIR * ST.L : Z(2) = Z1 + DsemiFlange * 0.5 * MyI.ConvDX + ST.Dstiff2 * MyI.ConvDX
                X(3) = X(2) : Z(3) = Z1 + DsemiFlange * 0.5 * MyI.ConvDX
                If AngleRAD <> 0 Then
                    Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
                End If
                GenPointsF(p, X, Z, Xo, Yo, MyG)

                MyGRP1.Reset()
                MyGRP1.AddPolygon(p)
                MyGRP.AddPath(MyGRP1, True)

                g.FillPath(MyBR, MyGRP1)
                g.DrawPath(MyPEN, MyGRP1)

                X(0) = X1 : Z(0) = Z1 - DdraftFlange * 0.5 * MyI.ConvDX
                X(1) = X1 : Z(1) = Z(0) - ST.Dstiff1 * MyI.ConvDX
                X(2) = X1 + DIR * ST.L : Z(2) = Z1 - DsemiFlange * 0.5 * MyI.ConvDX - ST.Dstiff2 * MyI.ConvDX
                X(3) = X(2) : Z(3) = Z1 - DsemiFlange * 0.5 * MyI.ConvDX
                If AngleRAD <> 0 Then
                    Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
                End If
                GenPointsF(p, X, Z, Xo, Yo, MyG)

                MyGRP1.Reset()
                MyGRP1.AddPolygon(p)
                MyGRP.AddPath(MyGRP1, True)

                g.FillPath(MyBR, MyGRP1)
                g.DrawPath(MyPEN, MyGRP1)

                'also draw stiffener horizontal
                X(0) = X1 : Z(0) = Z1 + ST.Tstiff * 0.5 * MyI.ConvDX
                ' The centre stiffener is seen edge-on, Tstiff thick, and is drawn as an outline
                ' only.
                X(1) = X1 : Z(1) = Z1 - ST.Tstiff * 0.5 * MyI.ConvDX
                X(2) = X1 + DIR * ST.L : Z(2) = Z1 - ST.Tstiff * 0.5 * MyI.ConvDX
                X(3) = X(2) : Z(3) = Z1 + ST.Tstiff * 0.5 * MyI.ConvDX
                If AngleRAD <> 0 Then
                    Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
                End If
                GenPointsF(p, X, Z, Xo, Yo, MyG)

                MyGRP1.Reset()
                MyGRP1.AddPolygon(p)

                g.DrawPath(MyPEN, MyGRP1)
            Else 'normal stiffeners
                Dim stPL1, stPL2 As StrutPlateStiffenerConnection
                If ST.HasStiffenersStart Then
                    Dim xx As Double = X1 + ST.Tstiff * MyI.ConvDX
                    Dim zz As Double = Z1

                    If AngleRAD <> 0 Then
                        Rotate_Coordinates(xx, zz, X1, Z1, AngleRAD)
                    End If


                    stPL1.tStiff = ST.Tstiff
                    stPL1.LstBot = ST.Lstiff1
                    stPL1.Dstiff1 = ST.Dstiff1
                    ' The top edge of the stiffener profile is half its base length.
                    stPL1.LstTop = 0.5 * stPL1.LstBot
                    stPL1.Nstiff = ST.Nstiffeners
                    DrawStiffenerPlatesOnMember(g, xx, zz, stPL1, MyG, AngleRAD, DdraftFlange, Xo, Yo,
                                        MyI, MyPEN, MyBR, MyGRP, AngleTransition, DIR)
                End If

                If ST.HasStiffenersEnd Then
                    ' This steps back one stiffener thickness from the end, while the start
                    ' counterpart steps forward. It is rotated about the transition start like the
                    ' outline.
                    Dim xx As Double = X1 + DIR * (ST.L - ST.Tstiff * MyI.ConvDX)
                    Dim zz As Double = Z1

                    If AngleRAD <> 0 Then
                        Rotate_Coordinates(xx, zz, X1, Z1, AngleRAD)
                    End If

                    stPL2.tStiff = ST.Tstiff
                    stPL2.LstBot = ST.Lstiff2
                    stPL2.Dstiff1 = ST.Dstiff2
                    stPL2.LstTop = 0.5 * stPL2.LstBot
                    stPL2.Nstiff = ST.Nstiffeners
                    ' End stiffeners are turned by PI so they extend back into the transition. The
                    ' slope is negated because the taper is seen from the other end.
                    DrawStiffenerPlatesOnMember(g, xx, zz, stPL2, MyG, AngleRAD + Math.PI, DsemiFlange, Xo, Yo,
                                    MyI, MyPEN, MyBR, MyGRP, -AngleTransition, DIR)
                End If



            End If

            'end flanges
            X(0) = X1 : Z(0) = Z1 + ST.ConnectionFlangeStart * 0.5 * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - ST.ConnectionFlangeStart * 0.5 * MyI.ConvDX
            ' The start flange spans tFlanges from X1. The end flange below ends flush at X1 +
            ' DIR*L.
            X(2) = X1 + DIR * ST.tFlanges * MyI.ConvDX : Z(2) = Z1 - ST.ConnectionFlangeStart * 0.5 * MyI.ConvDX
            X(3) = X1 + DIR * ST.tFlanges * MyI.ConvDX : Z(3) = Z1 + ST.ConnectionFlangeStart * 0.5 * MyI.ConvDX

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            GenPointsF(p, X, Z, Xo, Yo, MyG)
            MyGRP1.Reset()
            MyGRP1.AddPolygon(p)

            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)


            MyGRP.AddPath(MyGRP1, True)

            X(0) = X1 + DIR * ST.L - DIR * ST.tFlanges * MyI.ConvDX : Z(0) = Z1 + ST.ConnectionFlangeEnd * 0.5 * MyI.ConvDX
            X(1) = X(0) : Z(1) = Z1 - ST.ConnectionFlangeEnd * 0.5 * MyI.ConvDX
            X(2) = X1 + DIR * ST.L : Z(2) = Z1 - ST.ConnectionFlangeEnd * 0.5 * MyI.ConvDX
            X(3) = X(2) : Z(3) = Z1 + ST.ConnectionFlangeEnd * 0.5 * MyI.ConvDX

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If
            GenPointsF(p, X, Z, Xo, Yo, MyG)
            MyGRP1.Reset()
            MyGRP1.AddPolygon(p)
            MyGRP.AddPath(MyGRP1, True)

            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)
            MyGRP1.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a hydraulic unit (within CCO pipeline)
        ''' </summary>
        ''' <param name="g"></param>
        ''' <param name="X1"></param>
        ''' <param name="Z1"></param>
        ''' <param name="DIR">Draw direction -1=LEFT, 1=RIGHT</param>
        ''' <param name="AngleRAD"></param>
        ''' <param name="MyG"></param>
        ''' <param name="Xo"></param>
        ''' <param name="Yo"></param>
        ''' <param name="MyPEN"></param>
        ''' <param name="MyBR"></param>
        ''' <param name="MyI"></param>
        ''' <param name="MyGRP"></param>
        ''' <param name="LhydUNIT">Specificy 0 in case of call from "xsect".
        ''' If you want to draw the hydraulic unit in a specific location from "PlanAlignment"
        ''' then use LhydUnit to specificy the location of the middle point of the unit</param>
        Public Sub DrawHydraulicSection2D(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef DIR As Integer,
                              ByRef AngleRAD As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen,
                              ByRef MyBR As Brush, ByRef MyI As ProjectInformation, ByRef MyGRP As GraphicsPath, ByRef LhydUNIT As Double)


            Dim MyGRP1 As New GraphicsPath
            Dim X(3) As Double, Z(3) As Double
            Dim tPlt As Double

            tPlt = 0.5
            ' With tPlt = 0.5 the cylinder covers 75% of the unit and the rod the last 25% (lout).
            ' A 2.0 unit gives a 1.5 cylinder and a rod from 1.5 to 2.0, so the two meet.
            Dim Lunit As Double = LHydraulicUnit * (0.5 + tPlt * 0.5)   'cylinder size
            Dim Lhyd As Double = LHydraulicUnit           'pipe size
            If LhydUNIT > 0 Then
                Lhyd = LhydUNIT
                Lunit = LhydUNIT * (0.5 + tPlt * 0.5)   'cylinder size
                ' A positive HYD_Lout sets the rod length, and Lunit = Lhyd - HYD_Lout ends the
                ' cylinder where the rod starts. This applies only when LhydUNIT is given; with
                ' LhydUNIT = 0 the cylinder stays at 75% while lout below still takes HYD_Lout.
                If HYD_Lout > 0 Then Lunit = Lhyd - HYD_Lout
            End If
            Dim ht As Double = 0.8
            X(0) = X1 : Z(0) = Z1 + DhydInner * 0.5 * MyI.ConvDX
            X(1) = X(0) : Z(1) = Z1 - DhydInner * 0.5 * MyI.ConvDX
            ' Lengths along the axis are used as given, while diameters are converted with ConvDX.
            X(2) = X1 + DIR * (Lunit) : Z(2) = Z(1)
            X(3) = X(2) : Z(3) = Z(0)
            If AngleRAD <> 0 Then Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            Dim p(3) As PointF
            GenPointsF(p, X, Z, Xo, Yo, MyG)
            MyGRP1.AddPolygon(p)
            MyGRP.AddPath(MyGRP1, True)


            Dim MyGRPP As New GraphicsPath
            Dim lout As Double = (0.5 - tPlt * 0.5) * Lhyd 'hydraulic-unit inner/outer pipe at right side (position)
            If HYD_Lout > 0 Then lout = HYD_Lout
            'rod of the hydraulic unit

            X(0) = X1 + DIR * (Lhyd - lout) : Z(0) = Z1 + Dhydraulic * 0.5 * MyI.ConvDX
            X(1) = X(0) : Z(1) = Z1 - Dhydraulic * 0.5 * MyI.ConvDX
            X(2) = X1 + DIR * Lhyd : Z(2) = Z(1)
            X(3) = X(2) : Z(3) = Z(0)
            If AngleRAD <> 0 Then Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            GenPointsF(p, X, Z, Xo, Yo, MyG)
            MyGRPP.AddPolygon(p)
            MyGRP.AddPath(MyGRPP, True)

            ' Both outlines are already in MyGRP. Fills go first, with the hatch over the cylinder
            ' fill of a JackType_Mechanical jack, and outlines go last so no fill covers an edge.
            g.FillPath(MyBR, MyGRP1)
            If JackType = JackType_Mechanical Then
                Dim hb As New HatchBrush(HatchStyle.LightUpwardDiagonal, Color.LightGray, Color.Gray)
                g.FillPath(hb, MyGRP1)
                hb.Dispose()
            End If

            g.FillPath(MyBR, MyGRPP)

            g.DrawPath(MyPEN, MyGRP1)
            g.DrawPath(MyPEN, MyGRPP)
            MyGRP1.Dispose()
            MyGRPP.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a strut Pipe. Use in case of strut nets only. 
        ''' </summary>
        ''' <param name="g"></param>
        ''' <param name="X1"></param>
        ''' <param name="Z1"></param>
        ''' <param name="MyL">Length of the strut section</param>
        ''' <param name="DIR">1.0 if right to left, -1.0 if left to right</param>
        ''' <param name="AngleRAD"></param>
        ''' <param name="MyG"></param>
        ''' <param name="Xo"></param>
        ''' <param name="Yo"></param>
        ''' <param name="MyPEN"></param>
        ''' <param name="MyBR"></param>
        ''' <param name="MyI"></param>
        ''' <param name="OptIsPlan">If true then draws the strut section in plan, otherwise draws in elevation</param>
        Public Sub DrawStrutSection(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef MyL As Double, ByRef DIR As Integer,
                              ByRef AngleRAD As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen,
                              ByRef MyBR As Brush, ByRef MyI As ProjectInformation, ByRef OptIsPlan As Boolean, ByRef MyGRP As GraphicsPath)

            Dim MyGRP1 As New GraphicsPath
            Dim X(3) As Double, Z(3) As Double
            Dim l1 As Double
            Dim D As Double = MainStrutSection.BM.D
            If OptIsPlan Then
                If MainStrutSection.BM.Type = MOD_SteelBeams.SteelBeamType.Pipe Then D = MainStrutSection.BM.bf
            End If
            X(0) = X1 : Z(0) = Z1 + D * 0.5 * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - D * 0.5 * MyI.ConvDX
            X(2) = X1 + DIR * MyL : Z(2) = Z1 - D * 0.5 * MyI.ConvDX
            X(3) = X(2) : Z(3) = Z1 + D * 0.5 * MyI.ConvDX
            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            Dim p(3) As PointF
            Dim i As Integer
            ' X shifts by Xmin and scales. Z is flipped against Ymax so larger Z draws higher; for
            ' example, Ymax 10, Z 4 and ScaleY 20 put the point 120 px below Yo.
            For i = 0 To p.GetUpperBound(0)
                p(i).X = (Xo + (X(i) - MyG.Xmin) * MyG.ScaleX)
                p(i).Y = (Yo + (MyG.Ymax - Z(i)) * MyG.ScaleY)
            Next i

            MyGRP1.AddPolygon(p)
            MyGRP.AddPath(MyGRP1, True)
            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)
            MyGRP1.Reset()

            ' tP is the wall thickness for the dashed inner wall, and tF is used for circular
            ' sections.
            l1 = MainStrutSection.BM.tP
            If MainStrutSection.BM.Type = MOD_SteelBeams.SteelBeamType.Pipe Then l1 = MainStrutSection.BM.tF
            X(0) = X1 : Z(0) = Z1 + (D * 0.5 - l1) * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - (D * 0.5 - l1) * MyI.ConvDX
            X(2) = X1 + DIR * MyL : Z(2) = Z1 - (D * 0.5 - l1) * MyI.ConvDX
            X(3) = X(2) : Z(3) = Z1 + (D * 0.5 - l1) * MyI.ConvDX
            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            For i = 0 To p.GetUpperBound(0)
                p(i).X = (Xo + (X(i) - MyG.Xmin) * MyG.ScaleX)
                p(i).Y = (Yo + (MyG.Ymax - Z(i)) * MyG.ScaleY)
            Next i

            MyGRP1.AddPolygon(p)
            Dim p1 As New Pen(MyPEN.Color)
            p1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            g.DrawPath(p1, MyGRP1)
            p1.Dispose()

            'StrutPlates
            If StartStrutPlate.UsePlate Then
                ' The plan flag doubles as OptShowNormal, and a straight strut passes a connector
                ' angle of 0.
                DrawStrutConnector(g, X1, Z1, StartStrutPlate, MyG, Xo, Yo,
                    MyI, OptIsPlan, DIR, AngleRAD, MyGRP, MyPEN, MyBR, D, 0)
            End If
            If EndStrutPlate.UsePlate Then
                ' X(2),X(3) are already-rotated inner corners symmetric about the axis. Their
                ' midpoint is the far end of the strut on its axis and needs no further rotation.
                Dim XX As Double = 0.5 * (X(2) + X(3)) '(getting at the middle of the strut)
                Dim ZZ As Double = 0.5 * (Z(2) + Z(3))
                ' The end plate is turned by PI so its thickness extends back along the strut.
                DrawStrutConnector(g, XX, ZZ, EndStrutPlate, MyG, Xo, Yo,
                    MyI, OptIsPlan, DIR, AngleRAD + Math.PI, MyGRP, MyPEN, MyBR, D, 0)
            End If
            MyGRP1.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a plate at a Hydraulic Strut (usually at the flange side). In case of stiffeners, it will automatically call "DrawStiffenerPlatesOnMember"
        ''' </summary>
        ''' <param name="g"></param>
        ''' <param name="X1"></param>
        ''' <param name="Z1"></param>
        ''' <param name="PL"></param>
        ''' <param name="MyG"></param>
        ''' <param name="Xo"></param>
        ''' <param name="Yo"></param>
        ''' <param name="MyI"></param>
        ''' <param name="OptShowNormal"></param>
        ''' <param name="DIR"></param>
        ''' <param name="AngleRAD"></param>
        ''' <param name="MyGRP"></param>
        ''' <param name="MyPEN"></param>
        ''' <param name="MyBR"></param>
        ''' <param name="ConnectMemberSize">The diameter of the webbed pipe where the plate connects to</param>
        ''' <param name="ConnectMemberAng">The angle of the webbed pipe (due to continuous radius curve)</param>
        Public Sub DrawStrutConnector(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef PL As StrutPlateStiffenerConnection,
                             ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                             ByRef OptShowNormal As Boolean, ByRef DIR As Double, ByRef AngleRAD As Double, ByRef MyGRP As GraphicsPath, ByRef MyPEN As Pen,
                             ByRef MyBR As Brush, ByRef ConnectMemberSize As Double, ByVal ConnectMemberAng As Double)


            Dim X(3) As Double, Z(3) As Double
            Dim p1(3) As PointF
            Dim D As Double = PL.Dpl
            ' In plan view (OptShowNormal) a circular plate shows its width Bpl.
            If PL.ShapeType = Shape.Circle Then 'circle
                If OptShowNormal Then D = PL.Bpl
            End If

            X(0) = X1 : Z(0) = Z1 + D * 0.5 * MyI.ConvDX
            X(1) = X1 : Z(1) = Z1 - D * 0.5 * MyI.ConvDX
            X(2) = X1 + DIR * PL.Tplate * MyI.ConvDX : Z(2) = Z1 - D * 0.5 * MyI.ConvDX
            X(3) = X(2) : Z(3) = Z1 + D * 0.5 * MyI.ConvDX

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If
            GenPointsF(p1, X, Z, Xo, Yo, MyG)

            Dim MyGRP1 As New GraphicsPath
            MyGRP1.AddPolygon(p1)
            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)
            MyGRP.AddPath(MyGRP1, True)

            ' Stiffeners start from the unrotated anchor X1,Z1 and are sized to the connected
            ' member rather than the plate. A zero-size plate draws none.
            If PL.HasStiffeners And D > 0 Then
                DrawStiffenerPlatesOnMember(g, X1, Z1, PL, MyG, AngleRAD, ConnectMemberSize, Xo, Yo, MyI, MyPEN, MyBR, MyGRP, ConnectMemberAng, DIR)
            End If
            MyGRP1.Dispose()

        End Sub


        ''' <summary>
        ''' Draws plates connecting to the external area of a 3D hydraulic strut 
        ''' </summary>
        ''' <param name="g"></param>
        ''' <param name="X1">the X point on the middle of the flange plate thickness</param>
        ''' <param name="Z1"></param>
        ''' <param name="PL"></param>
        ''' <param name="MyG"></param>
        ''' <param name="AngleRAD"></param>
        ''' <param name="ConnectMemberSize">The diameter or largest width (if rectangular) of the web pipe that the plate connects to</param>
        ''' <param name="Xo"></param>
        ''' <param name="Yo"></param>
        ''' <param name="MyI"></param>
        ''' <param name="MyPEN"></param>
        ''' <param name="MyBR"></param>
        ''' <param name="MyGRP"></param>
        ''' <param name="ConnectMemberAng">The angle of the webbed pipe (due to continuous radius curve)</param>
        ''' <param name="myDIR"></param>
        Public Sub DrawStiffenerPlatesOnMember(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef PL As StrutPlateStiffenerConnection,
                             ByRef MyG As GraphSetting, ByRef AngleRAD As Double, ByRef ConnectMemberSize As Double,
                             ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByRef MyPEN As Pen,
                             ByRef MyBR As Brush, ByRef MyGRP As GraphicsPath, ByRef ConnectMemberAng As Double, ByRef myDIR As Double)
            'Input: Plate size: PL.DStiff1, tStiff, LstTop, LstBot
            'drawing location: X1 & Z1

            'Draw:
            ' 1. Plate on Strut in 4 corners
            ' 2. Plate on the Strut on Z-direction (hidden)

            Dim X(3) As Double, Z(3) As Double
            Dim DIR_Z(3) As Integer
            Dim Optnormal(3) As Boolean

            'Corner with Z positioning (up or down) usually +1 (top) or -1 (bottom)
            X(0) = X1 + PL.Tplate * MyI.ConvDX : Z(0) = Z1 + ConnectMemberSize * 0.5 * MyI.ConvDX
            X(1) = X(0) : Z(1) = Z1 + PL.Tplate * 0.5 * MyI.ConvDX
            X(2) = X(0) : Z(2) = Z(1)
            X(3) = X(0) : Z(3) = Z1 - ConnectMemberSize * 0.5 * MyI.ConvDX

            DIR_Z(0) = 1 : DIR_Z(1) = 1 : DIR_Z(2) = -1 : DIR_Z(3) = -1
            Optnormal(1) = True : Optnormal(2) = True

            ' Nstiff / 4 is floating division, so more than four stiffeners (5 gives 1.25) opens a
            ' gap at the axis and draws four plates. Four or fewer draw three plates with one
            ' centre plate.
            Dim gap As Boolean = PL.Nstiff / 4 > 1
            If gap Then
                ' With a gap the two inner anchors sit at plus and minus 10% of the member size
                ' from the axis. For example, a size of 0.8 and ConvDX 1 give plus and minus 0.08.
                Z(1) = Z1 + ConnectMemberSize * 0.1 * MyI.ConvDX
                Z(2) = Z1 - ConnectMemberSize * 0.1 * MyI.ConvDX
            End If

            ' Anchors are rotated here about X1,Z1. Each plate is then rotated again about its own
            ' anchor inside DrawStiffenerPlateOnStrut, so both rotations are needed.
            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            Dim k As Integer
            Dim Ang(3) As Double

            If PL.Nstiff / 4 > 1 Then
                'define gaps (Ang)
                Ang(0) = ConnectMemberAng
                ' Inner plates near the axis take 10% of the member slope, and outer plates take
                ' the full slope.
                Ang(1) = ConnectMemberAng * 0.1
                Ang(2) = ConnectMemberAng * 0.1
                Ang(3) = ConnectMemberAng
                For k = 0 To 3
                    DrawStiffenerPlateOnStrut(g, X(k), Z(k), PL, MyG, Xo, Yo, MyI, Optnormal(k), 1, AngleRAD, MyGRP, MyPEN, MyBR, DIR_Z(k), Ang(k))
                Next k
            Else
                k = 0
                DrawStiffenerPlateOnStrut(g, X(k), Z(k), PL, MyG, Xo, Yo, MyI, False, 1, AngleRAD, MyGRP, MyPEN, MyBR, DIR_Z(k), ConnectMemberAng)
                ' Without a gap point 2 is not drawn. The centre plate is shown edge-on with zero
                ' slope.
                k = 1
                DrawStiffenerPlateOnStrut(g, X(k), Z(k), PL, MyG, Xo, Yo, MyI, True, 1, AngleRAD, MyGRP, MyPEN, MyBR, DIR_Z(k), 0)
                k = 3
                DrawStiffenerPlateOnStrut(g, X(k), Z(k), PL, MyG, Xo, Yo, MyI, False, 1, AngleRAD, MyGRP, MyPEN, MyBR, DIR_Z(k), ConnectMemberAng)
            End If

        End Sub

        ''' <summary>
        ''' Draws a stiffener plate at a Hydraulic Strut (usually at the middle side).
        ''' </summary>
        ''' <param name="g"></param>
        ''' <param name="X1">the X point on the middle of the plate thickness</param>
        ''' <param name="Z1"></param>
        ''' <param name="PL"></param>
        ''' <param name="MyG"></param>
        ''' <param name="Xo"></param>
        ''' <param name="Yo"></param>
        ''' <param name="MyI"></param>
        ''' <param name="OptShowNormal"></param>
        ''' <param name="DIR"></param>
        ''' <param name="AngleRAD"></param>
        ''' <param name="MyGRP"></param>
        ''' <param name="MyPEN"></param>
        ''' <param name="MyBR"></param>
        ''' <param name="DIR_Z">+1 if the middle of the plate is on top. -1 if middle of the plate is at the bottom</param>
        ''' <param name="MemberSizeAng">The angle of the webbed pipe (due to continuous radius curve)</param>
        Public Sub DrawStiffenerPlateOnStrut(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef PL As StrutPlateStiffenerConnection,
                             ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                             ByRef OptShowNormal As Boolean, ByRef DIR As Double, ByRef AngleRAD As Double, ByRef MyGRP As GraphicsPath,
                             ByRef MyPEN As Pen, ByRef MyBR As Brush, ByRef DIR_Z As Double, ByRef MemberSizeAng As Double)


            Dim X(3) As Double, Z(3) As Double
            Dim p1(3) As PointF
            Dim D As Double = PL.Dstiff1
            If OptShowNormal Then D = PL.tStiff 'Section thickness
            ' The profile rises D from the anchor in the DIR_Z direction. D is Dstiff1 in side
            ' view, or tStiff when the plate is seen edge-on.
            X(0) = X1 : Z(0) = Z1 + DIR_Z * D * MyI.ConvDX
            X(1) = X1 + PL.LstTop * MyI.ConvDX : Z(1) = Z(0)
            If OptShowNormal Then X(1) = X1 + PL.LstBot * MyI.ConvDX : Z(1) = Z(0)

            If OptShowNormal Then
                ' Edge-on, the outer edge rises by the same run*tan(angle) as the base, keeping
                ' the drawn thickness constant. A run of 0.3 at 0.1 rad adds about 0.030.
                Z(1) = Z1 + DIR_Z * (D * MyI.ConvDX + (X(1) - X(0)) * Math.Tan(MemberSizeAng))
            End If

            ' The base follows the member slope through tan(MemberSizeAng), and a zero angle gives
            ' a flat base. X offsets here carry no direction sign, so the side comes only from
            ' AngleRAD.
            X(2) = X1 + PL.LstBot * MyI.ConvDX : Z(2) = Z1 + DIR_Z * (X(2) - X(0)) * Math.Tan(MemberSizeAng)
            X(3) = X1 : Z(3) = Z1

            If AngleRAD <> 0 Then
                Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
            End If

            GenPointsF(p1, X, Z, Xo, Yo, MyG)

            Dim MyGRP1 As New GraphicsPath
            MyGRP1.AddPolygon(p1)
            g.FillPath(MyBR, MyGRP1)
            g.DrawPath(MyPEN, MyGRP1)
            MyGRP.AddPath(MyGRP1, True)

            'draw hidden part
            If OptShowNormal And PL.tStiff * MyG.ScaleY > 4 Then
                If PL.LstTop < PL.LstBot And PL.LstTop > 0 Then

                    X(0) = X1 : Z(0) = Z1 + DIR_Z * D * MyI.ConvDX
                    X(1) = X1 + PL.LstTop * MyI.ConvDX : Z(1) = Z(0)
                    X(2) = X(1) : Z(2) = Z1 + DIR_Z * (D * MyI.ConvDX + (X(1) - X(0)) * Math.Sin(MemberSizeAng))
                    X(3) = X1 : Z(3) = Z1 + DIR_Z * (X(1) - X(0)) * Math.Sin(MemberSizeAng)

                    If AngleRAD <> 0 Then
                        Rotate_CoordinatesMult(X, Z, X1, Z1, AngleRAD)
                    End If

                    GenPointsF(p1, X, Z, Xo, Yo, MyG)
                    ' Points 1 and 2 share X before rotation, so this is one line across the plate
                    ' where the top edge ends.
                    g.DrawLine(MyPEN, p1(1), p1(2))

                End If
            End If
            MyGRP1.Dispose()
        End Sub

    End Class

End Module
End Namespace
