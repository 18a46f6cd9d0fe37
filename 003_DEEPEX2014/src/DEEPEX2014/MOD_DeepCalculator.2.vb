' Copies stage-level code, earthquake and tieback settings from wall 0 to the other walls, and
' checks a model against the gravity-wall-only, limited and demo version rules, returning the
' number of violations found. Marker files under the TXTdata folder switch version and language
' flags on. PerformAutoDesignLEM runs the required-wall redesign for the left wall and then, when
' present, the right wall, storing results in DS.ReqWall and DS.ReqWall_IsDetermined.
' Calculate_VerticalStresses_Soil chooses between one base stress routine and separate left and
' right routines that work on copied or generated borings adjusted for soil zones.
Option Explicit On
Imports System
Imports Microsoft
Imports VB = Microsoft.VisualBasic
Imports ElegantMenus
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Wall 0 is the source and walls 1 to GetNumberOfWalls() (inclusive) receive its per-stage
    ''' settings, and only when UseRightWall is set. Scalar fields are assigned directly. MultCode
    ''' is replaced with what CloneList returns for wall 0's list, so each wall gets its own list
    ''' object rather than wall 0's. Any exception outside the inner Try is swallowed and silently
    ''' stops all remaining copying. Walls and stages already done keep their new values and the
    ''' rest keep their old ones.
    ''' </summary>
    Sub CopyCodeCasesToRightWalls(ByRef DS As MOD_DesignSectionClass.DesignSection)
        Try
            If DS.UseRightWall Then
                Dim WW As Integer = DS.GetNumberOfWalls()
                Dim ST As Integer
                For iw = 1 To WW
                    ' The stage count is read again for each wall, and the loop covers stage
                    ' indices 0 to ns inclusive. For example, ns = 3 copies four stages per wall.
                    Dim ns = DS.GetNumberOfStages()
                    For ST = 0 To ns
                        DS.Staging(iw).S(ST).EQ_Use = DS.Staging(0).S(ST).EQ_Use
                        DS.Staging(iw).S(ST).EQ_ax = DS.Staging(0).S(ST).EQ_ax
                        DS.Staging(iw).S(ST).EQ_ay = DS.Staging(0).S(ST).EQ_ay
                        DS.Staging(iw).S(ST).EQ_Method = DS.Staging(0).S(ST).EQ_Method
                        DS.Staging(iw).S(ST).EQ_WallIsRigid = DS.Staging(0).S(ST).EQ_WallIsRigid

                        DS.Staging(iw).S(ST).SoilCode_Case = DS.Staging(0).S(ST).SoilCode_Case
                        DS.Staging(iw).S(ST).SoilCode_Index = DS.Staging(0).S(ST).SoilCode_Index
                        DS.Staging(iw).S(ST).SoilCode_Use = DS.Staging(0).S(ST).SoilCode_Use
                        DS.Staging(iw).S(ST).UseMultipleCodes = DS.Staging(0).S(ST).UseMultipleCodes
                        DS.Staging(iw).S(ST).FS_TiebackGEO = DS.Staging(0).S(ST).FS_TiebackGEO
                        DS.Staging(iw).S(ST).FS_TiebackSTR = DS.Staging(0).S(ST).FS_TiebackSTR
                        DS.Staging(iw).S(ST).Use_UserTiebackGEOFS = DS.Staging(0).S(ST).Use_UserTiebackGEOFS
                        DS.Staging(iw).S(ST).TiebackSTRmode = DS.Staging(0).S(ST).TiebackSTRmode
                        ' A failure here only leaves this stage's MultCode unchanged. Copying goes
                        ' on with the next stage.
                        Try
                            DS.Staging(iw).S(ST).MultCode = MOD_StageClass.MultCodeUse.CloneList(DS.Staging(0).S(ST).MultCode)
                        Catch ex As Exception

                        End Try

                    Next
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the number of violations found, where 0 means the model may be analysed. Three
    ''' blocks run in order, each gated by a global flag. A violation in the gravity-wall-only block
    ''' or the limited-version block jumps straight to E123, so later blocks are not checked.
    ''' Messages are built in myMsg and shown in TXT_Msg and a message box before returning.
    ''' </summary>
    Function ExamineVersionLimitations(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                       ByRef TXT_Msg As TextBox,
                                       ByRef P3 As MOD_3D_Project.Project3D_Deep) As Integer
        Dim myMsg As String
        Dim NumOfErors As Integer
        Dim i As Integer
        ' Every wall from index 0 to GetNumberOfWalls() must have UseRT_Wall set. Each wall that
        ' fails adds one error and two message lines.
        If Enable_RT_WallOnly Then
            Dim nWalls As Integer = DS.GetNumberOfWalls()
            For i = 0 To nWalls
                If Not DS.Staging(i).MyWall.UseRT_Wall Then
                    NumOfErors += 1
                    myMsg = myMsg & "Wall: " & CStr(i) & ", is not gravity wall. Only gravity wall model is activated." & ControlChars.NewLine
                    myMsg = myMsg & "Model will not be analysed." & ControlChars.NewLine
                End If
            Next
            Try
                ' True when at least one support exists (Count >= 1). The Try absorbs an exception
                ' from reading Supports, in which case no error is added.
                If Not DS.Supports.Count - 1 < 0 Then
                    NumOfErors += 1
                    myMsg = myMsg & "Enabling only the gravity wall option does not allow use of supports & piles." & ControlChars.NewLine
                End If
            Catch ex As Exception

            End Try
            ' Any gravity-only violation is reported and ends the check. The count is returned so
            ' the caller can stop analysis.
            If NumOfErors > 0 Then
                Update_TXTbox(TXT_Msg, myMsg)
                Beep()
                MsgBox(myMsg, , MyProgName & ": " & "ONLY RETAINING WALL IS ENABLED. LICENSE LIMITATIONS.")
                GoTo E123
            End If
        End If
        If EnableLimitedVersion Then
            myMsg = ""
            ' ExamineLimitedVersion returns True on a violation and writes its explanation into
            ' myMsg, which is why myMsg is cleared first.
            Dim CheckerError As Boolean = DS.ExamineLimitedVersion(myMsg)
            If CheckerError Then
                NumOfErors += 1
                MsgBox(myMsg, , MyProgName & ":  " & "Limited version")
                GoTo E123
            End If
        End If

        ' The demo rules apply only when the gravity-wall-only mode is off. Each rule below adds
        ' one to NumOfErors and one message line, so several violations are reported together.
        If VersionDemo And Enable_RT_WallOnly = False Then
            Dim ExcavationDepth As Double
            NumOfErors = 0
            ' Only the boring selected by DS.BoringIndex in the 3D project is checked for its
            ' layer count.
            If P3.Borings(DS.BoringIndex).Nlayers > 1 Then
                NumOfErors += 1
                myMsg = "Demo version does not allow more than one soil layer." & ControlChars.NewLine
            End If


            Dim Max_MaxNumSupport As Double
            Try
                ' Count - 1 > 1 means three or more supports. With three supports this check and
                ' the Count > 1 check further down both fire, adding two errors.
                If DS.Supports.Count - 1 > 1 Then
                    NumOfErors += 1
                    myMsg = myMsg & "Demo version does not allow more than two supports." & ControlChars.NewLine
                End If
            Catch ex As Exception

            End Try
            If DS.Auto_Redesign_Supports Then
                NumOfErors += 1
                myMsg = myMsg & "Demo version does not allow automatic support redesign." & ControlChars.NewLine
            End If
            If DS.Auto_Redesign_Wall Then
                NumOfErors += 1
                myMsg = myMsg & "Demo version does not allow automatic wall redesign." & ControlChars.NewLine
            End If
            If DS.DEEP_RED.Use_Toe_FS Then
                NumOfErors += 1
                myMsg = myMsg & "Demo version does not allow automatic toe embedment redesign." & ControlChars.NewLine
            End If
            ' The Try lets a missing Buildings collection count as no buildings.
            Try
                If P3.Buildings.Count > 0 Then
                    NumOfErors += 1
                    myMsg = myMsg & "Demo version does not allow use of 3D buildings" & ControlChars.NewLine
                End If
            Catch ex As Exception

            End Try
            Try
                Dim nStages = DS.GetNumberOfStages()
                ' Exit Try at the first stage of wall 0 that uses soil codes adds only one error
                ' however many stages use them. It also leaves the whole Try block, so the
                ' two-wall check below is not reached in that case.
                For i = 0 To nStages
                    If DS.Staging(0).S(i).SoilCode_Use Then
                        NumOfErors += 1
                        myMsg = myMsg & "Demo version does not allow use of soil code reduction factors." & ControlChars.NewLine
                        Exit Try
                    End If
                Next
                If DS.UseRightWall Then
                    NumOfErors += 1
                    myMsg = myMsg & "Demo version does not allow analysis with two walls." & ControlChars.NewLine
                End If
            Catch ex As Exception

            End Try

            If DS.STAT_Use Then
                NumOfErors += 1
                myMsg = myMsg & "Demo version does not allow statistical Monte Carlo Simulation." & ControlChars.NewLine
            End If
            Dim WW As Integer = DS.GetNumberOfWalls()
            ' One error is added for each wall whose type is the gravity wall, so two such walls
            ' add two errors.
            For i = 0 To WW
                If DS.Staging(i).MyWall.WallType = Def_WallType.UserDefined7_GravityWall Then
                    NumOfErors += 1
                    myMsg = myMsg & "Demo version does not allow using gravity-retaining wall." & ControlChars.NewLine
                End If
            Next

            ' Count > 1 means two or more supports, so with exactly two supports only this check
            ' fires.
            If Not DS.Supports.Count = 0 Then
                If DS.Supports.Count > 1 Then
                    NumOfErors += 1
                    myMsg = myMsg & "Demo version does not more than one supports" & ControlChars.NewLine
                End If

            End If
            ' Despite its name, Max_MaxNumSupport holds the excavation depth limit. It is 15 when
            ' UnitSystem is 1 or less and 5 otherwise, in the length unit given by UnitL.
            Max_MaxNumSupport = 15
            If DS.ProjectInfo.UnitSystem > 1 Then
                Max_MaxNumSupport = 5
            End If
            Dim ns = DS.GetNumberOfStages()
            For i = 0 To ns
                ' For each stage of wall 0, depth is the absolute difference between the Y of the
                ' last SurfaceL point and the Y of the first SurfaceR point. The largest value
                ' over all stages is kept, starting from 0. Example: a last left Y of 0 and a
                ' first right Y of -6 give 6, which exceeds a limit of 5 and adds an error.
                ExcavationDepth = Max(ExcavationDepth, Abs(DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y - DS.Staging(0).S(i).SurfaceR(0).Y))
            Next
            If ExcavationDepth > Max_MaxNumSupport Then
                NumOfErors += 1
                myMsg = myMsg & "Demo version does not allow excavation depth greater than " & CStr(Round(Max_MaxNumSupport, 3)) & DS.ProjectInfo.UnitL & ControlChars.NewLine
            End If
            ' The violations are only shown here. The count is still returned to the caller, which
            ' decides whether to stop.
            If NumOfErors > 0 Then
                Update_TXTbox(TXT_Msg, myMsg)
                Beep()
                MsgBox(myMsg, , MyProgName & ": " & "DEMO VERSION LIMITATIONS")
            Else


            End If

        Else

        End If
