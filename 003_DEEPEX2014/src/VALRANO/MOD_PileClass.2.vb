' Draws one stage's pile results over a graph: shaft capacity labels, per-plate capacity marks,
' the tip-plate mark, a corrosion outline and side arrows. The four ControlResultDrawings routines
' decide what to show and then call DrawShaftCapNoteGEO or its nh counterpart, each plate's
' DrawResult, DrawCylinder and the pile's DrawSideArrow variants. Each routine returns early
' unless the design section is calculated and the stage index lies within the stored results
' array. When the module-level Show_ResultControling switch is on, the routine replaces the
' caller's display choice with the governing load direction and method read from MyRes.
' DrawShaftCapNoteGEO and DrawCorrosion turn world X and Z into pixels with the same origin, scale
' and axis-reversal rule taken from the GraphSetting.
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_Helical
Imports DEEPEX2014.MOD_PileTypes
Imports System.Windows
Imports System.Linq
Imports MathNet.Numerics
Imports System.Windows.Forms


Namespace DEEPEX2014
Partial Module MOD_PileClass


    Partial Class Pile


#Region "Helical Results Graphics"


        ''' <summary>
        ''' Writes a single "Fshaft=" label for stage MyN beside the shaft, midway between the end
        ''' of the free length and the last plate. OptShowCylinderB selects the cylinder-method
        ''' shaft value instead of the plain one.
        ''' </summary>
        Public Sub DrawShaftCapNoteGEO(ByRef g As Graphics, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef MyFont As Font, ByRef SCLdraw As Double, ByVal TranLevel As Integer, ByRef OptShowInTension As Boolean, ByRef MyTB As Helical_Anchor, ByVal OptShowCylinderB As Boolean)

            ' In the cylinder branch the value switches to the tension variant when
            ' OptShowInTension is set; the other branch reads FXshaftGEO in both cases.
            Dim FXshaft As Double
            If OptShowCylinderB Then
                FXshaft = MyRes.FXshaftCylinderGEO(MyN)
                If OptShowInTension Then
                    FXshaft = MyRes.FXshaftCylinderGEOtension(MyN)
                End If
            Else
                FXshaft = MyRes.FXshaftGEO(MyN)
                If OptShowInTension Then
                    FXshaft = MyRes.FXshaftGEO(MyN)
                End If
            End If

            ' The value is rounded to three decimals before the test, so a tiny residue such as
            ' 0.0004 counts as zero and suppresses the label, as do negative values.
            If Math.Round(FXshaft, 3) <= 0 Then Exit Sub

            Dim x2 As Integer, y2 As Integer
            Dim x1 As Integer, y1 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Black)

            Dim ScaleX As Double
            Dim ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY


            Dim DirX As Integer, DirY As Integer
            Dim XSTART As Double, YSTART As Double
            ' Mapping rule: pixel = origin + (value − start) × direction × scale, where a reversed
            ' axis starts from its maximum and runs backwards. Example: with Xo 50, ScaleX 10 and
            ' X 3, the result is 80 when Xmin is 0, or 50 + (3 − 10) × −1 × 10 = 120 under
            ' ReverseX with Xmax 10.
            If MyG.ReverseX = False Then
                DirX = 1
                XSTART = MyG.Xmin
            Else
                DirX = -1
                XSTART = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                DirY = 1
                YSTART = MyG.Ymin
            Else
                DirY = -1
                YSTART = MyG.Ymax
            End If

            'startpoint of the pile
            x1 = CInt(Xo + (MyPile.X - MyPile.Lfree * System.Math.Cos(MyPile.Angle * Math.PI / 180) - XSTART) * DirX * ScaleX)
            ' Angle is taken in degrees; both coordinates step Lfree along the pile axis from
            ' (MyPile.X, MyPile.Z), using cos for X and sin for Z.
            y1 = CInt(Yo + (MyPile.Z - MyPile.Lfree * System.Math.Sin(MyPile.Angle * Math.PI / 180) - YSTART) * DirY * ScaleY)

            ' The last element of MyPlates gives the second end of the segment, so the array must
            ' hold at least one plate.
            Dim N As Integer = MyRes.MyPlates.GetUpperBound(0)

            x2 = CInt(Xo + (MyRes.MyPlates(N).X - XSTART) * DirX * ScaleX)
            y2 = CInt(Yo + (MyRes.MyPlates(N).Z - YSTART) * DirY * ScaleY)

            ' The label anchor is the midpoint of the two pixel points, raised 5 pixels; e.g. y
            ' values 100 and 140 give 115.
            x2 = CInt((x2 + x1) / 2)
            y2 = CInt((y2 + y1) / 2 - 5)

            Dim capTXT As String
            ' Both widths are converted to pixels through ConvDX and the X scale. The first width
            ' is floored at 2 pixels, so Dp 0.1 at ConvDX 1 and ScaleX 10, which is 1 pixel, still
            ' counts as 2.
            Dim ShaftGroutDiameter As Integer = CInt(Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2))
            Dim PileTipDiamter As Integer = CInt(MyPile.ShaftGroutDiameter * MyI.ConvDX * ScaleX)

            ' Moves the label right by half the wider of the two pixel widths plus 10 pixels; e.g.
            ' widths 2 and 12 move it 12 / 2 + 10 = 16 pixels.
            x2 = CInt(x2 + (Math.Max(ShaftGroutDiameter, PileTipDiamter) / 2 + 10))
            ' The value is rounded to the project's RoundF digits and followed by its UnitF text.
            capTXT = "Fshaft= " & Math.Round(FXshaft, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF

            g.DrawString(capTXT, MyFont, Brushes.Black, x2, y2)
            MyPen.Dispose()
            MyBrush.Dispose()

        End Sub

        ''' <summary>
        ''' Outlines the pile from its head to the end of the fixed length in a red dash-dot line,
        ''' for stages whose stored steel loss TlossSteel is positive. Inactive stages and stages
        ''' without results are rejected before TlossSteel is read.
        ''' </summary>
        Public Sub DrawCorrosion(ByRef g As Graphics, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font)
            If Not MyPile.IsActive(MyStage) Then Exit Sub
            If Not MyRes.ResultsExist(MyStage) Then Exit Sub
            If MyRes.TlossSteel(MyStage) <= 0 Then Exit Sub

            Dim Xa As Integer, Ya As Integer
            Dim Xb As Integer, Yb As Integer
            Dim Xc As Integer, Yc As Integer
            Dim Xd As Integer, Yd As Integer
            Dim x1 As Integer, y1 As Integer
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Black)

            Dim ScaleX As Double
            Dim ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY


            Dim DirX As Integer, DirY As Integer
            Dim XSTART As Double, YSTART As Double
            If MyG.ReverseX = False Then
                DirX = 1
                XSTART = MyG.Xmin
            Else
                DirX = -1
                XSTART = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                DirY = 1
                YSTART = MyG.Ymin
            Else
                DirY = -1
                YSTART = MyG.Ymax
            End If

            'startpoint of the pile

            Xa = CInt(Xo + (MyPile.X - XSTART) * DirX * ScaleX)
            Ya = CInt(Yo + (MyPile.Z - YSTART) * DirY * ScaleY)

            ' With Xa/Ya at the pile head, Xb/Yb lies Lfree along the axis and Xc/Yc lies Lfree +
            ' Lfix along it, all mapped to pixels by the same rule as the capacity label.
            Xb = CInt(Xo + (MyPile.X - MyPile.Lfree * System.Math.Cos(MyPile.Angle * Math.PI / 180) - XSTART) * DirX * ScaleX)
            Yb = CInt(Yo + (MyPile.Z - MyPile.Lfree * System.Math.Sin(MyPile.Angle * Math.PI / 180) - YSTART) * DirY * ScaleY)

            Xc = CInt(Xo + (MyPile.X - (MyPile.Lfree + MyPile.Lfix) * System.Math.Cos(MyPile.Angle * Math.PI / 180) - XSTART) * DirX * ScaleX)

            Yc = CInt(Yo + (MyPile.Z - (MyPile.Lfree + MyPile.Lfix) * System.Math.Sin(MyPile.Angle * Math.PI / 180) - YSTART) * DirY * ScaleY)


            Dim P3 As New PointF
            Dim P4 As New PointF
            Dim P5 As New PointF
            Dim P6 As New PointF
            Dim P7 As New PointF
            Dim P8 As New PointF


            ' The outline's breadth is Dp converted to pixels, never less than 2.
            Dim ShaftGroutDiameter As Integer = CInt(Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2))
            Dim PileTipDiamter As Integer = CInt(MyPile.ShaftGroutDiameter * MyI.ConvDX * ScaleX)
            Dim path As New System.Drawing.Drawing2D.GraphicsPath

            MyPen.DashStyle = Drawing2D.DashStyle.DashDot
            MyPen.Color = Color.Red
            MyPen.Width = 1

            ' With transparency on, TranLevel becomes the alpha channel of the red pen: 0 hides
            ' the line and 255 leaves it opaque, and values outside 0–255 make FromArgb throw.
            If ShowTransparentB Then
                MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            End If


            ' Each axis point splits into two corners offset by half the width, one subtracting
            ' and one adding (sin, cos) of the angle. At Angle 0 the offset lies purely in Y; e.g.
            ' width 10 puts P6 and P7 5 pixels above and below the head.
            P6.X = CSng(Xa - ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P6.Y = CSng(Ya - ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)
            P7.X = CSng(Xa + ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P7.Y = CSng(Ya + ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)

            P3.X = CSng(Xb - ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P3.Y = CSng(Yb - ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)
            P5.X = CSng(Xb + ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P5.Y = CSng(Yb + ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)

            P4.X = CSng(Xc - ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P4.Y = CSng(Yc - ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)
            P8.X = CSng(Xc + ShaftGroutDiameter * System.Math.Sin(MyPile.Angle * Math.PI / 180) / 2)
            P8.Y = CSng(Yc + ShaftGroutDiameter * System.Math.Cos(MyPile.Angle * Math.PI / 180) / 2)

            ' The path runs across the head (P6 to P7), along one side to the fixed-length end
            ' (P8), and across to P4. CloseFigure then joins P4 back to P6, which gives a
            ' four-sided outline.
            path.AddLine(P6, P7)
            path.AddLine(P7, P8)
            path.AddLine(P8, P4)
            path.CloseFigure()

            g.DrawPath(MyPen, path)
            path.Dispose()
            MyPen.Dispose()
            MyBrush.Dispose()

        End Sub

        ''' <summary>
        ''' Draws only the shaft capacity note for a stage, after the load direction has been
        ''' chosen. The cylinder flag handed on is always False, so on the helical path the plain
        ''' FXshaftGEO value is labelled.
        ''' </summary>
        Public Sub ControlResultDrawingsCylinderNH(ByRef g As Graphics, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean)

            ' Returns when no results array exists at all, before that array is indexed below.
            If MyRes.ResultsExist Is Nothing Then Exit Sub
            Dim Show_Result_Cylinder As Boolean
            Dim Show_Result_Plates As Boolean
            Dim Show_ResultTension As Boolean

            ' The routine works on a local copy, so the caller's flag stays unchanged even though
            ' it is passed ByRef.
            Show_ResultTension = Show_ResultTensionB
            Dim OptShowBeyondPlates As Boolean = True
            If Not DS.IsCalculated Then Exit Sub
            ' The stage index must be within the results array; a stage beyond its upper bound
            ' draws nothing.
            If MyRes.ResultsExist.GetUpperBound(0) < MyStage Then Exit Sub


            'CHECK IF RESULTS FOR THIS STAGE IS AVAILABLE
            If MyRes.ResultsExist(MyStage) Then
                Show_Result_Cylinder = False
                Show_Result_Plates = False

                If MOD_Helical.Show_ResultControling Then
                    ' The larger stress check decides the direction, and ties go to compression;
                    ' e.g. compression 0.8 against tension 0.6 leaves Show_ResultTension False.
                    If MyRes.StressCheckGEOcomp(MyStage) >= MyRes.StressCheckGEOtension(MyStage) Then
                        Show_ResultTension = False
                    Else
                        Show_ResultTension = True
                    End If

                End If

            End If

            'DRAW CAPACITY
            If OptShowBeyondPlates Then
                ' Or evaluates both sides here, so the ResultsExist lookup always runs; the
                ' earlier checks keep MyStage in range for that lookup.
                If Not DS.IsCalculated Or Not MyRes.ResultsExist(MyStage) Then Exit Sub
                If IsHelical() Then
                    ' Helical piles use the note placed against the last plate; other piles go to
                    ' DrawShaftCapNoteGEOnh with the same arguments.
                    DrawShaftCapNoteGEO(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw, TranLevel, Show_ResultTension, MyTB, Show_Result_Cylinder)
                Else
                    DrawShaftCapNoteGEOnh(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw, TranLevel, Show_ResultTension, MyTB, Show_Result_Cylinder)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Chooses between the cylinder-method view and the individual-plate view for a stage and
        ''' draws the chosen plate marks. It then labels the shaft capacity when either view is
        ''' shown.
        ''' </summary>
        Public Sub ControlResultDrawingsCylinder(ByRef g As Graphics, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean)

            Dim OptShowBeyondPlates As Boolean = True

            If MyRes.ResultsExist Is Nothing Then Exit Sub

            Dim Show_Result_Cylinder As Boolean
            Dim Show_Result_Plates As Boolean
            Dim Show_ResultTension As Boolean

            ' Local copies keep the caller's flags intact. The cylinder and plate flags stay False
            ' unless the stage has results.
            Show_ResultTension = Show_ResultTensionB

            If Not DS.IsCalculated Then Exit Sub
            If MyRes.ResultsExist.GetUpperBound(0) < MyStage Then Exit Sub


            'CHECK IF RESULTS FOR THIS STAGE IS AVAILABLE
            If DS.IsCalculated And MyRes.ResultsExist(MyStage) Then
                Show_Result_Cylinder = Show_ResultCylinderB
                Show_Result_Plates = Show_ResultPlatesB

                ' Under automatic control the direction is chosen by the stress checks, and then
                ' the method with the lower value in that direction governs. The strict comparison
                ' sends ties to the plate view. Example: cylinder 120 against plates 150 shows the
                ' cylinder.
                If MOD_Helical.Show_ResultControling Then
                    If MyRes.StressCheckGEOcomp(MyStage) >= MyRes.StressCheckGEOtension(MyStage) Then
                        Show_ResultTension = False
                    Else
                        Show_ResultTension = True
                    End If
                    If Not Show_ResultTension Then
                        If MyRes.FXcylinderMethod(MyStage) < MyRes.FXindividualPlate(MyStage) Then
                            Show_Result_Cylinder = True
                            Show_Result_Plates = False
                        Else
                            Show_Result_Cylinder = False
                            Show_Result_Plates = True
                        End If
                    Else
                        If Show_ResultTension = True Then
                            ' For tension, the tension variants of the same two results are
                            ' compared.
                            If MyRes.FXcylinderMethod_Tension(MyStage) < MyRes.FXindividualPlateTension(MyStage) Then
                                Show_Result_Cylinder = True
                                Show_Result_Plates = False
                            Else
                                Show_Result_Cylinder = False
                                Show_Result_Plates = True
                            End If
                        End If
                    End If

                End If
            End If


            ' The cylinder outline is drawn only for helical piles, but the plate marks below are
            ' drawn for any pile.
            If Show_Result_Cylinder Then
                'DRAW CAPACITIES of the cylinder only
                If IsHelical() Then
                    DrawCylinder(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw, TranLevel, Show_ResultTension)
                End If
            End If
            'Draw Capacities of each plate
            If Show_Result_Plates Then
                ' Each plate draws its own result with a red pen, in the chosen direction.
                Dim i As Integer = 0
                Dim UBound As Integer
                UBound = MyRes.MyPlates.GetUpperBound(0)

                For i = 0 To UBound

                    With MyRes.MyPlates(i)
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, Show_ResultTension, False, MyFont)
                    End With
                Next

            Else

                ' When only the cylinder is shown, a single plate carries the result: the first
                ' (index 0) under compression and the last one under tension.
                If Show_Result_Cylinder Then
                    Dim i As Integer
                    If Show_ResultTension = False Then
                        i = 0
                    Else
                        i = MyRes.MyPlates.GetUpperBound(0)
                    End If

                    With MyRes.MyPlates(i)
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, Show_ResultTension, False, MyFont)
                    End With

                End If

            End If

            'DRAW CAPACITY
            If OptShowBeyondPlates Then
                If Not DS.IsCalculated Or Not MyRes.ResultsExist(MyStage) Then Exit Sub
                ' The label needs at least one view chosen. With automatic control off and the
                ' caller passing both flags False, no capacity note appears.
                If Show_Result_Plates Or Show_Result_Cylinder Then
                    If IsHelical() Then
                        DrawShaftCapNoteGEO(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw, TranLevel, Show_ResultTension, MyTB, Show_Result_Cylinder)
                    Else
                        DrawShaftCapNoteGEOnh(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw, TranLevel, Show_ResultTension, MyTB, Show_Result_Cylinder)
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Draws the tip plate mark and the side arrows for a stage, with no per-plate marks. Under
        ''' automatic control, both load directions lead to the plate view.
        ''' </summary>
        Public Sub ControlResultDrawingsPlatesNH(ByRef g As Graphics, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean)


            Dim Show_Result_Cylinder As Boolean
            Dim Show_Result_Plates As Boolean
            Dim Show_ResultTension As Boolean
            Dim OptShowBeyondPlates As Boolean = True
            Show_ResultTension = Show_ResultTensionB
            If Not DS.IsCalculated Then Exit Sub
            ' ResultsExist must already exist, because its upper bound is read directly.
            If MyRes.ResultsExist.GetUpperBound(0) < MyStage Then Exit Sub


            'CHECK IF RESULTS FOR THIS STAGE IS AVAILABLE
            If DS.IsCalculated And MyRes.ResultsExist(MyStage) Then
                Show_Result_Cylinder = Show_ResultCylinderB
                Show_Result_Plates = Show_ResultPlatesB

                If MOD_Helical.Show_ResultControling Then
                    If MyRes.StressCheckGEOcomp(MyStage) >= MyRes.StressCheckGEOtension(MyStage) Then
                        Show_ResultTension = False
                    Else
                        Show_ResultTension = True
                    End If

                    ' Both directions end in the plate view, so only the tension flag changes what
                    ' is drawn later.
                    If Not Show_ResultTension Then

                        Show_Result_Cylinder = False
                        Show_Result_Plates = True


                    Else
                        If Show_ResultTension = True Then

                            Show_Result_Cylinder = False
                            Show_Result_Plates = True


                        End If
                    End If

                End If
            End If
            'DRAW CAPACITY OF TIP PLATE
            'If it is the tipplate then the capacity of the tipplate is cleared by the capacity of the pile tip
            If DS.IsCalculated And MyRes.ResultsExist(MyStage) Then
                ' The tip plate is drawn with an OrangeRed pen only when its stored capacity for
                ' the stage is positive and compression governs; the call always passes False for
                ' tension.
                If MyRes.MyTipPlate.CAPGEO(MyStage) > 0 And Not Show_ResultTension Then

                    With MyRes.MyTipPlate
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.OrangeRed, SCLdraw, 0, False, True, MyFont)
                    End With
                End If
            End If

            'DRAW CAPACITY
            Dim DRAW As Boolean = False
            ' Side arrows are drawn once the earlier checks pass, even if this stage has no
            ' results. Helical piles use DrawSideArrow; other piles use DrawSideArrowNH with the
            ' project's NonHelicalSections. Both receive the stage's IncludeShaftFriction setting.
            If OptShowBeyondPlates Then
                If IsHelical() Then
                    MyPile.DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension)
                Else
                    MyPile.DrawSideArrowNH(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension, Project3D.NonHelicalSections)
                End If

            End If


        End Sub

        ''' <summary>
        ''' Chooses the direction and method in the same way as ControlResultDrawingsCylinder. It
        ''' then draws the plate marks, the tip plate and the side arrow that matches the chosen
        ''' view.
        ''' </summary>
        Public Sub ControlResultDrawingsPlates(ByRef g As Graphics, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean)


            Dim Show_Result_Cylinder As Boolean
            Dim Show_Result_Plates As Boolean
            Dim Show_ResultTension As Boolean
            Dim OptShowBeyondPlates As Boolean = True
            Show_ResultTension = Show_ResultTensionB
            If Not DS.IsCalculated Then Exit Sub
            If MyRes.ResultsExist.GetUpperBound(0) < MyStage Then Exit Sub


            'CHECK IF RESULTS FOR THIS STAGE IS AVAILABLE
            If DS.IsCalculated And MyRes.ResultsExist(MyStage) Then
                Show_Result_Cylinder = Show_ResultCylinderB
                Show_Result_Plates = Show_ResultPlatesB

                If MOD_Helical.Show_ResultControling Then
                    If MyRes.StressCheckGEOcomp(MyStage) >= MyRes.StressCheckGEOtension(MyStage) Then
                        Show_ResultTension = False
                    Else
                        Show_ResultTension = True
                    End If

                    ' For compression, the lower of the cylinder-method and individual-plate
                    ' values picks the view, and ties go to the plates.
                    If Not Show_ResultTension Then
                        If MyRes.FXcylinderMethod(MyStage) < MyRes.FXindividualPlate(MyStage) Then
                            Show_Result_Cylinder = True
                            Show_Result_Plates = False
                        Else
                            Show_Result_Cylinder = False
                            Show_Result_Plates = True
                        End If
                    Else
                        If Show_ResultTension = True Then
                            If MyRes.FXcylinderMethod_Tension(MyStage) < MyRes.FXindividualPlateTension(MyStage) Then
                                Show_Result_Cylinder = True
                                Show_Result_Plates = False
                            Else
                                Show_Result_Cylinder = False
                                Show_Result_Plates = True
                            End If
                        End If
                    End If

                End If
            End If

            'Draw Capacities of each plate
            Dim i As Integer
            Dim UBound As Integer
            ' Draws all plates, or a single end plate when only the cylinder is shown: index 0 for
            ' compression and the last index for tension.
            If Show_Result_Plates Then
                i = 0
                UBound = MyRes.MyPlates.GetUpperBound(0)

                For i = 0 To UBound

                    With MyRes.MyPlates(i)
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, Show_ResultTension, False, MyFont)
                    End With
                Next

            Else
                If Show_Result_Cylinder Then
                    If Show_ResultTension = False Then
                        i = 0
                    Else
                        i = MyRes.MyPlates.GetUpperBound(0)
                    End If

                    With MyRes.MyPlates(i)
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, Show_ResultTension, False, MyFont)
                    End With

                End If

            End If

            'DRAW CAPACITY OF TIP PLATE
            'If it is the tipplate then the capacity of the tipplate is cleared by the capacity of the pile tip
            If Show_Result_Plates Or Show_Result_Cylinder Then
                ' The tip plate mark needs a chosen view, a positive stored capacity and
                ' compression governing.
                If MyRes.MyTipPlate.CAPGEO(MyStage) > 0 And Not Show_ResultTension Then

                    With MyRes.MyTipPlate
                        .DrawResult(MyStage, g, MyPile, Xo, Yo, MyG, MyI, Pens.OrangeRed, SCLdraw, 0, False, True, MyFont)
                    End With
                End If
            End If

            'DRAW CAPACITY
            Dim DRAW As Boolean = False
            If OptShowBeyondPlates Then
                ' This branch is reached only when the stage is in range but has no results, since
                ' an uncalculated section has already returned; arrows are then drawn for either
                ' pile type.
                If Not DS.IsCalculated Or Not MyRes.ResultsExist(MyStage) Then
                    If IsHelical() Then
                        MyPile.DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension)
                    Else
                        MyPile.DrawSideArrowNH(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension, Project3D.NonHelicalSections)
                    End If
                Else
                    ' Only the cylinder-only case (cylinder True, plates False) skips the ordinary
                    ' arrow; with both flags False the ordinary arrow is still drawn. Non-helical
                    ' piles get no arrow on this path.
                    If Show_Result_Plates = True Or Show_Result_Cylinder = False Then
                        If IsHelical() Then
                            MyPile.DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension)
                        End If

                    Else
                        If IsHelical() Then
                            ' In the cylinder-only case, helical piles get the arrow drawn beyond
                            ' the plates.
                            MyPile.DrawSideArrowBeyondPlates(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, DRAW, MyFont, DS.Stages(MyStage).HelicalSettings.IncludeShaftFriction, Show_ResultTension)


                        End If

                    End If

                End If

            End If

        End Sub

#End Region

    End Class

End Module
End Namespace
