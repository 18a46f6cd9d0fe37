' Lays out and persists one rectangular cell of a geotechnical test header on a boring log. Each
' Set method places the box on a fixed grid of 22‑unit rows spanning 0 to 770, then fills Texts
' with fixed labels and placeholders whose TextType, TextSubType and ColumnSubItemType choose
' which value is drawn there. Set methods only add to Texts and never clear it, so calling two of
' them on one box stacks both sets of texts. Move, Rescale and CLone shift, scale or copy a
' finished box. WriteToXML and ReadXML round-trip it as a HeaderBox element with one child per
' field and one AdjustableText child per text.
Imports DeepEx
Imports DeepEx.CakingRecord
Imports DeepEx.CakingRecord.eActivity
Imports DeepEx.FileStatistics
Imports DeepEx.FileStatistics.eValueType
Imports DeepEx.GrainSize
Imports DeepEx.GrainSize.eSize
Imports DeepEx.GrainSize.eSubType
Imports DEEPEX2014.MOD_BoreholeLogTemplate.BorderStyle
Imports DEEPEX2014.MOD_Directories
Imports DEEPEX2014.MOD_Language
Imports DEEPEX2014.MOD_PropertyType
Imports DEEPEX2014.MOD_Rogii
Imports DEEPEX2014.MOD_UnicodeLetters
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate

