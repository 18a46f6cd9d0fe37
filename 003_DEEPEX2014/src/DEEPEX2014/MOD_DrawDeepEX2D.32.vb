' Draws a soil boring as a vertical strip of coloured layer rectangles, with each layer's soil
' name and, optionally, its strength, stiffness and soil-change text. Drawing happens only when
' the graph's Y axis is reversed; otherwise the method just releases its pens and brushes.
' Elevations map to pixels as Yo + (Ymax - EL) * ScaleY. The strip is clipped at Ymin, and the
' last layer runs to the bottom of the plot.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_PARATIE
Imports DEEPEX2014.MODdeepex
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

        Public Shared Sub DrawBoringSection(ByRef g As Graphics, ByRef MyB As MOD_BoringClass.Boring, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByVal MyN As Integer, ByRef DS As DesignSection, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef MyFontC As Font, ByRef Soils As List(Of Soil))
            Dim i As Integer

            Dim MyDarkPen As New Pen(Color.Black)
            MyDarkPen.Width = 1

            Dim MyX, mty, MyL, MyH As Integer
            Dim MySolidBrush As New SolidBrush(Color.Black)
            Dim MySolidBrushWhite As New SolidBrush(Color.Black)
            Dim MyLabel, MySt As String
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            Dim ngr As Integer = MyB.Nlayers

            Dim MyDY As Integer

            Dim MyBW As Integer = 10
            Dim s As String
            If MyG.ReverseY Then
                'boring reversed
                mty = CInt(Yo - (MyG.Ymax - MyB.MyLayers(1).EL) * ScaleY)
                ' Pixel Y of the plot bottom (Ymin). For Ymax=0, Ymin=-20, ScaleY=10 and Yo=50 it
                ' is 250, and the last layer is filled down to it.
                MyL = CInt(Abs(MyG.Ymax - MyG.Ymin) * ScaleY + Yo)
                MyX = CInt(Xo)
                MyLabel = MyB.Name

                ' The boring name sits 15 px above the top of layer 1. Layers are indexed from 1.
                Dim FinalPos As Integer = CInt(Yo + (MyG.Ymax - MyB.MyLayers(1).EL) * ScaleY)
                ' Subtracting about 2.8 px per character roughly centres the text on the 10 px
                ' wide strip.
                g.DrawString(MyLabel, MyFont, MySolidBrushWhite, CSng((MyX + MyBW / 2) - MyLabel.Length * 2.8), FinalPos - 15)

                'horizontal layers
                Dim CohV, FiV As Double
                For i = 1 To ngr
                    'begin at max
                    'first layer from top
                    mty = CInt(Yo + (MyG.Ymax - MyB.MyLayers(i).EL) * ScaleY)

                    MySolidBrush.Color = Soils(MyB.MyLayers(i).LayerIndx).Color
                    If ShowTransparentB Then
                        ' FromArgb throws if TranLevel is outside 0-255.
                        MySolidBrush.Color = Color.FromArgb(TranLevel, MySolidBrush.Color.R, MySolidBrush.Color.G, MySolidBrush.Color.B)
                    End If

                    'last layer
                    If i < ngr Then
                        ' Height is the elevation gap to the next layer, floored at 0. EL -5 to
                        ' -12 gives 70 px.
                        MyDY = CInt(Max(0, (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * ScaleY))
                        ' A layer that crosses Ymin is cut at Ymin. EL -5 with the next at -25
                        ' gives 150 px, ending at 250.
                        If MyB.MyLayers(i).EL > MyG.Ymin And MyB.MyLayers(i + 1).EL < MyG.Ymin Then
                            MyDY = CInt(Max(0, (MyB.MyLayers(i).EL - MyG.Ymin) * ScaleY))
                        End If
                    Else
                        MyDY = Max(0, MyL - mty)
                    End If

                    ' Layers whose top is already below Ymin are skipped after their height has
                    ' been worked out, so nothing is drawn past the plot bottom.
                    If MyB.MyLayers(i).EL < MyG.Ymin Then Continue For

                    g.FillRectangle(MySolidBrush, MyX, mty, MyBW, MyDY)
                    g.DrawRectangle(MyDarkPen, MyX, mty, MyBW, MyDY)
                    s = ""
                    ' The drainage tag is added only for SoilType 1. It follows stage 0's setting
                    ' for section MyN. Mode 2 decides per soil from IsUndrained.
                    If Soils(MyB.MyLayers(i).LayerIndx).SoilType = 1 Then
                        Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                            Case 0
                                'drained
                                s = " (DR.)"
                            Case 1
                                'undrained
                                s = " (UND.)"
                            Case 2
                                'Both
                                s = " (DR.)"
                                If Soils(MyB.MyLayers(i).LayerIndx).IsUndrained Then s = " (UND.)"
                        End Select
                    End If

                    MyLabel = Soils(MyB.MyLayers(i).LayerIndx).Name & s

                    ' The name is placed at the vertical middle of the layer rectangle.
                    g.DrawString(MyLabel, MyFont, MySolidBrushWhite, CSng((MyX + MyBW / 2) - MyLabel.Length * 3), CSng(mty + MyDY / 2 - 4))

                    If Show_Soil_CF Then     'write soil information
                        Dim Cv, FiL As Double

                        ' These rounded values are kept for non-SoilType-1 soils. They are also
                        ' kept in mode 2 when the soil is drained, so phi stays rounded there
                        ' while c is replaced unrounded.
                        Cv = Round(Soils(MyB.MyLayers(i).LayerIndx).c, 0)
                        FiL = Round(Soils(MyB.MyLayers(i).LayerIndx).FR, 2)
                        s = "c= "

                        If Soils(MyB.MyLayers(i).LayerIndx).SoilType = 1 Then
                            Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                                Case 0
                                    'drained
                                    s = "c'= "
                                    Cv = Soils(MyB.MyLayers(i).LayerIndx).c
                                    FiL = Soils(MyB.MyLayers(i).LayerIndx).FR
                                Case 1
                                    'undrained
                                    s = "Su="
                                    ' Undrained strength replaces c, and friction is shown as 0.
                                    Cv = Soils(MyB.MyLayers(i).LayerIndx).Su
                                    FiL = 0
                                Case 2
                                    'Both
                                    s = "c'= "
                                    Cv = Soils(MyB.MyLayers(i).LayerIndx).c
                                    If Soils(MyB.MyLayers(i).LayerIndx).IsUndrained Then
                                        s = "Su"
                                        Cv = Soils(MyB.MyLayers(i).LayerIndx).Su
                                        FiL = 0
                                    End If
                            End Select
                        End If

                        MyLabel = "γ= " & Round(Soils(MyB.MyLayers(i).LayerIndx).gt, 3) & " " & DS.ProjectInfo.UnitDS & ", " & s & Round(Cv, 0) & " " & DS.ProjectInfo.UnitC
                        ' The angle unit word depends on the language setting: 1 gives "grad", any
                        ' other value gives "deg".
                        If LangNumber <> 1 Then
                            MyLabel = MyLabel & ", ɸ'= " & FiL & " deg"
                        Else
                            MyLabel = MyLabel & ", ɸ'= " & FiL & " grad"
                        End If
                        ' This line sits 10 px below the name line.
                        g.DrawString(MyLabel, MyFontC, MySolidBrushWhite, CSng((MyX + MyBW / 2) - MyLabel.Length * 2.5), CSng((mty + 10) + MyDY / 2 - 4))

                        If Show_Soil_CF And DS.UseSprings Then
                            'deformability soil properties
                            MySt = " "
                            ' Model values outside 0-3 leave MySt as a single space, so an
                            ' empty-looking line is drawn.
                            Select Case Soils(MyB.MyLayers(i).LayerIndx).Model
                                Case 0
                                    'mohr-Coulomb
                                    MySt = "E= " & Round(Soils(MyB.MyLayers(i).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & ", rEur= " & Round(Soils(MyB.MyLayers(i).LayerIndx).rEur, 1)
                                Case 1
                                    ' soft-soil
                                    MySt = "E= " & Round(Soils(MyB.MyLayers(i).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & ", rEur=" & Round(Soils(MyB.MyLayers(i).LayerIndx).rEur, 1) & " e= " & Round(Soils(MyB.MyLayers(i).LayerIndx).m, 3)
                                Case 2
                                    'kavarnak
                                    MySt = "kvc= " & Round(Soils(MyB.MyLayers(i).LayerIndx).f, 0) & " " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3, rkur= " & Round(Soils(MyB.MyLayers(i).LayerIndx).rKur, 1)
                                Case 3
                                    'surcharge loading only
                                    MySt = "Eu= " & Round(Soils(MyB.MyLayers(i).LayerIndx).Eu, 0) & " " & DS.ProjectInfo.UnitS
                            End Select
                            ' The stiffness line goes one font size plus 4 px below the strength
                            ' line.
                            g.DrawString(MySt, MyFontC, MySolidBrushWhite, CSng((MyX + MyBW / 2) - MySt.Length * 2.5), CSng((mty + 10) + MyDY / 2 - 4 + MyFontC.Size + 4))

                        End If
                        'write soil change
                        Try
                            ' Any exception while building or drawing the soil-change text is
                            ' swallowed, so the remaining layers are still drawn. The text is
                            ' drawn 100 px right of the strip, near the layer top.
                            MyLabel = RETURN_SoilChangeString(DS.Soil_Changes, MyB.MyLayers(i).LayerIndx, MyN, DS.ProjectInfo.UnitSystem, Soils, i, MyB, DS.ProjectInfo)
                            If MyLabel <> "" Then
                                g.DrawString(MyLabel, MyFontC, MySolidBrushWhite, CInt((MyX + 100)), CInt((mty + 2)))
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                Next

            End If

            ' Disposed here because the method creates these GDI objects itself on every call.
            MyDarkPen.Dispose()
            MySolidBrush.Dispose()
            MySolidBrushWhite.Dispose()

        End Sub


    End Class
End Module
End Namespace
