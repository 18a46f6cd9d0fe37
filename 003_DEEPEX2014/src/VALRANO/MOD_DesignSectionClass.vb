' Builds and maintains a DesignSection for automatic design: one routine resets the section to a
' starting project with a single wall, default stages, water, two supports, one slope search and
' fresh redesign parameters, then applies a metric layout when the unit system is 2 or higher.
' Other members write the wall section indices to a delimited text block and read them back, align
' steel and concrete code choices, and copy deadman interaction settings from the first wall to
' the second. The factor-set path gets a user code index from Return_UserCodeIndex, clones factors
' from the stage's single soil code or the selected user code, then scales them by the chosen
' consequence factor. Most members read and write shared fields such as Staging, ProjectInfo,
' MyInfo and GlobalXY, and expect Staging(0) to be populated, as CreateNewDesignSection leaves it.
Imports DEEPEX2014.MOD_Redesign
Imports DEEPEX2014.MOD_DesignSections
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    ''' <summary>
    ''' Represents a design section for automatic design routines
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class DesignSection



        



        Public Sub CreateNewDesignSection(ByRef MyU As Integer, ByRef WallSections() As Wall, ByRef P3 As Project3D_Deep)
            'in this new version(deepex 11 bit) we create a general "UserGet" section which holds the values 
            'to be used and come from the code values
            Dim ui As Integer = MyU
            MyInfo.UnitSystem = MyU
            'this is a new code!!!
            ResetProjectInfo(ProjectInfo, MyU)
            MyInfo = ProjectInfo
            ' The 3D project receives the same freshly reset info, so the section and P3 start
            ' from matching settings.
            P3.GeneralInfo = MyInfo
            SetDataSeriesSettings()

            UseLoadCombination = False
            LoadCombinationIndex = -1

            SetDefaultGlobal(GlobalXY, MyInfo)
            ProjectInfo = MyInfo
            Name = "New Section"
            MySteelCode = 0
            MySupportSteelCodeALL = 0
            MySupportSteelCodeULT = 2
            ConcCodeIndex = 0
            SteelCodeIndex = 0

            'so the settings to be shown (in codes) will come from the UserCodeGet=z
            Dim i As Integer


            Crack_AllowWidth_LongTerm = 0.2
            Crack_AllowWidth_ShortTerm = 0.3

            ' Staging is sized for index 0 only, giving a single wall; every following line relies
            ' on Staging(0) existing.
            SetNumberOfWalls(0, Staging)
            Staging(0).MyWall.Top = 0.0
            Staging(0).MyWall.L = 50.0
            ' Wall length defaults to 50 and drops to 15 when the unit system is above 1.
            If ProjectInfo.UnitSystem > 1 Then Staging(0).MyWall.L = 15.0
            ' Stages are set up before the wall, the RT wall, the water and the supports, because
            ' those later calls read Staging(0).S and Staging(0).MyWall.
            SetUpDefaultStages(Staging(0).S, 0, Me, P3)
            SetUpDefaultWall(WallSections(0), P3.GeneralInfo, 0, P3)
            Set_Default_RTwall(Staging(0).RT_Wal, Staging(0).MyWall, ProjectInfo, P3)


            STAT_AutoSTRconfidence = False
            STAT_Confidence = 95.0
            STAT_nITER = 400
            STAT_Use = False

            LinkToDesignSection = False
            LinkIndex = -1
            ResetWater(Staging(0).Water, Staging(0).S, Me, P3.GeneralInfo)
            SetDefaultSupports(Supports, Nstages, WallSections)
            ' Exactly one slope search entry is kept, filled with defaults on the next line.
            ReDim SlopeSR(0)
            DefaultSlopeSearch(SlopeSR(0), Me)
            DEEP_RED = New DEEP_Redesign
            Reset_RedesignParameters(DEEP_RED, MyInfo)
            PrescribedLoads.Clear()
            'remove prescribed loads

            'remove soil layer changes
            Try
                ' ProjectInfo is reset a second time after all defaults are in place; any error
                ' here is ignored and MyInfo keeps its earlier value.
                ResetProjectInfo(ProjectInfo, MyU)
                MyInfo = ProjectInfo
            Catch ex As Exception

            End Try
            Try
                ' Unlike the neighbouring blocks, a failure while setting default dates is shown
                ' to the user instead of being swallowed.
                Set_Default_Dates(Staging(0).S, Me)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Try
                'force general unitsystem when creating a new DEEP FIle
                If ui = 2 Then
                    ProjectInfo.UnitSystem = 2
                    MyInfo.UnitSystem = 2
                    MyInfo = ProjectInfo
                    'control settings and values manually when creating a new
                End If
            Catch ex As Exception

            End Try
            Try 'see if the zooom works manually
                ' Metric layout: ground and wall top sit at elevation 100 and the 15 long wall
                ' therefore reaches 85, the view spans X -25 to 25 and Z 80 to 110, and water is
                ' placed at 95, five below the ground surface.
                If ui >= 2 Then
                    GlobalXY.Ytitle = "Z" + vbCrLf + "(m)"
                    GlobalXY.Xtitle = "X (m)"
                    Staging(0).MyWall.Top = 100.0
                    ' Every left and right ground surface point of the first stage is raised to
                    ' elevation 100 so the surfaces match the wall top.
                    For i = 0 To Staging(0).S(0).SurfaceL.GetUpperBound(0)
                        Staging(0).S(0).SurfaceL(i).Y = 100.0
                    Next
                    For i = 0 To Staging(0).S(0).SurfaceR.GetUpperBound(0)
                        Staging(0).S(0).SurfaceR(i).Y = 100.0
                    Next

                    'adjust x
                    Staging(0).MyWall.L = 15.0
                    Staging(0).S(0).SurfaceL(0).X = -25.0
                    ' The last right surface point is moved to X 25; if SurfaceR has only one
                    ' point, the next line overwrites this with 0.5.
                    Staging(0).S(0).SurfaceR(Staging(0).S(0).SurfaceR.GetUpperBound(0)).X = 25.0
                    Staging(0).S(0).SurfaceR(0).X = 0.5

                    ProjectInfo.Right = 25.0
                    ProjectInfo.Left = -25.0
                    ProjectInfo.Top = 110.0
                    ProjectInfo.Bottom = 80.0
                    MyInfo = ProjectInfo
                    Staging(0).S(0).Water.Z = 95.0
                    Staging(0).S(0).Water.Zexc = 95.0

                    'adjust boring
                    P3.Borings(1).Z = 100.0
                    P3.Borings(1).X = -20.0
                    P3.Borings(1).Y = 0.0
                    P3.Borings(1).MyLayers(0).EL = 100.0
                    P3.Borings(1).MyLayers(1).EL = 100.0
                    GlobalXY.MajorGridY = 5.0
                    GlobalXY.MinorGridY = 2.5
                Else
                    GlobalXY.Ytitle = "Z" + vbCrLf + "(ft)"
                    GlobalXY.Xtitle = "X (ft)"
                End If
                ' Axis limits are copied from ProjectInfo in both branches; in the feet branch
                ' they come from whatever ResetProjectInfo set.
                GlobalXY.Xmax = ProjectInfo.Right
                GlobalXY.Xmin = ProjectInfo.Left
                GlobalXY.Ymax = ProjectInfo.Top
                GlobalXY.Ymin = ProjectInfo.Bottom
                GlobalXY.UseMinorTickY = True

            Catch ex As Exception

            End Try

            ' Soil layer changes are cleared last, after all other defaults have been applied.
            Soil_Changes.Clear()
        End Sub
        Public Sub SetDefaultSupports(ByRef SP As List(Of Support), ByVal nStages1 As Integer, ByRef WallSections() As Wall)
            ' Supports are replaced only when ModMain.VersionDemo is True; otherwise SP is left
            ' exactly as it was.
            If Not ModMain.VersionDemo Then Exit Sub
            SP.Clear()
            SP.Add(New Support)
            ' The tag counter is advanced before the current tag is read, so each new support gets
            ' its own tag.
            TagManager.SetNextTagSupport()
            SP(SP.Count - 1).Tag = TagManager.ReturnCurrentSupportTag

            SP.Add(New Support)
            TagManager.SetNextTagSupport()
            SP(SP.Count - 1).Tag = TagManager.ReturnCurrentSupportTag
            For i = 0 To 1
                'all other settings EI, EA... should be also set here
                SP(i).Type = 0
                SP(i).Index = 0 ' Tieback index One is the first Tieback de...
                SP(i).WallIndex = 0
                ' Both supports sit at the wall's X plus the width of the wall section selected by
                ' MyWallIndex.
                SP(i).X = Staging(0).MyWall.X + WallSections(Staging(0).MyWall.MyWallIndex).GetSectionWidth
                ' The first support is at Z 90 and the second lies lower by the value of
                ' SurchargeMethod_Wedge_SoilThrustFirst.
                SP(i).Z = 90 - SurchargeMethod_Wedge_SoilThrustFirst * i
                SP(i).S = 10.0
                SP(i).Angle = 30.0
                ' Each per-stage array is declared with upper bound nStages1, so it holds nStages1
                ' + 1 entries, one for each stage index 0 to nStages1.
                SP(i).IsFixedatWall = New Boolean(nStages1) {}
                SP(i).IsFixedatEnd = New Boolean(nStages1) {}
                SP(i).IsActive = New Boolean(nStages1) {}
                '0=-5; 1=-40, 2=-75 ,...,Force , Strength, max , min

                SP(i).Fx = New Double(nStages1) {}
                SP(i).FxBasic = New Double(nStages1) {}

                SP(i).RmaxDYNAMIC = New Double(nStages1) {}
                SP(i).RminDYNAMIC = New Double(nStages1) {}


                SP(i).IsPrestressed = New Boolean(nStages1) {}
                SP(i).Prestress = New Double(nStages1) {}
                SP(i).AutoLength = New Boolean(nStages1) {}

                SP(i).Pall = New Double(nStages1) {}
                SP(i).Pthermal = New Double(nStages1) {}
                SP(i).PallGEO = New Double(nStages1) {}
                SP(i).PallSTR = New Double(nStages1) {}

                SP(i).Pult = New Double(nStages1) {}
                SP(i).PultGEO = New Double(nStages1) {}
                SP(i).PultSTR = New Double(nStages1) {}
                SP(i).ResultsExist = New Boolean(nStages1) {}
                SP(i).StressCheck = New Double(nStages1) {}
                SP(i).WallIndexEnd = -1
                SP(i).EI = 100000.0
                SP(i).EA = 100000.0


                ' Free length is 40 for the first support and 35 for the second.
                SP(i).Lfree = 40 - i * 5
                SP(i).Lfix = 30.0
                SP(i).Kx = 0.0
            Next i
            ' Activation and end fixity are applied only after the loop has allocated every
            ' per-stage array; the two supports receive different stage arguments, 2 and 3.
            ActivateSupportForStages(SP(0), True, True, 2, nStages1, nStages1)
            ActivateSupportForStages(SP(1), True, True, 3, nStages1, nStages1)
            For i = 0 To 1
                SetSupportEndFix(SP(i), True, True, 0, nStages1, nStages1)
            Next i
        End Sub

        ''' <summary>
        ''' Returns a string describing the wall sections
        ''' </summary>
        ''' <param name="DIVS"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DS_WallSectionsToString(ByRef DIVS As String) As String
            ' The text is one line with the wall upper index, then one line per wall holding
            ' UseRT_Wall, MyWallIndex and MyRT_WallIndex separated by DIVS. Example: an upper
            ' index of 1 gives the line "1" followed by two wall lines.
            Dim str As String = ""
            Dim nwall = GetNumberOfWalls()
            str &= nwall & vbCrLf
            For i = 0 To nwall
                str &= UseRT_Wall(i) & DIVS & MyWallIndex(i) & DIVS & MyRT_WallIndex(i) & vbCrLf
            Next
            Return str
        End Function
        ''' <summary>
        ''' Creates Wall Sections from a String
        ''' </summary>
        ''' <param name="e"></param>
        ''' <param name="n"></param>
        ''' <param name="DIVS"></param>
        ''' <remarks></remarks>
        Public Sub String_ToDS_WallSections(ByRef e As String, ByRef n As Integer, ByRef DIVS As String)
            ' n is a read cursor passed by reference; it is advanced past everything consumed, so
            ' the caller can keep parsing the same string after this block.
            Dim nn As Integer
            nn = e.IndexOf(vbCrLf, n)
            Dim v = e.Substring(n, nn - n)
            Dim nv = CInt(v)
            ' The count line is skipped together with its two-character vbCrLf.
            n += v.Length + 2
            For i = 0 To nv
                nn = e.IndexOf(DIVS, n)
                v = e.Substring(n, nn - n)
                ' Staging is grown with right walls on demand when the text lists more walls than
                ' currently exist.
                If i > Staging.Count - 1 Then
                    AddRightWall(Project3D)
                End If
                Staging(i).MyWall.UseRT_Wall = v
                ' The cursor moves one character past each separator, so the text read here has to
                ' use a single-character DIVS.
                n += v.Length + 1
                nn = e.IndexOf(DIVS, n)
                v = e.Substring(n, nn - n)
                Staging(i).MyWall.MyWallIndex = v
                n += v.Length + 1

                nn = e.IndexOf(vbCrLf, n)
                v = e.Substring(n, nn - n)
                Staging(i).MyWall.MyRT_WallIndex = v
                ' Each string field is assigned to the wall through Visual Basic implicit
                ' conversion, and the two extra characters skip the line's vbCrLf.
                n += v.Length + 2
            Next
        End Sub

        Public Sub ExamineNewerSteelCodes()
            ' Each of the three steel code indices is replaced by the index NewerSteelCodeExists
            ' returns for it.
            MySteelCode = NewerSteelCodeExists(MySteelCode)
            MySupportSteelCodeALL = NewerSteelCodeExists(MySupportSteelCodeALL)
            MySupportSteelCodeULT = NewerSteelCodeExists(MySupportSteelCodeULT)
        End Sub
        Public Sub ExamineCodeCompatibility()
            ' When the allowable and ultimate support steel codes differ and the allowable one is
            ' an EC3 code, the ultimate code is made to match it.
            If MySupportSteelCodeALL <> MySupportSteelCodeULT Then
                If SteelCodes(MySupportSteelCodeALL).IsEC3code Then MySupportSteelCodeULT = MySupportSteelCodeALL
            End If
        End Sub
        ''' <summary>
        ''' If the Deadman in interaction factor option is used... then the value is passed to both walls
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub PassDeadmanImpactFactorsToBothWalls()
            ' Only with a right wall present, each stage index 0 to GetNumberOfStages of
            ' Staging(1) receives the first wall's deadman and passive interaction settings.
            If UseRightWall Then
                Dim ns = GetNumberOfStages()
                For i = 0 To ns
                    Staging(1).S(i).DeadManInteractionFactor = Staging(0).S(i).DeadManInteractionFactor
                    Staging(1).S(i).UsePassiveInteractionFactor = Staging(0).S(i).UsePassiveInteractionFactor
                Next
            End If
        End Sub
        ''' <summary>
        ''' This attempts to replace the regular concrete code with the service one if this can be done
        ''' </summary>
        ''' <remarks></remarks>
        Public Function ExamineIfServiceConcreteCodeCanBeApplied(ByRef ConcCodeIndex1 As Integer, ByRef UserCodeIndex1 As Integer) As Integer
            ' The original concrete code index is the default result; it is replaced only when the
            ' end of the Try block is reached, and any exception leaves the original.
            ExamineIfServiceConcreteCodeCanBeApplied = ConcCodeIndex1


            Dim allServ As Boolean
            Dim istage As Integer

            Dim ServIndex = -1
            Try
                ' A switch is possible only for a code that has a relevant opposite code and is
                ' not an allowable code.
                If ConcreteCodes(ConcCodeIndex1).HasRelevantOppositeCode And Not ConcreteCodes(ConcCodeIndex1).IsAllowable Then
                    ServIndex = ConcreteCodes(ConcCodeIndex1).RelevantCodeIndex
                Else
                    Exit Function
                End If
                'we check all stages to see if all are sevice.
                If Staging(0).S(0).UseMultipleCodes Then
                    If UserSoilCodes(UserCodeIndex1).S(0).IsService Then
                        If ServIndex >= 0 Then
                        End If
                    Else
                        Exit Function
                    End If
                End If


                ' Stages that do not use a soil code, or that use index 0, are skipped; any other
                ' stage whose selected case is not a service case ends the search with the
                ' original index.
                For istage = 0 To GetNumberOfStages()
                    If Staging(0).S(istage).SoilCode_Use Then
                        'force the Loop >> Temp fix DEC 2011
                        If Staging(0).S(istage).SoilCode_Index > 0 Then
                            If Not SoilCodes(Staging(0).S(istage).SoilCode_Index).S(Staging(0).S(istage).SoilCode_Case).IsService Then
                                allServ = False
                                Exit Function
                            End If
                        End If
                    End If
                Next
                allServ = True

                ExamineIfServiceConcreteCodeCanBeApplied = ServIndex
            Catch ex As Exception

            End Try

        End Function
        Public Sub Return_TempUserCode(ByRef i As Integer, ByRef tempUserCode As General_SoilCode)
            ' The stage index is clamped to the last stage, so a request for stage 7 when
            ' GetNumberOfStages returns 5 reads stage 5, and the user code comes from
            ' Return_UserCodeIndex.
            Return_TempUserCode(Math.Min(i, GetNumberOfStages()), Return_UserCodeIndex(), tempUserCode)
        End Sub
        ''' <summary>
        ''' Returns a temporary Factor Set for Automatic Design, taking into account factor modifications to account for piles
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Return_TempUserCode(ByRef i2 As Integer, ByRef SoilCodeIndex1 As Integer, ByRef tempUserCode As General_SoilCode)
            ' The factor set starts as a single case cloned from the first case of SoilCodes(0),
            ' which stays in place when neither branch below applies.
            If tempUserCode Is Nothing Then tempUserCode = New General_SoilCode
            tempUserCode.ResetCases(0)

            tempUserCode.S(0) = SoilCodes(0).S(0).Clone


            Dim i As Integer
            Dim iStage As Integer
            iStage = Math.Min(i2, GetNumberOfStages())

            ' A stage with a single soil code supplies the name, the selected case, the pile
            ' factors, the AASHTO pile factors and the consequence settings, each copied so edits
            ' do not reach SoilCodes.
            If Staging(0).S(iStage).SoilCode_Use And Not Staging(0).S(iStage).UseMultipleCodes Then
                Dim i3 As Integer
                tempUserCode.Name = SoilCodes(Staging(0).S(iStage).SoilCode_Index).Name
                tempUserCode.S(0) = SoilCodes(Staging(0).S(iStage).SoilCode_Index).S(Staging(0).S(iStage).SoilCode_Case).Clone
                Try
                    tempUserCode.PileR.Clear()
                    For Each x In SoilCodes(Staging(0).S(iStage).SoilCode_Index).PileR
                        tempUserCode.PileR.Add(x.Clone)
                    Next
                Catch ex As Exception

                End Try

                Try
                    tempUserCode.PileR_AASHTO.Clear()
                    For i3 = 0 To SoilCodes(Staging(0).S(iStage).SoilCode_Index).PileR_AASHTO.Count - 1
                        tempUserCode.PileR_AASHTO.Add(New Pile_ResistaceFactorsAASHTO)
                        SoilCodes(Staging(0).S(iStage).SoilCode_Index).PileR_AASHTO(i3).CopyTo(tempUserCode.PileR_AASHTO(i3))
                    Next
                Catch ex As Exception

                End Try

                tempUserCode.ConsequenceFactors = ConsequenceFactor.CloneList(SoilCodes(Staging(0).S(iStage).SoilCode_Index).ConsequenceFactors)
                tempUserCode.ConsequenceFactorType = SoilCodes(Staging(0).S(iStage).SoilCode_Index).ConsequenceFactorType

            ElseIf Staging(0).S(iStage).UseMultipleCodes And Staging(0).S(iStage).Mult_Codes(SoilCodeIndex1) Then
                Dim i3 As Integer
                tempUserCode.S(0) = UserSoilCodes(SoilCodeIndex1).S(0).Clone
                Try
                    tempUserCode.S(0).F_LPfavor = 1.0
                    i = UserSoilCodes(SoilCodeIndex1).PileR.Count - 1
                    tempUserCode.Name = UserSoilCodes(SoilCodeIndex1).Name
                    tempUserCode.PileR.Clear()
                    For i3 = 0 To i

                        tempUserCode.PileR.Add(UserSoilCodes(SoilCodeIndex1).PileR(i3).Clone)
                    Next


                Catch ex2 As Exception

                End Try

                Try

                    i = UserSoilCodes(SoilCodeIndex1).PileR_AASHTO.Count - 1
                    tempUserCode.PileR_AASHTO.Clear()
                    For i3 = 0 To i
                        tempUserCode.PileR_AASHTO.Add(New Pile_ResistaceFactorsAASHTO)
                        UserSoilCodes(SoilCodeIndex1).PileR_AASHTO(i3).CopyTo(tempUserCode.PileR_AASHTO(i3))
                    Next
                Catch ex2 As Exception

                End Try
                tempUserCode.ConsequenceFactors = ConsequenceFactor.CloneList(UserSoilCodes(SoilCodeIndex1).ConsequenceFactors)
            End If
            ' The consequence adjustment runs only for an index inside the list. Type 0 adjusts
            ' the case's phi resistances and pile factors by R; for example R = 0.9 multiplies
            ' each pile factor by 1/0.9, about 1.111. Type 1 scales the maximum loads, and type 2
            ' also scales F_DriveEarth.
            If ConsequenceIndex >= 0 Then
                If tempUserCode.ConsequenceFactors IsNot Nothing Then
                    If ConsequenceIndex <= tempUserCode.ConsequenceFactors.Count - 1 Then
                        Select Case tempUserCode.ConsequenceFactorType
                            Case 0
                                Dim R As Double = tempUserCode.ConsequenceFactors(ConsequenceIndex).PhiFactor
                                SoilCodeCaseAdjustPHIresistances(tempUserCode.S(0), R)
                                PileResistanceFactors.MultiplyListByFactors(tempUserCode.PileR, 1 / R)

                                Pile_ResistaceFactorsAASHTO.AdjustListFactors(tempUserCode.PileR_AASHTO, R)

                            Case 1
                                Dim R As Double = tempUserCode.ConsequenceFactors(ConsequenceIndex).PhiFactor

                                tempUserCode.S(0).multiplyMaxLoads(R)
                            Case 2
                                Dim R As Double = tempUserCode.ConsequenceFactors(ConsequenceIndex).PhiFactor

                                tempUserCode.S(0).multiplyMaxLoads(R)
                                tempUserCode.S(0).F_DriveEarth *= R
                        End Select
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the UserCodeIndex of the first MultCode entry whose UseCode is set; 0 is
        ''' returned when multiple codes are off, none is set, or an exception occurs.
        ''' </summary>
        Public Function Return_CurrentUserSoilCode() As Integer
            Try
                If Staging(0).S(0).UseMultipleCodes Then
                    For i = 0 To Staging(0).S(0).MultCode.Count - 1
                        If Staging(0).S(0).MultCode(i).UseCode Then
                            Return Staging(0).S(0).MultCode(i).UserCodeIndex
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            Return 0
        End Function

        Public Function Return_UserCodeIndex() As Integer

            ' Resolves the user code index through Return_CurrentUserSoilCode and returns that
            ' value unchanged.
            Return Return_CurrentUserSoilCode()

        End Function
    End Class
End Module
End Namespace
