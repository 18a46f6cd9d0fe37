' Builds tunnel ring templates: ordered lists of positioned segments, each with a centre angle
' (THETA_REF) and an angular span, tied to section definitions in the shared list SG by tag. The
' plain layout puts a counter segment, a run of main segments, a second counter and a key at 360
' around the circle. The tapered variants then give each segment a width that varies with the sine
' or cosine of its angle. For each segment they reuse a matching section from SG or append a new
' one. Each builder ends by resolving every segment's SectionIndex from its tag, so indices agree
' with SG after any additions. The QuickTapper overloads choose sections by category, make sure
' panels exist, and fill in size and bolt data.
Namespace DEEPEX2014
Partial Module MOD_SegmentalLining


    Partial Public Class SegmentalRingGenerator


        ''' <summary>
        ''' Lays out a ring with one key, two counters and as many main segments as fit in the
        ''' remaining angle, taking each segment's span from the section found for its tag in SG.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCounters(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef KEY_TAG As String, ByRef MAIN_TAG As String, ByRef COUNTER_TAG As String, ByRef COUNTER_TAG_END As String) As TunnelRingTemplate
            Dim ring As New TunnelRingTemplate(True)

            Dim keyG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, KEY_TAG)
            Dim mainG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, MAIN_TAG)
            Dim counterG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG)
            Dim counterGend As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG_END)


            Dim theta_key As Double = keyG.THETA_DEG
            Dim segnum As Integer = 2
            Dim theta_counter As Double = counterG.THETA_DEG
            Dim theta_counterEND As Double = counterGend.THETA_DEG

            Dim theta_segment As Double = mainG.THETA_DEG
            Dim segsTotal As Double = keyG.THETA_DEG
            ' The angle left for main segments. For example a key of 22.5 and two counters of 67.5
            ' leave 360 - 67.5 - 67.5 - 22.5 = 202.5.
            Dim theta_rem As Double = 360 - theta_counter - theta_counterEND - theta_key
            ' Assigning a Double to an Integer rounds to the nearest whole number, with ties going
            ' to the even one. 202.5 / 67.5 gives exactly 3, but a remainder that is not a whole
            ' multiple makes the main segments overshoot or fall short of the gap.
            Dim mainSegnum As Integer = theta_rem / theta_segment

            ' The first counter starts right after the key's half-span, which sits on the 0/360
            ' mark. With a key of 22.5 and a counter of 67.5 its centre is 11.25 + 33.75 = 45, so
            ' it spans 11.25 to 78.75.
            Dim RefTheta As Double = segsTotal / 2 + theta_counter / 2

            Dim segCounter As New SegmentalLiningPositioned(True)

            segCounter.IsReversed = False
            segCounter.SectionTag = counterG.TAG

            segCounter.THETA_REF = RefTheta
            segCounter.THETA = theta_counter
            segCounter.NAME = "B1"
            ring.SEGS.Add(segCounter)

            ' RefTheta now marks the counter's far edge, 78.75 in the example, and each later
            ' segment is placed from there.
            RefTheta = RefTheta + theta_counter / 2


            If mainSegnum > 0 Then
                ' Each main segment moves half a span to its centre and half a span on to its far
                ' edge. With spans of 67.5 the centres fall at 112.5, 180 and 247.5, ending at
                ' 281.25.
                For I As Integer = 1 To mainSegnum


                    Dim segMain As New SegmentalLiningPositioned(True)
                    RefTheta += theta_segment / 2
                    segMain.THETA_REF = RefTheta
                    segMain.THETA = mainG.THETA_DEG
                    segMain.NAME = "A" & I
                    segMain.SectionTag = mainG.TAG
                    RefTheta += theta_segment / 2

                    ring.SEGS.Add(segMain)
                Next
            End If

            ''''End counter

            Dim segCounterEND As New SegmentalLiningPositioned(True)
            ' With the example numbers the end counter is centred at 281.25 + 33.75 = 315 and ends
            ' at 348.75, which is where the key's half-span begins.
            RefTheta += theta_counterEND / 2
            segCounterEND.SectionTag = counterGend.TAG

            segCounterEND.THETA_REF = RefTheta
            segCounterEND.THETA = theta_counterEND

            segCounterEND.NAME = "B2"
            segCounterEND.IsReversed = False
            ring.SEGS.Add(segCounterEND)

            Dim segKEY As New SegmentalLiningPositioned(True)
            ' The key is centred on 360 rather than placed after the end counter, so its span
            ' straddles 0/360. This only closes the ring when the rounded main count fills the gap
            ' exactly.
            RefTheta = 360
            segKEY.SectionTag = keyG.TAG

            segKEY.THETA_REF = RefTheta
            segKEY.THETA = theta_key

            segKEY.NAME = "C1"
            segKEY.IsReversed = False
            ring.SEGS.Add(segKEY)
            ' Resolved only after all segments are added, so SectionIndex is the position of the
            ' tag's section in SG at the moment of return.
            For Each S As SegmentalLiningPositioned In ring.SEGS
                S.SectionIndex = SegmentalLining.ReturnIndexFromTag(SG, S.SectionTag)
            Next
            Return ring
        End Function
        ''' <summary>
        ''' Picks sections from SG by category and shape match for the given diameter, width and
        ''' thickness. It builds a tapered key-and-counters ring when all the needed kinds are
        ''' present, and otherwise a ring of one section type. It then sets the ring's D, T and
        ''' Length.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCountersQuickTapper(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef Tdx As Double, ByRef WidthDX As Double, ByRef MyI As ProjectInformation, ByRef TAPERtotalDX As Double, TaperType As Integer) As TunnelRingTemplate

            Dim MEX As List(Of Integer)
            Dim MEX_T As List(Of Integer)
            Dim MEX_Tapper1 As List(Of Integer)
            Dim MEX_Tapper2 As List(Of Integer)
            ' The first index of each match list is the one used below. MEX_T supplies the counter
            ' tag in both branches.
            MEX = SegmentalLining.MatchBasedOnCategoryAndShape(D, 1, 1, SG, 0, WidthDX, Tdx)
            MEX_T = SegmentalLining.MatchBasedOnCategoryAndShape(D, 0, 0, SG, 0, WidthDX, Tdx)
            MEX_Tapper1 = SegmentalLining.MatchBasedOnCategoryAndShape(D, 2, 1, SG, 0, WidthDX, Tdx)
            MEX_Tapper2 = SegmentalLining.MatchBasedOnCategoryAndShape(D, 3, 1, SG, 0, WidthDX, Tdx)

            ' Without an MEX_T match neither layout has a section to use, so the caller gets
            ' Nothing.
            If MEX_T.Count = 0 Then
                Return Nothing
            End If

            Dim MAIN_TAG As String = ""
            Dim COUNTER_TAG As String = SG(MEX_T(0)).TAG
            Dim COUNTER_TAG_END As String = ""
            Dim KEY_TAG As String = ""
            Dim NewTapperTunnbelTemplate As TunnelRingTemplate

            If MEX.Count > 0 And MEX_Tapper1.Count > 0 And MEX_Tapper2.Count > 0 Then

                MAIN_TAG = SG(MEX(0)).TAG
                COUNTER_TAG_END = SG(MEX_Tapper1(0)).TAG
                KEY_TAG = SG(MEX_Tapper2(0)).TAG

                ' Arguments are positional. The callee's KEY_TAG parameter receives MAIN_TAG, its
                ' MAIN_TAG receives COUNTER_TAG, its COUNTER_TAG receives COUNTER_TAG_END, and its
                ' COUNTER_TAG_END receives KEY_TAG.
                NewTapperTunnbelTemplate = GenerateStartRingRectWithOneKeyTwoCountersWithOveralTaperAndSections(SG, D, MyI, MAIN_TAG, COUNTER_TAG, COUNTER_TAG_END, TAPERtotalDX, KEY_TAG, TaperType)
                NewTapperTunnbelTemplate.D = D
                NewTapperTunnbelTemplate.T = Tdx
                NewTapperTunnbelTemplate.Length = WidthDX
                ' A negative WidthDX means no width was requested, so the length comes from the
                ' matched counter section's width.
                If WidthDX < 0 Then
                    NewTapperTunnbelTemplate.Length = SG(MEX_T(0)).width
                End If
                ' Length is scaled by ConvDX and rounded to 4 decimals. For example a width of 1.5
                ' with a ConvDX of 1 stays 1.5.
                NewTapperTunnbelTemplate.Length = Math.Round(NewTapperTunnbelTemplate.Length * MyI.ConvDX, 4)
            Else
                ' Fallback when a main, end-counter or key match is missing: the whole ring is
                ' built from the counter section alone.
                NewTapperTunnbelTemplate = GenerateStartRingRectWithOnlyOneSection(SG, D, COUNTER_TAG)
                NewTapperTunnbelTemplate.D = D
                NewTapperTunnbelTemplate.T = Tdx
                NewTapperTunnbelTemplate.Length = WidthDX
                If WidthDX < 0 Then
                    NewTapperTunnbelTemplate.Length = SG(MEX_T(0)).width
                End If
                NewTapperTunnbelTemplate.Length = Math.Round(NewTapperTunnbelTemplate.Length * MyI.ConvDX, 4)
            End If


            Return NewTapperTunnbelTemplate
        End Function
        ''' <summary>
        ''' Convenience overload that fills in default taper, width and bolt diameter for the unit
        ''' system. It first generates ring panels into TunnelData when none with this radius yields
        ''' a full set of section matches, then builds the ring through the width overload and
        ''' attaches a bolt.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCountersQuickTapper(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef Tdx As Double, ByRef MyI As ProjectInformation, ByRef TunnelData As TunnelSegmentSectionHolder, ByRef MyBOLTS As List(Of Bolt)) As TunnelRingTemplate


            ' Defaults for the metric case. LDxDefault is scaled by ConvLD and is later used as
            ' the width to match sections against.
            Dim TAPERtotalDX As Double = 0.4
            Dim TaperType As Integer = 1
            Dim LDxDefault As Double = 1.4 * MyI.ConvLD
            Dim prefBdia = 1 * 2.54
            ' UnitSystem 1 replaces all three defaults with fixed values, and those are not
            ' scaled.
            If MyI.UnitSystem = 1 Then
                TAPERtotalDX = 12
                LDxDefault = 54
                prefBdia = 1
            End If

            Dim FOUND As Boolean = False
            If TunnelData.PANELS.Count = 0 Then

            Else
                For I = 0 To TunnelData.PANELS.Count - 1
                    ' Radii are compared after rounding both to 3 decimals. Only the first panel
                    ' whose radius equals D/2 is checked, because the loop exits after it whether
                    ' or not the matches succeed.
                    If Math.Round(TunnelData.PANELS(I).r, 3) = Math.Round(0.5 * D, 3) Then
                        Dim MEX As List(Of Integer)
                        Dim MEX_T As List(Of Integer)
                        Dim MEX_Tapper1 As List(Of Integer)
                        Dim MEX_Tapper2 As List(Of Integer)
                        MEX = SegmentalLining.MatchBasedOnCategoryAndShape(D, 1, 1, SG, 0, LDxDefault, Tdx)
                        MEX_T = SegmentalLining.MatchBasedOnCategoryAndShape(D, 0, 0, SG, 0, LDxDefault, Tdx)
                        MEX_Tapper1 = SegmentalLining.MatchBasedOnCategoryAndShape(D, 2, 1, SG, 0, LDxDefault, Tdx)
                        MEX_Tapper2 = SegmentalLining.MatchBasedOnCategoryAndShape(D, 3, 1, SG, 0, LDxDefault, Tdx)
                        ' FOUND needs main, end-counter and key matches. The counter match MEX_T
                        ' is computed but plays no part in this test.
                        If MEX.Count > 0 And MEX_Tapper1.Count > 0 And MEX_Tapper2.Count > 0 Then
                            FOUND = True
                        End If
                        Exit For
                    End If
                Next
            End If
            ' Reached when there are no panels, no panel of this radius, or an incomplete match
            ' set. New rings and joints are generated with a 67.5 degree main angle and appended
            ' to TunnelData.PANELS.
            If Not FOUND Then
                Dim Theta As Double = 67.5
                ' Generation reads Project3D.GeneralInfo, not the MyI passed in. An empty result
                ' ends the call with Nothing.
                Dim NEWTP = GenerateSegmentalRingsAndJoints(TunnelData, 0, D, Tdx, Project3D.GeneralInfo, Theta, LDxDefault)
                If NEWTP.Count = 0 Then Return Nothing
                TunnelData.PANELS.AddRange(NEWTP)
            End If

            ' The default width is passed as WidthDX, so this path never takes the section-width
            ' fallback for Length.
            Dim NewTapperTunnbelTemplate As TunnelRingTemplate = GenerateStartRingRectWithOneKeyTwoCountersQuickTapper(SG, D, Tdx, LDxDefault, MyI, TAPERtotalDX, TaperType)
            If NewTapperTunnbelTemplate Is Nothing Then Return Nothing

            For Each B As Bolt In MyBOLTS
                ' Diameters are compared after rounding to RoundDX. The first bolt that matches is
                ' cloned onto the ring. If none matches, MyBolt keeps whatever the new template
                ' already held.
                If Math.Round(B.Diam, MyI.RoundDX) = Math.Round(prefBdia, MyI.RoundDX) Then
                    NewTapperTunnbelTemplate.MyBolt = B.Clone
                    Exit For
                End If
            Next
            NewTapperTunnbelTemplate.BoltAngleDEG = 30
            ' A tag is only drawn when the template has none, so any tag it already carries is
            ' kept.
            If NewTapperTunnbelTemplate.TAG = "" Then NewTapperTunnbelTemplate.TAG = TunnelRingTemplate.GetNextTag
            Return NewTapperTunnbelTemplate
        End Function
        ''' <summary>
        ''' Builds the same key-and-counters layout with the suffixed names BLT, ATn, BRT and C1T.
        ''' It then gives each segment a width that varies with the sine of its angle, storing start
        ''' and end taper offsets. Each segment is mapped to an existing matching section in SG, or
        ''' to a new one appended to SG.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCountersWithOveralTaperAndSections(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef MyI As ProjectInformation, ByRef KEY_TAG As String, ByRef MAIN_TAG As String, ByRef COUNTER_TAG As String, ByRef TaperTotalDX As Double, ByRef COUNTER_TAG_END As String, ByRef TAPERTYPE As Integer) As TunnelRingTemplate
            Dim ring As New TunnelRingTemplate(True)

            Dim keyG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, KEY_TAG)
            Dim mainG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, MAIN_TAG)
            Dim counterG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG)
            Dim counterGend As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG_END)


            Dim theta_key As Double = keyG.THETA_DEG
            Dim segnum As Integer = 2
            Dim theta_counter As Double = counterG.THETA_DEG
            Dim theta_counterEND As Double = counterGend.THETA_DEG

            Dim theta_segment As Double = mainG.THETA_DEG
            Dim segsTotal As Double = keyG.THETA_DEG
            Dim theta_rem As Double = 360 - theta_counter - theta_counterEND - theta_key
            Dim mainSegnum As Integer = theta_rem / theta_segment

            Dim RefTheta As Double = segsTotal / 2 + theta_counter / 2

            Dim segCounter As New SegmentalLiningPositioned(True)

            segCounter.IsReversed = False
            segCounter.SectionTag = counterG.TAG

            segCounter.THETA_REF = RefTheta
            segCounter.THETA = theta_counter
            segCounter.NAME = "BLT"
            ring.SEGS.Add(segCounter)

            RefTheta = RefTheta + theta_counter / 2


            If mainSegnum > 0 Then
                For I As Integer = 1 To mainSegnum


                    Dim segMain As New SegmentalLiningPositioned(True)
                    RefTheta += theta_segment / 2
                    segMain.THETA_REF = RefTheta
                    segMain.THETA = mainG.THETA_DEG
                    segMain.NAME = "AT" & I
                    segMain.SectionTag = mainG.TAG
                    RefTheta += theta_segment / 2

                    ring.SEGS.Add(segMain)
                Next
            End If

            ''''End counter

            Dim segCounterMirror As New SegmentalLiningPositioned(True)
            RefTheta += theta_counterEND / 2
            segCounterMirror.SectionTag = counterGend.TAG

            segCounterMirror.THETA_REF = RefTheta
            segCounterMirror.THETA = theta_counterEND

            segCounterMirror.NAME = "BRT"
            segCounterMirror.IsReversed = False
            ring.SEGS.Add(segCounterMirror)

            Dim segKEY As New SegmentalLiningPositioned(True)
            segKEY.SectionTag = keyG.TAG

            RefTheta = 360
            segKEY.THETA_REF = RefTheta
            segKEY.THETA = theta_key

            segKEY.NAME = "C1T"
            segKEY.IsReversed = False
            ring.SEGS.Add(segKEY)

            ' R is half the ring diameter in ConvDX units, and every segment's width starts from
            ' the key section's width. The taper term finalTaperSpread * vert / R reduces to
            ' finalTaperSpread * cos(angle + 90), which is -finalTaperSpread * sin(angle).
            Dim finalTaperSpread As Double = TaperTotalDX
            Dim RingD As Double = D * MyI.ConvDX
            Dim R = RingD / 2
            Dim remainW = keyG.width
            For Each Secs As SegmentalLiningPositioned In ring.SEGS
                Dim theta As Double = RAD(Secs.THETA1 + 90)
                Dim theta_Segs As Double = RAD(Secs.THETA_REF + 90)
                Dim theta2 As Double = RAD(Secs.THETA2 + 90)
                Dim vert As Double = R * Math.Cos(theta)
                Dim vertSeg As Double = R * Math.Cos(theta_Segs)
                Dim vert2 As Double = R * Math.Cos(theta2)

                ' Widths are evaluated at the segment's two edges (THETA1, THETA2) and at its
                ' centre. Take a width of 1.4, a spread of 0.4 and the counter from 11.25 to
                ' 78.75: DY is about 1.322, DY2 about 1.008, and the centre width about 1.117.
                Dim DY As Double = remainW + (finalTaperSpread * vert / R)
                Dim DY2 As Double = remainW + (finalTaperSpread * vert2 / R)
                Dim newremainW As Double = remainW + (finalTaperSpread * vertSeg / R)

                Dim newSEC As New SegmentalLining(False)
                newSEC = SegmentalLining.ReturnFromTag(SG, Secs.SectionTag).Clone(True)
                newSEC.TAPER_CIRCUMFERANCE_TYPE = TAPERTYPE
                ' Each offset is half the edge's difference from the centre width, rounded to one
                ' more decimal than RoundDX. In the example taperLongStart is about 0.102 and
                ' taperLongEnd about -0.055.
                Dim taperLongStart As Double = Math.Round((DY - newremainW) / 2, MyI.RoundDX + 1)
                Dim taperLongEnd As Double = Math.Round((DY2 - newremainW) / 2, MyI.RoundDX + 1)
                newSEC.taperLongStart = taperLongStart
                newSEC.taperLongEnd = taperLongEnd
                newSEC.width = newremainW
                newSEC.CenterOffsetFromStart = newremainW / 2
                Dim ISREV As Boolean = False
                ' The candidate is compared against every section in SG, including those appended
                ' for earlier segments in this loop. ISREV comes back set when the match is used
                ' reversed.
                Dim INDEX As Integer = SegmentalLining.FindMatchingSectionForTapers(newSEC, SG, ISREV)
                If INDEX >= 0 Then
                    Secs.SectionTag = SG(INDEX).TAG
                    Secs.SectionIndex = INDEX
                    Secs.IsReversed = ISREV
                Else
                    ' In VB the + binds tighter than &, so SG.Count + 2 is summed before it is
                    ' appended. With 10 sections the name gains " TAPPERED12".
                    newSEC.Name &= " TAPPERED" & SG.Count + 2
                    newSEC.TAG = SegmentalLining.GetNextTag

                    SG.Add(newSEC)
                    Secs.SectionTag = newSEC.TAG
                    Secs.SectionIndex = SG.Count - 1
                    Secs.IsReversed = False
                End If
            Next
            ' This pass looks each tag up again in the final SG and overwrites the indices set in
            ' the loop above.
            For Each S As SegmentalLiningPositioned In ring.SEGS
                S.SectionIndex = SegmentalLining.ReturnIndexFromTag(SG, S.SectionTag)
            Next
            Return ring
        End Function
        ''' <summary>
        ''' Fills the whole circle with copies of one section, as many as fit in 360 degrees after
        ''' rounding.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOnlyOneSection(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef MAIN_TAG As String) As TunnelRingTemplate
            Dim ring As New TunnelRingTemplate(True)

            Dim mainG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, MAIN_TAG)


            Dim theta_segment As Double = mainG.THETA_DEG
            Dim theta_rem As Double = 360
            ' The count is rounded to the nearest whole number, with ties to even. 360 / 60 gives
            ' 6, 360 / 50 gives 7 (covering 350), and 360 / 80 = 4.5 gives 4.
            Dim mainSegnum As Integer = theta_rem / theta_segment
            Dim RefTheta As Double

            ' RefTheta is advanced another half-span before the first segment, so centres start at
            ' one full span. With 60 the centres are 60, 120, ..., 360.
            RefTheta = theta_segment / 2

            If mainSegnum > 0 Then
                For I As Integer = 1 To mainSegnum


                    Dim segMain As New SegmentalLiningPositioned(True)
                    RefTheta += theta_segment / 2
                    segMain.THETA_REF = RefTheta
                    segMain.THETA = mainG.THETA_DEG
                    segMain.NAME = "A" & I
                    segMain.SectionTag = mainG.TAG
                    ring.SEGS.Add(segMain)
                    RefTheta += theta_segment / 2
                Next
            End If

            Dim N As Integer = ring.SEGS.Count - 1
            ' This tests the span, not the centre, so it only changes a last segment that covers
            ' 360 or more, such as a single full-circle section, whose span becomes 0. If no
            ' segment was added, N is -1 and there is no element to read.
            If ring.SEGS(N).THETA >= 360 Then
                ring.SEGS(N).THETA -= 360
            End If
            For Each S As SegmentalLiningPositioned In ring.SEGS
                S.SectionIndex = SegmentalLining.ReturnIndexFromTag(SG, S.SectionTag)
            Next
            Return ring
        End Function

        ''' <summary>
        ''' Vertical-taper version of the key-and-counters ring. Sections missing from SG are
        ''' generated with default angles, and widths vary with the cosine of angle so the two sides
        ''' of the ring differ by the full taper. New sections are appended to SG with a name that
        ''' shows whether the section is uniformly tapered.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCountersWithVerticalTaperAndSections(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef MyI As ProjectInformation, ByRef TRINGDX As Double, ByRef KEY_TAG As String, ByRef MAIN_TAG As String, ByRef COUNTER_TAG As String, ByRef TaperTotalDX As Double, ByRef COUNTER_TAG_END As String, ByRef TAPERTYPE As Integer, Optional Ldx As Double = -1) As TunnelRingTemplate
            Dim ring As New TunnelRingTemplate(True)
            Dim Theta As Double = 67.5

            Dim keyG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, KEY_TAG)
            ' Generated sections are not added to SG. They are reached only through SG2 below, and
            ' become part of SG only if a tapered copy is appended.
            If keyG Is Nothing Then
                keyG = GenerateKeySegmentQuick(D, TRINGDX, MyI, 22.5, Ldx)

            End If
            Dim mainG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, MAIN_TAG)
            If mainG Is Nothing Then
                mainG = GeneraterMainSegmentQuick(D, TRINGDX, MyI, Theta, Ldx)
            End If
            Dim counterG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG)
            If counterG Is Nothing Then
                ' Both generated counters take the key's taperOffsetRight, so the key must be
                ' resolved first.
                counterG = GenerateCounterSegmentOneSide(D, TRINGDX, MyI, Theta, keyG.taperOffsetRight, Ldx)
            End If
            Dim counterGend As SegmentalLining = SegmentalLining.ReturnFromTag(SG, COUNTER_TAG_END)
            If counterGend Is Nothing Then
                counterGend = GenerateCounterSegmentOneSideMirror(D, TRINGDX, MyI, Theta, keyG.taperOffsetRight, Ldx)
            End If


            Dim theta_key As Double = keyG.THETA_DEG
            Dim segnum As Integer = 2
            Dim theta_counter As Double = counterG.THETA_DEG
            Dim theta_counterEND As Double = counterGend.THETA_DEG

            Dim theta_segment As Double = mainG.THETA_DEG
            Dim segsTotal As Double = keyG.THETA_DEG
            Dim theta_rem As Double = 360 - theta_counter - theta_counterEND - theta_key
            Dim mainSegnum As Integer = theta_rem / theta_segment
            ' The four template sections, found or generated, are gathered here so the taper loop
            ' can clone them by tag whether or not they are in SG.
            Dim SG2 As New List(Of SegmentalLining)
            SG2.Add(keyG)
            SG2.Add(mainG)
            SG2.Add(counterG)
            SG2.Add(counterGend)
            Dim RefTheta As Double = segsTotal / 2 + theta_counter / 2

            Dim segCounter As New SegmentalLiningPositioned(True)

            segCounter.IsReversed = False
            segCounter.SectionTag = counterG.TAG

            segCounter.THETA_REF = RefTheta
            segCounter.THETA = theta_counter
            segCounter.NAME = "BLT"
            ring.SEGS.Add(segCounter)

            RefTheta = RefTheta + theta_counter / 2


            If mainSegnum > 0 Then
                For I As Integer = 1 To mainSegnum


                    Dim segMain As New SegmentalLiningPositioned(True)
                    RefTheta += theta_segment / 2
                    segMain.THETA_REF = RefTheta
                    segMain.THETA = mainG.THETA_DEG
                    segMain.NAME = "AT" & I
                    segMain.SectionTag = mainG.TAG
                    RefTheta += theta_segment / 2

                    ring.SEGS.Add(segMain)
                Next
            End If

            ''''End counter

            Dim segCounterMirror As New SegmentalLiningPositioned(True)
            RefTheta += theta_counterEND / 2
            segCounterMirror.SectionTag = counterGend.TAG

            segCounterMirror.THETA_REF = RefTheta
            segCounterMirror.THETA = theta_counterEND

            segCounterMirror.NAME = "BRT"
            segCounterMirror.IsReversed = False
            ring.SEGS.Add(segCounterMirror)

            Dim segKEY As New SegmentalLiningPositioned(True)
            segKEY.SectionTag = keyG.TAG

            RefTheta = 360
            segKEY.THETA_REF = RefTheta
            segKEY.THETA = theta_key

            segKEY.NAME = "C1T"
            segKEY.IsReversed = False
            ring.SEGS.Add(segKEY)

            ' Half the total taper is applied either way from the base width, and R uses ConvLD
            ' here. The width term reduces to remainW - finalTaperSpread * cos(angle). With
            ' TaperTotalDX 0.4 and a key width of 1.4, widths run from 1.2 at 0/360 to 1.6 at 180.
            Dim finalTaperSpread As Double = TaperTotalDX / 2
            Dim RingD As Double = D * MyI.ConvLD
            Dim R = RingD / 2
            Dim remainW = keyG.width
            For Each Secs As SegmentalLiningPositioned In ring.SEGS
                Dim theta1 As Double = RAD(Secs.THETA1 + 90)
                Dim theta_Segs As Double = RAD(Secs.THETA_REF + 90)
                Dim theta2 As Double = RAD(Secs.THETA2 + 90)
                Dim vert As Double = R * Math.Sin(theta1)
                Dim vertSeg As Double = R * Math.Sin(theta_Segs)
                Dim vert2 As Double = R * Math.Sin(theta2)

                Dim DY As Double = remainW - (finalTaperSpread * vert / R)
                Dim DY2 As Double = remainW - (finalTaperSpread * vert2 / R)
                Dim newremainW As Double = remainW - (finalTaperSpread * vertSeg / R)

                Dim newSEC As New SegmentalLining(False)
                newSEC = SegmentalLining.ReturnFromTag(SG2, Secs.SectionTag).Clone(True)
                Dim Overall As Boolean = False
                If newSEC.Category = 1 Then
                    newSEC.TAPER_CIRCUMFERANCE_TYPE = TAPERTYPE
                    ' A category 1 section counts as Overall only when both edges come out equal,
                    ' as for the main segment from 146.25 to 213.75, whose edge cosines are both
                    ' about -0.8315. Sections of every other category count as Overall.
                    If Math.Round(DY, 4) = Math.Round(DY2, 4) Then Overall = True
                Else
                    newSEC.TAPER_CIRCUMFERANCE_TYPE = TAPERTYPE
                    Overall = True

                End If

                ' Unlike the overall-taper builder, these offsets are the full edge-minus-centre
                ' difference, not half of it.
                Dim taperLongStart As Double = Math.Round(DY - newremainW, MyI.RoundDX + 1)
                Dim taperLongEnd As Double = Math.Round(DY2 - newremainW, MyI.RoundDX + 1)
                newSEC.taperLongStart = taperLongStart
                newSEC.taperLongEnd = taperLongEnd
                newSEC.width = newremainW
                Dim ISREV As Boolean = False
                ' The match search runs against SG, not SG2, so generated template sections are
                ' found only through tapered copies already appended.
                Dim INDEX As Integer = SegmentalLining.FindMatchingSectionForTapers(newSEC, SG, ISREV)
                If INDEX >= 0 Then
                    Secs.SectionTag = SG(INDEX).TAG
                    Secs.SectionIndex = INDEX
                    Secs.IsReversed = ISREV
                Else
                    ' Overall sections get " TAPPERED" plus SG.Count + 2, with "O" as the name
                    ' when it is empty. Others get only the number appended.
                    If Overall Then
                        If newSEC.Name = "" Then newSEC.Name = "O"
                        newSEC.Name &= " TAPPERED" & SG.Count + 2
                    Else
                        newSEC.Name &= SG.Count + 2
                    End If
                    newSEC.TAG = SegmentalLining.GetNextTag
                    ' Set only on newly added sections, after the match search, and always from
                    ' the key's width whatever the segment's own width.
                    newSEC.CenterOffsetFromStart = keyG.width / 2
                    SG.Add(newSEC)
                    Secs.SectionTag = newSEC.TAG
                    Secs.SectionIndex = SG.Count - 1
                    Secs.IsReversed = False
                End If

            Next

            For Each S As SegmentalLiningPositioned In ring.SEGS
                S.SectionIndex = SegmentalLining.ReturnIndexFromTag(SG, S.SectionTag)
            Next
            Return ring
        End Function
        ''' <summary>
        ''' Fills the ring with a single (possibly generated) rhombus-type section repeated around
        ''' the circle, then applies the same cosine width taper as the vertical-taper builder. Each
        ''' segment is mapped to a matching or newly appended section in SG.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithRhombusVerticalTaperAndSections(ByRef SG As List(Of SegmentalLining), ByRef D As Double, ByRef MyI As ProjectInformation, ByRef TRINGDX As Double, ByRef MAIN_TAG As String, ByRef TaperTotalDX As Double, ByRef TAPERTYPE As Integer, Optional AngPreferred As Double = 60, Optional Ldx As Double = -1) As TunnelRingTemplate
            Dim ring As New TunnelRingTemplate(True)
            Dim mainG As SegmentalLining = SegmentalLining.ReturnFromTag(SG, MAIN_TAG)
            If mainG Is Nothing Then
                mainG = GenerateRhombusSegmentOneSideQuick(D, TRINGDX, MyI, AngPreferred, TaperTotalDX, Ldx)
            End If

            Dim segnum As Integer = 2
            Dim theta_segment As Double = mainG.THETA_DEG
            ' Rounded to the nearest whole count, ties to even. A section of 60 gives 6 segments.
            Dim mainSegnum As Integer = 360 / theta_segment
            Dim SG2 As New List(Of SegmentalLining)
            SG2.Add(mainG)
            ' Starting at minus half a span puts the first centre at 0. With 60 the centres are 0,
            ' 60, ..., 300.
            Dim RefTheta As Double = -theta_segment / 2
            If mainSegnum > 0 Then
                For I As Integer = 1 To mainSegnum
                    Dim segMain As New SegmentalLiningPositioned(True)
                    RefTheta += theta_segment / 2
                    segMain.THETA_REF = RefTheta
                    segMain.THETA = mainG.THETA_DEG
                    segMain.NAME = "AT" & I
                    segMain.SectionTag = mainG.TAG
                    RefTheta += theta_segment / 2
                    ring.SEGS.Add(segMain)
                Next
            End If
            ' Same geometry as the vertical-taper builder: width = mainG.width - (TaperTotalDX /
            ' 2) * cos(angle), with R from ConvLD.
            Dim finalTaperSpread As Double = TaperTotalDX / 2
            Dim RingD As Double = D * MyI.ConvLD
            Dim R = RingD / 2
            Dim remainW = mainG.width
            For Each Secs As SegmentalLiningPositioned In ring.SEGS

                Dim newSEC As New SegmentalLining(False)
                Dim Overall As Boolean = False
                Dim theta As Double = RAD(Secs.THETA1 + 90)
                Dim theta_Segs As Double = RAD(Secs.THETA_REF + 90)
                Dim theta2 As Double = RAD(Secs.THETA2 + 90)
                Dim vert As Double = R * Math.Sin(theta)
                Dim vert2 As Double = R * Math.Sin(theta2)
                Dim vertSeg As Double = R * Math.Sin(theta_Segs)

                Dim DY As Double = remainW - (finalTaperSpread * vert / R)
                Dim DY2 As Double = remainW - (finalTaperSpread * vert2 / R)
                Dim newremainW As Double = remainW - (finalTaperSpread * vertSeg / R)
                newSEC = SegmentalLining.ReturnFromTag(SG2, Secs.SectionTag).Clone(True)
                Overall = False
                newSEC.TAPER_CIRCUMFERANCE_TYPE = TAPERTYPE
                ' Overall ends up True for every segment, so each new section here is named with "
                ' TAPPERED" and SG.Count + 2.
                Overall = True

                Dim taperLongStart As Double = Math.Round(DY - newremainW, MyI.RoundDX + 1)
                Dim taperLongEnd As Double = Math.Round(DY2 - newremainW, MyI.RoundDX + 1)
                newSEC.taperLongStart = taperLongStart
                newSEC.taperLongEnd = taperLongEnd
                newSEC.width = newremainW
                Dim ISREV As Boolean = False
                Dim INDEX As Integer = SegmentalLining.FindMatchingSectionForTapers(newSEC, SG, ISREV)
                If INDEX >= 0 Then
                    Secs.SectionTag = SG(INDEX).TAG
                    Secs.SectionIndex = INDEX
                    Secs.IsReversed = ISREV
                Else
                    If Overall Then
                        If newSEC.Name = "" Then newSEC.Name = "O"
                        newSEC.Name &= " TAPPERED" & SG.Count + 2
                    Else
                        newSEC.Name &= SG.Count + 2
                    End If
                    newSEC.TAG = SegmentalLining.GetNextTag
                    ' New sections take half the template section's width as centre offset, not
                    ' half their own tapered width.
                    newSEC.CenterOffsetFromStart = mainG.width / 2
                    SG.Add(newSEC)
                    Secs.SectionTag = newSEC.TAG
                    Secs.SectionIndex = SG.Count - 1
                    Secs.IsReversed = False
                End If

            Next
            ' Indices are resolved again against the final SG after all additions.
            For Each S As SegmentalLiningPositioned In ring.SEGS
                S.SectionIndex = SegmentalLining.ReturnIndexFromTag(SG, S.SectionTag)
            Next
            Return ring
        End Function
    End Class
End Module
End Namespace
