' Reads the text output of a soil-spring wall analysis and copies its results into the
' DesignSection passed in. The text is scanned line by line: each \NEWDATA marker is followed by a
' title line and by a table between \START and \END. The title, reduced to a fixed key plus a
' stage number or support ID, selects which DS arrays PAR_ToPARAM_upTo8 parses the table into.
' Wall nodes (Staging 0 for the left wall, 1 for the right) receive elevations, displacements,
' moments, shears, springs and pressures per stage, supports receive force histories, and soil
' element group histories are held locally until the scan ends, when they give per-stage ratios. A
' wall's MIN/MAX block must come before that wall's per-step blocks, because it sets the node
' count that the later blocks size their arrays by.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Parses s and writes the results into DS, with MyU choosing the displacement scale and TXT_Up
    ''' showing progress. Nothing is returned: results land in DS.Staging(0), DS.Staging(1) and
    ''' DS.Supports. The parse loop has no handler of its own, so a stage, node or support index in
    ''' the text that does not fit the arrays already sized in DS, or sized here, raises an
    ''' exception out of this method.
    ''' </summary>
    Public Sub PAR_ResultsToDeep(ByRef s As String, ByVal MyU As Integer, ByRef DS As DesignSection, ByRef TXT_Up As TextBox)

        Dim myString As String
        Dim sectionTitle As String
        Dim atStage As Integer
        Dim IDsupport As Integer
        myString = ""
        Dim block As String
        Dim numberString As String
        Dim check As Boolean
        Dim ii As Integer
        Dim jj As Integer
        Dim jjR As Integer
        Dim ff As Integer
        Dim startPos As Integer
        Dim endPos As Integer
        Dim blockStart As Integer
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim nDx As Integer
        Dim htmp As Integer
        Dim bwIN As Integer
        Dim sss As Double
        Dim sWall As Double

        Dim Param_ID() As Double
        Dim Param_YPOS() As Double
        Dim Param_Dum() As Double
        Dim Param_Moment() As Double
        Dim Param_Shear() As Double
        Dim Param_Sv() As Double
        Dim Param_Spring() As Double
        Dim Param_Wpres() As Double
        Dim Param_Force() As Double
        Dim Param_VL() As Double
        Dim Param_VR() As Double
        Dim Param_ML() As Double
        Dim Param_MR() As Double

        'soil element group histories, by column of the result table
        Dim Grp0L_C2() As Double
        Dim Grp0L_C3() As Double
        Dim Grp0L_C5() As Double
        Dim Grp0L_C6() As Double
        Dim Grp0R_C2() As Double
        Dim Grp0R_C3() As Double
        Dim Grp0R_C5() As Double
        Dim Grp0R_C6() As Double
        Dim Grp1L_C2() As Double
        Dim Grp1L_C3() As Double
        Dim Grp1L_C5() As Double
        Dim Grp1L_C6() As Double
        Dim Grp1R_C2() As Double
        Dim Grp1R_C3() As Double
        Dim Grp1R_C5() As Double
        Dim Grp1R_C6() As Double

        'supports: names, row in DS.Supports, first and last stage
        Dim NameLeft() As String
        Dim RowIdLeft() As Integer
        Dim RowIdLeft_Lower() As Integer
        Dim RowIdLeft_Upper() As Integer
        Dim NameRight() As String
        Dim RowIdRight() As Integer
        Dim RowIdRight_Lower() As Integer
        Dim RowIdRight_Upper() As Integer
        Dim NameBottom() As String
        Dim RowIdBottom() As Integer
        Dim RowIdBottom_Lower() As Integer
        Dim RowIdBottom_Upper() As Integer

        ' ActualCount is the total length of s and serves only as the denominator of the progress
        ' percentage.
        Dim ActualCount As Long = s.Length
        Dim spSize As Double
        ' Every displacement is multiplied by spSize. By default it is the reciprocal of ConvDX.
        ' MyU = 1 replaces it with 12 and MyU = 2 with 100, so a displacement of 0.012 is stored
        ' as 1.2 when MyU is 2.
        spSize = 1 / DS.ProjectInfo.ConvDX

        Select Case MyU
            Case = 1 : spSize = 12
            Case = 2 : spSize = 100
        End Select

        ' A count of -1 means no supports on that side; the counts are set again from the name
        ' arrays once the lookups are done.
        Dim nSupLeft As Integer = -1
        Dim nSupRight As Integer = -1
        Dim nSupBottom As Integer = -1
        ' startPos briefly holds the stage count passed to PAR_DET_SUPPORTS, then is reset to 0 to
        ' serve as the read position in s.
        startPos = DS.GetNumberOfStages
        ' The second argument of PAR_DET_SUPPORTS selects the group to fill: 0 for the Left
        ' arrays, 1 for Right and -1 for Bottom. A failed lookup is caught and leaves that side
        ' with no supports.
        Try
            'left wall
            PAR_DET_SUPPORTS(DS.Supports, 0, NameLeft, RowIdLeft, RowIdLeft_Lower, RowIdLeft_Upper, startPos)
        Catch ex As Exception
            nSupLeft = -1
        End Try
        'right wall
        If (DS.GetNumberOfWalls > 0) Then
            ' Right and bottom supports are looked up only when GetNumberOfWalls is above zero;
            ' otherwise their arrays stay Nothing and their counts come out as -1 below.
            Try
                PAR_DET_SUPPORTS(DS.Supports, 1, NameRight, RowIdRight, RowIdRight_Lower, RowIdRight_Upper, startPos)
            Catch ex As Exception
                nSupRight = -1
            End Try
            Try
                PAR_DET_SUPPORTS(DS.Supports, -1, NameBottom, RowIdBottom, RowIdBottom_Lower, RowIdBottom_Upper, startPos)
            Catch ex As Exception
                nSupBottom = -1
            End Try
        End If

        'left wall
        Try
            ' If a name array is still Nothing, GetUpperBound throws and the handler sets the
            ' count to -1; otherwise the count is the highest index, e.g. 2 for three supports.
            nSupLeft = NameLeft.GetUpperBound(0)
        Catch ex As Exception
            nSupLeft = -1
        End Try
        'right wall
        Try
            nSupRight = NameRight.GetUpperBound(0)
        Catch ex As Exception
            nSupRight = -1
        End Try
        Try
            nSupBottom = NameBottom.GetUpperBound(0)
        Catch ex As Exception
            nSupBottom = -1
        End Try

        startPos = 0
        check = False

        ' endPos marks the end of s; a read position at or past it ends the scan.
        endPos = s.Length


' Main scan loop. Each pass reads one CRLF-terminated line, and any line other than the two
' \NEWDATA markers is skipped by jumping back here.
esamino:

        ff = s.IndexOf(vbCrLf, startPos)
        ' ff is -1 when no CRLF remains and equals startPos for an empty line. Both make ff -
        ' startPos not positive and send control to fuori, so an empty line ends the scan even if
        ' more data follows it.
        If (ff - startPos > 0) Then
            myString = s.Substring(startPos, ff - startPos)
            startPos = ff + 2
            ' A marker that is the last line of s ends the scan, since no title or table can
            ' follow it.
            If (startPos >= endPos) Then GoTo fuori
            ' Both \NEWDATA forms open a block in exactly the same way; the ROTATED form gets no
            ' separate handling.
            Select Case myString
                Case "\NEWDATA"
                Case "\NEWDATA ROTATED"
                Case Else
                    GoTo esamino
            End Select


            ' The line right after the marker is the block title. Trailing spaces are trimmed so
            ' the StartsWith tests and the Select Case keys compare the bare text.
            ff = s.IndexOf(vbCrLf, startPos)
            block = s.Substring(startPos, ff - startPos)
            block = block.TrimEnd(" "c)
            'New title
            startPos = ff + 2

            ' sectionTitle and check are reset so each block starts empty. Lines between the title
            ' and \START are ignored.
            sectionTitle = ""
            check = False
            blockStart = startPos
            Do
                ff = s.IndexOf(vbCrLf, startPos)
                myString = s.Substring(startPos, ff - startPos)
                startPos = ff + 2
                ' The \START line itself is not stored. Every later line, including the closing
                ' \END, is appended with its CRLF before the \END test stops the loop.
                If (myString = "\START") Then
                    check = True
                Else
                    If (check = True) Then
                        sectionTitle = sectionTitle & myString & vbCrLf
                    End If
                    If (startPos > endPos) Then
                        GoTo fuori
                    End If
                    If (myString = "\END") Then Exit Do
                End If
            Loop
            ' Only blocks that had a \START section are dispatched. A space is inserted before
            ' every line break, and the \END line is then restored, so "1.0 2.0" CRLF becomes "1.0
            ' 2.0 " CRLF while "\END" stays exact.
            If (sectionTitle <> "") Then
                sectionTitle = sectionTitle.Replace(vbCrLf, " " & vbCrLf)
                sectionTitle = sectionTitle.Replace("\END ", "\END")

                'search stage
                '\TITLE WALL Leftwall: DISPLACEMENTS AT STEP 1
                If (block.StartsWith("\TITLE WALL Leftwall: DISPLACEMENTS AT STEP")) Then
                    ' The step number comes from the last two characters of the title with blanks
                    ' dropped, so "AT STEP 1" gives "1" and "AT STEP 13" gives "13". Option Strict
                    ' Off converts it to Integer, and subtracting 1 turns step 1 into stage index
                    ' 0. Step numbers must fit in two characters.
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    ' The title is replaced by its fixed prefix so that one Select Case key serves
                    ' every step.
                    block = "\TITLE WALL Leftwall: DISPLACEMENTS AT STEP"
                    ' Only this left-wall displacement title clamps the stage to
                    ' GetNumberOfStages; the other per-step titles keep the parsed index as it is.
                    If (atStage > DS.GetNumberOfStages()) Then
                        atStage = DS.GetNumberOfStages()
                    End If

                End If
                ' Beam and soil-result titles of both walls are handled like the displacement
                ' title: the stage comes from the last two characters, and the title becomes the
                ' key prefix.
                If (block.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP"
                End If
                If (block.StartsWith("\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP"
                End If
                If (block.StartsWith("\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP"
                End If


                'support left
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPL_")) Then
                    numberString = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                    ' Support history titles carry the support index after the first underscore,
                    ' ended by the next space, so a title beginning "...SPL_3 " gives IDsupport 3.
                    ' This index addresses the RowIdLeft arrays, which in turn give the row in
                    ' DS.Supports.
                    startIndex = block.IndexOf("_", 0) + 1
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                End If
                ' Left-side anchor histories are parsed like supports and take the SPL_ support
                ' key, so they receive the same force handling.
                If (block.StartsWith("\TITLE RESULT HISTORY FOR ANCHOR     SPL_")) Then
                    numberString = "\\TITLE RESULT HISTORY FOR ANCHOR     SPL_"
                    startIndex = block.IndexOf("_", 0) + 1 'first underscore is always present
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                End If
                'right wall
                If (block.StartsWith("\TITLE WALL Rightwall: DISPLACEMENTS AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Rightwall: DISPLACEMENTS AT STEP"
                End If
                If (block.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP"
                End If
                If (block.StartsWith("\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP"
                End If
                If (block.StartsWith("\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP")) Then
                    numberString = block.Substring(block.Length - 2, 2)
                    numberString = numberString.Replace(" ", "")
                    atStage = numberString
                    atStage = atStage - 1
                    block = "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP"
                End If

                'support right continuous wall
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPR_")) Then
                    numberString = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                    startIndex = block.IndexOf("_", 0) + 1 'first underscore is always present
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                End If
                'support right discontinuous wall
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPB_")) Then
                    numberString = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                    startIndex = block.IndexOf("_", 0) + 1 'first underscore is always present
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                End If
                ' Strut histories with SPB_ take the SPB_ support key. Slab histories keep their
                ' own key because their table carries shears and moments as well as the force.
                If (block.StartsWith("\TITLE RESULT HISTORY FOR STRUT SPB_")) Then
                    numberString = "\TITLE RESULT HISTORY FOR STRUT SPB_"
                    startIndex = block.IndexOf("_", 0) + 1 'first underscore is always present
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                End If
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SLAB SPB_")) Then
                    numberString = "\TITLE RESULT HISTORY FOR SLAB SPB_"
                    startIndex = block.IndexOf("_", 0) + 1 'first underscore is always present
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SLAB SPB_"
                End If
                ' Right-side anchor histories fold into the SPR_ support key.
                If (block.StartsWith("\TITLE RESULT HISTORY FOR ANCHOR     SPR_")) Then
                    numberString = "\\TITLE RESULT HISTORY FOR ANCHOR     SPR_"
                    startIndex = block.IndexOf("_", 0) + 1
                    endIndex = block.IndexOf(" ", startIndex)
                    numberString = block.Substring(startIndex, endIndex - startIndex)
                    IDsupport = numberString
                    block = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                End If

                'Soil group
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L")) Then
                    ' Soil element group titles carry no stage or ID; cutting them to the prefix
                    ' drops whatever follows it.
                    block = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L"
                End If
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R")) Then
                    block = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R"
                End If
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L")) Then
                    block = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L"
                End If
                If (block.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R")) Then
                    block = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R"
                End If
                ' Progress is the read position as a share of s, rounded to one decimal: at
                ' position 5000 of 20000 the box shows 25 %. The stage and key shown belong to the
                ' block about to be dispatched.
                Calc_Message = "Retrieving spring analysis results " & Math.Round((startPos * 100) / ActualCount, 1) & " %" & vbCrLf
                Calc_Message = Calc_Message & "Stage: " & atStage & " Retrieving data from Soil spring solution" & block & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)

                ' Dispatch on the normalised key. A key that matches no Case is skipped along with
                ' its table.
                Select Case block
                    Case "\TITLE WALL Leftwall: MIN/MAX DISPLACEMENTS - ALL STEPS INCLUDED"
                        ' Only Param_YPOS is used here: it gives the node elevations, and its
                        ' upper bound becomes jj, the last node index of the left wall.
                        PAR_ToPARAM_upTo8(Param_ID, Param_YPOS, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        'nodeSpring
                        jj = Param_YPOS.GetUpperBound(0)
                        ' jj is kept across passes and sizes the left wall's beam and soil blocks.
                        ' When it differs from Wres.Nd, RedimWallResults resizes the left wall's
                        ' results for jj and all stages.
                        If (jj <> DS.Staging(0).Wres.Nd) Then
                            DS.Staging(0).Wres.RedimWallResults(jj, DS.GetNumberOfStages)
                        End If
                        For ii = 0 To jj
                            DS.Staging.Item(0).Wres.RES.EL(ii) = Param_YPOS(ii)
                        Next
                        '\TITLE WALL Leftwall: TOPOGRAPHY
                        '\TITLE WALL Leftwall: BOUNDARY
                        'SOIL SPRING INFO
                        myString = myString
                    Case "\TITLE WALL Leftwall: DISPLACEMENTS AT STEP"
                        PAR_ToPARAM_upTo8(Param_ID, Param_YPOS, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        'nodeSpring
                        nDx = DS.Staging(0).Wres.dx.GetUpperBound(0)
                        ' The left-wall results are resized only when the elevation count or the
                        ' displacement row count no longer matches. jj is reassigned only in that
                        ' case; otherwise the copy below runs up to the jj set by the MIN/MAX
                        ' block.
                        If (Param_YPOS.GetUpperBound(0) <> DS.Staging.Item(0).Wres.RES.EL.GetUpperBound(0)) Or (Param_ID.GetUpperBound(0) <> nDx) Then
                            jj = Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(0).Wres.RedimWallResults(jj, DS.GetNumberOfStages)
                        End If
                        For ii = 0 To jj
                            DS.Staging.Item(0).Wres.RES.EL(ii) = Param_YPOS(ii)
                        Next
                        myString = myString
                        ' Each node's displacement, scaled by spSize, goes into column atStage of
                        ' dx; with MyU = 1, 0.5 becomes 6. The loop runs over the stored
                        ' elevations, so Param_ID needs at least that many rows.
                        For ii = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                            Param_ID(ii) = Param_ID(ii) * spSize
                            DS.Staging(0).Wres.dx(ii, atStage) = Param_ID(ii)
                        Next
                        ' Flags this stage of the left wall as having spring results.
                        DS.Staging.Item(0).S(atStage).SpringIsCalculated = True
                        myString = myString
                    Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP"
                        ' The arrays are pre-sized with jj from the MIN/MAX block before the table
                        ' is parsed into them.
                        ReDim Param_YPOS(jj)
                        ReDim Param_Moment(jj)
                        ReDim Param_Shear(jj)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Moment, Param_Shear, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, False, False, False, False, False, 3, 0, sectionTitle)

                        myString = myString
                        'bending moments
                        DS.Staging.Item(0).Wres.RES.M(0, atStage) = -Param_Moment(0) * DS.Staging(0).MyWall.S
                        DS.Staging.Item(0).Wres.RES.VI(0, atStage) = -Param_Shear(0) * DS.Staging(0).MyWall.S
                        DS.Staging.Item(0).Wres.RES.VJ(0, atStage) = -Param_Shear(0) * DS.Staging(0).MyWall.S
                        bwIN = 1
                        For ii = 1 To Param_YPOS.GetUpperBound(0) - 3 Step 2
                            DS.Staging.Item(0).Wres.RES.M(bwIN, atStage) = -Param_Moment(ii) * DS.Staging(0).MyWall.S
                            DS.Staging.Item(0).Wres.RES.VI(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(0).MyWall.S
                            DS.Staging.Item(0).Wres.RES.VJ(bwIN, atStage) = -Param_Shear(ii + 1) * DS.Staging(0).MyWall.S
                            bwIN = bwIN + 1
                        Next
                        ' The end node takes both shears from the last row, just as node 0 takes
                        ' both from row 0.
                        ii = Param_YPOS.GetUpperBound(0)
                        bwIN = jj
                        DS.Staging.Item(0).Wres.RES.M(bwIN, atStage) = -Param_Moment(ii) * DS.Staging(0).MyWall.S
                        DS.Staging.Item(0).Wres.RES.VI(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(0).MyWall.S
                        DS.Staging.Item(0).Wres.RES.VJ(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(0).MyWall.S
                        myString = myString
                    Case "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP"
                        ReDim Param_YPOS(jj)
                        ReDim Param_Sv(jj)
                        ReDim Param_Spring(jj)
                        ReDim Param_Wpres(jj)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Sv, Param_Spring, Param_Wpres, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, True, False, False, False, False, 4, 0, sectionTitle)

                        For ii = 0 To Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(0).Wres.SpLI(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(0).Wres.SpLJ(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(0).Wres.SvL(ii, atStage) = Param_Sv(ii)
                            DS.Staging.Item(0).Wres.WpresL(ii, atStage) = Param_Wpres(ii)
                            DS.Staging.Item(0).Wres.SvTL(ii, atStage) = Param_Wpres(ii) + Param_Sv(ii)
                        Next
                    ' The right side of the left wall fills SpRI, SpRJ and the R-suffixed arrays
                    ' in the same way.
                    Case "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP"

                        ReDim Param_YPOS(jj)
                        ReDim Param_Sv(jj)
                        ReDim Param_Spring(jj)
                        ReDim Param_Wpres(jj)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Sv, Param_Spring, Param_Wpres, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, True, False, False, False, False, 4, 0, sectionTitle)
                        For ii = 0 To Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(0).Wres.SpRI(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(0).Wres.SpRJ(ii).R(atStage) = Param_Spring(ii)

                            DS.Staging.Item(0).Wres.SvR(ii, atStage) = Param_Sv(ii)
                            DS.Staging.Item(0).Wres.WpresR(ii, atStage) = Param_Wpres(ii)
                            DS.Staging.Item(0).Wres.SvTR(ii, atStage) = Param_Wpres(ii) + Param_Sv(ii)
                        Next

                    Case "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                        ' Support histories have one row per stage, so the arrays are sized to the
                        ' stage count. Only the force column is kept.
                        ReDim Param_Force(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Param_Force, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        For ii = 0 To Param_Force.GetUpperBound(0)
                            ' A stage is written only when it lies from the support's first stage
                            ' (inclusive) up to its last stage (exclusive); other stages keep
                            ' their previous Fx. The force is scaled by the support's S, and Type
                            ' sets the sign: 0 keeps it, 1, 2 and 3 negate it. Type 7 instead
                            ' divides it by |cos(Angle)| without negating, so 100 at 60 degrees
                            ' becomes 200.
                            If (RowIdLeft_Lower(IDsupport) <= ii And RowIdLeft_Upper(IDsupport) > ii) Then
                                DS.Supports(RowIdLeft(IDsupport)).Fx(ii) = Param_Force(ii) * DS.Supports(RowIdLeft(IDsupport)).S
                                If (DS.Supports(RowIdLeft(IDsupport)).Type = 0) Then DS.Supports(RowIdLeft(IDsupport)).Fx(ii) *= 1
                                If (DS.Supports(RowIdLeft(IDsupport)).Type = 1) Then DS.Supports(RowIdLeft(IDsupport)).Fx(ii) *= -1
                                If (DS.Supports(RowIdLeft(IDsupport)).Type = 3) Then DS.Supports(RowIdLeft(IDsupport)).Fx(ii) *= -1
                                If (DS.Supports(RowIdLeft(IDsupport)).Type = 2) Then DS.Supports(RowIdLeft(IDsupport)).Fx(ii) *= -1
                                If (DS.Supports(RowIdLeft(IDsupport)).Type = 7) Then
                                    DS.Supports(RowIdLeft(IDsupport)).Fx(ii) = DS.Supports(RowIdLeft(IDsupport)).Fx(ii) * (1 / Math.Abs(Math.Cos(DS.Supports(RowIdLeft(IDsupport)).Angle * Math.PI / 180)))
                                End If
                                ' For left-side supports the whole force goes to FxST, and FxEND
                                ' is zero.
                                DS.Supports(RowIdLeft(IDsupport)).FxEND(ii) = 0
                                DS.Supports(RowIdLeft(IDsupport)).FxST(ii) = DS.Supports(RowIdLeft(IDsupport)).Fx(ii)
                            End If
                        Next
                    Case "\TITLE WALL Rightwall: MIN/MAX DISPLACEMENTS - ALL STEPS INCLUDED"
                        ' The right wall is sized here directly rather than through
                        ' RedimWallResults. jjR becomes its last node index and the elevations are
                        ' copied. When jjR differs from the first dimension of dx, every per-node,
                        ' per-stage result array, the soil springs and the per-stage arrays are
                        ' created anew. The new arrays replace the old ones, so earlier right-wall
                        ' results are lost.
                        PAR_ToPARAM_upTo8(Param_ID, Param_YPOS, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        'nodeSpring
                        jjR = Param_YPOS.GetUpperBound(0)
                        If (jjR <> DS.Staging.Item(1).Wres.RES.EL.GetUpperBound(0)) Then
                            ' EL is reallocated only when the node count changes; otherwise the
                            ' existing array is overwritten in place.
                            DS.Staging.Item(1).Wres.RES.EL = New Double(jjR) {}
                        End If
                        For ii = 0 To jjR
                            DS.Staging.Item(1).Wres.RES.EL(ii) = Param_YPOS(ii)
                        Next
                        'change Leftwall results data struture to do as RightWall
                        If (jjR <> DS.Staging.Item(1).Wres.dx.GetUpperBound(0)) Then
                            DS.Staging.Item(1).Wres.RES.MenvN = New Double(jjR) {} 'Environmental moment for NORMAL axis  - min btw Steps
                            DS.Staging.Item(1).Wres.RES.MenvP = New Double(jjR) {} 'Environmental moment for REVERSED axs  - min btw Steps
                            DS.Staging.Item(1).Wres.RES.Mcrack = New Double(jjR) {}
                            DS.Staging.Item(1).Wres.dx = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.M = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.MYY = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VYI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VYJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SpLI = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpLJ = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpRI = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpRJ = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SvL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvTL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvTR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EI = New Double(jjR, DS.GetNumberOfStages) {}
                            ' Redim_WallSoilSprings runs after the four spring arrays above have
                            ' been created for jjR nodes.
                            Redim_WallSoilSprings(DS.Staging.Item(1).Wres, DS.GetNumberOfStages)
                            DS.Staging.Item(1).Wres.WpresL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WpresR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.iHydL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.iHydR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQIw = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQJw = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.HTL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.HTR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.QpresI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.QpresJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.TpresI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.TpresJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.P = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapCompressionGEO = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapCompressionGEO_DES = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwall
                            DS.Staging.Item(1).Wres.PaxialCapTensionGEO = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapTensionGEO_DES = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwall
                            DS.Staging.Item(1).Wres.PaxialBearingCap = New Double(DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialBearingCap_DES = New Double(DS.GetNumberOfStages) {}

                            'deep++ specific
                            DS.Staging.Item(1).Wres.RES.MultL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.MultR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VultL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VultR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EIeff = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.an = New Double(jjR, DS.GetNumberOfStages) {}

                            DS.Staging.Item(1).Wres.RES.StressCheck = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwell
                            DS.Staging.Item(1).Wres.RES.StressCheckV = New Double(jjR, DS.GetNumberOfStages) {}
                            'gefund
                            DS.Staging.Item(1).Wres.RES.StressCheckM = New Double(jjR, DS.GetNumberOfStages) {}
                            'gefund STRUT

                            DS.Staging.Item(1).Wres.RES.STRmaxMST = New Double(DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.STRmaxVST = New Double(DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.STRmaxST = New Double(DS.GetNumberOfStages) {}

                            DS.Staging.Item(1).Wres.Wnet = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WIL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WJL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WJ = New Double(jjR, DS.GetNumberOfStages) {}
                        End If
                        myString = myString
                        '/TITLE WALL Rightwall: RESULTS FOR STRUT SPR_ 9 AT STEP 13
                    Case "\TITLE WALL Rightwall: DISPLACEMENTS AT STEP"
                        ' Right-wall displacements. If the elevation count or the displacement row
                        ' count differs from what is stored, jjR is reset and the elevations and
                        ' the full result set are reallocated as in the MIN/MAX block. Otherwise
                        ' the stored elevations and jjR stay unchanged.
                        PAR_ToPARAM_upTo8(Param_ID, Param_YPOS, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        'nodeSpring
                        nDx = Param_ID.GetUpperBound(0)
                        If (Param_YPOS.GetUpperBound(0) <> DS.Staging.Item(1).Wres.RES.EL.GetUpperBound(0)) Or (nDx <> DS.Staging.Item(1).Wres.dx.GetUpperBound(0)) Then
                            jjR = Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(1).Wres.RES.EL = New Double(jjR) {}
                            For ii = 0 To jjR
                                DS.Staging.Item(1).Wres.RES.EL(ii) = Param_YPOS(ii)
                            Next
                            'change Leftwall results data struture to do as RightWall
                            DS.Staging.Item(1).Wres.RES.MenvN = New Double(jjR) {} 'Environmental moment for NORMAL axis  - min btw Steps
                            DS.Staging.Item(1).Wres.RES.MenvP = New Double(jjR) {} 'Environmental moment for REVERSED axs  - min btw Steps
                            DS.Staging.Item(1).Wres.RES.Mcrack = New Double(jjR) {}
                            DS.Staging.Item(1).Wres.dx = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.M = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.MYY = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VYI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VYJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SpLI = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpLJ = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpRI = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SpRJ = New ModMain.SoilSpring(jjR) {}
                            DS.Staging.Item(1).Wres.SvL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvTL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.SvTR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EI = New Double(jjR, DS.GetNumberOfStages) {}
                            Redim_WallSoilSprings(DS.Staging.Item(1).Wres, DS.GetNumberOfStages)
                            DS.Staging.Item(1).Wres.WpresL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WpresR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.iHydL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.iHydR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQIw = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EQJw = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.HTL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.HTR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.QpresI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.QpresJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.TpresI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.TpresJ = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.P = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapCompressionGEO = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapCompressionGEO_DES = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwall
                            DS.Staging.Item(1).Wres.PaxialCapTensionGEO = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialCapTensionGEO_DES = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwall
                            DS.Staging.Item(1).Wres.PaxialBearingCap = New Double(DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.PaxialBearingCap_DES = New Double(DS.GetNumberOfStages) {}

                            'deep++ specific
                            DS.Staging.Item(1).Wres.RES.MultL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.MultR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VultL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.VultR = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.EIeff = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.an = New Double(jjR, DS.GetNumberOfStages) {}

                            DS.Staging.Item(1).Wres.RES.StressCheck = New Double(jjR, DS.GetNumberOfStages) {}
                            'pwall
                            DS.Staging.Item(1).Wres.RES.StressCheckV = New Double(jjR, DS.GetNumberOfStages) {}
                            'gefund
                            DS.Staging.Item(1).Wres.RES.StressCheckM = New Double(jjR, DS.GetNumberOfStages) {}
                            'gefund STRUT

                            DS.Staging.Item(1).Wres.RES.STRmaxMST = New Double(DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.RES.STRmaxVST = New Double(DS.GetNumberOfStages) {}

                            DS.Staging.Item(1).Wres.Wnet = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WIL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WJL = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WI = New Double(jjR, DS.GetNumberOfStages) {}
                            DS.Staging.Item(1).Wres.WJ = New Double(jjR, DS.GetNumberOfStages) {}
                        End If
                        myString = myString
                        ' Displacements scaled by spSize go into column atStage, and the stage is
                        ' flagged as calculated, as for the left wall.
                        For ii = 0 To DS.Staging.Item(1).Wres.RES.EL.GetUpperBound(0)
                            Param_ID(ii) = Param_ID(ii) * spSize
                            DS.Staging.Item(1).Wres.dx(ii, atStage) = Param_ID(ii)
                        Next
                        DS.Staging.Item(1).S(atStage).SpringIsCalculated = True
                        myString = myString
                    Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP"
                        ' Right-wall beam rows map onto nodes 0 to jjR with the same row pairing
                        ' and negation as the left wall, scaled by the right wall's S.
                        ReDim Param_YPOS(jjR)
                        ReDim Param_Moment(jjR)
                        ReDim Param_Shear(jjR)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Moment, Param_Shear, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, False, False, False, False, False, 3, 0, sectionTitle)
                        myString = myString
                        'change Leftwall results data struture to do as RightWall
                        'bending moments
                        DS.Staging.Item(1).Wres.RES.M(0, atStage) = -Param_Moment(0) * DS.Staging(1).MyWall.S
                        DS.Staging.Item(1).Wres.RES.VI(0, atStage) = -Param_Shear(0) * DS.Staging(1).MyWall.S
                        DS.Staging.Item(1).Wres.RES.VJ(0, atStage) = -Param_Shear(0) * DS.Staging(1).MyWall.S
                        bwIN = 1
                        For ii = 1 To Param_YPOS.GetUpperBound(0) - 3 Step 2
                            DS.Staging.Item(1).Wres.RES.M(bwIN, atStage) = -Param_Moment(ii) * DS.Staging(1).MyWall.S
                            DS.Staging.Item(1).Wres.RES.VI(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(1).MyWall.S
                            DS.Staging.Item(1).Wres.RES.VJ(bwIN, atStage) = -Param_Shear(ii + 1) * DS.Staging(1).MyWall.S
                            bwIN = bwIN + 1
                        Next
                        ii = Param_YPOS.GetUpperBound(0)
                        bwIN = jjR
                        DS.Staging.Item(1).Wres.RES.M(bwIN, atStage) = -Param_Moment(ii) * DS.Staging(1).MyWall.S
                        DS.Staging.Item(1).Wres.RES.VI(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(1).MyWall.S
                        DS.Staging.Item(1).Wres.RES.VJ(bwIN, atStage) = -Param_Shear(ii) * DS.Staging(1).MyWall.S
                        myString = myString
                    Case "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP"

                        ' Right-wall soil results on both sides follow the left-wall pattern,
                        ' using Staging(1) and jjR.
                        ReDim Param_YPOS(jjR)
                        ReDim Param_Sv(jjR)
                        ReDim Param_Spring(jjR)
                        ReDim Param_Wpres(jjR)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Sv, Param_Spring, Param_Wpres, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, True, False, False, False, False, 4, 0, sectionTitle)
                        For ii = 0 To Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(1).Wres.SpLI(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(1).Wres.SpLJ(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(1).Wres.SvL(ii, atStage) = Param_Sv(ii)
                            DS.Staging.Item(1).Wres.WpresL(ii, atStage) = Param_Wpres(ii)
                            DS.Staging.Item(1).Wres.SvTL(ii, atStage) = Param_Wpres(ii) + Param_Sv(ii)
                        Next
                        '/TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP  1
                    Case "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP"


                        ReDim Param_YPOS(jjR)
                        ReDim Param_Sv(jjR)
                        ReDim Param_Spring(jjR)
                        ReDim Param_Wpres(jjR)
                        PAR_ToPARAM_upTo8(Param_YPOS, Param_Sv, Param_Spring, Param_Wpres, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, True, True, False, False, False, False, 4, 0, sectionTitle)
                        For ii = 0 To Param_YPOS.GetUpperBound(0)
                            DS.Staging.Item(1).Wres.SpRI(ii).R(atStage) = Param_Spring(ii)
                            DS.Staging.Item(1).Wres.SpRJ(ii).R(atStage) = Param_Spring(ii)

                            DS.Staging.Item(1).Wres.SvR(ii, atStage) = Param_Sv(ii)
                            DS.Staging.Item(1).Wres.WpresR(ii, atStage) = Param_Wpres(ii)
                            DS.Staging.Item(1).Wres.SvTR(ii, atStage) = Param_Wpres(ii) + Param_Sv(ii)
                        Next
                    Case "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                        ReDim Param_Force(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Param_Force, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        ' Right-side supports store force times S with no sign change by Type, and
                        ' FxST takes the whole force.
                        For ii = 0 To Param_Force.GetUpperBound(0)
                            If (RowIdRight_Lower(IDsupport) <= ii And RowIdRight_Upper(IDsupport) > ii) Then
                                DS.Supports(RowIdRight(IDsupport)).Fx(ii) = Param_Force(ii) * DS.Supports(RowIdRight(IDsupport)).S
                                DS.Supports(RowIdRight(IDsupport)).FxEND(ii) = 0
                                DS.Supports(RowIdRight(IDsupport)).FxST(ii) = DS.Supports(RowIdRight(IDsupport)).Fx(ii)
                            End If
                        Next

                    Case "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                        ReDim Param_Force(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Param_Force, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, Param_Dum, True, True, False, False, False, False, False, False, 2, 0, sectionTitle)
                        For ii = 0 To Param_Force.GetUpperBound(0)
                            If (RowIdBottom_Lower(IDsupport) <= ii And RowIdBottom_Upper(IDsupport) > ii) Then
                                ' Bottom supports get sign sss = -1 for Type 1 and 3 and +1
                                ' otherwise. The signed force times S is stored in Fx, FxEND and
                                ' FxST alike, so force 10 with S 2 and Type 1 gives -20 in all
                                ' three.
                                sss = 1
                                Select Case DS.Supports(RowIdBottom(IDsupport)).Type
                                    Case = 0 : sss = 1
                                    Case = 1 : sss = -1
                                    Case = 3 : sss = -1
                                End Select
                                DS.Supports(RowIdBottom(IDsupport)).Fx(ii) = (sss) * Param_Force(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                                DS.Supports(RowIdBottom(IDsupport)).FxEND(ii) = DS.Supports(RowIdBottom(IDsupport)).Fx(ii)
                                DS.Supports(RowIdBottom(IDsupport)).FxST(ii) = DS.Supports(RowIdBottom(IDsupport)).Fx(ii)
                            End If
                        Next
                        'STRUT
                    Case "\TITLE RESULT HISTORY FOR SLAB SPB_"
                        ReDim Param_Force(DS.GetNumberOfStages)
                        ReDim Param_VL(DS.GetNumberOfStages)
                        ReDim Param_VR(DS.GetNumberOfStages)
                        ReDim Param_ML(DS.GetNumberOfStages)
                        ReDim Param_MR(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Param_VL, Param_VR, Param_ML, Param_MR, Param_Force, Param_Dum, Param_Dum, True, True, True, True, True, True, False, False, 6, 0, sectionTitle)
                        ii = ii
                        For ii = 0 To Param_Force.GetUpperBound(0)
                            If (RowIdBottom_Lower(IDsupport) <= ii And RowIdBottom_Upper(IDsupport) > ii) Then
                                ' Slab histories: FxEND keeps force times S, while FxST takes its
                                ' negation and Fx is then flipped, so force 10 with S 2 ends as
                                ' FxEND 20, FxST -20 and Fx -20. VL, VR and MR are the values as
                                ' read times S; ML is negated.
                                DS.Supports(RowIdBottom(IDsupport)).Fx(ii) = Param_Force(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                                DS.Supports(RowIdBottom(IDsupport)).FxEND(ii) = DS.Supports(RowIdBottom(IDsupport)).Fx(ii)
                                DS.Supports(RowIdBottom(IDsupport)).FxST(ii) = -DS.Supports(RowIdBottom(IDsupport)).Fx(ii)
                                DS.Supports(RowIdBottom(IDsupport)).Fx(ii) *= -1
                                DS.Supports(RowIdBottom(IDsupport)).VL(ii) = Param_VL(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                                DS.Supports(RowIdBottom(IDsupport)).VR(ii) = Param_VR(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                                DS.Supports(RowIdBottom(IDsupport)).ML(ii) = -Param_ML(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                                DS.Supports(RowIdBottom(IDsupport)).MR(ii) = Param_MR(ii) * DS.Supports(RowIdBottom(IDsupport)).S
                            End If
                        Next
                    Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L"
                        ' Group arrays stay local to this method; columns 2, 5 and 6 are read
                        ' after the scan to set the stage ratios. A group whose block never
                        ' appears leaves its arrays Nothing.
                        ReDim Grp0L_C2(DS.GetNumberOfStages)
                        ReDim Grp0L_C6(DS.GetNumberOfStages)
                        ReDim Grp0L_C5(DS.GetNumberOfStages)
                        ReDim Grp0L_C3(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Grp0L_C2, Grp0L_C3, Param_Dum, Grp0L_C5, Grp0L_C6, Param_Dum, Param_Dum, False, True, True, False, True, True, False, False, 6, 0, sectionTitle)
                        ii = ii
                    Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R"
                        ReDim Grp0R_C2(DS.GetNumberOfStages)
                        ReDim Grp0R_C6(DS.GetNumberOfStages)
                        ReDim Grp0R_C5(DS.GetNumberOfStages)
                        ReDim Grp0R_C3(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Grp0R_C2, Grp0R_C3, Param_Dum, Grp0R_C5, Grp0R_C6, Param_Dum, Param_Dum, False, True, True, False, True, True, False, False, 6, 0, sectionTitle)
                        ii = ii
                    Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L"
                        ReDim Grp1L_C2(DS.GetNumberOfStages)
                        ReDim Grp1L_C6(DS.GetNumberOfStages)
                        ReDim Grp1L_C5(DS.GetNumberOfStages)
                        ReDim Grp1L_C3(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Grp1L_C2, Grp1L_C3, Param_Dum, Grp1L_C5, Grp1L_C6, Param_Dum, Param_Dum, False, True, True, False, True, True, False, False, 6, 0, sectionTitle)
                        ii = ii
                    Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R"
                        ReDim Grp1R_C2(DS.GetNumberOfStages)
                        ReDim Grp1R_C6(DS.GetNumberOfStages)
                        ReDim Grp1R_C5(DS.GetNumberOfStages)
                        ReDim Grp1R_C3(DS.GetNumberOfStages)
                        ReDim Param_Dum(DS.GetNumberOfStages)
                        PAR_ToPARAM_upTo8(Param_Dum, Grp1R_C2, Grp1R_C3, Param_Dum, Grp1R_C5, Grp1R_C6, Param_Dum, Param_Dum, False, True, True, False, True, True, False, False, 6, 0, sectionTitle)
                        ii = ii
                End Select
            End If
        Else
            GoTo fuori
        End If
        ' After a dispatched or skipped block, scanning resumes from the line after \END.
        If (startPos > endPos) Then
            GoTo fuori
        Else
            GoTo esamino
        End If
' Post-processing runs once, however the scan ended. The left wall's last J spring on both sides
' is zeroed for every stage, and any failure here, such as unallocated springs, is ignored.
fuori:
        Try
            htmp = DS.Staging.Item(0).Wres.SpLJ.GetUpperBound(0)
            ' Stage indices run from 0 to GetNumberOfStages inclusive, matching arrays whose upper
            ' bound is that count.
            For ii = 0 To DS.GetNumberOfStages
                DS.Staging.Item(0).Wres.SpLJ(htmp).R(ii) = 0
                DS.Staging.Item(0).Wres.SpRJ(htmp).R(ii) = 0
            Next
        Catch ex As Exception
        End Try
        ' sWall multiplies the group history values, just as the other wall results were
        ' multiplied by MyWall.S.
        For ii = 0 To DS.GetNumberOfStages
            Try
                sWall = DS.Staging(0).MyWall.S
                ' The surface levels pick the columns. If the last point of SurfaceL is at or
                ' above the first point of SurfaceR, the left group gives FS_Active_Theory (column
                ' 5) and FS_Active_TRUE (column 2), and the right group gives ToeFSmob_Fres
                ' (column 6) and ToeFSmob_Fdr (column 2); otherwise the groups swap. Left Y 0 and
                ' right Y -5 select the left group.
                If (DS.Staging(0).S(ii).SurfaceL(DS.Staging(0).S(ii).SurfaceL.GetUpperBound(0)).Y >= DS.Staging(0).S(ii).SurfaceR(0).Y) Then
                    DS.Staging(0).S(ii).FS_Active_Theory = Grp0L_C5(ii) * sWall
                    DS.Staging(0).S(ii).FS_Active_TRUE = Grp0L_C2(ii) * sWall
                    DS.Staging(0).S(ii).ToeFSmob_Fres = Grp0R_C6(ii) * sWall
                    DS.Staging(0).S(ii).ToeFSmob_Fdr = Grp0R_C2(ii) * sWall
                Else
                    DS.Staging(0).S(ii).FS_Active_Theory = Grp0R_C5(ii) * sWall
                    DS.Staging(0).S(ii).FS_Active_TRUE = Grp0R_C2(ii) * sWall
                    DS.Staging(0).S(ii).ToeFSmob_Fres = Grp0L_C6(ii) * sWall
                    DS.Staging(0).S(ii).ToeFSmob_Fdr = Grp0L_C2(ii) * sWall
                End If
                ' FS_Active is TRUE over Theory, so 30 and 40 give 0.75. The handler sets 0 when
                ' the stage cannot be computed, for example when a group block was never read and
                ' its array is Nothing.
                DS.Staging(0).S(ii).FS_Active = DS.Staging(0).S(ii).FS_Active_TRUE / DS.Staging(0).S(ii).FS_Active_Theory
            Catch ex As Exception
                DS.Staging(0).S(ii).FS_Active = 0
            End Try
            Try
                ' ToeFS_Mob is ToeFSmob_Fres over ToeFSmob_Fdr; if this fails, the stage keeps the
                ' value it already had.
                DS.Staging(0).S(ii).ToeFS_Mob = DS.Staging(0).S(ii).ToeFSmob_Fres / DS.Staging(0).S(ii).ToeFSmob_Fdr
            Catch ex As Exception
            End Try

            ' The right wall, Staging(1), is processed only when UseRightWall is set, using groups
            ' 1_L and 1_R in the same way.
            If (DS.UseRightWall = True) Then

                Try
                    sWall = DS.Staging(1).MyWall.S
                    If (DS.Staging(1).S(ii).SurfaceL(DS.Staging(1).S(ii).SurfaceL.GetUpperBound(0)).Y >= DS.Staging(1).S(ii).SurfaceR(0).Y) Then
                        DS.Staging(1).S(ii).FS_Active_Theory = Grp1L_C5(ii) * sWall
                        DS.Staging(1).S(ii).FS_Active_TRUE = Grp1L_C2(ii) * sWall
                        DS.Staging(1).S(ii).ToeFSmob_Fdr = Grp1R_C2(ii) * sWall
                        DS.Staging(1).S(ii).ToeFSmob_Fres = Grp1R_C6(ii) * sWall
                    Else
                        DS.Staging(1).S(ii).FS_Active_Theory = Grp1R_C5(ii) * sWall
                        DS.Staging(1).S(ii).FS_Active_TRUE = Grp1R_C2(ii) * sWall
                        DS.Staging(1).S(ii).ToeFSmob_Fdr = Grp1L_C2(ii) * sWall
                        DS.Staging(1).S(ii).ToeFSmob_Fres = Grp1L_C6(ii) * sWall
                    End If
                    DS.Staging(1).S(ii).FS_Active = DS.Staging(1).S(ii).FS_Active_TRUE / DS.Staging(1).S(ii).FS_Active_Theory
                Catch ex As Exception
                    DS.Staging(1).S(ii).FS_Active = 0
                End Try
                Try
                    DS.Staging(1).S(ii).ToeFS_Mob = DS.Staging(1).S(ii).ToeFSmob_Fres / DS.Staging(1).S(ii).ToeFSmob_Fdr
                Catch ex As Exception
                End Try
            End If
        Next
        myString = myString

    End Sub


End Module
End Namespace
