' Draws depth profiles of one stage's wall results onto a Graphics surface: local and global
' deflection envelopes, total and effective vertical stresses, shear strength, water, net water
' and wave pressures. Each routine picks a unit label and a decimal count from the project's unit
' system. It then passes a per-node result column, along with the elevations RES.EL and offsets
' RES.x, to Draw_NewSinglePointGraph or Draw_NewSingleArrayGraph, which draw with one entry of the
' shared DrawResultsSettings array. For left/right pairs, the left values usually go in with a
' negated scale and the right values with +SCLDraw, so the two sides get opposite signs. The
' deflection routines change settings entry 10 for the duration of the call and restore it
' afterwards. The stress, strength, water and wave routines draw nothing unless MyG.ReverseY is
' set.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.DEEPEX2014_MODELCODE
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Module MOD_DrawWallResults
    Partial Class DrawWallResults


        ''' <summary>
        ''' Overlays the negative (DXenvN) and positive (DXenvP) deflection envelopes on the same
        ''' axes, with the same origin (Xo, Yo), scale and style entry 10. Each array goes whole to
        ''' Draw_NewSingleArrayGraph rather than being copied one column at a time.
        ''' </summary>
        Public Shared Sub Draw_DeflectionsEnvelope(ByRef g As Graphics,
                       ByVal MyN As Integer,
                       ByRef MyWW As WallResults,
                       ByVal MyG As GraphSetting,
                       ByVal SCLDraw As Double,
                       ByVal Xo As Double,
                       ByVal Yo As Double,
                       ByRef MyGS As GraphSetting,
                       ByRef MyFont As Font,
                       ByRef MyI As ProjectInformation)

            ' Any runtime error jumps to ErrH. A normal run also falls through into ErrH after the
            ' second graph, so the settings restore and the disposal run on both paths.
            On Error GoTo ErrH


            Dim aPen As New Pen(Color.DarkGray)
            aPen.Width = 3

            ' Entry 10 of DrawResultsSettings is shared state. Its ShowArrows and UseLine flags
            ' are saved here, forced False while the envelopes are drawn, and put back at ErrH, so
            ' later drawings using entry 10 see their earlier values.
            Dim ShowArrowsSav As Boolean = DrawResultsSettings(10).ShowArrows
            Dim UseLineSav As Boolean = DrawResultsSettings(10).UseLine
            DrawResultsSettings(10).UseLine = False
            DrawResultsSettings(10).ShowArrows = False


            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            Dim LocDecPnt As Integer = 2
            ' Deflections get 2 decimals by default. For UnitSystem 6 they get 4, so a value such
            ' as 0.0125 is not shown as 0.01.
            If MyI.UnitSystem = 6 Then LocDecPnt = 4 ' for Displacements (converted to inches)
            UnitStr = MyI.UnitD

            ' The negative envelope is drawn first and the positive one second, both with
            ' identical arguments apart from the data array, so the two bounds share one scale and
            ' one baseline.
            Draw_NewSingleArrayGraph(g, MyWW.DXenvN, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), _
                                           SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                           DrawResultsSettings(10).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

            Draw_NewSingleArrayGraph(g, MyWW.DXenvP, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), _
                                           SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                           DrawResultsSettings(10).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

' The cleanup target for both the error and the normal path. Pens and brushes are disposed only
' when they exist, because an early error can leave them unassigned.
ErrH:
            DrawResultsSettings(10).UseLine = UseLineSav
            DrawResultsSettings(10).ShowArrows = ShowArrowsSav
            If aPen IsNot Nothing Then aPen.Dispose()
            If myBrush IsNot Nothing Then myBrush.Dispose()
            If myBrush2 IsNot Nothing Then myBrush2.Dispose()

        End Sub
        '------------------------------------------------------------------------------------------------------------------------
        Public Shared Sub Draw_DeflectionsGlobal(ByRef g As Graphics,
                           ByVal MyN As Integer,
                           ByRef MyWW As WallResults,
                           ByRef MyG As GraphSetting,
                           ByVal SCLDraw As Double,
                           ByVal Xo As Double,
                           ByVal Yo As Double,
                            ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            ' Same error pattern as the local envelope: the flags of entry 10 are restored at ErrH
            ' whether or not a draw call fails.
            On Error GoTo ErrH

            Dim aPen As New Pen(Color.DarkGray)
            aPen.Width = 3

            ' The global envelopes borrow the same style entry 10 as the local ones, so the same
            ' save, force-off and restore sequence is needed here.
            Dim ShowArrowsSav As Boolean = DrawResultsSettings(10).ShowArrows
            Dim UseLineSav As Boolean = DrawResultsSettings(10).UseLine
            DrawResultsSettings(10).UseLine = False
            DrawResultsSettings(10).ShowArrows = False


            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            ' Global deflections use 2 decimals, or 4 for UnitSystem 6, as the local envelope does.
            Dim LocDecPnt As Integer = 2
            If MyI.UnitSystem = 6 Then LocDecPnt = 4 ' for Displacements (converted to inches)
            UnitStr = MyI.UnitD

            ' Active Global Displacements
            Draw_NewSingleArrayGraph(g, MyWW.DXenvNglobal, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), _
                                           SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                           DrawResultsSettings(10).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

            ' Passive Global Displacements
            Draw_NewSingleArrayGraph(g, MyWW.DXenvPglobal, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), _
                                           SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                           DrawResultsSettings(10).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

ErrH:
            DrawResultsSettings(10).UseLine = UseLineSav
            DrawResultsSettings(10).ShowArrows = ShowArrowsSav
            If aPen IsNot Nothing Then aPen.Dispose()
            If myBrush IsNot Nothing Then myBrush.Dispose()
            If myBrush2 IsNot Nothing Then myBrush2.Dispose()

        End Sub
        ''' <summary>
        ''' Draws the left (SvTL) and right (SvTR) total vertical stresses for stage MyN as two
        ''' curves sharing style entry 1.
        ''' </summary>
        Public Shared Sub Draw_TotalVerticalStresses(ByRef g As Graphics,
                           ByVal MyN As Integer,
                           ByRef MyWW As WallResults,
                           ByRef MyG As GraphSetting,
                           ByVal SCLDraw As Double,
                           ByVal Xo As Double,
                           ByVal Yo As Double,
                           ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            Dim aPen As New Pen(Color.Black)
            aPen.Width = 2
            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            ' When ReverseY is off, nothing is drawn and only the pen and brushes are released.
            If MyG.ReverseY Then
                Dim LocDecPnt As Integer
                ' UnitSystem 1 uses the fixed label "ksf" with 3 decimals. Every other system uses
                ' the project's stress unit UnitS with 1 decimal.
                If MyI.UnitSystem = 1 Then
                    UnitStr = "ksf"
                    LocDecPnt = 3
                Else
                    UnitStr = MyI.UnitS
                    LocDecPnt = 1
                End If
                ' aY has one row per row of RES.M and a single column, so the column index 0
                ' passed to the draw call selects it. SvTL and SvTR must have at least that many
                ' rows.
                Dim aY(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Here the left side is flipped by negating the values while the scale stays
                    ' +SCLDraw. For example, SvTL = 2.5 becomes -2.5, while an SvTR of 2.5 stays
                    ' positive. The other routines flip the scale instead.
                    aY(i, 0) = -MyWW.SvTL(i, MyN)
                Next i
                ' Active Pressures
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(1), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(1).MyFillBrush, True, MyGS, LocDecPnt, MyFont)

                ' Passive Pressures
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' The same aY buffer is reused. The loop overwrites every row, so nothing from
                    ' the left side carries into the right-side curve.
                    aY(i, 0) = MyWW.SvTR(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(1), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(1).MyFillBrush, True, MyGS, LocDecPnt, MyFont)

            End If
            ' Releases the GDI objects created at the start. This runs after both branches of the
            ' ReverseY test.
            aPen.Dispose()
            myBrush.Dispose()
            myBrush2.Dispose()

        End Sub
        ''' <summary>
        ''' Draws the left (SvL) and right (SvR) effective vertical stresses for stage MyN with
        ''' style entry 2, using the same unit and decimal rules as the total-stress routine.
        ''' </summary>
        Public Shared Sub Draw_EffectiveVerticalStresses(ByRef g As Graphics,
                                      ByVal MyN As Integer,
                                      ByRef MyWW As WallResults,
                                      ByRef MyG As GraphSetting,
                                      ByVal SCLDraw As Double,
                                      ByVal Xo As Double,
                                      ByVal Yo As Double,
                            ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            Dim aPen As New Pen(Color.Blue)
            aPen.Width = 2
            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            If MyG.ReverseY Then
                Dim LocDecPnt As Integer
                If MyI.UnitSystem = 1 Then
                    UnitStr = "ksf"
                    LocDecPnt = 3
                Else
                    UnitStr = MyI.UnitS
                    LocDecPnt = 1
                End If
                Dim aY(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Unlike the total-stress routine, the values are copied unchanged. The left
                    ' curve is mirrored by passing -SCLDraw, and the right curve below uses
                    ' +SCLDraw.
                    aY(i, 0) = MyWW.SvL(i, MyN)
                Next i
                ' Active Pressures
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(2), _
                                         -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(2).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

                ' Passive Pressures
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' All rows are overwritten with the right-side stresses before the second draw
                    ' call reuses aY.
                    aY(i, 0) = MyWW.SvR(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(2), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(2).MyFillBrush, False, MyGS, LocDecPnt, MyFont)


            End If
            aPen.Dispose()
            myBrush.Dispose()
            myBrush2.Dispose()

        End Sub
        '-----------------------------------------------------------------------------------------

        Public Shared Sub Draw_Su_Profile(ByRef g As Graphics,
                   ByVal MyN As Integer,
                   ByRef MyWW As WallResults,
                   ByRef MyG As GraphSetting,
                   ByVal SCLDraw As Double,
                   ByVal Xo As Double,
                   ByVal Yo As Double,
                        ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            ' Draws four shear-strength curves for stage MyN, only when ReverseY is set. Tshear_A
            ' goes on both sides with entry 36, then Tshear_P on both sides with entry 37. In each
            ' pair the left side uses -SCLDraw.
            If MyG.ReverseY Then
                Dim UnitStr As String
                Dim LocDecPnt As Integer
                If MyI.UnitSystem = 1 Then
                    UnitStr = "ksf"
                    LocDecPnt = 3
                Else
                    UnitStr = MyI.UnitS
                    LocDecPnt = 1
                End If
                Dim aY(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' SpLI holds one element per node, and Tshear_A is indexed by stage, so row i
                    ' of aY takes node i's value for stage MyN.
                    aY(i, 0) = MyWW.SpLI(i).Tshear_A(MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(36), _
                                         -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(36).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

                ' Passive Strength
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Right-side Tshear_A values from SpRI replace every row before the second
                    ' curve.
                    aY(i, 0) = MyWW.SpRI(i).Tshear_A(MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(36), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(36).MyFillBrush, False, MyGS, LocDecPnt, MyFont)
                ' Second pair of curves. The same buffer now receives the Tshear_P values of the
                ' left side.
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    aY(i, 0) = MyWW.SpLI(i).Tshear_P(MyN)
                Next i
                ' The line style comes from entry 37, while the fill brush argument is still read
                ' from entry 36, so both pairs are filled with the same brush.
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(37), _
                                         -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(36).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

                ' Passive Strength
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Right-side Tshear_P values for the last curve, drawn with +SCLDraw.
                    aY(i, 0) = MyWW.SpRI(i).Tshear_P(MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(37), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(36).MyFillBrush, False, MyGS, LocDecPnt, MyFont)

            End If

        End Sub
        '-----------------------------------------------------------------------------------------
        Public Shared Sub Draw_WaterStresses(ByRef g As Graphics,
                           ByVal MyN As Integer,
                           ByRef MyWW As WallResults,
                           ByRef MyG As GraphSetting,
                           ByVal SCLDraw As Double,
                           ByVal Xo As Double,
                           ByVal Yo As Double,
                        ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)


            ' The pen and brushes below are created and disposed in this routine, and the draw
            ' calls receive their style from DrawResultsSettings(6).
            Dim aPen As New Pen(Color.LightBlue)
            aPen.Width = 2
            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            ' Water pressures use the same unit choice as the stress plots: "ksf" with 3 decimals
            ' for UnitSystem 1, otherwise UnitS with 1 decimal.
            If MyG.ReverseY Then
                Dim LocDecPnt As Integer
                If MyI.UnitSystem = 1 Then
                    UnitStr = "ksf"
                    LocDecPnt = 3
                Else
                    UnitStr = MyI.UnitS
                    LocDecPnt = 1
                End If
                Dim aY(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Left water pressures WpresL for stage MyN go in unchanged, and the curve is
                    ' mirrored by the negative scale passed next.
                    aY(i, 0) = MyWW.WpresL(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), _
                  -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, _
                                         LocDecPnt, MyFont)
                ' Passive Pressures
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Right water pressures WpresR overwrite every row and are drawn with the
                    ' positive scale.
                    aY(i, 0) = MyWW.WpresR(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), _
                  SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, _
                                         LocDecPnt, MyFont)

            End If
            ' The disposal follows the ReverseY block, so it runs whether or not anything was
            ' drawn.
            aPen.Dispose()
            myBrush.Dispose()
            myBrush2.Dispose()

        End Sub
        '-----------------------------------------------------------------------------------------
        Public Shared Sub Draw_NetWaterStresses(ByRef g As Graphics,
                           ByVal MyN As Integer,
                           ByRef MyWW As WallResults,
                           ByRef MyG As GraphSetting,
                           ByVal SCLDraw As Double,
                           ByVal Xo As Double,
                           ByVal Yo As Double,
                        ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            ' Draws the net water pressure for stage MyN as a single curve with style entry 4.
            Dim aPen As New Pen(Color.DarkGray)
            aPen.Width = 3

            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            ' The decimal count is fixed at 2, and the label is always UnitS, whatever the unit
            ' system. UnitSystem 1 does not switch to "ksf" here.
            Dim LocDecPnt As Integer = 2
            UnitStr = MyI.UnitS

            ' The whole Wnet array is passed with MyN as the column index, so no copy is made and
            ' no ReverseY test gates the drawing.
            Draw_NewSinglePointGraph(g, MyN, MyWW.Wnet, MyWW.RES.EL, 1, MyG, DrawResultsSettings(4), _
                                         SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, _
                                         DrawResultsSettings(4).MyFillBrush, False, MyGS, LocDecPnt, MyFont)
            aPen.Dispose()
            myBrush.Dispose()
            myBrush2.Dispose()

        End Sub

        ''' <summary>
        ''' Draws left and right wave pressures for stage MyN. It uses the same style entry 6 as
        ''' Draw_WaterStresses, so both plots share line and fill settings.
        ''' </summary>
        Public Shared Sub Draw_WavePressures(ByRef g As Graphics,
                           ByVal MyN As Integer,
                           ByRef MyWW As WallResults,
                           ByRef MyG As GraphSetting,
                           ByVal SCLDraw As Double,
                           ByVal Xo As Double,
                           ByVal Yo As Double,
                       ByRef MyGS As GraphSetting,
                           ByRef MyFont As Font,
                           ByRef MyI As ProjectInformation)

            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim myBrush2 As SolidBrush = New SolidBrush(Color.Black)
            Dim sclX As Double = MyG.ScaleX
            Dim sclY As Double = MyG.ScaleY
            Dim UnitStr As String
            ' Nothing is drawn unless ReverseY is set. Units follow the same UnitSystem 1 / UnitS
            ' split as the other pressure plots.
            If MyG.ReverseY Then
                Dim LocDecPnt As Integer
                If MyI.UnitSystem = 1 Then
                    UnitStr = "ksf"
                    LocDecPnt = 3
                Else
                    UnitStr = MyI.UnitS
                    LocDecPnt = 1
                End If
                Dim aY(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Left wave pressures uWaveL are copied unchanged, and -SCLDraw in the call
                    ' below mirrors them.
                    aY(i, 0) = MyWW.uWaveL(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), _
                      -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(6).MyFillBrush, False, _
                      MyGS, LocDecPnt, MyFont)

                ' Passive Pressures
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Right wave pressures uWaveR replace every row and are drawn with +SCLDraw.
                    aY(i, 0) = MyWW.uWaveR(i, MyN)
                Next i
                Draw_NewSinglePointGraph(g, 0, aY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), _
                  SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, _
                                         LocDecPnt, MyFont)



            End If
            ' This routine creates no pen, so only the two brushes are disposed.
            myBrush.Dispose()
            myBrush2.Dispose()

        End Sub


    End Class

End Module
End Namespace
