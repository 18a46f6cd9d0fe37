' Wraps one pile or helical anchor record together with its result object and two load
' collections, forwarding geometry queries and stage edits to them and drawing the pile in a 2D
' section view. Drawing turns model coordinates into pixels with the GraphSetting scale, the
' origin and the axis-reversal flags. It tilts the shaft by its inclination and shortens
' horizontal runs by the cosine of the plan angle. Draw renders the grout, shaft, external pipe,
' helix plates, header plate and stress label in a fixed order, because later steps reuse the pen,
' path and gradient brush set up earlier. Stage edits go to the pile record and to both load
' groups so that their per-stage data stays aligned.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_TrapLoadGroup
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_3D_Project
Imports Microsoft.VisualBasic.CompilerServices

Namespace DEEPEX2014
Partial Module MOD_PileClass
    Partial Public Class Pile
        ''' <summary>
        ''' Underlying pile record. Every accessor and drawing routine below reads it directly, so
        ''' it has to be assigned before any of them is called.
        ''' </summary>
        Public MyPile As MOD_PILE_DEEPFND.Helical_Pile = New MOD_PILE_DEEPFND.Helical_Pile()
        ''' <summary>
        ''' Per-stage results, used for stress colours, labels and the cylinder drawing.
        ''' Redim_ResultsNstages sizes it, using the plate bound from nPlates.
        ''' </summary>
        Public MyRes As MOD_HelicalPileResults.HelicalPileResults = New MOD_HelicalPileResults.HelicalPileResults()
        ''' <summary>
        ''' Load group kept in step with the pile's stages by the stage methods. Copy gives the
        ''' target a new instance and fills it with CopyTo.
        ''' </summary>
        Public MyLoads As MOD_LoadGroup.LoadGroup = New MOD_LoadGroup.LoadGroup()
        ''' <summary>
        ''' Second load collection with separate load and combination lists. Copy rebuilds both
        ''' lists item by item in the target.
        ''' </summary>
        Public myLoadsTrap As MOD_TrapLoadGroup.TrapLoadGroup = New MOD_TrapLoadGroup.TrapLoadGroup()
        Public myLoadsZel As New MOD_LoadGroup.LoadGroup
        Private graphicObjects As List(Of GraphicsObjectInt) = New List(Of GraphicsObjectInt)()
        Public graphicObjects3dSoil As List(Of GraphicsObjectInt) = New List(Of GraphicsObjectInt)()

        ''' <summary>
        ''' These accessors return the current values of MyPile on every call and cache nothing, so
        ''' they follow any later edit to it.
        ''' </summary>
        Public Function Name() As String
            Name = MyPile.Name
        End Function
        Public Function [Z]() As Double
            Z = MyPile.Z
        End Function
        Public Function X() As Double
            X = MyPile.X
        End Function
        Public Function Y()
            Y = MyPile.Y
        End Function
        Public Function Angle() As Double
            Angle = MyPile.Angle
        End Function
        Public Function AnglePlan() As Double
            AnglePlan = MyPile.AnglePlan
        End Function
        Public Function Lfix() As Double
            Lfix = MyPile.Lfix
        End Function
        Public Function Lfree() As Double
            Lfree = MyPile.Lfree
        End Function
        Public Function GetLength() As Double
            GetLength = MyPile.GetLength
        End Function
        ''' <summary>
        ''' Draws the pile for one stage. MyTB supplies the shaft diameter Dp, the helix count
        ''' Nhelix and the optional external pipe. When HasPlate is set, EmbedDX, Bplate and Tplate
        ''' place and size a header plate. Inactive stages keep a dashed grey pen and skip the shaft
        ''' body. Active stages fill the shaft outline and register it for hit-testing.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics,
                        ByVal MyTB As MOD_Helical.Helical_Anchor,
                        ByVal MyStage As Integer,
                        ByVal Xo As Integer, ByVal Yo As Integer,
                        ByRef MyG As GraphSetting,
                        ByVal MyI As ProjectInformation,
                        ByRef ShowTransparentB As Boolean,
                        ByRef TranLevel As Integer,
                        ByRef ShowStressCheckB As Boolean,
                        ByRef ResultOptionB As Integer,
                        ByRef MyFont As System.Drawing.Font,
                Optional ByRef HasPlate As Boolean = False,
                Optional ByRef EmbedDX As Double = 0.0,
                Optional ByRef Bplate As Double = 0.0,
                Optional ByRef Tplate As Double = 0.0)


            Dim MyPEN As Pen = New Pen(Color.DimGray)
            Dim X, X1, X2 As Integer
            Dim Y, Y1, Y2 As Integer
            Dim Xmin, Ymax As Double
            Dim X0, Y0 As Single


            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)


            Dim ScaleX As Double
            Dim ScaleY As Double

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY


            Dim DirX As Integer
            Dim DirY As Integer

            ' A reversed axis is measured from the opposite bound with the sign flipped, so pixel
            ' X = Xo + (x - Xmin)*DirX*ScaleX. With Xmin 0, ScaleX 10, Xo 50 and x 3 this gives
            ' 80. Reversed with Xmax 10 it gives 50 + (3-10)*(-1)*10 = 120.
            If MyG.ReverseX = False Then
                DirX = 1
                Xmin = MyG.Xmin
            Else
                DirX = -1
                Xmin = MyG.Xmax
            End If

            ' In the unreversed case Ymax holds MyG.Ymin, so the pixel Y grows as Z grows,
            ' measured from the lower bound.
            If MyG.ReverseY = False Then
                DirY = 1
                Ymax = MyG.Ymin
            Else
                DirY = -1
                Ymax = MyG.Ymax
            End If

            ' Converts the plan angle from degrees to radians (a/360*2π) and keeps its cosine,
            ' which scales every horizontal projection of the shaft. At plan angle 0 the factor is
            ' 1. Near 90 degrees it falls towards 0 and the shaft draws almost vertical.
            Dim cos_aplan = Math.Cos(AnglePlan() / 360 * 2 * Math.PI)

            ' Three points along the shaft axis: X is the head, X2 the end of the free length, X1
            ' the tip after free plus fixed length. With a 30 degree inclination, Lfree 5 and
            ' cos_aplan 1, X2 lies 5*0.866 = 4.33 model units left of the head before scaling.
            X = Xo + (MyPile.X - Xmin) * DirX * ScaleX
            X2 = Xo + (MyPile.X - MyPile.Lfree * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan - Xmin) * DirX * ScaleX
            X1 = Xo + (MyPile.X - (MyPile.Lfree + MyPile.Lfix) * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan - Xmin) * DirX * ScaleX

            Y = Yo + (MyPile.Z - Ymax) * DirY * ScaleY

            ' With a header plate, the head point is offset by the embedment EmbedDX*ConvDX using
            ' the same expressions DrawHeaderPlate uses for the plate centre, so the shaft starts
            ' where the plate is drawn.
            If HasPlate Then
                Dim ELdx = EmbedDX * MyI.ConvDX
                X = Xo + (MyPile.X - ELdx * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan - Xmin) * DirX * ScaleX
                Y = Yo + (MyPile.Z + ELdx * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY
            End If


            Y2 = Yo + (MyPile.Z - MyPile.Lfree * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY
            Y1 = Yo + (MyPile.Z - (MyPile.Lfree + MyPile.Lfix) * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY

            ' Default pen for an inactive stage: dashed, dim grey, 6 px. The active branch
            ' overwrites it, and it is the pen later passed to the plates.
            MyPEN.Color = Color.DimGray
            MyPEN.DashStyle = DashStyle.Dash
            MyPEN.Width = 6

            Dim GradBrush As LinearGradientBrush = Nothing
            Dim txXp0, txXp1, txX0, txX1, txTip0, txTip1 As PointF
            ' Shaft diameter in pixels, with a minimum of 2 so that thin shafts stay visible. For
            ' example, Dp 0.1, ConvDX 1 and ScaleX 10 give 1, which is raised to 2.
            Dim Dp As Integer = Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2)
            Dim MyGRP As GraphicsPath = New GraphicsPath

            If MyPile.IsActive(MyStage) = True Then

                MyPEN.DashStyle = DashStyle.Solid
                MyPEN.Color = Color.Black
                MyPEN.Width = 2

                ' The width becomes the largest of 2, the grout diameter in pixels and Dp+2, so a
                ' grout line drawn with it is always wider than the shaft body. For example, Dp 4
                ' px and grout 3 px give 6.
                MyPEN.Width = Math.Max(Math.Max(MyPEN.Width, MyPile.ShaftGroutDiameter * MyI.ConvDX * MyG.ScaleX), Dp + 2)


                If ShowTransparentB Then
                    MyPEN.Color = Color.FromArgb(TranLevel, MyPEN.Color.R, MyPEN.Color.G, MyPEN.Color.B)
                End If


                ' Grout is drawn first as a thick grey line so that the shaft polygons painted
                ' afterwards sit on top of it. With ShaftGroutLimitLength it starts
                ' ShaftGrout_Offset back from the tip, clamped at the head by Max(…, 0). Otherwise
                ' it starts at the tip. In both cases it ends at the free-length end.
                If MyPile.ShaftIsGrouted = True Then
                    Dim MyGrouGFX As Pen = New Pen(Color.Gray, MyPEN.Width)
                    If ShowTransparentB Then
                        MyGrouGFX.Color = Color.FromArgb(TranLevel, MyGrouGFX.Color.R, MyGrouGFX.Color.G, MyGrouGFX.Color.B)
                    End If
                    Dim xC As Integer = X1
                    Dim yC As Integer = Y1
                    If MyPile.ShaftGroutLimitLength = True Then
                        xC = Xo + (MyPile.X - Math.Max((MyPile.Lfree + MyPile.Lfix - MyPile.ShaftGrout_Offset), 0) * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan - Xmin) * DirX * ScaleX
                        yC = Yo + (MyPile.Z - Math.Max((MyPile.Lfree + MyPile.Lfix - MyPile.ShaftGrout_Offset), 0) * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY
                    End If
                    g.DrawLine(MyGrouGFX, xC, yC, X2, Y2)
                    MyGrouGFX.Dispose()

                End If

                ' Corner points lie half of Dp to either side of the axis: txX at the head, txXp
                ' at the free-length end, txTip at the tip. Their Y offsets are also scaled by
                ' cos_aplan.
                txX0.X = X - Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txX0.Y = Y - Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                txX1.X = X + Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txX1.Y = Y + Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                txXp0.X = X2 - Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txXp0.Y = Y2 - Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                txXp1.X = X2 + Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txXp1.Y = Y2 + Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                txTip0.X = X1 - Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txTip0.Y = Y1 - Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                txTip1.X = X1 + Dp * System.Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                txTip1.Y = Y1 + Dp * System.Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan


                ' The first polygon covers the fixed length, from the free-length end to the tip.
                MyGRP.AddLine(txXp0, txXp1)
                MyGRP.AddLine(txXp1, txTip1)
                MyGRP.AddLine(txTip1, txTip0)
                MyGRP.CloseFigure()

                ' The hit-test path is replaced on every active draw, so it always matches the
                ' fixed section just drawn. DetectPath itself is created on first use.
                If MyPile.DetectPath Is Nothing Then MyPile.DetectPath = New DetectionPath
                MyPile.DetectPath.GRP = New GraphicsPath
                MyPile.DetectPath.GRP.AddPath(MyGRP, False)
                ' The gradient runs across the shaft width, from one edge point to the other. The
                ' brush is kept and used again for the free-length section further down.
                GradBrush = New LinearGradientBrush(txXp0, txXp1, Color.DarkGray, Color.White)
                g.FillPath(GradBrush, MyGRP)
                g.DrawPath(Pens.DarkGray, MyGRP)

                ' The external pipe runs from the head to Lexternal along the axis, with its own
                ' pixel diameter (minimum 2). The path is reset and reused, and the gradient brush
                ' is replaced, so the free-length section drawn later uses the pipe's gradient.
                If MyTB.HasExternalPipe Then

                    Dim tempDimTW0 As Integer = Math.Max(MyTB.ExternalPipe.Dp * MyI.ConvDX * (MyG.ScaleX), 2)

                    Dim Xext As Integer = Xo + (MyPile.X - MyPile.Lexternal * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan - Xmin) * DirX * ScaleX
                    Dim Yext As Integer = Yo + (MyPile.Z - MyPile.Lexternal * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY

                    Dim txExt0, txExt1, txExtP0, txExtP1 As PointF

                    txExt0.X = X - tempDimTW0 * Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                    txExt0.Y = Y - tempDimTW0 * Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                    txExt1.X = X + tempDimTW0 * Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                    txExt1.Y = Y + tempDimTW0 * Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan

                    txExtP0.X = Xext - tempDimTW0 * Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                    txExtP0.Y = Yext - tempDimTW0 * Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan
                    txExtP1.X = Xext + tempDimTW0 * Math.Sin(MyPile.Angle * Math.PI / 180) * 0.5
                    txExtP1.Y = Yext + tempDimTW0 * Math.Cos(MyPile.Angle * Math.PI / 180) * 0.5 * cos_aplan


                    MyGRP.Reset()
                    MyGRP.AddLine(txExt0, txExtP0)
                    MyGRP.AddLine(txExtP0, txExtP1)
                    MyGRP.AddLine(txExtP1, txExt1)
                    MyGRP.CloseFigure()
                    GradBrush.Dispose()
                    GradBrush = New LinearGradientBrush(txExtP0, txExtP1, Color.DarkGray, Color.LightGray)
                    g.FillPath(GradBrush, MyGRP)
                    g.DrawPath(Pens.DarkGray, MyGRP)

                End If

                ' Taking 2 off the width leaves max(0, grout px - 2, Dp), the width handed to the
                ' plates. The colour set here is replaced just below.
                MyPEN.Color = Color.LightGray
                MyPEN.Width = MyPEN.Width - 2

            End If

            ' Plate pen colour. Transparency is applied first. An active stage then resets the
            ' colour to opaque black, and stress-check mode replaces that with the result colour.
            ' Any exception from the colour lookup is swallowed and leaves black.
            If ShowTransparentB Then
                MyPEN.Color = Color.FromArgb(TranLevel, MyPEN.Color.R, MyPEN.Color.G, MyPEN.Color.B)
            End If
            If MyPile.IsActive(MyStage) = True Then
                MyPEN.Color = Color.Black
            End If
            Try

                If ShowStressCheckB = True And MyPile.IsActive(MyStage) = True Then
                    MyPEN.Color = MyRes.SupportStressColor(MyStage, 2, ResultOptionB)
                End If
            Catch ex As Exception

            End Try


            ' Plate positions are generated from the project's helical anchors only when missing.
            ' The loop draws MyTB.Nhelix plates, so MyPlates must hold at least that many entries.
            If MyPile.MyPlates Is Nothing Then
                MyPile.GeneratePlatePositions(MOD_3D_Project.Project3D.HelicalAnchors)
            End If
            For i = 0 To MyTB.Nhelix - 1
                MyPile.MyPlates(i).Draw(MyStage, g, MyPile, Xo, Yo, MyG, MyI, MyPEN)
            Next

            ' The header plate is drawn after the helices, with the same pen and plan-angle
            ' factor.
            If HasPlate Then
                DrawHeaderPlate(g, MyStage, EmbedDX, Tplate, Bplate, Xo, Yo, MyG, MyPEN, MyI, cos_aplan)
            End If

            MyPEN.Width = Math.Max(2, MyTB.Dp * MyI.ConvDX * ScaleX)
            MyPEN.Color = Color.DimGray
            If MyPile.IsActive(MyStage) Then
                MyPEN.Color = Color.DarkGray

            End If
            If ShowTransparentB Then
                MyPEN.Color = Color.FromArgb(TranLevel, MyPEN.Color.R, MyPEN.Color.G, MyPEN.Color.B)
            End If
            ' The free-length section, from the head to the free-length end, is filled last so it
            ' covers the grout line there. It repeats the active test because its corner points
            ' and GradBrush are set only in the active branch.
            If MyPile.IsActive(MyStage) = True Then

                MyGRP.Reset()

                MyGRP.AddLine(txX0, txX1)
                MyGRP.AddLine(txX1, txXp1)
                MyGRP.AddLine(txXp1, txXp0)
                MyGRP.CloseFigure()
                g.FillPath(GradBrush, MyGRP)
                g.DrawPath(Pens.DarkGray, MyGRP)


            End If


            ' GEO and STR ratios are rounded to three decimals. The stage value is replaced by the
            ' stage-envelope maximum under Show_Envelopes and by the global maximum under
            ' Show_GlobalEnvelopes, and the global value wins because it is assigned last. Numbers
            ' become strings implicitly under Option Strict Off.
            If MyPile.IsActive(MyStage) = True And ShowStressCheckB And Show_MinMax = True Then
                Dim StressTemp As String
                StressTemp = Math.Round(MyRes.StressCheckGEO(MyStage), 3)
                If Show_Envelopes Then StressTemp = Math.Round(MyRes.StressCheckMaxGEO, 3)
                If Show_GlobalEnvelopes Then StressTemp = Math.Round(MyRes.StressCheckMaxGEOGlobal, 3)
                StressTemp = "GEO= " & StressTemp
                Dim StressTemp1 As String
                StressTemp1 = Math.Round(MyRes.StressCheckSTR(MyStage), 3)
                If Show_Envelopes Then StressTemp1 = Math.Round(MyRes.StressCheckMaxSTR, 3)
                If Show_GlobalEnvelopes Then StressTemp1 = Math.Round(MyRes.StressCheckMaxSTRGlobal, 3)
                StressTemp1 = "STR= " & StressTemp1
                Dim FinalString = StressTemp & vbNewLine & StressTemp1


                Dim max1 = Math.Cos(MyPile.Angle * Math.PI / 180) / Math.Abs(Math.Cos(MyPile.Angle * Math.PI / 180))
                If max1 < 0 Then max1 = 0


                ' The label is centred horizontally on the tip, 60 px below it, and measured with
                ' a 200 px layout width so that the two lines wrap the same way they are drawn.
                X0 = X1 - g.MeasureString(FinalString, MyFont, 200).ToSize.Width * 0.5
                Y0 = Y1 + 60 - g.MeasureString(FinalString, MyFont, 200).ToSize.Height * 0.5
                g.DrawString(FinalString, MyFont, myBrush, X0, Y0)
            End If
            ' GradBrush stays Nothing for an inactive stage, hence the check before disposing it.
            If GradBrush IsNot Nothing Then GradBrush.Dispose()
            MyGRP.Dispose()
            myBrush.Dispose()
            MyPEN.Dispose()

        End Sub
        ''' <summary>
        ''' Builds a temporary rectangular plate, Bplate by Bplate with thickness Tplate, on the
        ''' pile axis at the embedment EmbedDX*ConvDX. Its centre is raised by half the converted
        ''' thickness. It is then drawn exactly like a helix plate with the caller's pen.
        ''' </summary>
        Public Sub DrawHeaderPlate(ByRef g As Graphics, ByRef MyStage As Integer,
                                   ByRef EmbedDX As Double,
                                   ByRef Tplate As Double,
                                   ByRef Bplate As Double,
                                   ByRef Xo As Integer, ByRef Yo As Integer,
                                   ByRef MyG As GraphSetting,
                                   ByRef MyPEN As Pen,
                                   ByRef MyI As ProjectInformation,
                                   ByRef cos_aplan As Double)

            Dim Apl As New MOD_Helical.HelicPlatePositioned

            Dim dX = EmbedDX * MyI.ConvDX
            Apl.B = Bplate
            Apl.D = Bplate
            Apl.T = Tplate
            Apl.X = MyPile.X - dX * Math.Cos(MyPile.Angle * Math.PI / 180) * cos_aplan
            Apl.Z = MyPile.Z + dX * Math.Sin(MyPile.Angle * Math.PI / 180) + Tplate * MyI.ConvDX / 2
            Apl.Y = MyPile.Y
            Apl.IsRectangular = True

            Apl.Draw(MyStage, g, MyPile, Xo, Yo, MyG, MyI, MyPEN)

        End Sub
        ''' <summary>
        ''' Returns the upper bound of the activity array, i.e. the highest stage index, not a
        ''' count: an array 0..5 yields 5.
        ''' </summary>
        Public Function Nstages() As Integer
            Nstages = MyPile.IsActive.GetUpperBound(0)
        End Function
        Public Function IsActive(ByRef MyN) As Boolean
            IsActive = MyPile.IsActive(MyN)
        End Function
        Public Function IsHelical() As Boolean
            Return MyPile.isHelical
        End Function
        ''' <summary>
        ''' The pile record is updated first. A failure in MyLoads is swallowed, but an exception
        ''' from myLoadsTrap propagates to the caller.
        ''' </summary>
        Public Sub AddStage(ByRef MyN As Integer)

            MyPile.AddStage(MyN)

            Try
                MyLoads.AddStage()
            Catch ex As Exception

            End Try
            myLoadsTrap.AddStage()


        End Sub
        ''' <summary>
        ''' Only the pile receives the total stage count nST. Each load-group removal has its own
        ''' Try, so a failure in one still lets the other run.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer, ByRef nST As Integer)

            MyPile.DeleteStage(MyN, nST)
            Try
                MyLoads.DeleteStage(MyN)
            Catch ex As Exception

            End Try
            Try
                myLoadsTrap.DeleteStage(MyN)
            Catch ex As Exception

            End Try


        End Sub
        ''' <summary>
        ''' Updates only the two load groups, each in its own Try, and skips myLoadsTrap when it is
        ''' Nothing.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Try
                MyLoads.InsertStage(MyN)
            Catch ex As Exception

            End Try
            Try
                If myLoadsTrap IsNot Nothing Then
                    myLoadsTrap.InsertStage(MyN)
                End If
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Passes N1 and N2 unchanged to the pile and both load groups. The load-group calls are
        ''' guarded separately, so a failure there does not undo the pile copy.
        ''' </summary>
        Public Sub CopyStage(N1 As Integer, N2 As Integer)
            MyPile.CopyStage(N1, N2)
            Try
                MyLoads.CopyStage(N1, N2)
            Catch ex As Exception

            End Try
            Try
                If myLoadsTrap IsNot Nothing Then
                    myLoadsTrap.CopyStage(N1, N2)
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Copies into P2, creating it when Nothing. Because P2 is ByRef, the caller receives the
        ''' new instance. CheckNmin and CopyStageStatus go only to CopySupport.
        ''' </summary>
        Public Sub Copy(ByRef P2 As Pile, ByRef CheckNmin As Boolean, ByRef CopyStageStatus As Boolean)
            If P2 Is Nothing Then P2 = New Pile

            MOD_PILE_DEEPFND.Helical_Pile.CopySupport(MyPile, P2.MyPile, CheckNmin, CopyStageStatus)

            P2.MyLoads = New LoadGroup
            MyLoads.CopyTo(P2.MyLoads)


            ' The target's trap lists are cleared and then refilled, in source order, with each
            ' item's Copyme result, so repeated copies do not accumulate entries.
            P2.myLoadsTrap.myLoads.Clear()
            P2.myLoadsTrap.Combinations.Clear()
            For i = 0 To myLoadsTrap.myLoads.Count - 1
                P2.myLoadsTrap.myLoads.Add(myLoadsTrap.myLoads(i).Copyme)
            Next
            For i = 0 To myLoadsTrap.Combinations.Count - 1
                P2.myLoadsTrap.Combinations.Add(myLoadsTrap.Combinations(i).Copyme)
            Next

        End Sub
        ''' <summary>
        ''' All three parts are converted in one call with the same rounding flag, so pile geometry
        ''' and loads stay in matching units.
        ''' </summary>
        Public Sub ModifyUnits(ByRef Utemp As UnitConversion, ByRef DoRound As Boolean)

            MyPile.ModifyUnits(Utemp, DoRound)
            MyLoads.ModifyUnits(Utemp, DoRound)
            myLoadsTrap.ModifyUnits(Utemp, DoRound)

        End Sub
        ''' <summary>
        ''' Upper index of the plate list of the project anchor at MyPile.Index (3 plates give 2),
        ''' or -1 for a non-helical pile. The result is passed to the results as the plate bound.
        ''' </summary>
        Public Function nPlates() As Integer
            If MyPile.isHelical = True Then
                nPlates = Project3D.HelicalAnchors(MyPile.Index).MyPlates.Count - 1
            Else
                nPlates = -1
            End If

        End Function
        Public Sub Redim_ResultsNstages(ByRef nStages As Integer, ByRef RedimPreserve As Boolean)

            MyRes.Redim_ResultsNstages(nStages, RedimPreserve, nPlates)
        End Sub
        ''' <summary>
        ''' Shades the soil cylinder between the helix plates, draws leader arrows along both of its
        ''' edges and writes the cylinder force. On Error Resume Next skips any failing statement
        ''' and keeps drawing, so partial output is possible.
        ''' </summary>
        Public Sub DrawCylinder(ByRef g As Graphics,
                                ByVal MyStage As Integer,
                                ByVal Xo As Integer, ByVal Yo As Integer,
                                ByRef MyG As GraphSetting,
                                ByVal MyI As ProjectInformation,
                                ByRef MyFont As System.Drawing.Font,
                                ByRef SCLdraw As Double,
                                ByVal TranLevel As Integer,
                                           ByRef OptShowInTension As Boolean)


            On Error Resume Next

            Dim n As Integer
            Dim i As Integer

            If MyPile.IsActive(MyStage) = False Then Exit Sub
            ' At least two plates, i.e. an upper bound above zero, are needed to span a cylinder.
            If MyRes.MyPlates.GetUpperBound(0) = 0 Then Exit Sub

            n = MyRes.MyPlates.GetUpperBound(0)
            Dim MyGRP As New GraphicsPath

            Dim P() As PointF
            ReDim P(n)
            Dim P1() As PointF
            ReDim P1(n)
            ' Each plate gives two edge points, P and P1, computed for this stage.
            For i = 0 To n
                MyRes.MyPlates(i).ReturnDrawCoordinates(MyStage, MyPile, Xo, Yo, MyG, MyI, Pens.Black, P(i), P1(i))
            Next

            ' The outline runs down the P edge, across the last plate to P1, back up the P1 edge,
            ' and is closed at the first plate.
            MyGRP.AddLines(P)
            MyGRP.AddLine(P(n), P1(n))
            For i = n - 1 To 0 Step -1
                MyGRP.AddLine(P1(i + 1), P1(i))
            Next
            MyGRP.CloseFigure()
            Dim myBrush As System.Drawing.SolidBrush
            myBrush = New SolidBrush(Color.Orange)
            myBrush.Color = Color.Orange

            ' Fill opacity comes from TranLevel. Unlike Draw, it is applied here unconditionally.
            myBrush.Color = Color.FromArgb(TranLevel, myBrush.Color.R, myBrush.Color.G, myBrush.Color.B)
            g.FillPath(myBrush, MyGRP)

            Dim MyPEN = New Pen(Color.OrangeRed, 2)
            MyPEN.DashStyle = DashStyle.Dash
            g.DrawPath(MyPEN, MyGRP)

            'Try and draw cylinder forces
            Dim Xc0, Xc, Yc0, Yc As Double
            Xc0 = Xo + (MyPile.X - (MyPile.Lfree + MyPile.Lfix) * Math.Cos(MyPile.Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Xc = Xo + (MyPile.X - MyPile.Lfree * Math.Cos(MyPile.Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Yc0 = Yo + (MyG.Ymax - (MyPile.Z - (MyPile.Lfree + MyPile.Lfix) * Math.Sin(MyPile.Angle * Math.PI / 180))) * MyG.ScaleY
            Yc = Yo + (MyG.Ymax - (MyPile.Z - MyPile.Lfree * Math.Sin(MyPile.Angle * Math.PI / 180))) * MyG.ScaleY


            Dim Atemp As Double
            Atemp = FindAnglefromX(Xc0, Yc0, Xc, Yc)
            Atemp += Math.PI

            Dim ResultantL As Double
            Dim AngleR As Double

            AngleR = Atemp
            If OptShowInTension Then AngleR += Math.PI

            'Now create arrow start point from the edge of the cylinder
            Dim N1 As Double
            Dim t As Integer
            ' Arrow length comes from the span between the first and last plates, split into
            ' pieces of about 20 px. It is half a piece, at least 5 px. For example, 100 px gives
            ' t=5 and length 10, and 30 px gives t=2 and length 7.5.
            N1 = Math.Sqrt((P(n).X - P(0).X) ^ 2 + (P(n).Y - P(0).Y) ^ 2)
            t = Math.Round((N1 / 20))
            t = Math.Max(t, 1)
            ResultantL = 0.5 * (N1) / (t)
            ResultantL = Math.Max(ResultantL, 5)
            Xc = P(n).X + ResultantL * Math.Cos(Atemp)
            Yc += ResultantL * Math.Sin(Atemp)


            Dim XX0, Yy0 As Double
            Dim DimW As Double
            DimW = 5
            MyPEN.DashStyle = DashStyle.Solid

            ' The flags passed to DrawHalfLeader for the two edges are swapped in tension mode,
            ' along with an extra π turn of each arrow angle.
            Dim OKStart As Boolean = True
            Dim OKEnd As Boolean = False
            If OptShowInTension Then
                OKStart = False
                OKEnd = True
            End If

            ' For each span between consecutive plates, t arrows are spaced N1/t apart along each
            ' edge and shifted DimW = 5 px to opposite sides of the two edges.
            For i = n To 1 Step -1
                N1 = Math.Sqrt((P(i).X - P(i - 1).X) ^ 2 + (P(i).Y - P(i - 1).Y) ^ 2)
                t = Math.Round(N1 / 20)
                t = Math.Max(t, 1)

                Atemp = FindAnglefromX(P(i - 1), P(i))
                Atemp += Math.PI
                AngleR = Atemp
                AngleR += Math.PI
                If OptShowInTension Then AngleR += Math.PI

                Dim Atemp1 = FindAnglefromX(P1(i - 1), P1(i))
                Atemp1 += Math.PI
                Dim AngleR1 = Atemp1
                AngleR1 += Math.PI
                If OptShowInTension Then AngleR1 += Math.PI

                For j = 0 To t - 1
                    XX0 = P(i).X + N1 * Math.Cos(Atemp) * j / (t) - DimW * Math.Sin(Atemp)
                    Yy0 = P(i).Y + N1 * Math.Sin(Atemp) * j / (t) - DimW * Math.Cos(Atemp)
                    DrawHalfLeader(g, XX0, Yy0, ResultantL, AngleR, 5, 0, " ", MyPEN, MyFont, OKStart)


                    XX0 = P1(i).X + N1 * Math.Cos(Atemp1) * j / (t) + DimW * Math.Sin(Atemp1)
                    Yy0 = P1(i).Y + N1 * Math.Sin(Atemp1) * j / (t) + DimW * Math.Cos(Atemp1)
                    DrawHalfLeader(g, XX0, Yy0, ResultantL, AngleR1, 5, 0, " ", MyPEN, MyFont, OKEnd)
                Next
            Next

            ' The force label shows the tension value when OptShowInTension is set. It is placed
            ' 10 px right of and 5 px above the midpoint of the P1 edge.
            Dim tstring = "Fcylinder = " & Math.Round(MyRes.FXcylinderGEO(MyStage), 2) & " " & MyI.UnitF


            If OptShowInTension Then
                tstring = "Fcylinder = " & Math.Round(MyRes.FXcylinderGEO_Tension(MyStage), 2) & " " & MyI.UnitF
            End If

            XX0 = (P1(n).X + P1(0).X) / 2 + 10
            Yy0 = (P1(n).Y + P1(0).Y) / 2 - 5
            g.DrawString(tstring, MyFont, Brushes.Black, XX0, Yy0)
            MyGRP.Dispose()
            myBrush.Dispose()
            MyPEN.Dispose()

        End Sub
        ''' <summary>
        ''' Writes the shaft force beside the midpoint of the free length and returns early when the
        ''' force rounds to zero or below. The horizontal offset clears the widest non-helical
        ''' section of the pile.
        ''' </summary>
        Public Sub DrawShaftCapNoteGEOnh(ByRef g As Graphics,
                                         ByVal MyN As Integer,
                                         ByVal Xo As Integer, ByVal Yo As Integer,
                                         ByRef MyG As GraphSetting,
                                         ByVal MyI As ProjectInformation,
                                         ByRef MyFont As System.Drawing.Font,
                                         ByRef SCLdraw As Double,
                                         ByVal TranLevel As Integer,
                                        ByRef OptShowInTension As Boolean,
                                        ByRef MyTB As MOD_Helical.Helical_Anchor, OptShowCylinderB As Boolean)

            Dim Fx0 = MyRes.FXshaftGEO(MyN)
            If OptShowInTension = True Then Fx0 = MyRes.FXshaftGEO(MyN)

            If Math.Round(Fx0, 3) <= 0 Then Exit Sub

            Dim MyPEN As Pen = New Pen(Color.DimGray)
            Dim X, XP As Integer
            Dim Y, YP As Integer
            Dim Xmin, Ymax As Double


            Dim myBrush As SolidBrush = New SolidBrush(Color.Black)


            Dim ScaleX As Double
            Dim ScaleY As Double

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY


            Dim DirX As Integer
            Dim DirY As Integer

            If MyG.ReverseX = False Then
                DirX = 1
                Xmin = MyG.Xmin
            Else
                DirX = -1
                Xmin = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                DirY = 1
                Ymax = MyG.Ymin
            Else
                DirY = -1
                Ymax = MyG.Ymax
            End If


            XP = Xo + (MyPile.X - MyPile.Lfree * Math.Cos(MyPile.Angle * Math.PI / 180) - Xmin) * DirX * ScaleX
            YP = Yo + (MyPile.Z - MyPile.Lfree * Math.Sin(MyPile.Angle * Math.PI / 180) - Ymax) * DirY * ScaleY

            X = Xo + (MyPile.X - Xmin) * DirX * ScaleX
            Y = Yo + (MyPile.Z - Ymax) * DirY * ScaleY


            ' Integer midpoint of the head and the free-length end, raised 5 px.
            X = (X + XP) / 2
            Y = (Y + YP) / 2 - 5

            Dim Dmax As Double = 0

            ' Takes the largest side dimension over the pile's non-helical sections. An empty list
            ' leaves 0, which gives DimPx 2 and an 11 px offset.
            For iHEL = 1 To MyPile.Li.Count
                Dmax = Math.Max(Dmax, CDbl(Project3D.NonHelicalSections(MyPile.Li(iHEL - 1).NonHelicalIndex).getDside))
            Next

            Dim DimPx As Integer = Math.Max(Dmax * MyI.ConvDX * ScaleX, 2)
            X = X + (DimPx / 2 + 10)


            Dim WRITEme As String


            ' The force is rounded to the project's RoundF digits, and the unit is appended
            ' directly after the number with no space.
            WRITEme = "Fshaft= " & Math.Round(Fx0, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF


            g.DrawString(WRITEme, MyFont, Brushes.Black, X, Y)
            MyPEN.Dispose()
            myBrush.Dispose()

        End Sub
    End Class


End Module
End Namespace
