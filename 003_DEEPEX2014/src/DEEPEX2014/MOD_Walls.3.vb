' Builds the axial (vertical) load profile along a wall for one stage, then recomputes the wall's
' moment capacity with that axial load. Calc_AxialWallLoadBase fills an axial array node by node
' in a fixed order: Calc_AxialWallLoadSupports adds the vertical components of support forces, and
' Calc_DeadWeightWallToAxial adds the cumulative self weight of the base wall and of any active
' extra wall elements through Calc_DeadWeightWallToAxialBase. The array is then copied into column
' MyN of the stage results before the surcharge and line load routines run. Update_WallCapacity_M
' takes an axial array, or reads column MyN of the beam results when none is given, and picks a
' capacity routine by wall type. Where the matching design code is not a service code, it then
' divides the capacity by the structural factor. Arrays are indexed by result node from 0 to Nd,
' and the dead weight routine treats EL(j-1) - EL(j) as the length of segment j, so elevations are
' expected to fall as the index rises.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Walls

#Region "FINITE ELEMENTS HISTORY MEMBERS NUMBERING"


#End Region

    '#######################################################
    '#######################################################
    '############## WALL AXIAL LOADS #######################
    '#######################################################
    '#######################################################

    Public Sub Calc_AxialWallLoadBase(ByVal MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyP() As Double, ByRef UseWallAxialB As Boolean, _
                           ByRef WSEC() As Wall, ByRef MSTL() As StructuralMaterial, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef P3 As Project3D_Deep)

        ' The support and dead weight steps share this Try, so an exception in either skips the
        ' copy into the results for this stage but still lets the surcharge and line load steps
        ' below run. A missing MyP is created with the same length as the first dimension of
        ' RES.P, so every result node has a slot.
        Try
            '============================================================================
            'Wall Weight is Accounted since it is only Dead Load Permanent Load In this way
            'Accidental Loading Brings a temporary increase in Wall Axial Load
            If MyP Is Nothing Then ReDim MyP(DS.Staging(Windex).Wres.RES.P.GetUpperBound(0))

            '==============================================================================
            Call Calc_AxialWallLoadSupports(MyN, DS.Staging(Windex).Wres, MyP, DS.Supports, Windex, P3)
            '==============================================================================

            If DS.Staging(Windex).S(MyN).IncludeWallWeight Then
                ' Self weight is added only when the stage flag asks for it, and only after the
                ' support forces, so both feed into the same MyP before the copy.
                Call Calc_DeadWeightWallToAxial(MyN, DS, WSEC, Windex, MyP, MSTL, MCONC, MREB, P3)
            End If

            ' MyP is the working sum; RES.P keeps one column per stage, and column MyN is
            ' overwritten with it here for nodes 0 to Nd.
            Dim i As Integer
            For i = 0 To DS.Staging(Windex).MyWall.Nd Step 1
                DS.Staging(Windex).Wres.RES.P(i, MyN) = MyP(i)
            Next
        Catch ex As Exception

        End Try

        'PERMANENT LOAD DUE TO Axial VERTICAL SURCHARGE RESULTS

        Try
            ' The surcharge and line load routines are given the stage results object, not MyP,
            ' and they run after the copy. Each has its own Try so that a failure in one does not
            ' stop the other.
            Call PAXIAL_VerticalSurcharge(DS.Surcharges, MyN, DS.Staging(Windex).Wres, Windex)
        Catch ex As Exception
            'ERROR
        End Try

        '---------------------------------------------------
        'AXIAL VERTICAL LINE LOAD ANALYSIS
        Try
            Call PAXIAL_VerticalLineLoads(DS.LineLoads, DS.Staging(Windex).Wres, Windex, MyN)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds to P(i) the vertical share of every support that is active at stage MyN, is attached to
    ''' this wall, and lies at or above node i, so a support loads all nodes from its elevation
    ''' downward. The force is scaled by MyW.S / MySP(j).S to turn a per-support force into a force
    ''' per wall spacing. Example: Angle = 30, Fx = 100, wall S = 2, support S = 4 gives 100 *
    ''' sin(30°) = 50, then 50 * 2 / 4 = 25 added at each node with EL &lt;= Z.
    ''' </summary>
    Public Sub Calc_AxialWallLoadSupports(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef P() As Double, ByRef MySP As List(Of Support), ByRef Windex As Integer, ByRef P3 As Project3D_Deep)
        '================================================
        If MySP Is Nothing = True Then 'Nessun Supporto Passivo Intallato
            ' With no support list, P is left exactly as passed in.
            Exit Sub
        End If

        If MySP.Count = 0 Then Exit Sub

        '------------------------------------------
        Dim i As Integer
        Dim j As Integer
        ' N is the last support index; it is -1 only for an empty list, which the check above
        ' already handles.
        Dim N As Integer = MySP.Count - 1

        ' The outer loop runs over nodes and the inner loop over supports, so each node gathers
        ' contributions from all qualifying supports.
        For i = 0 To MyW.Nd Step 1

            '-------------------------------
            'LOOP ACROSS SUPPORTS
            For j = 0 To N Step 1
                ' IsActive is read per stage, so a support installed later or removed earlier adds
                ' nothing at stage MyN.
                If MySP(j).IsActive(MyN) Then

                    'CHECK IF WALL IS ACTIVE AT THAT STAGE
                    If Windex = MySP(j).WallIndex Or Windex = MySP(j).WallIndexEnd Then

                        '----------------------------------------------------------
                        'It is Active Here!!       
                        If MyW.RES.EL(i) <= MySP(j).Z Then
                            ' A support belongs to this wall if either its start or its end wall
                            ' index matches, so a strut between two walls loads both of them.
                            Dim Fsupport As Double
                            Dim Rad As Double
                            ' Anchors and action planes add their vertical component and passive
                            ' supports subtract it; drop bars and maximum axial load supports
                            ' leave P unchanged.
                            Select Case MySP(j).Type
                                ' The angle is stored in degrees and turned into radians for
                                ' Math.Sin; a horizontal support (0°) gives no vertical force.
                                Case SupportType.ActionPlane
                                    Rad = MySP(j).Angle * Math.PI / 180
                                    'Support Vertical Load
                                    Fsupport = MySP(j).Fx(MyN) * Math.Sin(Rad)

                                    'VERICAL REACTION AMPLIFIED TO THE WALL SPACE
                                    '----------------------------------
                                    P(i) += Fsupport * MyW.S / MySP(j).S 'SUPPORTS ARE LOADING FORCES SO VERITCAL LOAD IS POSITIVE

                                Case SupportType.DropBar
                                    'Do nothing!

                                Case SupportType.Passive
                                    ' This uses the same vertical component as the anchor case but
                                    ' with the opposite sign, so a passive support lowers the
                                    ' axial load at every node below it.
                                    Rad = MySP(j).Angle * Math.PI / 180
                                    'Support Vertical Load
                                    Fsupport = MySP(j).Fx(MyN) * Math.Sin(Rad)

                                    'VERICAL REACTION AMPLIFIED TO THE WALL SPACE
                                    '----------------------------------
                                    P(i) -= Fsupport * MyW.S / MySP(j).S

                                Case SupportType.RigidConstraint

                                    ' The vertical reaction of a rigid constraint comes from the
                                    ' slab calculation, with both factors set to 1.0 and project
                                    ' information taken from the first design section, rather than
                                    ' from Fx and the angle.
                                    Dim MyRigR As Double = SlabSupportVerticalReaction(MySP(j), MyN, 1.0, 1.0, P3.DesignSections(0).ProjectInfo, P3.Slabs, P3.Concrete)
                                    '----------------------------------
                                    'VERICAL REACTION AMPLIFIED TO THE WALL SPACE
                                    Fsupport = MyRigR

                                    '----------------------------------
                                    'VERICAL REACTION AMPLIFIED TO THE WALL SPACE
                                    P(i) += Fsupport * MyW.S / MySP(j).S 'SUPPORTS ARE LOADING FORCES SO VERITCAL LOAD IS POSITIVE

                                ' Explicitly does nothing, so such supports add no axial load
                                ' here.
                                Case SupportType.MaxAxialLoad

                                Case SupportType.Anchor
                                    ' Because Fx(MyN) is multiplied by the sine of the
                                    ' inclination, a downward-inclined anchor with positive Fx
                                    ' increases the axial load below its head.
                                    Rad = MySP(j).Angle * Math.PI / 180
                                    'Support Vertical Load
                                    Fsupport = MySP(j).Fx(MyN) * Math.Sin(Rad)

                                    'VERICAL REACTION AMPLIFIED TO THE WALL SPACE
                                    '----------------------------------
                                    P(i) += Fsupport * MyW.S / MySP(j).S 'SUPPORTS ARE LOADING FORCES SO VERITCAL LOAD IS POSITIVE

                            End Select

                        End If

                    End If

                End If
            Next j

        Next i

    End Sub

    ''' <summary>
    ''' Adds the self weight of the base wall and of each wall element to P for stage MyN. Each part
    ''' runs from its top to its bottom elevation, turned into result node indices, so the weight
    ''' builds up downward from the top of that part.
    ''' </summary>
    Public Sub Calc_DeadWeightWallToAxial(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef WSEC() As Wall, _
                                          ByRef Windex As Integer, ByRef P() As Double, ByRef MSTL() As StructuralMaterial, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef P3 As Project3D_Deep)

        '=============================================================
        'Consider Just the Wall Dead Weight on the additional Length D0
        '===============================================================
        Dim SupI As Integer 'Elevation Index of the Wall Segment Corresponding to D0 height
        Dim BI As Integer 'Wall Base Index
        Dim SpaceH As Double

        '=======================================================================================================
        'CHECK WALL ACTIVITY - AND CALCULATE WALL AXIAL LOAD DOWN TO FORMATION LEVEL OR REDUCIBLE BOLLARD LEVEL
        '=======================================================================================================
        If DS.BaseWallIsActive(Windex, MyN) = True Then

            ' SupI is the node nearest the wall top and BI the node nearest the wall toe (top
            ' minus length). Calc_DeadWeightWallToAxialBase starts adding weight from the node
            ' after SupI.
            SupI = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, DS.Staging(Windex).MyWall.Top)
            BI = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L)

            ' The section comes from GetWallSection for this wall index, and the wall spacing
            ' MyWall.S scales the weight per unit length into weight per spacing.
            Call Calc_DeadWeightWallToAxialBase(MyN, SupI, BI, DS.GetWallSection(Windex, P3), P, DS.ProjectInfo, MSTL, MCONC, MREB, DS.Staging(Windex).MyWall.S, DS.Staging(Windex).Wres, P3.Timber)

        End If

        '=============================================================================
        'NOW AXIAL LOAD ON ADDITIONAL RETAINING WALL ELEMENTS IS ADDED TO THE TOTAL AXIAL LOAD 
        'Includes:
        '   SINGLE SHEET PILE SECTION
        '   COMBINED PILE SECTIONS
        '   SECONDARY PILES TO RETAINING WALL SECTIONS
        '=============================================================================
        If DS.WallElements.Count <> 0 Then
            ' These are extra elements on the same result grid, such as single or combined sheet
            ' piles or secondary piles. Each one adds its own weight between its own top and
            ' bottom elevations.
            Dim k As Integer
            For k = 0 To DS.WallElements.Count - 1 Step 1

                ' Both checks must pass: the element must be active at this stage and attached to
                ' the wall being processed.
                If DS.WallElements(k).IsActive(MyN) = True Then
                    If DS.WallElements(k).WallIndex = Windex Then

                        SupI = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, DS.WallElements(k).Top)
                        BI = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, DS.WallElements(k).Bottom)

                        ' The element's section is looked up in WSEC through its per-stage
                        ' WallProperty index, so an element can change section between stages. Its
                        ' weight still uses the spacing of the base wall.
                        Call Calc_DeadWeightWallToAxialBase(MyN, SupI, BI, WSEC(DS.WallElements(k).WallProperty(MyN)), _
                                                P, DS.ProjectInfo, MSTL, MCONC, MREB, DS.Staging(Windex).MyWall.S, DS.Staging(Windex).Wres, P3.Timber)

                    End If
                End If

            Next k
        End If

    End Sub

    ''' <summary>
    ''' Adds the self weight of a wall part to P, building it up downward from node i1 + 1 to node
    ''' i2 and never going past the last slot of P. Segment j spans nodes j-1 to j, and its weight A
    ''' * (EL(j-1) - EL(j)) is added to P at node j and every node below it. Example: i1 = 2, i2 =
    ''' 5, elevations 10, 9, 8, 7, 6, 5 and A = 3 give segments of weight 3 each, so P(3) += 3, P(4)
    ''' += 6 and P(5) += 9.
    ''' </summary>
    Public Sub Calc_DeadWeightWallToAxialBase(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As Wall, ByRef P() As Double, ByRef MyI As ProjectInformation, ByRef MSTL() As StructuralMaterial, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef SpaceH As Double, ByRef MyWres As WallResults, ByRef MTIMB() As StructuralMaterial)

        'Gittad Already Considers Earht Supportsv Weight Calculated in "CalcLa_ETA"
        '================================================================================
        Dim j As Integer
        Dim k As Integer
        Dim A As Double
        Dim MyLa As Double
        Dim Gitt As Double

        ' If there is at most one node left under the part's top, nothing is added and P is left
        ' unchanged.
        If i1 + 1 >= P.GetUpperBound(0) Then
            Exit Sub 'NO WALL ELEMENT UNDER VERTICAL TEMPORARY
        End If

        'FULL WALL WEIGHT PER UNIT LENGTH
        A = Calculate_WallLinearWeight(MyW, MyI, MSTL, MCONC, MREB, MTIMB) * SpaceH '!! per metro lineare di muro !!'tengo conto sia dei materiali (se dovesse esser diversi) e sia delle sezioni in acciaio del muro che vengono considerate di 

        ' Clamping to the upper bound of P keeps an i2 below the array end from indexing past P.
        ' If i2 is less than i1 + 1 the loop does not run.
        For j = i1 + 1 To Math.Min(i2, P.GetUpperBound(0))

            ' MyLa is the weight of one segment: weight per length times the fall in elevation
            ' between the two nodes.
            MyLa = A * (MyWres.RES.EL(j - 1) - MyWres.RES.EL(j)) 'MYL

            '=================================================
            'Update Axial
            For k = j To Math.Min(i2, P.GetUpperBound(0))
                ' Adding each segment weight to all deeper nodes is a running sum written out
                ' directly; the cost is quadratic in the number of nodes covered.
                P(k) += MyLa
            Next k

        Next j

    End Sub

    ''' <summary>
    ''' Updates the Wall Capacity with the Delta Value. Used in Water Jump in Water Jump Analysis
    ''' </summary>
    ''' <param name="FS_STR_Wall"></param>
    ''' <param name="MyWsec"></param>
    ''' <remarks></remarks>
    Public Sub Update_WallCapacity_M(ByRef MyW As WallBeamResults, ByRef MyP() As Double, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef MyWinst As WallInstance, ByRef ST As Stage, _
                                     ByRef DS As DesignSection, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef UseWallFS As Boolean, ByRef FS_STR_Wall As Double, _
                                      ByRef MyWsec As Wall, ByRef UseRT_Wall As Boolean, ByRef P3 As Project3D_Deep, ByRef UNB As WallUnbracedLengthTemporary, ByRef Windex As Integer)


        '==========================================
        'Calculate New Mcapacit
        '==========================================

        Dim MyFS As Double = 1.0
        ' The factor MyFS is 1 unless UseWallFS is set, and it is passed into the capacity
        ' routines that take a factor. Steel sheet, box, plate, vinyl and corrugated routines
        ' instead get FS_STR_Wall directly.
        If UseWallFS Then MyFS = FS_STR_Wall

        'Update Wall Capacity Adding Passive Pressure Delta
        Dim UseGFRP_SoilCode As General_SoilCode

        ' MyPHI and MyGFRPISSER are set only on the post-process path below. The retaining wall
        ' jump skips that setup, so there MyGFRPISSER keeps its default False when it is passed to
        ' FS_Wall_Moment_GFRP.
        Dim MyPHI As Double 'GFRP SECTIONS PARTIAL FACTOR OF SAFETY
        Dim MyGFRPISSER As Boolean

        ' With UseRT_Wall the wall is handled as a retaining wall whatever its WallType, and
        ' control goes straight to that branch. This jump skips both the filling of MyP and the
        ' soil code setup.
        If UseRT_Wall = True Then
            GoTo RTWALL
        Else
            '===========================================
            'POST PROCESS CALCULATION
            '===========================================
            'NUOVO CALCOLO DEL WALL CAPACITY secondo NUOVA STAGE Condition:
            '===========================================

            If MyP Is Nothing Then
                ' With no axial array supplied, MyP is built from column MyN of the beam results
                ' for nodes 0 to Nd, so capacity uses the axial load stored for this stage.
                ReDim MyP(MyW.P.GetUpperBound(0))
                For i As Integer = 0 To MyW.Nd Step 1
                    MyP(i) = MyW.P(i, MyN)
                Next i
            End If

            '***************************************
            '----------------------------------------------
            'Initialize the Seoil Code For GFRP SECTIONS TREATMENT
            '----------------------------------------------
            UseGFRP_SoilCode = New General_SoilCode

            ' The stage's temporary user code is loaded into a fresh General_SoilCode. Its first
            ' entry decides whether the check is a service check, and the GFRP material factor
            ' depends on that.
            DS.Return_TempUserCode(MyN, UseGFRP_SoilCode)
            MyGFRPISSER = UseGFRP_SoilCode.S(0).IsService

            ' The GFRP material factor is read once here and passed to all concrete capacity
            ' routines below, whether or not the section uses GFRP.
            MyPHI = GFRP_DesignCode.Return_PHI_MAT(MyGFRPISSER, True) 'SECOND PARAMETER ONLY RETURNS PHI VALID BY DEFAULT


            ' Select Case runs only the first matching Case. Combined, box and timber walls
            ' therefore jump from their early Case lines to labels further down, and the later
            ' Case lines for those same types are reached only through these jumps.
            Select Case MyWsec.WallType

                '--------------------------------------
                '---------------------------------------------
                Case WallType.COMBINEDSHEETWALL
                    GoTo DeepxxxSUB

                Case WallType.BOXSHEETWALL
                    GoTo BOXWALL

                Case WallType.TIMBERSHEETWALL
                    GoTo TIMBERWALL

                ' Soldier piles split by class index: 33 and 42 use the timber capacity routine
                ' with the flag False or True. Otherwise the UseReinforcement and UsePlainConcrete
                ' flags choose between steel, reinforced concrete and plain concrete capacity.
                Case WallType.SOLDIERPILE
                    '-----------------------------------------
                    'RETRIEVE REINFORCED WALL CAPACITY
                    '-----------------------------------------

                    If MyWsec.WallTypeClassIndex = 33 Then 'IS A GFRP SECTION
                        'REINFORCED SHEET PILE WALL - GFRP MATERIAL

                        '=====================================
                        SPWALLtimber_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, P3, False, UNB)

                        '-----------------------------------------
                        If UseWallFS Then
                            If TimberCodes(DS.TimberCodeIndex).IsService = False Then
                                ' The factor is divided out only for a non-service timber code and
                                ' only when it differs from 1, so the division is skipped for a
                                ' factor of 1.0 and for service checks.
                                If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                            End If
                        End If

                    ElseIf MyWsec.WallTypeClassIndex = 42 Then 'IS A TIMBER SECATNT WALL
                        '=======================================
                        SPWALLtimber_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, P3, True, UNB)

                        '=======================================

                        If UseWallFS Then
                            If TimberCodes(DS.TimberCodeIndex).IsService = False Then
                                If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                            End If
                        End If

                    Else

                        ' An unreinforced soldier pile is treated as a steel section, and its
                        ' factor division below depends on the steel code's service flag.
                        If Not MyWsec.UseReinforcement Then
                            '=================================================================================
                            '=================================================================================
                            'No Concrete Reinforcement is used in the construction
                            SPWALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, MyI, UseGFRP_SoilCode.S(0), UNB)

                            '=====================================
                            'Dividing cap moment by the material FS: NOT USED NOW IN THE MATERIAL PARTIAL FACTORS
                            '========================================================================================
                            If UseWallFS Then
                                If SteelCodes(DS.MySteelCode).IsService = False Then
                                    If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                                End If
                            End If

                        Else
                            'CONCRETE REINFORCED PILE OR WALL
                            '============================================================================================================================================================
                            '============================================================================================================================================================
                            Dim UseMyFS As Double = MyFS

                            '-------------------------------------------------
                            If Not MyWsec.UsePlainConcrete Then
                                ' For reinforced concrete, the wall factor goes through
                                ' FS_Wall_Moment_GFRP with the service flag before use. According
                                ' to the comment below, the concrete and rebar arrays already
                                ' include material factors, so no Mcap_DIVIDE follows on this
                                ' path.
                                UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)

                                'LOAD ARRAY MREB() AND MCONC() CONTAIN LOADED MATERIAL RESISTANCE WITH INCLUDED PARTIAL FACTOR OF SAFETY
                                If MyW.Is3D = False Then
                                    ' The 2D or 3D concrete capacity routine is chosen by the
                                    ' result object's Is3D flag; both take the same arguments.
                                    Concrete_Pile_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                                Else
                                    Concrete_Pile_Mcapacity3D(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                                End If

                            Else

                                ' Plain concrete capacity is computed without a factor argument,
                                ' so the wall factor, if used, is applied afterwards by dividing.
                                Mcapacity_PlainWall(MyN, MyW, MyI.UnitSystem, MyI, MyWsec, ST.MyXML)


                                ' This division checks no design code's service flag, unlike the
                                ' steel and timber branches.
                                If UseWallFS Then If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)

                            End If

                        End If

                    End If

                    'CONCRETE SECTIONS ARE NOT AFFECTED BY THE MODELLER CONTROLLED TEMPORARY CONDITION
                    '=================================================================================


                Case WallType.SINGLESHEETWALL
                    '-----------------------------------------------------------------------------------------------
                    'SHEET PILE WALL SINGLE
                    '================================================================================
                    SHEETWALL_Mcapacity(MyN, MyW, ST, MyP, DS, FS_STR_Wall, MyWsec, UseGFRP_SoilCode.S(0), UNB, MyWinst)


                    ' The single sheet routine already received FS_STR_Wall. Dividing again here
                    ' depends on UseWallFS and on the steel code not being a service code.
                    If UseWallFS Then
                        If SteelCodes(DS.MySteelCode).IsService = False Then
                            If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If

                    '================================================================================
                Case WallType.SECANT
                    '---------------------------------------------------------------------------
                    If Not MyWsec.UseReinforcement Then
                        ' An unreinforced secant wall without a reinforced secondary pile is
                        ' checked as steel-type section with factor division. With such a pile,
                        ' the secant beam routine takes the concrete and rebar arrays and is not
                        ' divided afterwards.
                        If Not MyWsec.HasReinforcedSecondaryPile Then
                            SPTC_WALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, UseGFRP_SoilCode.S(0), UNB)

                            '=====================================
                            'Dividing cap moment by the material FS
                            If UseWallFS Then
                                If SteelCodes(DS.MySteelCode).IsService = False Then
                                    If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                                End If
                            End If
                        Else
                            SECANT_BEAM_REINF_WALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MCONC, MREB, ConcreteCodes(DS.ConcCodeIndex), MyWsec, MyPHI, P3, UNB)
                        End If
                    Else
                        ' For a reinforced secant wall the factor is adjusted as for the other
                        ' concrete walls. A reinforced secondary pile selects a dedicated routine;
                        ' otherwise the 2D or 3D pile routine is used.
                        Dim UseMyFS As Double = MyFS

                        If Not MyWsec.UsePlainConcrete Then
                            UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)

                            'LOAD ARRAY MREB() AND MCONC() CONTAIN LOADED MATERIAL RESISTANCE WITH INCLUDED PARTIAL FACTOR OF SAFETY
                            If MyWsec.HasReinforcedSecondaryPile Then
                                SecantPile_2ndReinf_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, P3)
                            Else
                                If MyW.Is3D = False Then
                                    Concrete_Pile_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                                Else
                                    Concrete_Pile_Mcapacity3D(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                                End If
                            End If
                        Else
                            Mcapacity_PlainWall(MyN, MyW, MyI.UnitSystem, MyI, MyWsec, ST.MyXML)

                            If UseWallFS Then If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If


                ' Tangent walls follow the same steel, reinforced concrete and plain concrete
                ' split as soldier piles, without the class index special cases.
                Case WallType.TANGENT
                    '---------------------------------------------------------------------------
                    If Not MyWsec.UseReinforcement Then
                        'No Concrete Reinforcement is used in the construction
                        SPTC_WALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, UseGFRP_SoilCode.S(0), UNB)

                        '=====================================
                        'Dividing cap moment by the material FS
                        If UseWallFS Then
                            If SteelCodes(DS.MySteelCode).IsService = False Then
                                If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                            End If
                        End If

                    Else
                        '============================================================================================================================================================
                        '============================================================================================================================================================
                        If Not MyWsec.UsePlainConcrete Then
                            Dim UseMyFS As Double = MyFS
                            UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)


                            'LOAD ARRAY MREB() AND MCONC() CONTAIN LOADED MATERIAL RESISTANCE WITH INCLUDED PARTIAL FACTOR OF SAFETY
                            If MyW.Is3D = False Then
                                Concrete_Pile_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                            Else
                                Concrete_Pile_Mcapacity3D(MyN, MyW, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo)
                            End If

                        Else
                            Mcapacity_PlainWall(MyN, MyW, MyI.UnitSystem, MyI, MyWsec, ST.MyXML)
                            If UseWallFS Then If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)

                        End If

                    End If


                ' Diaphragm walls always use the concrete path with the adjusted factor, and no
                ' Mcap_DIVIDE follows.
                Case WallType.DIAFRAMMA
                    'RC Diaphragm WALL
                    '---------------------------------------------------------------------------
                    Dim UseMyFS As Double = MyFS
                    UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)

                    DiaphragmWall_Mcapacity(MyN, MyWsec, MyP, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyW, MyPHI, MyGFRPISSER)


                ' SPTC walls always use the steel-type routine, and the factor is divided out only
                ' for a non-service steel code.
                Case WallType.SPTCWALL
                    '---------------------------------------------------------------------------
                    SPTC_WALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, UseGFRP_SoilCode.S(0), UNB)

                    '=====================================
                    'Dividing cap moment by the material FS
                    If UseWallFS Then
                        If SteelCodes(DS.MySteelCode).IsService = False Then
                            If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If


                Case WallType.RETAININGWALL
' Target of the UseRT_Wall jump as well as the normal Case entry for retaining walls.
RTWALL:
                    '---------------------------------------------------------------------------
                    'Fully Reinforced Concrete Pile Wall
                    '=====================================
                    Dim UseMyFS As Double = MyFS
                    UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)

                    '-----------------------
                    If DS.Staging(Windex).RT_Wal.RL.GetUpperBound(0) <> DS.Staging(Windex).RT_Wal.RebarSets.Count - 1 Then
                        ' When the number of rebar level slots in RL does not match the number of
                        ' rebar sets, the rebar arrays are resized to the RL size. Both the
                        ' stage's retaining wall copy and the project's section entry are resized
                        ' so the two stay in step.
                        RT_Wall_RedimREB(DS.Staging(Windex).RT_Wal, DS.Staging(Windex).RT_Wal.RL.GetUpperBound(0)) 'Initialize Rebars Arrays
                        RT_Wall_RedimREB(P3.RT_WallSections(DS.Staging(Windex).MyWall.MyRT_WallIndex), DS.Staging(Windex).RT_Wal.RL.GetUpperBound(0)) 'Initialize Rebars Arrays
                    End If

                    '-----------------------
                    Call Mcapacity_RetainingWall(MyW, MyP, MyN, MyI.UnitSystem, DS, DS.Staging(Windex).RT_Wal, MyWsec)

                    ' Here the divisor is UseMyFS, the GFRP-adjusted factor, rather than
                    ' FS_STR_Wall, and no design code service flag is checked.
                    If UseWallFS Then If UseMyFS <> 1.0 Then Mcap_DIVIDE(MyN, MyW, UseMyFS, True, MyI)


                Case WallType.COMBINEDSHEETWALL
' Target of the jump from the first COMBINEDSHEETWALL case. Class index 46 marks a concrete-filled
' combined wall; every other class index uses the plain combined sheet routine.
DeepxxxSUB:

                    'NOT Filled RC Wall CHECK IS TURNED LOOSE IN THE EC3 WHEN USING CONCRETE FILL FACTOR
                    '==================================================================================
                    If MyWsec.WallTypeClassIndex <> 46 Then
                        'LOAD ARRAY MREB() AND MCONC() CONTAIN LOAD MATERIAL RESISTANCE WITH NOT INCLUDED PARTIAL FACTOR OF SAFETY

                        'NO CONCRETE FILLED COMBINED SHEET WALL - NO CONCRETE IS ACCOUNTED: ONLY CONERS
                        COMBINEDSHEETWALL_Mcapacity(MyN, MyWsec, ST, MyP, DS, MyFS, MyW, UseGFRP_SoilCode.S(0), UNB, MyWinst)

                    Else
                        'Filled RC Wall will require Concrete Flemishing Checks

                        'FILLED RC Wall is different!!!
                        If SteelCodes(DS.SteelCodeIndex).HasCompositeCheck Then
                            ' A steel code with composite checks uses the composite filled routine
                            ' with the unadjusted MyFS. Otherwise the reinforced concrete solver
                            ' is used with the GFRP-adjusted factor.
                            COMBINEDSHEETWALL_FILLED_RC_Mcapacity(MyN, MyWsec, ST, DS.Supports, MyP, MyI.UnitSystem, Windex, DS, MyFS, MyW, UseGFRP_SoilCode.S(0), P3.Concrete, P3.RebarSteel)
                        Else
                            Dim UseMyFS As Double = MyFS
                            UseMyFS = FS_Wall_Moment_GFRP(MyWsec, UseMyFS, MyGFRPISSER)

                            COMBINEDSHEETWALL_FILLED_RC_Mcapacity_RCSOLVER(MyN, MyW, MyP, Windex, MCONC, MREB, DS, ConcreteCodes(DS.ConcCodeIndex), UseMyFS, MyWsec, MyPHI, MyGFRPISSER, DS.ProjectInfo, P3.Steel)

                        End If

                    End If

                    ' All combined wall routes, filled or not, share this final division when the
                    ' steel code is not a service code.
                    If UseWallFS Then
                        If SteelCodes(DS.MySteelCode).IsService = False Then
                            If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If
                    '================================================================================


                Case WallType.BOXSHEETWALL
                    '-----------------------------------------------------------------------------------------------
BOXWALL:            'BOX SHEET PILE WALL
                    '================================================================================
                    MyWsec.Sheet = MyWsec.MyBoxSheet.SheetEquivalent
                    ' The box wall's equivalent single sheet is stored in MyWsec.Sheet, which is
                    ' passed by reference, so the caller's section object is changed. The box is
                    ' then checked with the single sheet routine.
                    SHEETWALL_Mcapacity(MyN, MyW, ST, MyP, DS, FS_STR_Wall, MyWsec, UseGFRP_SoilCode.S(0), UNB, MyWinst)


                    If UseWallFS Then
                        If SteelCodes(DS.MySteelCode).IsService = False Then
                            If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If


                Case WallType.TIMBERSHEETWALL
                    '-----------------------------------------------------------------------------------------------
TIMBERWALL:         'STEEL PLATE OR TIMBER SHEET WALL
                    '================================================================================
                    If MyWsec.WallTypeClassIndex = 48 Then
                        ' Class index 48 is handled as a steel plate wall and divided under the
                        ' steel code's service flag. Every other timber sheet wall uses the timber
                        ' routine and the timber code's flag.
                        STEELPLATEWALL_Mcapacity(MyN, MyW, ST, MyP, DS, FS_STR_Wall, MyWsec, UseGFRP_SoilCode.S(0), UNB, MyWinst)

                        If UseWallFS Then
                            If SteelCodes(DS.MySteelCode).IsService = False Then
                                If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                            End If
                        End If
                    Else
                        TIMBERSHEETWALL_Mcapacity(MyN, MyW, ST, MyP, DS, MyFS, MyWsec, P3, UNB)

                        If UseWallFS Then
                            If TimberCodes(DS.TimberCodeIndex).IsService = False Then
                                If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                            End If
                        End If
                    End If


                Case WallType.VINYLSHEETWALL


                    '------------------------------------------------------------
                    'VINYL SHEET PILE WALL
VinylSHEETWALL:     '=====================================

                    ' The vinyl routine receives the stage's UseWallAxial flag, so it alone
                    ' decides whether MyP affects the vinyl capacity.
                    VinylSHEETWALL_Mcapacity(MyN, MyW, ST.UseWallAxial, MyP, MyI.UnitSystem, DS, FS_STR_Wall, MyWsec, UNB)
                    If UseWallFS Then
                        If SteelCodes(DS.MySteelCode).IsService = False Then
                            If FS_STR_Wall <> 1.0 Then Mcap_DIVIDE(MyN, MyW, FS_STR_Wall, True, MyI)
                        End If
                    End If

                Case WallType.CORRUGATEDSHEETWALL

                    '------------------------------------------------------------
                    'CORRUGATED SHEET PILE WALL
CorrugatedWALL:     '=====================================

                    ' Corrugated walls receive FS_STR_Wall directly, and no Mcap_DIVIDE follows.
                    CorrugatedSheet_Mcapacity(MyN, MyW, DS, FS_STR_Wall, MyWsec)

                ' Wall types not listed leave the capacity results as they were.
                Case Else
                    'NOTHING IS PERFORMED
            End Select

        End If

    End Sub

End Module
End Namespace
