' Builds DevExpress report content for tunnel instances: segmental joint, gasket and bolt tables
' with optional per-stage figures, TBM equation and gasket seal calculation subreports, and string
' grids summarizing forces, deflections and capacities. Each report function adds text, tables,
' images and subreports to its own XtraReportBuilder in the order written, then returns the built
' report, or Nothing if an exception is thrown. The two design-section functions call the
' per-tunnel functions for each tunnel instance and embed only the non-Nothing results as
' subreports. The two summary functions return 13-row string grids with row labels in column 0,
' units in column 1 and one data column per stage or per tunnel.
Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Output order is fixed: the section title, then for each ring an arrangement table with
        ''' two notes, then the joint, gasket, gasket bolt and erection bolt tables, and, when
        ''' InsertImages is set, one figure per joint result for each active stage that has a
        ''' nonzero maximum moment.
        ''' </summary>
        Public Shared Function TunnelInstanceResultsSegmentalResults(ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance, ByRef DS As DesignSection, InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport

            Dim B As New XtraReportBuilder
            Try

                ' Shared table counter for the whole report. It advances only when a table is
                ' actually added, so the numbering has no gaps, and each note reuses it as a
                ' prefix such as "2.1".
                Dim RepeatedtableIndex As Integer = 0

                'Ring arrangement needs to be given here for ring, along with ring rotation


                B.addText(0, "Tunnel " & T.Name & ", Segmental Joint & TBM Results", SECTION_TITLE_FONT)

                For Each R In T.Rings

                    ' The ring's template is found by its index into RINGTEMPLATES, and its
                    ' arrangement is generated for the ring's own rotation. A Nothing table skips
                    ' the ring without using up a table number.
                    Dim RingArrangeTable(,) As String = P3.TunnelData.RINGTEMPLATES(R.TUNNEL_RING_INDEX).GenerateArrangementTable(R.THETA_DEG_ROTATE, P3.TunnelData)

                    If RingArrangeTable IsNot Nothing Then

                        ' For example, if the first two rings both give tables, they become Table
                        ' 1 and Table 2, with notes 1.1, 1.2 and 2.1, 2.2.
                        RepeatedtableIndex = RepeatedtableIndex + 1
                        B.addText(0, "Table " & RepeatedtableIndex & ": Tunnel Ring Arrangement with ring " & P3.TunnelData.RINGTEMPLATES(R.TUNNEL_RING_INDEX).NAME, TABLE_TITLE_FONT)
                        Dim L1 = B.addTableQuick(0, RingArrangeTable, BorderSide.All, TABLE_FONT, 1, True)

                        ' The rotation is printed rounded to 4 decimals with "deg" appended
                        ' directly after the number.
                        B.addText(0, "Note: " & RepeatedtableIndex & ".1 Angle offset for ring arrangement (counterclockwise): " & Math.Round(R.THETA_DEG_ROTATE, 4) & "deg", SECTION_TEXT_FONT)

                        ' The note states the amplification M.j = M (1 + m.z); with m.z = 0.25, a
                        ' moment of 100 is reported as a joint moment of 125.
                        B.addText(0, "Note: " & RepeatedtableIndex & ".2 Factor for amplifying joint moments m.z= " & Math.Round(R.JointMomentFactorZ, 4) & " , moments in joint M.j = M (1 + m.z)", SECTION_TEXT_FONT)

                    End If

                Next

                ' The joint, gasket and gasket bolt tables each repeat the count test, and each
                ' generator can return Nothing on its own, in which case that table and its number
                ' are skipped.
                If T.JointResults.Count > 0 Then

                    ' The table generator receives Project3D.GeneralInfo, not a member of P3.
                    Dim Lines1(,) As String = SegmentalJointResultHolder.GenerateResultsTable(Project3D.GeneralInfo, T.JointResults)
                    If Lines1 IsNot Nothing Then

                        RepeatedtableIndex = RepeatedtableIndex + 1

                        B.addText(0, "Table " & RepeatedtableIndex & ": Segmental Joint Results", TABLE_TITLE_FONT)
                        Dim L1 = B.addTableQuick(0, Lines1, BorderSide.All, TABLE_FONT, 1, True)

                    End If

                End If

                If T.JointResults.Count > 0 Then

                    ' Built from the same joint results as the table above, so it follows that
                    ' table and appears only when the generator returns a table.
                    Dim Lines1(,) As String = SegmentalJointResultHolder.GenerateGasketResultsTable(Project3D.GeneralInfo, T.JointResults)
                    If Lines1 IsNot Nothing Then

                        RepeatedtableIndex = RepeatedtableIndex + 1

                        B.addText(0, "Table " & RepeatedtableIndex & ": Gasket Results", TABLE_TITLE_FONT)
                        Dim L1 = B.addTableQuick(0, Lines1, BorderSide.All, TABLE_FONT, 1, True)

                    End If

                End If

                If T.JointResults.Count > 0 Then

                    ' Third table built from the same joint results.
                    Dim Lines1(,) As String = SegmentalJointResultHolder.GenerateGasketBoltResultsTable(Project3D.GeneralInfo, T.JointResults)
                    If Lines1 IsNot Nothing Then

                        RepeatedtableIndex = RepeatedtableIndex + 1

                        B.addText(0, "Table " & RepeatedtableIndex & ": Gasket Bolt Results", TABLE_TITLE_FONT)
                        Dim L1 = B.addTableQuick(0, Lines1, BorderSide.All, TABLE_FONT, 1, True)

                    End If

                End If


                ' Erection bolt results from every joint result are gathered into one list so that
                ' they print as a single table. Joint results with a Nothing or empty list add
                ' nothing.
                Dim EreectionBoltResults As New List(Of TunnelTopPanelHangingBoltResults)

                For Each J In T.JointResults
                    If J.ErectionBoltResults IsNot Nothing Then

                        If J.ErectionBoltResults.Count > 0 Then
                            EreectionBoltResults.AddRange(J.ErectionBoltResults)
                        End If


                    End If
                Next

                ' When no joint result has erection bolt results, the table and its note are both
                ' left out and the counter stays unchanged.
                If EreectionBoltResults.Count > 0 Then

                    Dim Lines1(,) As String = TunnelTopPanelHangingBoltResults.GenerateResultsTable(Project3D.GeneralInfo, EreectionBoltResults)
                    If Lines1 IsNot Nothing Then

                        RepeatedtableIndex = RepeatedtableIndex + 1

                        B.addText(0, "Table " & RepeatedtableIndex & ": Bolt Checks during Panel Erection", TABLE_TITLE_FONT)
                        Dim L1 = B.addTableQuick(0, Lines1, BorderSide.All, TABLE_FONT, 1, True)
                        ' The note follows directly under the table it qualifies.
                        B.addText(0, "Note: These results assume that panel is at top hanging on one side", TABLE_FONT2)
                    End If

                End If

                'InsertImages here - bmp
                If InsertImages Then

                    ' Fixed bitmap size in pixels, passed to the drawing routine as the area to
                    ' draw in.
                    Dim FigW = 622
                    Dim FigH = 650

                    ' The upper bound is inclusive, so GetNumberOfStages is used as the last stage
                    ' index; the summary table below counts its stage columns the same way.
                    For i = 0 To DS.GetNumberOfStages()

                        If T.IsActive(i) Then
                            ' Stages where the tunnel is inactive or has a zero maximum moment get
                            ' no figures.
                            If T.Mmax(i) <> 0 Then

                                Dim FigurePen As Pen = New Pen(Color.Black, 1)

                                For Each JointResult In T.JointResults

                                    ' A new bitmap is made for each joint result at each
                                    ' qualifying stage; for example, 3 such stages and 2 joint
                                    ' results add 6 images.
                                    Dim Figure As New Bitmap(FigW, FigH)
                                    Dim FigureGraphics As Graphics = System.Drawing.Graphics.FromImage(Figure)
                                    FigureGraphics.Clear(Color.White)

                                    ' The focused drawing is done for this stage and joint result,
                                    ' with the result's ring index passed separately.
                                    MOD_DrawDeepEX2D.DrawDeepEX2D.DrawTunnelInstanceFocusedWithResults(FigureGraphics, i, T, FigW, FigH, SECTION_TITLE_HEIGHT, 25, Pens.OrangeRed, MOD_DrawDeepEX2D.MyFontLarge, Brushes.Orange, Brushes.OrangeRed, DS.ProjectInfo, P3, JointResult, JointResult.RingIndex)
                                    ' The caption is drawn at the top-left corner after the
                                    ' drawing, shows the ring index counted from 1, and takes the
                                    ' stage name from the first staging set.
                                    FigureGraphics.DrawString("Joint Stresses for Ring Configuration " & JointResult.RingIndex + 1 & " stage: " & DS.Staging(0).S(i).Name, MOD_DrawDeepEX2D.MyFontLarge, Brushes.Black, 0, 0)
                                    B.addImage(0, Figure)
                                    ' Only the Graphics object is disposed here. The bitmap has
                                    ' already been handed to the builder, which still needs it for
                                    ' the report.
                                    FigureGraphics.Dispose()


                                Next
                                FigurePen.Dispose()

                            End If
                        End If
                    Next

                End If

                Return B.getReport()

            Catch ex As Exception
                ' Any exception discards everything added so far; callers receive Nothing rather
                ' than a partial report.
                Return Nothing
            End Try


        End Function

        ''' <summary>
        ''' Collects the TBM calculation report of each tunnel instance in the design section as a
        ''' subreport. Tunnels whose report is Nothing add nothing. DS is read through its
        ''' TunnelInstances list.
        ''' </summary>
        Public Shared Function TunnelInstanceResultsTBMequations(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport

            Dim B As New XtraReportBuilder
            Try

                'for each project section
                For Each tunnelinstance In DS.TunnelInstances

                    Dim R1 As DevExpress.XtraReports.UI.XtraReport = TunnelInstanceResults_TBM_Equations(P3, tunnelinstance)
                    If (R1 IsNot Nothing) Then
                        B.addSubreport(0, R1)
                    End If

                Next

                Return B.getReport()

            Catch ex As Exception
                Return Nothing
            End Try


        End Function


        ''' <summary>
        ''' Returns Nothing when the tunnel has no joint results, when its TBM profile tag matches
        ''' no profile in TBMPROFILES, or when an exception is thrown. Otherwise the XML results are
        ''' reported once for each distinct ring index.
        ''' </summary>
        Public Shared Function TunnelInstanceResults_TBM_Equations(ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance) As DevExpress.XtraReports.UI.XtraReport

            Dim B As New XtraReportBuilder

            If T.JointResults.Count = 0 Then Return Nothing

            Try

                ' The profile lookup acts only as a gate here: a missing profile means no TBM
                ' report for this tunnel.
                Dim TBM As TBMprofile = TBMprofile.ReturnFromTag(P3.TunnelData.TBMPROFILES, T.TBM_PROFILE_TAG)
                If TBM Is Nothing Then
                    Return Nothing
                End If

                ' Distinct ring indexes, in first-seen order. The list holds each index once
                ' because of the Contains check.
                Dim RingIndexesForWhichResultsExist As New List(Of Integer)
                For Each JointResult In T.JointResults
                    If Not RingIndexesForWhichResultsExist.Contains(JointResult.RingIndex) Then
                        RingIndexesForWhichResultsExist.Add(JointResult.RingIndex)
                    End If
                Next

                'Report results for joints relevant to the ring template and corresponding rotation

                B.addText(0, "TBM Calculations for tunnel " & T.Name, SECTION_TITLE_FONT)
                ' The counter advances for every joint result, including skipped ones, so the
                ' printed configuration number is the result's 1-based position in JointResults.
                ' For ring indexes 0, 0 and 1, configurations 1 and 3 are printed.
                Dim CounterConfig = 0
                For Each JointResult In T.JointResults

                    CounterConfig = CounterConfig + 1

                    'remove ring index from list, do not report the same thing twice
                    If RingIndexesForWhichResultsExist.Contains(JointResult.RingIndex) Then

                        ' Remove drops the single entry the list holds for that ring index. The
                        ' entry is consumed before the XML checks, so a result without MyXML or
                        ' MyRow prints nothing, not even its headings.
                        RingIndexesForWhichResultsExist.Remove(JointResult.RingIndex)

                        'report for relevant rings only
                        If JointResult.MyXML IsNot Nothing Then
                            If JointResult.MyXML.MyRow IsNot Nothing Then

                                B.addText(0, "Ring configuration: " & CounterConfig, SECTION_TEXT_FONT)
                                ' The ring template is looked up by the result's template tag, not
                                ' by a ring index.
                                B.addText(0, "Uses ring template: " & TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, JointResult.RingTemplate).NAME, SECTION_TEXT_FONT)

                                'Report return
                                B.addSubreport(0, InsertXMLresults(JointResult.MyXML))
                            End If
                        End If

                    End If

                Next

                Return B.getReport()


            Catch ex As Exception
                Return Nothing
            End Try


        End Function


        ''' <summary>
        ''' Collects the gasket seal calculation report of each tunnel instance in the design
        ''' section as a subreport. Tunnels whose report is Nothing add nothing.
        ''' </summary>
        Public Shared Function TunnelInstanceResultsCriticalGasket(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport

            Dim B As New XtraReportBuilder
            Try

                'for each project section
                For Each tunnelinstance In DS.TunnelInstances

                    Dim R1 As DevExpress.XtraReports.UI.XtraReport = TunnelInstanceResults_CriticalGasketResults(P3, tunnelinstance)
                    If (R1 IsNot Nothing) Then
                        B.addSubreport(0, R1)
                    End If

                Next

                Return B.getReport()

            Catch ex As Exception
                Return Nothing
            End Try


        End Function


        ''' <summary>
        ''' Same gates as the TBM report: Nothing for no joint results, for an unknown TBM profile
        ''' tag, or on an exception. Headings and subreports are written per joint result whose ring
        ''' index is still in the list.
        ''' </summary>
        Public Shared Function TunnelInstanceResults_CriticalGasketResults(ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance) As DevExpress.XtraReports.UI.XtraReport

            Dim B As New XtraReportBuilder

            If T.JointResults.Count = 0 Then Return Nothing

            Try

                Dim TBM As TBMprofile = TBMprofile.ReturnFromTag(P3.TunnelData.TBMPROFILES, T.TBM_PROFILE_TAG)
                If TBM Is Nothing Then
                    Return Nothing
                End If

                ' Only joint results that have gasket results add their ring index, and there is
                ' no Contains check, so an index appears once for each such result.
                Dim RingIndexesForWhichResultsExist As New List(Of Integer)
                For Each JointResult In T.JointResults
                    If JointResult.GasketResults.Count > 0 Then
                        RingIndexesForWhichResultsExist.Add(JointResult.RingIndex)
                    End If

                Next

                'Report results for joints relevant to the ring template and corresponding rotation

                B.addText(0, "Gasket Seal Calculations for tunnel " & T.Name, SECTION_TITLE_FONT)
                Dim CounterConfig = 0
                ' Each Remove drops one occurrence. Two results with gasket results on ring 0 give
                ' the list [0, 0], and both are reported. The entry is used up by the first result
                ' with that ring index, whether or not that result itself has gasket results.
                For Each JointResult In T.JointResults

                    CounterConfig = CounterConfig + 1

                    'remove ring index from list, do not report the same thing twice
                    If RingIndexesForWhichResultsExist.Contains(JointResult.RingIndex) Then


                        RingIndexesForWhichResultsExist.Remove(JointResult.RingIndex)

                        ' Headings are printed as soon as the entry is consumed, before any gasket
                        ' XML is checked.
                        B.addText(0, "Ring configuration: " & CounterConfig, SECTION_TEXT_FONT)
                        B.addText(0, "Uses ring template: " & TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, JointResult.RingTemplate).NAME, SECTION_TEXT_FONT)

                        'for each gasket results
                        For Each GR In JointResult.GasketResults

                            ' A gasket result without XML, or without a row, prints nothing for
                            ' its calculation but still has its bursting results walked below.
                            If GR.MyXML IsNot Nothing Then
                                If GR.MyXML.MyRow IsNot Nothing Then

                                    'Report return
                                    B.addText(0, "Gasket calculations: ", SECTION_TEXT_FONT)
                                    B.addSubreport(0, InsertXMLresults(GR.MyXML))
                                End If
                            End If

                            'Gasket bursting
                            For Each BurstRes In GR.BurstRes

                                If BurstRes.MyXML.MyRow IsNot Nothing Then
                                    '   Report return
                                    B.addText(0, "Gasket seal bursting calculations: ", SECTION_TEXT_FONT)
                                    B.addSubreport(0, InsertXMLresults(BurstRes.MyXML))
                                End If
                            Next

                        Next

                    End If

                Next

                Return B.getReport()


            Catch ex As Exception
                Return Nothing
            End Try


        End Function


        ''' <summary>
        ''' Summary table of tunnel results for each stage
        ''' </summary>
        ''' <param name="t">The instance to generate a report for</param>
        ''' <returns></returns>
        Public Shared Function TunnelInstanceGenerateSummaryTableForEachStage(ByRef T As TunnelInstance, ByRef DS As DesignSection) As String(,)

            ' NoS is used as the last stage index. Column 0 holds labels, column 1 units, and
            ' columns 2 to NoS + 2 the stages 0 to NoS. With NoS = 3, NoCol is 5 and stages fill
            ' columns 2 to 5.
            Dim NoS = DS.GetNumberOfStages()
            Dim NoCol = NoS + 2

            ' Visual Basic bounds are inclusive, so the grid has 13 rows (0 to 12) and NoCol + 1
            ' columns.
            Dim TTextA(12, NoCol) As String


            Dim IndexCol = 0
            TTextA(0, IndexCol) = "Stage"
            TTextA(1, IndexCol) = "Mmax"
            TTextA(2, IndexCol) = "Mmin"
            TTextA(3, IndexCol) = "Vmax"
            TTextA(4, IndexCol) = "Pmax"
            TTextA(5, IndexCol) = GREEK_DELTA & ".x"
            TTextA(6, IndexCol) = GREEK_DELTA & ".y"
            TTextA(7, IndexCol) = GREEK_DELTA & ".tot"
            TTextA(8, IndexCol) = "RAT.max"
            TTextA(9, IndexCol) = "RAT.shear"

            TTextA(10, IndexCol) = "Mcap.Ext"
            TTextA(11, IndexCol) = "Mcap.In"
            TTextA(12, IndexCol) = "Vcap"


            IndexCol = IndexCol + 1
            TTextA(0, IndexCol) = "Name"
            ' Moments are labelled per unit length, and shear and axial force as force per unit
            ' length.
            TTextA(1, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(2, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(3, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(4, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(5, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            TTextA(6, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            TTextA(7, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            ' The two ratio rows repeat their label in place of a unit.
            TTextA(8, IndexCol) = "RAT.max"
            TTextA(9, IndexCol) = "RAT.shear"
            TTextA(10, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(11, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(12, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"

            For i = 0 To NoS

                IndexCol = IndexCol + 1

                ' Stage names always come from the first staging set, as in the figure captions
                ' above.
                TTextA(0, IndexCol) = DS.Staging(0).S(i).Name

                Dim Mmax As Double = T.ReturnMaxMoment(i)
                ' Math.Round returns a Double that is stored into the string grid by implicit
                ' conversion. Moment, shear and axial rows use RoundM, deflections use RoundDX,
                ' and ratios use 3 decimals.
                TTextA(1, IndexCol) = Math.Round(Mmax, DS.ProjectInfo.RoundM)
                TTextA(2, IndexCol) = Math.Round(T.ReturnMinMoment(i), DS.ProjectInfo.RoundM)
                TTextA(3, IndexCol) = Math.Round(T.ReturnMaxShear(i), DS.ProjectInfo.RoundM)
                TTextA(4, IndexCol) = Math.Round(T.ReturnMaxAxial(i), DS.ProjectInfo.RoundM)
                TTextA(5, IndexCol) = Math.Round(T.ReturnMaxDX(i), DS.ProjectInfo.RoundDX)
                TTextA(6, IndexCol) = Math.Round(T.ReturnMaxDy(i), DS.ProjectInfo.RoundDX)
                TTextA(7, IndexCol) = Math.Round(T.ReturnMaxDtotal(i), DS.ProjectInfo.RoundDX)
                TTextA(8, IndexCol) = Math.Round(T.ReturnMaxStressCheck(i), 3)
                TTextA(9, IndexCol) = Math.Round(T.ReturnMaxStressCheckShear(i), 3)

                ' Capacity rows default to "N/A" and are filled only when the stage's maximum
                ' moment is nonzero. A stage with Mmax = 0 keeps "N/A" in all three rows.
                TTextA(10, IndexCol) = "N/A"
                TTextA(11, IndexCol) = "N/A"
                TTextA(12, IndexCol) = "N/A"

                If Mmax <> 0 Then
                    TTextA(10, IndexCol) = Math.Round(T.ReturnMinMext(i), DS.ProjectInfo.RoundM)
                    TTextA(11, IndexCol) = Math.Round(T.ReturnMinMint(i), DS.ProjectInfo.RoundM)
                    ' The shear capacity is rounded with RoundF, unlike the shear force row above,
                    ' which uses RoundM.
                    TTextA(12, IndexCol) = Math.Round(T.ReturnMinVcap(i), DS.ProjectInfo.RoundF)
                End If

            Next

            Return TTextA


        End Function


        ''' <summary>
        ''' Summary table of results for all tunnel instances
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function TunnelInstanceGenerateSummaryTableForAllTunnelInstances(ByRef DS As DesignSection) As String(,)

            ' NoTunnels is the last tunnel index. Two tunnels give NoTunnels = 1 and NoCol = 3, so
            ' the tunnels fill columns 2 and 3. With no tunnels, only the label and unit columns
            ' exist.
            Dim NoTunnels = DS.TunnelInstances.Count - 1
            Dim NoCol = NoTunnels + 2

            Dim TTextA(12, NoCol) As String


            Dim IndexCol = 0
            TTextA(0, IndexCol) = "Tunnel"
            TTextA(1, IndexCol) = "Mmax"
            TTextA(2, IndexCol) = "Mmin"
            TTextA(3, IndexCol) = "Vmax"
            TTextA(4, IndexCol) = "Pmax"
            TTextA(5, IndexCol) = GREEK_DELTA & ".x"
            TTextA(6, IndexCol) = GREEK_DELTA & ".y"
            TTextA(7, IndexCol) = GREEK_DELTA & ".tot"
            TTextA(8, IndexCol) = "RAT.max"
            TTextA(9, IndexCol) = "RAT.shear"

            TTextA(10, IndexCol) = "Mcap.Ext"
            TTextA(11, IndexCol) = "Mcap.In"
            TTextA(12, IndexCol) = "Vcap"


            IndexCol = IndexCol + 1
            TTextA(0, IndexCol) = "Name"
            TTextA(1, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(2, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(3, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(4, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(5, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            TTextA(6, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            TTextA(7, IndexCol) = "(" & DS.ProjectInfo.UnitD & ")"
            TTextA(8, IndexCol) = "RAT.max"
            TTextA(9, IndexCol) = "RAT.shear"
            TTextA(10, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(11, IndexCol) = "(" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
            TTextA(12, IndexCol) = "(" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"

            ' Used below as the stage argument for the capacity queries.
            Dim NoS = DS.GetNumberOfStages()

            ' Columns follow the order of DS.TunnelInstances, one column per tunnel.
            For Each T In DS.TunnelInstances


                IndexCol = IndexCol + 1

                TTextA(0, IndexCol) = T.Name

                ' The force, deflection and ratio queries are called without a stage argument,
                ' unlike the per-stage table. The zero test on this value decides whether
                ' capacities are shown.
                Dim Mmax As Double = T.ReturnMaxMoment()
                TTextA(1, IndexCol) = Math.Round(Mmax, DS.ProjectInfo.RoundM)
                TTextA(2, IndexCol) = Math.Round(T.ReturnMinMoment(), DS.ProjectInfo.RoundM)
                TTextA(3, IndexCol) = Math.Round(T.ReturnMaxShear(), DS.ProjectInfo.RoundM)
                TTextA(4, IndexCol) = Math.Round(T.ReturnMaxAxial(), DS.ProjectInfo.RoundM)
                TTextA(5, IndexCol) = Math.Round(T.ReturnMaxDX(), DS.ProjectInfo.RoundDX)
                TTextA(6, IndexCol) = Math.Round(T.ReturnMaxDy(), DS.ProjectInfo.RoundDX)
                TTextA(7, IndexCol) = Math.Round(T.ReturnMaxDtotal(), DS.ProjectInfo.RoundDX)
                TTextA(8, IndexCol) = Math.Round(T.ReturnMaxStressCheck(), 3)
                TTextA(9, IndexCol) = Math.Round(T.ReturnMaxStressCheckShear(), 3)

                TTextA(10, IndexCol) = "N/A"
                TTextA(11, IndexCol) = "N/A"
                TTextA(12, IndexCol) = "N/A"

                If Mmax <> 0 Then
                    ' Capacities are read at stage NoS, the last stage index, and stay "N/A" for a
                    ' tunnel whose maximum moment is zero.
                    TTextA(10, IndexCol) = Math.Round(T.ReturnMinMext(NoS), DS.ProjectInfo.RoundM)
                    TTextA(11, IndexCol) = Math.Round(T.ReturnMinMint(NoS), DS.ProjectInfo.RoundM)
                    TTextA(12, IndexCol) = Math.Round(T.ReturnMinVcap(NoS), DS.ProjectInfo.RoundF)
                End If

            Next

            Return TTextA


        End Function


    End Class

End Module
End Namespace
