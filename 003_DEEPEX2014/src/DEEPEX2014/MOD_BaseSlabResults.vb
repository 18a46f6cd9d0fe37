' Stores base-slab results per calculation stage: element forces, load, settlement and hydraulic
' head at evenly spaced nodes, plus the node coordinates they are plotted on. ResetResults (or
' FromString) must run first, because it sizes the coordinate arrays and one result entry per
' stage, and every drawing routine indexes x and z with the bounds of the value arrays. Draw picks
' a stage and passes its arrays to Draw_Along_PointsSingle, which builds a filled diagram offset
' perpendicular to the slab and then labels extremes. ToString and FromString write and read the
' same line-by-line text layout.
Imports System.Math

Namespace DEEPEX2014
Public Module MOD_BaseSlabResults
''' <summary>
''' One stage's results; every array holds one entry per node, so all share the upper bound of the
''' coordinate arrays.
''' </summary>
Public Structure BaseSlabStageResults
    '----FORCES
    Dim MI() As Double  'moment I node  [kNmm/m]
    Dim MJ() As Double  'moment J node
    Dim VI() As Double  'shear I node
    Dim VJ() As Double  'shear J node
    Dim PI() As Double  'axial I node
    Dim PJ() As Double  'AXIAL J node
    Dim q() As Double   'distributed load on the base slab [kN/m2]
    ''' <summary>
    ''' Stored as negative values, so the settlement diagram lies on the side opposite to positive
    ''' values.
    ''' </summary>
    Dim dz() As Double  'sttlement [All negative!]
    Dim u() As Double   'hydraulic head [m]
