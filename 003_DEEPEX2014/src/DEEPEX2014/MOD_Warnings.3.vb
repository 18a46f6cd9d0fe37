' Adds entries to the warning list W by testing a design section against standard warning
' templates in STW, each picked by a fixed index. A typical check works out a value, asks that
' template's CompareToValue whether it triggers, then calls AddFromStandardWarning to record it in
' W with the section index, wall index, stage and item index. Some checks then set ValueRec on
' W(W.Count - 1), so they rely on the new warning being the last item of W. Most checks run inside
' Try blocks that swallow exceptions, so a failed check just yields fewer warnings.
Namespace DEEPEX2014
Partial Module MOD_Warnings

    ''' <summary>
    ''' Loops over wall indices 0 through GetNumberOfWalls inclusive. The conventional and spring
    ''' blocks are independent, so if both flags are set each wall is checked against all four
    ''' templates (69 to 72).
    ''' </summary>
    Public Sub Warnings_MeshDensity_Nodes(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer)
        'Mesh Density nodes -------------------------------------------------------------------------------- NODES
        '-------------------------------------------------------------------------------------------------------------------------
        Dim i As Integer
        Dim CheckB As Boolean
        Dim CheckD As Double
        If DS.UseConventional Then
            For wi = 0 To DS.GetNumberOfWalls
                'Light mesh
                CheckD = DS.Staging(wi).MyWall.Nd
                ' Light (69) and fine (70) mesh are both tested against the same node count Nd.
                ' Each template's own CompareToValue decides which of them fires.
                i = 69
                CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, wi, -1, wi, " (Wall " & wi & ")", CheckD, " (Wall " & wi & ")")
                'Fine Mesh
                CheckD = DS.Staging(wi).MyWall.Nd
                i = 70
                CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, wi, -1, wi, " (Wall " & wi & ")", CheckD, " (Wall " & wi & ")")
            Next
        End If
        If DS.UseSprings Then
            For wi = 0 To DS.GetNumberOfWalls
                'Light mesh
                CheckD = Math.Round(DS.Staging(wi).MyWall.L / DS.PARATIE_Mesh, 0)
                i = 71
                CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, wi, -1, wi, " (Wall " & wi & ")", CheckD, " (Wall " & wi & ")")
                'Fine Mesh
                i = 72
                CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, wi, -1, wi, " (Wall " & wi & ")", CheckD, " (Wall " & wi & ")")
            Next
        End If
    End Sub


    ''' <summary>
    ''' Runs for each stage 0 through GetNumberOfStages, on the main wall and also on the right wall
    ''' when it is used. Where settlements are calculated, it adds warning 66 if Clough factors are
    ''' off. It adds warning 67 if no clay is found below the excavation while slope FS is not used
    ''' for Clough. One Try covers the whole stage loop, so an exception in any stage also skips all
    ''' later stages.
    ''' </summary>
    Public Sub Warnings_Settlement(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim i As Integer
        Dim k As Integer
        Dim kCheck As Integer
        Dim ITotal As Integer
        Dim df As Double
        Dim dbot As Double
        Dim dtop As Double
        Dim dc As Double
        Dim CheckObj As Object
        Dim ICurrent As Integer
        Dim m As MODsoils.Soil
        Dim MyC As New MOD_SoilCodes.General_SoilCode(0)
        Dim ex As Exception

        Try
            ITotal = DS.Supports.Count() - 1
        Catch ex
            ITotal = -1
        End Try

        ' The soil code passed to SoilAt_XYZ is a clone of the first user soil code with each
        ' listed factor set to 1, so the soil lookup uses unit factors.
        MyC.S(0) = MOD_SoilCodes.UserSoilCodes(0).S(0).Clone()
        MyC.S(0).F_ANCH_P = 1
        MyC.S(0).F_ANCH_T = 1
        MyC.S(0).F_C = 1
        MyC.S(0).F_EQ = 1
        MyC.S(0).F_Fr = 1
        MyC.S(0).F_LP = 1
        MyC.S(0).F_LV = 1
        MyC.S(0).F_Su = 1
        MyC.S(0).F_Wall = 1
        MyC.S(0).F_gDSTAB = 1
        MyC.S(0).F_gSTAB = 1
        MyC.S(0).F_RES = 1

        Try
            'STAGES SETTLEMENT WARNINGS
            For i = 0 To DS.GetNumberOfStages
                'MAIN WALL CHECKS (0)
                'Checking the influence depth if clouph factors used
                k = DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)
                ' dtop and dbot are the highest and lowest of three elevations: the last point of
                ' the left surface, the first point of the right surface, and the wall top.
                ' Example: left end Y = 0, right start Y = -10, top = 0 gives dtop = 0, dbot = -10
                ' and df = 10.
                dtop = Math.Max(DS.Staging(0).S(i).SurfaceL(k).Y, DS.Staging(0).S(i).SurfaceR(0).Y)
                dtop = Math.Max(dtop, DS.Staging(0).MyWall.Top)
                dbot = Math.Min(DS.Staging(0).S(i).SurfaceL(k).Y, DS.Staging(0).S(i).SurfaceR(0).Y)
                dbot = Math.Min(dbot, DS.Staging(0).MyWall.Top)
                df = dtop - dbot
                ' df is clamped at zero. When all three elevations match, df is 0 and the clay
                ' search below is skipped.
                df = Math.Max(df, 0.0)
                ' dc is the lowest elevation the clay search reaches: dbot minus 1.5 times the
                ' excavation depth (-25 in the example).
                dc = dbot - df * 1.5
                If DS.Staging(0).S(i).SETTL_Calc Then 'Checking only if SE is calculated
                    ' Warning 66 depends only on the Clough_Factors flag and is added even when df
                    ' is zero.
                    If Not DS.Staging(0).S(i).Clough_Factors Then CheckObj = "Clouph Factors for stage settlements not used" : ICurrent = 66 : STW(ICurrent).AddFromStandardWarning(W, STW(ICurrent), DS_Index, 0, i, i, " (1st wall)", CheckObj, "( 1st Wall)")
                    If df > 0.0 Then 'There are soil layers to check

                        ' dtop is reused here as the sampling step, 1.5 * df / 15, which is 1 in
                        ' the example.
                        dtop = 1.5 * df / 15 'Distance for check
                        kCheck = 0
                        Do
                            ' Samples the soil at the wall's X coordinate, stepping down from
                            ' dbot. In the example the elevations are -10, -11, ... down to -25.
                            m = ModMain.SoilAt_XYZ(i, DS.Staging(0).MyWall.X, dbot - dtop * kCheck, DS.Staging(0).S(i), MyB, DS.Staging(0).MyWall, P3.Soils, MyC, False, DS, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)
                            If m.SoilType = eSoilType.Clay Then Exit Do
                            kCheck += 1
                        Loop Until kCheck > 15
                        ' m holds the last soil sampled. So the warning fires only when none of
                        ' the 16 samples was clay and UseSlopeFSforClough is False.
                        If m.SoilType <> eSoilType.Clay And DS.UseSlopeFSforClough = False Then ICurrent = 67 : CheckObj = "Basal stability used for settlements but no clay layer can be found in influence depth." : STW(ICurrent).AddFromStandardWarning(W, STW(ICurrent), DS_Index, 0, i, i, "(1st wall)", CheckObj, "( 1st wall)")
                    End If
                End If

                'RIGHT WALL CHECKS (1)
                If DS.UseRightWall Then
                    'Checking the influence depth if clouph factors used
                    k = DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)
                    ' Same steps as for the main wall, but using Staging(1), with wall index 1 and
                    ' right-wall labels in the warnings.
                    dtop = Math.Max(DS.Staging(1).S(i).SurfaceL(k).Y, DS.Staging(1).S(i).SurfaceR(0).Y)
                    dtop = Math.Max(dtop, DS.Staging(1).MyWall.Top)
                    dbot = Math.Min(DS.Staging(1).S(i).SurfaceL(k).Y, DS.Staging(1).S(i).SurfaceR(0).Y)
                    dbot = Math.Min(dbot, DS.Staging(1).MyWall.Top)
                    df = dtop - dbot
                    df = Math.Max(df, 0.0)
                    dc = dbot - df * 1.5
                    If DS.Staging(1).S(i).SETTL_Calc Then 'Checking only if SE is calculated
                        If Not DS.Staging(1).S(i).Clough_Factors Then CheckObj = "Clouph Factors for stage settlements not used" : ICurrent = 66 : STW(ICurrent).AddFromStandardWarning(W, STW(ICurrent), DS_Index, 1, i, i, " (Right Wall)", CheckObj, " (Right Wall)")
                        If df > 0.0 Then 'There are soil layers to check
                            dtop = 1.5 * df / 15 'Distance for check
                            kCheck = 0
                            Do
                                m = ModMain.SoilAt_XYZ(i, DS.Staging(1).MyWall.X, dbot - dtop * kCheck, DS.Staging(1).S(i), MyB, DS.Staging(1).MyWall, P3.Soils, MyC, False, DS, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0.0)
                                If m.SoilType = eSoilType.Clay Then Exit Do
                                kCheck += 1
                            Loop Until kCheck > 15
                            If m.SoilType <> eSoilType.Clay And DS.UseSlopeFSforClough = False Then ICurrent = 67 : CheckObj = "Basal stability used for settlements but no clay layer can be found in influence depth." : STW(ICurrent).AddFromStandardWarning(W, STW(ICurrent), DS_Index, 1, i, i, "(Right wall)", CheckObj, " (Right Wall)")
                        End If
                    End If
                End If
            Next
        Catch ex

        End Try
    End Sub

    ''' <summary>
    ''' First decides whether the service checks apply, then runs the section check on each
    ''' single-ended tieback support. Stage is passed as -1, so the warnings are not tied to a
    ''' stage.
    ''' </summary>
    Public Sub Warnings_TiebackSections(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TB() As MOD_Tiebacks.Tieback, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer)

        'Tiebacks section check
        Dim i As Integer
        Dim QuickCheckB As Boolean = False
        ' True by default, which leaves the FSgeo and AllSTR checks on. It turns False as soon as
        ' any stage of the main wall uses a soil code or multiple codes.
        Dim NoOtherSectionCKs As Boolean = True

        Try
            For i = 0 To DS.GetNumberOfStages
                If DS.Staging(0).S(i).SoilCode_Use Or DS.Staging(0).S(i).UseMultipleCodes Then
                    NoOtherSectionCKs = False
                    Exit For
                End If
            Next

            For i = 0 To DS.Supports.Count - 1
                If DS.Supports(i).Type = eTypeSup.Fixed_or_Tieback Then
                    ' TB is indexed by the support's own Index, not by its position i in Supports.
                    ' Supports with a WallIndexEnd of zero or more are skipped.
                    If DS.Supports(i).WallIndexEnd < 0 Then Call Warnings_TiebackSection(TB(DS.Supports(i).Index), W, STW, DS_Index, DS.Supports(i).Index, DS.Supports(i).WallIndex, -1, NoOtherSectionCKs, DS.Supports(i).IsPermanent)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Always tests Dfix against templates 78 and 79. When CheckServiceAnalysisOptionsB is True, it
    ''' also tests FSgeo and AllSTR: against 80 and 82 for a temporary tieback, or 81 and 83 for a
    ''' permanent one. TB_Index becomes the warning's item index.
    ''' </summary>
    Public Sub Warnings_TiebackSection(ByRef TB As MOD_Tiebacks.Tieback, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef TB_Index As Integer, ByRef Windex As Integer, ByRef iST As Integer, ByRef CheckServiceAnalysisOptionsB As Boolean, ByRef IsPermanentB As Boolean)
        Dim CheckD As Double
        Dim CheckB As Boolean
        Dim i As Integer

        'Check large Dfix
        i = 78 : CheckD = TB.Dfix : CheckB = STW(i).CompareToValue(STW(i), CheckD)
        If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")

        'Check large strand displac
        i = 79 : CheckD = TB.Dfix : CheckB = STW(i).CompareToValue(STW(i), CheckD)
        If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")

        If CheckServiceAnalysisOptionsB Then
            If Not IsPermanentB Then
                'Temporary tieback
                i = 80 : CheckD = TB.FSgeo : CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")
                i = 82 : CheckD = TB.AllSTR : CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")

            Else
                'Permanent tieback
                i = 81 : CheckD = TB.FSgeo : CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")
                i = 83 : CheckD = TB.AllSTR : CheckB = STW(i).CompareToValue(STW(i), CheckD)
                If CheckB Then STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, iST, TB_Index, "", CheckD, "")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Warns when a support's free length is shorter than the minimum that MinLengthTiebackSupports
    ''' computes into Lf. Lf is indexed the same way as DS.Supports.
    ''' </summary>
    Public Sub Warnings_TiebackSupportsLfree(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef SL As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim Lf() As Double
        Dim i As Integer
        Dim itot As Integer
        Dim iWarn As Integer
        Dim str As String
        Dim CheckD As Double

        Try
            ' If this call throws, Lf is left unassigned. GetUpperBound below then throws too, and
            ' the second Try ends the method with no warnings.
            DS.MinLengthTiebackSupports(SL, MyB, Lf, DS.UseCustomLineMode, P3)
        Catch ex As Exception
        End Try
        Try
            itot = Lf.GetUpperBound(0)
            For i = 0 To itot
                ' Entries of zero or less in Lf mean there is no minimum for that support, so they
                ' are skipped.
                If Lf(i) > 0.0 Then
                    If DS.Supports(i).Lfree < Lf(i) Then
                        iWarn = 84
                        ' The check does not go through CompareToValue: it compares Lfree directly
                        ' with Lf(i). The reported value is Lfree rounded to 3 decimals, and the
                        ' label gives the support's elevation with the project length unit.
                        CheckD = Math.Round(DS.Supports(i).Lfree, 3)
                        str = ". Support at El. " & Math.Round(DS.Supports(i).Z, 3) & " " & P3.GeneralInfo.UnitL
                        STW(iWarn).AddFromStandardWarning(W, STW(iWarn), DS_Index, DS.Supports(i).WallIndex, -1, i, str, CheckD, str)
                        ' Stores the required minimum length as ValueRec on the warning just
                        ' added.
                        W(W.Count - 1).ValueRec = Lf(i)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For each single-ended tieback support, checks every stage where the support is active. If
    ''' the geotechnical capacity PultGEO is larger than the structural capacity PultSTR, it adds
    ''' warning 94, labelled with the elevation and stage, with ValueRec set to PultGEO.
    ''' </summary>
    Public Sub Warnings_TiebackSupportsLGEO_vs_STR(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim i As Integer
        Dim itot As Integer
        Dim iWarn As Integer
        Dim str As String
        Dim CheckD As Double
        Dim k As Integer
        Try
            itot = DS.Supports.Count - 1
            For i = 0 To itot
                If DS.Supports(i).Type = eTypeSup.Fixed_or_Tieback And DS.Supports(i).WallIndexEnd < 0 Then
                    ' IsActive, PultGEO and PultSTR are read with the same stage index k, so they
                    ' are expected to have matching lengths.
                    For k = 0 To DS.Supports(i).IsActive.GetUpperBound(0)
                        If DS.Supports(i).IsActive(k) Then
                            If DS.Supports(i).PultGEO(k) > DS.Supports(i).PultSTR(k) Then
                                iWarn = 94
                                CheckD = Math.Round(DS.Supports(i).PultGEO(k), 3)
                                str = ". Support at El. " & Math.Round(DS.Supports(i).Z, 3) & " " & MyI.UnitL & ", stage " & k
                                STW(iWarn).AddFromStandardWarning(W, STW(iWarn), DS_Index, DS.Supports(i).WallIndex, -1, i, str, CheckD, str)
                                W(W.Count - 1).ValueRec = DS.Supports(i).PultGEO(k)
                            End If
                        End If
                    Next
                End If
            Next i
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns at once unless the section is axisymmetric. The wall type chooses one of two
    ''' hoop-force checks on the main wall. Then each stage with an active base wall and a buckling
    ''' FS is checked for hoop buckling.
    ''' </summary>
    Public Sub Warnings_Axisymmetric(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim CheckD As Double
        Dim iWarn As Integer
        Dim str As String
        Dim i As Integer
        If DS.ShapeType <> eAxisType.Axisymmetric Then Exit Sub

        ' Relies on the order of the eWallType values: every type with a value up to Solder_Pile
        ' takes this branch.
        If DS.GetWallSection(0, P3).WallType <= eWallType.Solder_Pile Then
            CheckD = DS.Staging(0).Wres.RES.HoopMinAll
            ' Fires when the minimum hoop force over all results is negative, which the message
            ' treats as compression this wall type cannot carry. ValueRec of the new warning is
            ' set to advice text.
            If CheckD < 0 Then iWarn = 95 : str = "Wall type cannot resist axisymmetric compression (Sheet pile or soldier pile)" : STW(iWarn).AddFromStandardWarning(W, STW(iWarn), DS_Index, 0, -1, 0, str, CheckD, str) : W(W.Count - 1).ValueRec = "Change wall type, or inspect if tension is acceptable for base wall"
        Else
            ' Uses the maximum hoop force over all stages and warns with template 96 whenever it
            ' is positive.
            CheckD = DS.Staging(0).Wres.RES.HoopMaxALL 'hoop max max forces is enough, becaouse when a large hoop max comes up usually it comes up for all the stages 
            iWarn = 96
            If CheckD > 0 Then
                str = "Wall experiences axisymmetric hoop tension (may be acceptable). Please inspect." : STW(iWarn).AddFromStandardWarning(W, STW(iWarn), DS_Index, 0, -1, 0, str, CheckD, str) : W(W.Count - 1).ValueRec = "Change wall type, or inspect if compression is acceptable for base wall"
            End If
        End If

        For i = 0 To DS.GetNumberOfStages
            If DS.Staging(0).S(i).BaseWallIsActive Then
                If DS.Staging(0).S(i).HasFS_Buckling_Hoop Then
                    CheckD = DS.Staging(0).S(i).FS_BucklingHoop : iWarn = 97
                    ' The threshold is template 97's own ValueRec, compared directly rather than
                    ' through CompareToValue. The warning fires when the stage's buckling FS is
                    ' below it.
                    If STW(iWarn).ValueRec > CheckD Then
                        str = "Wall safety factor against axisymmetric buckling hoop is smaller than 6 (may be acceptable) on stage " & i & ". Please inspect."
                        ' The comparison uses the unrounded FS, while the reported value is
                        ' rounded to 3 decimals.
                        STW(iWarn).AddFromStandardWarning(W, STW(iWarn), DS_Index, 0, i, i, str, Math.Round(CheckD, 3), str) : W(W.Count - 1).ValueRec = "Change wall type, increase wall thickness. Please inspect."
                    End If
                End If
            End If
        Next

    End Sub
End Module
End Namespace
