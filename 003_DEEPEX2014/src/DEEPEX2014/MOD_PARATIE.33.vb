' Reads a spring-analysis result file from open file nFILE and copies its blocks into the design
' section: left wall results in Staging(0), right wall results in Staging(1), plus support forces
' and wall-element results. Each block starts with a \NEWDATA marker, then a title line, then
' header lines up to \START. The title is cut down to a fixed key and a zero-based stage index,
' and a Select Case jumps to the label that reads the columns and stores them. The all-steps
' displacement blocks must come before the per-step blocks of the same wall, because they set the
' element counts those blocks reuse. Once input runs out, per-stage factors of safety are derived
' from the soil group histories.
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' MyU selects the displacement scale factor. DS is updated in place. TXT_Up receives progress
    ''' text. nFILE is an already open file that is read sequentially. P3 supplies the wall
    ''' sections, used for user-beam counts and for wall-element results.
    ''' </summary>
    Public Sub FILE_PAR_ResultsToDeep(ByVal MyU As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TXT_Up As TextBox, ByRef nFILE As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim f As String = ""
        Dim name, ff, xf, d As String
        ' Column buffers filled by the column readers. Wherever data is stored, xi3 carries the
        ' elevation column, xi1 and xi2 the master and slave displacements, and yiM1, yiT1 and
        ' xTheta_i the values written to moment, shear and hoop results. xx1 is passed in every
        ' slot whose column is not kept afterwards.
        Dim xi1(), xi2(), xi3(), xx1(), xx3(), xx4() As Double
        Dim yiM1(), yiT1(), xTheta_i(), xiK() As Double
        Dim yisp1(), yiX1(), yih1() As Double
        Dim yt(), yVL(), yVR(), yML(), yMR() As Double
        ' Histories of the four soil element groups (wall 0 or 1, side L or R), kept until after
        ' the scan where they feed the factor-of-safety ratios. A group whose block never appears
        ' stays Nothing, so indexing it at the end throws and that stage's FS_Active is set to 0
        ' by the Catch.
        Dim hist0L_2(), hist0L_3(), hist0L_5(), hist0L_6() As Double
        Dim hist0R_2(), hist0R_3(), hist0R_5(), hist0R_6() As Double
        Dim hist1L_2(), hist1L_3(), hist1L_5(), hist1L_6() As Double
        Dim hist1R_2(), hist1R_3(), hist1R_5(), hist1R_6() As Double
        ' Support lookup tables for three groups. In every block that uses them, entry Ny of int1
        ' is the index into DS.Supports. Entries Ny of int2 and int3 bound the stage window: a
        ' stage L is written only when int2 <= L < int3.
        Dim SUP_as_STR() As String
        Dim SUP_as_int1(), SUP_as_int2(), SUP_as_int3() As Integer
        Dim SUP_as_STR_R() As String
        Dim SUP_as_int1_R(), SUP_as_int2_R(), SUP_as_int3_R() As Integer
        Dim SUP_as_STR_L() As String
        Dim SUP_as_int1_L(), SUP_as_int2_L(), SUP_as_int3_L() As Integer
        ' Nel and NelR are the element upper bounds of the left and right wall. They are set only
        ' in the all-steps displacement blocks (Nel) and in the right-wall displacement blocks
        ' (NelR), and later blocks size their buffers from them.
        Dim L As Integer
        Dim Ny As Integer
        ' iafter is the zero-based stage parsed from the last title that carried "AT STEP". It
        ' keeps its value across blocks whose titles have no step, such as the support histories.
        Dim iafter As Integer
        Dim Nel As Integer
        Dim NelR As Integer
        Dim iWallElem As Integer
        Dim NP As Integer
        Dim CalcFileLenght As Long
        Dim ElChanged As Boolean

        ' t is the shape type. Type 2 is lowered to 0 when hoop action is ignored, and t is only
        ' tested for 2, which makes beam and wall-element blocks read four columns instead of
        ' three.
        Dim t As Integer = DS.ShapeType
        If DS.ShapeType = 2 Then
            If DS.IgnoreWallHoopAction = True Then
                t = 0
            End If
        End If

        Dim spl_i1, spl_j2, Nsp, CI1, CI, CE, nLength, iTop, iTopR As Integer
        Dim ok As Boolean = False
        ' Displacements are multiplied by this factor before storage. MyU 1 gives 12, MyU 2 gives
        ' 100, and any other value gives 1/ConvDX. For example, ConvDX = 0.5 gives 2, and with MyU
        ' = 2 a raw 0.004 is stored as 0.4.
        Dim dxFACTOR As Double = 1 / DS.ProjectInfo.ConvDX
        Select Case MyU
            Case 1
                dxFACTOR = 12
            Case 2
                dxFACTOR = 100
        End Select
        Dim supFACTOR, dd1Max As Double

        ' When slave elements exist, displacement blocks are read with three columns (elevation,
        ' master, slave) and dxSlave is filled. Otherwise only two columns are read and dxSlave is
        ' not written.
        Dim Explicit_Slaves As Boolean = SlaveElementsExist(DS)

        ' These hold the upper bound of each support string array, or -1 when that group could not
        ' be built. They are reset by the Catch handlers below.
        Dim Nsp_N_For_DESIGN_SECTION1 As Integer = -1
        Dim Nsp_N_For_DESIGN_SECTION2 As Integer = -1
        Dim Nsp_N_For_DESIGN_SECTION3 As Integer = -1

        Dim Nst As Integer = DS.GetNumberOfStages()
        Dim ModF As Double
        Dim ReadLine As Integer
        Dim NVALUES_FROM As Integer
        Dim ST As Integer

        ' Builds the three support lookups before any block is read. Selector 0 feeds the SPL_
        ' support and anchor histories, 1 feeds the SPR_ histories, and -1 feeds the SPB_ support,
        ' strut and slab histories. A failing call is swallowed, and its arrays stay Nothing.
        If 1 = 1 Then
            Try
                PAR_det_Supports(DS.Supports, 0, SUP_as_STR, SUP_as_int1, SUP_as_int2, SUP_as_int3, Nst)
            Catch ex As Exception
                Nsp_N_For_DESIGN_SECTION1 = -1
            End Try

            ' The right and between-wall groups are built only when the section has walls.
            ' Otherwise their arrays stay Nothing, and the upper-bound probes below report -1.
            If DS.GetNumberOfWalls() > 0 Then

                Try
                    PAR_det_Supports(DS.Supports, 1, SUP_as_STR_R, SUP_as_int1_R, SUP_as_int2_R, SUP_as_int3_R, Nst)
                Catch ex As Exception
                    Nsp_N_For_DESIGN_SECTION2 = -1
                End Try

                Try
                    PAR_det_Supports(DS.Supports, -1, SUP_as_STR_L, SUP_as_int1_L, SUP_as_int2_L, SUP_as_int3_L, Nst)
                Catch ex As Exception
                    Nsp_N_For_DESIGN_SECTION3 = -1
                End Try
            End If

            ' GetUpperBound on a Nothing array throws, so each Catch maps a missing group to -1
            ' instead of stopping the import.
            Try
                Nsp_N_For_DESIGN_SECTION1 = SUP_as_STR.GetUpperBound(0)
            Catch ex As Exception
                Nsp_N_For_DESIGN_SECTION1 = -1
            End Try
            Try
                Nsp_N_For_DESIGN_SECTION2 = SUP_as_STR_R.GetUpperBound(0)
            Catch ex As Exception
                Nsp_N_For_DESIGN_SECTION2 = -1
            End Try
            Try
                Nsp_N_For_DESIGN_SECTION3 = SUP_as_STR_L.GetUpperBound(0)
            Catch ex As Exception
                Nsp_N_For_DESIGN_SECTION3 = -1
            End Try
        End If

        ReadLine = 0
        ' Outer scan: one iteration per line until a \NEWDATA marker is met, then one whole block.
        ' An exception from this first read is the only exit from the loop, and it ends parsing
        ' quietly at end of input.
        Do
            Try
                ReadFileLineAndResetN(d, nFILE, ReadLine)
            Catch ex As Exception
                Exit Do
            End Try

            ' Keeps the text from ReadLine up to the first CR LF, so the marker is compared
            ' without its line break. Any other line, including data rows of blocks that no label
            ' handles, is skipped with Continue Do.
            CI1 = d.IndexOf(vbCrLf, ReadLine)
            f = d.Substring(ReadLine, CI1 - ReadLine)
            If f = "\NEWDATA" Or f = "\NEWDATA ROTATED" Then
            Else
                Continue Do
            End If

            ReadLine = 0
            ' The title line loses its last two characters (the CR LF) and then trailing spaces.
            ' For example, "\TITLE ... AT STEP 3   " plus CR LF becomes "\TITLE ... AT STEP 3", so
            ' the last two characters now hold the step number.
            ReadFileLineAndResetN(name, nFILE, ReadLine)
            name = name.Substring(0, name.Length - 2)
            name = name.TrimEnd(" "c)
            xf = ""
            ok = False
            ReadLine = 0
            ' Reads header lines until \START. NP takes its value from the last \NPOINTS line,
            ' parsed from the first space: "\NPOINTS 24" gives " 24", which CInt turns into 24. A
            ' block without \NPOINTS keeps the previous NP. Read errors here are not caught and
            ' leave the method.
            Do
                ReadLine = 0
                ReadFileLineAndResetN(f, nFILE, ReadLine)
                CI1 = f.IndexOf(vbCrLf, ReadLine)
                f = f.Substring(ReadLine, CI1 - ReadLine)
                If f.StartsWith("\NPOINTS ") Then
                    CI1 = f.IndexOf(" ")
                    ff = f.Substring(CI1, f.Length - CI1)
                    NP = CInt(ff)
                Else
                    If f = "\START" Then
                        ok = True
                        Exit Do
                    End If
                End If
            Loop

            ' Step numbers are taken from the title's last two characters with spaces removed,
            ' then made zero-based. "AT STEP 7" gives " 7", then 7, then iafter 6; "AT STEP 12"
            ' gives 11. Only two characters are read, so steps above 99 cannot be parsed. Only
            ' this title clamps iafter to the stage count.
            If name.StartsWith("\TITLE WALL Leftwall: DISPLACEMENTS AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                ' The title is replaced by its fixed prefix so that one Select Case key matches
                ' every step of this kind.
                name = "\TITLE WALL Leftwall: DISPLACEMENTS AT STEP"
                If iafter > DS.GetNumberOfStages Then
                    iafter = DS.GetNumberOfStages
                End If
            End If

            ' Same step extraction for each left-wall beam variant (BEAM, 0, CMB1, CMB2). Each
            ' keeps a distinct key so it reaches its own label, and none of them clamps iafter.
            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_0 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_0 AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB1 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB1 AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB2 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB2 AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB1 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB1 AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB2 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB2 AT STEP"
            End If

            ' A left RT title is normalised only when it contains "AT STEP". Otherwise the full
            ' title is kept, matches no case, and the block is skipped.
            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_RT") = True Then
                If name.Contains("AT STEP") Then
                    ff = name.Substring(name.Length - 2, 2)
                    ff = ff.Replace(" ", "")
                    iafter = CInt(ff)
                    iafter -= 1
                    name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_RT AT STEP"
                End If

            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_RT") = True Then
                If name.Contains("AT STEP") Then
                    ff = name.Substring(name.Length - 2, 2)
                    ff = ff.Replace(" ", "")
                    iafter = CInt(ff)
                    iafter -= 1
                    name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS Rightwall_RT AT STEP"
                End If

            End If

            ' Wall-element titles carry an element number as well as a step. For "…BEAMS WEL_12 AT
            ' STEP 3", CI points at "WEL_" and CE at the next space, so the text between CI+4 and
            ' CE is "12": iWallElem becomes 12 and iafter becomes 2.
            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR BEAMS WEL_") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                CI = name.IndexOf("WEL_")
                CE = name.IndexOf(" ", CI)
                iafter = CInt(ff)
                ff = name.Substring(CI + 4, CE - CI - 4)
                iWallElem = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR BEAMS WEL_"
            End If

            ' Right-wall elements use the same parse with the "WER_" tag. They index the same
            ' DS.WallElements collection as the left ones.
            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS WER_") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                CI = name.IndexOf("WER_")
                CE = name.IndexOf(" ", CI)
                iafter = CInt(ff)
                ff = name.Substring(CI + 4, CE - CI - 4)
                iWallElem = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR BEAMS WER_"
            End If

            ' Soil spring titles for the left wall: 0_L is its left side and 0_R its right side.
            ' Both are read by the same ten-column layout further down.
            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP"
            End If

            ' Support history titles carry a support number but no step. The first underscore in
            ' the title (the one in "SPL_") starts the number, and the next space ends it. "…SPL_3
            ' …" gives Ny = 3. A number with no space after it makes IndexOf return -1 and
            ' Substring throw.
            If name.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPL_") = True Then
                ff = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
            End If


            ' Anchor histories for SPL_ are given the support key, so anchors go through the same
            ' left-support handling and sign rules as plain supports. The first value put in ff is
            ' overwritten by the parsed number.
            If name.StartsWith("\TITLE RESULT HISTORY FOR ANCHOR     SPL_") = True Then
                ff = "\\TITLE RESULT HISTORY FOR ANCHOR     SPL_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
            End If

            ' Right-wall displacement per step. Unlike the left-wall title, the parsed stage is
            ' not clamped to the stage count.
            If name.StartsWith("\TITLE WALL Rightwall: DISPLACEMENTS AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: DISPLACEMENTS AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_0 AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_0 AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP"
            End If

            If name.StartsWith("\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP") = True Then
                ff = name.Substring(name.Length - 2, 2)
                ff = ff.Replace(" ", "")
                iafter = CInt(ff)
                iafter -= 1
                name = "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP"
            End If

            ' Right-wall support numbers are parsed the same way, and they index the SUP_as_*_R
            ' lookup built with selector 1.
            If name.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPR_") = True Then
                ff = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
            End If

            ' SPB_ support and SPB_ strut histories share one key and so one label. SPB_ slab
            ' histories keep their own key because they carry six columns.
            If name.StartsWith("\TITLE RESULT HISTORY FOR SUPPORT    SPB_") = True Then
                ff = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
            End If


            If name.StartsWith("\TITLE RESULT HISTORY FOR STRUT SPB_") = True Then
                ff = "\TITLE RESULT HISTORY FOR STRUT SPB_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
            End If

            If name.StartsWith("\TITLE RESULT HISTORY FOR SLAB SPB_") = True Then
                ff = "\TITLE RESULT HISTORY FOR SLAB SPB_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SLAB SPB_"
            End If


            ' Right-wall anchor histories are folded into the right-support key, so they share its
            ' sign and cosine rules.
            If name.StartsWith("\TITLE RESULT HISTORY FOR ANCHOR     SPR_") = True Then
                ff = "\\TITLE RESULT HISTORY FOR ANCHOR     SPR_"
                spl_j2 = name.IndexOf("_", 0) + 1
                CI = name.IndexOf(" ", spl_j2)
                ff = name.Substring(spl_j2, CI - spl_j2)
                Ny = CInt(ff)
                name = "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
            End If

            ' Soil element group titles are reduced to four fixed keys. Their histories span all
            ' stages, so no stage is parsed and iafter is left unchanged.
            If name.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L") = True Then

                name = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L"
            End If

            If name.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R") = True Then

                name = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R"
            End If

            If name.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L") = True Then

                name = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L"
            End If


            If name.StartsWith("\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R") = True Then

                name = "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R"
            End If

            ' Progress text: a percentage derived from ReadLine and CalcFileLenght, then the
            ' current stage and the raw or normalised title. Update_TXTbox pushes it to TXT_Up
            ' once per block.
            ModMain.Calc_Message = "Retrieving spring analysis results " & CStr(Math.Round((ReadLine * 100) / CalcFileLenght, 1)) & " %" & vbCrLf
            ModMain.Calc_Message = ModMain.Calc_Message & "Stage: " & CStr(iafter) & " Retrieving data from Soil spring solution" & name & vbCrLf
            Update_TXTbox(TXT_Up, ModMain.Calc_Message)

            ' Dispatch on the normalised title. Every handled key jumps to a label that reads
            ' exactly one block and then jumps to D77. Unknown keys go to D99, and the rows of
            ' that block are then skipped line by line by the marker test on the next iterations.
            Select Case name
                Case "\TITLE WALL Leftwall: MIN/MAX DISPLACEMENTS - ALL STEPS INCLUDED"
                    GoTo D4
                Case "\TITLE WALL Leftwall: DISPLACEMENTS AT STEP"
                    GoTo D5
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_BEAM AT STEP"
                    GoTo D6
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_0 AT STEP"
                    GoTo D6B
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_RT AT STEP"
                    GoTo D12
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB1 AT STEP"
                    GoTo D13
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS Leftwall_CMB2 AT STEP"
                    GoTo D16
                Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_0 AT STEP"
                    GoTo D6R
                Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB1 AT STEP"
                    GoTo D6R_CMB1
                Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_CMB2 AT STEP"
                    GoTo D6R_CMB2
                Case "\TITLE WALL Leftwall: RESULTS FOR BEAMS WEL_"
                    GoTo d34
                Case "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_L AT STEP"
                    GoTo D7
                Case "\TITLE WALL Leftwall: RESULTS FOR SOIL 0_R AT STEP"
                    GoTo D9
                Case "\TITLE RESULT HISTORY FOR SUPPORT    SPL_"
                    GoTo D8
                Case "\TITLE WALL Rightwall: MIN/MAX DISPLACEMENTS - ALL STEPS INCLUDED"
                    GoTo D10
                Case "\TITLE WALL Rightwall: DISPLACEMENTS AT STEP"
                    GoTo D11
                Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS Rightwall_BEAM AT STEP"
                    GoTo D13R
                Case "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_L AT STEP"
                    GoTo D14
                Case "\TITLE WALL Rightwall: RESULTS FOR SOIL 1_R AT STEP"
                    GoTo D15
                Case "\TITLE RESULT HISTORY FOR SUPPORT    SPR_"
                    GoTo D17
                Case "\TITLE RESULT HISTORY FOR SUPPORT    SPB_"
                    GoTo D18
                Case "\TITLE RESULT HISTORY FOR SLAB SPB_"
                    GoTo D18B
                Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_L"
                    GoTo D19
                Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 0_R"
                    GoTo D20
                Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_L"
                    GoTo D21
                Case "\TITLE RESULT HISTORY FOR SOIL ELEMENT GROUP 1_R"
                    GoTo D22
                Case "\TITLE WALL Rightwall: RESULTS FOR BEAMS WER_"
                    GoTo d35
                Case Else
                    GoTo D99
            End Select

' Left-wall elevations for all steps. Column order depends on the slave layout: with slaves, the
' first column is the elevation (xi3); without slaves, the displacement comes first and the
' elevation second. Nel set here sizes later left-wall blocks.
D4:
            '*************************************************
            'Sezione: DISPLACEMENTS - ALL STEPS INCLUDED
            '*************************************************

            If Explicit_Slaves = True Then
                PAR_ToPARAM_upTo8_NEW(xi3, xi1, xi2, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE)
            Else
                PAR_ToPARAM_upTo8_NEW(xi1, xi3, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            End If
            Nel = xi3.GetUpperBound(0)

            ' When the element count differs from the stored one, EL is reallocated (ReDim without
            ' Preserve starts from zeros) and refilled. RedimWallResultsForNLread is then called
            ' with the new elevations, which resizes the per-stage result arrays. The copy loop
            ' runs in both cases.
            ElChanged = Nel <> DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
            If ElChanged Then
                ReDim DS.Staging(0).Wres.RES.EL(Nel)
            End If

            For L = 0 To Nel
                DS.Staging(0).Wres.RES.EL(L) = xi3(L)
            Next
            If ElChanged Then
                DS.Staging(0).Wres.RedimWallResultsForNLread(DS.GetNumberOfStages, xi3, Explicit_Slaves)
            End If

            'leftdisplacements
            f = f
            GoTo D77
' Left-wall displacements at one step. Column order follows the same slave rule as the all-steps
' block.
D5:
            '*************************************************
            'Sezione:DISPLACEMENTS AT STEP
            '*************************************************
            If Explicit_Slaves = True Then
                PAR_ToPARAM_upTo8_NEW(xi3, xi1, xi2, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE)
            Else
                PAR_ToPARAM_upTo8_NEW(xi1, xi3, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            End If
            ' If either the elevation count or the first dimension of dx no longer matches what
            ' was read, the result arrays are resized before the step is stored. The stored
            ' element count does not change here.
            CE = DS.Staging(0).Wres.dx.GetUpperBound(0)
            If xi3.GetUpperBound(0) <> DS.Staging(0).Wres.RES.EL.GetUpperBound(0) Or xi1.GetUpperBound(0) <> CE Then
                DS.Staging(0).Wres.RedimWallResultsForNLread(DS.GetNumberOfStages, xi3, Explicit_Slaves)
            End If
            'leftdisplacements
            f = f

            ' The loop bound comes from the stored elevations, so the read columns must have at
            ' least that many rows. Each value is scaled in place and placed in column iafter of
            ' dx; with factor 100, a raw 0.0123 becomes 1.23.
            For L = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                xi1(L) *= dxFACTOR
                DS.Staging(0).Wres.dx(L, iafter) = xi1(L)
            Next
            ' dxSlave is created on first use, with one row per element and columns for stage
            ' indices 0 to GetNumberOfStages, and then filled exactly like dx.
            If Explicit_Slaves = True Then
                If DS.Staging(0).Wres.dxSlave Is Nothing Then
                    Nel = DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                    ReDim DS.Staging(0).Wres.dxSlave(Nel, DS.GetNumberOfStages)
                End If
                For L = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                    xi2(L) *= dxFACTOR
                    DS.Staging(0).Wres.dxSlave(L, iafter) = xi2(L)
                Next
            End If
            ' Marks this stage as solved. After the scan, IsCalculated for each stage is copied
            ' from this flag.
            DS.Staging(0).S(iafter).SpringIsCalculated = True

            f = f
            GoTo D77

D6:
            '*************************************************************************
            'BEAM RESULT is leftbeam
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1), xTheta_i(NP - 1)
            spl_j2 = Nel
            NVALUES_FROM = 3
            ' With t = 2 a fourth column, used for the hoop results, is read into xTheta_i;
            ' otherwise three columns are read.
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, NVALUES_FROM, nFILE)
            f = f
            spl_j2 = CInt(NP / 2)
            ' The result row matching the first beam elevation becomes the top index. A negative
            ' result is clamped to 0, so an unmatched top writes from the first row.
            iTop = MOD_Walls.Find_iAtEL(DS.Staging(0).Wres, xi3(0))
            iTop = Math.Max(iTop, 0)
            ' Results are multiplied by -S, which reverses sign and scales by the wall factor. The
            ' top row stores its single shear in both VI and VJ. With yiM1(0) = 5 and S = 2, M
            ' becomes -10.
            DS.Staging(0).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopI(iTop, iafter) = 0
            DS.Staging(0).Wres.RES.HoopJ(iTop, iafter) = xTheta_i(1)
            spl_i1 = iTop
            ' The loop walks the end pairs. With NP = 8 the upper bound is 7, so spl_j2 = 5 and L
            ' takes 1, 3, 5, covering pairs (1,2), (3,4), (5,6). Result rows iTop+1 to iTop+3 are
            ' filled, and row 7 goes to iTop+4 below.
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If

                DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(0).MyWall.S()

                DS.Staging(0).Wres.RES.HoopI(spl_i1, iafter) = xTheta_i(L)
                DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L + 1)
            Next
            ' The last read row is the bottom node. It goes one row past the last pair, and its
            ' shear fills both VI and VJ.
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = 0
            DS.Staging(0).Wres.RES.HoopI(spl_i1, iafter) = xTheta_i(L)
            f = f
            GoTo D77

D6B:
            '*************************************************************************
            'BEAM RESULT is leftbeam
            '*************************************************************************
            ReDim xi3(Nel), yiM1(Nel), yiT1(Nel), xTheta_i(Nel)
            nLength = DS.GetWallSection(0, P3).UserBeams.GetUpperBound(0)
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, True, False, False, False, False, NVALUES_FROM, nFILE, True, nLength, 14)
            ' With only three columns read, xTheta_i is reallocated to the length of xi3, so the
            ' hoop entries written below are zeros rather than leftovers of a longer buffer.
            If NVALUES_FROM = 3 Then ReDim xTheta_i(xi3.GetUpperBound(0))
            f = f
            ' The top row is the first elevation exactly equal to RES.Top. If none matches, iTop
            ' stays 0.
            iTop = 0
            For spl_i1 = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                If DS.Staging(0).Wres.RES.EL(spl_i1) = DS.Staging(0).Wres.RES.Top Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(0).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopI(iTop, iafter) = xTheta_i(0)
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(0).MyWall.S()

                DS.Staging(0).Wres.RES.HoopI(spl_i1, iafter) = xTheta_i(L)
                DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L + 1)
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L)
            f = f
            GoTo D77
D12:
            '*************************************************************************
            'BEAM RESULT is leftbeam  (PRESCRIBED DISPLACEMENT)
            '*************************************************************************
            ReDim xi3(Nel), yiM1(Nel), yiT1(Nel), xTheta_i(Nel)
            nLength = 0
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, NVALUES_FROM, nFILE, True, nLength, 14)
            f = f
            iTop = 0
            For spl_i1 = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                If DS.Staging(0).Wres.RES.EL(spl_i1) = xi3(0) Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(0).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()

            ' Only the top row receives a hoop value here; the pair and bottom rows write moment
            ' and shear only.
            DS.Staging(0).Wres.RES.HoopI(iTop, iafter) = xTheta_i(0)
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(0).MyWall.S()
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()

            f = f
            GoTo D77
D13:
            '*************************************************************************
            'BEAM RESULT is leftbeam  (CMB1)
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1), xTheta_i(NP - 1)
            nLength = DS.GetWallSection(0, P3).UserBeams.GetUpperBound(0)
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, NVALUES_FROM, nFILE, True, nLength, 14)
            f = f
            iTop = 0
            For spl_i1 = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                ' Elevations are compared after rounding to 4 decimals, so 3.00004 and 3.0 both
                ' become 3.0 and match. If none matches, iTop stays 0.
                If Math.Round(DS.Staging(0).Wres.RES.EL(spl_i1), 4) = Math.Round(DS.Staging(0).Wres.RES.Top, 4) Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(0).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopI(iTop, iafter) = xTheta_i(0)
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(0).MyWall.S()

                DS.Staging(0).Wres.RES.HoopI(spl_i1, iafter) = xTheta_i(L)
                DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L + 1)
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L)
            f = f
            GoTo D77
D16:
            '*************************************************************************
            'BEAM RESULT is leftbeam  (CMB2)
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1), xTheta_i(NP - 1)
            nLength = DS.GetWallSection(0, P3).UserBeams.GetUpperBound(0)
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, NVALUES_FROM, nFILE, True, nLength, 14)
            f = f
            iTop = 0
            For spl_i1 = 0 To DS.Staging(0).Wres.RES.EL.GetUpperBound(0)
                ' The start row is matched to the wall's ELpass elevation (rounded to 4 decimals)
                ' instead of its top.
                If Math.Round(DS.Staging(0).Wres.RES.EL(spl_i1), 4) = Math.Round(DS.Staging(0).MyWall.ELpass, 4) Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(0).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopI(iTop, iafter) = xTheta_i(0)
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
                DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(0).MyWall.S()

                DS.Staging(0).Wres.RES.HoopI(spl_i1, iafter) = xTheta_i(L)
                DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L + 1)
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(0).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()
            DS.Staging(0).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(0).MyWall.S()

            DS.Staging(0).Wres.RES.HoopJ(spl_i1, iafter) = xTheta_i(L)
            f = f
            GoTo D77
D6R:
            '*************************************************************************
            'BEAM RESULT is rightbeam
            '*************************************************************************
            ReDim xi3(NelR), yiM1(NelR), yiT1(NelR)
            nLength = DS.GetWallSection(1, P3).UserBeams.GetUpperBound(0)
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE, True, nLength, 14)
            f = f
            iTopR = 0
            For spl_i1 = 0 To DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                ' The right top row is the first elevation exactly equal to the right wall's
                ' MyWall.Top. It stays 0 when nothing matches.
                If DS.Staging(1).Wres.RES.EL(spl_i1) = DS.Staging(1).MyWall.Top Then
                    iTopR = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(1).Wres.RES.M(iTopR, iafter) = -yiM1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(iTopR, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(iTopR, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            spl_i1 = iTopR
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(1).MyWall.S()
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            f = f
            GoTo D77
D6R_CMB1:
            '*************************************************************************
            'BEAM RESULT is rightbeam  (CMB1)
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1)
            nLength = DS.GetWallSection(0, P3).UserBeams.GetUpperBound(0)
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE, True, nLength, 14)
            f = f
            iTop = 0
            For spl_i1 = 0 To DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                ' The top is matched against Staging(1)'s RES.Top with 4-decimal rounding.
                If Math.Round(DS.Staging(1).Wres.RES.EL(spl_i1), 4) = Math.Round(DS.Staging(1).Wres.RES.Top, 4) Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(1).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(1).MyWall.S()
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            f = f
            GoTo D77
D6R_CMB2:
            '*************************************************************************
            'BEAM RESULT is rightbeam  (CMB2)
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1)
            nLength = DS.GetWallSection(0, P3).UserBeams.GetUpperBound(0)
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE, True, nLength, 14)
            f = f
            iTop = 0
            For spl_i1 = 0 To DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                If Math.Round(DS.Staging(1).Wres.RES.EL(spl_i1), 4) = Math.Round(DS.Staging(0).MyWall.ELpass, 4) Then
                    iTop = spl_i1
                    Exit For
                End If
            Next
            DS.Staging(1).Wres.RES.M(iTop, iafter) = -yiM1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(iTop, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(iTop, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            spl_i1 = iTop
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(1).MyWall.S()
            Next
            L = xi3.GetUpperBound(0)
            spl_i1 += 1
            DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            f = f
            GoTo D77

d34:
            '*************************************************************************
            'BEAM RESULT for wall element (left)
            '*************************************************************************
            nLength = NP - 1
            ReDim xi3(nLength), yiM1(nLength), xiK(nLength), yiT1(nLength), xTheta_i(nLength)
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, True, False, False, False, False, NVALUES_FROM, nFILE)
            nLength = DS.GetNumberOfStages()
            ' Element storage is reset only on the first stage, so later stages add to the same
            ' element. The size is CInt(NP / 2), which rounds halves to even: NP = 8 gives 4, NP =
            ' 7 gives 4, NP = 5 gives 2.
            If iafter = 0 Then
                spl_j2 = CInt(NP / 2)
                DS.WallElements(iWallElem).ResetResultElements(spl_j2, nLength)
            End If
            ' The element takes the raw columns for stage iafter; any scaling or layout handling
            ' happens inside PassParatieResults, which also receives the project's wall sections.
            DS.WallElements(iWallElem).PassParatieResults(iafter, xi3, yiM1, yiT1, xTheta_i, P3.WallSections)
            GoTo D77

D7:
            '*************************************************************************
            'SOIL HORIZONTAL SPRING RESULTS LEFT WALL, LEFT SIDE
            '*************************************************************************
            ReDim xi3(Nel), yiX1(Nel), yisp1(Nel), yih1(Nel)
            ReDim xx3(Nel), xx4(Nel)
            ' Ten columns are read. Only elevation, yiX1, yisp1, yih1 and the last two columns
            ' (xx3, xx4) are used afterwards.
            PAR_ToPARAM_upTo10_NEW(xi3, yiX1, yisp1, yih1, xx1, xx1, xx1, xx1, xx3, xx4, True, True, True, True, False, False, False, False, True, True, 10, nFILE)
            For L = 0 To xi3.GetUpperBound(0)
                DS.Staging(0).Wres.SpLI(L).R(iafter) = yisp1(L)
                DS.Staging(0).Wres.SpLJ(L).R(iafter) = yisp1(L)

                DS.Staging(0).Wres.SpLI(L).Tshear_A(iafter) = xx3(L)
                DS.Staging(0).Wres.SpLJ(L).Tshear_A(iafter) = xx3(L)

                DS.Staging(0).Wres.SpLI(L).Tshear_P(iafter) = xx4(L)
                DS.Staging(0).Wres.SpLJ(L).Tshear_P(iafter) = xx4(L)

                ' SvTL stores the sum of the two pressure columns. For example, yiX1 = 40 and yih1
                ' = 15 give SvL 40, WpresL 15 and SvTL 55.
                DS.Staging(0).Wres.SvL(L, iafter) = yiX1(L)
                DS.Staging(0).Wres.WpresL(L, iafter) = yih1(L)
                DS.Staging(0).Wres.SvTL(L, iafter) = yih1(L) + yiX1(L)
            Next
            GoTo D77
D9:
            '*************************************************************************
            'SOIL HORIZONTAL SPRING RESULTS LEFT WALL, RIGHT SIDE
            '*************************************************************************
            ReDim xi3(Nel), yiX1(Nel), yisp1(Nel), yih1(Nel)
            ReDim xx3(Nel), xx4(Nel)
            PAR_ToPARAM_upTo10_NEW(xi3, yiX1, yisp1, yih1, xx1, xx1, xx1, xx1, xx3, xx4, True, True, True, True, False, False, False, False, True, True, 10, nFILE)
            For L = 0 To xi3.GetUpperBound(0)
                DS.Staging(0).Wres.SpRI(L).R(iafter) = yisp1(L)
                DS.Staging(0).Wres.SpRJ(L).R(iafter) = yisp1(L)

                DS.Staging(0).Wres.SpRI(L).Tshear_A(iafter) = xx3(L)
                DS.Staging(0).Wres.SpRJ(L).Tshear_A(iafter) = xx3(L)

                DS.Staging(0).Wres.SpRI(L).Tshear_P(iafter) = xx4(L)
                DS.Staging(0).Wres.SpRJ(L).Tshear_P(iafter) = xx4(L)

                DS.Staging(0).Wres.SvR(L, iafter) = yiX1(L)
                DS.Staging(0).Wres.WpresR(L, iafter) = yih1(L)
                DS.Staging(0).Wres.SvTR(L, iafter) = yih1(L) + yiX1(L)
            Next
            GoTo D77
D8:
            '*************************************************************************
            'SUPPORT STRENGTH
            '*************************************************************************
            ReDim yt(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, yt, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            L = L
            For L = 0 To yt.GetUpperBound(0)
                ' Stages outside the support's window [int2, int3) are left untouched. For
                ' example, a support with int2 = 2 and int3 = 5 is written for stages 2, 3 and 4
                ' only.
                If SUP_as_int2(Ny) <= L And SUP_as_int3(Ny) > L Then
                    ' Force is the reading times the support's S, then adjusted by type. Types 0,
                    ' 8, 9 and 10 keep the sign, types 1, 2 and 3 flip it, and 5 and 7 flip it and
                    ' may divide by |cos(Angle)|. Any other type keeps yt × S.
                    DS.Supports(SUP_as_int1(Ny)).Fx(L) = yt(L) * DS.Supports(SUP_as_int1(Ny)).S
                    Select Case DS.Supports(SUP_as_int1(Ny)).Type
                        Case 0, 8, 9, 10
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= 1.0#
                        Case 1
                            dd1Max = -1.0#
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= dd1Max
                        Case 2
                            dd1Max = -1.0#
                            ' Math.Round(-1.0, 3) is still -1, so type 2 gives the same sign flip
                            ' as type 1.
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= Math.Round(dd1Max, 3)
                        Case 3
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= -1
                        Case 5
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= -1
                            ' Type 5 gets the cosine division only when it is not elasto-plastic;
                            ' type 7 always gets it. At Angle = 30°, cos = 0.866, so yt = 10 and S
                            ' = 2 give 20, then -20, then about -23.09.
                            If DS.Supports(SUP_as_int1(Ny)).UseElastoPlastic = False Then
                                If Math.Cos(DS.Supports(SUP_as_int1(Ny)).Angle * Math.PI / 180.0#) <> 0.0# Then
                                    DS.Supports(SUP_as_int1(Ny)).Fx(L) *= 1 / Math.Abs(Math.Cos(DS.Supports(SUP_as_int1(Ny)).Angle * Math.PI / 180.0#))
                                End If
                            End If
                        Case 7
                            DS.Supports(SUP_as_int1(Ny)).Fx(L) *= -1
                            If Math.Cos(DS.Supports(SUP_as_int1(Ny)).Angle * Math.PI / 180.0#) <> 0.0# Then
                                DS.Supports(SUP_as_int1(Ny)).Fx(L) *= 1 / Math.Abs(Math.Cos(DS.Supports(SUP_as_int1(Ny)).Angle * Math.PI / 180.0#))
                            End If
                    End Select
                    ' Supports in this group store no far-end force, and the start force equals
                    ' the final Fx.
                    DS.Supports(SUP_as_int1(Ny)).FxEND(L) = 0
                    DS.Supports(SUP_as_int1(Ny)).FxST(L) = DS.Supports(SUP_as_int1(Ny)).Fx(L)
                End If
            Next
            L = L
            GoTo D77
D10:
            '*************************************************************************
            'DISPLACEMENTS - ALL STEPS INCLUDED, RIGHT WALL
            '*************************************************************************
            If Explicit_Slaves = True Then
                PAR_ToPARAM_upTo8_NEW(xi3, xi1, xi2, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE)
            Else
                PAR_ToPARAM_upTo8_NEW(xi1, xi3, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            End If
            NelR = xi3.GetUpperBound(0)
            ' As for the left wall, a changed element count reallocates EL before it is refilled.
            ElChanged = NelR <> DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
            If ElChanged Then
                ReDim DS.Staging(1).Wres.RES.EL(NelR)
            End If
            For L = 0 To NelR
                DS.Staging(1).Wres.RES.EL(L) = xi3(L)
            Next
            ' When the count changed, every per-element result array of the right wall is
            ' reallocated in place here instead of through RedimWallResultsForNLread. ReDim
            ' without Preserve clears any earlier stage data. Arrays indexed only by stage are
            ' sized by the stage count alone.
            If ElChanged Then

                ReDim DS.Staging(1).Wres.RES.MenvN(NelR)
                ReDim DS.Staging(1).Wres.RES.MenvP(NelR)
                ReDim DS.Staging(1).Wres.RES.Mcrack(NelR)
                ReDim DS.Staging(1).Wres.dx(NelR, DS.GetNumberOfStages)

                If Explicit_Slaves = True Then
                    ReDim DS.Staging(1).Wres.dxSlave(NelR, DS.GetNumberOfStages)
                Else
                    ' Without slaves, dxSlave is cleared so no stale slave column survives a
                    ' resize.
                    DS.Staging(1).Wres.dxSlave = Nothing
                End If


                ReDim DS.Staging(1).Wres.ArchPressI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.ArchPressJ(NelR, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.RES.M(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.MYY(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VYI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VYJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SpLI(NelR)
                ReDim DS.Staging(1).Wres.SpLJ(NelR)
                ReDim DS.Staging(1).Wres.SpRI(NelR)
                ReDim DS.Staging(1).Wres.SpRJ(NelR)
                ReDim DS.Staging(1).Wres.SvL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvTL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvTR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EI(NelR, DS.GetNumberOfStages)


                ' Soil spring storage is reallocated through its helper, between the single-index
                ' and per-stage array groups.
                Redim_WallSoilSprings(DS.Staging(1).Wres, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WpresL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WpresR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.uWaveL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.uWaveR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.uFlowL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.uFlowR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.iHydL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.iHydR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQIw(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQJw(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.HTL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.HTR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.QpresI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.QpresJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.TpresI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.TpresJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.P(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapCompressionGEO(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapCompressionGEO_DES(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapTensionGEO(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapTensionGEO_DES(NelR, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.PaxialBearingCap(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialBearingCap_DES(DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.RES.MultL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.MultR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VultL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VultR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EIeff(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.an(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheck(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheckV(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheckM(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.STRmaxMST(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.STRmaxVST(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.STRmaxST(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.Wnet(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WIL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WJL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.DoNotUseBaseWall(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIC(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIS(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.HoopMax(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMin(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMaxSigma(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMinSigma(NelR)

            End If
            f = f
            GoTo D77
D11:
            '*************************************************************************
            'DISPLACEMENTS AT STEP, RIGHT WALL
            '*************************************************************************
            If Explicit_Slaves = True Then
                PAR_ToPARAM_upTo8_NEW(xi3, xi1, xi2, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE)
            Else
                PAR_ToPARAM_upTo8_NEW(xi1, xi3, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            End If
            CE = xi1.GetUpperBound(0)

            ' If either the elevation count or the dx size differs, NelR and EL are reset from
            ' this block and the right-wall arrays are reallocated here. That clears results
            ' already stored for earlier stages.
            If xi3.GetUpperBound(0) <> DS.Staging(1).Wres.RES.EL.GetUpperBound(0) _
                Or CE <> DS.Staging(1).Wres.dx.GetUpperBound(0) Then

                NelR = xi3.GetUpperBound(0)
                ReDim DS.Staging(1).Wres.RES.EL(NelR)
                For L = 0 To NelR
                    DS.Staging(1).Wres.RES.EL(L) = xi3(L)
                Next
                ReDim DS.Staging(1).Wres.RES.MenvN(NelR)
                ReDim DS.Staging(1).Wres.RES.MenvP(NelR)
                ReDim DS.Staging(1).Wres.RES.Mcrack(NelR)

                ReDim DS.Staging(1).Wres.dx(NelR, DS.GetNumberOfStages)

                If Explicit_Slaves = True Then
                    ReDim DS.Staging(1).Wres.dxSlave(NelR, DS.GetNumberOfStages)
                Else
                    DS.Staging(1).Wres.dxSlave = Nothing
                End If

                ReDim DS.Staging(1).Wres.ArchPressI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.ArchPressJ(NelR, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.RES.M(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.MYY(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VYI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VYJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SpLI(NelR)
                ReDim DS.Staging(1).Wres.SpLJ(NelR)
                ReDim DS.Staging(1).Wres.SpRI(NelR)
                ReDim DS.Staging(1).Wres.SpRJ(NelR)
                ReDim DS.Staging(1).Wres.SvL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvTL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.SvTR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EI(NelR, DS.GetNumberOfStages)

                Redim_WallSoilSprings(DS.Staging(1).Wres, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.WpresL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WpresR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.iHydL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.iHydR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQIw(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.EQJw(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.HTL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.HTR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.QpresI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.QpresJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.TpresI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.TpresJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.P(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapCompressionGEO(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapCompressionGEO_DES(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapTensionGEO(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialCapTensionGEO_DES(NelR, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.PaxialBearingCap(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.PaxialBearingCap_DES(DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.RES.MultL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.MultR(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VultL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.VultR(NelR, DS.GetNumberOfStages)

                ReDim DS.Staging(1).Wres.EIeff(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.an(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheck(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheckV(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.StressCheckM(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIC(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIS(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.STRmaxMST(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.STRmaxVST(DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.Wnet(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WIL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WJL(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.WJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.DoNotUseBaseWall(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIC(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.FIS(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.HoopI(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.HoopJ(NelR, DS.GetNumberOfStages)
                ReDim DS.Staging(1).Wres.RES.HoopMax(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMin(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMaxSigma(NelR)
                ReDim DS.Staging(1).Wres.RES.HoopMinSigma(NelR)

            End If
            f = f

            ' Each displacement is scaled and stored in column iafter of the right wall's dx; the
            ' loop bound comes from the stored elevations.
            For L = 0 To DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                xi1(L) *= dxFACTOR
                DS.Staging(1).Wres.dx(L, iafter) = xi1(L)
            Next
            If Explicit_Slaves = True Then
                ' The right-wall slave buffer is created on first use, then filled in the same way
                ' as the master column.
                If DS.Staging(1).Wres.dxSlave Is Nothing Then
                    NelR = DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                    ReDim DS.Staging(1).Wres.dxSlave(NelR, DS.GetNumberOfStages)
                End If
                For L = 0 To DS.Staging(1).Wres.RES.EL.GetUpperBound(0)
                    xi2(L) *= dxFACTOR
                    DS.Staging(1).Wres.dxSlave(L, iafter) = xi2(L)
                Next
            End If
            ' Marks the stage solved on the right wall's own stage list.
            DS.Staging(1).S(iafter).SpringIsCalculated = True

            f = f
            GoTo D77

D13R:
            '*************************************************************************
            'BEAM RESULT legacy method ... do not waste too much time
            '*************************************************************************
            ReDim xi3(NP - 1), yiM1(NP - 1), yiT1(NP - 1)
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xx1, xx1, xx1, xx1, xx1, True, True, True, False, False, False, False, False, 3, nFILE)
            f = f
            spl_j2 = CInt(NP / 2)
            ' The top row comes from the elevation lookup on the right wall's Top, clamped to 0
            ' when the lookup gives a negative index.
            iTopR = MOD_Walls.Find_iAtEL(DS.Staging(1).Wres, DS.Staging(1).MyWall.Top)
            iTopR = Math.Max(iTopR, 0)

            DS.Staging(1).Wres.RES.M(iTopR, iafter) = -yiM1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(iTopR, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(iTopR, iafter) = -yiT1(0) * DS.Staging(1).MyWall.S()

            spl_i1 = iTopR
            spl_j2 = xi3.GetUpperBound(0) - 2
            For L = 1 To spl_j2 Step 2
                spl_i1 += 1
                If Math.Abs(yiM1(L)) >= Math.Abs(yiM1(L + 1)) Then
                    If yiM1(L) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                Else
                    If yiM1(L + 1) <= 0.0# Then
                        dd1Max = Math.Min(yiM1(L), yiM1(L + 1))
                    Else
                        dd1Max = Math.Max(yiM1(L), yiM1(L + 1))
                    End If
                End If
                DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -dd1Max * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
                DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L + 1) * DS.Staging(1).MyWall.S()

            Next
            ' The bottom row index is capped at the last elevation. If it ends up 0, it is taken
            ' from the first-dimension upper bound of M instead.
            spl_i1 += 1
            L = xi3.GetUpperBound(0)
            spl_i1 = Math.Min(spl_i1, DS.Staging(1).Wres.RES.EL.GetUpperBound(0))
            If spl_i1 = 0 Then
                spl_i1 = DS.Staging(1).Wres.RES.M.GetUpperBound(0)
            End If
            DS.Staging(1).Wres.RES.M(spl_i1, iafter) = -yiM1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VI(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()
            DS.Staging(1).Wres.RES.VJ(spl_i1, iafter) = -yiT1(L) * DS.Staging(1).MyWall.S()

            f = f
            GoTo D77

D14:
            '*************************************************************************
            'SOIL HORIZONTAL SPRING RESULTS RIGHT WALL, LEFT SIDE
            '*************************************************************************
            ReDim xi3(NelR), yiX1(NelR), yisp1(NelR), yih1(NelR)
            ReDim xx3(NelR), xx4(NelR)
            PAR_ToPARAM_upTo10_NEW(xi3, yiX1, yisp1, yih1, xx1, xx1, xx1, xx1, xx3, xx4, True, True, True, True, False, False, False, False, True, True, 10, nFILE)
            For L = 0 To xi3.GetUpperBound(0)
                DS.Staging(1).Wres.SpLI(L).R(iafter) = yisp1(L)
                DS.Staging(1).Wres.SpLJ(L).R(iafter) = yisp1(L)

                DS.Staging(1).Wres.SpLI(L).Tshear_A(iafter) = xx3(L)
                DS.Staging(1).Wres.SpLJ(L).Tshear_A(iafter) = xx3(L)

                DS.Staging(1).Wres.SpLI(L).Tshear_P(iafter) = xx4(L)
                DS.Staging(1).Wres.SpLJ(L).Tshear_P(iafter) = xx4(L)

                DS.Staging(1).Wres.SvL(L, iafter) = yiX1(L)

                DS.Staging(1).Wres.WpresL(L, iafter) = yih1(L)
                DS.Staging(1).Wres.SvTL(L, iafter) = yih1(L) + yiX1(L)
            Next

            GoTo D77

D15:
            '*************************************************************************
            'SOIL HORIZONTAL SPRING RESULTS RIGHT WALL, RIGHT SIDE
            '*************************************************************************
            ReDim xi3(NelR), yiX1(NelR), yisp1(NelR), yih1(NelR)
            ReDim xx3(NelR), xx4(NelR)
            PAR_ToPARAM_upTo10_NEW(xi3, yiX1, yisp1, yih1, xx1, xx1, xx1, xx1, xx3, xx4, True, True, True, True, False, False, False, False, True, True, 10, nFILE)
            For L = 0 To xi3.GetUpperBound(0)
                DS.Staging(1).Wres.SpRI(L).R(iafter) = yisp1(L)
                DS.Staging(1).Wres.SpRJ(L).R(iafter) = yisp1(L)
                DS.Staging(1).Wres.SpRI(L).Tshear_A(iafter) = xx3(L)
                DS.Staging(1).Wres.SpRJ(L).Tshear_A(iafter) = xx3(L)
                DS.Staging(1).Wres.SpRI(L).Tshear_P(iafter) = xx4(L)
                DS.Staging(1).Wres.SpRJ(L).Tshear_P(iafter) = xx4(L)

                DS.Staging(1).Wres.SvR(L, iafter) = yiX1(L)
                DS.Staging(1).Wres.WpresR(L, iafter) = yih1(L)
                DS.Staging(1).Wres.SvTR(L, iafter) = yih1(L) + yiX1(L)
            Next

            GoTo D77
D17:
            '*************************************************************************
            'SUPPORT STRENGTH (RIGHT)
            '*************************************************************************
            ReDim yt(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, yt, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)

            DS.Supports(SUP_as_int1_R(Ny)).Rmax = 0.0#
            For L = 0 To yt.GetUpperBound(0)
                If SUP_as_int2_R(Ny) <= L And SUP_as_int3_R(Ny) > L Then
                    ' Here the sign is applied to the reading before multiplying by S. Types 1, 2,
                    ' 3, 5 and 7 flip it, and 5 and 7 also divide by |cos(Angle)| under the same
                    ' rules as the left group; other types, including 0, keep it.
                    Select Case DS.Supports(SUP_as_int1_R(Ny)).Type
                        Case 1
                            yt(L) *= -1
                        Case 2
                            yt(L) *= -1
                        Case 3
                            yt(L) *= -1
                        Case 5
                            yt(L) *= -1
                            If DS.Supports(SUP_as_int1_R(Ny)).UseElastoPlastic = False Then
                                If Math.Cos(DS.Supports(SUP_as_int1_R(Ny)).Angle * Math.PI / 180.0#) <> 0.0# Then
                                    yt(L) *= 1 / Math.Abs(Math.Cos(DS.Supports(SUP_as_int1_R(Ny)).Angle * Math.PI / 180.0#))
                                End If
                            End If
                        Case 7
                            yt(L) *= -1
                            If Math.Cos(DS.Supports(SUP_as_int1_R(Ny)).Angle * Math.PI / 180.0#) <> 0.0# Then
                                yt(L) *= 1 / Math.Abs(Math.Cos(DS.Supports(SUP_as_int1_R(Ny)).Angle * Math.PI / 180.0#))
                            End If
                    End Select
                    ' As in the left group, FxEND is zero and FxST mirrors Fx.
                    DS.Supports(SUP_as_int1_R(Ny)).Fx(L) = yt(L) * DS.Supports(SUP_as_int1_R(Ny)).S
                    DS.Supports(SUP_as_int1_R(Ny)).FxEND(L) = 0.0#
                    DS.Supports(SUP_as_int1_R(Ny)).FxST(L) = DS.Supports(SUP_as_int1_R(Ny)).Fx(L)
                End If
            Next
            GoTo D77
D18:
            '*************************************************************************
            'SUPPORT STRENGTH (BETWEEN WALLS)
            '*************************************************************************
            ReDim yt(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, yt, xx1, xx1, xx1, xx1, xx1, xx1, True, True, False, False, False, False, False, False, 2, nFILE)
            DS.Supports(SUP_as_int1_L(Ny)).Rmax = 0.0#
            For L = 0 To yt.GetUpperBound(0)
                If SUP_as_int2_L(Ny) <= L And SUP_as_int3_L(Ny) > L Then

                    ' supFACTOR sets the sign of Fx and ST the sign of FxEND relative to Fx. Type
                    ' 0 gives +1 and +1; types 1 and 3 give -1 and -1; every other type gives +1
                    ' and -1. Type 1 with yt = 5 and S = 2 gives Fx -10, FxEND 10 and FxST -10.
                    supFACTOR = 1
                    ST = -1
                    Select Case DS.Supports(SUP_as_int1_L(Ny)).Type
                        Case 0
                            supFACTOR = 1.0
                            ST = +1
                        Case 1
                            supFACTOR = -1.0
                        Case 3
                            supFACTOR = -1.0
                    End Select
                    DS.Supports(SUP_as_int1_L(Ny)).Fx(L) = supFACTOR * yt(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                    DS.Supports(SUP_as_int1_L(Ny)).FxEND(L) = ST * DS.Supports(SUP_as_int1_L(Ny)).Fx(L)
                    DS.Supports(SUP_as_int1_L(Ny)).FxST(L) = DS.Supports(SUP_as_int1_L(Ny)).Fx(L)

                End If
            Next
            GoTo D77

D18B:
            '*************************************************************************
            'SLAB RESULTS
            '*************************************************************************
            ReDim yt(DS.GetNumberOfStages)
            ReDim yVL(DS.GetNumberOfStages)
            ReDim yVR(DS.GetNumberOfStages)
            ReDim yML(DS.GetNumberOfStages)
            ReDim yMR(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, yVL, yVR, yML, yMR, yt, xx1, xx1, True, True, True, True, True, True, False, False, 6, nFILE)
            L = L
            DS.Supports(SUP_as_int1_L(Ny)).Rmax = 0

            For L = 0 To yt.GetUpperBound(0)
                If SUP_as_int2_L(Ny) <= L And SUP_as_int3_L(Ny) > L Then

                    ' FxEND keeps +yt×S and FxST gets its negative, then Fx itself is negated. yt
                    ' = 4 and S = 1.5 give FxEND 6, FxST -6 and Fx -6.
                    DS.Supports(SUP_as_int1_L(Ny)).Fx(L) = yt(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                    DS.Supports(SUP_as_int1_L(Ny)).FxEND(L) = DS.Supports(SUP_as_int1_L(Ny)).Fx(L)
                    DS.Supports(SUP_as_int1_L(Ny)).FxST(L) = -DS.Supports(SUP_as_int1_L(Ny)).Fx(L)

                    DS.Supports(SUP_as_int1_L(Ny)).Fx(L) *= -1
                    DS.Supports(SUP_as_int1_L(Ny)).VL(L) = yVL(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                    DS.Supports(SUP_as_int1_L(Ny)).VR(L) = yVR(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                    ' Only the left-end moment is sign-flipped; the right-end moment and both
                    ' shears keep the sign of the reading.
                    DS.Supports(SUP_as_int1_L(Ny)).ML(L) = -yML(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                    DS.Supports(SUP_as_int1_L(Ny)).MR(L) = yMR(L) * DS.Supports(SUP_as_int1_L(Ny)).S
                End If
            Next
            GoTo D77
D19:
            'SOIL ELEMENT GROUP 0_L
            ReDim hist0L_2(DS.GetNumberOfStages)
            ReDim hist0L_6(DS.GetNumberOfStages)
            ReDim hist0L_5(DS.GetNumberOfStages)
            ReDim hist0L_3(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, hist0L_2, hist0L_3, xx1, hist0L_5, hist0L_6, xx1, xx1, False, True, True, False, True, True, False, False, 6, nFILE)
            L = L
            GoTo D77
D20:
            'SOIL ELEMENT GROUP 0_R
            ReDim hist0R_2(DS.GetNumberOfStages)
            ReDim hist0R_6(DS.GetNumberOfStages)
            ReDim hist0R_5(DS.GetNumberOfStages)
            ReDim hist0R_3(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, hist0R_2, hist0R_3, xx1, hist0R_5, hist0R_6, xx1, xx1, False, True, True, False, True, True, False, False, 6, nFILE)
            L = L
            GoTo D77
D21:
            'SOIL ELEMENT GROUP 1_L
            ReDim hist1L_2(DS.GetNumberOfStages)
            ReDim hist1L_6(DS.GetNumberOfStages)
            ReDim hist1L_5(DS.GetNumberOfStages)
            ReDim hist1L_3(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, hist1L_2, hist1L_3, xx1, hist1L_5, hist1L_6, xx1, xx1, False, True, True, False, True, True, False, False, 6, nFILE)
            L = L
            GoTo D77
D22:
            'SOIL ELEMENT GROUP 1_R
            ReDim hist1R_2(DS.GetNumberOfStages)
            ReDim hist1R_6(DS.GetNumberOfStages)
            ReDim hist1R_5(DS.GetNumberOfStages)
            ReDim hist1R_3(DS.GetNumberOfStages)
            ReDim xx1(DS.GetNumberOfStages)
            PAR_ToPARAM_upTo8_NEW(xx1, hist1R_2, hist1R_3, xx1, hist1R_5, hist1R_6, xx1, xx1, False, True, True, False, True, True, False, False, 6, nFILE)
            L = L
            GoTo D77
d35:
            '*************************************************************************
            'BEAM RESULT for wall element (right)
            '*************************************************************************
            nLength = NP - 1
            ReDim xi3(nLength), yiM1(nLength), xiK(nLength), yiT1(nLength), xTheta_i(nLength)
            NVALUES_FROM = 3
            If t = 2 Then NVALUES_FROM = 4
            PAR_ToPARAM_upTo8_NEW(xi3, yiM1, yiT1, xTheta_i, xx1, xx1, xx1, xx1, True, True, True, True, False, False, False, False, NVALUES_FROM, nFILE)
            nLength = DS.GetNumberOfStages()
            If iafter = 0 Then
                spl_j2 = CInt(NP / 2)
                DS.WallElements(iWallElem).ResetResultElements(spl_j2, nLength)
            End If
            DS.WallElements(iWallElem).PassParatieResults(iafter, xi3, yiM1, yiT1, xTheta_i, P3.WallSections)
' Both loop-end targets share this point, so handled and unhandled blocks continue the scan the
' same way.
D99:
D77:
        Loop
        ' For every stage, the spring reaction at the last J-end entry of both sides of the left
        ' wall is forced to zero. If the spring arrays are missing or shorter than expected, the
        ' Catch leaves everything as it is.
        Try
            Nsp = DS.Staging(0).Wres.SpLJ.GetUpperBound(0)
            For L = 0 To DS.GetNumberOfStages
                DS.Staging(0).Wres.SpLJ(Nsp).R(L) = 0.0#
                DS.Staging(0).Wres.SpRJ(Nsp).R(L) = 0.0#
            Next
        Catch ex As Exception

        End Try

        ' For each stage, the solved flag becomes IsCalculated, and factors of safety are then
        ' derived from the soil histories read above.
        For L = 0 To DS.GetNumberOfStages
            DS.Staging(0).S(L).IsCalculated = DS.Staging(0).S(L).SpringIsCalculated
            Try
                ModF = DS.Staging(0).MyWall.S()
                ' The side is chosen by comparing the last point of the left ground surface with
                ' the first point of the right one; a left surface at or above the right one
                ' counts as failure to the left. The active values come from that side's group and
                ' the toe values from the opposite group.
                If DS.Staging(0).S(L).SurfaceL(DS.Staging(0).S(L).SurfaceL.GetUpperBound(0)).Y >= DS.Staging(0).S(L).SurfaceR(0).Y Then
                    'failure to the left
                    DS.Staging(0).S(L).FS_Active_Theory = hist0L_5(L) * ModF
                    DS.Staging(0).S(L).FS_Active_TRUE = hist0L_2(L) * ModF
                    DS.Staging(0).S(L).ToeFSmob_Fres = hist0R_6(L) * ModF
                    DS.Staging(0).S(L).ToeFSmob_Fdr = hist0R_2(L) * ModF
                Else
                    'failure to the right
                    DS.Staging(0).S(L).FS_Active_Theory = hist0R_5(L) * ModF
                    DS.Staging(0).S(L).FS_Active_TRUE = hist0R_2(L) * ModF
                    DS.Staging(0).S(L).ToeFSmob_Fres = hist0L_6(L) * ModF
                    DS.Staging(0).S(L).ToeFSmob_Fdr = hist0L_2(L) * ModF
                End If
                'Factor of safety iS
                DS.Staging(0).S(L).FS_Active = DS.Staging(0).S(L).FS_Active_TRUE / DS.Staging(0).S(L).FS_Active_Theory
            Catch ex As Exception
                DS.Staging(0).S(L).FS_Active = 0.0#
            End Try
            Try
                ' The toe ratio resisting/driving uses values that may still be from an earlier
                ' run when the history block is missing. A failure here leaves ToeFS_Mob
                ' unchanged.
                DS.Staging(0).S(L).ToeFS_Mob = DS.Staging(0).S(L).ToeFSmob_Fres / DS.Staging(0).S(L).ToeFSmob_Fdr
            Catch ex As Exception

            End Try
            ' With a right wall, the same side choice and ratios are computed from the group 1
            ' histories and the right wall's surfaces and S.
            If DS.UseRightWall = True Then
                DS.Staging(1).S(L).IsCalculated = DS.Staging(0).S(L).SpringIsCalculated
                Try
                    ModF = DS.Staging(1).MyWall.S()
                    If DS.Staging(1).S(L).SurfaceL(DS.Staging(1).S(L).SurfaceL.GetUpperBound(0)).Y >= DS.Staging(1).S(L).SurfaceR(0).Y Then
                        'failure to the left
                        DS.Staging(1).S(L).FS_Active_Theory = hist1L_5(L) * ModF
                        DS.Staging(1).S(L).FS_Active_TRUE = hist1L_2(L) * ModF
                        DS.Staging(1).S(L).ToeFSmob_Fdr = hist1R_2(L) * ModF
                        DS.Staging(1).S(L).ToeFSmob_Fres = hist1R_6(L) * ModF
                    Else
                        'failure to the right
                        DS.Staging(1).S(L).FS_Active_Theory = hist1R_5(L) * ModF
                        DS.Staging(1).S(L).FS_Active_TRUE = hist1R_2(L) * ModF
                        DS.Staging(1).S(L).ToeFSmob_Fdr = hist1L_2(L) * ModF
                        DS.Staging(1).S(L).ToeFSmob_Fres = hist1L_6(L) * ModF
                    End If

                    'Factor of safety iS
                    DS.Staging(1).S(L).FS_Active = DS.Staging(1).S(L).FS_Active_TRUE / DS.Staging(1).S(L).FS_Active_Theory
                Catch ex As Exception
                    DS.Staging(1).S(L).FS_Active = 0.0#
                End Try
                Try
                    DS.Staging(1).S(L).ToeFS_Mob = DS.Staging(1).S(L).ToeFSmob_Fres / DS.Staging(1).S(L).ToeFSmob_Fdr
                Catch ex As Exception

                End Try
            End If
        Next
        f = f
    End Sub
End Module
End Namespace
