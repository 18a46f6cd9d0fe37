' Sizes reinforcement for a retaining wall section, and places, classifies and draws its outline.
' Stem reinforcement is optimized from the moment and axial force at two critical result points,
' one per face. Toe and heel reinforcement is optimized from stage moments gathered over the
' calculated design sections whose walls use the same retaining wall section. Each result is
' written back through SetReinforcementSetFromReinforcementLayer into rebar sets addressed by
' indices that the section readers return. Point tests work on the closed outline held in R.x and
' R.y through its horizontal and vertical cuts, and drawing maps that same outline to screen
' pixels.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_RCsolver_Calculations

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Optimizes the stem reinforcement of R at two critical results: the left face from row iCritL
    ''' and load case nCritL, the right face from row iCritR and load case nCritR. Each face gets a
    ''' slab section read at its elevation, one load of absolute moment plus axial force, and the
    ''' structural factor of its load case. Optimized layers are stored in R and as clones in RSEC.
    ''' </summary>
    Public Function OptimizeReinforcementBasedOnPoint(ByRef MyWres As WallResults, ByRef DS As DesignSection, ByRef R As RT_Wall, ByRef MyWsec As Wall, ByRef iCritL As Integer, ByRef nCritL As Integer, ByRef iCritR As Integer, ByRef nCritR As Integer, MyR As DEEP_Redesign, ByRef P3 As Project3D_Deep, ByRef RSEC As RT_Wall)
        Dim SINGLE_LAYER As Boolean = False
        Dim RC As New ConcreteSection(0)
        Dim cStop As Integer
        Dim cSbot, iSbot, nSbot As Integer
        Dim Fc, Fs, EmodC, EmodS As Double
        Dim RC2 As ConcreteSection
        Dim LeftAdded As Boolean
        Dim RightAdded As Boolean
        Dim R1 As Beam_Check
        Dim R2 As Beam_Check
        Dim CalcCoeff As Boolean
        Dim MXnc() As MOD_Loads.BeamLoad
        Dim MXnc2() As MOD_Loads.BeamLoad
        Dim flexShear_FSstr() As Double
        Dim flexShear_FSstrR() As Double
        Dim bc As Double
        Dim MyRCsolver As RCsolver
        Dim LayExtString As String
        Dim optionLeft, optionRight As Boolean
        SlabResetReinforcementLayers(RC, 0, 0)
        Fc = P3.Concrete(R.ConcMatIndex).Fc
        Fs = P3.RebarSteel(R.ConcSteelIndex).Fb
        EmodC = P3.Concrete(R.ConcMatIndex).E
        EmodS = P3.Steel(0).E
        ' The left section is read 0.001 above its critical elevation and the right one exactly at
        ' it. The last two arguments return rebar-set indices, here cStop and cSbot, which later
        ' receive the left results.
        RT_Wall_GetSlabAtZ(R, MyWres.RES.EL(iCritL) + 0.001, RC, DS.ProjectInfo.UnitSystem, Fc, Fs, EmodC, EmodS, DS.ProjectInfo, cStop, cSbot)
        RC2 = New ConcreteSection(0)
        SlabResetReinforcementLayers(RC2, 0, 0)
        ' Here the set indices come back in iSbot and nSbot. Only nSbot is used afterwards, both
        ' to gate the right-side solve and as the set that receives its result.
        RT_Wall_GetSlabAtZ(R, MyWres.RES.EL(iCritR), RC2, DS.ProjectInfo.UnitSystem, Fc, Fs, EmodC, EmodS, DS.ProjectInfo, iSbot, nSbot)
        '--------------------------------------------------------------
        R1 = New Beam_Check
        R2 = New Beam_Check
        ReDim MXnc(0)
        ReDim MXnc2(0)
        '---------------------------------
        MXnc(0) = New MOD_Loads.BeamLoad
        MXnc2(0) = New MOD_Loads.BeamLoad
        '---------------------------------
        ReDim flexShear_FSstr(0)
        ReDim flexShear_FSstrR(0)
        bc = ConcreteCodes(DS.ConcCodeIndex).Fb
        ' Each side is checked with the structural factor of its own load case. The factor is
        ' passed as a one-element array to match the single load in MXnc or MXnc2.
        flexShear_FSstr(0) = DS.ReturnWallFS_STR(nCritL)
        flexShear_FSstrR(0) = DS.ReturnWallFS_STR(nCritR)
        ' Moments are taken as absolute values, so the Mx > 0 tests below skip a side only when
        ' its moment is exactly zero.
        MXnc(0).Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL))
        MXnc(0).P = MyWres.RES.P(iCritL, nCritL)
        MXnc2(0).Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR))
        MXnc2(0).P = MyWres.RES.P(iCritR, nCritR)
        '---------------------------------
        R1.Kx = 1
        R1.Ky = 1
        R1.CmX = 1
        R1.CmY = 1
        R1.Cb = 1
        R1.AnA = 90
        R1.AnB = 0
        R1.Lx = 1
        R1.Ly = 0
        R1.Lb = 0
        R1.IncludeWeight = False
        '---------------------------------
        Dim RS_left As New ConcreteSection(0)
        Dim RS_right As New ConcreteSection(0)
        ' Each side is optimised on its own copy of the section read for it, so RC and RC2
        ' themselves are not altered by the solver.
        RC.Copy(RS_left)
        RC2.Copy(RS_right)
        LeftAdded = False
        RightAdded = False
        '---------------------------------
        Dim DBmin, DBmax As Double
        MyRCsolver = New RCsolver
        ' A named minimum or maximum bar replaces the matching entry in DS.DEEP_RED with the
        ' Rebars entry of that name. An unnamed bound leaves its diameter at zero.
        If Not DS.DEEP_RED.WL_MinBar.Name Is Nothing Then
            DS.DEEP_RED.WL_MinBar = RebarFrom(Rebars, DS.DEEP_RED.WL_MinBar.Name)
            DBmin = DS.DEEP_RED.WL_MinBar.D
        End If
        If Not DS.DEEP_RED.WL_MaxBar.Name Is Nothing Then
            DS.DEEP_RED.WL_MaxBar = RebarFrom(Rebars, DS.DEEP_RED.WL_MaxBar.Name)
            DBmax = DS.DEEP_RED.WL_MaxBar.D
        End If
        ' With no maximum bar set, the largest diameter in Rebars becomes the upper bound; for
        ' example, bars of 10, 16 and 25 give 25.
        If DBmax = 0 Then
            For Each Rbrs In Rebars
                DBmax = Math.Max(DBmax, Rbrs.D)
            Next
        End If
        LayExtString = ""
        optionLeft = False
        optionRight = False
        '---------------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------------
        '       LEFT REINFORCEMENT
        '---------------------------------------------------------------------------------------
        If cStop >= 0 Then
            '--------------------------------------
            If MXnc(0).Mx > 0 Then
                ' Solved only when cStop is a valid set index (>= 0) and the left moment is
                ' nonzero; otherwise optionLeft stays False. The label carries the elevation
                ' rounded to three decimals.
                LayExtString = "Left side reinforcement at EL. " & Math.Round(MyWres.RES.EL(iCritL), 3)
                optionLeft = MyRCsolver.OptimizeConcreteSection(RS_left, False, ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex, SINGLE_LAYER, DS.ProjectInfo, 0, False, flexShear_FSstr, MXnc, DBmin, DBmax, P3.RebarSteel, P3.Concrete, LayExtString, DS.SizeStandard, False, False, 1, -1, -1, False)
            End If
        End If
        '---------------------------------------------------------------------------------------
        '       RIGHT REINFORCEMENT
        '---------------------------------------------------------------------------------------
        If nSbot >= 0 Then
            '---------------------------------------------------------------
            If MXnc2(0).Mx > 0 Then
                ' Solved only when nSbot is a valid set index and the right moment is nonzero;
                ' otherwise optionRight stays False.
                LayExtString = "Right side reinforcement at EL. " & Math.Round(MyWres.RES.EL(iCritR), 3)
                optionRight = MyRCsolver.OptimizeConcreteSection(RS_right, False, ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex, SINGLE_LAYER, DS.ProjectInfo, 0, False, flexShear_FSstrR, MXnc2, DBmin, DBmax, P3.RebarSteel, P3.Concrete, LayExtString, DS.SizeStandard, False, False, 1, -1, -1, False)
            End If
        End If
        '---------------------------------------------------------------------------------------
        '
        '---------------------------------------------------------------------------------------
        If optionLeft Then
            '--------------------------------------------------------------------------------------------------------
            R.SetReinforcementSetFromReinforcementLayer(cStop, RS_left.RStop(0), RS_left.Bf)
            ' The left solve supplies the top layer RStop(0) for set cStop, using the width Bf of
            ' the solved section.
            RSEC.RebarSets(cStop) = R.RebarSets(cStop).clone
            '---------------------------------------
            If Not optionRight Then
                ' When the right side was not optimized, the bottom layer RSbot(0) from the left
                ' solve is written to set cSbot, so that set still takes an updated layer.
                R.SetReinforcementSetFromReinforcementLayer(cSbot, RS_left.RSbot(0), RS_left.Bf)
                RSEC.RebarSets(cSbot) = R.RebarSets(cSbot).clone
            End If

        End If
        ' The right solve writes only its bottom layer, into set nSbot. Its success is also what
        ' suppresses the left bottom write above.
        If optionRight Then
            '--------------------------------------------------------------------------------------------------------
            R.SetReinforcementSetFromReinforcementLayer(nSbot, RS_right.RSbot(0), RS_right.Bf)
            RSEC.RebarSets(nSbot) = R.RebarSets(nSbot).clone
        End If
        Return CalcCoeff
    End Function

    ''' <summary>
    ''' Optimizes toe and heel slab reinforcement for wall iW in the parent of design section
    ''' dsIndex. It uses the largest stage moments from the calculated walls that share its
    ''' retaining wall section, and returns True when either solve succeeded. Results go both to the
    ''' staged wall and to P3.RT_WallSections(RTin).
    ''' </summary>
    Function OptimizeRTheelToeReinforcement(ByRef DS() As DesignSection, ByRef iW As Integer, ByRef dsIndex As Integer, ByRef P3 As Project3D_Deep)
        Dim iDS, idsP As Integer
        Dim MyList As New List(Of PairItemSelection)
        Dim RTin As Integer
        Dim MyCode As ConcreteCode
        Dim OnlyCalculate As Boolean
        OnlyCalculate = False
        idsP = GetMyDSparent(DS, dsIndex)
        RTin = DS(idsP).Staging(iW).MyWall.MyRT_WallIndex
        MyCode = ConcreteCodes(DS(idsP).ConcCodeIndex)
        Dim MyRT = P3.RT_WallSections(RTin)
        Dim FlipSign As Boolean
        Dim OptionToe, OptionHeel As Boolean
        Dim RC_toe As ConcreteSection
        Dim cStopToe, cSbotToe, nSbotToe As Integer
        Dim dTtoe, dHt As Double
        Dim RC_heel As ConcreteSection
        Dim cStopHeel, cSbotHeel As Integer
        '-------------------------------------------------------------------------------
        For iDS = 0 To DS.GetUpperBound(0)
            Dim Sel As Boolean
            Sel = False
            If iDS = idsP Then
                Sel = True
            Else
                If DS(iDS).LinkToDesignSection = True And DS(iDS).LinkIndex = idsP Then
                    Sel = True
                Else
                    For iwa As Integer = 0 To DS(iDS).GetNumberOfWalls
                        If DS(iDS).Staging(iwa).MyWall.UseRT_Wall = True Then
                            If DS(iDS).Staging(iwa).MyWall.MyRT_WallIndex = RTin Then
                                Sel = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
            If Sel = True Then
                If DS(iDS).IsCalculated = True Then
                    For iwa As Integer = 0 To DS(iDS).GetNumberOfWalls
                        If DS(iDS).Staging(iwa).MyWall.UseRT_Wall = True Then
                            If DS(iDS).Staging(iwa).MyWall.MyRT_WallIndex = RTin Then
                                MyList.Add(New PairItemSelection With {.Index1 = iDS, .Index2 = iwa})
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Running maxima start at zero, so only positive stage moments can raise them. Toe, heel
        ' and heel-without-base moments are scaled by each stage's structural factor, while the
        ' factored heel moment without base is taken as stored. For example, Mtoe 40 with a factor
        ' of 1.5 offers 60.
        Dim Mh, Mhnb, MhF, MhnF, Mto As Double
        Mh = 0
        Mhnb = 0
        MhF = 0
        MhnF = 0
        Mto = 0
        For Each itm In MyList
            With DS(itm.Index1)
                Dim iwA As Integer
                iwA = itm.Index2
                For [iS] = 0 To .GetNumberOfStages
                    ' Stages in which the base wall is not active contribute nothing to any
                    ' maximum.
                    If .Staging(iwA).S([iS]).BaseWallIsActive Then
                        Dim Fsx As Double
                        Fsx = .ReturnWallFS_STR([iS])
                        Mto = Math.Max(Mto, .Staging(iwA).RT_Wal.Mtoe([iS]) * Fsx)
                        Mh = Math.Max(Mh, .Staging(iwA).RT_Wal.Mheel([iS]) * Fsx)
                        Mhnb = Math.Max(Mhnb, .Staging(iwA).RT_Wal.MheelNoBase([iS]) * Fsx)
                        MhnF = Math.Max(MhnF, .Staging(iwA).RT_Wal.MheelFactoredNoBase([iS]))
                    End If
                Next
            End With
        Next

        '-------------------------------------------------------------------------------

        cStopToe = -1
        cSbotToe = -1
        nSbotToe = -1
        ' dTtoe is used as the minimum and dHt as the maximum bar diameter for both the toe and
        ' heel solves. With no maximum bar named, the largest diameter in Rebars is used.
        If Not DS(idsP).DEEP_RED.WL_MinBar.Name Is Nothing Then
            DS(idsP).DEEP_RED.WL_MinBar = RebarFrom(Rebars, DS(idsP).DEEP_RED.WL_MinBar.Name)
            dTtoe = DS(idsP).DEEP_RED.WL_MinBar.D
        End If
        If Not DS(idsP).DEEP_RED.WL_MaxBar.Name Is Nothing Then
            DS(idsP).DEEP_RED.WL_MaxBar = RebarFrom(Rebars, DS(idsP).DEEP_RED.WL_MaxBar.Name)
            dHt = DS(idsP).DEEP_RED.WL_MaxBar.D
        End If
        If dHt = 0 Then
            For Each Rbrs In Rebars
                dHt = Math.Max(dHt, Rbrs.D)
            Next
        End If


        RC_toe = New ConcreteSection(0)
        If MyRT.UseToe = True Then
            ' The toe load is the negated governing toe moment, negated back when the section
            ' reader sets FlipSign. Its factor array holds 1 because Mto already carries the
            ' structural factor.
            RC_toe = DS(idsP).Staging(iW).RT_Wal.ReturnToeSlabSection(DS(dsIndex).ProjectInfo, nSbotToe, P3, cStopToe, cSbotToe, FlipSign)
            Dim MXnc3(0) As MOD_Loads.BeamLoad
            MXnc3(0) = New MOD_Loads.BeamLoad
            MXnc3(0).Mx = -Mto
            If FlipSign Then MXnc3(0).Mx *= -1
            Dim FSvalue(0) As Double
            FSvalue(0) = 1
            Dim MyRCsolver = New RCsolver
            OptionToe = MyRCsolver.OptimizeConcreteSection(RC_toe, False, MyCode, DS(idsP).ConcCodeIndex, OnlyCalculate, P3.GeneralInfo, 1, False, FSvalue, MXnc3, dTtoe, dHt, P3.RebarSteel, P3.Concrete, "Toe reinforcement optimization ", DS(idsP).SizeStandard, False, False, 1, -1, -1, False)
            If OptionToe = True Then
                ' The toe's top and bottom layers go to sets cStopToe and cSbotToe, on both the
                ' staged wall and the project's retaining wall section.
                If RC_toe Is Nothing = False Then
                    DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cStopToe, RC_toe.RStop(0), RC_toe.Bf)
                    DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cSbotToe, RC_toe.RSbot(0), RC_toe.Bf)
                    P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cStopToe, RC_toe.RStop(0), RC_toe.Bf)
                    P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cSbotToe, RC_toe.RSbot(0), RC_toe.Bf)
                End If
            End If
        End If
        '----------------------------------------------------------------------------------------------------------------------------
        '   HEEL OPTIMIZE REINFORCEMENT
        cStopHeel = -1
        cSbotHeel = -1
        If MyRT.UseHeel = True Then
            ' The heel reader is given nSbotToe as left by the toe step, and fills cStopHeel and
            ' cSbotHeel.
            RC_heel = DS(idsP).Staging(iW).RT_Wal.ReturnHeelSlabSection(DS(dsIndex).ProjectInfo, nSbotToe, P3, cStopHeel, cSbotHeel, FlipSign)
            ' The heel is solved for two moments at once, -MhnF and -MhF, each with factor 1.
            ' FlipSign flips only the first.
            Dim Q1(1) As MOD_Loads.BeamLoad
            Q1(0) = New MOD_Loads.BeamLoad
            Q1(0).Mx = -MhnF
            Q1(1) = New MOD_Loads.BeamLoad
            Q1(1).Mx = -MhF
            If FlipSign = True Then
                Q1(0).Mx *= -1
            End If
            '-------------------------------------------
            Dim MyRCsolver As RCsolver
            MyRCsolver = New RCsolver
            OptionHeel = MyRCsolver.OptimizeConcreteSection(RC_heel, False, MyCode, DS(idsP).ConcCodeIndex, OnlyCalculate, P3.GeneralInfo, 1, False, {1, 1}, Q1, dTtoe, dHt, P3.RebarSteel, P3.Concrete, "Heel reinforcement optimization ", DS(idsP).SizeStandard, False, False, 1, -1, -1, False)
            '-----------------------------------------------------------------------------------------
            If OptionHeel = True Then
                If RC_heel Is Nothing = False Then
                    ' The heel top layer always goes to set cStopHeel, in both the project section
                    ' and the staged wall.
                    P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cStopHeel, RC_heel.RStop(0), RC_heel.Bf)
                    DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cStopHeel, RC_heel.RStop(0), RC_heel.Bf)
                    If OptionToe Then
                        ' When toe and heel share one bottom set, the heel layer replaces the
                        ' toe's only if its area Ast×N is larger. For example, 6 bars of 2.0 (area
                        ' 12) replace a toe's 5 bars of 2.0 (area 10), while equal areas keep the
                        ' toe layer. Different sets get the heel bottom unconditionally.
                        If cSbotHeel = cSbotToe Then
                            Dim fBas, fBasTC As Double
                            fBas = RC_toe.RSbot(0).R.Ast * RC_toe.RSbot(0).N
                            fBasTC = RC_heel.RSbot(0).R.Ast * RC_heel.RSbot(0).N
                            If fBasTC > fBas Then
                                P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                                DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                            End If
                        Else
                            P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                            DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                        End If
                    Else
                        P3.RT_WallSections(RTin).SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                        DS(idsP).Staging(iW).RT_Wal.SetReinforcementSetFromReinforcementLayer(cSbotHeel, RC_heel.RSbot(0), RC_heel.Bf)
                    End If
                End If
            End If

        End If
        ' True when either the toe or the heel solve succeeded.
        If OptionHeel = True Or OptionToe = True Then
            Return True
        Else
            Return False
        End If
    End Function


    ''------------------------------------------------------------------------------------------------
    'GLOBAL FUNCTIONS TO DETECT AND MANIPULATE RETAINING WALL OBJECTS MODELED USING X-Y COORDINATES
    ''------------------------------------------------------------------------------------------------
    Function Detect_RT_Wall(ByRef R As RT_Wall, X As Double, Y As Double) As Boolean
        Dim XL, XR As Double
        Dim FoundX As Boolean = False
        Dim Detected As Boolean = False
        FoundX = Find_RT_Xlimits_AtEL(R, Y, XL, XR)
        If FoundX = True Then
            If X >= XL And X <= XR Then
                Detected = True
            End If
        End If

        Return Detected
    End Function

    ''' <summary>
    ''' Classifies a point against the closed outline as an integer code. It is -1 when the point is
    ''' outside the horizontal cut at Y, or the positive value from Inter_ClosePath_ReEntrant when
    ''' that gives one. Otherwise it is 0 or a code chosen by exact equality against the cut limits,
    ''' the vertex bounding box and the horizontal segments. Because the tests are exact, a point
    ''' gets an edge code only when it coincides with a computed limit or a vertex.
    ''' </summary>
    Function Detect_RT_Wall_POS(ByRef R As RT_Wall, X As Double, Y As Double) As Integer
        Dim M, i, n As Integer
        Dim XL, XR, Yt, Yb As Double
        Dim FoundX As Boolean = False
        Dim FoundY As Boolean = False
        Dim pos As Integer = -1
        Dim xi As Double
        Dim yi As Double
        '------------
        Dim MyPATHYMIN, MyPATHYMAX, MyPATHXMIN, MyPATHXMAX As Double
        ' The bounding box of all outline vertices is used to recognise points at the extreme
        ' elevations or abscissas.
        MyPATHYMIN = R.y(0)
        MyPATHYMAX = R.y(0)
        MyPATHXMIN = R.x(0)
        MyPATHXMAX = R.x(0)
        '-------------
        For iX = 1 To R.x.GetUpperBound(0)
            yi = R.y(iX)
            MyPATHYMIN = Math.Min(MyPATHYMIN, yi)
            MyPATHYMAX = Math.Max(MyPATHYMAX, yi)
            '-----------------------------------
            xi = R.x(iX)
            MyPATHXMIN = Math.Min(MyPATHXMIN, xi)
            MyPATHXMAX = Math.Max(MyPATHXMAX, xi)
        Next
        '-----
        FoundX = Find_RT_Xlimits_AtEL(R, Y, XL, XR)
        If FoundX = True Then
            If X >= XL And X <= XR Then


                'Only if the point is inside the figure we proceed with the following



                Try
                    ' Any exception from the re-entrant test is ignored, and classification
                    ' continues with the limit checks.
                    M = Inter_ClosePath_ReEntrant(R.x, R.y, X, Y)
                    If M > 0 Then
                        pos = M
                        Detect_RT_Wall_POS = pos
                        Exit Function
                    End If
                Catch ex As Exception

                End Try
                ' If no vertical cut is found at X, pos stays -1 even though the horizontal test
                ' passed.
                FoundY = Find_RT_Ylimits_AtX(R, X, Yt, Yb)
                If FoundY = True Then
                    pos = 0
                    ' On the top limit Yt the code starts at 1. It returns 2 at XR when Yt is also
                    ' the highest vertex elevation.
                    If Y = Yt Then
                        pos = 1
                        If Y = MyPATHYMAX And X = XR Then
                            pos = 2
                            Detect_RT_Wall_POS = pos
                            Exit Function
                        End If
                        ' At the rightmost abscissa, the last matching vertex found scanning
                        ' backwards decides. It gives 2 when the previous vertex has the same y, 3
                        ' otherwise, and 2 if no vertex matches.
                        If Y = Yt And X = MyPATHXMAX Then
                            For n = R.x.GetUpperBound(0) To 1 Step -1
                                If X = R.x(n) And Y = R.y(n) Then
                                    If R.y(n) = R.y(n - 1) Then
                                        pos = 2
                                        Detect_RT_Wall_POS = pos
                                        Exit Function
                                    Else
                                        pos = 3
                                        Detect_RT_Wall_POS = pos
                                        Exit Function
                                    End If
                                End If
                            Next
                            pos = 2
                            Detect_RT_Wall_POS = pos
                            Exit Function
                        End If
                        ' At the leftmost abscissa, vertex 1 gives 8 when vertex 2 shares its y
                        ' and 7 otherwise, and any other point there gives 8. Reading R.y(2) needs
                        ' at least three vertices.
                        If Y = Yt And X = MyPATHXMIN Then
                            If X = R.x(1) And Y = R.y(1) Then
                                If R.y(2) = R.y(1) Then
                                    pos = 8
                                Else
                                    pos = 7
                                End If

                            Else
                                pos = 8

                            End If
                            Detect_RT_Wall_POS = pos
                            Exit Function
                        End If
                        If Y = MyPATHYMAX And X = XL Then
                            pos = 8
                            Detect_RT_Wall_POS = pos
                            Exit Function
                        End If
                        ' At XL the code becomes 7 and checking goes on; at XR it returns 3;
                        ' elsewhere it stays 1.
                        Select Case X
                            Case XL
                                pos = 7
                            Case XR
                                pos = 3
                                Detect_RT_Wall_POS = pos
                                Exit Function
                        End Select
                    End If
                    ' On the bottom limit Yb the code is 5, changed to 4 at XR and 6 at XL. The
                    ' extra comparisons with the lowest elevation lead to the same values.
                    If Y = Yb Then
                        pos = 5
                        If X = XR And Y = MyPATHYMIN Then
                            pos = 4
                        Else
                            If X = XL And Y = MyPATHYMIN Then
                                pos = 6
                            Else
                                If X = XL Then
                                    pos = 6
                                ElseIf X = XR Then
                                    pos = 4
                                End If
                            End If
                        End If
                    Else
                        ' Off the top and bottom limits, XL gives 7 and XR gives 3. Any other
                        ' point is checked against the horizontal segments lying at Y.
                        If X = XL Then
                            pos = 7
                        Else
                            If X = XR Then
                                pos = 3
                            Else
                                '------------
                                For i = 0 To R.x.GetUpperBound(0) - 1
                                    If R.y(i) = R.y(i + 1) Then
                                        If R.y(i) = Y Then
                                            ' A point strictly inside a left-to-right horizontal
                                            ' segment returns 1, and one on the segment's end
                                            ' vertex at x(0)+Xh returns 12. Strictly inside a
                                            ' right-to-left segment it sets 5 and keeps scanning,
                                            ' so a later segment can still return 1 or 12.
                                            If R.x(i) < X And X < R.x(i + 1) Then
                                                pos = 1
                                                Detect_RT_Wall_POS = pos
                                                Exit Function
                                            Else
                                                If X = R.x(i + 1) And X = R.x(0) + R.Xh Then
                                                    pos = 12

                                                    Detect_RT_Wall_POS = pos
                                                    Exit Function
                                                Else
                                                    If R.x(i) > X And X > R.x(i + 1) Then
                                                        pos = 5
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return pos

    End Function

    ''' <summary>
    ''' Delegates to Inter_ClosedPath_Y, which returns the outline's extent at elevation EL through
    ''' XL and XR along with whether a cut was found.
    ''' </summary>
    Function Find_RT_Xlimits_AtEL(ByRef R As RT_Wall, ByRef EL As Double, ByRef XL As Double, ByRef XR As Double) As Boolean
        Dim Detected As Boolean = False
        Detected = Inter_ClosedPath_Y(R.x, R.y, XL, XR, EL)
        Return Detected
    End Function
    ''' <summary>
    ''' Delegates to Inter_ClosedPath_X, which returns the outline's top and bottom at abscissa X
    ''' through YT and YB.
    ''' </summary>
    Function Find_RT_Ylimits_AtX(ByRef R As RT_Wall, ByRef X As Double, ByRef YT As Double, ByRef YB As Double) As Boolean
        Dim Detected As Boolean = False
        Detected = Inter_ClosedPath_X(R.x, R.y, YT, YB, X)
        Find_RT_Ylimits_AtX = Detected
    End Function
    ''' <summary>
    ''' Draws retaining wall R into g: the outline first, then type 14 blocks, side-view piles,
    ''' optional dimensions, rebars, infill zones and drainage galleries. World coordinates map to
    ''' pixels as Xo + (x - Xmin)·ScaleX and Yo + (Ymax - y)·ScaleY, so larger y is higher on
    ''' screen. For example, Ymax 10, y 4, ScaleY 20 and Yo 5 give pixel row 125.
    ''' </summary>
    Sub Draw_RetainingWall(ByRef g As Graphics, ByRef MyG As GraphSetting, Xo As Double, Yo As Double, R As RT_Wall, ByRef ShowRebB As Boolean, MyU As Integer, ByRef MyI As ProjectInformation, ByRef IsActiveB As Boolean, ByRef OptionShowDim As Boolean, ByRef yMIN As Double, ByRef yMAX As Double, ByRef Soils As List(Of Soil), ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), Optional MyN As Integer = 0, Optional DS As DesignSection = Nothing, Optional Windex As Integer = 0, Optional xWallUser As Double = 0)
        Dim i As Integer
        Dim j As Integer
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer
        Dim RI As Integer
        Dim P1 As New Pen(Color.Black)
        P1.Width = 1

        'Font configuration
        Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
        Dim mybrush As New SolidBrush(Color.LightGray)
        '----------
        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim Ground As New Drawing2D.GraphicsPath
        Ground.StartFigure()
        '----------------------
        RI = R.x.GetUpperBound(0)
        Dim Gps(RI) As Point
        ' Each vertex is rounded to whole pixels by CInt. It is joined to the previous vertex both
        ' by a drawn line and by a segment of the Ground path.
        Y2 = CInt(Yo + (MyG.Ymax - R.y(0)) * ScaleY)
        X2 = CInt(Xo + (R.x(0) - MyG.Xmin) * ScaleX)
        Gps(0).X = X2
        Gps(0).Y = Y2
        For i = 1 To RI
            Y1 = CInt(Yo + (MyG.Ymax - R.y(i)) * ScaleY)
            X1 = CInt(Xo + (R.x(i) - MyG.Xmin) * ScaleX)
            Gps(i).X = X1
            Gps(i).Y = Y1
            g.DrawLine(P1, X2, Y2, X1, Y1)
            Ground.AddLine(X2, Y2, X1, Y1)
            X2 = X1
            Y2 = Y1
        Next
        'Close the path
        Y1 = CInt(Yo + (MyG.Ymax - R.y(0)) * ScaleY)
        X1 = CInt(Xo + (R.x(0) - MyG.Xmin) * ScaleX)
        g.DrawLine(P1, X2, Y2, X1, Y1)
        Ground.AddLine(X2, Y2, X1, Y1)
        If IsActiveB = True Then g.FillPath(mybrush, Ground)
        ' For an inactive wall the pen changes only after the fill step, so the DrawPath below
        ' outlines the wall dashed in dark gray.
        If IsActiveB = False Then
            P1.DashStyle = Drawing2D.DashStyle.Dash
            P1.Color = Color.DarkGray
        End If
        'Shading Segments in case of Segmental MSE wall
        If R.Type = 14 And IsActiveB = True Then
            Dim P2 As New Pen(Color.DarkGray)
            '-----------
            P2.DashStyle = Drawing2D.DashStyle.Dash

            '-----------
            For Each BB In R.Blocks
                BB.Draw(g, P2, Xo, Yo, MyG)
            Next
            P2.Dispose()
        End If
        '---------------
        'End Shading
        g.DrawPath(P1, Ground)
        '-------------------------------------
        j = 0
        R.DrawSideViewPiles(g, MyG, 0, Xo, Yo, MyI, NonHelicalSections, HelicalAnchors, False, ShowTransparentLevel, MyFontSmall, j, yMIN, yMAX)
        If OptionShowDim = True Then RT_Wall_DrawDimensions(g, MyFont, MyG, R, Xo, Yo, MyI, MyFont)


        '--------------
        ' Show Rebars if requested
        '--------------
        If ShowRebB = True And IsActiveB = True Then
            If Not R.RL Is Nothing Then
                ' Set i is drawn along the outline edge from vertex i to vertex i+1, wrapping to
                ' vertex 0 when i equals the upper bound of R.RL. Its cover R.REB_C(i) is passed
                ' once as is and twice negated.
                RI = R.RL.GetUpperBound(0)
                If Not R.RebarSets Is Nothing Then
                    For i = 0 To R.RebarSets.Count - 1
                        If R.REB_Use(i) = True Then
                            j = i + 1
                            If i = RI Then j = 0
                            Draw_Reinforcement(g, MyG, R.REB(i), R.x(i), R.x(j), R.y(i), R.y(j), R.REB_C(i), -R.REB_C(i), -R.REB_C(i), Xo, Yo, MyU, MyI)
                            ' Errors while drawing the normal reinforcement are swallowed, so the
                            ' remaining sets still draw.
                            Try
                                If Not R.REB_ShrX Is Nothing Then
                                    Draw_ReinforcementNormal(g, R.REB_ShrX(i), MyG, R.REB_Shrink, Xo, Yo, MyU)
                                End If
                            Catch EX As System.Exception

                            End Try
                        End If
                    Next
                End If
            End If
        End If
        '-------------------------------------
        If R.GeneralType = 3 Then
            If R.InfillZones.Count > 0 Then

                Dim WXX As Double = 0
                If Windex >= 0 And DS Is Nothing = False Then WXX = DS.Staging(Windex).MyWall.x
                If DS Is Nothing = False And Windex >= 0 Then
                    If DS.Staging(Windex).S(MyN).BaseWallIsActive = True Then
                        Draw_RetainingWallInfillZones(g, MyG, Xo, Yo, R, OptionShowDim, yMIN, yMAX, MyN, WXX, Soils, DS, Windex)
                    End If
                Else
                    WXX = xWallUser
                    Draw_RetainingWallInfillZones(g, MyG, Xo, Yo, R, OptionShowDim, yMIN, yMAX, MyN, WXX, Soils, DS, Windex)
                End If

            End If

        End If
        ' Galleries are offset by the staged wall abscissa when a design section and a
        ' non-negative wall index are given, and by zero otherwise.
        If R.Galleries.Count > 0 Then
            Dim WXX As Double = 0
            If Windex >= 0 And Not DS Is Nothing Then WXX = DS.Staging(Windex).MyWall.x
            Draw_RetainingDrainageGalleries(g, MyG, Xo, Yo, R, WXX)
        End If
        Ground.Dispose()
        mybrush.Dispose()
        MyFont.Dispose()
        P1.Dispose()
    End Sub

End Module
End Namespace
