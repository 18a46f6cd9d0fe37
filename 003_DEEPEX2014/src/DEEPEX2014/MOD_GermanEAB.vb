' Adjusts a wall's spring pressures for one stage after the main analysis, following the
' apparent-pressure rules that the class summary attributes to the German EAB. Analyze rebuilds
' the springs and the active or Ka–Ko baseline, applies minimum pressures, then passes control to
' a soldier pile or sheet pile routine chosen by wall type. Each of those builds an apparent
' pressure diagram and then redistributes it by the number of supports and where they sit within
' the height H from the retained surface to the excavation. Redistribution either scales spring
' forces band by band through MultiplyWallSpringR, or replaces them with a diagram whose peak is
' sized so its area equals the thrust F integrated above the excavation. Every routine writes into
' the same WallResults springs for stage MyN and side MySide, so the order of calls in Analyze
' matters.
Namespace DEEPEX2014
Module MOD_GermanEAB
''' <summary>
''' Methods described by German EAB (Deutsche Gesellschaft für Geotechnik (DGGT))
''' </summary>
''' <remarks></remarks>
Public Class EABmethods

    '1) After analysis has been finished, it needs to modify the apparent pressures in case of soft clay for a certain excavation level.  This way is described by: (Last step of the procedure)
    Public Sub Analyze(ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MySide As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ST As Stage, ByRef tempECHO As String, ByRef UseSingleAlpha As Boolean, ByRef AlphaSurDR As Double, ByRef MyXML As MyXML_Result, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep)
        'Modify apparent pressure
        Call MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, False, MyWinst, 1.0#)
        ' Method 3 selects the Ka–Ko route both here and in the wall-type routines, where
        ' SetApparentBetweenKaKo takes the place of Drive_Peck; any other value uses Drive_Ka here
        ' and Drive_Peck later.
        If ST.Drive_AdaptiveApparent_PressureMethod = 3 Then
            Call Drive_KaKo(MyN, MyW, MySide, ST.Drive_KaKoRat)
        Else
            Drive_Ka(MyN, MyW, MySide)
        End If

        'Set lower limit of passive pressure for walls in fill and a minimum active pressure where at-rest pressures are not computed within a clay
        ST.MinPressureOpts.SetMinActivePressures(MyW, MyN, MySide, ST, DS, Windex, -1)
        ' The minimum pressures are set before any redistribution below, so the later steps start
        ' from springs that already carry these limits.
        ST.MinPressureOpts.SetSpringMinR(MyW, MyN, MySide, ST, DS, Windex)
        ' WallType 0 takes the soldier pile rules; every other value takes the sheet pile rules,
        ' which use smaller scaling factors and envelopes that end at half the peak.
        If DS.GetWallSection(Windex, P3).WallType = 0 Then
            Call Analyze_SoldierPileWall(MyW, Windex, MySide, MyN, DS, ST, tempECHO, UseSingleAlpha,
                                     AlphaSurDR, MyXML,
                                     Soils)
        Else 'for sheet pile walls
            Call Analyze_SheetPileWall(MyW, Windex, MySide, MyN, DS, ST, tempECHO, UseSingleAlpha, AlphaSurDR,
                                                         MyXML,
                                                         Soils)
        End If

    End Sub
    Public Sub Analyze_SoldierPileWall(ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MySide As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ST As Stage, ByRef tempECHO As String, ByRef UseSingleAlpha As Boolean, ByRef AlphaSurDR As Double, ByRef MyXML As MyXML_Result, ByRef Soils As List(Of Soil))
        'Distribute apparent pressure: prescribed for soldier piles
        'soft clay for soldier pile wall: Peck method is used to find the apparent pressure diagram and not the modifications involved in M - 2) IF SOFT CLAY. They are being applied only to sheet pile walls.

        Dim LSUP As New List(Of Integer)
        ' Holds indexes into DS.Supports for supports active on this wall at stage MyN; the
        ' routines below treat list position 0 as the top support.
        LSUP = DS.ListOfSupportsAtWall(Windex, MyN, True, True)
        Dim n As Integer
        n = LSUP.Count 'number of supports

        ' With no supports no apparent diagram is built and the Select below does nothing, so the
        ' springs keep the state Analyze left them in.
        If n > 0 Then
            If ST.Drive_AdaptiveApparent_PressureMethod = 3 Then
                Call SetApparentBetweenKaKo(MyW, Windex, MySide, MyN, DS, ST, tempECHO, UseSingleAlpha, AlphaSurDR, MyXML)
            Else
                Drive_Peck(MyN, MyW, MySide, ST.mClay, ST.Use50PerCentLimitStiffProfiles, tempECHO, " ", UseSingleAlpha, AlphaSurDR, MyXML, Soils, DS.ProjectInfo, ST.FHWA_PECK_SOFT_CLAY_METHOD)
            End If
        End If


        ' The support count picks the redistribution rule; three and four share one routine, while
        ' five or more use the second-to-last support as the lower end of the plateau.
        Select Case n
            Case 0
                'no apparent pressure diagram needs to be created
            Case 1 'single support
                Call SoldierPile_SingleSupport(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case 2 'two supports
                Call SoldierPile_TwoSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case 3, 4 'three or four supports
                Call SoldierPile_ThreeFourSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case Else 'more than four supports
                Call SoldierPile_FiveOrMoreSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
        End Select

    End Sub
    Public Sub SoldierPile_SingleSupport(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        'If the support is the only support then:
        'a) exc. lvl and the location of the support SP defines which of the below actions is to be performed

        Dim EXCEL, SurEL As Double
        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        ' iExc and iSur are wall element indexes at the excavation and at the retained surface;
        ' SurEL is read back from RES.EL at iSur, so H is measured from that node.
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)


        Dim HH As Double = SurEL - EXCEL
        ' R_Z is the support depth below the surface as a fraction of H; for example surface 10,
        ' excavation 0 and support at 8.5 give R_Z = 0.15, which takes the 0.2H branch.
        Dim R_Z As Double = (SurEL - DS.Supports(LSUP(0)).Z) / HH
        Dim iSP As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(0)).Z)

        ' At or above 0.1H nothing is changed and the apparent diagram stands; each band is closed
        ' at its top, so R_Z = 0.2 exactly still uses the 1.2/0.8 factors.
        If R_Z <= 0.1 Then 'NOT DEFINED ACCORDING TO EAB
            'step P
        ElseIf 0.1 < R_Z And R_Z <= 0.2 Then
            'step Q
            Call SoldierPile_SingleSupportWithin02H(MyW, MyN, iSur, iExc, MySide)
        ElseIf 0.2 < R_Z And R_Z <= 0.3 Then
            'step R
            Call SoldierPile_SingleSupportWithin03H(MyW, MyN, iSur, iExc, MySide)
        Else
            'step S
            Call SoldierPile_SingleSupportGreater03H(MyW, MyN, iSP, iSur, iExc, MySide)
        End If


    End Sub

    Public Sub SoldierPile_SingleSupportWithin02H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'Q Z - SX <= 0.2 H
        Dim i2 As Integer
        Dim ELSur, XEL, EXCEL As Double
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL
        ' i2 is the node at mid-height of H; the upper half is raised and the lower half lowered
        ' by the same fraction, so for a uniform diagram the total is unchanged (1.2·p·H/2 +
        ' 0.8·p·H/2 = p·H).
        i2 = MOD_Walls.Find_iAtEL(MyW, ELSur - 0.5 * XEL)

        Const LF1 As Double = 1.2
        MultiplyWallSpringR(LF1, MyW, i1, i2, MySide, MyN) 'increased earth pressure 20% for the region above EL - 0.5H


        Const LF2 As Double = 0.8
        MultiplyWallSpringR(LF2, MyW, i2, iExc, MySide, MyN) 'reduced earth pressure 20% for the region below EL - 0.5H

    End Sub
    Public Sub SoldierPile_SingleSupportWithin03H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'step R
        'Q Z - SX <= 0.3 H

        Dim i2 As Integer
        Dim ELSur, XEL, EXCEL As Double
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL
        i2 = MOD_Walls.Find_iAtEL(MyW, ELSur - 0.5 * XEL)

        ' Same mid-height split as the 0.2H case, but with 4/3 and 2/3, moving a third of the
        ' lower half's load into the upper half.
        Const LF1 As Double = 1.3333333333333333
        MultiplyWallSpringR(LF1, MyW, i1, i2, MySide, MyN) 'increased earth pressure 33.33% for the region above EL - 0.5H

        Const LF2 As Double = 0.6666666666666666
        MultiplyWallSpringR(LF2, MyW, i2, iExc, MySide, MyN) 'reduced earth pressure 33.33% for the region below EL - 0.5H

    End Sub
    Public Sub SoldierPile_SingleSupportGreater03H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef iSP As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'S Z - SX > 0.3 H

        Dim F, XEL, ELSur, EXCEL, PSup As Double
        ' F is the pressure integrated from the first wall element down to the excavation; it is
        ' the total the replacement diagram must reproduce.
        F = Integrate_PressuresR(MyW, MyN, 0, iExc, MySide)
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL
        ' This is the step U peak 2F/(2H − top − bottom) with the two ramps adding up to H, which
        ' reduces to 2F/H; for example F = 100 and H = 10 give PSup = 20.
        PSup = (2.0# * F) / XEL


        Dim XEL_Sup, XEL_Bot As Double
        XEL_Sup = ELSur - MyW.RES.EL(iSP)
        XEL_Bot = MyW.RES.EL(iSP) - EXCEL

        ' The surface and excavation indexes bound the region rewritten; the ramp lengths above
        ' and below the support place the peak at the support.
        Call Drive_PlaceTrapezoidalPressures(MyN, MySide, MyW, i1, iExc, XEL, XEL_Sup, XEL_Bot, PSup)

    End Sub

    Public Sub SoldierPile_TwoSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL As Double
        Dim EXCEL As Double = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)
        Dim HH As Double = SurEL - EXCEL
        Dim iSP1 As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(0)).Z)
        Dim iSP2 As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(1)).Z)
        ' LIM_104 is 1.2 by default and 4.0 when UnitSystem is 1; it caps V_104, the first
        ' support's depth below the surface.
        Dim LIM_104 As Double = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#

        Dim SP1_Z As Double = DS.Supports(LSUP(0)).Z
        Dim SP2_Z As Double = DS.Supports(LSUP(1)).Z
        Dim R1_Z As Double = (SurEL - SP1_Z) / HH
        Dim R2_Z As Double = (SurEL - SP2_Z) / HH
        Dim V_104 As Double = SurEL - SP1_Z

        ' The scaling route needs all four tests: first support within 0.1H and within LIM_104 of
        ' the surface, and second support in the upper half and below the surface; for example H =
        ' 10 with supports 0.8 and 4 below the surface gives R1 = 0.08 and R2 = 0.4. Otherwise, a
        ' first support at the surface node leaves the diagram as built, and any other layout
        ' takes step U.
        If R1_Z <= 0.1 And V_104 <= LIM_104 And R2_Z <= 0.5 And R2_Z > 0.0# Then
            '1 - top
            'step T
            Call SoldierPile_TwoSupports_1Top_2UpperHalf(MyW, MyN, Math.Max(iSP1, iSur), iSP2, iExc, MySide)
        Else
            'third condition
            If iSP1 = iSur Then Exit Sub 'this step was by the previous calculation
            'Step U
            Call SoldierPile_TwoSupports_2ndCloseToMiddleHalf(MyW, MyN, iSur, iSP1, iSP2, iExc, MySide)
        End If


    End Sub

    ''' <summary>
    ''' Scales springs by 4/3 from the upper bound down to the second support and by 2/3 from there
    ''' to the excavation. Callers pass the larger of the first-support and surface indexes, which
    ''' is the deeper node, because indexes grow from the top down to iExc, so a support above the
    ''' surface does not widen the band.
    ''' </summary>
    Public Sub SoldierPile_TwoSupports_1Top_2UpperHalf(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef iSP1 As Integer, ByRef iSP2 As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        Dim XEL_s2Bot As Double
        XEL_s2Bot = MyW.RES.EL(iSP1) - MyW.RES.EL(iEXC)

        Const LF1 As Double = 1.3333333333333333
        Const LF2 As Double = 0.6666666666666666
        MultiplyWallSpringR(LF1, MyW, iSP1, iSP2, MySide, MyN) '1) 1.333 H 2) 0.666 H
        MultiplyWallSpringR(LF2, MyW, iSP2, iEXC, MySide, MyN)

    End Sub
    Public Sub SoldierPile_TwoSupports_2ndCloseToMiddleHalf(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iSP1 As Integer, ByRef iSP2 As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        'step U
        'set F
        Dim F, SurEL, EXCEL, XEL_SurBot, XEL_SurSP1, XEL_SP2Bot, PSur2 As Double
        F = Integrate_PressuresR(MyW, MyN, 0, iEXC, MySide)
        SurEL = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iEXC)


        XEL_SurBot = SurEL - EXCEL
        XEL_SurSP1 = SurEL - MyW.RES.EL(iSP1)
        XEL_SP2Bot = MyW.RES.EL(iSP2) - EXCEL


        'Step U
        PSur2 = (2.0# * F) / (2.0# * XEL_SurBot - XEL_SurSP1 - XEL_SP2Bot)

        Call Drive_PlaceTrapezoidalPressures(MyN, MySide, MyW, i1, iEXC, XEL_SurBot, XEL_SurSP1, XEL_SP2Bot, PSur2)


    End Sub

    Public Sub SoldierPile_ThreeFourSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL, EXCEL, LIM_104, HH As Double

        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)

        HH = SurEL - EXCEL
        LIM_104 = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#
        Dim i, iSF, m, iSPO, iSPTB As Integer
        iSF = -1
        ' The scan starts at list position 1 and keeps the first support below the surface; iSF
        ' holds the DS.Supports index, not the list position, and if none is found the diagram is
        ' left unchanged.
        For i = 1 To LSUP.Count - 1  'different than the first level
            If DS.Supports(LSUP(i)).Z < SurEL Then
                iSF = LSUP(i)
                Exit For
            End If
        Next i
        If iSF < 0 Then Exit Sub

        ' For three supports Count − 1 is already 2, and four is forced to 2, so both cases take
        ' the third support in the list as the lower end of the plateau.
        m = LSUP.Count - 1
        ' With four supports the lower point is the second-to-last support (position 2), as in the
        ' sheet pile case.
        If LSUP.Count = 4 Then m = 2
        Dim SPTB_Z As Double = DS.Supports(LSUP(m)).Z

        ' The top ramp ends at the support found by the scan, not at list position 0.
        iSPO = MOD_Walls.Find_iAtEL(MyW, DS.Supports(iSF).Z)
        iSPTB = MOD_Walls.Find_iAtEL(MyW, SPTB_Z)

        Call SoldierPile_MultipleSupports(MyW, MyN, iSur, iSPO, iSPTB, iExc, MySide)


    End Sub
    Public Sub SoldierPile_FiveOrMoreSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL, EXCEL, LIM_104, HH As Double

        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)


        HH = SurEL - EXCEL
        LIM_104 = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#
        Dim i, iSF, m, iSPO, iSPTB As Integer
        iSF = -1
        For i = 1 To LSUP.Count - 1  'different than the first level
            If DS.Supports(LSUP(i)).Z < SurEL Then
                iSF = LSUP(i)
                Exit For
            End If
        Next i
        If iSF < 0 Then Exit Sub

        ' With five or more supports the second-to-last support bounds the plateau, so the last
        ' support lies inside the bottom ramp.
        m = LSUP.Count - 2
        Dim SPTB_Z As Double = DS.Supports(LSUP(m)).Z
        iSPO = MOD_Walls.Find_iAtEL(MyW, DS.Supports(iSF).Z)
        iSPTB = MOD_Walls.Find_iAtEL(MyW, SPTB_Z)

        Call SoldierPile_MultipleSupports(MyW, MyN, iSur, iSPO, iSPTB, iExc, MySide)


    End Sub
    Public Sub SoldierPile_MultipleSupports(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iSP_2 As Integer, ByRef iSPTB As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        Dim F, XEL, XEL_Sur_SP_2, XEL_SPTB_EXC, ELSur, EXCEL, PSur As Double
        ' Uses the same trapezoid peak as step U, with ramps from the surface to iSP_2 and from
        ' iSPTB to the excavation; for example F = 120, H = 12 and both ramps 3 give 240/18 ≈
        ' 13.33.
        F = Integrate_PressuresR(MyW, MyN, 0, iEXC, MySide)
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iEXC)
        XEL = ELSur - EXCEL
        XEL_Sur_SP_2 = ELSur - MyW.RES.EL(iSP_2)
        XEL_SPTB_EXC = MyW.RES.EL(iSPTB) - EXCEL

        'Step U
        PSur = (2.0# * F) / (2.0# * XEL - XEL_Sur_SP_2 - XEL_SPTB_EXC)
        Call Drive_PlaceTrapezoidalPressures(MyN, MySide, MyW, i1, iEXC, XEL, XEL_Sur_SP_2, XEL_SPTB_EXC, PSur)


    End Sub
    '20.2 Sheet pile wall
    '2 - if at lest a support
    Public Sub Analyze_SheetPileWall(ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MySide As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ST As Stage, ByRef tempECHO As String, ByRef UseSingleAlpha As Boolean, ByRef AlphaSurDR As Double, ByRef MyXML As MyXML_Result, ByRef Soils As List(Of Soil))
        'Distribute apparent pressure: prescribed for sheet piles

        Dim LSUP As New List(Of Integer)
        ' Same support list and apparent-diagram choice as the soldier pile routine.
        LSUP = DS.ListOfSupportsAtWall(Windex, MyN, True, True)
        Dim n As Integer 'n: number of supports
        n = LSUP.Count

        If n > 0 Then
            If ST.Drive_AdaptiveApparent_PressureMethod = 3 Then
                Call SetApparentBetweenKaKo(MyW, Windex, MySide, MyN, DS, ST, tempECHO, UseSingleAlpha, AlphaSurDR, MyXML)
            Else
                Drive_Peck(MyN, MyW, MySide, ST.mClay, ST.Use50PerCentLimitStiffProfiles, tempECHO, " ", UseSingleAlpha, AlphaSurDR, MyXML, Soils, DS.ProjectInfo, ST.FHWA_PECK_SOFT_CLAY_METHOD)
            End If
        End If


        ' Same split by support count as for soldier piles; the sheet pile routines differ in
        ' their factors and in envelopes that drop to half the peak at the excavation.
        Select Case n
            Case 0
                'no apparent pressure diagram needs to be created
            Case 1 'single support

                Call SheetPile_SingleSupport(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case 2 'two supports
                Call SheetPile_TwoSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case 3, 4 'three or four supports
                Call SheetPile_ThreeFourSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
            Case Else 'more than four supports
                Call SheetPile_FiveOrMoreSupports(LSUP, MyN, MyW, MySide, Windex, DS, ST)
        End Select


    End Sub
    Public Sub SheetPile_SingleSupport(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        'If the support is the only support then:
        'a) exc. lvl and the location of the support SP defines which of the below actions is to be performed

        Dim EXCEL, SurEL As Double
        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)


        Dim HH As Double = SurEL - EXCEL
        Dim R_Z As Double = (SurEL - DS.Supports(LSUP(0)).Z) / HH
        Dim iSP As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(0)).Z)

        ' Uses the same R_Z bands as the soldier pile rule but milder factors: 1.11/0.89 up to
        ' 0.2H, 1.2/0.8 up to 0.3H, and a three-point envelope beyond.
        If R_Z <= 0.1 Then 'NOT DEFINED ACCORDING TO EAB
            'R - Z <= 0.1 H (not defined), pressures unchanged
        ElseIf 0.1 < R_Z And R_Z <= 0.2 Then
            'step N
            Call SheetPile_SingleSupportWithin02H(MyW, MyN, iSur, iExc, MySide)
        ElseIf 0.2 < R_Z And R_Z <= 0.3 Then
            'step O
            Call SheetPile_SingleSupportWithin03H(MyW, MyN, iSur, iExc, MySide)
        Else
            'step P
            Call SheetPile_SingleSupportGreater03H(MyW, MyN, iSP, iSur, iExc, MySide)
        End If


    End Sub
    Public Sub SheetPile_SingleSupportWithin02H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'N Z - SX <= 0.2 H
        Dim i2 As Integer
        Dim ELSur, XEL, EXCEL As Double
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL
        ' The halves split at this node are equal in length, so an 11% shift keeps the total for a
        ' uniform diagram.
        i2 = MOD_Walls.Find_iAtEL(MyW, ELSur - 0.5 * XEL)

        Const LF1 As Double = 1.11
        MultiplyWallSpringR(LF1, MyW, i1, i2, MySide, MyN) 'increased earth pressure 11% for the region above EL - 0.5H

        Const LF2 As Double = 0.89
        MultiplyWallSpringR(LF2, MyW, i2, iExc, MySide, MyN) 'reduced earth pressure 11% for the region below EL - 0.5H

    End Sub
    Public Sub SheetPile_SingleSupportWithin03H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'step o
        'Q Z - SX <= 0.3 H

        Dim i2 As Integer
        Dim ELSur, XEL, EXCEL As Double
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL
        i2 = MOD_Walls.Find_iAtEL(MyW, ELSur - 0.5 * XEL)

        Const LF1 As Double = 1.2
        MultiplyWallSpringR(LF1, MyW, i1, i2, MySide, MyN) 'increased earth pressure 20% for the region above EL - 0.5H

        Const LF2 As Double = 0.8
        MultiplyWallSpringR(LF2, MyW, i2, iExc, MySide, MyN) 'reduced earth pressure 20% for the region below EL - 0.5H


    End Sub
    Public Sub SheetPile_SingleSupportGreater03H(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef iSP As Integer, ByRef i1 As Integer, ByRef iExc As Integer, ByRef MySide As Integer)
        'step P
        'S Z - SX > 0.3 H

        Dim F, XEL, ELSur, EXCEL, PSup As Double
        F = Integrate_PressuresR(MyW, MyN, 0, iExc, MySide)
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iExc)
        XEL = ELSur - EXCEL

        Dim XEL_Sup, XEL_Bot As Double
        XEL_Sup = ELSur - MyW.RES.EL(iSP)
        XEL_Bot = XEL - XEL_Sup
        ' The envelope is zero at the surface, PSup at the support and PSup/2 at the excavation,
        ' so its area is (0.5·a + 0.75·b)·PSup; for example F = 100, a = 4 and b = 6 give PSup =
        ' 100/6.5 ≈ 15.38.
        PSup = F / (0.5 * XEL_Sup + 0.75 * XEL_Bot)


        Dim tmpCustom As CustomPressureEnvelope
        ' ReDim Preserve sizes both arrays to three points, matching the indexes 0 to 2 filled
        ' below.
        ReDim Preserve tmpCustom.Y(2)
        ReDim Preserve tmpCustom.P(2)

        tmpCustom.Y(0) = ELSur
        tmpCustom.P(0) = 0.0#
        tmpCustom.Y(1) = MyW.RES.EL(iSP)
        tmpCustom.P(1) = PSup
        tmpCustom.Y(2) = EXCEL
        tmpCustom.P(2) = 0.5 * PSup
        ' The envelope points are given by elevation, and only elements from the surface node i1
        ' to iExc are passed for rewriting.
        Call CustomPressure_ApplyToWall(MyN, MySide, MyW, tmpCustom, i1, iExc)


    End Sub
    Public Sub SheetPile_TwoSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL As Double
        Dim EXCEL As Double = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)

        Dim HH As Double = SurEL - EXCEL
        Dim iSP1 As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(0)).Z)
        Dim iSP2 As Integer = MOD_Walls.Find_iAtEL(MyW, DS.Supports(LSUP(1)).Z)
        Dim LIM_104 As Double = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#

        Dim SP1_Z As Double = DS.Supports(LSUP(0)).Z
        Dim SP2_Z As Double = DS.Supports(LSUP(1)).Z
        Dim R1_Z As Double = (SurEL - SP1_Z) / HH
        Dim R2_Z As Double = (SurEL - SP2_Z) / HH
        Dim V_104 As Double = SurEL - SP1_Z

        ' Uses the same top-support test as for soldier piles, scaling by 1.2 and 0.8 instead of
        ' 4/3 and 2/3.
        If R1_Z <= 0.1 And V_104 <= LIM_104 And R2_Z <= 0.5 And R2_Z > 0.0# Then
            '1 - top
            'step R
            Call SheetPile_TwoSupports_1Top_2UpperHalf(MyW, MyN, Math.Max(iSP1, iSur), iSP2, iExc, MySide)
        Else
            'third condition
            If iSP1 = iSur Then Exit Sub 'this step was by the previous calculation
            ' Moderately deep supports take the four-point step S envelope and deeper ones take
            ' step T; for example R1 = 0.2 with R2 = 0.7 fails the R2 test and goes to step T.
            If R2_Z <= 0.6 And R1_Z <= 0.3 Then
                'step S
                Call SheetPile_TwoSupports_2ndCloseToMiddleHalf(MyW, MyN, iSur, iSP1, iSP2, iExc, MySide)
            Else
                'step T
                Call SheetPile_TwoSupports_LowSupports(MyW, MyN, iSur, iSP1, iSP2, iExc, MySide)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sheet pile band scaling with 1.2 above the second support and 0.8 below it; the caller
    ''' passes the deeper of the first support and the surface as the upper bound.
    ''' </summary>
    Public Sub SheetPile_TwoSupports_1Top_2UpperHalf(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef iSP1 As Integer, ByRef iSP2 As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        Dim XEL_s2Bot As Double
        XEL_s2Bot = MyW.RES.EL(iSP1) - MyW.RES.EL(iEXC)

        Const LF1 As Double = 1.2
        Const LF2 As Double = 0.8
        MultiplyWallSpringR(LF1, MyW, iSP1, iSP2, MySide, MyN) '1) 1.2 H 2) 0.8 H
        MultiplyWallSpringR(LF2, MyW, iSP2, iEXC, MySide, MyN)

    End Sub
    Public Sub SheetPile_TwoSupports_2ndCloseToMiddleHalf(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iSP1 As Integer, ByRef iSP2 As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        'step S
        'set F
        Dim F, SurEL, EXCEL, XEL_SurBot, XEL_SurSP1, XEL_SP1SP2, XEL_SP2Bot, PSur As Double
        F = Integrate_PressuresR(MyW, MyN, 0, iEXC, MySide)
        SurEL = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iEXC)

        'Step S
        XEL_SurBot = SurEL - EXCEL
        XEL_SurSP1 = SurEL - MyW.RES.EL(iSP1)
        XEL_SP1SP2 = MyW.RES.EL(iSP1) - MyW.RES.EL(iSP2)
        XEL_SP2Bot = MyW.RES.EL(iSP2) - EXCEL
        ' The area of the envelope 0 → PSur → PSur → PSur/2 is (0.5·a + c + 0.75·b)·PSur, with a
        ' from the surface to SP1, c between the supports and b from SP2 to the excavation; for
        ' example F = 100, a = 2, c = 4 and b = 4 give 100/9 ≈ 11.11.
        PSur = F / (0.5 * XEL_SurSP1 + XEL_SP1SP2 + 0.75 * XEL_SP2Bot)


        Dim tmpCustom As CustomPressureEnvelope
        ReDim Preserve tmpCustom.Y(3)
        ReDim Preserve tmpCustom.P(3)

        tmpCustom.Y(0) = SurEL
        tmpCustom.P(0) = 0.0#
        tmpCustom.Y(1) = MyW.RES.EL(iSP1)
        tmpCustom.P(1) = PSur
        tmpCustom.Y(2) = MyW.RES.EL(iSP2)
        tmpCustom.P(2) = PSur
        tmpCustom.Y(3) = EXCEL
        tmpCustom.P(3) = 0.5 * PSur
        Call CustomPressure_ApplyToWall(MyN, MySide, MyW, tmpCustom, i1, iEXC)

    End Sub
    Public Sub SheetPile_TwoSupports_LowSupports(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iSP1 As Integer, ByRef iSP2 As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        'step T
        'set F
        Dim F, SurEL, EXCEL, HH, XEL_SurSP1, XEL_SP1SP2, XEL_SP2Bot, PSur As Double
        F = Integrate_PressuresR(MyW, MyN, 0, iEXC, MySide)
        SurEL = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iEXC)

        HH = SurEL - EXCEL
        XEL_SurSP1 = SurEL - MyW.RES.EL(iSP1)
        XEL_SP1SP2 = MyW.RES.EL(iSP1) - MyW.RES.EL(iSP2)
        XEL_SP2Bot = MyW.RES.EL(iSP2) - EXCEL

        ' The envelope rises from zero to PSur at the first support and holds PSur to the
        ' excavation, so its area is PSur·(H − a/2); for example F = 90, H = 10 and a = 6 give
        ' 90/7 ≈ 12.86. The second support does not shape this diagram.
        PSur = F / (0.5 * (2.0# * HH - XEL_SurSP1))


        Dim tmpCustom As CustomPressureEnvelope
        ReDim Preserve tmpCustom.Y(2)
        ReDim Preserve tmpCustom.P(2)

        tmpCustom.Y(0) = SurEL
        tmpCustom.P(0) = 0.0#
        tmpCustom.Y(1) = MyW.RES.EL(iSP1)
        tmpCustom.P(1) = PSur
        tmpCustom.Y(2) = EXCEL
        tmpCustom.P(2) = PSur
        Call CustomPressure_ApplyToWall(MyN, MySide, MyW, tmpCustom, i1, iEXC)

    End Sub


    Public Sub SheetPile_ThreeFourSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL, EXCEL, LIM_104, HH As Double

        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)

        HH = SurEL - EXCEL
        LIM_104 = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#
        Dim i, iSF, m, iSPO, iSPTB As Integer
        iSF = -1
        For i = 1 To LSUP.Count - 1  'different than the first level
            If DS.Supports(LSUP(i)).Z < SurEL Then
                iSF = LSUP(i)
                Exit For
            End If
        Next i
        If iSF < 0 Then Exit Sub

        ' As for soldier piles, three and four supports both end the plateau at the third support
        ' in the list.
        m = LSUP.Count - 1
        ' With four supports the lower point is the second-to-last support (position 2), as in the
        ' soldier pile case.
        If LSUP.Count = 4 Then m = 2
        Dim SPTB_Z As Double = DS.Supports(LSUP(m)).Z

        iSPO = MOD_Walls.Find_iAtEL(MyW, DS.Supports(iSF).Z)
        iSPTB = MOD_Walls.Find_iAtEL(MyW, SPTB_Z)

        Call SheetPile_MultipleSupports(MyW, MyN, iSur, iSPO, iSPTB, iExc, MySide)


    End Sub
    Public Sub SheetPile_FiveOrMoreSupports(ByRef LSUP As List(Of Integer), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef ST As Stage)
        Dim SurEL, EXCEL, LIM_104, HH As Double

        EXCEL = DS.GetExcavationLevel(Windex, MyN)
        Dim iExc As Integer = MOD_Walls.Find_iAtEL(MyW, EXCEL)
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        SurEL = MyW.RES.EL(iSur)


        HH = SurEL - EXCEL
        LIM_104 = 1.2
        If DS.ProjectInfo.UnitSystem = 1 Then LIM_104 = 4.0#
        Dim i, iSF, m, iSPO, iSPTB As Integer
        iSF = -1
        For i = 1 To LSUP.Count - 1  'different than the first level
            If DS.Supports(LSUP(i)).Z < SurEL Then
                iSF = LSUP(i)
                Exit For
            End If
        Next i
        If iSF < 0 Then Exit Sub

        ' Five or more supports end the plateau at the second-to-last support.
        m = LSUP.Count - 2
        Dim SPTB_Z As Double = DS.Supports(LSUP(m)).Z
        iSPO = MOD_Walls.Find_iAtEL(MyW, DS.Supports(iSF).Z)
        iSPTB = MOD_Walls.Find_iAtEL(MyW, SPTB_Z)

        Call SheetPile_MultipleSupports(MyW, MyN, iSur, iSPO, iSPTB, iExc, MySide)


    End Sub
    Public Sub SheetPile_MultipleSupports(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i1 As Integer, ByRef iSP_2 As Integer, ByRef iSPTB As Integer, ByRef iEXC As Integer, ByRef MySide As Integer)
        Dim F, XEL, XEL_Sur_SP_2, XEL_SPTB_EXC, ELSur, EXCEL, PSur As Double
        F = Integrate_PressuresR(MyW, MyN, 0, iEXC, MySide)
        ELSur = MyW.RES.EL(i1)
        EXCEL = MyW.RES.EL(iEXC)
        XEL = ELSur - EXCEL
        XEL_Sur_SP_2 = ELSur - MyW.RES.EL(iSP_2)
        XEL_SPTB_EXC = MyW.RES.EL(iSPTB) - EXCEL

        ' The divisor adds 0.5·a for the top ramp, the plateau length H − a − b, and 0.75·b for
        ' the bottom segment that ends at PSur/2; for example F = 120, H = 12, a = 3 and b = 3
        ' give 120/9.75 ≈ 12.31.
        PSur = F / (0.5 * XEL_Sur_SP_2 + (XEL - XEL_Sur_SP_2 - XEL_SPTB_EXC) + 0.75 * XEL_SPTB_EXC)


        Dim tmpCustom As CustomPressureEnvelope
        ReDim Preserve tmpCustom.Y(3)
        ReDim Preserve tmpCustom.P(3)

        tmpCustom.Y(0) = ELSur
        tmpCustom.P(0) = 0.0#
        tmpCustom.Y(1) = MyW.RES.EL(iSP_2)
        tmpCustom.P(1) = PSur
        tmpCustom.Y(2) = MyW.RES.EL(iSPTB)
        tmpCustom.P(2) = PSur
        tmpCustom.Y(3) = EXCEL
        tmpCustom.P(3) = 0.5 * PSur
        Call CustomPressure_ApplyToWall(MyN, MySide, MyW, tmpCustom, i1, iEXC)

    End Sub

    'For springs from MyN to MyN, modify springs from element i1 to i2 by LF.  i2 defines location of excavation lvl (on pier)
    Public Sub MultiplyWallSpringR(ByRef LF As Double, ByRef MyW As WallResults, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MySide As Integer, ByRef MyN As Integer)
        If MySide <= 0 Then 'Left Side
            MyW.SpLJ(i1).R(MyN) *= LF
            For ii = i1 + 1 To i2 - 1
                MyW.SpLI(ii).R(MyN) *= LF
                MyW.SpLJ(ii).R(MyN) *= LF
            Next
            MyW.SpLI(i2).R(MyN) *= LF
        Else 'Right Side
            MyW.SpRJ(i1).R(MyN) *= LF
            For ii = i1 + 1 To i2 - 1
                MyW.SpRI(ii).R(MyN) *= LF
                MyW.SpRJ(ii).R(MyN) *= LF
            Next
            MyW.SpRI(i2).R(MyN) *= LF
        End If

    End Sub


    Private Sub SetApparentBetweenKaKo(ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MySide As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ST As Stage, ByRef tempECHO As String, ByRef UseSingleAlpha As Boolean, ByRef AlphaSurDR As Double, ByRef MyXML As MyXML_Result)
        Dim H, F, PSur, XEL_Top, XEL_Bot, ELexc, ELtop, ELsp1, ELspN As Double
        Dim iExc, iSur, nSP As Integer
        Call SetExcavationLevelsAndIndexes(ST, MyW, ELexc, ELtop, H, MySide, iSur, iExc)
        ' The top and bottom ramp lengths are the stage's, as Drive_AdaptiveAparent takes them.
        Call GetTopBottomSupportElevations(DS.Supports, MyN, Windex, ELsp1, ELspN, ELexc, ELtop, nSP)
        ' Type 0 takes the ramp lengths as fractions of H; type 1 takes them as fractions of the
        ' distances from the top to the first support and from the last support to the excavation.
        ' Any other type leaves both at zero, so PSur becomes F/H, a uniform diagram.
        Select Case ST.Drive_AdaptiveApparent_HtriangType
            Case 0
                XEL_Top = H * ST.Drive_AdaptiveApparent_HsupTop
                XEL_Bot = H * ST.Drive_AdaptiveApparent_HsupBot
            Case 1
                XEL_Top = (ELtop - ELsp1) * ST.Drive_AdaptiveApparent_HsupTop
                XEL_Bot = (ELspN - ELexc) * ST.Drive_AdaptiveApparent_HsupBot
        End Select
        'Define F above excavation, max. apparent pressure, diagram above excavation

        F = Integrate_PressuresR(MyW, MyN, 0, iExc, MySide)
        ' F is reported before use, so the result output shows the thrust the peak is derived
        ' from.
        MyXML.Add_SimpleEqual("Total thrust above excavation F", "h", Math.Round(F, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF) 'B.3.1.2.3
        ' Uses the same trapezoid peak as step U; for example F = 150, H = 10, with a top ramp of
        ' 1.5 and a bottom ramp of 2.5, gives 300/16 = 18.75.
        PSur = (2.0# * F / (2.0# * H - XEL_Top - XEL_Bot))

        MyXML.Add_FractionOneByTwo("Max. apparent pressure q", "max.app", "2 F", "h", "", "2H - H", "tr.Top", "", " + H", "tr.Bot", "", Math.Round(PSur, 3), DS.ProjectInfo.UnitS)

        Dim RAT As Double = PSur / H

        ' Overwrites the springs from iSur to the excavation with the trapezoid; the support-count
        ' routine called next starts from this diagram.
        Call Drive_PlaceTrapezoidalPressures(MyN, MySide, MyW, iSur, iExc, H, XEL_Top, XEL_Bot, PSur)

    End Sub


End Class 'EABmethods
End Module
End Namespace