' Every path ends here, so the function always returns the current error count.
E123:

        ExamineVersionLimitations = NumOfErors
    End Function
    ''' <summary>
    ''' Sets VersionDemo when the marker file exists. The path is built by plain concatenation, so
    ''' ParentDirectory must already end with a separator. The three subs below follow the same
    ''' pattern. None of them ever sets its flag back to False, so a missing file leaves the flag as
    ''' it was.
    ''' </summary>
    Sub Exdmvrbychkfil()
        If My.Computer.FileSystem.FileExists(ParentDirectory & "TXTdata\Exdmvrbychkfil.txt") Then
            VersionDemo = True
        End If

    End Sub
    Sub Exbtvrbychkfil()
        If My.Computer.FileSystem.FileExists(ParentDirectory & "TXTdata\Exbtvrbychkfil.txt") Then
            VersionBeta = True
        End If

    End Sub
    Sub Exextdmvrbychkfil()
        If My.Computer.FileSystem.FileExists(ParentDirectory & "TXTdata\Extdmvrbychkfil.txt") Then
            VersionIsExtendedDEMO = True
        End If

    End Sub
    Sub ExCNvrbychkfil()
        If My.Computer.FileSystem.FileExists(ParentDirectory & "TXTdata\Excnvrbychkfil.txt") Then
            IsFixedLanguageCN = True
        End If

    End Sub

    ''' <summary>
    ''' The left wall (index 0) is always processed, and the right wall (index 1) only when
    ''' UseRightWall is set and more than one wall exists. For each wall, NewWall starts as a copy
    ''' of the current section, and Redesign_Wall_WithSupports works on it and returns whether a
    ''' required section was found. Only on success is NewWall copied into DS.ReqWall of that index,
    ''' so on failure ReqWall keeps its earlier contents. The auto-redesign and plain branches
    ''' differ mainly in messages and in whether a GetWallSection failure is caught.
    ''' </summary>
    Sub PerformAutoDesignLEM(ByRef DS As MOD_DesignSectionClass.DesignSection,
                             ByRef TXT_Up As TextBox,
                             ByRef DEEP_REDtemp As MOD_Redesign.DEEP_Redesign,
                             ByRef CurrentSoilCodeIndex1 As Integer,
                             ByRef TXT_Msg As TextBox,
                             ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                             ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim NewWall As MOD_Walls.Wall
        Dim MyProjectInfo As MODprojectInfo.ProjectInformation
        Dim MyNumberOfSupports As Integer
        Dim msg As String
        Dim MYW As MOD_Walls.Wall
        Dim MyNotDetermined As Boolean
        If DS.Auto_Redesign_Wall Then
            ' In the auto-redesign branch, GetWallSection and the first copy sit outside any Try,
            ' so an exception here goes to the caller instead of being reported.
            MYW = DS.GetWallSection(0, P3)
            MyNotDetermined = True
            MOD_Walls.CopyWallSection(MYW, NewWall, MyNotDetermined, True, True)

            Try
                MyProjectInfo = DS.ProjectInfo
                ' An exception here marks ReqWall_IsDetermined(0) False, so the old section is
                ' not copied as if the redesign had succeeded.
                DS.ReqWall_IsDetermined(0) = MOD_Walls.Redesign_Wall_WithSupports(DS.Staging(0).MyWall,
                                                                                  DS.Staging(0).S,
                                                                                  DS.Supports,
                                                                                  DEEP_REDtemp,
                                                                                  MyProjectInfo,
                                                                                  0,
                                                                                  DS,
                                                                                  CurrentSoilCodeIndex1,
                                                                                  DS.Staging(0).Wres,
                                                                                  NewWall,
                                                                                  P3,
                                                                                  -1)
            Catch ex As Exception
                DS.ReqWall_IsDetermined(0) = False

            End Try
            Try
                If DS.ReqWall_IsDetermined(0) Then
                    MyNotDetermined = True
                    MOD_Walls.CopyWallSection(NewWall, DS.ReqWall(0), MyNotDetermined, True, True)
                Else

                    ' The first message goes only to TXT_Up. msg is then replaced, so only the
                    ' second message reaches the scratch writer and TXT_Msg.
                    msg = "Warning: Minimum structural required wall properties can not be determined." & ControlChars.NewLine
                    Update_TXTbox(TXT_Up, msg)
                    msg = "DeepEX failed to find required embedment within project coordinates" & ControlChars.NewLine

                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    " & msg)
                    End If
                    Update_TXTbox(TXT_Msg, msg)
                End If

            Catch ex As Exception
                ' The message text comes from the string table through lstr, and the full
                ' exception text is shown only when IgnoreCalcMessages is False.
                msg = lstr(5273) & ControlChars.NewLine
                Update_TXTbox(TXT_Msg, msg)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    " & msg)
                End If
                If DeepCalculator.IgnoreCalcMessages = False Then
                    MsgBox(ex.ToString, , msg)
                End If

            End Try
        Else
            If DS.Auto_Redesign_Wall = False Then
                Calc_Message = "Determining Minimum Required Wall Properties according to used standards for left wall." & ControlChars.NewLine
                Update_TXTbox(TXT_Up, Calc_Message)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(Calc_Message)
                End If
                Try
                    Try
                        MYW = DS.GetWallSection(0, P3)
                        MyNotDetermined = True
                        MOD_Walls.CopyWallSection(MYW, NewWall, MyNotDetermined, True, True)

                    Catch ex As Exception
                        msg = lstr(5273) & ControlChars.NewLine
                        Update_TXTbox(TXT_Msg, msg)
                        If MyScratch IsNot Nothing Then
                            MyScratch.WriteMSG("    " & msg)
                        End If
                        If DeepCalculator.IgnoreCalcMessages = False Then
                            MsgBox(ex.ToString, , msg)
                        End If
                        ' A failure to read the left wall section skips the left-wall redesign and
                        ' its result copy. Right-wall processing still runs after E24.
                        GoTo E24
                    End Try
                    MyProjectInfo = DS.ProjectInfo
                    ' An exception inside the redesign is caught below and recorded as not
                    ' determined, so the result-copy step that follows takes its failure path.
                    DS.ReqWall_IsDetermined(0) = MOD_Walls.Redesign_Wall_WithSupports(DS.Staging(0).MyWall,
                                                                                      DS.Staging(0).S,
                                                                                      DS.Supports,
                                                                                      DEEP_REDtemp,
                                                                                      MyProjectInfo,
                                                                                      0,
                                                                                      DS,
                                                                                      CurrentSoilCodeIndex1,
                                                                                      DS.Staging(0).Wres,
                                                                                       NewWall,
                                                                                       P3,
                                                                                       -1)

                Catch ex As Exception
                    DS.ReqWall_IsDetermined(0) = False

                End Try
                Try
                    Try
                        If DS.ReqWall_IsDetermined(0) Then
                            MyNotDetermined = True
                            MOD_Walls.CopyWallSection(NewWall, DS.ReqWall(0), MyNotDetermined, True, True)
                        Else
                            msg = "Minimum structural required wall properties can not be determined for left wall." & ControlChars.NewLine
                            Update_TXTbox(TXT_Up, msg)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(msg)
                            Update_TXTbox(TXT_Msg, msg)
                        End If

                    Catch ex As Exception
                        ' The outer Catch can only be reached if this handler itself throws. It
                        ' reports with the same text.
                        msg = lstr(5310) & ControlChars.NewLine

                        Update_TXTbox(TXT_Msg, msg)
                        If MyScratch IsNot Nothing Then
                            MyScratch.WriteMSG("    " & msg)
                        End If
                        If DeepCalculator.IgnoreCalcMessages = False Then
                            MsgBox(ex.ToString, , msg)

                        End If


                    End Try
                Catch ex As Exception
                    msg = lstr(5310) & ControlChars.NewLine
                    Update_TXTbox(TXT_Msg, msg)
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    " & msg)
                    End If
                    If DeepCalculator.IgnoreCalcMessages = False Then
                        MsgBox(ex.ToString, , msg)

                    End If
                End Try
            End If
E24:
        End If
        ' Wall index 1 is processed only when right-wall use is on and GetNumberOfWalls() returns
        ' more than 0.
        If DS.UseRightWall And DS.GetNumberOfWalls() > 0 Then

            If DS.Auto_Redesign_Wall Then
                Calc_Message = "Auto redesign is performed for right wall" & ControlChars.NewLine
                Update_TXTbox(TXT_Up, Calc_Message)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    " & Calc_Message)
                End If
                ' As for the left wall, GetWallSection here is outside any Try in the
                ' auto-redesign branch.
                MYW = DS.GetWallSection(1, P3)
                MyNotDetermined = True
                MOD_Walls.CopyWallSection(MYW, NewWall, MyNotDetermined, True, True)

                Try
                    MyProjectInfo = DS.ProjectInfo
                    DS.ReqWall_IsDetermined(1) = MOD_Walls.Redesign_Wall_WithSupports(DS.Staging(1).MyWall,
                                                                                      DS.Staging(1).S,
                                                                                      DS.Supports,
                                                                                      DEEP_REDtemp,
                                                                                      MyProjectInfo,
                                                                                      1,
                                                                                      DS,
                                                                                      CurrentSoilCodeIndex1,
                                                                                      DS.Staging(1).Wres,
                                                                                      NewWall,
                                                                                           P3,
                                                                                           -1)
                Catch ex As Exception
                    DS.ReqWall_IsDetermined(1) = False

                End Try
                Try
                    If DS.ReqWall_IsDetermined(1) Then
                        MyNotDetermined = True
                        MOD_Walls.CopyWallSection(NewWall, DS.ReqWall(1), MyNotDetermined, True, True)
                    Else
                        msg = "Minimum structural required wall properties can not be determined for right wall." & ControlChars.NewLine
                        Update_TXTbox(TXT_Up, msg)
                        If MyScratch IsNot Nothing Then
                            MyScratch.WriteMSG("    " & msg)
                        End If
                        Update_TXTbox(TXT_Msg, msg)
                    End If

                Catch ex As Exception
                    msg = lstr(5274) & ControlChars.NewLine
                    Update_TXTbox(TXT_Msg, msg)
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    " & msg)
                    End If
                    If DeepCalculator.IgnoreCalcMessages = False Then
                        MsgBox(ex.ToString, , msg)

                    End If


                End Try
            Else
                If DS.Auto_Redesign_Wall = False Then

                    Try
                        Try
                            MYW = DS.GetWallSection(1, P3)
                            MyNotDetermined = True
                            MOD_Walls.CopyWallSection(MYW, NewWall, MyNotDetermined, True, True)
                        Catch ex As Exception
                            msg = lstr(5274) & ControlChars.NewLine
                            Update_TXTbox(TXT_Msg, msg)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & msg)
                            If DeepCalculator.IgnoreCalcMessages = False Then
                                MsgBox(ex.ToString, , msg)
                            End If
                            ' A failure to read the right wall section ends the sub, because E25
                            ' is its last statement.
                            GoTo E25

                        End Try
                        MyProjectInfo = DS.ProjectInfo
                        MyNumberOfSupports = DS.Supports.Count - 1
                        ' Uses the right wall's own staging, stages and results, with wall index
                        ' 1, but the same Supports list as the left wall.
                        DS.ReqWall_IsDetermined(1) = MOD_Walls.Redesign_Wall_WithSupports(DS.Staging(1).MyWall,
                                                                                          DS.Staging(1).S,
                                                                                          DS.Supports,
                                                                                          DEEP_REDtemp,
                                                                                          MyProjectInfo,
                                                                                          1,
                                                                                          DS,
                                                                                          CurrentSoilCodeIndex1,
                                                                                          DS.Staging(1).Wres,
                                                                                          NewWall,
                                                                                           P3,
                                                                                           -1)
                    Catch ex As Exception
                        DS.ReqWall_IsDetermined(1) = False

                    End Try
                    Try
                        Try
                            If DS.ReqWall_IsDetermined(1) Then
                                MyNotDetermined = True
                                MOD_Walls.CopyWallSection(NewWall, DS.ReqWall(1), MyNotDetermined, True, True)
                            Else
                                msg = "Minimum structural required Right wall properties can not be determined for right wall." & ControlChars.NewLine
                                Update_TXTbox(TXT_Up, msg)
                                If MyScratch IsNot Nothing Then
                                    MyScratch.WriteMSG("    " & msg)
                                End If
                                Update_TXTbox(TXT_Msg, msg)
                            End If

                        Catch ex As Exception
                            msg = lstr(5274) & ControlChars.NewLine
                            Update_TXTbox(TXT_Msg, msg)
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG("    " & msg)
                            End If
                            ' This message box and the one in the outer handler are shown even
                            ' when IgnoreCalcMessages is True, unlike the other handlers in this
                            ' sub.
                            MsgBox(ex.ToString, , msg)

                        End Try
                    Catch ex As Exception
                        msg = lstr(5274) & ControlChars.NewLine
                        Update_TXTbox(TXT_Msg, msg)
                        If MyScratch IsNot Nothing Then
                            MyScratch.WriteMSG("    " & msg)
                        End If
                        MsgBox(ex.ToString, , msg)

                    End Try
                End If
            End If

        End If
