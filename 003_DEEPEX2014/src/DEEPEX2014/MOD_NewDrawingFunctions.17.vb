' Builds the outline of an inclined stone column, drawn in section, as one closed polygon in
' screen coordinates. The method works in three steps. It first walks the column's length segments
' twice, once for each side. It then joins the two sides into PTS. Finally it replaces the
' contents of GRP with that closed figure. Each segment's diameter is read from the shared
' Project3D.StoneColumnSections list through the segment's NonHelicalIndex, so that list must
' already hold every referenced section.
Imports DEEPEX2014.MODnumericalModel
Imports DEEPEX2014.MODtopoMark
Imports DEEPEX2014.MOD_ELEMENTS
Imports DEEPEX2014.MOD_STRINGS
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MODsoilDataBase
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_OPENSLOPE
Imports DEEPEX2014.MOD_XSECTION_INFO
Imports MathNet.Numerics.LinearAlgebra

Imports DEEPEX2014.MACRO_DRAWING_FORM
Imports DEEPEX2014.MODgraphs

Imports System.Windows.forms
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODgeoExchange
Imports DEEPEX2014.MODmapFileLoader
Imports MathNet.Numerics
Imports dx = netDxf
Imports MODopenSlopeLef
Imports DEEPEX2014.MODsoilSearchDB
Imports DEEPEX2014.MODsoilDataBase.SoilMaterialDefinition.CapStyle
Imports DEEPEX2014.MODsoilDataBase.SoilMaterialDefinition.JoinStyle
Imports DEEPEX2014.MODsoilDataBase.SoilEnums
Imports DEEPEX2014.MODmodflowModel
Imports DEEPEX2014.MODnumericalModelFast
Imports Clipper2Lib
Imports TriangleNet.Topology

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    Partial Class DetectionPath
        ''' <summary>
        ''' DP receives the column's model X and Z as its actual position. GRP and PTS are
        ''' overwritten, and nothing is drawn here.
        ''' </summary>
        Public Sub GenerateFromSoneColumn(ByRef MySP As Helical_Pile, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            'this is used to draw the pile path in and out of the sections...
            Dim i As Integer
            Dim Pn As New System.Drawing.Pen(Color.DimGray)
            Pn.Dispose()
            Dim Sx As Double = MyG.ScaleX
            Dim Sy As Double = MyG.ScaleY
            Dim NP As Single  'number of points
            ' AnglePlan is in degrees. Its cosine shortens the along-axis and cross-axis
            ' horizontal offsets, which projects a column that is skewed in plan onto the section
            ' plane.
            Dim CosAnglePlan As Double = Math.Cos(MySP.AnglePlan / 360 * 2 * Math.PI)
            ' For Angle = 90, ANG is 90, so cos(ANG) = 0 and sin(ANG) = 1. Points then move
            ' straight down the screen by Li*Sy, and the radius offsets are purely horizontal: the
            ' column is vertical.
            Dim ANG = (180 - MySP.Angle) 'next phase is always deeper!
            Dim PointX, PointY, RadiusOfSection, RadiusAtTop As Single
            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z
            ' Each segment contributes two points per side, its top and its bottom. A belled base
            ' replaces the last segment's bottom point with three points, which adds two more per
            ' side. For example, 3 segments give NP = 6, or 8 with a bell.
            If MySP.UseBelledCaisson Then
                NP = 2 * MySP.Li.Count + 2
            Else 'no belled caisson with constant diameter
                NP = 2 * MySP.Li.Count
            End If
            ' The arrays are sized NP+1 and filled from index 1, so index 0 is never used.
            Dim TMPX_1(NP), TMPX_2(NP), TMPY_1(NP), TMPY_2(NP) As Single
            ' This is the column head in screen pixels. Y is flipped, so a higher Z gives a
            ' smaller screen Y below Ymax.
            PointX = Xo + ((MySP.X - MyG.Xmin) * Sx)
            PointY = Yo + ((MyG.Ymax - (MySP.Z)) * Sy)
            ' Side 1 subtracts the radius times the perpendicular direction. Point 2i-1 is at the
            ' segment's start length Li, and point 2i is at its end length Lf.
            For i = 1 To MySP.Li.Count
                RadiusOfSection = (MOD_3D_Project.Project3D.StoneColumnSections(MySP.Li(i - 1).NonHelicalIndex).D / 2)
                'a tampered section starts with the radius of the section above
                If MySP.Li(i - 1).IsTampered Then
                    ' A tapered segment starts at the diameter of the segment above, taken from
                    ' index i-2, and narrows or widens to its own diameter at Lf.
                    RadiusAtTop = (MOD_3D_Project.Project3D.StoneColumnSections(MySP.Li(i - 2).NonHelicalIndex).D / 2)
                Else
                    RadiusAtTop = RadiusOfSection
                End If
                'X coordinate
                TMPX_1(2 * (i) - 1) = (PointX + MySP.Li(i - 1).Li * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan - RadiusAtTop * Sx * Math.Sin(ANG * Math.PI / 180))
                'Y coordinate
                TMPY_1(2 * (i) - 1) = (PointY + MySP.Li(i - 1).Li * Sy * Math.Sin(ANG * Math.PI / 180) + -RadiusAtTop * Sy * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                ' On the last segment with a bell, the shaft keeps its own radius down to Lf -
                ' BelledHeight. It then flares to BelledDiam/2 at Lf - BelledTbase and stays at
                ' that radius to the base at Lf. This fills points 2i through 2i+2, which is NP.
                If i = MySP.Li.Count And MySP.UseBelledCaisson Then
                    'THIS IS THE BELLED CAISSON
                    'TANGENTIAL INCLINED COORDINATES
                    '2nd INWARD
                    TMPX_1(2 * (i - 1) + 2) = (PointX + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan - RadiusOfSection * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_1(2 * (i - 1) + 2) = (PointY + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * Sy * Math.Sin(ANG * Math.PI / 180) - RadiusOfSection * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                    '3rd inward
                    TMPX_1(2 * (i - 1) + 3) = (PointX + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan - MySP.BelledDiam / 2 * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_1(2 * (i - 1) + 3) = (PointY + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * Sy * Math.Sin(ANG * Math.PI / 180) - MySP.BelledDiam / 2 * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                    '4th outward
                    TMPX_1(2 * (i - 1) + 4) = (PointX + MySP.Li(i - 1).Lf * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan - MySP.BelledDiam / 2 * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_1(2 * (i - 1) + 4) = (PointY + MySP.Li(i - 1).Lf * Sy * Math.Sin(ANG * Math.PI / 180) - MySP.BelledDiam / 2 * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                Else
                    'right tangent
                    TMPX_1(2 * (i - 1) + 2) = (PointX + MySP.Li(i - 1).Lf * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan - RadiusOfSection * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_1(2 * (i - 1) + 2) = (PointY + MySP.Li(i - 1).Lf * Sy * Math.Sin(ANG * Math.PI / 180) + -RadiusOfSection * Sy * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                End If
            Next
            ' Side 2 mirrors side 1 by adding the radius offset, and uses the same point
            ' numbering.
            For i = 1 To MySP.Li.Count
                RadiusOfSection = (MOD_3D_Project.Project3D.StoneColumnSections(MySP.Li(i - 1).NonHelicalIndex).D / 2)
                If MySP.Li(i - 1).IsTampered Then
                    RadiusAtTop = (MOD_3D_Project.Project3D.StoneColumnSections(MySP.Li(i - 2).NonHelicalIndex).D / 2)
                Else
                    RadiusAtTop = RadiusOfSection
                End If
                'A x
                TMPX_2(2 * (i) - 1) = (PointX + MySP.Li(i - 1).Li * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan + RadiusAtTop * Sx * Math.Sin(ANG * Math.PI / 180))
                TMPY_2(2 * (i) - 1) = (PointY + MySP.Li(i - 1).Li * Sy * Math.Sin(ANG * Math.PI / 180) - RadiusAtTop * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan) ' A y

                ' This is the same bell profile as on side 1, on the opposite side of the axis.
                If i = MySP.Li.Count And MySP.UseBelledCaisson Then
                    'THIS IS THE BELLED CAISSON
                    '2st INWARD
                    TMPX_2(2 * (i - 1) + 2) = (PointX + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan + RadiusOfSection * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_2(2 * (i - 1) + 2) = (PointY + (MySP.Li(i - 1).Lf - MySP.BelledHeight) * Sy * Math.Sin(ANG * Math.PI / 180) - RadiusOfSection * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                    '3rd inward
                    TMPX_2(2 * (i - 1) + 3) = (PointX + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan + MySP.BelledDiam / 2 * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_2(2 * (i - 1) + 3) = (PointY + (MySP.Li(i - 1).Lf - MySP.BelledTbase) * Sy * Math.Sin(ANG * Math.PI / 180) - MySP.BelledDiam / 2 * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                    '4tho outward
                    TMPX_2(2 * (i - 1) + 4) = (PointX + MySP.Li(i - 1).Lf * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan + MySP.BelledDiam / 2 * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_2(2 * (i - 1) + 4) = (PointY + MySP.Li(i - 1).Lf * Sy * Math.Sin(ANG * Math.PI / 180) - MySP.BelledDiam / 2 * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                Else
                    'left tangent
                    TMPX_2(2 * (i - 1) + 2) = (PointX + MySP.Li(i - 1).Lf * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan + RadiusOfSection * Sx * Math.Sin(ANG * Math.PI / 180))
                    TMPY_2(2 * (i - 1) + 2) = (PointY + MySP.Li(i - 1).Lf * Sy * Math.Sin(ANG * Math.PI / 180) - RadiusOfSection * Sx * Math.Cos(ANG * Math.PI / 180) * CosAnglePlan)
                End If

            Next 'i
            ' PTS holds both sides, 2*NP points in total.
            ReDim PTS(2 * NP - 1)
            ' Side 1 runs in order from head to base.
            For i = 1 To NP
                PTS(i - 1).X = (TMPX_1(i))
                PTS(i - 1).Y = (TMPY_1(i))
            Next
            ' Side 2 is appended in reverse, from base back to head, so the points trace the
            ' perimeter without crossing. With NP = 4, the order is side 1 points 1–4, then side 2
            ' points 4, 3, 2, 1.
            For i = 1 To NP
                PTS(i + NP - 1).X = (TMPX_2(NP - i + 1))
                PTS(i + NP - 1).Y = (TMPY_2(NP - i + 1))
            Next
            ' Resetting discards any earlier outline, so the path holds only this column.
            ' CloseFigure joins the last point, side 2 at the head, back to the first point, side
            ' 1 at the head.
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub
    End Class

End Module
End Namespace
