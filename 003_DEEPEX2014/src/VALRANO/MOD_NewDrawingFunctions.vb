' Builds the closed outline of a non-helical pile as a screen-space polygon and stores it in the
' class's GRP path. The pile head is mapped from model X and Z to pixels. Each segment in Li then
' adds a start point and an end point on each side of the axis, offset by half its section width.
' A belled base adds two extra points per side on the last segment. One side is listed head to tip
' and the other tip to head, so joining them traces the whole perimeter.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    Partial Public Class DetectionPath

        Public Sub GenerateFromHelicalNH(ByRef MySP As Helical_Pile, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim i As Integer
            Dim MyP As New Pen(Color.DimGray)
            Dim SX, SY As Double
            Dim X1, Y1 As Single
            Dim CosPH As Double
            Dim DEG As Object
            Dim PC As Single
            Dim PCASINGSUP As Single
            Dim NPT As Single
            SX = MyG.ScaleX
            SY = MyG.ScaleY
            ' AnglePlan is in degrees. CosPH shortens the axial run in screen X and the side
            ' offsets in Y, so AnglePlan 60 halves both.
            CosPH = Math.Cos(MySP.AnglePlan / 360 * 2 * Math.PI)
            ' DEG is the axis direction on screen. With Angle 90, DEG is 90 and its cosine is 0,
            ' so a segment of length L moves only down by L*SY, and side offsets move only in X.
            DEG = 180 - MySP.Angle
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            ' Each segment gives two points per side, and a bell turns the last end point into
            ' three. Indices 1..NPT are used, and index 0 stays empty.
            If MySP.UseBelledCaisson Then
                NPT = (2 * MySP.Li.Count + 2)
            Else
                NPT = (2 * MySP.Li.Count)
            End If
            Dim wX(NPT) As Single
            Dim wWX(NPT) As Single
            Dim wY(NPT) As Single
            Dim wWY(NPT) As Single
            'DATA DEL PRIMO PUNTO 
            X1 = Xo + ((MySP.X - MyG.Xmin) * SX)
            ' Y is measured down from Ymax, so a deeper Z gives a larger screen Y.
            Y1 = Yo + ((MyG.Ymax - MySP.Z) * SY)
            For i = 1 To MySP.Li.Count
                PC = MyI.ConvDX * MOD_3D_Project.Project3D.NonHelicalSections(MySP.Li(i - 1).NonHelicalIndex).getDside / 2
                ' A tampered segment starts at the previous segment's half-width and ends at its
                ' own. Li(i-2) must therefore exist, so the first segment cannot be flagged.
                If MySP.Li(i - 1).IsTampered Then
                    PCASINGSUP = MyI.ConvDX * MOD_3D_Project.Project3D.NonHelicalSections(MySP.Li(i - 2).NonHelicalIndex).getDside / 2
                Else
                    PCASINGSUP = PC
                End If
                ' Point 2i-1 is the start at depth Li on the first side. The double negation
                ' shifts it by plus half-width along the normal.
                wX(2 * (i - 1) + 1) = X1 + MySP.Li(i - 1).Li * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - (-PCASINGSUP) * SX * Math.Sin(DEG * Math.PI / 180)
                wY(2 * (i - 1) + 1) = Y1 + MySP.Li(i - 1).Li * SY * Math.Sin(DEG * Math.PI / 180) + (-PCASINGSUP) * SY * Math.Cos(DEG * Math.PI / 180) * CosPH
                If i = MySP.Li.Count And MySP.UseBelledCaisson Then
                    ' On the last segment the bell keeps shaft width down to Lf - BelledHeight. It
                    ' widens to BelledDiam/2 at Lf - BelledTbase and holds that width to the tip
                    ' at Lf.
                    wX(2 * (i - 1) + 2) = X1 + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH + PC * SX * Math.Sin(DEG * Math.PI / 180)
                    wY(2 * (i - 1) + 2) = Y1 + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * SY * Math.Sin(DEG * Math.PI / 180) - PC * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                    wX(2 * (i - 1) + 3) = X1 + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH + (MySP.BelledDiam / 2) * SX * Math.Sin(DEG * Math.PI / 180)
                    wY(2 * (i - 1) + 3) = Y1 + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * SY * Math.Sin(DEG * Math.PI / 180) - (MySP.BelledDiam / 2) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                    wX(2 * (i - 1) + 4) = X1 + MySP.Li(i - 1).Lf * SX * Math.Cos(DEG * Math.PI / 180) * CosPH + (MySP.BelledDiam / 2) * SX * Math.Sin(DEG * Math.PI / 180)
                    wY(2 * (i - 1) + 4) = Y1 + MySP.Li(i - 1).Lf * SY * Math.Sin(DEG * Math.PI / 180) - (MySP.BelledDiam / 2) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                Else
                    wX(2 * (i - 1) + 2) = X1 + MySP.Li(i - 1).Lf * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - (-PC) * SX * Math.Sin(DEG * Math.PI / 180)
                    wY(2 * (i - 1) + 2) = Y1 + MySP.Li(i - 1).Lf * SY * Math.Sin(DEG * Math.PI / 180) + (-PC) * SY * Math.Cos(DEG * Math.PI / 180) * CosPH
                End If
            Next
            Dim PCSUP As Single
            Dim PCSUPINF As Single
            For i = 1 To MySP.Li.Count
                PCSUP = MyI.ConvDX * MOD_3D_Project.Project3D.NonHelicalSections(MySP.Li(i - 1).NonHelicalIndex).getDside / 2
                If MySP.Li(i - 1).IsTampered Then
                    PCSUPINF = MyI.ConvDX * MOD_3D_Project.Project3D.NonHelicalSections(MySP.Li(i - 2).NonHelicalIndex).getDside / 2
                Else
                    PCSUPINF = PCSUP
                End If
                ' The second side uses the same depths with the offset sign flipped, so wWX and
                ' wWY mirror wX and wY point for point.
                wWX(2 * (i - 1) + 1) = X1 + MySP.Li(i - 1).Li * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - PCSUPINF * SX * Math.Sin(DEG * Math.PI / 180)
                wWY(2 * (i - 1) + 1) = Y1 + MySP.Li(i - 1).Li * SY * Math.Sin(DEG * Math.PI / 180) + PCSUPINF * SY * Math.Cos(DEG * Math.PI / 180) * CosPH
                If i = MySP.Li.Count And MySP.UseBelledCaisson Then
                    wWX(2 * (i - 1) + 2) = X1 + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - PCSUP * SX * Math.Sin(DEG * Math.PI / 180)
                    wWY(2 * (i - 1) + 2) = Y1 + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * SY * Math.Sin(DEG * Math.PI / 180) + PCSUP * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                    wWX(2 * (i - 1) + 3) = X1 + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - (MySP.BelledDiam / 2) * SX * Math.Sin(DEG * Math.PI / 180)
                    wWY(2 * (i - 1) + 3) = Y1 + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * SY * Math.Sin(DEG * Math.PI / 180) + (MySP.BelledDiam / 2) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                    wWX(2 * (i - 1) + 4) = X1 + MySP.Li(i - 1).Lf * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - (MySP.BelledDiam / 2) * SX * Math.Sin(DEG * Math.PI / 180)
                    wWY(2 * (i - 1) + 4) = Y1 + MySP.Li(i - 1).Lf * SY * Math.Sin(DEG * Math.PI / 180) + (MySP.BelledDiam / 2) * SX * Math.Cos(DEG * Math.PI / 180) * CosPH
                Else
                    wWX(2 * (i - 1) + 2) = X1 + MySP.Li(i - 1).Lf * SX * Math.Cos(DEG * Math.PI / 180) * CosPH - PCSUP * SX * Math.Sin(DEG * Math.PI / 180)
                    wWY(2 * (i - 1) + 2) = Y1 + MySP.Li(i - 1).Lf * SY * Math.Sin(DEG * Math.PI / 180) + PCSUP * SY * Math.Cos(DEG * Math.PI / 180) * CosPH
                End If
            Next

            ' PTS lists the first side in order, then the second side reversed. Two plain segments
            ' give NPT 4 and eight vertices.
            ReDim PTS(2 * NPT - 1)
            For i = 1 To NPT
                PTS(i - 1).X = wX(i)
                PTS(i - 1).Y = wY(i)
            Next
            For i = 1 To NPT
                PTS(i + NPT - 1).X = wWX(NPT - i + 1)
                PTS(i + NPT - 1).Y = wWY(NPT - i + 1)
            Next
            ' Reset drops any earlier figure. CloseFigure joins the last vertex, the second side
            ' at the head, back to the first.
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
            MyP.Dispose()
        End Sub

    End Class


End Module
End Namespace