E25:

    End Sub

    ''' <summary>
    ''' Chooses how vertical soil stresses are computed for stage MyN of wall Windex. Without custom
    ''' lines and with no soil zones, one base routine uses MyB as given. With zones, separate left
    ''' and right borings are adjusted for zones at their own X positions before the left-side and
    ''' right-side routines run. In custom-line mode, a gravity wall with at least two layer lines
    ''' uses its own routine and returns. Otherwise, equivalent borings are generated from the
    ''' surface lines at the two X positions.
    ''' </summary>
    Sub Calculate_VerticalStresses_Soil(MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyB As MOD_BoringClass.Boring, ByRef MyST As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWater, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyWres As MOD_WallResults.WallResults, ByRef P3 As MOD_3D_Project.Project3D_Deep)



        If UseCustomLineMode = False Then
            If DS.SoilZones.Count = 0 Then
                ' The callee takes MyWres second and MyW near the end, in a different order from
                ' this sub's own parameters.
                Calculate_VerticalStresses_Soil_BASE(MyN, MyWres, MyB, MyST, MyGWT, MyU, MySoils, MyI, DS, Windex, UseCustomLineMode, tempUserCode, IncludeSlabsB, MyXML, MyW, P3)
            Else
                ' Zone adjustment works on copies, so MyB itself is left unchanged for other
                ' callers.
                Dim BL As New MOD_BoringClass.Boring(False, False)
                Dim BR As New MOD_BoringClass.Boring(False, False)
                MyB.CopyTo(BL, False, False)
                MyB.CopyTo(BR, False, False)
                ' The left boring is adjusted at the wall's X. The right boring is adjusted at the
                ' X of the stage's first SurfaceR point, so both sides see the zones that apply at
                ' their own position.
                MOD_SoilZone.SoilZone.AdjustBoringForZones(BL, MyN, MyW.X, MySoils, DS.SoilZones)
                MOD_SoilZone.SoilZone.AdjustBoringForZones(BR, MyN, MyST.SurfaceR(0).X, MySoils, DS.SoilZones)
                Calculate_VerticalStresses_SoilLeftSide(MyN, MyWres, BL, MyST, MyGWT, MyU, MySoils, MyI, DS, Windex, UseCustomLineMode, tempUserCode, IncludeSlabsB, MyXML, MyW, P3)
                Calculate_VerticalStresses_SoilRightSide(MyN, MyWres, BR, MyST, MyGWT, MyU, MySoils, MyI, DS, Windex, UseCustomLineMode, tempUserCode, IncludeSlabsB, MyXML, MyW, P3)

            End If
        Else
            If MyW.UseRT_Wall Then
                ' Count - 1 > 0 means at least two layer lines. With fewer, the gravity wall falls
                ' through to the general custom-line path below.
                If (DS.LayerLines.Count - 1 > 0) Then
                    MOD_RT_WALL.RT_Wall_RecalSVE_BaseCustomLine(DS.Staging(Windex).RT_Wal, MyWres, MySoils, MyN, MyST, DS, Windex, MyW, P3)
                    ' The gravity-wall routine replaces both side calculations, so nothing below
                    ' may run for this case.
                    Exit Sub
                End If
            End If


            Dim Bl As New MOD_BoringClass.Boring(False, False)
            Dim BR As New MOD_BoringClass.Boring(False, False)
            Dim MySL As New ModBorings.SurfaceLine
            ' In custom-line mode the borings are built from the surface lines at each X, not
            ' copied from MyB. This is why MyB is not used on this path.
            MySL.GenerateEquivalentBoringAtX(MyN, MyW.X, DS, Bl, MySoils, P3)
            MySL.GenerateEquivalentBoringAtX(MyN, MyST.SurfaceR(0).X, DS, BR, MySoils, P3)

            ' Zone adjustment runs after generation, so zone soils override the layers produced
            ' from the surface lines at the same X positions.
            MOD_SoilZone.SoilZone.AdjustBoringForZones(Bl, MyN, MyW.X, MySoils, DS.SoilZones)
            MOD_SoilZone.SoilZone.AdjustBoringForZones(BR, MyN, MyST.SurfaceR(0).X, MySoils, DS.SoilZones)
            Calculate_VerticalStresses_SoilLeftSide(MyN, MyWres, Bl, MyST, MyGWT, MyU, MySoils, MyI, DS, Windex, UseCustomLineMode, tempUserCode, IncludeSlabsB, MyXML, MyW, P3)
            Calculate_VerticalStresses_SoilRightSide(MyN, MyWres, BR, MyST, MyGWT, MyU, MySoils, MyI, DS, Windex, UseCustomLineMode, tempUserCode, IncludeSlabsB, MyXML, MyW, P3)
        End If

    End Sub

End Module
End Namespace