End Structure
''' <summary>
''' Node coordinates are shared by all stages; RES holds one entry per stage, indexed by stage
''' number.
''' </summary>
Public Class BaseSlabResults
    ''' <summary>
    ''' Horizontal node positions, filled evenly between the slab ends by SetCoordinates.
    ''' </summary>
    Public x() As Double 'coordinate vector
    Public z() As Double 'coordinate vector
    ''' <summary>
    ''' Index 0 is the first stage; ResetResults creates nST+1 entries.
    ''' </summary>
    Public RES As New List(Of BaseSlabStageResults)
    ''' <summary>
    ''' Creates n+1 nodes (n segments) on a horizontal line at level zB.
    ''' </summary>
    Public Sub SetCoordinates(ByRef x1 As Double, ByRef x2 As Double, ByRef zB As Double, ByRef n As Integer)
        ReDim x(n), z(n)
        For i = 0 To n
            ' Example: x1=0, x2=10, n=4 gives 0, 2.5, 5, 7.5, 10; the multiplication happens
            ' before the division by n, so no integer division occurs.
            x(i) = x1 + (x2 - x1) * i / n
            z(i) = zB
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds coordinates and discards all stored stage results, giving nST+1 zeroed stages sized
    ''' to n+1 nodes.
    ''' </summary>
    Public Sub ResetResults(ByRef x1 As Double, ByRef x2 As Double, ByRef zB As Double, ByRef n As Integer, ByRef nST As Integer)
        SetCoordinates(x1, x2, zB, n)
        RES.Clear() 'reset the list
        ' Each stage gets its own arrays because ResetStageResults creates new ones for every TMP
        ' before it is added.
        For i = 0 To nST
            Dim TMP As New BaseSlabStageResults
            ResetStageResults(n, TMP)
            RES.Add(TMP)
        Next
    End Sub
    ''' <summary>
    ''' R must be passed ByRef: the structure is a value type, so without ByRef the new arrays would
    ''' be assigned to a copy and the caller's fields would stay Nothing.
    ''' </summary>
    Public Sub ResetStageResults(ByRef n As Integer, ByRef R As BaseSlabStageResults)
        ReDim R.MI(n) 'reset forces
        ReDim R.MJ(n)
        ReDim R.PI(n)
        ReDim R.PJ(n)
        ReDim R.VI(n)
        ReDim R.VJ(n)
        ReDim R.PI(n)
        ReDim R.PJ(n)
        ReDim R.q(n)
        ReDim R.u(n)
        ReDim R.dz(n)
    End Sub
    ''' <summary>
    ''' Draws settlement and pressure diagrams of stage MyN; a zero scale turns a diagram off, and
    ''' pressure depends only on its scale.
    ''' </summary>
    Public Sub Draw(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, ByRef MyDrawResults() As Boolean, ByRef SCLshear As Double _
                    , ByRef SCLmoment As Double, ByRef SCLdz As Double _
                    , ByRef SCLpressure As Double, ByRef MyI As ProjectInformation)
        'Byref myG has not any information about the actual geoemtry!!!
        Dim Offset As Double, tmp() As Double
        ' Settlement is drawn without arrows and its arrow spacing is never used; DXmin is passed
        ' only to keep the call shape.
        If MyDrawResults(DrawType.dz) And Not SCLdz = 0 Then Draw_Along_PointsSingle(g, MyG, SCLdz, Xo, Yo, MyFillBrush:=DrawResultsSettings(DrawType.dz).MyFillBrush, MyPen:=DrawResultsSettings(DrawType.dz).MyPen, Offset:=0, VALI:=RES(MyN).dz, iR:=MyI.RoundDX, MyUnit:=MyI.UnitD, DXmin:=100, DrawArrowsB:=False)
        ' Pressure is rounded to two more decimals than forces and gets arrows about every 50
        ' pixels along the slab.
        If Not SCLpressure = 0 Then Draw_Along_PointsSingle(g, MyG, SCLpressure, Xo, Yo, MyFillBrush:=DrawResultsSettings(DrawType.PressureAbsolute).MyFillBrush, MyPen:=DrawResultsSettings(DrawType.PressureAbsolute).MyPen, Offset:=0, VALI:=RES(MyN).q, iR:=MyI.RoundF + 2, MyUnit:=MyI.UnitS, DXmin:=50, DrawArrowsB:=True)
    End Sub
    'note: notice that here both I and J are not paired (It makes sense for moment and axial diagrams but not for shear and dz displacements!)
    Public Sub Draw_Along_PointsSingle(ByRef g As Graphics, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, iR As Integer, MyUnit As String, Optional DrawArrowsB As Boolean = False, Optional DXmin As Integer = 100)
        ' Draws one value per node as a closed polygon between the slab line and the scaled
        ' values, optionally with arrows, then labels the minimum and maximum when Show_MinMax is
        ' set.
        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, n As Integer, i As Integer
        Dim MyFont As New Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim myPen1 As New Drawing.SolidBrush(Color.Black)
        Dim riemp As New Drawing.SolidBrush(Color.Black)
        ' Model lengths become pixels with ScaleX and ScaleY; values are multiplied only by
        ' SCLDraw, so SCLDraw is already pixels per value unit.
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim pts As New Drawing2D.GraphicsPath
        Try
            n = VALI.GetUpperBound(0)
            Dim angle As Double = FindAnglefromX(x(n), z(n), x(0), z(0))
            ' a is perpendicular to the slab direction; if the returned angle is 0, Sin(a)=1 and
            ' Cos(a)=0, so a value of 2 with SCLDraw 10 moves its point 20 pixels down the screen.
            Dim a As Double = angle + Math.PI / 2
            i = 0
            ' Screen y grows downward, so the elevation is measured down from MyG.Ymax; assigning
            ' the Double to an Integer rounds to the nearest pixel.
            y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + Offset * Sin(a) * ScaleY 'offset included!
            x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - Offset * Cos(a) * ScaleX)
            For i = 0 To n
                ' Each point lies on the slab line shifted by the scaled value along the
                ' perpendicular; the Offset shift is applied to every point, including the
                ' baseline ones.
                y2 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY 'offset included!
                x2 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                ' The first segment climbs from the baseline at node 0 to the first value, so the
                ' polygon starts on the slab.
                pts.AddLine(x1, y1, x2, y2)
                x1 = x2
                y1 = y2
            Next
            ' Closing back to the baseline at the last node lets FillPath shade the area between
            ' diagram and slab.
            i = n
            y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + Offset * Sin(a) * ScaleY 'offset included!
            x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - Offset * Cos(a) * ScaleX)
            pts.AddLine(x2, y2, x1, y1)
            pts.CloseFigure()
            ' The fill is never more transparent than level 25, whatever ShowTransparentLevel
            ' holds.
            Dim TrLevel As Integer = Math.Max(ShowTransparentLevel, 25)
            myPen1.Color = ReturnColor(ShowTransparentModel, TrLevel, MyFillBrush.Color)
            g.FillPath(myPen1, pts)
            g.DrawPath(MyPen, pts)
            If DrawArrowsB Then
                'get lenght
                Dim LE As Double = Math.Sqrt((((x(n) - x(0)) ^ 2) * ScaleX ^ 2) + ((z(n) - z(0)) ^ 2) * ScaleY ^ 2)
                ' Example: 21 nodes (n=20), DXmin=50, LE=420 gives 21*50/420=2.5, and CInt rounds
                ' half to even, so step1=2 and arrows land on every second node.
                Dim step1 As Integer = CInt((n + 1) * DXmin / LE) 'get step of indexes par DXmin pixels
                ' A stride below 1 is raised to 1, so an arrow is drawn at every node.
                If step1 < 1 Then step1 = 1
                If step1 >= 1 Then
                    For i = 0 To n Step step1
                        ' Arrows run from the diagram point to the slab line, pointing at the
                        ' slab.
                        y2 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY 'offset included!
                        x2 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                        y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + Offset * Sin(a) * ScaleY 'offset included!
                        x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - Offset * Cos(a) * ScaleX)
                        If Not VALI(i) = 0 Then
                            ' Zero values get no arrow, since start and end would coincide.
                            Draw_Arrow_FromToGR(g, 1, 5, x2, y2, x1, y1, "", False, MyPen.Color, MyFontSmall)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
        ' Disposal runs after the Try block, so the brushes, font and path are released even when
        ' drawing fails and the Catch swallows the error.
        MyFont.Dispose()
        myPen1.Dispose()
        riemp.Dispose()
        pts.Dispose()

        ' Labels are drawn after the fill so the text stays on top of the diagram.
        If Show_MinMax Then PlotValuesLocalMaxMin(g, MyG, SCLDraw, Xo, Yo, Offset, VALI, iR, MyUnit)

    End Sub
    ''' <summary>
    ''' Labels the smallest and largest values of VALI at their diagram points.
    ''' </summary>
    Public Sub PlotValuesLocalMaxMin(ByRef g As Graphics, ByRef MyG As GraphSetting, SCLDraw As Double _
     , Xo As Double, Yo As Double, ByRef Offset As Double, ByRef VALI() As Double _
     , iR As Integer, ByRef MyUnit As String)
        Dim x1 As Integer, y1 As Integer, n As Integer, j As Integer, i As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim ind1 As Integer = -1
        Dim ind2 As Integer = -1
        Dim Min As Double
        Dim Max As Double
        Try
            ' The bound comes from z, so VALI must have at least as many entries as the
            ' coordinates.
            n = z.GetUpperBound(0)
            Dim a As Double = FindAnglefromX(x(n), z(n), x(0), z(0))
            a = a + Math.PI / 2
            ' Min and Max start at zero, so only a negative minimum and a positive maximum are
            ' recorded; an all-zero array labels nothing.
            For i = 0 To n
                If VALI(i) > Max Then
                    Max = VALI(i)
                    ind2 = i
                End If
                If VALI(i) < Min Then
                    Min = VALI(i)
                    ind1 = i
                End If
            Next
            ' An index of -1 means no value crossed zero on that side, so that label is skipped.
            If Not ind1 < 0 Then
                i = ind1
                y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                Dim str As String = Math.Round(VALI(i), iR) & MyUnit
                g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
            End If
            If Not ind2 < 0 Then
                i = ind2
                y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                Dim str As String = Math.Round(VALI(i), iR) & MyUnit
                g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    Public Sub Draw_Along_Points(ByRef g As Graphics, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, iR As Integer, MyUnit As String, ByRef OptTypeValSwitch As Boolean)
        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, n As Integer, i As Integer, x3 As Integer, y3 As Integer
        Dim MyFont As New Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim myPen1 As New Drawing.SolidBrush(Color.Black)
        Dim riemp As New Drawing.SolidBrush(Color.Black)
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim pts As New Drawing2D.GraphicsPath
        Try
            n = VALI.GetUpperBound(0)
            Dim angle As Double = FindAnglefromX(x(n), z(n), x(0), z(0))
            Dim a As Double = angle + Math.PI / 2
            i = 0
            y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + Offset * Sin(a) * ScaleY 'offset included!
            x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - Offset * Cos(a) * ScaleX)
            ' For a node with I=5 and J=3 the outline goes to 5 and then straight to 3 at the same
            ' position before moving on.
            For i = 0 To n
                y2 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY 'offset included!
                x2 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                pts.AddLine(x1, y1, x2, y2)
                y3 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY 'offset included!
                x3 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                pts.AddLine(x2, y2, x3, y3)
                x1 = x3
                y1 = y3
            Next
            i = n
            y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + Offset * Sin(a) * ScaleY   'offset included!
            x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - Offset * Cos(a) * ScaleX)
            ' The last J point is joined back to the slab line at the final node before the figure
            ' is closed.
            pts.AddLine(x3, y3, x1, y1)
            pts.CloseFigure()
            Dim TrLevel As Integer = Math.Max(ShowTransparentLevel, 25)
            myPen1.Color = ReturnColor(ShowTransparentModel, TrLevel, MyFillBrush.Color)
            g.FillPath(myPen1, pts)
            g.DrawPath(MyPen, pts)
        Catch ex As Exception
        End Try
        MyFont.Dispose()
        myPen1.Dispose()
        riemp.Dispose()
        pts.Dispose()

        If Show_MinMax Then PlotValuesLocalMaximaMin(g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
    End Sub
    ''' <summary>
    ''' Labels values at the diagram points; OptTypeValSwitch chooses between peak values of VALI
    ''' alone and the paired I/J values.
    ''' </summary>
    Public Sub PlotValuesLocalMaximaMin(ByRef g As Graphics, ByRef MyG As GraphSetting, SCLDraw As Double _
     , Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double _
     , iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
        Dim x1 As Integer, y1 As Integer, n As Integer, j As Integer, i As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Try
            n = z.GetUpperBound(0)
            Dim a As Double = FindAnglefromX(x(n), z(n), x(0), z(0))
            a = a + Math.PI / 2
            ' Interior nodes are labeled only where the magnitude of VALI is strictly greater than
            ' both neighbours; end nodes and flat peaks get no label.
            If OptTypeValSwitch = False Then
                For i = 1 To n - 1
                    If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                        y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                        x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                        Dim str As String = Math.Round(VALI(i), iR) & MyUnit
                        g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
                    End If
                Next
            Else
                'primo punto
                i = 0
                y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                Dim str As String = Math.Round(VALJ(i), iR) & MyUnit
                g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
                For i = 1 To n - 1
                    If Not VALI(i) = VALJ(i) Then
                        y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                        x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                        str = Math.Round(VALI(i), iR) & MyUnit
                        g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
                        'secondo punto
                        y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                        x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                        str = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
                    End If
                Next
                i = n
                y1 = Yo + (MyG.Ymax - z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(a) + Offset * Sin(a) * ScaleY  'offset included!
                x1 = Xo + ((x(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(a) - Offset * Cos(a) * ScaleX)
                str = Math.Round(VALI(i), iR) & MyUnit
                g.DrawString(str, MyFontSmall, Brushes.Black, x1, y1)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Shadows hides the inherited ToString only where the variable is typed as BaseSlabResults.
    ''' </summary>
    Shadows Function ToString() As String
        Dim str As String
        Dim n, i, j As Integer
        n = -1
        ' n stays -1 when no coordinates exist, and then only the header, counts and footer are
        ' written.
        If Not x Is Nothing Then n = x.GetUpperBound(0)
        str += "* " & "Start BaseSlab results" & vbCrLf
        str += n & vbCrLf
        j = RES.Count - 1
        str += j & vbCrLf
        ' Layout: header line, node bound, stage bound, an "x z" caption, n+1 coordinate lines,
        ' then n+1 lines per stage, then the footer; n=2 with one stage gives 10 lines.
        If Not n < 0 Then
            str += "x" & vbTab & "z" & vbCrLf
            For i = 0 To n
                str += x(i) & vbTab & z(i) & vbCrLf
            Next
            If Not j < 0 Then 'if axis are displayed
                For j = 0 To j 'for each stage result
                    n = -1
                    ' A stage whose dz array is Nothing writes no rows; the bound of dz sizes the
                    ' rows for all nine arrays.
                    If Not RES(j).dz Is Nothing Then n = RES(j).dz.GetUpperBound(0) 'data is saved at results element!
                    If Not n < 0 Then
                        For i = 0 To n
                            ' Column order MI, MJ, VI, VJ, PI, PJ, q, dz, u must match the reader
                            ' in FromString.
                            str += RES(j).MI(i) & vbTab & RES(j).MJ(i) & vbTab & RES(j).VI(i) & vbTab & RES(j).VJ(i) & vbTab & RES(j).PI(i) & vbTab & RES(j).PJ(i) & vbTab & RES(j).q(i) & vbTab & RES(j).dz(i) & vbTab & RES(j).u(i) & vbCrLf
                        Next
                    End If
                Next
            End If
        End If
        str += "* " & "End BaseSlab results"
        ToString = str
    End Function
    ''' <summary>
    ''' Reads the layout written by ToString, starting at its header line; e holds each line in
    ''' turn.
    ''' </summary>
    Public Sub FromString(ByRef e As String, ByRef nC As Integer, ByRef nFILE As Integer)
        Dim n As Integer, i As Integer, j As Integer
        Dim vals() As String
        ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
        ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
        ' The first read consumes the header line, the second holds the node bound.
        n = CInt(e)
        ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
        j = CInt(e)
        ' Coordinates and stages are cleared before parsing, so a negative node bound leaves the
        ' object empty.
        x = Nothing
        z = Nothing
        RES.Clear() 'reset the list
        If Not n < 0 Then
            ReDim x(n), z(n)
            ' Skips the "x z" caption line.
            ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
            For i = 0 To n
                ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
                vals = e.Split(vbTab)
                x(i) = CDbl(vals(0))
                z(i) = CDbl(vals(1))
            Next
            If Not j < 0 Then
                For i = 0 To j
                    Dim TMP As BaseSlabStageResults
                    ' TMP gets fresh arrays sized n+1 on each pass, so stages added to RES never
                    ' share arrays.
                    ResetStageResults(n, TMP)
                    For k = 0 To n
                        ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
                        vals = e.Split(vbTab)
                        ' CDbl parses with the current culture, as the & concatenation in ToString
                        ' writes, so a file reads back under the same settings.
                        TMP.MI(k) = CDbl(vals(0))
                        TMP.MJ(k) = CDbl(vals(1))
                        TMP.VI(k) = CDbl(vals(2))
                        TMP.VJ(k) = CDbl(vals(3))
                        TMP.PI(k) = CDbl(vals(4))
                        TMP.PJ(k) = CDbl(vals(5))
                        TMP.q(k) = CDbl(vals(6))
                        TMP.dz(k) = CDbl(vals(7))
                        TMP.u(k) = CDbl(vals(8))
                    Next
                    RES.Add(TMP)
                Next
            End If
        End If
        ' Consumes the footer line so the caller continues after this block.
        ReadFileLineAndResetN(e, nFILE, nC) 'get filelines from globall file
    End Sub
End Class
End Module
End Namespace
