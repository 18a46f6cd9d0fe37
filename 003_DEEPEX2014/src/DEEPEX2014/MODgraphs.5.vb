' Draws chart axes with GDI+: the axis line, tick marks, numeric labels and titles, using ranges,
' scales, pens and switches from a GraphSetting passed by reference, plus a helper that draws a
' line with an arrowhead. Each axis routine works in the same order. It draws the line, then the
' title, then widens the major grid until the labels fit, snaps the range maximum to a whole
' number of major steps, and rescales if the grid was widened. Last, it walks the major and minor
' positions. Because MyG is changed in place, an axis routine should run before anything else that
' maps data through ScaleX, ScaleY, Xmax or Ymax. A repeated call can widen the grid again.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MODgraphs
#Region "AXIS_AND_GRID"

	
	
	''' <summary>
	''' Draws a horizontal axis from pixel (Xo, Yo) running right, with the title and numeric labels
	''' above the line and ticks hanging below it. Nothing is drawn when ReverseX is set. MyG is
	''' updated in place: Xmax is always reassigned, and MajorGridX, MinorGridX, ScaleX and
	''' CustomLocation.X may change.
	''' </summary>
	Public Sub DrawXAxis(ByRef g As Graphics ,ByVal Xo As Double,ByVal Yo As Integer,ByRef MyG As GraphSetting,ByRef MyFontTitle As Font,ByRef MyFont As Font)
		Dim Pixel As Integer
		
		'  these are the current values ;
		'  dx and dy contain the scale
		
		Dim dx As Double = MyG.ScaleX
		Dim dy As Double = MyG.ScaleY
		
		Dim iXOrigin As Integer
		Dim iXStart As Integer
		Dim iYStart As Integer
		Dim iXEnd As Integer
		Dim iYEnd As Integer
		Dim iYTickMid As Integer
		Dim iHeight As Integer
		Dim iWidth As Integer
		
		
		Dim XsmallG As Double
		
		
		' Brushes.Black is a shared stock brush, so it is cast rather than created and is not
		' disposed here.
		Dim brBlack As SolidBrush = CType(Brushes.Black, SolidBrush)
		
		Dim XaxisPen As Pen
		Dim MajorGridPenX As Pen
		Dim MinorGridPenX As Pen
		'  Draw X axis
		
		
		
		XaxisPen = MyG.XaxisPen
		MajorGridPenX = MyG.MajorGridPenX
		MinorGridPenX = MyG.MinorGridPenX
		
		If MyG.ReverseX = True Then
			
			Exit Sub
			
		Else
			
			iXStart = CInt(Xo)
			iYStart = Yo
			' The axis length in pixels is the data span times ScaleX; for example, Xmin 0, Xmax
			' 10 and ScaleX 30 give a line from Xo to Xo+300.
			iXEnd = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			iYEnd = Yo
			iHeight = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iWidth = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			
			g.DrawLine(XaxisPen, iXStart, iYStart, iXEnd, iYEnd)
			'  Draw X Title
			Dim WidthTotal As Integer = iXEnd - iXStart
			
			' Title drawing is wrapped so that any measuring or drawing failure is swallowed, and
			' the ticks and labels are still drawn.
			Try
				Pixel = CInt(g.MeasureString(MyG.Xtitle,MyFont).Width)
				Dim Pixel2 As Integer
				Pixel2 = CInt(g.MeasureString(MyG.Xtitle,MyFont).Height)
				' The title is measured in MyFont, not the title font, and compared with the axis
				' length. When it is wider, each space becomes a line break and the block is
				' lifted higher above the axis to make room for the extra lines.
				If Pixel > WidthTotal Then
					Try
						'devo spezzare
						Dim MYTITLE As String = MyG.Xtitle
						MYTITLE = MYTITLE.Replace(" ",vbCrLf)
						g.DrawString(MYTITLE,MyFontTitle,brBlack,CSng((iXStart + iXEnd) / 2 - g.MeasureString(MYTITLE,MyFontTitle).Width / 2),CSng(iYStart - Pixel2 * 3 - Pixel2 / 2 - 4))
					Catch ex As Exception
						
					End Try
				Else
					' A single-line title is centred on the axis and raised two and a half MyFont
					' line heights above it.
					g.DrawString(MyG.Xtitle,MyFontTitle,brBlack,CSng((iXStart + iXEnd) / 2 - g.MeasureString(MyG.Xtitle,MyFontTitle).Width / 2),CSng(iYStart - 2 * Pixel2 - Pixel2 / 2))
				End If
			Catch ex As Exception
				
			End Try
			
			XsmallG = MyG.Xmin
			
			'
			'  Draw X labels
			'
			iXOrigin = CInt(Xo)
			' Major ticks run from Yo down to Yo+TickSizeX; minor ticks run only half as far.
			iYEnd = Yo + MyG.TickSizeX
			iYTickMid = CInt(Yo + MyG.TickSizeX / 2)
			
			
			Dim w1 As Integer
			Dim w2 As Integer
			Dim Wmax As Integer
			Dim GridDeltaX As Integer
			Dim GridDeltaY As Integer
			Dim ii As Integer
			
			
			' The widest label is estimated from the Xmin and Xmax texts, the two ends of the
			' range.
			w1 = CInt(g.MeasureString(MyG.Xmin.ToString,MyFont).Width)
			w2 = CInt(g.MeasureString(MyG.Xmax.ToString,MyFont).Width)
			Wmax = Math.Max(w1,w2)
			
			' Pixel distance between major ticks; for example, MajorGridX 5 at ScaleX 8 gives 40
			' pixels.
			GridDeltaX = CInt(Math.Abs(MyG.MajorGridX * dx))
			GridDeltaY = CInt(Math.Abs(MyG.MajorGridY * dx))
			
			
			ii = 0
			
			' Doubles the major and minor steps until the widest label fits between major ticks,
			' at most three times. For example, labels 50 pixels wide with a spacing of 20 go to
			' 40, then 80, so ii ends at 2 and MajorGridX is four times its old value.
			Do Until Wmax <= GridDeltaX
				GridDeltaX = GridDeltaX * 2
				MyG.MajorGridX *= 2
				MyG.MinorGridX *= 2
				ii = ii + 1
				If ii >= 3 Then Exit Do
			Loop
			'non esiste neppure se Xmin=0 e Xmax = Majorgrid modifica anche Xmax
			MyG.Xmax = MyG.Xmin + Math.Ceiling(Math.Abs((MyG.Xmax - MyG.Xmin) / MyG.MajorGridX) - 0.000001) * MyG.MajorGridX
			
			'ridimensiono in modo da visualizzare 2 o 4 Major Grid ma in un intervallo + ampio
			If ii > 0 Then
				' Before this line, Xmax has been raised to Xmin plus a whole number of major
				' steps. The tiny subtraction keeps an exact multiple from being pushed one step
				' further, so Xmin 0, Xmax 8 and step 4 stay at 8. When the step was widened, the
				' scale is recomputed so the new range fills the original pixel width; 300 pixels
				' over 0 to 20 gives 15 pixels per unit.
				MyG.ScaleX = WidthTotal / (MyG.Xmax - MyG.Xmin)
				If MyG.CustomLocateZeroX = True Then
					' Keeps the custom zero position in step with the new scale; with Xo 50, Xmin
					' -10 and ScaleX 15 it becomes 200.
					MyG.CustomLocation.X = CInt(Xo + Math.Abs(MyG.Xmin) * MyG.ScaleX)
				End If
				dx = MyG.ScaleX
			End If
			
			'problema: 		Se Xmin=0 e Xmax = Majorgrid  Xmin deve restare 0
			
			Dim f As Double
			Dim xGrid As Double
			
			' Walks the major positions from Xmin using the possibly recomputed dx, so ticks and
			' labels follow the new scale.
			For f = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
				
				iXOrigin = CInt(Xo + (f - MyG.Xmin) * dx)
				
				If MyG.UseMajorTickX = True Then
					'draws major tick along the x-axis
					g.DrawLine(XaxisPen,iXOrigin,iYStart,iXOrigin,iYEnd)
				End If
				
				Dim MYs As String
				If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
					' Labels are rounded to two decimals and drawn 5 pixels left of their tick and
					' 20 pixels above the axis.
					MYs = CStr(Math.Round(f,2))
					
					g.DrawString(MYs,MyFont,brBlack,CSng(iXOrigin - 5),CSng(iYStart - 20))
				End If
				' Minor ticks fill the gap after each major position except the last, stopping one
				' minor step short of the next major; major 10 and minor 2 at f 0 give ticks at 2,
				' 4, 6 and 8.
				If MyG.UseMinorTickX = True And f < MyG.Xmax Then
					For xGrid = f + MyG.MinorGridX To f + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
						
						iXOrigin = CInt(Xo + (xGrid - MyG.Xmin) * dx)
						g.DrawLine(XaxisPen,iXOrigin,iYStart,iXOrigin,iYTickMid)
						
						
					Next xGrid
				End If
			Next f
			
			'end straight line
			g.DrawLine(XaxisPen,iXStart,iYStart,iXOrigin,iYStart)
			
		End If
	End Sub
	
	''' <summary>
	''' Does the same drawing as the overload above, with four differences. It returns at once when
	''' ScaleX is NaN. Labels are rounded to iRound decimals. Labels sit one text height plus a
	''' pixel above the axis instead of a fixed 20. The first and last major positions can be left
	''' out.
	''' </summary>
	Public Sub DrawXAxis(ByRef g As Graphics ,ByVal Xo As Double,ByVal Yo As Integer,ByRef MyG As GraphSetting,ByRef MyFontTitle As Font,ByRef MyFont As Font, Optional ByVal iRound As Integer = 2, Optional ByVal HideStartEndNumbers As Boolean = False)
		'hide first and last number ( xo+xmax, xo+xmin
		If Double.IsNaN(MyG.ScaleX) Then Return
		Dim Pixel As Integer
		'  these are the current values ;
		'  dx and dy contain the scale
		
		Dim dx As Double = MyG.ScaleX
		Dim dy As Double = MyG.ScaleY
		
		Dim iXOrigin As Integer
		Dim iXStart As Integer
		Dim iYStart As Integer
		Dim iXEnd As Integer
		Dim iYEnd As Integer
		Dim iYTickMid As Integer
		Dim iHeight As Integer
		Dim iWidth As Integer
		
		
		Dim XsmallG As Double
		
		
		Dim brBlack As SolidBrush = CType(Brushes.Black, SolidBrush)
		
		Dim XaxisPen As Pen
		Dim MajorGridPenX As Pen
		Dim MinorGridPenX As Pen
		'  Draw X axis
		
		
		
		XaxisPen = MyG.XaxisPen
		MajorGridPenX = MyG.MajorGridPenX
		MinorGridPenX = MyG.MinorGridPenX
		
		If MyG.ReverseX = True Then
			
			Exit Sub
			
		Else
			
			iXStart = CInt(Xo)
			iYStart = Yo
			iXEnd = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			iYEnd = Yo
			iHeight = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iWidth = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			
			g.DrawLine(XaxisPen, iXStart, iYStart, iXEnd, iYEnd)
			'  Draw X Title
			Dim WidthTotal As Integer = iXEnd - iXStart
			
			Try
				Pixel = CInt(g.MeasureString(MyG.Xtitle, MyFont).Width)
				Dim Pixel2 As Integer
				Pixel2 = CInt(g.MeasureString(MyG.Xtitle, MyFont).Height)
				If Pixel > WidthTotal Then
					Try
						'devo spezzare
						Dim MYTITLE As String = MyG.Xtitle
						MYTITLE = MYTITLE.Replace(" ", vbCrLf)
						g.DrawString(MYTITLE, MyFontTitle, brBlack, CSng((iXStart + iXEnd) / 2 - g.MeasureString(MYTITLE, MyFontTitle).Width / 2), CSng(iYStart - Pixel2 * 3 - Pixel2 / 2 - 4))
					Catch ex As Exception
						
					End Try
				Else
					g.DrawString(MyG.Xtitle, MyFontTitle, brBlack, CSng((iXStart + iXEnd) / 2 - g.MeasureString(MyG.Xtitle, MyFontTitle).Width / 2), CSng(iYStart - 2 * Pixel2 - Pixel2 / 2))
				End If
			Catch ex As Exception
				
			End Try
			
			XsmallG = MyG.Xmin
			
			'
			'  Draw X labels
			'
			iXOrigin = CInt(Xo)
			iYEnd = Yo + MyG.TickSizeX
			iYTickMid = CInt(Yo + MyG.TickSizeX / 2)
			
			Dim w1 As Integer
			Dim w2 As Integer
			Dim Wmax As Integer
			Dim GridDeltaX As Integer
			Dim GridDeltaY As Integer
			Dim ii As Integer
			
			
			w1 = CInt(g.MeasureString(MyG.Xmin.ToString, MyFont).Width)
			w2 = CInt(g.MeasureString(MyG.Xmax.ToString, MyFont).Width)
			Wmax = Math.Max(w1, w2)
			
			GridDeltaX = CInt(Math.Abs(MyG.MajorGridX * dx))
			GridDeltaY = CInt(Math.Abs(MyG.MajorGridY * dx))
			
			ii = 0
			
			Do Until Wmax <= GridDeltaX
				GridDeltaX = GridDeltaX * 2
				MyG.MajorGridX *= 2
				MyG.MinorGridX *= 2
				ii = ii + 1
				If ii >= 3 Then Exit Do
			Loop
			'non esiste neppure se Xmin=0 e Xmax = Majorgrid modifica anche Xmax
			MyG.Xmax = MyG.Xmin + Math.Ceiling(Math.Abs((MyG.Xmax - MyG.Xmin) / MyG.MajorGridX) - 0.000001) * MyG.MajorGridX
			
			'ridimensiono in modo da visualizzare 2 o 4 Major Grid ma in un intervallo + ampio
			If ii > 0 Then
				MyG.ScaleX = WidthTotal / (MyG.Xmax - MyG.Xmin)
				If MyG.CustomLocateZeroX = True Then
					MyG.CustomLocation.X = CInt(Xo + Math.Abs(MyG.Xmin) * MyG.ScaleX)
				End If
				dx = MyG.ScaleX
			End If
			
			' The label offset comes from the height of the already snapped Xmax text, so labels
			' just clear the axis line.
			Pixel = CInt(g.MeasureString(MyG.Xmax.ToString,MyFont).Height+1)
			'problema: 		Se Xmin=0 e Xmax = Majorgrid  Xmin deve restare 0
			If HideStartEndNumbers = False Then
				
				Dim f As Double
				Dim xGrid As Double
				
				For f = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
					
					iXOrigin = CInt(Xo + (f - MyG.Xmin) * dx)
					
					If MyG.UseMajorTickX = True Then
						'draws major tick along the x-axis
						g.DrawLine(XaxisPen, iXOrigin, iYStart, iXOrigin, iYEnd)
					End If
					
					Dim MYs As String
					If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
						MYs = CStr(Math.Round(f, iRound))
						
						g.DrawString(MYs, MyFont, brBlack, CSng(iXOrigin - 5), CSng(iYStart - Pixel))
					End If
					If MyG.UseMinorTickX = True And f < MyG.Xmax Then
						For xGrid = f + MyG.MinorGridX To f + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
							
							iXOrigin = CInt(Xo + (xGrid - MyG.Xmin) * dx)
							g.DrawLine(XaxisPen, iXOrigin, iYStart, iXOrigin, iYTickMid)
							
						Next xGrid
					End If
					
				Next f
				
				
			Else
				
				Dim f As Double
				Dim xGrid As Double
				' Starts one major step after Xmin and stops one before Xmax, so neither end gets
				' a tick or a label. The minor ticks before the first drawn major are skipped too;
				' with Xmin 0, Xmax 20 and step 5, majors are drawn only at 5, 10 and 15.
				For f = MyG.Xmin + MyG.MajorGridX To MyG.Xmax - MyG.MajorGridX Step MyG.MajorGridX
					
					iXOrigin = CInt(Xo + (f - MyG.Xmin) * dx)
					
					If MyG.UseMajorTickX = True Then
						'draws major tick along the x-axis
						g.DrawLine(XaxisPen, iXOrigin, iYStart, iXOrigin, iYEnd)
					End If
					
					Dim MYs As String
					If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
						MYs = CStr(Math.Round(f, iRound))
						
						g.DrawString(MYs, MyFont, brBlack, CSng(iXOrigin - 5), CSng(iYStart - Pixel))
					End If
					If MyG.UseMinorTickX = True And f < MyG.Xmax Then
						For xGrid = f + MyG.MinorGridX To f + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
							
							iXOrigin = CInt(Xo + (xGrid - MyG.Xmin) * dx)
							g.DrawLine(XaxisPen, iXOrigin, iYStart, iXOrigin, iYTickMid)
							
						Next xGrid
					End If
					
				Next f
			End If
			
			'end straight line
			g.DrawLine(XaxisPen, iXStart, iYStart, iXOrigin, iYStart)
		End If
	End Sub
	
	''' <summary>
	''' Draws a vertical axis downward from pixel (Xo, Yo), with the rotated title and labels on the
	''' left and ticks pointing right. When ReverseY is set, Ymax sits at Yo and values fall going
	''' down; otherwise Ymin sits at Yo and values grow going down. Labels are rounded to two
	''' decimals in both branches. MajorGridY, MinorGridY, Ymax and possibly ScaleY are updated in
	''' MyG.
	''' </summary>
	Public Sub DrawYAxis(ByRef g As Graphics ,ByVal Xo As Double,ByVal Yo As Integer,ByRef MyG As GraphSetting,ByRef MyFontTitle As Font,ByRef MyFont As Font,ByVal iRound As Integer)
		Dim Pixel As Integer
		
		Dim r As Integer
		
		'  these are the current values ;
		'  dx and dy contain the scale
		
		Dim dx As Double = MyG.ScaleX
		Dim dy As Double = MyG.ScaleY
		
		Dim iYOrigin As Integer
		Dim iXStart As Integer
		Dim iYStart As Integer
		Dim iXEnd As Integer
		Dim iYEnd As Integer
		Dim iXTickMid As Integer
		Dim iHeight As Integer
		Dim iWidth As Integer
		
		
		Dim XsmallG As Double
		Dim Ybig As Double
		
		
		Dim brBlack As SolidBrush = CType(Brushes.Black, SolidBrush)
		
		Dim XaxisPen As Pen
		Dim MajorGridPen As Pen
		Dim MinorGridPen As Pen
		
		XaxisPen = MyG.XaxisPen
		MajorGridPen = MyG.MajorGridPenY
		MinorGridPen = MyG.MinorGridPenY
		If MyG.ReverseY = True Then
			'   then Y-max we will be located to YSTART offset=0
			
			iXStart = CInt(Xo)
			iYStart = Yo
			iXEnd = CInt(Xo)
			iYEnd = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iHeight = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iWidth = CInt(Xo)
			
			g.DrawLine(XaxisPen,iXStart,iYStart,iXEnd,iYEnd)
			
			'  Draw Y title
			Dim WidthTotal As Integer = iYEnd - iYStart
			Dim Width2 As Integer
			
			Try
				Pixel = CInt(g.MeasureString(MyG.Ytitle,MyFont).Width)
				Width2 = CInt(g.MeasureString(MyG.Ymax.ToString,MyFont).Width)
				' The title is turned 270 degrees and placed 20 pixels plus the width of the Ymax
				' text left of the axis, so it lies beyond the labels. Vertically it is offset
				' from the axis midpoint by half its title-font width.
				DrawRotatedText(g,MyG.Ytitle,270,CInt(Xo - 20 - Width2),CInt(0.5 * (iYEnd + iYStart) - g.MeasureString(MyG.Ytitle,MyFontTitle).Width / 2),MyFontTitle,brBlack)
				
			Catch ex As Exception
				
			End Try
			
			XsmallG = MyG.Xmin
			
			iYOrigin = CInt(Xo)
			iXEnd = CInt(Xo + MyG.TickSizeY)
			iXTickMid = CInt(Xo + MyG.TickSizeY / 2)
			
			Dim w1 As Integer
			Dim w2 As Integer
			Dim Wmax As Integer
			Dim GridDeltaX As Integer
			Dim GridDeltaY As Integer
			Dim ii As Integer
			
			
			' On a vertical axis the label heights, not their widths, decide whether labels crowd
			' each other.
			w1 = CInt(g.MeasureString(MyG.Ymin.ToString,MyFont).Height)
			w2 = CInt(g.MeasureString(MyG.Ymax.ToString,MyFont).Height)
			Wmax = Math.Max(w1,w2)
			
			' Pixel spacing of major steps along Y; the doubling loop below works like the X
			' version, with up to three doublings.
			GridDeltaX = CInt(Math.Abs(MyG.MajorGridY * dy))
			GridDeltaY = CInt(Math.Abs(MyG.MinorGridY * dy))
			
			
			ii = 0
			
			Do Until Wmax <= GridDeltaX
				GridDeltaX = GridDeltaX * 2
				MyG.MajorGridY *= 2
				MyG.MinorGridY *= 2
				ii = ii + 1
				If ii >= 3 Then Exit Do
			Loop
			' This applies the same Ymax adjustment as the X axes. For example, Ymin 0, Ymax 9 and
			' MajorGridY 4 give Ymax 12.
			MyG.Ymax = MyG.Ymin + Math.Ceiling(Math.Abs((MyG.Ymax - MyG.Ymin) / MyG.MajorGridY) - 0.000001) * MyG.MajorGridY
			
			
			If ii > 0 Then
				' WidthTotal is the vertical axis length in pixels here, so the recomputed ScaleY
				' keeps the axis at its original height over the widened range.
				MyG.ScaleY = WidthTotal / (MyG.Ymax - MyG.Ymin)
				If MyG.CustomLocateZeroX = True Then
					' Only the X custom location is refreshed here, computed from the current
					' ScaleX.
					MyG.CustomLocation.X = CInt(Xo + Math.Abs(MyG.Xmin) * MyG.ScaleX)
				End If
				dy = MyG.ScaleY
			End If
			
			For Ybig = MyG.Ymin To MyG.Ymax Step MyG.MajorGridY
				
				' Measuring down from Ymax puts Ymax at Yo; for example, Yo 40, Ymax 10 and dy 20
				' put the value 4 at pixel 160.
				r = CInt(Yo + (MyG.Ymax - Ybig) * dy)
				If MyG.UseMajorTickY = True Then
					' draws major tick along the y-axis
					g.DrawLine(XaxisPen, iXStart, r, iXEnd, r)
				End If
				If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
					' create number string and give it a distance value and label it
					Dim MYs As String
					MYs = CStr(Math.Round(Ybig, 2))
					' Labels are right-aligned 10 pixels left of the axis, measured with a
					' 50-pixel layout width, and lifted 5 pixels.
					g.DrawString(MYs, MyFont, brBlack, CSng(iXStart - 10 - g.MeasureString(MYs, MyFont, 50).Width), CSng(r - 5))
				End If
				If MyG.UseMinorTickY = True And Ybig < MyG.Ymax Then
					For Yg As Double = Ybig + MyG.MinorGridY To Ybig + MyG.MajorGridY - MyG.MinorGridY Step MyG.MinorGridY
						r = CInt(Yo + (MyG.Ymax - Yg) * dy)
						g.DrawLine(XaxisPen, iXStart, r, iXTickMid, r)
					Next Yg
				End If
			Next Ybig
			
			
			
			
			
		Else
			'   then Y-min we will be located to YOrigin offset=0
			
			iXStart = CInt(Xo)
			' In this branch values grow downward from Ymin at Yo.
			iYStart = Yo
			iXEnd = CInt(Xo)
			iYEnd = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iHeight = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iWidth = CInt(Xo)
			
			g.DrawLine(XaxisPen,iXStart,iYStart,iXEnd,iYEnd)
			
			'  Draw Y title
			Dim WidthTotal As Integer = iYEnd - iYStart
			
			Try
				Pixel = CInt(g.MeasureString(MyG.Ytitle,MyFont).Width)
				' The title is drawn with a font three points larger than MyFontTitle but measured
				' with MyFontTitle; this temporary font is disposed right after drawing.
				Dim NewFont As Font = New Font(MyFontTitle.FontFamily,MyFontTitle.Size + 3)
				
				Dim MyS As SizeF = g.MeasureString(MyG.Ytitle,MyFontTitle)
				' Rotated 270 degrees, the text is anchored one title height left of the axis and
				' half its width below the axis midpoint.
				DrawRotatedText(g,MyG.Ytitle,270,CInt(Xo - MyS.Height),CInt(0.5 * (iYEnd + iYStart) + MyS.Width / 2),NewFont,brBlack)
				NewFont.Dispose()
				
			Catch ex As Exception
				
			End Try
			
			XsmallG = MyG.Xmin
			
			iYOrigin = CInt(Xo)
			iXEnd = CInt(Xo + MyG.TickSizeY)
			iXTickMid = CInt(Xo + MyG.TickSizeY / 2)
			
			Dim w1 As Integer
			Dim w2 As Integer
			Dim Wmax As Integer
			Dim GridDeltaX As Integer
			Dim GridDeltaY As Integer
			Dim ii As Integer
			
			
			w1 = CInt(g.MeasureString(MyG.Ymin.ToString,MyFont).Height)
			w2 = CInt(g.MeasureString(MyG.Ymax.ToString,MyFont).Height)
			Wmax = Math.Max(w1,w2)
			
			GridDeltaX = CInt(Math.Abs(MyG.MajorGridY * dy))
			GridDeltaY = CInt(Math.Abs(MyG.MajorGridY * dy))
			
			
			ii = 0
			
			Do Until Wmax <= GridDeltaX
				GridDeltaX = GridDeltaX * 2
				MyG.MajorGridY *= 2
				MyG.MinorGridY *= 2
				ii = ii + 1
				If ii >= 3 Then Exit Do
			Loop
			' Snaps Ymax to a whole number of major steps, the same way as the other branch.
			MyG.Ymax = MyG.Ymin + Math.Ceiling(Math.Abs((MyG.Ymax - MyG.Ymin) / MyG.MajorGridY) - 0.000001) * MyG.MajorGridY
			
			
			If ii > 0 Then
				MyG.ScaleY = WidthTotal / (MyG.Ymax - MyG.Ymin)
				If MyG.CustomLocateZeroX = True Then
					MyG.CustomLocation.X = CInt(Xo + Math.Abs(MyG.Xmin) * MyG.ScaleX)
				End If
				dy = MyG.ScaleY
			End If
			
			For Ybig = MyG.Ymin To MyG.Ymax Step MyG.MajorGridY
				
				' The distance from Ymin sets the row; for example, Yo 40, Ymin 0 and dy 20 put
				' the value 4 at pixel 120.
				r = CInt(Yo + (Ybig - MyG.Ymin) * dy)
				If MyG.UseMajorTickY = True Then
					' draws major tick along the y-axis
					g.DrawLine(XaxisPen,iXStart,r,iXEnd,r)
				End If
				If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
					' create number string and give it a distance value and label it
					Dim MYs As String
					
					MYs = CStr(Math.Round(Ybig, 2))
					Dim Q As SizeF = g.MeasureString(MYs,MyFont)
					' The label ends a quarter of its own height left of the axis, so the gap
					' grows with the font size.
					g.DrawString(MYs,MyFont,brBlack,CSng(iXStart - Q.Height * 0.25 - Q.Width),CSng(r - 5))
				End If
				If MyG.UseMinorTickY = True And Ybig < MyG.Ymax Then
					' Minor ticks reach from the axis only to half the tick size and are skipped
					' after the last major position.
					For Yg As Double = Ybig + MyG.MinorGridY To Ybig + MyG.MajorGridY - MyG.MinorGridY Step MyG.MinorGridY
						r = CInt(Yo + (Yg - MyG.Ymin) * dy)
						g.DrawLine(XaxisPen,iXStart,r,iXTickMid,r)
					Next Yg
				End If
			Next Ybig
			
			
			
		End If
	End Sub
	
	''' <summary>
	''' Bottom-edge version of the first DrawXAxis. It keeps the same axis line, grid widening, Xmax
	''' snap and rescale, but the title and labels go below the line and the ticks rise above it.
	''' </summary>
	Public Sub DrawXAxisBottom(ByRef g As Graphics ,ByVal Xo As Double,ByVal Yo As Integer,ByRef MyG As GraphSetting,ByRef MyFontTitle As Font,ByRef MyFont As Font)
		'   X min or X max positively oriented??
		'   then X min located to Xorigin offset =0
		Dim Pixel As Integer
		
		'  these are the current values ;
		'  dx and dy contain the scale
		
		Dim dx As Double = MyG.ScaleX
		Dim dy As Double = MyG.ScaleY
		
		Dim iXOrigin As Integer
		Dim iXStart As Integer
		Dim iYStart As Integer
		Dim iXEnd As Integer
		Dim iYEnd As Integer
		Dim iYTickMid As Integer
		Dim iHeight As Integer
		Dim iWidth As Integer
		
		
		Dim XsmallG As Double
		
		
		Dim brBlack As SolidBrush = CType(Brushes.Black, SolidBrush)
		
		Dim XaxisPen As Pen
		Dim MajorGridPenX As Pen
		Dim MinorGridPenX As Pen
		'  Draw X axis
		
		
		
		XaxisPen = MyG.XaxisPen
		MajorGridPenX = MyG.MajorGridPenX
		MinorGridPenX = MyG.MinorGridPenX
		
		If MyG.ReverseX = True Then
			
			Exit Sub
			
		Else
			
			iXStart = CInt(Xo)
			iYStart = Yo
			iXEnd = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			iYEnd = Yo
			iHeight = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * dy)
			iWidth = CInt(iXStart + Math.Abs(MyG.Xmax - MyG.Xmin) * dx)
			
			g.DrawLine(XaxisPen,iXStart,iYStart,iXEnd,iYEnd)
			'  Draw X Title
			Dim WidthTotal As Integer = iXEnd - iXStart
			
			Try
				Pixel = CInt(g.MeasureString(MyG.Xtitle,MyFont).Width)
				Dim Pixel2 As Integer
				Pixel2 = CInt(g.MeasureString(MyG.Xtitle,MyFont).Height)
				If Pixel > WidthTotal Then
					Try
						'devo spezzare
						Dim MYTITLE As String = MyG.Xtitle
						MYTITLE = MYTITLE.Replace(" ",vbCrLf)
						' A wrapped title starts one and a half MyFont line heights plus 4 pixels
						' below the axis.
						g.DrawString(MYTITLE,MyFontTitle,brBlack,CSng((iXStart + iXEnd) / 2 - g.MeasureString(MYTITLE,MyFontTitle).Width / 2),CSng(iYStart + Pixel2 + Pixel2 / 2 + 4))
					Catch ex As Exception
						
					End Try
				Else
					' A single-line title is centred on the axis, one and a half MyFont line
					' heights below it.
					g.DrawString(MyG.Xtitle,MyFontTitle,brBlack,CSng((iXStart + iXEnd) / 2 - g.MeasureString(MyG.Xtitle,MyFontTitle).Width / 2),CSng(iYStart + Pixel2 + Pixel2 / 2))
				End If
			Catch ex As Exception
				
			End Try
			
			XsmallG = MyG.Xmin
			
			'
			'  Draw X labels
			'
			iXOrigin = CInt(Xo)
			' Ticks point upward, ending at Yo minus TickSizeX; minor ticks reach half that
			' distance.
			iYEnd = Yo - MyG.TickSizeX
			iYTickMid = CInt(Yo - MyG.TickSizeX / 2)
			
			
			Dim w1 As Integer
			Dim w2 As Integer
			Dim Wmax As Integer
			Dim GridDeltaX As Integer
			Dim GridDeltaY As Integer
			Dim ii As Integer
			
			
			w1 = CInt(g.MeasureString(MyG.Xmin.ToString,MyFont).Width)
			w2 = CInt(g.MeasureString(MyG.Xmax.ToString,MyFont).Width)
			Wmax = Math.Max(w1,w2)
			
			GridDeltaX = CInt(Math.Abs(MyG.MajorGridX * dx))
			GridDeltaY = CInt(Math.Abs(MyG.MajorGridY * dx))
			
			
			ii = 0
			
			Do Until Wmax <= GridDeltaX
				GridDeltaX = GridDeltaX * 2
				MyG.MajorGridX *= 2
				MyG.MinorGridX *= 2
				ii = ii + 1
				If ii >= 3 Then Exit Do
			Loop
			' Snaps Xmax up to Xmin plus a whole number of MajorGridX steps, the same way as the
			' top-axis routines.
			MyG.Xmax = MyG.Xmin + Math.Ceiling(Math.Abs((MyG.Xmax - MyG.Xmin) / MyG.MajorGridX) - 0.000001) * MyG.MajorGridX
			
			
			If ii > 0 Then
				MyG.ScaleX = WidthTotal / (MyG.Xmax - MyG.Xmin)
				If MyG.CustomLocateZeroX = True Then
					MyG.CustomLocation.X = CInt(Xo + Math.Abs(MyG.Xmin) * MyG.ScaleX)
				End If
				dx = MyG.ScaleX
			End If
			
			Dim f As Double
			Dim xGrid As Double
			
			
			For f = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
				
				iXOrigin = CInt(Xo + (f - MyG.Xmin) * dx)
				
				If MyG.UseMajorTickX = True Then
					'draws major tick along the x-axis
					g.DrawLine(XaxisPen,iXOrigin,iYStart,iXOrigin,iYEnd)
				End If
				
				Dim MYs As String
				If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
					MYs = CStr(Math.Round(f,2))
					
					' Labels hang 5 pixels under the axis, 5 pixels left of their tick.
					g.DrawString(MYs,MyFont,brBlack,CSng(iXOrigin - 5),CSng(iYStart + 5))
				End If
				If MyG.UseMinorTickX = True And f < MyG.Xmax Then
					For xGrid = f + MyG.MinorGridX To f + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
						
						iXOrigin = CInt(Xo + (xGrid - MyG.Xmin) * dx)
						g.DrawLine(XaxisPen,iXOrigin,iYStart,iXOrigin,iYTickMid)
						
						
					Next xGrid
				End If
			Next f
			
			'end straight line
			g.DrawLine(XaxisPen,iXStart,iYStart,iXOrigin,iYStart)
			
			
			
			
		End If
	End Sub
	
#End Region
	
#Region "ARROWS LINES_AND_TEXT"
	''' <summary>
	''' Draws a line from (x1, y1) to (x0, y0) with a two-stroke arrowhead at (x0, y0). When ShowVAL
	''' is set, the text VAL is drawn beside the (x1, y1) end. A zero-length arrow draws nothing.
	''' All arguments are ByRef, but none is reassigned.
	''' </summary>
	Public Sub Draw_Arrow_FromTo(ByRef g As Graphics,ByRef x1 As Double,ByRef y1 As Double,ByRef x0 As Double,ByRef y0 As Double,ByRef VAL As String,ByRef ShowVAL As Boolean,ByRef MyCOL As Color,ByRef MyF As Font,ByRef MyBR As Brush)
		Dim MyPen As Pen = New Pen(MyCOL)
		Dim BX, BY, X0x, Y0x As Integer
		' L is added directly to the point coordinates, so each barb is 5 units long in the same
		' units as x0 and y0.
		Dim L As Double = 5 'meter
		Dim Theta As Double,A1 As Double,A2 As Double
		Dim A1x, A1y, A2x, A2y As Integer
		Dim Modulus As Double = Math.Sqrt(Math.Pow((x1 - x0),2) + Math.Pow((y1 - y0),2))
		If Modulus > 0 Then
			BX = CInt(x1)
			BY = CInt(y1)
			Y0x = CInt(y0)
			X0x = CInt(x0)
			g.DrawLine(MyPen,BX,BY,X0x,Y0x)
			
			
			' Theta comes from Mod_Math.FindAnglefromX and is combined with offsets converted to
			' radians, so it is used as an angle in radians.
			Theta = Mod_Math.FindAnglefromX(x0,y0,x1,y1)
			' The two barbs sit 120 degrees either side of Theta, symmetric about that direction.
			A1 = Theta + 120 * Math.PI / 180
			A1x = CInt(x0 + L * Math.Cos(A1))
			A1y = CInt(y0 + L * Math.Sin(A1))
			A2 = Theta - 120 * Math.PI / 180
			A2x = CInt(x0 + L * Math.Cos(A2))
			A2y = CInt(y0 + L * Math.Sin(A2))
			g.DrawLine(MyPen,X0x,Y0x,A1x,A1y)
			g.DrawLine(MyPen,X0x,Y0x,A2x,A2y)
			If ShowVAL = True Then
				' The value text sits 3 pixels right of and 12 pixels above the (x1, y1) end.
				g.DrawString(VAL,MyF,MyBR,CSng(BX + 3),CSng(BY - 12))
			End If
		End If
		' The pen is created in this method and disposed whether or not anything was drawn.
		MyPen.Dispose()
	End Sub
	

#End Region
	
End Module
End Namespace