#Region "Boring Log"
	Partial Public Class HeaderBox

		''' <summary>
		''' Closes row Y 66 at its right edge: 655 + 115 = 770. The value placeholder sits at offset
		''' 5 and the literal "%" at offset 100.
		''' </summary>
		Public Sub SetSatirationRationConsolidationValueFinal()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 66
			Rect.X = 655

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.SatirationRationConsolidation, .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 100, .Y = 3, .Text = "%"})

		End Sub

		''' <summary>
		''' Row Y 88 pairs a label with the symbol C. A 6 pt letter drawn at Y 12, lower than the 10
		''' pt text at Y 3, acts as its subscript. The value field runs from 200 to 275 inside the
		''' 320‑wide box.
		''' </summary>
		Public Sub SetCompressionRatioConsolidation()
			Rect.Width = 320
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Compression Ratio:", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "C", .X = 180, .Y = 3})

			Texts.Add(New AdjustableText(New Font("Arial", 6)) With {.Text = Mod_Math.GREEK_Epsilon & "c", .X = 190, .Y = 12})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 200, .Y = 3, .Width = 75, .Height = 18, .HorizontalAligment = 2, .TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.CompressionRatioConsolidation})

		End Sub

		''' <summary>
		''' Only the label. The symbol box at X 470 and the value box at X 505 complete this part of
		''' row Y 88, covering 320–470–505–620.
		''' </summary>
		Public Sub SetInitialDryDensityConsolidation()
			Rect.Width = 150
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Dry density", .X = 5, .Y = 3})

		End Sub

		''' <summary>
		''' Symbol plus small subscript, using the same 6 pt at Y 12 trick as the other symbols.
		''' </summary>
		Public Sub SetInitialDryDensitySymbol()
			Rect.Width = 35
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 470


			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = Mod_Math.GREEK_GAMMA, .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 6)) With {.Text = "d.o", .X = 18, .Y = 12})


		End Sub


		''' <summary>
		''' The value at offset 5 is followed by a unit placeholder at offset 100 instead of a fixed
		''' unit string.
		''' </summary>
		Public Sub SetInitialDryDensityConsolidationTestValue()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 505

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.InitialDryDensityConsolidation, .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 100, .Y = 3, .TextType = eBoreholeLogText.GeotechTestNumericalValueUnit})

		End Sub

		''' <summary>
		''' Mirrors the initial dry density symbol box, shifted to 620–655 so that the value box
		''' after it ends at 770.
		''' </summary>
		Public Sub SetFinalDensityConsolidationSymbolFinal()
			Rect.Width = 35
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 620


			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = Mod_Math.GREEK_GAMMA, .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 6)) With {.Text = "d.f", .X = 18, .Y = 12})

		End Sub

		''' <summary>
		''' Last box of row Y 88: 655 + 115 = 770.
		''' </summary>
		Public Sub SetFinalDryDensityConsolidationValueFinal()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 655

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.FinalDryDensityConsolidation, .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 100, .Y = 3, .TextType = eBoreholeLogText.GeotechTestNumericalValueUnit})

		End Sub

		''' <summary>
		''' Same layout as the compression ratio box, one row lower at Y 110, with "r" as the
		''' subscript.
		''' </summary>
		Public Sub SetReCompressionRatioConsolidation()
			Rect.Width = 320
			Rect.Height = 22
			Rect.Y = 110
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Recompression Ratio:", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "C", .X = 180, .Y = 3})

			Texts.Add(New AdjustableText(New Font("Arial", 6)) With {.Text = "r", .X = 190, .Y = 12})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 200, .Y = 3, .Width = 75, .Height = 18, .HorizontalAligment = 2, .TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.RecompressionRatioConsolidation})

		End Sub

		''' <summary>
		''' LL, PL, PI and Gs tile row Y 110 from 320 to 770 (320, 435, 550, 665). Rect.Width must
		''' be set before Texts.Add, because the value width is derived from it.
		''' </summary>
		Public Sub SetLLSampleBottom()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 110
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "LL", .X = 5, .Y = 3})
			' Inside the initializer, .X is the already-assigned 50, so Width = 115 - 50 - 5 = 60
			' and the field ends 5 units inside the box.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 50, .Y = 3, .Width = Rect.Width - .X - 5, .Height = 18, .HorizontalAligment = 1, .TextType = eBoreholeLogText.SubSampleText, .TextSubType = eSubSampleTextType.AtterbergLimitsAndUSCSPos, .ColumnSubItemType = eSubSampleColumnTextType.LL})


		End Sub
		Public Sub SetPLSampleBottom()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 110
			Rect.X = 435


			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "PL", .X = 5, .Y = 3})
			' Same derivation: width 60. Unlike LL and PI, no alignment is set here.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 50, .Y = 3, .Width = Rect.Width - .X - 5, .Height = 18, .TextType = eBoreholeLogText.SubSampleText, .TextSubType = eSubSampleTextType.AtterbergLimitsAndUSCSPos, .ColumnSubItemType = eSubSampleColumnTextType.PL})

		End Sub
		Public Sub SetPISampleBottom()
			Rect.Width = 115
			Rect.Height = 22
			Rect.Y = 110
			Rect.X = 550


			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "PI", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 50, .Y = 3, .Width = Rect.Width - .X - 5, .Height = 18, .HorizontalAligment = 1, .TextType = eBoreholeLogText.SubSampleText, .TextSubType = eSubSampleTextType.AtterbergLimitsAndUSCSPos, .ColumnSubItemType = eSubSampleColumnTextType.PI})

		End Sub

		''' <summary>
		''' Narrower than the others (105) so that the row ends exactly at 665 + 105 = 770.
		''' </summary>
		Public Sub SetSpecificGravity()
			Rect.Width = 105
			Rect.Height = 22
			Rect.Y = 110
			Rect.X = 665

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "G", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 6)) With {.Text = "s", .X = 15, .Y = 12})
			' Width = 105 - 50 - 5 = 50.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 50, .Y = 3, .Width = Rect.Width - .X - 5, .Height = 18, .HorizontalAligment = 2, .TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.SolidDensityGeotech})


		End Sub


		''' <summary>
		''' Row Y 132 is split into 0–470, 470–620 and 620–770.
		''' </summary>
		Public Sub SetMaterialDescriptionBottom()
			Rect.Width = 470
			Rect.Height = 22
			Rect.Y = 132
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Description:", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.X = 120, .Y = 3, .Width = 75, .Height = 18, .HorizontalAligment = 2, .TextType = eBoreholeLogText.SubSampleText, .TextSubType = eSubSampleTextType.Description, .ColumnSubItemType = eSubSampleColumnTextType.Description})

		End Sub

		Public Sub SetBoringNameBottom()
			Rect.Width = 150
			Rect.Height = 22
			Rect.X = 470
			Rect.Y = 132

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Source:", .X = 5, .Y = 3})
			' Width = 150 - 70 - 5 = 75.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.HorizontalAligment = 1, .X = 70, .Y = 3, .Width = Rect.Width - .X - 5, .Height = 20, .TextType = eBoreholeLogText.BoringName})


		End Sub

		Public Sub SetGeotechTestDepthBottom()
			Rect.Width = 150
			Rect.Height = 22
			Rect.X = 620
			Rect.Y = 132

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Depth:", .X = 5, .Y = 3})
			' Width = 150 - 70 - 25 = 55, so the depth value ends at 125. This leaves room for the
			' units text just after it.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.HorizontalAligment = 2, .X = 70, .Y = 3, .Width = Rect.Width - .X - 25, .Height = 20, .TextType = eBoreholeLogText.GeotechTestDepth})

			' Starts at 127 with width 150 - 127 - 3 = 20, reaching 147 inside the 150‑wide box.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.HorizontalAligment = 0, .X = 127, .Y = 3, .Width = Rect.Width - .X - 3, .Height = 20, .TextType = eBoreholeLogText.GeotechTestDepthUnits})

		End Sub

#Region "Triaxial"
		''' <summary>
		''' Diameter and height share row Y 22 as two 160‑wide halves of the left 320.
		''' </summary>
		Public Sub SetTriaxialSampleDiameter()
			Rect.Width = 160
			Rect.Height = 22
			Rect.Y = 22
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Diameter", .X = 5, .Y = 3})
			' The label text is empty. The placeholder's type and subtype supply the content at
			' offset 120.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "", .TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.SampleGeotech2, .X = 120, .Y = 3})

		End Sub
		Public Sub SetTriaxialSampleHeight()
			Rect.Width = 160
			Rect.Height = 22
			Rect.Y = 22
			Rect.X = 160

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Height", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "", .TextType = eBoreholeLogText.GeotechTest, .TextSubType = eGeotechTestText.SampleGeotech2, .X = 120, .Y = 3})

		End Sub


		''' <summary>
		''' Uses GeotechTestNumericalValue with a subtype from eGeotechTestSubType, unlike the
		''' GeotechTest boxes above, which take eGeotechTestText.
		''' </summary>
		Public Sub SetWaterContentGeotest()
			Rect.Width = 320
			Rect.Height = 22
			Rect.Y = 44
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Water Content", .X = 5, .Y = 3})
			' The value field spans 120–280, leaving 290 for the "%" suffix.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.WaterContentGeotech, .X = 120, .Height = 18, .Y = 3, .Width = 160, .HorizontalAligment = 2})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "%", .X = 290, .Y = 3})

		End Sub


		''' <summary>
		''' The unit comes from a placeholder at 290, not from a literal.
		''' </summary>
		Public Sub SetDryDensityGeotestBottomLeft()
			Rect.Width = 320
			Rect.Height = 22
			Rect.Y = 66
			Rect.X = 0

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Dry Density", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.DryDensityGeotech, .X = 120, .Height = 18, .Y = 3, .Width = 160, .HorizontalAligment = 2})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValueUnit, .X = 290, .Y = 3})

		End Sub

		''' <summary>
		''' The right-hand triaxial boxes are 450 wide, starting at 320 and ending at 770. The value
		''' spans 160–380 and the unit sits at 400.
		''' </summary>
		Public Sub SetShearStrengthGeotestBottomRight()
			Rect.Width = 450
			Rect.Height = 22
			Rect.Y = 0
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Shear Strength", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.ShearStrengthGeotech, .X = 160, .Height = 18, .Y = 3, .Width = 220, .HorizontalAligment = 2})
			' The same unit placeholder type is used for shear strength and for confining
			' pressure.
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestUnitCu, .X = 400, .Y = 3})

		End Sub

		Public Sub SetStrainAtFailureGeotestBottomRight()
			''Strain at Failure
			Rect.Width = 450
			Rect.Height = 22
			Rect.Y = 22
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Strain at Failure", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.StrainAtFailureGeotech, .X = 160, .Height = 18, .Y = 3, .Width = 220, .HorizontalAligment = 2})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "%", .X = 400, .Y = 3})

		End Sub

		Public Sub SetConfiningPressureGeotestBottomRight()
			Rect.Width = 450
			Rect.Height = 22
			Rect.Y = 44
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Confining Pressure", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.ConfiningPressureConsolidation, .X = 160, .Height = 18, .Y = 3, .Width = 220, .HorizontalAligment = 2})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestUnitCu, .X = 400, .Y = 3})

		End Sub

		''' <summary>
		''' No unit text. The value field starts at 200 and ends at 380 like the others.
		''' </summary>
		Public Sub SetVoidRatioGeotestBottomRight()
			Rect.Width = 450
			Rect.Height = 22
			Rect.Y = 88
			Rect.X = 320

			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.Text = "Initial Void Ratio", .X = 5, .Y = 3})
			Texts.Add(New AdjustableText(New Font("Arial", 10)) With {.TextType = eBoreholeLogText.GeotechTestNumericalValue, .TextSubType = eGeotechTestSubType.VoidRatioGeotech, .X = 200, .Height = 18, .Y = 3, .Width = 180, .HorizontalAligment = 2})
		End Sub
