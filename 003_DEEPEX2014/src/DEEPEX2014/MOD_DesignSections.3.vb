' Rebuilds a whole project from one serialized text: project-level tables first, then every design
' section, then the project-wide 3D, load, material and XML-stored collections, and finally
' derived data. A single character position, n, is threaded through every reader in the order the
' data appear, so each step must consume exactly its own fields or every later read is misaligned.
' The version number MyVER decides, block by block, whether a field is read from the text or given
' a default. Most lists are stored as upper bounds, so -1 means empty. After reading, links,
' footing stages, rebar names, anchor stiffness and soil estimates are recomputed from the loaded
' objects.
Imports DeepExLinkCsharp
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports DeepEx2
Imports CorrelationLibDotNet

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Reads the project body held in InputText, starting at position n, into the design-section
    ''' array DS, the project info GI and the 3D project P3. DS is reallocated from the stored
    ''' section count, P3 is created if passed as Nothing, and n ends past the last consumed field.
    ''' ResultsExistB, ResultsFileS and TimeSave1 are assigned only for files of version 8.13 or
    ''' later and otherwise keep the caller's values. CharsInFile1 is forwarded unchanged to every
    ''' GetTextToChar call.
    ''' </summary>
    Public Sub StringToDesignSectionFromVersions8(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef GI As MODprojectInfo.ProjectInformation, ByRef InputText As String, _
                                          ByRef CharsInFile1 As String, ByRef MyVER As Double, ByRef n As Integer, ByRef DIVchar As String, ByRef ResultsExistB As Boolean, ByRef ResultsFileS As String, ByRef TimeSave1 As String, ByRef P3 As Project3D_Deep)

        Dim i, tempN, c As Integer
        Dim nn As Integer
        Dim L, temp As String
        Dim j, TEMPint As Integer
        ' Number of extra characters after the train-load block's end marker: 1 when the
        ' alternative marker is found, 0 otherwise.
        Dim TagExtraChars As Integer
        Dim Profile_ As MOD_PIleAnalysisProfile.PileAnalysisProfile


        ' CPT logs and extruded structures from any previously opened project are cleared before
        ' reading; only the CPT clear is guarded against an exception.
        Try
            P3.CPTlogs.Clear()
        Catch ex As Exception

        End Try
        P3.ExtrudedStructures.Clear()

        ' General project info comes first; StringToProjectInfo returns the position just past it,
        ' and ResetProjectInfo then refreshes GI for the unit system just read.
        n = StringToProjectInfo(InputText, n, GI, DIVchar)
        ResetProjectInfo(GI, GI.UnitSystem)

        ' Concrete codes are set to their defaults before any element is parsed.
        SetDefaultConcreteCodes()

        ' P3 is created here only when the caller passed Nothing; all later reads write into it.
        If P3 Is Nothing Then
            P3 = New Project3D_Deep
        End If

        ' The soil entry is an upper bound, not a count: a stored 2 creates soils 0, 1 and 2. The
        ' cursor moves by the length of the number converted back with ToString plus 2 for CRLF,
        ' which matches the text only when the number is written in plain form without padding;
        ' "12" advances 4 characters.
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        Nsoils = tempN

        temp = tempN.ToString
        n = n + temp.Length + 2

        ' The soil array is resized to the bound and every slot gets a fresh Soil before
        ' StringToSoil fills it and returns the next position.
        Soil.RedimPreserve(P3.Soils, tempN, False)
        For i = 0 To tempN
            P3.Soils(i) = New Soil(False)
            n = StringToSoil(InputText, n, P3.Soils(i), DIVchar, MyVER)
        Next

        ' From 8.01 the two automatic Kp settings share one line: the first ends in DIVchar
        ' (advance +1), the second in CRLF (+2). They are kept in module fields and copied into
        ' every design section further down.
        If MyVER >= 8.01 Then
            temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
            MOD_DrawDeepEX2D.Auto_SoilKP = temp
            n = n + temp.Length + 1
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = temp
            n = n + temp.Length + 2
        End If
        '--------------------------------------------------------------------
        ' Read BORING INFO:
        '-------------------------------------------------------------------
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Unlike the other lists, borings are stored as a count: the loop runs 1 To tempN because
        ' index 0 is always the placeholder boring named Blank, which is not in the text. A stored
        ' 3 yields four entries, Blank plus three read borings.
        Nborings = tempN

        temp = tempN.ToString
        n = n + temp.Length + 2

        ' The list is rebuilt from scratch so Borings(i) in the loop is always the boring just
        ' added.
        P3.Borings.Clear()
        P3.Borings.Add(New Boring(False, False))
        P3.Borings(0).Name = "Blank"

        For i = 1 To tempN
            P3.Borings.Add(New Boring(True, True))

            ' StringToBoring returns the position after the boring, which becomes the start of the
            ' next one.
            n = P3.Borings(i).StringToBoring(InputText, n, DIVchar, MyVER)
        Next

        ' Tieback upper bound; a negative value means no tiebacks, and P3.Tiebacks is set to
        ' Nothing.
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        temp = tempN.ToString
        n = n + temp.Length + 2

        If tempN >= 0 Then
            ' ReDim Preserve keeps existing tieback slots up to the new bound, and StringToTieback
            ' fills each slot in order.
            ReDim Preserve P3.Tiebacks(tempN)
            For i = 0 To tempN
                n = StringToTieback(InputText, n, P3.Tiebacks(i), DIVchar, MyVER, P3.GeneralInfo)
            Next
            ' Files up to 11.1 store no strand effective-area factor, so strand tiebacks are
            ' rechecked from their own data; newer files store the factor right after the
            ' tiebacks, read up to the next CR.
            If MyVER <= 11.1 Then

                MOD_Tiebacks.RecheckStrandTiebacksForAreaEffectiveneness(P3.Tiebacks, P3.GeneralInfo)
            Else
                TiebackStrandEffectiveAreaFactor = GetTextToCharNew(InputText, n, vbCr)
            End If
        Else
            Try
                P3.Tiebacks = Nothing
            Catch ex As Exception

            End Try
        End If
        ' Default rebars for GI are installed at this point of the sequence, after the tiebacks;
        ' any exception is ignored and reading continues.
        Try
            SetUpAllDefaultRebars(Rebars, GI)
        Catch ex As Exception

        End Try
        '************************
        ' Read ZONE DATA:
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Zone data are stored as slabs; a bound of -1 leaves P3.Slabs as it was rather than
        ' clearing it.
        temp = tempN.ToString
        n = n + temp.Length + 2

        If tempN >= 0 Then
            ReDim Preserve P3.Slabs(tempN)
            For i = 0 To tempN
                n = StringToSlab(InputText, n, P3.Slabs(i), DIVchar, MyVER, P3.GeneralInfo)
            Next
        End If
        '**************************
        ' Read STRUT DATA:
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Struts follow the same rule: a negative bound leaves P3.Struts untouched.
        temp = tempN.ToString
        n = n + temp.Length + 2

        If tempN >= 0 Then
            ReDim Preserve P3.Struts(tempN)
            For i = 0 To tempN
                n = StringToStrut(InputText, n, P3.Struts(i), DIVchar, MyVER, P3.GeneralInfo)
            Next
        End If


        '****************************************************************************
        ' READ STANDARD SOIL CODES...
        Try
            ' Soil codes exist only from 7.1; older files get reset codes. No return value is
            ' assigned, so n advances only if StringToSoilCodes updates it itself; an exception
            ' leaves the codes and n at whatever point was reached.
            If MyVER >= 7.1 Then
                StringToSoilCodes(InputText, n, UserSoilCodes, DIVchar, MyVER)
            Else
                Reset_SoilCode(UserSoilCodes)
            End If
        Catch ex As Exception

        End Try


        '***********************************************************************************************
        ' read nrep:
        temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' This line is consumed and its value discarded; only the cursor moves.
        n = n + temp.Length + 2


        ' read user reports....
        If MyVER >= 2.0 Then
            ' From version 2.0 the report list follows: its upper bound, then each report, or the
            ' default reports when the bound is negative. tempN = temp converts the text
            ' implicitly, so a non-numeric line throws.
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            tempN = temp
            n = n + temp.Length + 2

            If tempN >= 0 Then
                ReDim Preserve MyReports(tempN)
                For i = 0 To tempN
                    n = String_ToPrintReport(MyReports(i), n, InputText, DIVchar)
                Next
            Else
                SetDefaultPrintReports(MyReports)
            End If
            ' read slope stability report options...
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' Slope-detail flags are stored one per line for reports 0 to tempN and written into
            ' MyReports by index, so this bound must not exceed the report array's bound.
            tempN = temp
            n = n + temp.Length + 2
            If tempN >= 0 Then
                For i = 0 To tempN
                    temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                    MyReports(i).PrintSlopeDetail = temp
                    n = n + temp.Length + 2
                Next
            End If
        End If
        '***************************************************************************
        'Read Footing DATA:
        tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

        temp = tempN.ToString
        n = n + temp.Length + 2

        ' The footing list is cleared first, so a bound of -1 leaves no footings; each Footing is
        ' added before StringToFooting fills it, so Footings(i) is always the newest entry.
        P3.Footings.Clear()
        If tempN >= 0 Then
            For i = 0 To tempN
                P3.Footings.Add(New Footing(True))
                n = P3.Footings(i).StringToFooting(InputText, n, MyVER, DIVchar)
            Next
        End If

        ' A separator line before the cost data; its content is skipped.
        temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + temp.Length + 2


        Try
            ' Only the first cost record, DEEP_COST(0), is read. A failure shows the exception to
            ' the user, but parsing continues from wherever n stands.
            String_To_Deep_Cost_Options(MyVER, InputText, P3.DEEP_COST(0), n, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": OPENING ERROR GENERAL COST OPTIONS DATA")
        End Try
        ' From 8.073 the full cost data follows, read with the project's unit system and the
        ' currency already held by DEEP_COST(0).
        If MyVER >= 8.073 Then
            Try
                Dim US As Integer
                US = P3.GeneralInfo.UnitSystem
                GeneneralCost_From_String(P3.DEEP_COST(0), InputText, n, P3.DEEP_COST(0).CUR, US, DIVchar, MyVER, P3)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": OPENING ERROR FULL COST DATA")
            End Try
        End If

        ' Another skipped line precedes the expense data.
        temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + temp.Length + 2

        ' Expenses and then team data are read in that order; each failure is reported in a
        ' message box and parsing goes on.
        Try
            StringToGeneralExpenses(Expenses, InputText, n, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR READING EXPENSE TRACK DATA")
        End Try

        Try
            TEAM_From_String(InputText, n, TEAM, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR READING CONSTRUCTION TEAM DATA")
        End Try

        ' From 8.08 a header line is skipped, then the wall-section upper bound c is read with
        ' IndexOf and Substring; both steps leave n at the next line. If no CRLF follows, IndexOf
        ' gives -1 and Substring throws, so these lines must be CRLF-terminated.
        If MyVER >= 8.08 Then
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            c = temp
            n = n + temp.Length + 2

            ' Each wall section is rebuilt; an ID still -1 after parsing is replaced by its array
            ' index, so the third section gets ID 2.
            ReDim Preserve P3.WallSections(c)
            For i = 0 To c
                P3.WallSections(i) = New Wall
                n = P3.WallSections(i).StringToWall(InputText, P3.WallSections(i), MyVER, DIVchar, n, True, P3.GeneralInfo, P3)
                If P3.WallSections(i).ID = -1 Then
                    P3.WallSections(i).ID = i
                End If
            Next

            ' A header line, then the RT wall upper bound; the RT wall list is cleared and rebuilt
            ' in text order.
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            c = temp
            n = n + temp.Length + 2
            P3.RT_WallSections.Clear()

            Dim RT_Wall As RT_Wall
            For i = 0 To c
                RT_Wall = New RT_Wall
                P3.RT_WallSections.Add(RT_Wall)
                Dim Wall_ As WallInstance
                Wall_ = New WallInstance
                ' Each RT wall is parsed against a throwaway WallInstance and the first wall
                ' section, then its plate positions are updated from the helical anchors P3 holds
                ' at this point.
                n = MOD_RT_WALL.StringToRT_wall(P3.RT_WallSections(i), n, InputText, Wall_, DIVchar, MyVER, P3.GeneralInfo, P3.WallSections(0))
                P3.RT_WallSections(i).UpdatePlatePositions(P3.HelicalAnchors)
            Next
            ' The closing line of the wall-section block is skipped.
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
        Else
            ' Files before 8.08 get a single wall-section slot and one RT wall appended to the
            ' existing list.
            ReDim Preserve P3.WallSections(0)
            P3.RT_WallSections.Add(New RT_Wall)
        End If

        ' From 20.2 tunnel sections are an XML block: n skips one character, a header line is read
        ' and discarded, the XML runs from n to the next "***" marker, and the marker line is then
        ' consumed. With no marker, IndexOf gives -1 and Substring throws. Every later "***" block
        ' is read the same way.
        P3.TunnelSections.Clear()
        If MyVER >= 20.2 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            TunnelSection.readXMLString(temp, P3.TunnelSections)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If
        '******************************************************
        ' read number of design sections
        temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Design-section upper bound, converted implicitly from the line text; 0 means one
        ' section.
        tempN = temp
        n = n + temp.Length + 2

        ' ReDim without Preserve discards any previous sections; each slot then gets a new
        ' DesignSection with its own tag manager.
        ReDim DS(tempN)


        For c = 0 To tempN
            DS(c) = New DesignSection
            DS(c).TagManager = New DesignSectionTagManager
            DS(0).UpdateBitmapsNow = True
            '****************************************************
            ' read first two Flags:


            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' The first line of each section is consumed without being stored; data-series
            ' settings, custom line mode and layer lines are reset before the section's fields are
            ' read.
            n = n + temp.Length + 2
            DS(c).SetDataSeriesSettings()
            DS(c).UseCustomLineMode = False
            DS(c).LayerLines.Clear()

            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' Name and AngleFromY take one line each.
            DS(c).Name = temp
            n = n + temp.Length + 2
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            DS(c).AngleFromY = temp
            n = n + temp.Length + 2

            ' From 19.25 the section's tag manager is stored as XML ending at a "***" marker, read
            ' with the same skip-header, cut-to-marker, consume-marker steps as the tunnel block.
            If MyVER >= 19.25 Then
                n = n + 1
                temp = GetTextToCharNew(InputText, n, vbCr)
                Dim TagStart As Integer = InputText.IndexOf("***", n)
                temp = InputText.Substring(n, TagStart - n)
                DesignSectionTagManager.readXMLString(temp, DS(c).TagManager)
                n = TagStart
                temp = GetTextToCharNew(InputText, n, vbCr)
            End If
            ' Steel code, then the support steel codes for the two support cases, one line each;
            ' SteelCodeIndex mirrors MySteelCode. The advance uses each value converted back to
            ' text, so these fields must be written in that same plain form.
            DS(c).MySteelCode = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            temp = DS(c).MySteelCode.ToString
            n = n + temp.Length + 2
            DS(c).SteelCodeIndex = DS(c).MySteelCode
            DS(c).MySupportSteelCodeALL = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            temp = DS(c).MySupportSteelCodeALL.ToString
            n = n + temp.Length + 2
            DS(c).MySupportSteelCodeULT = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            temp = DS(c).MySupportSteelCodeULT.ToString
            n = n + temp.Length + 2

            ' Files up to version 11 have their steel code selections examined for newer
            ' equivalents.
            If MyVER <= 11 Then
                DS(c).ExamineNewerSteelCodes()
            End If

            ' From 8.113 the service concrete-code flag has its own line; older files default it
            ' to True.
            If MyVER >= 8.113 Then
                ' read next flag 
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).UseServiceConcreteCodeIfApplicable = temp
                n = n + temp.Length + 2
            Else
                DS(c).UseServiceConcreteCodeIfApplicable = True
            End If

            ' From 8.178 driving side and problem type share a line, split by DIVchar (+1) and
            ' ended by CRLF (+2); older files get False and 0.
            If MyVER >= 8.178 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).UserDrivingSide = temp
                n = n + temp.Length + 1

                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).ProblemType = temp
                n = n + temp.Length + 2
            Else
                DS(c).UserDrivingSide = False
                DS(c).ProblemType = 0
            End If

            ' From 10.005 shape type and excavation length are read with GetTextToCharNew; no
            ' manual advance follows, so that call must move n past the delimiter itself. Older
            ' files get shape 0 and length 30.
            If MyVER >= 10.005 Then
                DS(c).ShapeType = GetTextToCharNew(InputText, n, DIVchar)
                DS(c).ExcavationLength = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).ShapeType = 0
                DS(c).ExcavationLength = 30
            End If


            ' Each section carries its own project info block. MyInfo is set from it, and the
            ' project unit system is overwritten with the section's, so readers given
            ' P3.GeneralInfo later in this section receive it, and after the loop it holds the
            ' last section's value.
            n = StringToProjectInfo(InputText, n, DS(c).ProjectInfo, DIVchar)
            ResetProjectInfo(DS(c).ProjectInfo, DS(c).ProjectInfo.UnitSystem)

            DS(c).MyInfo = DS(c).ProjectInfo
            P3.GeneralInfo.UnitSystem = DS(c).MyInfo.UnitSystem
            DS(c).SetDefaultGraphSettingsEtc(P3)

            ' Wall upper bound: SetNumberOfWalls sizes Staging, then each wall instance and its
            ' stage list are read into Staging(i), with the stage list cleared first.
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            temp = tempN.ToString
            n = n + temp.Length + 2

            DS(c).SetNumberOfWalls(tempN)

            For i = 0 To tempN
                DS(c).Staging(i).S.Clear()
                n = StringToWallInstance(InputText, n, MyVER, DIVchar, True, DS(c).Staging(i).MyWall, DS(c).Staging(i).S, P3.GeneralInfo, P3)
            Next
            ' From 8.03 RT walls follow, one per wall. Each is parsed into a temporary RT_Wall and
            ' copied into Staging(i).RT_Wal; when the wall uses its RT wall, wall length L is
            ' taken from the RT wall height H. Path and plate positions are then set.
            If MyVER >= 8.03 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                tempN = temp
                n = n + temp.Length + 2

                If tempN >= 0 Then
                    For i = 0 To tempN
                        Dim RT_Wall As New RT_Wall
                        n = StringToRT_wall(RT_Wall, n, InputText, DS(c).Staging(i).MyWall, DIVchar, MyVER, P3.GeneralInfo, P3.WallSections(0))
                        Copy_RT_Wall(RT_Wall, DS(c).Staging(i).RT_Wal)
                        If DS(c).Staging(i).MyWall.UseRT_Wall Then
                            DS(c).Staging(i).MyWall.L = DS(c).Staging(i).RT_Wal.H
                        End If
                        Set_RT_WallPath(DS(c).Staging(i).RT_Wal, DS(c).Staging(i).MyWall, DS(c).ProjectInfo, P3)
                        DS(c).Staging(i).RT_Wal.UpdatePlatePositions(P3.HelicalAnchors)
                    Next
                Else
                    ' With no stored RT walls, defaults are built for indices 0 to
                    ' GetNumberOfWalls, the same range as the walls read above, and finished
                    ' exactly as in the stored case.
                    tempN = DS(c).GetNumberOfWalls()
                    For i = 0 To tempN
                        Dim RT_Wall As New RT_Wall
                        Set_Default_RTwall(RT_Wall, DS(c).Staging(i).MyWall, DS(c).ProjectInfo, P3)
                        Copy_RT_Wall(RT_Wall, DS(c).Staging(i).RT_Wal)
                        Set_RT_WallPath(DS(c).Staging(i).RT_Wal, DS(c).Staging(i).MyWall, DS(c).ProjectInfo, P3)
                        DS(c).Staging(i).RT_Wal.UpdatePlatePositions(P3.HelicalAnchors)
                    Next
                End If
            End If
            '************************************************************************************
            ' Read water table:
            If MyVER >= 8.08 Then
                ' From 8.08 the section's wall-section data comes before the water records;
                ' String_ToDS_WallSections receives n and returns nothing.
                DS(c).String_ToDS_WallSections(InputText, n, DIVchar)
            End If
            ' The automatic Kp settings read near the start are copied into every section; for
            ' files before 8.01 this copies whatever the module fields already held.
            DS(c).Auto_SoilKp = MOD_DrawDeepEX2D.Auto_SoilKP
            DS(c).Auto_SoilKp_Caquot = MOD_DrawDeepEX2D.Auto_SoilKP_Caquot
            ' Water record upper bound. Records go to Staging(Math.Min(i, GetNumberOfWalls)), so
            ' any record beyond the last wall index lands on the last wall: with wall bound 1 and
            ' records 0 to 2, record 2 is read into Staging(1) after record 1.
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            temp = tempN.ToString
            n = n + temp.Length + 2

            If tempN >= 0 Then
                For i = 0 To tempN
                    Dim bb As Integer = Math.Min(i, DS(c).GetNumberOfWalls)
                    n = StringToWater(InputText, n, DS(c).Staging(bb).Water, DIVchar, MyVER, DS(c).Staging(bb).S)
                Next

            End If

            '**************************************************************************************
            ' READ NO. OF SUPPORT ELEMENTS
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' Supports: the list is cleared, and each new Support gets WallIndexEnd = -1 before
            ' parsing, so it stays -1 unless the parser sets it.
            temp = tempN.ToString
            n = n + temp.Length + 2

            DS(c).Supports.Clear()
            If tempN >= 0 Then
                For i = 0 To tempN
                    DS(c).Supports.Add(New Support)
                    ' For files up to 19.25 the tag manager gives the new support its tag and
                    ' index before it is parsed.
                    If MyVER <= 19.25 Then
                        DS(c).TagManager.SetLastSupportTagAndIndex(DS(c))
                    End If
                    DS(c).Supports(i).WallIndexEnd = -1
                    n = StringToSupport(InputText, n, DS(c).Supports(i), DIVchar, MyVER)
                Next
            End If

            '*****************************************************************************************************************
            'READ THE OVERBURDEN DATA FOR DESIGNSECTION C:


            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            ' Stage upper bound for Staging(0). RedimPreserveStaging resizes the stage arrays, and
            ' only empty slots get a new Stage, so existing Stage objects are reused and reparsed.
            ' Nstages keeps the upper bound, e.g. 4 for five stages.
            temp = tempN.ToString
            n = n + temp.Length + 2
            If tempN >= 0 Then
                DS(c).RedimPreserveStaging(tempN)
                For i = 0 To tempN
                    If DS(c).Staging(0).S(i) Is Nothing Then
                        DS(c).Staging(0).S(i) = New Stage
                    End If

                    n = DS(c).Staging(0).S(i).StringToStage(InputText, n, DS(c).Staging(0).S(i), MyVER, DIVchar, DS(c))
                    ' Files older than version 6 mark every stage as undrained.
                    If MyVER < 6 Then
                        DS(c).Staging(0).S(i).UndrainedAnalysis = 1
                    End If
                Next
                DS(c).Nstages = tempN
            End If
            '******************************************************************************************************************************
            ' NEW: READ USE RIGHT WALL IF APPLICABLE::
            If MyVER >= 6.01 Then
                ' From 6.01 a flag line says whether a second stage list for Staging(1) follows;
                ' only then are its bound and stages read, with the same reuse of existing Stage
                ' objects.
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).UseRightWall = temp
                n = n + temp.Length + 2
                If DS(c).UseRightWall Then

                    tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

                    temp = tempN.ToString
                    n = n + temp.Length + 2
                    If tempN >= 0 Then

                        For i = 0 To tempN
                            If DS(c).Staging(1).S(i) Is Nothing Then
                                DS(c).Staging(1).S(i) = New Stage
                            End If
                            n = DS(c).Staging(1).S(i).StringToStage(InputText, n, DS(c).Staging(1).S(i), MyVER, DIVchar, DS(c))
                        Next
                    End If
                End If
            End If
            ' From 18.01 each further wall, index 2 up to GetNumberOfWalls, has its own stage list
            ' whose bound is read with GetTextToCharNew; with a wall bound of 3 lists are read for
            ' Staging(2) and Staging(3).
            If MyVER >= 18.01 Then

                If DS(c).GetNumberOfWalls > 1 Then
                    Dim NW As Integer = DS(c).GetNumberOfWalls
                    For aa = 2 To NW
                        tempN = GetTextToCharNew(InputText, n, vbCr)

                        If tempN >= 0 Then

                            For i = 0 To tempN
                                If DS(c).Staging(aa).S(i) Is Nothing Then
                                    DS(c).Staging(aa).S(i) = New Stage
                                End If
                                n = DS(c).Staging(aa).S(i).StringToStage(InputText, n, DS(c).Staging(aa).S(i), MyVER, DIVchar, DS(c))
                            Next
                        End If
                    Next
                End If
            End If

            ' Files up to 8.16 have every stage of every wall set active for the base wall; loops
            ' run to the wall and stage upper bounds, and an exception part-way silently stops the
            ' marking.
            If MyVER <= 8.16 Then
                Try
                    Dim MtW As Integer = DS(c).GetNumberOfWalls
                    For ii = 0 To MtW
                        Dim Nst = DS(c).GetNumberOfStages
                        For i = 0 To Nst
                            DS(c).Staging(ii).S(i).BaseWallIsActive = True
                        Next
                    Next
                Catch ex As Exception

                End Try


            End If


            '*********************************************************************************************************************************
            'Read Surcharge Information:
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' Surcharges and then line loads use the same clear, add, parse pattern, with -1
            ' meaning none.
            temp = tempN.ToString
            n = n + temp.Length + 2
            DS(c).Surcharges.Clear()
            If tempN >= 0 Then
                For i = 0 To tempN
                    DS(c).Surcharges.Add(New Surcharge)
                    n = DS(c).Surcharges(i).StringToSurcharge(InputText, n, DIVchar, MyVER)
                Next
            End If
            '****************************************************************************************************************************************
            'READ LINE LOADS
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            temp = tempN.ToString
            n = n + temp.Length + 2
            DS(c).LineLoads.Clear()
            If tempN >= 0 Then
                For i = 0 To tempN
                    DS(c).LineLoads.Add(New LineLoad)
                    n = DS(c).LineLoads(i).StringToLineLoad(InputText, n, DIVchar, MyVER)
                Next
            End If
            '****************************************************************************************************************************************************
            ' READ ALLOW SLOPE STAB VS. STAGE. ARRAY....
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' One slope-stability flag per stage for stages 0 to tempN of Staging(0), so the bound
            ' must not exceed the stage array. Files older than 8.168 force each flag False. The
            ' same field is read again later in this section, and that later value is the one
            ' kept.
            tempN = temp
            n = n + temp.Length + 2
            For j = 0 To tempN
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).Staging(0).S(j).AnalyzeSlopeStability = temp
                n = n + temp.Length + 2
                If MyVER < 8.168 Then
                    DS(c).Staging(0).S(j).AnalyzeSlopeStability = False
                End If


            Next

            ' READ NOS. OF SLOPE STABILITY SEARCH POINTS:
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' SlopeSR is reallocated to the stored bound and each slope-search record is parsed in
            ' order.
            tempN = temp
            n = n + temp.Length + 2
            ReDim DS(c).SlopeSR(tempN)

            For j = 0 To tempN
                n = String_ToSlopeSearch(DS(c).SlopeSR(j), InputText, n, MyVER, DIVchar, P3.GeneralInfo)
            Next

            ' Auto-redesign flags for supports and wall, one line each; the advance uses each
            ' value's ToString length, so they must be written in that form.
            DS(c).Auto_Redesign_Supports = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            temp = DS(c).Auto_Redesign_Supports.ToString
            n = n + temp.Length + 2
            DS(c).Auto_Redesign_Wall = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            temp = DS(c).Auto_Redesign_Wall.ToString
            n = n + temp.Length + 2
            ' READ REDESIGN:
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

            ' Every redesign record is parsed into the same DS(c).DEEP_RED target, one after
            ' another.
            temp = tempN.ToString
            n = n + temp.Length + 2


            For j = 0 To tempN
                n = StringToRedesign(InputText, n, DS(c).DEEP_RED, DIVchar, MyVER, DS(c).ProjectInfo)
            Next
            ' Prescribed loads exist from version 6. StringToPrescribedLoad returns nothing that
            ' is assigned, so n advances only through the call; any exception empties the list and
            ' parsing continues from the current position.
            Try
                DS(c).PrescribedLoads.Clear()

                If MyVER >= 6 Then
                    tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

                    temp = tempN.ToString
                    n = n + temp.Length + 2

                    If tempN >= 0 Then
                        For i = 0 To tempN
                            DS(c).PrescribedLoads.Add(New PrescribedLoad)
                            DS(c).PrescribedLoads(i).StringToPrescribedLoad(InputText, n, DIVchar)
                        Next
                    End If
                End If
            Catch ex As Exception
                DS(c).PrescribedLoads.Clear()
            End Try

            ' Soil changes are cleared for every version and read from 6.15; Exit Try skips the
            ' loop on a negative bound, and errors are swallowed.
            DS(c).Soil_Changes.Clear()

            If MyVER >= 6.15 Then
                Try
                    tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                    temp = tempN.ToString
                    n = n + temp.Length + 2
                    If tempN < 0 Then Exit Try

                    For i = 0 To tempN
                        DS(c).Soil_Changes.Add(New MOD_PARATIE.SOIL_CHANGE)
                        String_ToSoilChange(DS(c).Soil_Changes(i), InputText, n, DIVchar, MyVER)
                    Next


                Catch ex As Exception

                End Try

            End If

            '******************************************************************************************************
            'READ SOIL STATISTICS...

            Try
                ' Statistics settings come back through the four STAT fields; if the call throws,
                ' the assignment to n does not happen.
                n = StringToStatistics(InputText, n, DIVchar, MyVER, DS(c).STAT_Use, DS(c).STAT_nITER, DS(c).STAT_Confidence, DS(c).STAT_AutoSTRconfidence)
            Catch ex As Exception

            End Try

            '*****************************************************************************************************
            ' READ BORING NUMBER:
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            DS(c).BoringIndex = temp
            n = n + temp.Length + 2
            Dim I1 As Integer
            Dim J1 As Integer
            '*****************************************************************************************************
            ' READ BUILDING INDEXES:
            temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
            tempN = temp
            n = n + temp.Length + 1

            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            I1 = temp
            n = n + temp.Length + 2

            If tempN >= 0 And I1 >= 0 Then
                ReDim DS(c).BuildingUsed(tempN, I1)
                For i = 0 To tempN
                    For J1 = 0 To I1
                        If J1 < I1 Then
                            temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
                            DS(c).BuildingUsed(i, J1) = temp
                            n = n + temp.Length + 1

                        Else
                            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                            DS(c).BuildingUsed(i, J1) = temp
                            n = n + temp.Length + 2
                        End If
                    Next
                Next
            Else
                DS(c).BuildingUsed = Nothing
            End If


            '***************************************************************************************
            ' READ footing INDEXES:
            temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)

            ' Footing usage uses the same layout and rules as the building table above.
            tempN = temp
            n = n + temp.Length + 1

            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            I1 = temp
            n = n + temp.Length + 2
            If tempN >= 0 And I1 >= 0 Then
                ReDim DS(c).FootingUsed(tempN, I1)
                For i = 0 To tempN
                    For J1 = 0 To I1
                        If J1 < I1 Then
                            temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
                            DS(c).FootingUsed(i, J1) = temp
                            n = n + temp.Length + 1

                        Else
                            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                            DS(c).FootingUsed(i, J1) = temp
                            n = n + temp.Length + 2
                        End If
                    Next
                Next
            Else
                DS(c).FootingUsed = Nothing
            End If


            '***********************************************************************************************************************************************
            '    PERFORM SLOPE STABILITY ANALYSIS? 
            temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            ' A second per-stage slope-stability array; it replaces the values read earlier, again
            ' forced False below 8.168.
            tempN = temp
            n = n + temp.Length + 2
            For j = 0 To tempN
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).Staging(0).S(j).AnalyzeSlopeStability = temp
                n = n + temp.Length + 2
                If MyVER < 8.168 Then
                    DS(c).Staging(0).S(j).AnalyzeSlopeStability = False
                End If
            Next

            ' From here each setting exists only from a given version: newer files store it, older
            ' ones get the Else default. The order of these blocks fixes the order the text must
            ' follow; moving one shifts every later read.
            If MyVER >= 8.074 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).UseSlopeFSforClough = temp
                n = n + temp.Length + 2
            Else
                DS(c).UseSlopeFSforClough = True
            End If

            If MyVER >= 8.082 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).UseSoilBonds = temp
                n = n + temp.Length + 2
            Else
                DS(c).UseSoilBonds = False

            End If
            If MyVER >= 8.084 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).SizeStandard = temp
                n = n + temp.Length + 2
            Else
                DS(c).SizeStandard = 0
            End If

            If MyVER >= 8.086 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).CopyParatieDirectory = temp
                n = n + temp.Length + 2
            Else
                DS(c).CopyParatieDirectory = False
            End If
            ' Iterations and mesh share a line from 8.089; defaults are 200 and 0.25.
            If MyVER >= 8.089 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
                DS(c).PARATIE_Iterations = temp
                n = n + temp.Length + 1

                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).PARATIE_Mesh = temp
                n = n + temp.Length + 2
            Else
                DS(c).PARATIE_Iterations = 200
                DS(c).PARATIE_Mesh = 0.25
            End If
            DS(c).MAT_Changes.Clear()


            ' Material changes are read only from 8.09; each MaterialChange is created with its
            ' index and -1 for the other arguments before FromString fills it. Errors are
            ' swallowed, keeping the entries read so far.
            If MyVER < 8.09 Then
            Else
                Try
                    nn = InputText.IndexOf(vbCrLf, n)
                    temp = InputText.Substring(n, nn - n)
                    tempN = temp
                    n = n + temp.Length + 2
                    If tempN >= 0 Then
                        For j = 0 To tempN
                            DS(c).MAT_Changes.Add(New MaterialChange(j, -1, -1, -1, -1))
                            DS(c).MAT_Changes(j).FromString(InputText, n, MyVER, DIVchar)
                        Next

                    End If
                Catch ex As Exception

                End Try
            End If
            ' Auto tieback method and user Z share a line from 8.098; older files get -1 and 0.
            If MyVER >= 8.098 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)
                DS(c).AutoTiebackMethod = temp
                n = n + temp.Length + 1
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).AutoTiebackZuser = temp
                n = n + temp.Length + 2
            Else
                DS(c).AutoTiebackMethod = -1
                DS(c).AutoTiebackZuser = 0
            End If


            If MyVER >= 8.099 Then
                temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS(c).UseActualKpEquationsInParatie = temp
                n = n + temp.Length + 2
            Else
                DS(c).UseActualKpEquationsInParatie = False
            End If

            ' Files up to 8.101 get fixed stack diagram types -1 and 1; nothing is read for these
            ' fields, so newer files keep the values of the new section.
            If MyVER <= 8.101 Then
                DS(c).StackDiagramsTypeL = -1
                DS(c).StackDiagramsTypeR = 1
            End If

            ' From 8.102 a link flag and link index share a line; older files are unlinked with
            ' index -1. The link flag later decides whether ExamineAllLinks runs for this section.
            If MyVER >= 8.102 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).LinkToDesignSection = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).LinkIndex = temp
                n = n + temp.Length + 2
            Else
                DS(c).LinkToDesignSection = False
                DS(c).LinkIndex = -1
            End If

            ' Concrete code index from 8.105; for files up to version 11, index 2 is remapped to
            ' 22 and other values stay as read. Older files get 0.
            If MyVER >= 8.105 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).ConcCodeIndex = temp
                If MyVER <= 11 Then
                    Select Case DS(c).ConcCodeIndex
                        Case 2
                            DS(c).ConcCodeIndex = 22
                    End Select
                End If
                n = n + temp.Length + 2
            Else
                DS(c).ConcCodeIndex = 0
            End If


            ' Before 8.106 both support concrete codes default to the section's concrete code, so
            ' ConcCodeIndex must be set first.
            If MyVER >= 8.106 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).MySupportConcCodeALL = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).MySupportConcCodeULT = temp
                n = n + temp.Length + 2
            Else
                DS(c).MySupportConcCodeALL = DS(c).ConcCodeIndex
                DS(c).MySupportConcCodeULT = DS(c).ConcCodeIndex
            End If


            ' IncludeInReport defaults to True for files before 8.109.
            If MyVER >= 8.109 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).IncludeInReport = temp
                n = n + temp.Length + 2
            Else
                DS(c).IncludeInReport = True
            End If
            ' Load combination flag and index from 8.11; otherwise off with index -1.
            If MyVER >= 8.11 Then
                ' read 2 settings
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).UseLoadCombination = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).LoadCombinationIndex = temp
                n = n + temp.Length + 2
            Else
                DS(c).UseLoadCombination = False
                DS(c).LoadCombinationIndex = -1
            End If

            If MyVER >= 8.111 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).Auto_SoikKo_Paratie = temp
                n = n + temp.Length + 2
            Else
                DS(c).Auto_SoikKo_Paratie = False
            End If

            ' Solve-until-stage flag and stage number from 8.114; otherwise False and stage 0.
            If MyVER >= 8.114 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).OptionSolveUntilStage = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).OptionSolveUntilStageNumber = temp
                n = n + temp.Length + 2
            Else
                DS(c).OptionSolveUntilStage = False
                DS(c).OptionSolveUntilStageNumber = 0
            End If
            If MyVER >= 8.126 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).DoNotPerformStructuralDesign = temp
                n = n + temp.Length + 2
            Else
                DS(c).DoNotPerformStructuralDesign = False
            End If


            If MyVER >= 8.127 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).ExamineHighSeismicReinfRequire = temp
                n = n + temp.Length + 2
            Else
                DS(c).ExamineHighSeismicReinfRequire = False
            End If

            ' Moment loads from 8.133: each is built with a blank name, zeros and the section's
            ' first wall, then FromString fills it using the section's stage count; the list is
            ' cleared in both branches.
            If MyVER >= 8.133 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                tempN = temp
                n = n + temp.Length + 2
                DS(c).MomentLoads.Clear()
                If tempN >= 0 Then
                    For aa = 0 To tempN
                        DS(c).MomentLoads.Add(New MOD_PARATIE.MomentLoad(" ", 0, 0, Nothing, Nothing, DS(c).Staging(0).MyWall, P3))
                        DS(c).MomentLoads(aa).FromString(DS(c).MomentLoads(aa), InputText, n, DIVchar, MyVER, DS(c).GetNumberOfStages)
                    Next
                End If
            Else
                DS(c).MomentLoads.Clear()
            End If

            ' Allowable crack widths, long-term then short-term; older files get 0.2 and 0.3.
            If MyVER >= 8.138 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).Crack_AllowWidth_LongTerm = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).Crack_AllowWidth_ShortTerm = temp
                n = n + temp.Length + 2
            Else

                DS(c).Crack_AllowWidth_LongTerm = 0.2
                DS(c).Crack_AllowWidth_ShortTerm = 0.3
            End If

            ' Soil nails are read for every version, with MyVER passed to the reader; wall
            ' elements exist only after 8.159 and are cleared for older files.
            MOD_SlopeStabl.SoilNailsFromString(InputText, n, DS(c), DIVchar, MyVER)
            If MyVER <= 8.159 Then
                Try
                    DS(c).WallElements.Clear()
                Catch ex As Exception

                End Try
            Else
                WallElementsFromString(InputText, DS(c).WallElements, DIVchar, MyVER, n, DS(c))
            End If
            If MyVER >= 8.167 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).ControlESP = temp
                n = n + temp.Length + 2
            Else
                DS(c).ControlESP = False
            End If

            ' Custom line mode is reset here and may be switched on by the custom surface-line
            ' reader from 8.171; custom slope surfaces and pore-pressure lines are read for every
            ' version.
            DS(c).UseCustomLineMode = False
            If MyVER >= 8.171 Then
                DS(c).StringToCustomSurfaceLines(InputText, n, DIVchar, MyVER)
            End If
            StringToCustumSlopeSurfaces(InputText, n, DS(c), DIVchar, MyVER)
            DS(c).StringToCustomPorePressureLines(InputText, n, DIVchar, MyVER)

            ' Wale beams from 8.179, otherwise none; OptionNoTension is read from 8.183 with
            ' GetTextToCharNew and no explicit delimiter.
            If MyVER >= 8.179 Then
                WalebeamsFromString(InputText, DS(c).WaleBeams, DIVchar, MyVER, n, DS(c))
            Else
                DS(c).WaleBeams.Clear()
            End If

            If MyVER < 8.183 Then
                DS(c).OptionNoTension = False
            Else
                DS(c).OptionNoTension = GetTextToCharNew(InputText, n)
            End If

            ' Three values share a line from 8.188: table position and axis flag end in DIVchar,
            ' the elevation difference in CRLF.
            If MyVER >= 8.188 Then
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).CustomSoilLineTablePosition = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).UseCustomResultAxisElevation = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                DS(c).CustomAxisElevationDifference = temp
                n = n + temp.Length + 2
            Else
                DS(c).CustomSoilLineTablePosition = 0
                DS(c).UseCustomResultAxisElevation = False
                DS(c).CustomAxisElevationDifference = 0
            End If

            ' Up to 9.02 MSE walls are Nothing and soil reinforcements cleared; newer files read
            ' them, and soil-nail facings follow for every version.
            If MyVER <= 9.02 Then
                DS(c).MSEwalls = Nothing
                DS(c).SoilReinforcements.Clear()
            Else
                SoilReinfFromString(InputText, n, DS(c), DIVchar, MyVER)
            End If

            SoilNailFacing.SoilNailFacingsFromString(InputText, n, MyVER, DS(c).SoilNailFacings, DIVchar)


            ' With custom line mode on, the first layer line checks the boring selection against
            ' the soils; a failure is ignored.
            If DS(c).UseCustomLineMode Then
                Try
                    DS(c).LayerLines(0).CheckBoringWhenCustomLayerIsDeselected(DS(c), P3, P3.Soils)
                Catch ex As Exception

                End Try
            End If

            ' Heel blocks are read for every version; the next settings are single CR-terminated
            ' values gated by version.
            HeelBlock.HeelBlocksFromString(InputText, n, MyVER, DS(c).HeelBlocks, DIVchar)
            If MyVER >= 11.09 Then
                DS(c).DoNotLinkAnalysisType = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).DoNotLinkAnalysisType = False
            End If

            ' EQ_SeismicModeTwoWalls has no Else default, so files before 12.02 keep the new
            ' section's value.
            If MyVER >= 12.02 Then
                DS(c).EQ_SeismicModeTwoWalls = GetTextToCharNew(InputText, n, vbCr)
            End If

            If MyVER >= 12.21 Then
                DS(c).OptUseDistributionSurchargeApproachLEM = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).OptUseDistributionSurchargeApproachLEM = 0
            End If

            If MyVER >= 12.29 Then
                DS(c).UpdateSuAtEveryStage = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).UpdateSuAtEveryStage = False
            End If

            ' Timber code, SPT and CPT indexes and soil equations are set to defaults first and
            ' overwritten only when the version stores them.
            DS(c).TimberCodeIndex = 0
            If MyVER >= 12.74 Then
                DS(c).TimberCodeIndex = GetTextToCharNew(InputText, n, vbCr)
            End If

            DS(c).SPTindex = -1
            DS(c).CPTindex = -1
            DS(c).Soil_Equation = New Soil_Equations
            If MyVER >= 12.75 Then
                DS(c).SPTindex = GetTextToCharNew(InputText, n, vbCr)
                DS(c).CPTindex = GetTextToCharNew(InputText, n, vbCr)
                DS(c).Soil_Equation.FromString(InputText, DIVchar, n, MyVER)
            End If

            If MyVER >= 12.9 Then
                DS(c).UseCNmethodForSupportStiffness = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).UseCNmethodForSupportStiffness = False
            End If


            ' Mesh discretisation and algorithm share a line from 18.07; otherwise both are 0.
            If MyVER >= 18.07 Then
                DS(c).MeshDiscritization = GetTextToCharNew(InputText, n, DIVchar)
                DS(c).AlgorithmicMethod = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).MeshDiscritization = 0
                DS(c).AlgorithmicMethod = 0
            End If

            ' From 18.11 train loads are XML. The text starts three characters after n; its end is
            ' DAGGER_SYMBOL, else the alternative marker, which needs one extra character skipped,
            ' else one past the closing TrainTrackLoads tag. The XML stops one character before
            ' that end, and n resumes two past it plus TagExtraChars.
            If MyVER >= 18.11 Then

                ' New SW 18.11....
                Dim TagStart As Integer = n
                TagStart = TagStart + 3
                TagExtraChars = 0
                Dim it As Object = InputText.IndexOf(DAGGER_SYMBOL, n)
                If it < 0 Then
                    it = InputText.IndexOf("â€", n)
                    TagExtraChars = 1
                End If
                If (it < 0) Then
                    it = InputText.IndexOf("</TrainTrackLoads>", n)
                    it = it + "</TrainTrackLoads>".Length + 1
                End If

                Dim TagEnd As Integer = it - 1

                temp = InputText.Substring(TagStart, TagEnd - TagStart)
                TrainTrackLoad.readTrainsXMLString(temp, DS(c).Trains)
                ' Embankment base points are then set for all stages and trains of the section.
                TrainTrackLoad.SetEmbankmentBasePTSallStagesAllTrains(DS(c), P3)
                n = it + 2 + TagExtraChars
            Else
                DS(c).Trains.Clear()
            End If

            ' Each section gets a fresh model optimizer; from 18.15 one character is skipped and
            ' its options read, otherwise defaults for the project's general info apply.
            DS(c).ModelOptOptions = New ModelOptimizer
            If MyVER >= 18.15 Then
                n = n + 1
                DS(c).ModelOptOptions.FromString(InputText, n, DIVchar, MyVER, DS(c).ProjectInfo)
            Else
                DS(c).ModelOptOptions.SetDefault(P3.GeneralInfo)
            End If

            ' The SVE impact approach defaults to 3 for older files, and the gravity-wall approach
            ' is always copied from it, since no separate value is read.
            If MyVER >= 18.18 Then
                DS(c).OptUseDistributionSVEImpactApproachLEM = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).OptUseDistributionSVEImpactApproachLEM = 3
            End If
            DS(c).GravityWallDistributionImpactApproachLEM = DS(c).OptUseDistributionSVEImpactApproachLEM

            ' Before 19.04 mesh refinement defaults to 10, or 3.5 when the section's unit system
            ' is above 1, and refined mesh surfaces default to False.
            If MyVER >= 19.04 Then
                DS(c).FE_MeshRefineMent = GetTextToCharNew(InputText, n, DIVchar)
                DS(c).FE_RefineMeshSurfaces = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).FE_RefineMeshSurfaces = False
                DS(c).FE_MeshRefineMent = 10
                If DS(c).ProjectInfo.UnitSystem > 1 Then
                    DS(c).FE_MeshRefineMent = 3.5
                End If
            End If

            ' Tension cutoff mode defaults to 1 and hardening-soil solution to 0 for older files.
            If MyVER >= 19.06 Then
                DS(c).FE_TensionCutoffMode = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).FE_TensionCutoffMode = 1
            End If


            If MyVER >= 19.09 Then
                DS(c).FE_HardeningSoil_Solution = GetTextToCharNew(InputText, n, vbCr)
            Else
                DS(c).FE_HardeningSoil_Solution = 0
            End If

            ' Support elements and, from 20.21, tunnel instances are "***"-ended XML blocks read
            ' like the tunnel sections.
            DS(c).SupportElements.Clear()
            If MyVER >= 19.25 Then
                n = n + 1
                temp = GetTextToCharNew(InputText, n, vbCr)
                Dim TagStart As Integer = InputText.IndexOf("***", n)
                temp = InputText.Substring(n, TagStart - n)
                SupportElement.readXMLString(temp, DS(c).SupportElements)
                n = TagStart
                temp = GetTextToCharNew(InputText, n, vbCr)
            End If

            If MyVER >= 20.21 Then
                n = n + 1
                temp = GetTextToCharNew(InputText, n, vbCr)
                Dim TagStart As Integer = InputText.IndexOf("***", n)
                temp = InputText.Substring(n, TagStart - n)
                TunnelInstance.readXMLString(temp, DS(c).TunnelInstances)
                n = TagStart
                temp = GetTextToCharNew(InputText, n, vbCr)
            End If

            ' At least one analysis type must be active, so a section with conventional, springs
            ' and FE all off is switched to conventional.
            If Not DS(c).UseConventional And Not DS(c).UseSprings And Not DS(c).UseFE Then
                DS(c).UseConventional = True
            End If

            ' From 8.14 each section ends with a line that is skipped.
            If MyVER >= 8.14 Then
                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)
                n = n + temp.Length + 2
            End If

            ' Both the section flag and the global IsCalculated are cleared, so results must be
            ' recomputed after opening.
            DS(c).IsCalculated = False
            IsCalculated = False
        Next
        ' Thrust options follow all design sections and are read once.
        StringToThrustOptions(InputText, n, DIVchar, MyVER)


        ' Only for files up to 8.154 whose first section uses support steel code 12: each tieback
        ' whose AllSTR exceeds the fixed factor, compared at three decimals, has Fall scaled by
        ' factor/AllSTR and rounded to three decimals, and AllSTR set to that code's Rtb. With
        ' AllSTR 1.0, Fall is simply multiplied by the factor. A Nothing tieback array ends this
        ' step through the catch.
        If MyVER <= 8.154 And DS(0).MySupportSteelCodeALL = 12 Then
            Try

                temp = P3.Tiebacks.GetUpperBound(0)
                For i = 0 To temp
                    If Math.Round(P3.Tiebacks(i).AllSTR, 3) > Math.Round(0.8695652173913044, 3) Then
                        Dim factor As Double = 0.8695652173913044
                        P3.Tiebacks(i).Fall = P3.Tiebacks(i).Fall * (factor / P3.Tiebacks(i).AllSTR)
                        P3.Tiebacks(i).Fall = Math.Round(P3.Tiebacks(i).Fall, 3)
                        P3.Tiebacks(i).AllSTR = SteelCodes(12).Rtb
                    End If


                Next
            Catch ex As Exception

            End Try

        End If

        ' A skipped line precedes the buildings.
        temp = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + temp.Length + 2
        'set buildings...before creation of 3D perimeters!: read first bulding...
        Try

            ' Each building is parsed with GI into a new Building and then appended; on failure
            ' the error is shown only if the stored bound was not negative.
            P3.Buildings.Clear()
            tempN = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            temp = tempN.ToString
            n = n + temp.Length + 2

            If tempN >= 0 Then
                For c = 0 To tempN
                    Dim NewBuilding As New Building
                    NewBuilding.String_ToBuilding(InputText, n, GI, MyVER, DIVchar)
                    P3.Buildings.Add(NewBuilding)
                Next
            End If

        Catch ex As Exception
            If tempN >= 0 Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR OPENING BUILDING DATA")
            End If
        End Try


        ' From 8.14 a line is skipped after the buildings.
        If MyVER >= 8.14 Then
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
        End If

        ' Wale sections from 8.063: a header line, the upper bound c, then each section, with
        ' StringToWaleSection receiving n and returning nothing; older files get default wales.
        If MyVER >= 8.063 Then
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            c = temp
            n = n + temp.Length + 2
            P3.WaleSections.Clear()
            If c >= 0 Then
                For i = 0 To c
                    P3.WaleSections.Add(New WaleSection)
                    MOD_Wales.StringToWaleSection(InputText, n, P3.WaleSections(i), DIVchar, MyVER, P3.GeneralInfo)
                Next
            End If


        Else
            Try
                SetDefaultWales(P3.WaleSections, P3)
            Catch ex As Exception

            End Try

        End If

        ' From 8.063, after one skipped line, the 3D structures are read into P3's node,
        ' perimeter, member and surface collections; older files get a default 3D model built from
        ' the first design section. Errors in either path are ignored.
        If MyVER >= 8.063 Then
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
            Try
                MOD_Draw2DPlan.StringToStructures3D(InputText, n, DIVchar, MyVER, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments, P3.Surfaces3D, P3.Perimeters3D, P3)
            Catch ex As Exception

            End Try
        Else

            Try

                MOD_Draw2DPlan.SetDefault3D(DS(0), P3)
            Catch ex As Exception

            End Try
        End If

        ' Pile settings are reset for the first section's unit system up to 8.067 and read into
        ' PileSettings(0) afterwards.
        If MyVER <= 8.067 Then

            Try
                MOD_Piles.Reset_PileSettings(DS(0).ProjectInfo.UnitSystem)
            Catch ex As Exception

            End Try


        Else
            If MyVER > 8.067 Then
                Try
                    PileSettings(0).StringToPileSetting(InputText, n, PileSettings(0), DIVchar, MyVER)
                Catch ex As Exception

                End Try
            End If
        End If
        ' Each project-level load collection starts at a given version: before it the collection
        ' is cleared or set to Nothing, from it the collection is read; each read swallows its own
        ' errors and parsing continues from the current position.
        If MyVER < 8.075 Then
            Try
                P3.UniformAreaSurcharges.Clear()
            Catch ex As Exception

            End Try

        ElseIf MyVER >= 8.075 Then
            Try
                UniformAreaSurcharges_FromString(InputText, n, P3.UniformAreaSurcharges, DIVchar, MyVER)
            Catch ex As Exception

            End Try


        End If

        If MyVER < 8.076 Then
            Try
                P3.SurchargeGrids = Nothing
            Catch ex As Exception

            End Try

        Else
            Try
                SurchargeGrids_FromString(InputText, n, P3.SurchargeGrids, DIVchar, MyVER)
            Catch ex As Exception

            End Try

        End If

        If MyVER < 8.077 Then
            Try
                P3.PointLoads = Nothing
            Catch ex As Exception

            End Try
        Else
            Try
                PointLoads_FromString(InputText, n, P3.PointLoads, DIVchar, MyVER)
            Catch ex As Exception

            End Try
        End If

        If MyVER < 8.078 Then
            Try
                P3.Vehicles = Nothing
            Catch ex As Exception

            End Try
        Else
            Try
                Vehicles_FromString(InputText, n, P3.Vehicles, DIVchar, MyVER)
            Catch ex As Exception

            End Try
        End If

        ' Files up to 8.079 get default materials and have the design sections converted through
        ' Get_DStoVersion2009Compatible; from 8.08 materials are read instead.
        If MyVER <= 8.079 Then
            SetDefaultMaterials(P3.GeneralInfo.UnitSystem, P3)
            Get_DStoVersion2009Compatible(DS, True, True, P3)
        End If

        If MyVER >= 8.08 Then
            Try
                String_ToMaterials(InputText, n, DIVchar, MyVER, P3.GeneralInfo.UnitSystem, P3)
            Catch ex As Exception

            End Try

        End If

        ' Three global flags share a line from 8.094, with DIVchar after the first two; if parsing
        ' fails all three become True.
        If MyVER >= 8.094 Then
            Try
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)

                EnableSlopeAngleAdjust = temp
                n = n + temp.Length + 1
                nn = InputText.IndexOf(DIVchar, n)
                temp = InputText.Substring(n, nn - n)

                EnableEqKpChanges = temp
                n = n + temp.Length + 1

                nn = InputText.IndexOf(vbCrLf, n)
                temp = InputText.Substring(n, nn - n)

                EnableWallFrictionAdjust = temp
                n = n + temp.Length + 2
            Catch ex As Exception
                EnableSlopeAngleAdjust = True
                EnableWallFrictionAdjust = True
                EnableEqKpChanges = True
            End Try

        Else
            EnableSlopeAngleAdjust = True
            EnableWallFrictionAdjust = True

        End If
        IsCalculated = False

        Try
            ' Both lagging collections are set to Nothing first, so a failed read falls back to
            ' the defaults set in each catch.
            P3.TimberLaggingSections = Nothing

        Catch ex As Exception

        End Try

        Try
            P3.ConcreteLaggingSections = Nothing
        Catch ex As Exception

        End Try
        If MyVER >= 8.1 Then
            Try
                TimberLaggings_FromString(InputText, n, P3.TimberLaggingSections, DIVchar, MyVER)
            Catch ex As Exception
                SetDefaultTimberLagging(P3.TimberLaggingSections, P3.GeneralInfo)
            End Try

            Try
                ConcreteLaggings_FromString(InputText, n, P3.ConcreteLaggingSections, DIVchar, MyVER, P3.GeneralInfo)
            Catch ex As Exception
                SetDefaultConcreteLagging(P3.ConcreteLaggingSections, P3.GeneralInfo, P3)
            End Try
        Else
            Try
                SetDefaultTimberLagging(P3.TimberLaggingSections, P3.GeneralInfo)
            Catch ex As Exception

            End Try
            Try
                SetDefaultConcreteLagging(P3.ConcreteLaggingSections, P3.GeneralInfo, P3)
            Catch ex As Exception

            End Try
        End If

        ' Load combinations from 8.11; older files have none.
        If MyVER >= 8.11 Then
            Try
                StringToLoadCombinations(LoadCombinations, n, InputText, DIVchar, MyVER)
            Catch ex As Exception

            End Try
        Else
            Try
                LoadCombinations = Nothing
            Catch ex As Exception

            End Try

        End If

        ' Code mode flag and index share a line from 8.112; otherwise off with index 0.
        If MyVER >= 8.112 Then
            nn = InputText.IndexOf(DIVchar, n)
            temp = InputText.Substring(n, nn - n)

            UseCodeMode = temp
            n = n + temp.Length + 1

            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)

            CodeModeIndex = temp
            n = n + temp.Length + 2
        Else
            UseCodeMode = False
            CodeModeIndex = 0

        End If

        ' Tieback capacities are rechecked once both the sections and the tiebacks are loaded.
        Try

            RecheckTiebackCapacity(DS, P3.Tiebacks)
        Catch ex As Exception

        End Try

        ' Results flag, results file and save time from 8.13. The flag is True only when the text,
        ' with spaces turned into dashes and upper-cased, equals TRUE: "True" passes, while "
        ' True" becomes "-TRUE" and fails.
        If MyVER >= 8.13 Then
            nn = InputText.IndexOf(DIVchar, n)
            temp = InputText.Substring(n, nn - n)
            ResultsExistB = False
            L = temp.Replace(" ", "-").ToUpper
            If L = "TRUE" Then
                ResultsExistB = True
            End If
            n = n + temp.Length + 1

            nn = InputText.IndexOf(DIVchar, n)
            temp = InputText.Substring(n, nn - n)

            ResultsFileS = temp
            n = n + temp.Length + 1
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            TimeSave1 = temp
            n = n + temp.Length + 2
        End If


        ' Helical anchors are defaulted up to 8.145 and read afterwards; CPT logs from 8.181,
        ' otherwise cleared; slurry combinations from 9.01, otherwise Nothing.
        If MyVER <= 8.145 Then
            Try
                SetDefault_HelicalAnchors(P3.HelicalAnchors, P3.GeneralInfo.UnitSystem, P3.HelicalAnchors, P3.GeneralInfo)

            Catch ex As Exception

            End Try
        Else
            StringToHelicals(InputText, P3.HelicalAnchors, n, DIVchar, MyVER, P3.GeneralInfo)
        End If

        If MyVER >= 8.181 Then
            MOD_ImportCPT.CPTFromString(InputText, P3.CPTlogs, DIVchar, MyVER, n)
        Else

            P3.CPTlogs.Clear()

        End If
        If MyVER >= 9.01 Then
            Dim tt As New SlurryCombination
            tt.OpenCombsFromString(InputText, n, SLcomb, MyVER, DIVchar)
        Else
            SLcomb = Nothing
        End If

        ' Steel strips, geogrids and geotextiles are read in that fixed order from 9.03; bearing
        ' plates, paper style options and user custom graphs follow for every version.
        If MyVER >= 9.03 Then
            SteelStripsFromString(InputText, P3.SteelStrips, DIVchar, MyVER, n)
            GeoGridsFromString(InputText, P3.GeoGrids, DIVchar, MyVER, n)
            GeoTextilesFromString(InputText, P3.Geotextiles, DIVchar, MyVER, n)
        End If
        MOD_SlopeStabl.BearingPlatesFromString(InputText, P3.BearingPlates, n, MyVER, DIVchar, P3.GeneralInfo)
        PaperStyleOptionsFromString(InputText, n, DIVchar, MyVER)
        MOD_CustomGraphs.UserCustomGraphsFromString(InputText, DIVchar, n, MyVER, MOD_CustomGraphs.CustomUserGraphs, P3)
        ' Several readers here are instance methods called on a throwaway object that fill a
        ' shared collection; the object itself is not kept.
        If MyVER >= 10.002 Then
            Dim T As New WaleSupport

            T.WaleSupportsFromString(MOD_WaleBeams.WaleSupports, InputText, n, MyVER, DIVchar)
        Else
            MOD_WaleBeams.CreateDefaultWaleSupports(P3.GeneralInfo)
        End If

        ' Older files get one default hydraulic strut and one default hydraulic wale instead of
        ' reading them.
        If MyVER >= 12.1 Then
            Dim s As New HydraulicStrut(False)
            s.FromString(InputText, DIVchar, MyVER, n, P3.HydraulicStruts, P3.GeneralInfo)
        Else
            P3.HydraulicStruts.Clear()
            Dim s As New HydraulicStrut(True, P3.GeneralInfo, P3.Steel, True)
            P3.HydraulicStruts.Add(s)
        End If

        If MyVER >= 12.4 Then
            Dim s As New HydraulicWale(P3.GeneralInfo.UnitSystem, False)
            s.FromString(InputText, DIVchar, MyVER, n, P3.HydraulicWalers)
        Else
            P3.HydraulicWalers.Clear()
            Dim s As New HydraulicWale(P3.GeneralInfo.UnitSystem, True)
            P3.HydraulicWalers.Add(s)
        End If
        ' SPT records are cleared and read from 12.75; cracking strain profiles are read from
        ' 12.81 or set to defaults.
        P3.SPT_Records.Clear()
        If MyVER >= 12.75 Then
            Dim s As New DEEPEX2014.SPT_Record
            s.SPTrecordsFromString(InputText, DIVchar, n, P3.SPT_Records, MyVER)
        End If

        If MyVER >= 12.81 Then
            Dim r As New CriticalCrackingStrainProfile
            r.FromString(InputText, DIVchar, MyVER, n, CriticalCrackingStrainProfiles)
        Else
            Dim r As New CriticalCrackingStrainProfile
            r.SetDefaults(CriticalCrackingStrainProfiles)
        End If
        ' The building damage calculator and the model optimizer are replaced on every load and
        ' filled only when the version stores them.
        BuildingDamageCalc = New BuildingDamageCalculator

        If MyVER >= 12.82 Then
            BuildingDamageCalc.FromString(InputText, MyVER, DIVchar, n)

        End If

        ModelOptimizeOptions = New ModelOptimizer(P3.GeneralInfo)
        If MyVER >= 17.04 Then
            ModelOptimizeOptions.FromString(InputText, n, DIVchar, MyVER, P3.GeneralInfo)
        End If


        ' P3's own data follows; for files up to 17.14 the next wall perimeter counter is set to
        ' the current perimeter count.
        P3.FromString(InputText, n, DIVchar, MyVER)
        If MyVER <= 17.14 Then
            P3.CounterNextWallPerimeter = P3.WallPerimeters.Count
        End If

        ' From 18.03 non-helical sections use the train-load framing: text starts three characters
        ' after n and stops one before the dagger position or, failing that, one past the closing
        ' NonHelicalSections tag; n resumes two past that end. Buildings and footings then get
        ' their detailed sections.
        Calculator3D.FromString(InputText, MyVER, DIVchar, n)
        If MyVER >= 18.03 Then
            Dim TagStart As Integer
            TagStart = n
            TagStart = TagStart + 3

            Dim TagEnd As Integer = Mod_Math.IndexOfGetDaggerSymbol(InputText, n)
            If TagEnd < 0 Then
                TagEnd = InputText.IndexOf("</NonHelicalSections>", n) + "</NonHelicalSections>".Length + 1
            End If
            Dim FT As Integer = TagEnd - 1
            temp = InputText.Substring(TagStart, FT - TagStart)
            readNonHelicalSectionsXMLString(temp, P3.NonHelicalSections)
            n = TagEnd + 2

            SetBuildingAndFootingDetailedsections(P3.Buildings, P3.Footings, P3)

        Else
            SetDefaultNonHelicalSections(P3.NonHelicalSections, P3.GeneralInfo)
        End If


        ' Train sections are always reset to defaults with the tag counter set to 2; they are not
        ' read from the text.
        MOD_TrainLoads.TrainSection.SetDefaultTrainSections(P3.TrainSections, P3.GeneralInfo)
        MOD_TrainLoads.TrainSection.TrainSectionTagCounter = 2

        ' Timber struts and then timber walers are read with the same routine from 19.11; older
        ' files get the default post list for each.
        P3.TimberStrutSections.Clear()
        P3.TimberWalerSections.Clear()
        If MyVER >= 19.11 Then
            TimberSection.TimberSectionsFromString(InputText, P3.TimberStrutSections, MyVER, DIVchar, n)
            TimberSection.TimberSectionsFromString(InputText, P3.TimberWalerSections, MyVER, DIVchar, n)
        Else
            P3.TimberStrutSections = TimberSection.SetDefaultPostList(P3.GeneralInfo)
            P3.TimberWalerSections = TimberSection.SetDefaultPostList(P3.GeneralInfo)
        End If

        ' From 8.14 a line is skipped here.
        If MyVER >= 8.14 Then
            nn = InputText.IndexOf(vbCrLf, n)
            temp = InputText.Substring(n, nn - n)
            n = n + temp.Length + 2
        End If

        ' From 19.2 the map block holds a skipped line, the path of a temporary map image and XML
        ' up to "***". If that image exists it replaces the stored map file, is opened through a
        ' StreamReader and copied into a new Bitmap, so neither the stream nor the source image
        ' has to stay open. Any failure marks the map absent, and n still moves to the marker.
        P3.MapRef = New MapReference
        If MyVER >= 19.2 Then
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TempOutputDirectory As String = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            MapReference.readTrainsXMLString(temp, P3.MapRef)
            Try
                If My.Computer.FileSystem.FileExists(TempOutputDirectory) Then
                    P3.MapRef.DeleteTemporaryMapFile()
                    My.Computer.FileSystem.CopyFile(TempOutputDirectory, MapReference.MapDirectory + MapReference.MapImageFileName)

                    Using dd As New IO.StreamReader(MapReference.MapDirectory + MapReference.MapImageFileName)
                        Using src As Image = Image.FromStream(dd.BaseStream)
                            P3.MapRef.Img = New Bitmap(src)
                        End Using
                    End Using
                End If

            Catch ex As Exception
                P3.MapRef.MapExists = False
            End Try
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If

        ' Plan images, soil estimation sets, geotechnical data, GFRP materials, project area,
        ' utility networks and steel connections follow as "***"-ended XML blocks in that order;
        ' each target is cleared, recreated or given standard values first, so older files still
        ' get a defined state.
        MOD_ProjectPlanImages.PlanImages.Clear()

        If MyVER >= 19.23 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            ProjectPlanImage.readTrainsXMLString(temp, MOD_ProjectPlanImages.PlanImages)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If

        SoilEstimationSets.Clear()
        If MyVER >= 19.27 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            SoilEstimationSet.readXMLString(temp, SoilEstimationSets)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If
        GeoTechData = New GeoBaseProject
        If MyVER >= 19.28 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            GeoBaseProject.readXMLString(temp, GeoTechData)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If
        If MyVER <= 20.02 Then
            GFRP_Material.SetStandardMaterials(GFRP_Materials, P3.GeneralInfo.UnitSystem)
        Else
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            GFRP_Material.readXMLString(temp, GFRP_Materials)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If


        P3.ProjectRegion = New ProjectArea
        If MyVER >= 20.22 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            ProjectArea.readXMLString(temp, P3.ProjectRegion)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If

        P3.UtilityNetworks.Clear()
        ' The utility network tag manager is reset along with the list, so tags restart for the
        ' loaded project.
        UtilityNetworkTagManager.Reset()
        If MyVER >= 20.24 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            UtilityNetworkReadSaveUtil.readXMLString(temp, P3.UtilityNetworks)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If

        P3.SteelConnections.Clear()
        If MyVER >= 20.25 Then
            n = n + 1
            temp = GetTextToCharNew(InputText, n, vbCr)
            Dim TagStart As Integer = InputText.IndexOf("***", n)
            temp = InputText.Substring(n, TagStart - n)
            SteelConnectionInstance.readXMLString(temp, P3.SteelConnections)
            n = TagStart
            temp = GetTextToCharNew(InputText, n, vbCr)
        End If

        ' With everything read, hydraulic wale segments are generated, wall templates updated and
        ' bearing plate types refreshed in the model.
        GenerateHYDwaleSegs(P3.WaleSegments, P3)
        P3.DxLinkWrap.updateWallTemplates(P3)
        P3.UpdateBearingPlateTypesInModel()


        ' From 8.111 the default report template is XML between two form-feed characters: text
        ' starts three characters after the first and ends one before the second, and n resumes
        ' two past the second. If reading fails, a new ReportTemplate is created instead.
        If MyVER >= 8.111 Then

            Try
                nn = InputText.IndexOf(vbFormFeed, n)
                nn = nn + 3
                TEMPint = InputText.IndexOf(vbFormFeed, nn)
                tempN = TEMPint - 1
                temp = InputText.Substring(nn, tempN - nn)
                FRM_Reports.defaultTemplate.readXMLString(temp)

            Catch ex As Exception
                i = i
                Try
                    FRM_Reports.defaultTemplate = New ReportTemplate()
                Catch ex2 As Exception

                End Try
            End Try

            n = TEMPint + 2
        Else
            Try
                FRM_Reports.defaultTemplate = New ReportTemplate()
            Catch ex As Exception

            End Try
        End If

        ' Footing stages are rechecked, then each section's elevations are rounded to three
        ' decimals and links are examined for sections that are not themselves linked.
        Footings_RecheckStages(DS, P3.Footings, P3)

        For i = 0 To DS.GetUpperBound(0)

            DS(i).RoundDesignSectionElevations(3, P3)
            Try

                If Not DS(i).LinkToDesignSection Then
                    ExamineAllLinks(i, DS, P3)
                End If
            Catch ex As Exception

            End Try
        Next


        temp = P3.Steel(0).E


        ' Metric rebar names are reset on sections and slabs; files before 12.29 also have support
        ' and wall-element lengths examined in each section.
        ReSetMetricRebarNamesToAllItems(DS, P3.Slabs)
        If MyVER < 12.29 Then
            For j = 0 To DS.GetUpperBound(0)
                DS(j).ExamineSupportAndWallElementLengths(True, P3)
            Next
        End If

        ' A helical anchor whose E is below half the first steel's E takes that steel's E: with
        ' steel E 200000, an anchor at 90000 becomes 200000 and one at 120000 is kept.
        For i = 0 To P3.HelicalAnchors.GetUpperBound(0)
            If P3.HelicalAnchors(i).E < P3.Steel(0).E * 0.5 Then
                P3.HelicalAnchors(i).E = P3.Steel(0).E
            End If

        Next


        ' Pile analysis profiles and plate disturbance factors are always reset to defaults.
        Profile_ = New PileAnalysisProfile(P3.GeneralInfo)
        Profile_.SetDefaultProfiles(PileAnalysisProfiles, P3.GeneralInfo)

        PlateInstallationDisturb = New PlateDisturbanceFactors


        ' When soil estimation sets were loaded and estimation is enabled, it runs over all
        ' sections using a new list filled by Soil.CopyArray from the project soils; failures are
        ' ignored.
        If SoilEstimationSets.Count > 0 Then
            Try
                Dim A As New SoilStatistic
                Dim M1 As New List(Of Soil)
                Soil.CopyArray(P3.Soils, M1, True, False)
                If Enable_SoilEst Then
                    A.AnalyzeBasedOnCriteriaAll(DS, P3.Borings, P3.SPT_Records, M1, SoilEstimationSets, GeoTechData, P3.GeneralInfo)
                End If
            Catch ex As Exception

            End Try
        End If


        ' Missing structural materials are filled in last, after every collection is loaded.
        SetMissingStructuralMaterials(P3)

    End Sub


End Module
End Namespace
