' Draws helical pile results onto GDI+ graphics: axial reaction arrows on a plan, colored
' stress-ratio bands along one pile's shaft, a text block of capacity checks, and force arrows at
' a pile head. Every routine maps model coordinates to pixels the same way: horizontal is origin +
' (value − Xmin) * ScaleX and vertical is origin + (Ymax − value) * ScaleY. The GraphSetting
' passed in must therefore match the one used for the background drawing. Arrows go through
' DrawLeaderTo or DrawLeaderFrom and shaft bands through DrawFillPath. Module-level flags such as
' Show_MinMax, Show_Envelopes, Show_GlobalEnvelopes and ShowPileDirection switch the extra items
' on.
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
Partial Public Class DrawHelicalPileResults

#Region " DRAW ON PLAN "

    ''' <summary>
    ''' Draws one reaction arrow per pile for step MyN, placed by the pile's X and Z, and only for
    ''' piles whose Y lies within yMIN3D..yMAX3D inclusive. PileRES(i) is read with the pile's own
    ''' index, so the results must be stored in the same order as R.Piles.
    ''' </summary>
    Public Shared Sub DrawAxialLoadReaction(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef R As RT_Wall, ByRef S As StageHolder, ByRef SCCLOAD As Double, ByRef yMIN3D As Double, ByRef yMAX3D As Double, ByRef MyI As ProjectInformation)
        If R.Piles.Count = 0 Then Exit Sub
        Dim ScreenX, ScreenY As Double
        ' The early exit above happens before this pen exists; on every other path the pen is
        ' disposed after the loop.
        Dim MyPenA As Pen = New Pen(Color.DarkGreen, 2)
        For i As Integer = 0 To R.Piles.Count - 1
            If R.Piles(i).MyPile.MyPile.Y >= yMIN3D And R.Piles(i).MyPile.MyPile.Y <= yMAX3D Then
                ScreenX = MyXo + (R.Piles(i).MyPile.MyPile.X - MyG.Xmin) * MyG.ScaleX
                ScreenY = MyYo + (MyG.Ymax - R.Piles(i).MyPile.MyPile.Z) * MyG.ScaleY
                Dim MyLoad As Double = R.MyResults.PileRES(i).Fx(MyN) * SCCLOAD
                Dim MyBeta As Double = RAD(R.Piles(i).MyPile.MyPile.Angle)
                Dim myText As String
                ' Tension is shown when its magnitude exceeds the compression Fx. For example, Fx
                ' = 50 and FxTension = -80 gives -80 < -50, so the arrow is 80 * SCCLOAD long,
                ' turned by PI and labelled 80. With FxTension = -20 the compression value 50 is
                ' shown instead.
                If R.MyResults.PileRES(i).FxTension(MyN) < -R.MyResults.PileRES(i).Fx(MyN) Then
                    MyLoad = Abs(R.MyResults.PileRES(i).FxTension(MyN) * SCCLOAD)
                    MyBeta += PI
                    myText = Math.Round(Abs(R.MyResults.PileRES(i).FxTension(MyN)), MyI.RoundF) & MyI.UnitF
                Else
                    myText = Math.Round(R.MyResults.PileRES(i).Fx(MyN), MyI.RoundF) & MyI.UnitF
                End If
                ' Arrow length is the load in result units times SCCLOAD; the label is rounded to
                ' the project's RoundF digits and followed by UnitF.
                DrawLeaderTo(g, ScreenX, ScreenY, MyLoad, MyBeta, 10, 0, myText, MyPenA, MyFontSmall, 0)
            End If
        Next
        MyPenA.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the pile shaft for step MyN, one quadrilateral per pair of adjacent stress points,
    ''' colored by the StressCheck ratio. It can optionally add the maximum ratio as text. Nothing
    ''' is drawn unless MyG.ReverseY is set, though the brushes are still disposed.
    ''' </summary>
    Public Shared Sub Draw_StressRatioOnPile(ByRef g As Graphics, ByVal MyN As Integer, ByRef MySP As Helical_Pile, ByRef RES As HelicalPileResults, ByVal MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font)

        Dim p3, p4 As Integer
        Dim BR As SolidBrush = New SolidBrush(Color.Black)
        Dim Bruson As SolidBrush = New SolidBrush(Color.Black) 'Omino variabile branco e nero
        Dim ScaleX, ScaleY As Double
        Dim Mybrush As SolidBrush
        Dim TensVAL As Double
        Dim Zone As Integer = 1

        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Mybrush = New SolidBrush(Color.Blue)

        If MyG.ReverseY Then

            Dim GrPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            Dim MyW As Double = RES.StressPoints(MyN).D_Shaft(0)

            Dim PT(3) As Double
            Dim pC(3) As Double
            ' Angle 90 gives Beta 0, so the pile is drawn upright. Otherwise sin(gamma) =
            ' sin(Beta) * cos(AnglePlan) projects the inclination onto the drawing plane. For
            ' example, Angle 60 with AnglePlan 0 gives gamma = -30 degrees, while AnglePlan 90
            ' gives gamma 0.
            Dim Beta As Double = Mod_Math.RAD(MySP.Angle - 90)
            Dim gamma As Double
            gamma = Asin(Sin(Beta) * Cos(RAD(MySP.AnglePlan)))
            Dim w As Double

            p3 = Xo + (RES.StressPoints(MyN).X(0) - MyG.Xmin) * ScaleX
            ' ConvDX scales the shaft diameter into drawing X units; half of the scaled width is
            ' laid on each side of the axis.
            w = Project3D.GeneralInfo.ConvDX

            ' Segment i joins points i and i+1, so n points give n-1 quads. Each quad tapers from
            ' D_Shaft(i) at the top to D_Shaft(i+1) at the bottom, both centred on X(i).
            For i = 0 To RES.StressPoints(MyN).Z.GetUpperBound(0) - 1
                PT(0) = RES.StressPoints(MyN).X(i) - RES.StressPoints(MyN).D_Shaft(i) * w / 2
                PT(1) = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i) * w / 2
                PT(2) = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i + 1) * w / 2
                PT(3) = RES.StressPoints(MyN).X(i) - RES.StressPoints(MyN).D_Shaft(i + 1) * w / 2

                pC(0) = RES.StressPoints(MyN).Z(i)
                pC(1) = pC(0)
                pC(2) = RES.StressPoints(MyN).Z(i + 1)
                pC(3) = pC(2)

                If gamma <> 0 Then
                    ' Each quad rotates about its own top centre, X(i) and Z(i), rather than about
                    ' the pile head.
                    Rotate_CoordinatesMult(PT, pC, RES.StressPoints(MyN).X(i), RES.StressPoints(MyN).Z(i), gamma)
                End If

                Try
                    ' Rounding to one decimal makes the color change in steps of 0.1. Any failure
                    ' reading the ratio or mapping it to a color paints that segment red and
                    ' drawing continues.
                    TensVAL = Math.Round(RES.StressPoints(MyN).PYpileRES(i).StressCheck, 1)
                    Mybrush.Color = interpolatedColor(TensVAL)
                Catch ex As Exception
                    Mybrush.Color = Color.Red
                    Debug.Print("interpolatedColor: " & ex.Message)
                End Try

                DrawFillPath(g, PT, pC, MyG, Xo, Yo, Mybrush, Nothing)

            Next

            ' Scans every point, including the last one. The strict > keeps the first of equal
            ' maxima. Because MaxD starts at 0, the label reads 0 at depth Z(0) when no ratio is
            ' positive.
            If Show_MinMax Then
                Dim deptATD As Double = RES.StressPoints(MyN).Z(0)
                Dim MaxD As Double = 0.0
                Dim MaxX As Double
                For i = 0 To RES.StressPoints(MyN).Z.GetUpperBound(0)
                    If RES.StressPoints(MyN).PYpileRES(i).StressCheck > MaxD Then
                        deptATD = RES.StressPoints(MyN).Z(i)
                        MaxX = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i) * w / 2
                        MaxD = RES.StressPoints(MyN).PYpileRES(i).StressCheck
                    End If
                Next
                ' The label sits 5 px right of the shaft's right edge and 5 px above the depth of
                ' the maximum.
                p4 = Yo + (MyG.Ymax - deptATD) * ScaleY - 5
                p3 = Xo + (MaxX - MyG.Xmin) * ScaleX + 5

                g.DrawString(Math.Round(MaxD, 3), MyFont, BR, p3, p4)

            End If
            GrPath.Dispose()

        End If
        BR.Dispose()
        Bruson.Dispose()
        Mybrush.Dispose()
    End Sub
    ''' <summary>
    ''' Does the same drawing as Draw_StressRatioOnPile, but for the shear ratio StressCheckV. The
    ''' rotation uses Beta directly without projecting by AnglePlan, so an inclined pile is always
    ''' drawn at its full inclination.
    ''' </summary>
    Public Shared Sub Draw_StressRatioOnPileShear(ByRef g As Graphics, ByVal MyN As Integer, ByRef MySP As Helical_Pile, ByRef RES As HelicalPileResults, ByVal MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font)

        Dim p3, p4 As Integer
        Dim BR As SolidBrush = New SolidBrush(Color.Black)
        Dim Bruson As SolidBrush = New SolidBrush(Color.Black) 'Omino variabile branco e nero
        Dim ScaleX, ScaleY As Double
        Dim Mybrush As SolidBrush
        Dim TensVAL As Double
        Dim Zone As Integer = 1

        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Mybrush = New SolidBrush(Color.Blue)

        If MyG.ReverseY Then

            Dim GrPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            Dim MyW As Double = RES.StressPoints(MyN).D_Shaft(0)

            Dim PT(3) As Double
            Dim pC(3) As Double
            Dim Beta As Double = Mod_Math.RAD(MySP.Angle - 90)
            Dim gamma As Double
            gamma = Beta
            Dim w As Double

            p3 = Xo + (RES.StressPoints(MyN).X(0) - MyG.Xmin) * ScaleX
            w = Project3D.GeneralInfo.ConvDX

            For i = 0 To RES.StressPoints(MyN).Z.GetUpperBound(0) - 1
                PT(0) = RES.StressPoints(MyN).X(i) - RES.StressPoints(MyN).D_Shaft(i) * w / 2
                PT(1) = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i) * w / 2
                PT(2) = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i + 1) * w / 2
                PT(3) = RES.StressPoints(MyN).X(i) - RES.StressPoints(MyN).D_Shaft(i + 1) * w / 2

                pC(0) = RES.StressPoints(MyN).Z(i)
                pC(1) = pC(0)
                pC(2) = RES.StressPoints(MyN).Z(i + 1)
                pC(3) = pC(2)

                If gamma <> 0 Then
                    Rotate_CoordinatesMult(PT, pC, RES.StressPoints(MyN).X(i), RES.StressPoints(MyN).Z(i), gamma)
                End If

                Try
                    ' As in the axial version, a failed color lookup paints the segment red
                    ' instead of stopping the loop.
                    TensVAL = Math.Round(RES.StressPoints(MyN).PYpileRES(i).StressCheckV, 1)
                    Mybrush.Color = interpolatedColor(TensVAL)
                Catch ex As Exception
                    Mybrush.Color = Color.Red
                    Debug.Print("interpolatedColor: " & ex.Message)
                End Try

                DrawFillPath(g, PT, pC, MyG, Xo, Yo, Mybrush, Nothing)

            Next

            If Show_MinMax Then
                Dim deptATD As Double = RES.StressPoints(MyN).Z(0)
                Dim MaxD As Double = 0.0
                Dim MaxX As Double
                ' Finds the largest shear ratio and its depth, using the same first-maximum and
                ' zero-start rules as the axial scan.
                For i = 0 To RES.StressPoints(MyN).Z.GetUpperBound(0)
                    If RES.StressPoints(MyN).PYpileRES(i).StressCheckV > MaxD Then
                        deptATD = RES.StressPoints(MyN).Z(i)
                        MaxX = RES.StressPoints(MyN).X(i) + RES.StressPoints(MyN).D_Shaft(i) * w / 2
                        MaxD = RES.StressPoints(MyN).PYpileRES(i).StressCheckV
                    End If
                Next
                p4 = Yo + (MyG.Ymax - deptATD) * ScaleY - 5
                p3 = Xo + (MaxX - MyG.Xmin) * ScaleX + 5

                g.DrawString(Math.Round(MaxD, 3), MyFont, BR, p3, p4)

            End If
            GrPath.Dispose()

        End If
        BR.Dispose()
        Bruson.Dispose()
        Mybrush.Dispose()
    End Sub


    ''' <summary>
    ''' Writes a multi-line summary of utilisation ratios and design and ultimate capacities for
    ''' stage MyStage, horizontally centred on MyX with its top at MyY.
    ''' </summary>
    Public Shared Sub Draw_StressRatioGEONotes(ByRef g As Graphics, ByRef RES As HelicalPileResults, ByRef MyStage As Integer, ByRef SP As Helical_Pile, ByRef MyX As Integer, ByRef MyY As Integer, ByRef MyFont As Font, ByRef MyBrush As Brush)

        Dim str1GEO As String
        str1GEO = Math.Round(RES.StressCheckGEO(MyStage), 3)
        ' The global envelope is checked last, so it overrides the envelope value, which in turn
        ' overrides the stage value; the STR line below follows the same rule.
        If Show_Envelopes Then str1GEO = Math.Round(RES.StressCheckMaxGEO, 3)
        If Show_GlobalEnvelopes Then str1GEO = Math.Round(RES.StressCheckMaxGEOGlobal, 3)
        str1GEO = "GEO= " & str1GEO
        Dim str1STR As String
        str1STR = Math.Round(RES.StressCheckSTR(MyStage), 3)
        If Show_Envelopes Then str1STR = Math.Round(RES.StressCheckMaxSTR, 3)
        If Show_GlobalEnvelopes Then str1STR = Math.Round(RES.StressCheckMaxSTRGlobal, 3)
        str1STR = "STR= " & str1STR

        Dim str2GEO, str3GEO, str4GEO As String
        str2GEO = "P.des.GEO.comp= " & Math.Round(RES.PallGEO(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
        str3GEO = "P.des.GEO.ten= " & Math.Round(RES.PallGEOtension(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF

        Dim str0 As String
        ' The block reads in this order: GEO ratio, STR ratio, design GEO compression and tension,
        ' ultimate GEO compression and tension, design STR, ultimate STR compression. The str
        ' variables are reused after each has been appended.
        str0 = str1GEO & vbCrLf & str1STR & vbCrLf & str2GEO & vbCrLf & str3GEO & vbCrLf

        str2GEO = "P.ult.GEO.comp= " & Math.Round(RES.PultGEO(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
        str3GEO = "P.ult.GEO.ten= " & Math.Round(RES.PultGEOtension(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
        str0 = str0 & str2GEO & vbCrLf & str3GEO

        str3GEO = "P.des.STR= " & Math.Round(RES.PallSTR(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
        str4GEO = "P.ult.STR.comp= " & Math.Round(RES.PultSTR(MyStage), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF

        str0 = str0 & vbCrLf & str3GEO & vbCrLf & str4GEO

        Dim Comax, ScalaVert As Double

        Comax = Cos(SP.Angle * PI / 180) / Abs(Cos(SP.Angle * PI / 180))
        If Comax < 0 Then Comax = 0

        ' Measuring with a 200 px layout width wraps long lines, and the block is centred on the
        ' wrapped width.
        Dim G01 As Integer = MyX - g.MeasureString(str0, MyFont, 200).ToSize.Width * 0.5
        Dim g02 As Integer = MyY

        g.DrawString(str0, MyFont, MyBrush, G01, g02)
    End Sub

#End Region

#Region " DRAW SHEAR FORCE 3D "

    ''' <summary>
    ''' Draws the force at the head (index 0) of one pile in plan. LAT_RES selects the form: 1 is
    ''' the resultant, 2 is separate plan X and Y arrows, 3 is X only, 4 is Y only, 5 is the
    ''' local-axis shears, and 6 is the axial value as text. Any other value draws only the optional
    ''' direction marker.
    ''' </summary>
    Public Shared Sub DrawShearsOnPlan(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef F As FootingPile, ByRef LAT_RES As Integer, ByRef MyPEN As Pen, ByRef SCLLOAD As Double, ByRef MyI As ProjectInformation, ByRef OptShowLocal As Boolean)


        Dim myX As Double = F.MyPile.MyPile.X
        Dim myY As Double = F.MyPile.MyPile.Y

        Dim Px, Py, R As Double
        Dim Alpha As Double = RAD(F.MyPile.MyPile.AnglePlan)
        Dim Beta As Double = Alpha - (0.5 * PI)
        ' The local xx force (VBOT_XX + FReaction_XX) and yy force (VBOT_YY − FReaction_YY) are
        ' scaled by sin(Angle), so a pile at Angle 90 passes its full shear. They are then
        ' resolved along Alpha and along Beta = Alpha − 90 degrees. Py is built with the opposite
        ' sign to the usual sine term.
        Px = (W.PYpileRES(0).VBOT_XX + W.PYpileRES(0).FReaction_XX) * Sin(RAD(F.MyPile.MyPile.Angle)) * Cos(Alpha) +
          (W.PYpileRES(0).VBOT_YY - W.PYpileRES(0).FReaction_YY) * Sin(RAD(F.MyPile.MyPile.Angle)) * Cos(Beta)

        Py = -(W.PYpileRES(0).VBOT_YY - W.PYpileRES(0).FReaction_YY) * Sin(RAD(F.MyPile.MyPile.Angle)) * Sin(Beta) -
         (W.PYpileRES(0).VBOT_XX + W.PYpileRES(0).FReaction_XX) * Sin(RAD(F.MyPile.MyPile.Angle)) * Sin(Alpha)


        ' In the global view the axial force is split. R keeps Paxial * sin(Angle), and Pn =
        ' Paxial * cos(Angle) is added into the plan along Alpha. For example, Angle 60 with
        ' Paxial 100 gives R = 86.6 and Pn = 50. In the local view R is the whole Paxial and
        ' nothing is added.
        If OptShowLocal = False Then
            R = W.PYpileRES(0).Paxial * Sin(RAD(F.MyPile.MyPile.Angle))
            Dim Pn As Double = W.PYpileRES(0).Paxial * Cos(RAD(F.MyPile.MyPile.Angle))

            If Pn <> 0 Then
                Px = Px + Pn * Cos(Alpha)
                Py = Py - Pn * Sin(Alpha)
            End If

        Else
            R = W.PYpileRES(0).Paxial
        End If


        Dim Xp1, Yp1 As Integer
        Xp1 = Xo + (myX - MyG.Xmin) * MyG.ScaleX
        Yp1 = Yo + (MyG.Ymax - myY) * MyG.ScaleY

        Select Case LAT_RES
            Case 2
                Dim Beta1 As Double = 0
                ' The X arrow points at angle 0, or at PI when Px is negative. The Y arrow starts
                ' at PI/2 and is turned by PI when Py is positive. An arrow whose scaled length is
                ' zero is not drawn.
                If Px < 0 Then Beta1 = Beta1 + PI
                Dim Rx As Double = Abs(Px) * SCLLOAD
                Dim text As String = Math.Round(Abs(Px), MyI.RoundF) & MyI.UnitF
                If Rx > 0 Then DrawLeaderFrom(g, Xp1, Yp1, Rx, Beta1, 10, 0, text, MyPEN, MyFontMedium, 0)

                Beta1 = 0.5 * PI
                If Py > 0 Then Beta1 = Beta1 + PI
                Dim Ry As Double = Abs(Py) * SCLLOAD
                text = Math.Round(Abs(Py), MyI.RoundF) & MyI.UnitF
                If Ry > 0 Then DrawLeaderFrom(g, Xp1, Yp1, Ry, Beta1, 10, 0, text, MyPEN, MyFontMedium, 0)

            Case 1

                Dim Ry As Double = -Py
                ' The resultant uses -Py as its vertical component. Its length is sqrt(Px² + Py²),
                ' so Px 3 and Py -4 give a label of 5 and a length of 5 * SCLLOAD.
                Dim y As Double = FindAnglefromX(Px, Ry, 0, 0)
                R = Sqrt(Px ^ 2 + Py ^ 2)
                Dim text As String = Math.Round(Abs(R), MyI.RoundF) & MyI.UnitF
                R = R * SCLLOAD

                If R > 0 Then DrawLeaderFrom(g, Xp1, Yp1, R, y, 10, 0, text, MyPEN, MyFontMedium, 0)
            Case 3
                Beta = 0
                If Px < 0 Then Beta = Beta + PI
                R = Abs(Px) * SCLLOAD
                Dim text As String = Math.Round(Abs(Px), MyI.RoundF) & MyI.UnitF
                If R > 0 Then DrawLeaderFrom(g, Xp1, Yp1, R, Beta, 10, 0, text, MyPEN, MyFontMedium, 0)
            Case 4
                Beta = 0.5 * PI
                If Py > 0 Then Beta = Beta + PI
                R = Abs(Py) * SCLLOAD
                Dim text As String = Math.Round(Abs(Py), MyI.RoundF) & MyI.UnitF
                If R > 0 Then DrawLeaderFrom(g, Xp1, Yp1, R, Beta, 10, 0, text, MyPEN, MyFontMedium, 0)

            Case 5

                ' Recomputes both components from VBOT alone, leaving out the reactions and the
                ' axial part. The arrows are drawn along the pile's own plan axes Alpha and Alpha
                ' + 90 degrees, with the second one in violet.
                Px = W.PYpileRES(0).VBOT_XX * Sin(RAD(F.MyPile.MyPile.Angle))
                Py = W.PYpileRES(0).VBOT_YY * Sin(RAD(F.MyPile.MyPile.Angle))

                Beta = Alpha
                If Px < 0 Then Beta = Beta + PI
                Dim Rx As Double = Abs(Px) * SCLLOAD
                Dim text As String = Math.Round(Abs(Px), MyI.RoundF) & MyI.UnitF
                If Rx > 0 Then DrawLeaderFrom(g, Xp1, Yp1, Rx, Beta, 10, 0, text, MyPEN, MyFontMedium, 0)

                Beta = Alpha + 0.5 * PI
                If Py > 0 Then Beta = Beta + (-PI)
                Dim Ry As Double = Abs(Py) * SCLLOAD
                text = Math.Round(Abs(Py), MyI.RoundF) & MyI.UnitF
                If Ry > 0 Then DrawLeaderFrom(g, Xp1, Yp1, Ry, Beta, 10, 0, text, Pens.Violet, MyFontMedium, 0)

            Case 6
                ' R here is the axial value set by the OptShowLocal branch above; the text sits 20
                ' px left of and 8 px below the pile point.
                Dim textN As String = "Fz=" & Math.Round(R, MyI.RoundF) & MyI.UnitF
                Dim MyP As PointF
                MyP.X = Xp1 - 20
                MyP.Y = Yp1 + 8
                g.DrawString(textN, MyFontMedium, Brushes.Black, MyP)

        End Select

        ' Adds a dashed 30 px marker along the plan direction Alpha, labelled with the rounded
        ' AnglePlan followed by "x-x".
        If ShowPileDirection Then
            Dim pen As Pen = New Pen(Color.DarkCyan)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            DrawLeaderFrom(g, Xp1, Yp1, 30, Alpha, 10, 0, Math.Round(F.MyPile.MyPile.AnglePlan) & "x-x", pen, MyFontMedium, 0)
            pen.Dispose()
        End If

    End Sub


#End Region


End Class
End Module
End Namespace