#End Region

		''' <summary>
		''' Only Rect is shifted. The texts' own X and Y stay as set, and the parameters are read
		''' but never reassigned.
		''' </summary>
		Public Sub Move(ByRef DX As Integer, ByRef DY As Integer)
			Rect.X += DX
			Rect.Y += DY
		End Sub

		''' <summary>
		''' Field values are passed as numbers and booleans and converted to text implicitly. The
		''' element names, including the spelling "IsMergingColum", must match the Case labels in
		''' ReadXML or the round trip loses that field.
		''' </summary>
		Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
			w.WriteStartElement("HeaderBox")
			w.WriteAttributeString("ID", ID)
			w.WriteElementString("X", Rect.X)
			w.WriteElementString("Y", Rect.Y)
			w.WriteElementString("Width", Rect.Width)
			w.WriteElementString("Height", Rect.Height)
			w.WriteElementString("Placement", Placement)
			w.WriteElementString("IsMergingColum", IsMergingColumns)
			w.WriteElementString("C1", C1)
			w.WriteElementString("C2", C2)
			w.WriteElementString("OnPrintVersionOnly", OnPrintVersionOnly)


			' Starts at -1 so the first text is written with index 0.
			Dim i As Integer = -1
			For Each t In Texts
				i += 1
				t.WriteToXML(w, i)
			Next

			w.WriteEndElement()
		End Sub
		''' <summary>
		''' Expects the child nodes of a HeaderBox element. Texts is emptied first, but the other
		''' fields are only overwritten when their element is present, so missing elements keep the
		''' current values. Unknown element names are ignored. CInt and CBool throw on text they
		''' cannot convert.
		''' </summary>
		Public Sub ReadXML(ByRef x As XmlNodeList)
			Texts.Clear()
			For Each xn As Xml.XmlNode In x
				Select Case xn.LocalName
					Case "X" : Rect.X = CInt(xn.InnerText)
					Case "Y" : Rect.Y = CInt(xn.InnerText)
					Case "Width" : Rect.Width = CInt(xn.InnerText)
					Case "Height" : Rect.Height = CInt(xn.InnerText)
					Case "Placement" : Placement = CInt(xn.InnerText)
					Case "IsMergingColum" : IsMergingColumns = CBool(xn.InnerText)
					Case "C1" : C1 = CInt(xn.InnerText)
					Case "C2" : C2 = CInt(xn.InnerText)
					Case "OnPrintVersionOnly" : OnPrintVersionOnly = CBool(xn.InnerText)
					' Texts are re-added in document order, which preserves the order WriteToXML
					' produced.
					Case "AdjustableText"
						Dim at As New AdjustableText
						at.ReadXML(xn.ChildNodes)
						Texts.Add(at)
				End Select
			Next
		End Sub
		''' <summary>
		''' Copies every field that WriteToXML saves. Each text is added through its own Clone, so
		''' the copy gets its own Texts list rather than sharing it.
		''' </summary>
		Public Function CLone() As HeaderBox
			Dim Hb As New HeaderBox
			Hb.Rect = Rect
			Hb.Placement = Placement
			Hb.IsMergingColumns = IsMergingColumns
			Hb.OnPrintVersionOnly = OnPrintVersionOnly
			Hb.C1 = C1
			Hb.C2 = C2
			For Each at In Texts
				Hb.Texts.Add(at.Clone)
			Next
			Return Hb
		End Function
		''' <summary>
		''' x scales the horizontal values and y the vertical ones. CInt rounds half to even, and
		''' position and size are rounded separately, so edges can drift by a unit. With x = 0.5, X
		''' 655 → 327.5 → 328 and Width 115 → 57.5 → 58, giving a right edge of 386 instead of 385.
		''' </summary>
		Public Sub Rescale(ByRef x As Double, ByRef y As Double, RescaleFont As Boolean)
			Rect.X = CInt(Rect.X * x)
			Rect.Width = CInt(Rect.Width * x)
			Rect.Y = CInt(Rect.Y * y)
			Rect.Height = CInt(Rect.Height * y)
			For Each at In Texts
				at.Rescale(x, y, RescaleFont)
			Next
		End Sub
	End Class


#End Region
End Module
End Namespace
