' Builds DevExpress reports for a design section's finite-element results and for a statistical
' soil property study, using an XtraReportBuilder that collects text, tables, images and page
' breaks until getReport returns the XtraReport. The FE functions add one table for each stage
' that is included in the report and has been calculated. The statistical report walks the
' estimation sets several times, once per part of the document, and keeps a running section
' counter so headings, tables and figures are numbered in document order. The equation helpers
' pass a ByRef counter down their call chain, so numbering continues across equation categories.
' The elevation-graph helper advances the caller's figure counter the same way. In the three
' Try-wrapped report functions, any exception returns Nothing instead of a partial report.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI


Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Returns Nothing when the section does not use FE, or when any step throws, so a caller
        ''' gets either a complete report or none. Stages are read from Staging(0) only, indexed
        ''' from 0 through the value GetNumberOfStages returns, inclusive.
        ''' </summary>
        Public Shared Function FEM_nodeDisplacementTables(ByRef ds As DesignSection, ByRef dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim myData(,) As String
            Dim report As New XtraReportBuilder
            Try
                If Not ds.UseFE Then Return Nothing


                Dim iMaxStage As Integer = ds.GetNumberOfStages()
                For i As Integer = 0 To iMaxStage
                    If ds.Staging(0).S(i).IncludeInReport Then
                        If ds.Staging(0).S(i).FEM_isCalculated Then
                            ' Each stage that qualifies starts on a new page, so the first table
                            ' is also preceded by a break.
                            report.addPageBreak()
                            ' GenerateFEMTablesdisp fills myData by reference. The upper bound of
                            ' its first dimension sets how many width entries are made.
                            GenerateFEMTablesdisp(myData, i, dsIndex, ds, True)
                            Dim nrow As Integer = myData.GetUpperBound(0)
                            ' Dim col(nrow) gives nrow+1 entries; for example, an upper bound of 4
                            ' gives five widths of 60 each.
                            Dim col(nrow) As Integer
                            ArraySetVal(col, 60)
                            report.addTable(0, "FE Node Displacements: " & ds.name & ", stage " & i, col, myData, BorderSide.All, TABLE_FONT, 1, False)
                        End If
                    End If
                Next
                ' Assigning to the function name returns the builder's report once every
                ' qualifying stage has been added.
                FEM_nodeDisplacementTables = report.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function


        ''' <summary>
        ''' Follows the same flow as the displacement tables, except that GenerateFEMTablesstress
        ''' fills the grid and the titles name stresses. Keep both functions in step when changing
        ''' the layout.
        ''' </summary>
        Public Shared Function FEM_nodeStressTables(ByRef ds As DesignSection, ByRef dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim myData(,) As String
            Dim report As New XtraReportBuilder
            Try
                If Not ds.UseFE Then Return Nothing


                Dim iMaxStage As Integer = ds.GetNumberOfStages()
                For i As Integer = 0 To iMaxStage
                    If ds.Staging(0).S(i).IncludeInReport Then
                        If ds.Staging(0).S(i).FEM_isCalculated Then
                            report.addPageBreak()
                            GenerateFEMTablesstress(myData, i, dsIndex, ds, True)
                            Dim nrow As Integer = myData.GetUpperBound(0)
                            Dim col(nrow) As Integer
                            ArraySetVal(col, 60)
                            report.addTable(0, "FE Node Stresses: " & ds.name & ", stage " & i, col, myData, BorderSide.All, TABLE_FONT, 1, False)
                        End If
                    End If
                Next
                FEM_nodeStressTables = report.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        Public Sub AddSplitVerticalTable(ByRef report As XtraReportBuilder, ByRef data(,) As String, ByRef cols() As Integer, ByRef titleS As String, ByRef maxRows As Integer, ByVal nHeader As Integer)
            Dim nRow As Integer = data.GetUpperBound(0)

        End Sub
        Public Shared Function StatisticalSoilFullReport(ByRef S As List(Of SoilEstimationSet), ByRef B As List(Of Boring), ByRef MySL As List(Of Soil), ByRef MyI As ProjectInformation) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' SectionNumber counts top-level headings across all passes, and later loops add
                ' one for each estimation set. For example, two sets give 1 introduction, 2
                ' methods, 3–4 analysis, 5–6 tables, 7 elevation and 8 disclaimer.
                Dim SectionNumber As Integer = 1
                '****************
                'begin of document:
                report.addText(BorderSide.None, "Report of Statistical Soil Property Determination", SECTION_TITLE_FONT)

                Dim myobj As New SoilStatisticReportGen
                Dim myS As String
                ' The title has already been added, but an empty set list returns Nothing, so that
                ' builder is discarded.
                If S.Count = 0 Then
                    Return Nothing

                End If
                report.addText(BorderSide.None, CStr(SectionNumber) + ". Introduction", SECTION_TITLE_FONT)
                report.addLines(BorderSide.None, myobj.GenerateReportIntro(S), SECTION_TEXT_FONT)
                report.addSpace(SECTION_TITLE_LEFT)


                Dim i As Integer, iSubsection As Integer = 0
                Dim iTable As Integer = 0, iFig As Integer = 0
                'section 2:
                SectionNumber += 1
                iSubsection = 0


                report.addText(BorderSide.None, CStr(SectionNumber) + ". Soil Estimation Methods", SECTION_TITLE_FONT)
                report.addText(BorderSide.None, SoilEquationReferenceList.ReturnRefernceFullImageDescription, SECTION_TEXT_FONT)

                ' Each set gets its own subsection and equation list. AddStatSoilEquationImgList
                ' starts equation numbering at 1 again for every set.
                For i = 0 To S.Count - 1
                    If S.Count > 0 Then
                        iSubsection += 1
                        report.addText(BorderSide.None, CStr(SectionNumber) + "." + CStr(iSubsection) + " Soil Estimation Methods " + S(i).Name, SECTION_TITLE_FONT)
                        report.addText(BorderSide.None, myobj.GenerateReportTextAssumptions(S(i), B, MySL, False), SECTION_TEXT_FONT)

                    End If
                    AddStatSoilEquationImgList(S(i), report)
                Next


                '****************************************
                report.addPageBreak()
                'Section 3: DETAILED SOIL INVESTIGATION RESULTS
                Dim j As Integer


                ' iFig is reset only here and not per set, so figure numbers keep counting across
                ' the analysis sections, for example 3.1, 3.2 and then 4.3.
                iFig = 0
                For i = 0 To S.Count - 1
                    SectionNumber += 1
                    iSubsection = 0

                    report.addText(BorderSide.None, CStr(SectionNumber) + ". Statistical Analysis Results, " + S(i).Name, SECTION_TITLE_FONT)
                    For Each ds As StatisticalDistributionSet In S(i).DistributionSets
                        iSubsection += 1
                        report.addText(BorderSide.None, CStr(SectionNumber) + "." + CStr(iSubsection) + "  Statistical Analysis " + ds.Name, SECTION_TEXT_FONT)

                        report.addLines(BorderSide.None, ds.ReturnSummaryString(MySL, B, MyI), SECTION_TEXT_FONT)

                        ' The bitmap is 600 by 550. The plot size passed to the drawing routine is
                        ' that size minus the 60-pixel canvas margin and a further 50, which gives
                        ' 490 by 440.
                        Dim G_MAXWIDTH As Integer = 600, G_MAXheight As Integer = 550
                        Dim G_CANVASWIDTH As Integer = 60, G_CANVASHEIGHT As Integer = 60
                        Dim G_WIDTH As Integer = G_MAXWIDTH - G_CANVASWIDTH - 50
                        Dim G_HEIGHT As Integer = G_MAXheight - G_CANVASHEIGHT - 50

                        Dim myImage As Bitmap = New Bitmap(G_MAXWIDTH, G_MAXheight)
                        Dim g As Graphics = Graphics.FromImage(myImage)
                        g.Clear(Color.White)
                        Dim PenMYCIRCLE As Pen = Drawing.Pens.Black
                        Dim BRUSHMYCIRCLE As Brush = Drawing.Brushes.Orange
                        SoilStatisticalDrawGraph.DrawStatisticalDistributionSetGraph(g, ds, G_WIDTH, G_HEIGHT, G_CANVASWIDTH, G_CANVASHEIGHT,
                                                                                     PenMYCIRCLE, BRUSHMYCIRCLE, MyFontMedium, MyFontLarge, Project3D.GeneralInfo)
                        ' Only the Graphics is disposed here; the bitmap stays in use because it
                        ' is handed to the report next.
                        g.Dispose()
                        iFig += 1
                        report.addImage(BorderSide.None, myImage)
                        myS = "Figure " + CStr(SectionNumber) + "." + CStr(iFig) + "  Distribution " + ds.Name + " , " + ds.ReturnDescribeParameter

                        report.addText(10, myS, TABLE_TITLE_FONT)

                        ' A page break follows each distribution figure, so every distribution set
                        ' takes its own page.
                        report.addPageBreak()
                    Next
                Next


                '***************************************************
                'Table Output
                For i = 0 To S.Count - 1
                    SectionNumber += 1
                    iSubsection = 0
                    report.addText(BorderSide.None, CStr(SectionNumber) + ". Detailed Tabulated Results, " + S(i).Name, SECTION_TITLE_FONT)
                    ' iSubsection rises even when GenerateTable returns Nothing, so a group with
                    ' no table leaves a gap in the table numbers.
                    For Each RES As SoilEstimateResultsGroup In S(i).RES
                        iSubsection += 1
                        Dim myData(,) As String = RES.GenerateTable(MyI, True, Project3D.Soils)
                        If Not myData Is Nothing Then
                            ' Every width starts at 45, then index 0 is narrowed to 40 and index 2
                            ' widened to 240. An upper bound of 5 gives 40, 45, 240, 45, 45, 45.
                            ' An upper bound below 2 makes col(2) throw, and the outer Catch then
                            ' returns Nothing for the whole report.
                            Dim ncol As Integer = myData.GetUpperBound(0)
                            Dim col(ncol) As Integer
                            For j = 0 To ncol
                                col(j) = 45
                            Next
                            col(0) = 40
                            col(2) = 240
                            report.addText(BorderSide.None, "Table " & CStr(SectionNumber) + "." + CStr(iSubsection) + ": " & RES.Name, TABLE_TITLE_FONT)
                            report.addTable(0, col, myData, BorderSide.All, TABLE_FONT, 2, False)

                        End If
                    Next

                Next

                '****************************** plot the statistical results vs. elevation

                report.addPageBreak()
                SectionNumber += 1

                report.addText(BorderSide.None, CStr(SectionNumber) + ". Soil Estimate Results vs. Elevation", SECTION_TITLE_FONT)
                ' iFig is reset and passed by reference, so the helper's captions in this section
                ' start at 1. Ncolumns is 2, so with more than two item types the graphs are split
                ' into several captioned images.
                iFig = 0
                InsertStatisticalSPTBoringGraphs(report, S, B, Project3D.SPT_Records, Project3D.DesignSections, MySL, SectionNumber, iFig, -1, 2)



                'boring to statistic
                '*******************************
                SectionNumber += 1
                report.addText(BorderSide.None, CStr(SectionNumber) + ". Disclaimer", SECTION_TITLE_FONT)
                report.addText(BorderSide.None, myobj.GenerateDisclaimerSection(), SECTION_TEXT_FONT)


                ' Reached only if no step threw, so the returned report contains every section.
                StatisticalSoilFullReport = report.getReport
            Catch ex As Exception
                Return Nothing

            End Try

        End Function


        ''' <summary>
        ''' Adds equations grouped by type code in a fixed order: 5, 2, 0, 1, 4, 8, 6, 7, 9. i_eq is
        ''' passed by reference through each call, so numbering runs on across groups instead of
        ''' restarting for each type.
        ''' </summary>
        Public Shared Sub AddStatSoilEquationImgList(ByRef v As SoilEstimationSet, ByRef report As XtraReportBuilder)

            Dim i_eq As Integer = 0, Type_Equati As Integer
            'sequence of importance
            Type_Equati = 5
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'special equation (specific for this soil
            Type_Equati = 2
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Boring semi-specific equation 
            Type_Equati = 0
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'primary correlation
            Type_Equati = 1
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Secondary correlation
            Type_Equati = 4
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Secondary (non recommended) correlation
            Type_Equati = 8
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Custom correlation
            Type_Equati = 6
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Miscellaneous equation
            Type_Equati = 7
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)
            'Not reccomnded equations 
            Type_Equati = 9
            AddRelevantEquationsForEstimation(v, i_eq, Type_Equati, report)

        End Sub

        Public Shared Sub AddRelevantEquationsForEstimation(ByRef v As SoilEstimationSet, ByRef iEQ As Integer, ByRef Type_Equation As Integer, ByRef report As XtraReportBuilder)

            ' The instance check skips the scan when the set has no equation of this type.
            ' Otherwise, each index in ListEq is tested with the shared overload, and matching
            ' ones are added in ListEq order.
            If v.ContainsGeneralTypeEquation(Type_Equation) Then
                For Each eq As Integer In v.ListEq
                    If SoilEstimationSet.ContainsGeneralTypeEquation(Type_Equation, eq) Then
                        InsertEquationAndIncreaseEQnumber(iEQ, eq, report)
                    End If

                Next
            End If
        End Sub
        Public Shared Sub InsertEquationAndIncreaseEQnumber(ByRef iEQ As Integer, ByRef EQ As Integer, ByRef report As XtraReportBuilder)
            ' The counter is incremented before use, so a counter starting at 0 labels the first
            ' equation 1. The caption is added before the image.
            iEQ += 1
            report.addText(BorderSide.None, "Equation " + CStr(iEQ) + ": " + SoilEquationReferenceList.ReturnReferenceDescription(EQ), SECTION_TEXT_FONT)
            InsertSoilEquationImg(report, EQ)

        End Sub

        ''' <summary>
        ''' Does nothing when no image file is registered for the equation. Any exception while
        ''' reading is swallowed, so the caption already added stays without an image.
        ''' </summary>
        Public Shared Sub InsertSoilEquationImg(ByRef report As XtraReportBuilder, ByRef EQ As Integer, Optional ByRef LEFT_IND As Integer = 0)
            Try
                If SoilEquationReferenceList.ImgFileExists(EQ) Then
                    Dim fileName As String = SoilEquationReferenceList.GetImgFileName(EQ)
                    Dim sr As New StreamReader(fileName)
                    Dim srcImg As Image = Bitmap.FromStream(sr.BaseStream)
                    ' Copying into a new Bitmap detaches the image from the stream; a GDI+ image
                    ' created from a stream needs that stream for its lifetime. The source image
                    ' and the reader can then be released before the copy goes to the report.
                    Dim Img As Bitmap = New Bitmap(srcImg)
                    srcImg.Dispose()
                    sr.Close()
                    ' LEFT_IND is passed as addImage's first argument, in the place where other
                    ' callers pass 0.
                    report.addImage(LEFT_IND, Img)
                End If

            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Draws elevation graphs for each SPT record that lies in at least one design section,
        ''' using the item types found in the estimation sets. It returns without adding anything
        ''' when there are no item types or no SPT list.
        ''' </summary>
        Public Shared Sub InsertStatisticalSPTBoringGraphs(ByRef report As XtraReportBuilder, ByRef S As List(Of SoilEstimationSet), ByRef B As List(Of Boring), ByRef MySPT As List(Of SPT_Record), ByRef DS() As DesignSection, ByRef MySL As List(Of Soil), ByRef FIG_MAIN_NUMBER As Integer, ByRef FIG_SUBNUMBER As Integer, ByRef SoilIndex As Integer, Optional ByVal Ncolumns As Integer = -1)
            Dim S_List As New List(Of Integer)
            S_List = SoilStatistic.ReturnListOfItemTypes(S)
            If S_List.Count = 0 Then Return
            If MySPT Is Nothing Then Return

            Dim G_WIDTH As Integer = 600, G_HEIGHT As Integer = 390, G_CANVASWIDTH As Integer = 150
            Dim B_List As New List(Of Integer), DS_List As New List(Of Integer), PD_List As New List(Of Integer)
            ' For each SPT record, DS_SPTindex gives the design sections that contain it. Only the
            ' first section is used, and its BoringIndex picks the boring. The three lists stay
            ' parallel, with one entry for each SPT record that maps to a section.
            For ispt = 0 To MySPT.Count - 1
                Dim ilist As New List(Of Integer)
                ilist = SoilStatistic.DS_SPTindex(ispt, DS)
                If ilist.Count > 0 Then
                    PD_List.Add(ispt)
                    DS_List.Add(ilist(0))
                    B_List.Add(DS(ilist(0)).BoringIndex)
                End If
            Next
            Dim CANVAS_G_x = 10, CANVAS_G_y = 40

            ' When the column count is negative, or there are no more item types than columns, one
            ' uncaptioned image per SPT record shows every item type, and FIG_SUBNUMBER is left
            ' unchanged.
            If Ncolumns < 0 Or S_List.Count <= Ncolumns Then


                For i = 0 To PD_List.Count - 1
                    Dim iB As Integer = B_List(i)
                    Dim iSPT As Integer = PD_List(i)
                    Dim IDS As Integer = DS_List(i)
                    Dim myImage As Bitmap = New Bitmap(G_WIDTH, G_HEIGHT)
                    Dim gr As Graphics = Graphics.FromImage(myImage)
                    SoilStatisticalDrawGraph.DrawCustomForReport(gr, DS(IDS), S, CANVAS_G_x, CANVAS_G_y, B(iB), iB, iSPT, MySPT, G_CANVASWIDTH, G_WIDTH, G_HEIGHT,
                       MyFontLarge, MyFontLarge, MyFontSmall, 10, False, 100, S_List, SoilIndex, MySL)
                    gr.Dispose()
                    report.addImage(0, myImage)
                Next


            Else
                'multiple plots per SPT selected, 
                For i = 0 To PD_List.Count - 1
                    Dim ii As Integer = 0
                    Do Until ii > S_List.Count - 1
                        Dim ilist As New List(Of Integer)
                        ' Each chunk runs from ii to ii+Ncolumns, so it holds up to Ncolumns+1
                        ' items. For example, Ncolumns 2 with 5 item types gives chunks 0–2 and
                        ' 3–4, which is two images per SPT record.
                        For kk = ii To Math.Min(ii + Ncolumns, S_List.Count - 1)
                            ilist.Add(S_List(kk))
                        Next
                        'generate the graph from list ilist
                        Dim iB As Integer = B_List(i), iSPT As Integer = PD_List(i), IDS As Integer = DS_List(i)
                        ' Advancing by the chunk's actual size makes the loop end after the last,
                        ' possibly partial, chunk.
                        ii += ilist.Count

                        Dim myImage As Bitmap = New Bitmap(G_WIDTH, G_HEIGHT)
                        Dim gr As Graphics = Graphics.FromImage(myImage)
                        SoilStatisticalDrawGraph.DrawCustomForReport(gr, DS(IDS), S, CANVAS_G_x, CANVAS_G_y, B(iB), iB, iSPT, MySPT, G_CANVASWIDTH, G_WIDTH, G_HEIGHT,
                            MyFontLarge, MyFontLarge, MyFontSmall, 10, False, 100, ilist, SoilIndex, MySL)
                        gr.Dispose()
                        report.addImage(0, myImage)
                        ' FIG_SUBNUMBER is the caller's counter, passed by reference, so numbering
                        ' continues after this call returns.
                        FIG_SUBNUMBER += 1
                        report.addText(BorderSide.None, "Figure " + CStr(FIG_MAIN_NUMBER) + "." + CStr(FIG_SUBNUMBER) + ": Parameter estimates vs. elevation, boring " + B(iB).Name, TABLE_TITLE_FONT)
                    Loop
                Next
            End If

        End Sub


    End Class
End Module
End Namespace
