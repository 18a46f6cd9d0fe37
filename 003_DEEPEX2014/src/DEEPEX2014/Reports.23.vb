' Builds two DevExpress sub-reports for the design section at dsIndex in Project3D.DesignSections.
' slopeAssumptions first writes the section-wide slope search settings held in SlopeSR(0). It then
' repeats the same block of lines on a new page for each stage that is flagged for slope analysis
' and has its own entry in SlopeStageAssumptions. SlopedetailResults writes a block for each stage
' included in the report: either a not-calculated note, or the critical surface, its factor of
' safety and a slice table, with a legend after all stages. Both functions fill an
' XtraReportBuilder and return its report, or Nothing if any step throws.
#Region "Imports"

Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.Data.Helpers

#End Region

#Region "Public component"

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

#Region "Parameters"

#End Region

#Region "Design Assumptions"


        ''' <summary>
        ''' Apart from the title, every line is added at left position 0 in SECTION_TEXT_FONT.
        ''' Stages are visited from 0 up to and including the stage count.
        ''' </summary>
        Public Shared Function slopeAssumptions(dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport

            Dim builder As XtraReportBuilder = New XtraReportBuilder()

            Try

                ' The title sits at SECTION_TITLE_LEFT with width 600 and is underlined by a
                ' bottom border of width 2.
                With builder.addLine(SECTION_TITLE_LEFT, 600, lstr(19), SECTION_TITLE_FONT)
                    .Borders = BorderSide.Bottom
                    .BorderWidth = 2
                End With

                ' Inside this block a leading dot refers to the chosen design section. If dsIndex
                ' is out of range, the access throws, the Catch runs, and the function returns
                ' Nothing.
                With Project3D.DesignSections(dsIndex)

                    ' This unit label is appended after every length value written below, in both
                    ' the section block and the stage blocks.
                    Dim UnitL As String = Project3D.GeneralInfo.UnitL

                    ' Shows the iteration count and the tolerance, with a percent sign after the
                    ' tolerance.
                    builder.addLine(0, lstr(402) & .SlopeSR(0).nIter & ", " & lstr(403) & .SlopeSR(0).TOL & "%", SECTION_TEXT_FONT)
                    ' DX is rounded to 3 decimals, so 0.12345 prints as 0.123.
                    builder.addLine(0, lstr(404) & System.Math.Round(.SlopeSR(0).DX, 3) & " " & UnitL, SECTION_TEXT_FONT)

                    builder.addLine(0, lstr(405), SECTION_TEXT_FONT)

                    ' Shows the x extents of the search grid with their count, nX; the next line
                    ' does the same for y with nY.
                    builder.addLine(0, lstr(406) & .SlopeSR(0).xL & " " & UnitL & ", " & lstr(407) & .SlopeSR(0).xR & " " & UnitL & ", " & lstr(410) & .SlopeSR(0).nX, SECTION_TEXT_FONT)
                    builder.addLine(0, lstr(408) & .SlopeSR(0).yT & " " & UnitL & ", " & lstr(409) & .SlopeSR(0).yB & " " & UnitL & ", " & lstr(411) & .SlopeSR(0).nY, SECTION_TEXT_FONT)

                    ' The available-resistance note appears only for Type 1 or 3 when
                    ' UseAvailableNailShearMethod is also set. Any other Type adds nothing.
                    If (.SlopeSR(0).Type = 1 Or .SlopeSR(0).Type = 3) Then
                        If (.SlopeSR(0).UseAvailableNailShearMethod = True) Then
                            builder.addLine(0, "Support forces considered With available resistance method.", SECTION_TEXT_FONT)
                        End If
                    End If

                    ' R_StartType 0 prints Rs_FromBot. Any other value prints Rs_FromSub instead.
                    If .SlopeSR(0).R_StartType = 0 Then
                        builder.addLine(0, lstr(412) & .SlopeSR(0).Rs_FromBot & " " & UnitL, SECTION_TEXT_FONT)
                    Else
                        builder.addLine(0, lstr(413) & .SlopeSR(0).Rs_FromSub & " " & UnitL, SECTION_TEXT_FONT)
                    End If

                    ' Each case from 0 to 2 prints one line. An R_FinType outside that range adds
                    ' no line.
                    Select Case .SlopeSR(0).R_FinType

                        Case 0
                            builder.addLine(0, lstr(414), SECTION_TEXT_FONT)
                        Case 1
                            builder.addLine(0, lstr(415) & .SlopeSR(0).Rf_StrP & " " & UnitL, SECTION_TEXT_FONT)
                        Case 2
                            builder.addLine(0, lstr(416) & .SlopeSR(0).Rf_EL & " " & UnitL, SECTION_TEXT_FONT)
                    End Select

                    ' The nR value comes first, followed by the text lstr returns for 417.
                    builder.addLine(0, .SlopeSR(0).nR & lstr(417), SECTION_TEXT_FONT)

                    ' When active pressure is included, A_act is placed between two lstr texts.
                    ' Otherwise a single fixed line is printed. The passive check below follows
                    ' the same pattern.
                    If .SlopeSR(0).IncludeAct = True Then
                        builder.addLine(0, lstr(418) & .SlopeSR(0).A_act & lstr(419), SECTION_TEXT_FONT)
                    Else
                        builder.addLine(0, lstr(420), SECTION_TEXT_FONT)
                    End If

                    If .SlopeSR(0).IncludePas = True Then
                        builder.addLine(0, lstr(421) & .SlopeSR(0).A_pas & lstr(422), SECTION_TEXT_FONT)
                    Else
                        builder.addLine(0, lstr(423), SECTION_TEXT_FONT)
                    End If

                    ' SUP_Type is added to 424 to pick the text, so SUP_Type 2 prints lstr(426).
                    builder.addLine(0, lstr(424 + .SlopeSR(0).SUP_Type), SECTION_TEXT_FONT)

                    ' The UseWallVult line can appear only when UseWallShear is also set.
                    If .SlopeSR(0).UseWallShear = True Then
                        builder.addLine(0, lstr(428), SECTION_TEXT_FONT)
                        If .SlopeSR(0).UseWallVult = True Then
                            builder.addLine(0, lstr(429), SECTION_TEXT_FONT)
                        End If
                    End If

                    ' VER_Type 1 and 2 each print a heading line plus VER_Ndiv. Values outside 0
                    ' to 2 print nothing.
                    Select Case .SlopeSR(0).VER_Type
                        Case 0
                            builder.addLine(0, lstr(430), SECTION_TEXT_FONT)
                        Case 1
                            builder.addLine(0, lstr(431), SECTION_TEXT_FONT)
                            builder.addLine(0, lstr(432) & .SlopeSR(0).VER_Ndiv, SECTION_TEXT_FONT)
                        Case 2
                            builder.addLine(0, lstr(433), SECTION_TEXT_FONT)
                            builder.addLine(0, lstr(434) & .SlopeSR(0).VER_Ndiv, SECTION_TEXT_FONT)
                    End Select


                    ' Nail mobilization lines are written only when the design section has at
                    ' least one soil nail.
                    If .SoilNails.Count <> 0 Then

                        If .SlopeSR(0).SoilNails_CalculateMobilizationFromIteration = True Then
                            builder.addLine(0, "Mobilized soil nail axial force distribution calculated With back analysis For FS=1.0", SECTION_TEXT_FONT)
                            builder.addLine(0, "   Soil nail mobilization interaction factor Imob= " & .SlopeSR(0).SoilNails_MobilizationInteractionFactor, SECTION_TEXT_FONT)
                            builder.addLine(0, "   Imob= 0 means that FX.mobilized = FX.nail For FS=1.0, Imob= 1 means that FX.mobilized = FX.nail ultimate", SECTION_TEXT_FONT)
                            builder.addLine(0, "   Minimum soil nail mobilization factor SNmin.mob = " & .SlopeSR(0).SoilsNails_MinMobilizationFactor, SECTION_TEXT_FONT)
                            ' Worked from the printed formula: Fx(FS=1.0)=100, Fx.ULT=200 and
                            ' Imob=0.5 give 150. With SNmin.mob=0.8 the floor is 160, so 160
                            ' applies.
                            builder.addLine(0, "   Fx.mob = Fx(FS=1.0) + Imob x (Fx.ULT -Fx(FS=1.0)) >= SNmin.mob x Fx.ULT ", SECTION_TEXT_FONT)
                        Else
                            builder.addLine(0, "User assumes that all ultimate bond resistance Is mobilized For calculating axial force distribution For soil nails.", SECTION_TEXT_FONT)
                        End If


                    End If

                    'Ru 
                    If .SlopeSR(0).UseRu = True Then
                        ' Ru is rounded to 3 decimals before printing.
                        builder.addLine(0, "Water pressures in analysis calculated with Ru= " & System.Math.Round(.SlopeSR(0).Ru, 3), SECTION_TEXT_FONT)
                    End If


                    ' The loop below runs i from 0 through ns inclusive, so ns+1 entries of
                    ' Staging(0).S are read.
                    Dim ns As Integer = .GetNumberOfStages

                    Dim i As Integer

                    For i = 0 To ns

                        ' Only stages flagged AnalyzeSlopeStability can produce a stage-specific
                        ' block.
                        If .Staging(0).S(i).AnalyzeSlopeStability = True Then

                            ' A negative index means this stage has no assumptions object of its
                            ' own. The stage is then skipped entirely, with no page break.
                            Dim iSSAss As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(.SlopeStageAssumptions, i)
                            If iSSAss >= 0 Then

                                ' The page break is added before each stage block, so every stage
                                ' block starts on a new page.
                                builder.addPageBreak()

                                builder.addLine(0, "Specific Slope stability assumptions for stage " & i, SECTION_TEXT_FONT)
                                ' The inner With redirects leading dots to the stage's
                                ' SlopeSearch. UnitL and builder still come from the outer scope.
                                Dim Analysis As SlopeSearch = .SlopeStageAssumptions(iSSAss).SlopeSR
                                ' This count is read before the inner With, because inside it
                                ' .SoilNails would resolve against Analysis rather than the design
                                ' section.
                                Dim nailCount As Integer = .SoilNails.Count
                                With Analysis


                                    ' The lines from here to the Ru check mirror the section-wide
                                    ' block line for line, so section and stage reports share one
                                    ' layout.
                                    builder.addLine(0, lstr(402) & .nIter & ", " & lstr(403) & .TOL & "%", SECTION_TEXT_FONT)
                                    builder.addLine(0, lstr(404) & System.Math.Round(.DX, 3) & " " & UnitL, SECTION_TEXT_FONT)

                                    builder.addLine(0, lstr(405), SECTION_TEXT_FONT)

                                    builder.addLine(0, lstr(406) & .xL & " " & UnitL & ", " & lstr(407) & .xR & " " & UnitL & ", " & lstr(410) & .nX, SECTION_TEXT_FONT)
                                    builder.addLine(0, lstr(408) & .yT & " " & UnitL & ", " & lstr(409) & .yB & " " & UnitL & ", " & lstr(411) & .nY, SECTION_TEXT_FONT)

                                    If (.Type = 1 Or .Type = 3) Then
                                        If (.UseAvailableNailShearMethod = True) Then
                                            builder.addLine(0, "Support forces considered With available resistance method.", SECTION_TEXT_FONT)
                                        End If
                                    End If

                                    If .R_StartType = 0 Then
                                        builder.addLine(0, lstr(412) & .Rs_FromBot & " " & UnitL, SECTION_TEXT_FONT)
                                    Else
                                        builder.addLine(0, lstr(413) & .Rs_FromSub & " " & UnitL, SECTION_TEXT_FONT)
                                    End If

                                    Select Case .R_FinType

                                        Case 0
                                            builder.addLine(0, lstr(414), SECTION_TEXT_FONT)
                                        Case 1
                                            builder.addLine(0, lstr(415) & .Rf_StrP & " " & UnitL, SECTION_TEXT_FONT)
                                        Case 2
                                            builder.addLine(0, lstr(416) & .Rf_EL & " " & UnitL, SECTION_TEXT_FONT)
                                    End Select

                                    builder.addLine(0, .nR & lstr(417), SECTION_TEXT_FONT)

                                    If .IncludeAct = True Then
                                        builder.addLine(0, lstr(418) & .A_act & lstr(419), SECTION_TEXT_FONT)
                                    Else
                                        builder.addLine(0, lstr(420), SECTION_TEXT_FONT)
                                    End If

                                    If .IncludePas = True Then
                                        builder.addLine(0, lstr(421) & .A_pas & lstr(422), SECTION_TEXT_FONT)
                                    Else
                                        builder.addLine(0, lstr(423), SECTION_TEXT_FONT)
                                    End If

                                    builder.addLine(0, lstr(424 + .SUP_Type), SECTION_TEXT_FONT)

                                    If .UseWallShear = True Then
                                        builder.addLine(0, lstr(428), SECTION_TEXT_FONT)
                                        If .UseWallVult = True Then
                                            builder.addLine(0, lstr(429), SECTION_TEXT_FONT)
                                        End If
                                    End If

                                    Select Case .VER_Type
                                        Case 0
                                            builder.addLine(0, lstr(430), SECTION_TEXT_FONT)
                                        Case 1
                                            builder.addLine(0, lstr(431), SECTION_TEXT_FONT)
                                            builder.addLine(0, lstr(432) & .VER_Ndiv, SECTION_TEXT_FONT)
                                        Case 2
                                            builder.addLine(0, lstr(433), SECTION_TEXT_FONT)
                                            builder.addLine(0, lstr(434) & .VER_Ndiv, SECTION_TEXT_FONT)
                                    End Select


                                    ' Whether this block appears depends on the section's nail
                                    ' count, while the mobilization settings printed come from the
                                    ' stage's own SlopeSearch.
                                    If nailCount <> 0 Then

                                        If .SoilNails_CalculateMobilizationFromIteration = True Then
                                            builder.addLine(0, "Mobilized soil nail axial force distribution calculated With back analysis For FS=1.0", SECTION_TEXT_FONT)
                                            builder.addLine(0, "   Soil nail mobilization interaction factor Imob= " & .SoilNails_MobilizationInteractionFactor, SECTION_TEXT_FONT)
                                            builder.addLine(0, "   Imob= 0 means that FX.mobilized = FX.nail For FS=1.0, Imob= 1 means that FX.mobilized = FX.nail ultimate", SECTION_TEXT_FONT)
                                            builder.addLine(0, "   Minimum soil nail mobilization factor SNmin.mob = " & .SoilsNails_MinMobilizationFactor, SECTION_TEXT_FONT)
                                            builder.addLine(0, "   Fx.mob = Fx(FS=1.0) + Imob x (Fx.ULT -Fx(FS=1.0)) >= SNmin.mob x Fx.ULT ", SECTION_TEXT_FONT)
                                        Else
                                            builder.addLine(0, "User assumes that all ultimate bond resistance Is mobilized For calculating axial force distribution For soil nails.", SECTION_TEXT_FONT)
                                        End If


                                    End If

                                    'Ru 
                                    If .UseRu = True Then
                                        builder.addLine(0, "Water pressures in analysis calculated with Ru= " & System.Math.Round(.Ru, 3), SECTION_TEXT_FONT)
                                    End If


                                End With


                            End If
                        End If
                    Next i

                End With

                ' Reached only if every line was added without an exception.
                Return builder.getReport

            Catch ex As Exception
                ' Any exception discards the partially built report, and the caller receives
                ' Nothing for this section.
                Return Nothing

            End Try

        End Function


        ''' <summary>
        ''' Of the template, only detailResults is read. The slice table for each stage is drawn
        ''' from that stage's critical surface SLPcrit and its SlopeSur.
        ''' </summary>
        Public Shared Function SlopedetailResults(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport

            Dim builder As XtraReportBuilder = New XtraReportBuilder()
            Dim s As String
            Try

                Dim Wi As Integer

                With Project3D.DesignSections(dsIndex)
                    Dim nW As Integer = .GetNumberOfWalls
                    Dim nS As Integer = .GetNumberOfStages
                    ' step1 is templ.detailResults.steps when useStep is set, and 1 otherwise. IIf
                    ' evaluates both arguments before choosing one.
                    Dim step1 As Integer = CInt(IIf(templ.detailResults.useStep, templ.detailResults.steps, 1))

                    Dim i As Integer

                    ' The width of 600 is set after the line is created, and the bottom border of
                    ' width 2 underlines the title.
                    With builder.addLine(SECTION_TITLE_LEFT, lstr(3000), SECTION_TITLE_FONT)
                        .Width = 600
                        .Borders = BorderSide.Bottom
                        .BorderWidth = 2
                    End With
                    builder.addSpace(4)

                    ' addLines receives the lstr(3001) text joined with the design section's Name.
                    s = lstr(3001) & .Name
                    builder.addLines(0, s, SECTION_TEXT_FONT)

                    ' Stages 0 through nS inclusive are visited, and only those marked
                    ' IncludeInReport add output.
                    For i = 0 To nS
                        If .Staging(0).S(i).IncludeInReport = True Then
                            builder.addSpace(4)

                            ' Each included stage gets a heading at left position 16 that shows
                            ' its stage number.
                            builder.addLine(16, lstr(3002) & CStr(i), TABLE_TITLE_FONT)

                            ' A stage whose slope stability is not calculated gets only a note
                            ' line and no table.
                            If Not .Staging(0).S(i).SlopeStabIsCalculated Then
                                builder.addLine(16, lstr(3003), TABLE_FONT)
                            Else

                                builder.addLine(16, lstr(3004), TABLE_FONT)

                                ' X and Y of SLPcrit are rounded to 3 decimals, with Y labelled
                                ' "z=". For example, FSrot 1.23456 prints as 1.235.
                                s = lstr(3005) & System.Math.Round(.Staging(0).S(i).SLPcrit.X, 3) & " z= " & System.Math.Round(.Staging(0).S(i).SLPcrit.Y, 3)
                                s = s & " FS= " & System.Math.Round(.Staging(0).S(i).SLPcrit.FSrot, 3)

                                builder.addLine(16, s, TABLE_FONT)

                                Dim slicetable(,) As String
                                ' The range passed runs from slice 0 to the upper bound of Slices,
                                ' so every slice of SlopeSur is covered. The code below reads
                                ' slicetable's bounds, so this call must leave it filled.
                                .Staging(0).S(i).SlopeSur.GenerateSlopeSliceTable(slicetable, .Staging(0).S(i).SlopeSur, .Staging(0).S(i).SLPcrit, i, 0, .Staging(0).S(i).SlopeSur.Slices.GetUpperBound(0), Project3D.DesignSections(dsIndex))
                                Dim w() As Integer
                                ' One width is made per index of the table's first dimension. An
                                ' upper bound of 5 gives six widths of 30 each.
                                ReDim w(slicetable.GetUpperBound(0))
                                For j As Integer = 0 To w.GetUpperBound(0)
                                    w(j) = 30
                                Next
                                ' The table is placed at left 0 with all borders in TABLE_FONT.
                                ' The values 2 and False are passed straight to addTable.
                                builder.addTable(0, w, slicetable, BorderSide.All, TABLE_FONT, 2, False)
                            End If
                            Wi = 2
                        End If


                    Next


                    ' The legend block is added once after the loop, even when no stage was
                    ' included.
                    builder.addLines(0, ReportContent.getBlock("SlopeSliceDetailTables", "legend"), SECTION_TEXT_FONT)

                End With

                ' Reached only when every stage block and the legend were added without an
                ' exception.
                Return builder.getReport

            Catch ex As Exception

                ' As in slopeAssumptions, any exception drops the partial output, and Nothing is
                ' returned.
                Return Nothing

            End Try

        End Function

#End Region

    End Class


End Module
End Namespace

#End Region
