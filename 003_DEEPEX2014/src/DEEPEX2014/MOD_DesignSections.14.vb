' Sets the display titles of result data series, draws the legend for a design-section results
' plot, and merges design-section result envelopes into global envelopes.
' ResetResultDataSeriesSettingsLanguage writes English or Italian titles into fixed slots of a
' DataSeriesSettings array. DrawDesignSectionResultLegend reads a draw-flag array indexed by those
' same slots, builds a separate legend-flag array, and passes both to
' MODgraphs.DrawLegendAtXY_Custom. Calculate_MenvelopeGlobal first copies a section's own
' envelopes into its Global fields for one staging index, then widens them with the results of
' every calculated design section in the same link group. Each routine swallows exceptions, so a
' failure leaves its outputs partly updated and no error reaches the caller.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports netDxf

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Overwrites Title and ShortTitle for a fixed set of series slots in MyDS and returns Nothing
    ''' on every path, so the only effect is on the array itself. If MyDS is too short, the
    ''' exception is swallowed after the lower slots have already been renamed.
    ''' </summary>
    Function ResetResultDataSeriesSettingsLanguage(ByRef MyDS As MODgraphs.DataSeriesSettings(), ByRef Lnumber As Integer)
        Try


            Dim i As Integer
            ' Only Lnumber = 1 selects the Italian texts. Every other value, including 0 and
            ' negatives, gives English.
            If Lnumber <> 1 Then
                i = 0
                MyDS(i).Title = "Effective hor. soil pressures"
                MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "h'"
                i = 1
                MyDS(i).Title = "Total vertical soil pressures"
                MyDS(i).ShortTitle = "Soil  " & GREEK_Sigma & "vt"
                i = 2
                MyDS(i).Title = "Effective vertical soil pressures"
                MyDS(i).ShortTitle = "Soil " & GREEK_Sigma & "sv'"
                i = 3
                MyDS(i).Title = "Net total wall pressures (factored)"
                MyDS(i).ShortTitle = "Net hor. WL"
                i = 4
                MyDS(i).Title = "Net Factored Water Pressures"
                MyDS(i).ShortTitle = "Water uNet"
                ' Slot 5 is skipped here, and so are slots 11 to 22 and 25 further down. Those
                ' entries keep whatever titles they already had.
                i = 6
                MyDS(i).Title = "Water Pressures"
                MyDS(i).ShortTitle = "Water u"
                i = 7
                MyDS(i).Title = "Surcharge"
                MyDS(i).ShortTitle = "Sur. q"
                i = 8
                MyDS(i).Title = "Wall Bending"
                MyDS(i).ShortTitle = "Moment"
                i = 9
                MyDS(i).Title = "Wall Shear"
                MyDS(i).ShortTitle = "Shear"
                i = 10
                MyDS(i).Title = "Wall Displacement"
                MyDS(i).ShortTitle = "Wall " & GREEK_DELTA & "x"

                i = 23
                MyDS(i).Title = "Seismic pressures"
                MyDS(i).ShortTitle = "EQ."

                i = 24
                MyDS(i).Title = "Surface Settlement"
                MyDS(i).ShortTitle = "Settlement " & GREEK_DELTA & "z"
                i = 26
                MyDS(i).Title = "Moment capacity"
                MyDS(i).ShortTitle = "Wall Mcap"
                i = 27
                MyDS(i).Title = "Shear capacity"
                MyDS(i).ShortTitle = "Wall Vcap"
                i = 28
                MyDS(i).Title = "Axial wall force (+comp)"
                MyDS(i).ShortTitle = "Axial force (+comp.)"
                i = 29
                MyDS(i).Title = "Hydraulic Gradient"
                MyDS(i).ShortTitle = "iHYD"
                i = 30
                MyDS(i).Title = "Combined wall check ratio"
                MyDS(i).ShortTitle = "Wall comb."
                i = 31
                MyDS(i).Title = "Moment wall check ratio"
                MyDS(i).ShortTitle = "Moment RAT."
                i = 32
                MyDS(i).Title = "Shear wall check ratio"
                MyDS(i).ShortTitle = "Shear RAT."
                i = 33
                MyDS(i).Title = "Ultimate cumulative axial geotech capacity (comp)"
                MyDS(i).ShortTitle = "Cap.geo.ULT (+Comp)"
                i = 34
                MyDS(i).Title = "Design cumulative axial geotech capacity (comp)"
                MyDS(i).ShortTitle = "Cap.geo.DES (+Comp)"
            Else
                ' ITALIAN
                i = 0
                ' The Italian short titles spell the symbols with plain letters ("s", "D"), while
                ' the English branch uses the GREEK_Sigma and GREEK_DELTA constants.
                MyDS(i).Title = "Sforzi efficaci orizzontali"
                MyDS(i).ShortTitle = "Terreno sh'"
                i = 1
                MyDS(i).Title = "Sforzi totali verticali"
                MyDS(i).ShortTitle = "Terreno svt"
                i = 2
                MyDS(i).Title = "Sforzi efficaci verticali"
                MyDS(i).ShortTitle = "Terreno sv'"
                i = 3
                MyDS(i).Title = "Sforzi totali netti (fattorizzati)"
                MyDS(i).ShortTitle = "Netti or. WL"
                i = 4
                MyDS(i).Title = "Pressioni dell'acqua nette fatorrizzate"
                MyDS(i).ShortTitle = "Acqua uNet"
                i = 6
                MyDS(i).Title = "Pressioni dell'acqua"
                MyDS(i).ShortTitle = "Acqua u"
                i = 7
                MyDS(i).Title = "Sovraccarico"
                MyDS(i).ShortTitle = "Sovr. q"
                i = 8
                MyDS(i).Title = "Momenti flettenti"
                MyDS(i).ShortTitle = "Momento"
                i = 9
                MyDS(i).Title = "Azioni taglianti"
                MyDS(i).ShortTitle = "Taglio"
                i = 10
                MyDS(i).Title = "Spostamenti"
                MyDS(i).ShortTitle = "Paratia Dx"
                i = 23
                MyDS(i).Title = "Pressioni sismiche"
                MyDS(i).ShortTitle = "Sisma"
                i = 24
                MyDS(i).Title = "Cedimenti"
                MyDS(i).ShortTitle = "Cedimento Dz"
                i = 26
                MyDS(i).Title = "Momento resistente"
                MyDS(i).ShortTitle = "Paratia Mcap"
                i = 27
                MyDS(i).Title = "Capacita' a taglio"
                MyDS(i).ShortTitle = "Paratia Vcap"
                i = 28
                MyDS(i).Title = "Azione assiale (+comp.)"
                MyDS(i).ShortTitle = "Assiale (+comp.)"

                i = 29
                MyDS(i).Title = "Gradiente idraulico"
                MyDS(i).ShortTitle = "iHYD"

                i = 30
                MyDS(i).Title = "Tasso di sfruttamento combinato"
                MyDS(i).ShortTitle = "Paratia comb."
                i = 31
                MyDS(i).Title = "Tasso di sfruttamento momento"
                MyDS(i).ShortTitle = "Momento RAT."
                i = 32
                MyDS(i).Title = "Tasso di sfruttamento taglio"
                MyDS(i).ShortTitle = "Taglio RAT."
                ' Slots 33 and 34 get the same strings in both language branches.
                i = 33
                MyDS(i).Title = "Ultimate cumulative axial geotech capacity (comp)"
                MyDS(i).ShortTitle = "Cap.geo.ULT (+Comp)"
                i = 34
                MyDS(i).Title = "Design cumulative axial geotech capacity (comp)"
                MyDS(i).ShortTitle = "Cap.geo.DES (+Comp)"

            End If
            ' Nothing is returned whether the function succeeds or fails, so callers cannot tell
            ' from the result whether every slot was written.
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a legend mask from the caller's draw flags DRB and draws a legend only when at least
    ''' one series qualifies. Its position depends on AllignToBottom and DoNotDrawOnRightB. Slots 26
    ''' and 27 of DRB are rewritten here, so the caller sees that change after the call.
    ''' </summary>
    Sub DrawDesignSectionResultLegend(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyWidth As Integer, ByRef DRB() As Boolean, ByRef MyDS() As MODgraphs.DataSeriesSettings, ByRef AllignToBottom As Boolean, ByRef MyFont As Font, ByRef DoNotDrawOnRightB As Boolean, ByRef NL_Analyzed As Boolean, HasWaveLoadsB As Boolean, HasFloodLoadsB As Boolean, ByRef HasHDDresults As Boolean, ByRef HDD As MOD_MicroTunnelHYDcalculator.HYDfractureViewResults)

        ' DR_LEGEND_B has the same upper bound as DRB and starts all False. A series appears in
        ' the legend only if one of the checks below sets its slot.
        Dim nM As Integer = DRB.GetUpperBound(0)
        Dim DR_LEGEND_B(nM) As Boolean, FoundB As Boolean
        Try
            ' DRB must reach at least slot 50. A shorter array throws on a later check, the
            ' exception is swallowed, and no legend is drawn at all.
            If DRB(0) Then
                DR_LEGEND_B(0) = True
                FoundB = True
            End If
            If DRB(1) Then
                DR_LEGEND_B(1) = True
                FoundB = True
            End If
            If DRB(2) Then
                DR_LEGEND_B(2) = True
                FoundB = True
            End If
            If DRB(3) Then
                DR_LEGEND_B(3) = True
                FoundB = True
            End If
            If DRB(4) Then
                DR_LEGEND_B(4) = True
                FoundB = True
            End If
            If DRB(6) Then
                DR_LEGEND_B(6) = True
                FoundB = True
            End If
            If DRB(7) Then
                DR_LEGEND_B(7) = True
                FoundB = True
            End If
            ' Slot 26 is recomputed from scratch. It ends True only when the moment series (8) is
            ' drawn and Show_CapacityM is on, so a stale True from the caller is cleared.
            DRB(26) = False
            If DRB(8) Then
                If Show_CapacityM Then
                    DRB(26) = True

                End If
                DR_LEGEND_B(8) = True
                DR_LEGEND_B(26) = DRB(26)
                FoundB = True
            End If
            ' Same rule for slot 27: True only when the shear series (9) is drawn and
            ' Show_CapacityV is on.
            DRB(27) = False
            If DRB(9) Then
                DR_LEGEND_B(9) = True
                If Show_CapacityV Then
                    DRB(27) = True
                End If
                DR_LEGEND_B(27) = DRB(27)
                FoundB = True
            End If
            If DRB(10) Then
                DR_LEGEND_B(10) = True
                FoundB = True
            End If
            If DRB(23) Then
                DR_LEGEND_B(23) = True
                FoundB = True
            End If
            If DRB(24) Then
                DR_LEGEND_B(24) = True
                FoundB = True
            End If
            ' Slots 33 and 34 are turned on only in the legend mask, never in DRB, and only when
            ' the axial series (28) is drawn and EnablePiles is set.
            If DRB(28) Then
                DR_LEGEND_B(28) = True
                If EnablePiles Then
                    DR_LEGEND_B(33) = True
                End If
                If EnablePiles Then
                    DR_LEGEND_B(34) = True
                End If
                FoundB = True
            End If
            If DRB(35) Then
                DR_LEGEND_B(35) = True
                FoundB = True
            End If

            ' Slots 36 and 37 are listed only when NL_Analyzed is True, even if the caller flagged
            ' them for drawing.
            If DRB(36) And NL_Analyzed Then
                DR_LEGEND_B(36) = True

                FoundB = True
            End If
            If DRB(37) And NL_Analyzed Then
                DR_LEGEND_B(37) = True
                FoundB = True
            End If
            If DRB(29) Then
                DR_LEGEND_B(29) = True
                FoundB = True
            End If

            ' Slots 30 to 32 are listed only when Show_WallRatiosAsDiagrams is on. Otherwise they
            ' stay out of the legend whatever DRB says.
            If Show_WallRatiosAsDiagrams Then
                If DRB(30) Then
                    DR_LEGEND_B(30) = True
                    FoundB = True
                End If
                If DRB(31) Then
                    DR_LEGEND_B(31) = True
                    FoundB = True
                End If
                If DRB(32) Then
                    DR_LEGEND_B(32) = True
                    FoundB = True
                End If
            End If
            If DRB(39) Then
                DR_LEGEND_B(39) = True
                FoundB = True
            End If
            If DRB(40) Then
                DR_LEGEND_B(40) = True
                FoundB = True

            End If

            ' Slots 49 and 50 need both the draw flag and the matching HasWaveLoadsB or
            ' HasFloodLoadsB argument.
            If DRB(49) Then
                If HasWaveLoadsB Then
                    DR_LEGEND_B(49) = True
                    FoundB = True
                End If
            End If
            If DRB(50) Then
                If HasFloodLoadsB Then
                    DR_LEGEND_B(50) = True
                    FoundB = True
                End If
            End If
            ' Each result type returned by HDD.ViewResultTypes maps to legend slot 51 plus that
            ' value. For example, type 2 lights slot 53. A value beyond DRB's upper bound throws,
            ' and the legend is then skipped.
            If HasHDDresults Then
                If HDD.ViewAnyResults Then
                    Dim DRTlist As List(Of Integer) = HDD.ViewResultTypes(True, True)
                    For Each MyIndex In DRTlist
                        DR_LEGEND_B(51 + MyIndex) = True
                    Next

                    ' An empty type list leaves FoundB unchanged, so HDD alone cannot trigger a
                    ' legend without any listed types.
                    If DRTlist.Count > 0 Then
                        FoundB = True
                    End If
                End If
            End If

            ' The default legend anchor is 20 pixels below the top of the plot at Yo.
            Dim iY As Integer = Yo + 20
            ' YincY is two thirds of the font's line height, converted to Integer. For example, a
            ' measured height of 15 gives 10.
            Dim YincY As Integer = g.MeasureString("G", MyFont).Height * 2 / 3

            If FoundB Then
                If AllignToBottom Then

                    ' Bottom alignment moves the anchor to the bottom of the plot area minus
                    ' YincY. For example, Yo=50, ScaleY=2, Ymax-Ymin=100 and YincY=10 give iY = 50
                    ' + 200 - 10 = 240.
                    iY = Yo + MyG.ScaleY * (MyG.Ymax - MyG.Ymin) - YincY
                End If
                ' The default X anchor is 20 pixels inside the right edge (Xo + ScaleX*(Xmax-Xmin)
                ' - 20). With DoNotDrawOnRightB it is 20 pixels inside the left edge instead. The
                ' flag after False is True only in the right-hand case.
                If Not DoNotDrawOnRightB Then
                    MODgraphs.DrawLegendAtXY_Custom(g, Xo, Yo, MyG, MyDS, Xo + MyG.ScaleX * (MyG.Xmax - MyG.Xmin) - 20, iY, DR_LEGEND_B, False, True,
                                                    AllignToBottom, MyFont)

                Else
                    MODgraphs.DrawLegendAtXY_Custom(g, Xo, Yo, MyG, MyDS, Xo + 20, iY, DR_LEGEND_B, False, False, AllignToBottom, MyFont)

                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fills the Global envelope arrays and maxima of Staging(nW) for section DSindex. It starts
    ''' from the section's own envelopes, then takes the element-wise maximum of the P arrays and
    ''' minimum of the N arrays over linked sections. It also updates the section's Mmax, Rmax and
    ''' FSslope from its own results only. Linked sections do not feed those three values.
    ''' </summary>
    Sub Calculate_MenvelopeGlobal(ByRef DSindex As Integer, ByRef DS() As MOD_DesignSectionClass.DesignSection, nW As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim i As Integer, j As Integer, k As Integer, q As Integer
        Dim LinkIndex() As Integer
        Dim NlinkSections As Integer = 1, Len As Integer
        Try


            Len = DS(DSindex).GetNumberOfStages
            ' Sections that are not calculated, or whose first stage of staging 0 is not
            ' calculated, are left untouched. Their Global arrays keep any earlier contents.
            If Not DS(DSindex).IsCalculated Or Not DS(DSindex).Staging(0).S(0).IsCalculated Then Exit Sub
            ' Every Global array is re-dimensioned to the length of MenvP, which discards previous
            ' values. The copy loop below must therefore run before any merging.
            k = DS(DSindex).Staging(nW).Wres.RES.MenvP.GetUpperBound(0)
            ReDim DS(DSindex).Staging(nW).Wres.RES.MenvPglobal(k), DS(DSindex).Staging(nW).Wres.RES.MenvNglobal(k), DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalP(k),
                DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalP(k), DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalN(k), DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalN(k),
                DS(DSindex).Staging(nW).Wres.DXenvPglobal(k), DS(DSindex).Staging(nW).Wres.DXenvNglobal(k)
            ' Mmax and FSslope are reset only for nW = 0, so they accumulate across later calls
            ' with nW > 0. Calling with nW = 0 first gives a fresh result.
            If nW = 0 Then
                DS(DSindex).Mmax = 0
                DS(DSindex).Rmax = 0
                DS(DSindex).FSslope = -1
            End If

            For i = 0 To k
                DS(DSindex).Staging(nW).Wres.RES.MenvPglobal(i) = DS(DSindex).Staging(nW).Wres.RES.MenvP(i)
                DS(DSindex).Staging(nW).Wres.RES.MenvNglobal(i) = DS(DSindex).Staging(nW).Wres.RES.MenvN(i)
                DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalP(i) = DS(DSindex).Staging(nW).Wres.RES.VIenvP(i)
                DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalN(i) = DS(DSindex).Staging(nW).Wres.RES.VIenvN(i)
                DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalP(i) = DS(DSindex).Staging(nW).Wres.RES.VJenvP(i)
                DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalN(i) = DS(DSindex).Staging(nW).Wres.RES.VJenvN(i)
                DS(DSindex).Staging(nW).Wres.DXenvNglobal(i) = DS(DSindex).Staging(nW).Wres.DXenvN(i)
                DS(DSindex).Staging(nW).Wres.DXenvPglobal(i) = DS(DSindex).Staging(nW).Wres.DXenvP(i)
            Next

            DS(DSindex).Staging(nW).Wres.RES.MmaxNglobal = DS(DSindex).Staging(nW).Wres.RES.MmaxN
            DS(DSindex).Staging(nW).Wres.RES.MmaxPglobal = DS(DSindex).Staging(nW).Wres.RES.MmaxP
            ' Mmax keeps the largest absolute moment divided by the staging's S. For example,
            ' MmaxP=240, MmaxN=-300 and S=2 give 120 and 150, so Mmax becomes at least 150.
            DS(DSindex).Mmax = Math.Max(DS(DSindex).Mmax, Math.Abs(DS(DSindex).Staging(nW).Wres.RES.MmaxP / DS(DSindex).Staging(nW).Wres.S))
            DS(DSindex).Mmax = Math.Max(DS(DSindex).Mmax, Math.Abs(DS(DSindex).Staging(nW).Wres.RES.MmaxN / DS(DSindex).Staging(nW).Wres.S))
            DS(DSindex).Staging(nW).Wres.RES.VmaxGlobal = DS(DSindex).Staging(nW).Wres.RES.VmaxP
            DS(DSindex).Staging(nW).Wres.RES.VminGlobal = DS(DSindex).Staging(nW).Wres.RES.VmaxN

            ' FSslope is the smallest FSrot over stages of staging 0 whose slope stability was
            ' calculated, whatever nW is. The value -1 means none was found yet, and it remains -1
            ' if no stage qualifies.
            For i = 0 To DS(DSindex).GetNumberOfStages()
                If Not DS(DSindex).Staging(0).S(i).SlopeStabIsCalculated Then Continue For
                If DS(DSindex).FSslope < 0 Then
                    DS(DSindex).FSslope = DS(DSindex).Staging(0).S(i).SLPcrit.FSrot
                Else
                    DS(DSindex).FSslope = Math.Min(DS(DSindex).FSslope, DS(DSindex).Staging(0).S(i).SLPcrit.FSrot)

                End If
            Next i
            'NOW EVALUATE GLOBAL capacity of piles and walls.
            DS(DSindex).Staging(nW).Wres.RAT_PileTensionGlobal = DS(DSindex).Staging(nW).Wres.RAT_PileTensionENV
            DS(DSindex).Staging(nW).Wres.RAT_PileCompGlobal = DS(DSindex).Staging(nW).Wres.RAT_PileCompENV

            Try
                ' An empty wall element list jumps to label 1 and skips both the initial wall
                ' envelope and the wall part of Mmax.
                If DS(DSindex).WallElements.Count = 0 Then GoTo 1
                DS(DSindex).WallElements(0).SetInitialGlobalEnvelope(DS(DSindex).WallElements)
                k = DS(DSindex).WallElements.Count - 1
                For i = 0 To k
                    ' Each wall element's moments are divided by S of the wall section selected by
                    ' its first WallProperty entry. An exception here ends only this block, and
                    ' support processing still runs.
                    DS(DSindex).Mmax = Math.Max(DS(DSindex).Mmax, Math.Abs(DS(DSindex).WallElements(i).MmaxN / P3.WallSections(DS(DSindex).WallElements(i).WallProperty(0)).S))
                    DS(DSindex).Mmax = Math.Max(DS(DSindex).Mmax, Math.Abs(DS(DSindex).WallElements(i).MmaxP / P3.WallSections(DS(DSindex).WallElements(i).WallProperty(0)).S))
                Next i
            Catch ex As Exception

            End Try
1:

            Try
                ' Rmax is reset to -1 on every call, whatever nW is. It stays -1 when there are no
                ' supports. For example, a support with Rmax=300, Rmin=-450 and S=1.5 gives 200
                ' and 300, so Rmax becomes 300.
                DS(DSindex).Rmax = -1
                If DS(DSindex).Supports.Count = 0 Then GoTo 2
                k = DS(DSindex).Supports.Count - 1
                If k >= 0 Then
                    For i = 0 To k
                        DS(DSindex).Supports(i).StressCheckMaxGlobal = DS(DSindex).Supports(i).StressCheckMax
                        DS(DSindex).Supports(i).StressCheckMaxGEOGlobal = DS(DSindex).Supports(i).StressCheckMaxGEO
                        DS(DSindex).Supports(i).StressCheckMaxSTRGlobal = DS(DSindex).Supports(i).StressCheckMaxSTR
                        DS(DSindex).Supports(i).RmaxGlobal = DS(DSindex).Supports(i).Rmax
                        DS(DSindex).Supports(i).RminGlobal = DS(DSindex).Supports(i).Rmin
                        DS(DSindex).Rmax = Math.Max(DS(DSindex).Rmax, Math.Abs(DS(DSindex).Supports(i).Rmax) / DS(DSindex).Supports(i).S)
                        DS(DSindex).Rmax = Math.Max(DS(DSindex).Rmax, Math.Abs(DS(DSindex).Supports(i).Rmin) / DS(DSindex).Supports(i).S)
                    Next i
                End If

            Catch ex As Exception

            End Try
2:

            Try
                ' Wale beams and soil nails get their initial global envelopes through the first
                ' item, which receives the whole list. An empty list throws on item 0 and is
                ' silently skipped.
                If Not DS(DSindex).WaleBeams Is Nothing Then DS(DSindex).WaleBeams(0).SetInitialGlobalEnvelopes(DS(DSindex).WaleBeams)

            Catch ex As Exception

            End Try
            Try
                If Not DS(DSindex).SoilNails Is Nothing Then DS(DSindex).SoilNails(0).SetInitialGlobalEnvelopes(DS(DSindex).SoilNails)

            Catch ex As Exception

            End Try

            ' A linked section gathers the other calculated sections with the same LinkIndex, plus
            ' the link target itself. For example, if sections 2 and 3 link to 0, then DSindex=2
            ' collects {0, 3}.
            j = -1
            If DS(DSindex).LinkToDesignSection Then
                j = DS(DSindex).LinkIndex
                k = -1
                For i = 0 To DS.GetUpperBound(0)
                    If Not DS(i).IsCalculated Or Not DS(i).Staging(0).S(0).IsCalculated Then Continue For
                    If i <> DSindex Then
                        If DS(i).LinkToDesignSection Then
                            If DS(i).LinkIndex = j Then
                                k += 1
                                ReDim Preserve LinkIndex(k)
                                LinkIndex(k) = i
                            End If
                        Else
                            If i = j Then
                                k += 1
                                ReDim Preserve LinkIndex(k)
                                LinkIndex(k) = i
                            End If
                        End If
                    End If

                Next i
            Else
                ' A section that is not linked gathers the calculated sections whose LinkIndex
                ' points to it. In the example above, DSindex=0 collects {2, 3}, so each group
                ' member can end up with the same merged envelope.
                k = -1

                For i = 0 To DS.GetUpperBound(0)
                    If Not DS(i).IsCalculated Or Not DS(i).Staging(0).S(0).IsCalculated Then Continue For

                    If i = DSindex Then Continue For
                    If DS(i).LinkToDesignSection And DS(i).LinkIndex = DSindex Then
                        k += 1
                        ReDim Preserve LinkIndex(k)
                        LinkIndex(k) = i
                    End If

                Next i


            End If
            ' LinkIndex stays Nothing when no partner was found. k is then still -1 from the
            ' search, and the method exits with only this section's own values.
            If Not LinkIndex Is Nothing Then k = LinkIndex.GetUpperBound(0)

            If k < 0 Then Exit Sub

            ' Each partner q is merged using its own Staging(nW), so partners are expected to have
            ' the same staging index.
            For j = 0 To k
                q = LinkIndex(j)
                ' Points are matched by array position only, up to the shorter array. For example,
                ' upper bounds 40 and 35 merge points 0 to 35, and points 36 to 40 keep this
                ' section's values.
                Len = Math.Min(DS(DSindex).Staging(nW).Wres.RES.MenvP.GetUpperBound(0), DS(q).Staging(nW).Wres.RES.MenvP.GetUpperBound(0))
                For i = 0 To Len
                    ' The positive envelopes take the larger value and the negative ones the
                    ' smaller. For example, a MenvPglobal of 120 against a partner MenvP of 150
                    ' becomes 150, and a MenvNglobal of -80 against -60 stays -80.
                    DS(DSindex).Staging(nW).Wres.RES.MenvPglobal(i) = Math.Max(DS(DSindex).Staging(nW).Wres.RES.MenvPglobal(i), DS(q).Staging(nW).Wres.RES.MenvP(i))
                    DS(DSindex).Staging(nW).Wres.RES.MenvNglobal(i) = Math.Min(DS(DSindex).Staging(nW).Wres.RES.MenvNglobal(i), DS(q).Staging(nW).Wres.RES.MenvN(i))
                    DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalP(i) = Math.Max(DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalP(i), DS(q).Staging(nW).Wres.RES.VIenvP(i))
                    DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalN(i) = Math.Min(DS(DSindex).Staging(nW).Wres.RES.VIenvGlobalN(i), DS(q).Staging(nW).Wres.RES.VIenvN(i))
                    DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalP(i) = Math.Max(DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalP(i), DS(q).Staging(nW).Wres.RES.VJenvP(i))
                    DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalN(i) = Math.Min(DS(DSindex).Staging(nW).Wres.RES.VJenvGlobalN(i), DS(q).Staging(nW).Wres.RES.VJenvN(i))
                    DS(DSindex).Staging(nW).Wres.DXenvNglobal(i) = Math.Min(DS(DSindex).Staging(nW).Wres.DXenvNglobal(i), DS(q).Staging(nW).Wres.DXenvN(i))
                    DS(DSindex).Staging(nW).Wres.DXenvPglobal(i) = Math.Max(DS(DSindex).Staging(nW).Wres.DXenvPglobal(i), DS(q).Staging(nW).Wres.DXenvP(i))
                Next i
                ' The scalar extremes follow the same rule: the minimum for the N or negative
                ' side, the maximum for P, Vmax and the pile ratios.
                DS(DSindex).Staging(nW).Wres.RES.MmaxNglobal = Math.Min(DS(DSindex).Staging(nW).Wres.RES.MmaxNglobal, DS(q).Staging(nW).Wres.RES.MmaxN)
                DS(DSindex).Staging(nW).Wres.RES.MmaxPglobal = Math.Max(DS(DSindex).Staging(nW).Wres.RES.MmaxPglobal, DS(q).Staging(nW).Wres.RES.MmaxP)
                DS(DSindex).Staging(nW).Wres.RES.VmaxGlobal = Math.Max(DS(DSindex).Staging(nW).Wres.RES.VmaxGlobal, DS(q).Staging(nW).Wres.RES.VmaxP)
                DS(DSindex).Staging(nW).Wres.RES.VminGlobal = Math.Min(DS(DSindex).Staging(nW).Wres.RES.VminGlobal, DS(q).Staging(nW).Wres.RES.VmaxN)
                'NEW
                DS(DSindex).Staging(nW).Wres.RAT_PileTensionGlobal = Math.Max(DS(DSindex).Staging(nW).Wres.RAT_PileTensionGlobal, DS(q).Staging(nW).Wres.RAT_PileTensionENV)
                DS(DSindex).Staging(nW).Wres.RAT_PileCompGlobal = Math.Max(DS(DSindex).Staging(nW).Wres.RAT_PileCompGlobal, DS(q).Staging(nW).Wres.RAT_PileCompENV)

                ' Supports are paired by list position up to the shorter list. A partner with
                ' fewer supports leaves the extra supports here at their own values.
                Try

                    Len = Math.Min(DS(DSindex).Supports.Count - 1, DS(q).Supports.Count - 1)
                    If Len >= 0 Then

                        For i = 0 To Len
                            DS(DSindex).Supports(i).StressCheckMaxGlobal = Math.Max(DS(DSindex).Supports(i).StressCheckMaxGlobal, DS(q).Supports(i).StressCheckMax)
                            DS(DSindex).Supports(i).StressCheckMaxGEOGlobal = Math.Max(DS(DSindex).Supports(i).StressCheckMaxGEOGlobal, DS(q).Supports(i).StressCheckMaxGEO)
                            DS(DSindex).Supports(i).StressCheckMaxSTRGlobal = Math.Max(DS(DSindex).Supports(i).StressCheckMaxSTRGlobal, DS(q).Supports(i).StressCheckMaxSTR)
                            DS(DSindex).Supports(i).RmaxGlobal = Math.Max(DS(DSindex).Supports(i).RmaxGlobal, DS(q).Supports(i).Rmax)
                            DS(DSindex).Supports(i).RminGlobal = Math.Min(DS(DSindex).Supports(i).RminGlobal, DS(q).Supports(i).Rmin)

                        Next i
                    End If
                Catch ex As Exception

                End Try
                ' Each component type is merged in its own Try, so a failure for one type does not
                ' stop the others. The merge is done by a method on the first item, called with
                ' both full lists.
                Try
                    If Not DS(DSindex).WaleBeams Is Nothing Then
                        DS(DSindex).WaleBeams(0).SetGlobalEnvelope(DS(DSindex).WaleBeams, DS(q).WaleBeams)
                    End If
                Catch ex As Exception

                End Try

                Try
                    If Not DS(DSindex).WallElements Is Nothing Then
                        DS(DSindex).WallElements(0).SetGlobalEnvelope(DS(DSindex).WallElements, DS(q).WallElements)
                    End If
                Catch ex As Exception

                End Try
                Try
                    If DS(DSindex).SoilNails.Count > 0 Then
                        DS(DSindex).SoilNails(0).SetGlobalEnvelope(DS(DSindex).SoilNails, DS(q).SoilNails)
                    End If
                Catch ex As Exception

                End Try
                Try
                    If DS(DSindex).SoilNailFacings.Count > 0 Then
                        DS(DSindex).SoilNailFacings(0).SetGlobalEnvelope(DS(DSindex).SoilNailFacings, DS(q).SoilNailFacings)
                    End If
                Catch ex As Exception

                End Try
                ' Heel blocks are merged through a shared method on HeelBlock rather than through
                ' the first list item.
                Try
                    If DS(DSindex).HeelBlocks.Count > 0 Then
                        MOD_HeelBlocks.HeelBlock.SetGlobalEnvelope(DS(DSindex).HeelBlocks, DS(q).HeelBlocks)
                    End If
                Catch ex As Exception

                End Try


            Next j

        Catch ex As Exception

        End Try

    End Sub
End Module
End Namespace
