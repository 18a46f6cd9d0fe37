' Saves and restores the display settings of a data series in two formats and draws a series of
' points onto a Graphics surface. One format writes XML elements, and the other writes a text
' block with one value per CRLF-ended line. SetDrawingScales or SetDrawingScaleActual set ScaleX
' and ScaleY on a GraphSetting, and DrawDataSeries then reads them to turn data values into pixels
' from an origin Xo, Yo. The text format depends on position, so DataSerriesSettingsFromString
' must read fields in exactly the order DataSerriesSettingsToString writes them. The XML reader
' matches elements by name.
Option Explicit On
Imports System.Xml

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports DeepEx2014.MODprojectInfo

Namespace DEEPEX2014
Partial Public Module MODgraphs

	''' <summary>
	''' Writes one element named GENNAME with an ID attribute. Pen and fill brush are saved only as
	''' signed ARGB integers, and only when they exist, so their colours survive a round trip but
	''' the pen width does not.
	''' </summary>
	Sub DataSerriesSettingsToXML(ByRef wn As XmlWriter, ByRef D As DataSeriesSettings, _
																			ByRef ID As String, ByRef GENNAME As String)
		wn.WriteStartElement(GENNAME)
		wn.WriteAttributeString("ID", ID)
		wn.WriteElementString("Title", D.Title)
		wn.WriteElementString("ShortTitle", D.ShortTitle)
		If D.MyPen IsNot Nothing Then
			wn.WriteElementString("MyPen", CStr(D.MyPen.Color.ToArgb))
		End If
		wn.WriteElementString("AutoLine", CStr(D.AutoLine))
		wn.WriteElementString("UseLine", CStr(D.UseLine))
		wn.WriteElementString("MarkStyle", CStr(D.MarkStyle))
		wn.WriteElementString("MarkSize", CStr(D.MarkSize))
		wn.WriteElementString("ForeColor", CStr(D.ForeColor.ToArgb))
		wn.WriteElementString("BackColor", CStr(D.BackColor.ToArgb))
		wn.WriteElementString("UseBackColor", CStr(D.UseBackColor))
		wn.WriteElementString("nData", CStr(D.nData))
		wn.WriteElementString("ShowXvalues", CStr(D.ShowXvalues))
		wn.WriteElementString("ShowYvalues", CStr(D.ShowYvalues))
		wn.WriteElementString("FillSeries", CStr(D.FillSeries))
		If D.MyFillBrush IsNot Nothing Then
			wn.WriteElementString("MyFillBrush", CStr(D.MyFillBrush.Color.ToArgb))
		End If
		wn.WriteElementString("CustomType", CStr(D.CustomType))
		wn.WriteElementString("ShowArrows", CStr(D.ShowArrows))
		wn.WriteElementString("ArrowsPointOut", CStr(D.ArrowsPointOut))

		wn.WriteEndElement()

	End Sub

	''' <summary>
	''' Each child node is matched on its local name, and names it does not know are skipped. A
	''' field whose element is missing keeps the value D already had. Text that CInt or CBool cannot
	''' convert throws an exception out of this routine.
	''' </summary>
	Sub DataSerriesSettingsFromXML(ByRef wn As Xml.XmlNodeList, ByRef D As DataSeriesSettings)
		'Reading back
		For Each nd As XmlNode In wn
			Select Case nd.LocalName
				Case "Title"
					D.Title = nd.InnerText
				Case "ShortTitle"
					D.ShortTitle = nd.InnerText
				Case "MyPen"
					' Only the colour is stored, so the pen is rebuilt with the default Pen width
					' of 1.
					Dim thisColor As Color = Color.FromArgb(CInt(nd.InnerText))
					D.MyPen = New Pen(thisColor)
				Case "AutoLine"
					D.AutoLine = CBool(nd.InnerText)
				Case "UseLine"
					D.UseLine = CBool(nd.InnerText)
				Case "MarkStyle"
					D.MarkStyle = CInt(nd.InnerText)
				Case "MarkSize"
					D.MarkSize = CInt(nd.InnerText)
				Case "ForeColor"
					D.ForeColor = System.Drawing.Color.FromArgb(CInt(nd.InnerText))
				Case "BackColor"
					D.BackColor = System.Drawing.Color.FromArgb(CInt(nd.InnerText))
				Case "UseBackColor"
					D.UseBackColor = CBool(nd.InnerText)
				Case "nData"
					D.nData = CInt(nd.InnerText)
				Case "ShowXvalues"
					D.ShowXvalues = CBool(nd.InnerText)
				Case "ShowYvalues"
					D.ShowYvalues = CBool(nd.InnerText)
				Case "FillSeries"
					D.FillSeries = CBool(nd.InnerText)
				Case "MyFillBrush"
					Dim thisColor As Color = Color.FromArgb(CInt(nd.InnerText))
					D.MyFillBrush = New SolidBrush(thisColor)
				Case "CustomType"
					D.CustomType = CInt(nd.InnerText)
				Case "ShowArrows"
					D.ShowArrows = CBool(nd.InnerText)
				Case "ArrowsPointOut"
					D.ArrowsPointOut = CBool(nd.InnerText)
			End Select
		Next

	End Sub

	''' <summary>
	''' Empty titles are replaced by a single space in D itself, not only in the returned text.
	''' MyPen is read here without a Nothing check. UseBackColor and the fill brush colour are not
	''' part of this format.
	''' </summary>
	Function DataSerriesSettingsToString(ByRef D As DataSeriesSettings)
		If D.Title = "" Then D.Title = " "
		If D.ShortTitle = "" Then D.ShortTitle = " "
		Dim str As String = ""
		str &= D.Title & vbCrLf
		str &= D.ShortTitle & vbCrLf
		str &= CStr(D.AutoLine) & vbCrLf
		str &= CStr(D.UseLine) & vbCrLf
		str &= CStr(D.MyPen.Color.ToArgb) & vbCrLf
		str &= CStr(D.MyPen.Width) & vbCrLf
		str &= CStr(D.MarkStyle) & vbCrLf
		str &= CStr(D.MarkSize) & vbCrLf
		str &= CStr(D.ForeColor.ToArgb) & vbCrLf
		str &= CStr(D.BackColor.ToArgb) & vbCrLf
		str &= CStr(D.nData) & vbCrLf
		str &= CStr(D.ShowXvalues) & vbCrLf
		str &= CStr(D.ShowYvalues) & vbCrLf
		str &= CStr(D.FillSeries) & vbCrLf
		str &= CStr(D.CustomType) & vbCrLf
		str &= CStr(D.ShowArrows) & vbCrLf
		str &= CStr(D.ArrowsPointOut) & vbCrLf
		Return str
	End Function

	''' <summary>
	''' Reads the seventeen values in the order DataSerriesSettingsToString writes them, with the
	''' pen colour followed by its width, and n carried through every GetTextToCharNew call. Adding
	''' or moving a field means changing both routines together.
	''' </summary>
	Function DataSerriesSettingsFromString(ByRef e As String, ByRef D As DataSeriesSettings, _
																ByRef C As String, ByRef n As Integer)
		D.Title = GetTextToCharNew(e, n, vbCrLf)
		D.ShortTitle = GetTextToCharNew(e, n, vbCrLf)
		D.AutoLine = CBool(GetTextToCharNew(e, n, vbCrLf))
		D.UseLine = CBool(GetTextToCharNew(e, n, vbCrLf))
		Dim ColArgb As Integer = CInt(GetTextToCharNew(e, n, vbCrLf))
		D.MyPen = New Pen(Color.FromArgb(ColArgb))
		D.MyPen.Width = CSng(GetTextToCharNew(e, n, vbCrLf))
		Dim str As String = GetTextToCharNew(e, n, vbCrLf)
		D.MarkStyle = CInt(str)
		D.MarkSize = CInt(GetTextToCharNew(e, n, vbCrLf))
		ColArgb = CInt(GetTextToCharNew(e, n, vbCrLf))
		D.ForeColor = Color.FromArgb(ColArgb)
		ColArgb = CInt(GetTextToCharNew(e, n, vbCrLf))
		D.BackColor = Color.FromArgb(ColArgb)
		D.nData = CInt(GetTextToCharNew(e, n, vbCrLf))
		D.ShowXvalues = CBool(GetTextToCharNew(e, n, vbCrLf))
		D.ShowYvalues = CBool(GetTextToCharNew(e, n, vbCrLf))
		D.FillSeries = CBool(GetTextToCharNew(e, n, vbCrLf))
		' The text format has no fill colour of its own, so the fill brush is rebuilt from
		' BackColor.
		D.MyFillBrush = New SolidBrush(D.BackColor)
		D.CustomType = CInt(GetTextToCharNew(e, n, vbCrLf))

		D.ShowArrows = CBool(GetTextToCharNew(e, n, vbCrLf))
		D.ArrowsPointOut = CBool(GetTextToCharNew(e, n, vbCrLf))
	End Function



	''' <summary>
	''' Sets pixels per data unit: the usable size (width minus XspL, or height minus Ysp) divided
	''' by the data range. For example, width 800, XspL 100, Xmin 0 and Xmax 70 give ScaleX = 700/70
	''' = 10.
	''' </summary>
	Sub SetDrawingScales(ByRef MyG As GraphSetting, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef XspL As Integer, ByRef Ysp As Integer)
		Dim logX As Double
		' logX stays 0 when Xmin is below 10, so a log axis then counts from 10^0 = 1. With Xmin
		' 100, Xmax 10000, width 700 and XspL 100, logX = 2 and ScaleX = 600/(4-2) = 300 pixels
		' per decade.
		If MyG.Xmin >= 10 Then logX = Math.Log(MyG.Xmin, 10)
		If MyG.UseAutoScale Then
			'Set the scales automatically to fit data on screen
			Try
				MyG.ScaleX = (MyWidth - XspL) / Math.Abs(MyG.Xmax - MyG.Xmin)
				MyG.ScaleY = (MyHeight - Ysp) / Math.Abs(MyG.Ymax - MyG.Ymin)
			Catch ex As Exception
			End Try
		End If
		If MyG.UseAutoScaleX Then
			MyG.ScaleX = (MyWidth - XspL) / Math.Abs(MyG.Xmax - MyG.Xmin)
			If MyG.LogScaleX Then MyG.ScaleX = (MyWidth - XspL) / (Math.Log(MyG.Xmax, 10) - logX)
		End If
		If MyG.UseAutoScaleY Then
			If MyG.ReverseY Then
				MyG.ScaleY = (MyHeight - Ysp) / Math.Abs(MyG.Ymax - MyG.Ymin)
			Else
				' The scale is negative unless ReverseY is set, so larger Y values are drawn
				' higher on a screen whose Y grows downward.
				MyG.ScaleY = -(MyHeight - Ysp) / Math.Abs(MyG.Ymax - MyG.Ymin)
			End If
		End If

		' With SameScales, the scale of larger magnitude is shrunk to the smaller one and keeps
		' its own sign, so both axes use equal units. For example, ScaleX 10 and ScaleY -4 make
		' ScaleX 4. This step is skipped when X is on a log scale.
		If MyG.LogScaleX = False Then
			If MyG.SameScales Then
				If Math.Abs(MyG.ScaleX) > Math.Abs(MyG.ScaleY) Then
					MyG.ScaleX = MyG.ScaleX / Math.Abs(MyG.ScaleX) * Math.Abs(MyG.ScaleY)
				Else
					MyG.ScaleY = MyG.ScaleY / Math.Abs(MyG.ScaleY) * Math.Abs(MyG.ScaleX)
				End If
			End If
		End If
	End Sub

	Sub SetDrawingScaleActual(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef ScaleTo As Double)
		' DpiX*12 is the number of pixels in twelve inches, and dividing by ScaleTo gives pixels
		' per drawing unit. With 96 dpi and ScaleTo 100, scX = 1152/100 = 11.52. When UnitSystem
		' is above 1 it is divided by 0.3048, the metres in a foot, giving about 37.8.
		Dim dx As Double = CInt(g.DpiX * 12)
		Dim dy As Double = CInt(g.DpiY * 12)

		Dim scX As Double = dx / ScaleTo
		Dim scY As Double = dy / ScaleTo
		If MyI.UnitSystem > 1 Then
			scX = scX / 0.3048
			scY = scY / 0.3048
		End If
		' Both scales are positive and replace any value set by SetDrawingScales.
		MyG.ScaleX = scX
		MyG.ScaleY = scY

	End Sub

	''' <summary>
	''' nData1 is the last index drawn, since the loops run from 0 to nData, and a negative value
	''' means the array's upper bound. Any exception inside, such as an index past the array, ends
	''' drawing quietly and leaves the lines already drawn.
	''' </summary>
	Sub DrawDataSeries(ByRef g As Graphics, ByVal Xo As Double, ByVal Yo As Double, _
										ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, _
										ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData1 As Integer, ByRef MyFont As Font)
		Dim i As Integer
		Dim x, x2, y, y2 As Integer
		Dim sx As Double = MyG.ScaleX
		Dim sy As Double = MyG.ScaleY
		Dim xd, yd As Integer
		Dim xm As Double
		Dim ym As Double
		Dim MyPen As Pen
		Dim Mtxt As String
		Dim MyBrush As New SolidBrush(System.Drawing.Color.Black)
		Dim nData As Integer = nData1
		If nData < 0 Then nData = Xval.GetUpperBound(0)
		Dim logX As Double
		If MyG.Xmin >= 10 Then logX = Math.Log(MyG.Xmin, 10)

		' use try catch so it does not crash
		Try

			' A reversed axis measures from its maximum in the opposite direction. With Xo 50, sx
			' 10 and X = 3, the normal axis with Xmin 0 gives 50+3*10 = 80. A reversed axis with
			' Xmax 10 gives 50+(3-10)*(-1)*10 = 120.
			If MyG.ReverseX = False Then
				xd = 1
				xm = MyG.Xmin
			Else
				xd = -1
				xm = MyG.Xmax
			End If
			If MyG.ReverseY = False Then
				yd = 1
				ym = MyG.Ymin
			Else
				yd = -1
				ym = MyG.Ymax
			End If

			MyPen = MyD.MyPen
			'Draw the Lines
			x = CInt(Xo + (Xval(0) - xm) * xd * sx)
			If MyG.LogScaleX Then x = CInt(Xo + (Math.Log(Xval(0), 10) - logX) * xd * sx)
			' Y is always mapped linearly. Only X takes the log branch.
			y = CInt(Yo + (Yval(0) - ym) * yd * sy)
			If MyG.LogScaleX = False Then
				If MyD.MarkStyle = 0 Then
					For i = 1 To nData
						x2 = CInt(Xo + (Xval(i) - xm) * xd * sx)
						y2 = CInt(Yo + (Yval(i) - ym) * yd * sy)
						g.DrawLine(MyPen, x, y, x2, y2)
						x = x2
						y = y2
					Next i
				End If

				' MarkStyle 0 draws lines only, and a value above 0 draws lines plus a mark at
				' every point, including the first. A negative MarkStyle draws neither.
				If MyD.MarkStyle > 0 Then
					Call DrawMark(g, x, y, MyD)
					For i = 1 To nData
						x2 = CInt(Xo + (Xval(i) - xm) * xd * sx)
						y2 = CInt(Yo + (Yval(i) - ym) * yd * sy)
						g.DrawLine(MyPen, x, y, x2, y2)
						Call DrawMark(g, x2, y2, MyD)
						x = x2
						y = y2
					Next i
				End If
				'Show the values
				If MyD.ShowXvalues And MyD.ShowYvalues Then
					For i = 0 To nData
						x = CInt(Xo + (Xval(i) - xm) * xd * sx)
						y = CInt(Yo + (Yval(i) - ym) * yd * sy)
						Mtxt = "(" & CStr(Math.Round(Xval(i), 2)) & "," & CStr(Math.Round(Yval(i), 2)) & ")"
						' Labels are rounded to two decimals and placed 20 pixels left of and 15
						' above their point, using the local black brush and not the series
						' colours.
						g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
					Next i
				Else
					If MyD.ShowXvalues = False And MyD.ShowYvalues Then
						For i = 0 To nData
							x = CInt(Xo + (Xval(i) - xm) * xd * sx)
							y = CInt(Yo + (Yval(i) - ym) * yd * sy)
							Mtxt = CStr(Math.Round(Yval(i), 2))
							g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
						Next i
					Else
						If MyD.ShowXvalues And MyD.ShowYvalues = False Then
							For i = 0 To nData
								x = CInt(Xo + (Xval(i) - xm) * xd * sx)
								y = CInt(Yo + (Yval(i) - ym) * yd * sy)
								Mtxt = Math.Round(Xval(i), 2).ToString
								g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
							Next i
						Else
							' no  values are shown
						End If
					End If
				End If
			Else
				'Log Scale

				If MyD.MarkStyle = 0 Then
					' Same as the linear branch except that X is log10 of the value minus logX, so
					' X values must be positive for a point to be placed.
					For i = 1 To nData
						x2 = CInt(Xo + (Math.Log(Xval(i), 10) - logX) * xd * sx)
						y2 = CInt(Yo + (Yval(i) - ym) * yd * sy)
						g.DrawLine(MyPen, x, y, x2, y2)

						x = x2
						y = y2
					Next i
				End If

				If MyD.MarkStyle > 0 Then
					Call DrawMark(g, x, y, MyD)
					For i = 1 To nData
						x2 = CInt(Xo + (Math.Log(Xval(i), 10) - logX) * xd * sx)
						y2 = CInt(Yo + (Yval(i) - ym) * yd * sy)
						g.DrawLine(MyPen, x, y, x2, y2)
						Call DrawMark(g, x2, y2, MyD)

						x = x2
						y = y2
					Next i
				End If
				'Show the values
				If MyD.ShowXvalues And MyD.ShowYvalues Then
					For i = 0 To nData
						x = CInt(Xo + (Math.Log(Xval(i), 10) - logX) * xd * sx)
						y = CInt(Yo + (Yval(i) - ym) * yd * sy)
						Mtxt = "(" & CStr(Math.Round(Xval(i), 2)) & "," & CStr(Math.Round(Yval(i), 2)) & ")"
						g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
					Next i
				Else
					If MyD.ShowXvalues = False And MyD.ShowYvalues Then
						For i = 0 To nData
							x = CInt(Xo + (Math.Log(Xval(i), 10) - logX) * xd * sx)
							y = CInt(Yo + (Yval(i) - ym) * yd * sy)
							Mtxt = CStr(Math.Round(Yval(i), 2))
							g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
						Next i
					Else
						If MyD.ShowXvalues And MyD.ShowYvalues = False Then
							For i = 0 To nData
								x = CInt(Xo + (Math.Log(Xval(i), 10) - logX) * xd * sx)
								y = CInt(Yo + (Yval(i) - ym) * yd * sy)
								Mtxt = Math.Round(Xval(i), 2).ToString
								g.DrawString(Mtxt, MyFont, MyBrush, CSng(x - 20), CSng(y - 15))
							Next i
						Else
							' no  values are shown
						End If
					End If
				End If
			End If

		Catch ex As Exception

		Finally
			' Only the local brush is disposed. The pen belongs to MyD and is left open.
			MyBrush.Dispose()
		End Try

	End Sub


End Module
End Namespace
