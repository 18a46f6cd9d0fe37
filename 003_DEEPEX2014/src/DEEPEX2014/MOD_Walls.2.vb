' Builds the bending stiffness column MyW.EI(node, stage) for one wall and stage. A routine is
' picked by Wsec.WallType, and it fills a node range with either one constant EI or, for secant
' piles, a value per node that depends on the moment. SetUpWallEI is the entry point. With no wall
' elements it calls SetUpWallEI_BASE over the whole wall; otherwise it assigns the base wall over
' its elevation span, then adds each active element's EI over that element's span through
' SetUpWallEI_WithAddition. Most section routines write through SetOrAddToEI, so the assigning
' pass must run before the adding passes. Calc_AxialWallLoad separately fills or clears the
' stage's axial load column.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Walls
    '-------------------------------------------
    'EI Routines
    '-------------------------------------------
    Public Sub SetUpWallEI_BASE(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByRef M() As Double, ByRef MyU As Integer, _
                           ByRef DS As DesignSection, ByRef Wsec As Wall, ByRef UseRT_Wall As Boolean, ByRef Windex As Integer, ByRef P3 As Project3D_Deep)

        ' Without the UseRT_Wall flag the section type picks the routine; type 7 reads RT_Wal from
        ' stage 0, while the flagged branch below reads it from stage Windex. A WallType outside 0
        ' to 12 matches no case and leaves MyW.EI unchanged.
        If UseRT_Wall = False Then
            Select Case Wsec.WallType
                Case 0 'Soldier Pile Wall 
                    Call SetUpSoldierPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, P3)
                Case 1 'Sheet pile Wall
                    Call SetUpSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 2, 3 'Secant
                    ' The secant and slurry routines take explicit node bounds, so 0 to MyW.Nd is
                    ' passed to cover the full node list.
                    Call SetUpSecantPileEI(MyW, n, M, 0, MyW.Nd, MyU, DS.ProjectInfo, Wsec, P3.Concrete)
                Case 4 'slurry Wall
                    Call SetUpSlurryWallEI(MyW, n, M, 0, MyW.Nd, MyU, DS.ProjectInfo, Wsec)
                Case 5 'SPTC
                    Call SetUpSPTCwallEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 6 'Custom Wall 
                    Call SetUpCustomWallEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 7 'RT Wall 
                    Call MOD_RT_WALL.SetUpRT_WallEI(MyW, n, DS.Staging(0).RT_Wal, M, DS.ProjectInfo, Wsec)
                Case 8 'Combined Sheet
                    ' The combined-sheet routine receives the project unit system as its MyU
                    ' argument and takes no moment array.
                    Call SetUpCombinedSheetPileEI(MyW, n, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, Wsec)
                Case 9 'Box Sheet 
                    Call SetUpBoxSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 10
                    Call SetUpTimberSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, P3)
                Case 11
                    Call SetUpVinylSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 12
                    ' The corrugated routine reads the unit system from ProjectInfo itself, so MyU
                    ' is not passed.
                    Call SetUpCorrugatedSheetPileEI(MyW, DS.ProjectInfo, Wsec, n)
            End Select
        Else
            Call MOD_RT_WALL.SetUpRT_WallEI(MyW, n, DS.Staging(Windex).RT_Wal, M, DS.ProjectInfo, Wsec)
        End If
    End Sub
    ''' <summary>
    ''' Works on a single stage n. It chooses between a plain whole-wall setup and a layered setup,
    ''' where the base wall and each active element on wall Windex add EI over their own node
    ''' ranges. In the layered case it then fills any node still at zero.
    ''' </summary>
    Public Sub SetUpWallEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByRef M() As Double, ByRef MyU As Integer, _
                           ByRef DS As DesignSection, ByRef Wsec As Wall, ByRef UseRT_Wall As Boolean, ByRef Windex As Integer, ByRef P3 As Project3D_Deep)
        'We need to check if any other addendums to the wall have been added.  Wall Elements are the main ones

        'Check to see if there are any Wall Elements
        Dim b As Boolean = False
        If DS.WallElements.Count = 0 Then
            b = False
        Else
            ' b becomes True at the first element whose WallIndex matches Windex; elements
            ' belonging to other walls are ignored.
            For Each ele In DS.WallElements
                If ele.WallIndex = Windex Then b = True : Exit For
            Next
        End If
        ' The RT wall flag takes the plain path even when elements exist, because SetUpWallEI_BASE
        ' then routes straight to SetUpRT_WallEI for stage Windex.
        If b = False Or UseRT_Wall = True Then
            'use the original setup subroutime
            Call SetUpWallEI_BASE(MyW, n, M, MyU, DS, Wsec, UseRT_Wall, Windex, P3)
        Else
            'Wall elements have been applied to this wall and must be included in the integration of EI
            Dim Ntot As Integer = MyW.GetNd()
            Dim ntop As Integer
            Dim nbot As Integer
            Dim eleWall As Wall
            ' EImin starts far above any expected stiffness, so the first positive node value
            ' replaces it in the minimum search below.
            Dim EImin As Double = 1000000000000000.0 'numbers loosely used 'very large
            Dim EIchanged As Boolean = False
            'First set up el for the base wall
            If DS.Staging(Windex).S(n).BaseWallIsActive Then
                ' The base wall spans from MyWall.Top down to Top minus L. The Nothing argument
                ' converts to False, so these nodes are assigned, not added, and this pass must
                ' come before the element passes.
                ntop = Find_iAtEL(MyW.RES.EL, DS.Staging(Windex).MyWall.Top)
                nbot = Find_iAtEL(MyW.RES.EL, DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L)
                ntop = Math.Max(ntop, 0)
                ' A negative index from Find_iAtEL is replaced by Ntot, which extends the range to
                ' the last node; the Min then keeps a found index from passing Ntot.
                If nbot < 0 Then nbot = Ntot
                nbot = Math.Min(nbot, Ntot)
                Call SetUpWallEI_WithAddition(MyW, n, M, MyU, DS, Wsec, False, Windex, P3, ntop, nbot, Nothing)
            End If
            For Each ele In DS.WallElements
                If ele.WallIndex = Windex Then 'this is the wall
                    Dim mystage As Integer = n
                    ' An element's activity array can be shorter than the stage count, so the
                    ' stage is clamped. With IsActive(0 To 3) and n = 5, stage 3's activity and
                    ' section are used.
                    mystage = Math.Min(mystage, ele.IsActive.GetUpperBound(0))
                    If ele.IsActive(mystage) Then
                        ' The element's section comes from WallSections through its per-stage
                        ' WallProperty index and takes the place of Wsec for this pass.
                        eleWall = P3.WallSections(ele.WallProperty(mystage))
                        'dertermine if the wall is in hte before or after
                        ntop = Find_iAtEL(MyW.RES.EL, ele.Top)
                        nbot = Find_iAtEL(MyW.RES.EL, ele.Bottom)
                        ntop = Math.Max(ntop, 0)
                        If nbot < 0 Then nbot = Ntot
                        nbot = Math.Min(nbot, Ntot)
                        ' AddToValue True makes routines that honour the flag add the element's EI
                        ' on top of the base wall and earlier elements over overlapping nodes.
                        Call SetUpWallEI_WithAddition(MyW, n, M, MyU, DS, eleWall, False, Windex, P3, ntop, nbot, True)
                    End If
                End If
            Next
            'make sure anything with 0 is 'very large'
            For i As Integer = 0 To MyW.Nd
                ' Only positive entries count, so nodes reached by neither the base wall nor any
                ' element do not pull the minimum to zero.
                If MyW.EI(i, n) > 0.0 Then
                    EImin = Math.Min(EImin, MyW.EI(i, n))
                    EIchanged = True
                End If
            Next
            ' If no node received stiffness, every node gets 10000. Otherwise each zero node takes
            ' the smallest positive EI: for example 0, 5e6, 3e6 becomes 3e6, 5e6, 3e6.
            If EIchanged = False Then EImin = 10000
            For i As Integer = 0 To MyW.Nd
                If MyW.EI(i, n) = 0.0 Then MyW.EI(i, n) = EImin
            Next
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Uses the same dispatch as SetUpWallEI_BASE but passes the node range nStart to nFIN and the
    ''' add flag. The custom-wall and RT-wall routines take neither, so those types still write over
    ''' their own full extent.
    ''' </summary>
    Public Sub SetUpWallEI_WithAddition(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByRef M() As Double, ByRef MyU As Integer, _
                           ByRef DS As DesignSection, ByRef Wsec As Wall, ByRef UseRT_Wall As Boolean, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByVal nStart As Integer, ByRef nFIN As Integer, ByVal AddToValue As Boolean)


        If UseRT_Wall = False Then
            Select Case Wsec.WallType
                Case 0 'Soldier Pile Wall 
                    Call SetUpSoldierPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, P3, nStart, nFIN, AddToValue)
                Case 1 'Sheet pile Wall
                    Call SetUpSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, nStart, nFIN, AddToValue)
                Case 2, 3 'Secant
                    Call SetUpSecantPileEI(MyW, n, M, nStart, nFIN, MyU, DS.ProjectInfo, Wsec, P3.Concrete, AddToValue)
                Case 4 'slurry Wall
                    Call SetUpSlurryWallEI(MyW, n, M, nStart, nFIN, MyU, DS.ProjectInfo, Wsec, AddToValue)
                Case 5 'SPTC
                    Call SetUpSPTCwallEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, nStart, nFIN, AddToValue)
                Case 6 'Custom Wall 
                    Call SetUpCustomWallEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec)
                Case 7 'RT Wall 
                    Call MOD_RT_WALL.SetUpRT_WallEI(MyW, n, DS.Staging(0).RT_Wal, M, DS.ProjectInfo, Wsec)
                Case 8 'Combined Sheet
                    Call SetUpCombinedSheetPileEI(MyW, n, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, Wsec, nStart, nFIN, AddToValue)
                Case 9 'Box Sheet 
                    Call SetUpBoxSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, nStart, nFIN, AddToValue)
                Case 10
                    Call SetUpTimberSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, P3, nStart, nFIN, AddToValue)
                Case 11
                    Call SetUpVinylSheetPileEI(MyW, n, M, MyU, DS.ProjectInfo, Wsec, nStart, nFIN, AddToValue)
                Case 12
                    Call SetUpCorrugatedSheetPileEI(MyW, DS.ProjectInfo, Wsec, n, nStart, nFIN, AddToValue)
            End Select
        Else
            Call MOD_RT_WALL.SetUpRT_WallEI(MyW, n, DS.Staging(Windex).RT_Wal, M, DS.ProjectInfo, Wsec)
        End If
    End Sub
    ''' <summary>
    ''' Slurry wall EI is one value, Econc times Diaphragm(0).Ixx times ConvI, assigned or added
    ''' over nodes nSt to nD.
    ''' </summary>
    Public Sub SetUpSlurryWallEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByVal nSt As Integer, ByVal nFin As Integer, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1

        nD = nFin
        ' Only a negative end index means the whole wall here; nFin = 0 limits the range to node
        ' 0, unlike the routines that test nFIN > 0.
        If nFin < 0 Then nD = MyW.GetNd()
        Dim UC As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(MyU - 1), MOD_UnitConversions.UnitConvert(MyU - 1))
        ' For unit systems 2 and up, ConvI is the project's ConvE over ConvEA; otherwise it stays
        ' 1. The routines below repeat this rule.
        If MyU >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double = 0.0  'Concrete modulus of elasticity and inertia
        Ixx = Wsec.Diaphragm(0).Ixx
        EI = Wsec.Econc * Ixx * ConvI
        Call SetOrAddToEI(MyW, EI, n, nSt, nD, AddToValue)
    End Sub
    ''' <summary>
    ''' Soldier pile EI is constant along the pile. The formula depends on the section class index
    ''' and on whether reinforcement is used.
    ''' </summary>
    Public Sub SetUpSoldierPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, _
                                  ByVal M() As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, _
                                  ByRef myWsec As Wall, ByRef P3 As Project3D_Deep, _
                                  Optional ByVal nStart As Integer = 0, Optional ByVal nFIN As Integer = -1, _
                                  Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        ' ConvL is 12 unless the unit system is 2 or higher, where it becomes ConvLD; it scales
        ' myWsec.W before the fourth power.
        Dim ConvL As Double = 12
        nD = MyW.GetNd
        ' An nFIN of 0 or the default -1 both leave the end at GetNd.
        If nFIN > 0 Then
            nD = nFIN
        End If
        If MyU >= 2 Then
            ConvI = MyI.ConvE / MyI.ConvEA
            ConvL = MyI.ConvLD
        End If

        Dim EI As Double
        ' Class index 33 uses the solid circle pi d^4/64 with d = W times ConvL and the timber
        ' modulus; class 42 uses the solid square d^4/12. With d = 12 these give about 1018 and
        ' 1728 before the modulus is applied.
        If myWsec.WallTypeClassIndex = 33 Then
            Dim dx As Double = myWsec.W * MyI.ConvLD
            EI = Math.PI * ((myWsec.W * ConvL) ^ 4 / 64) * P3.Timber(myWsec.TimberMatIndex).E * ConvI  'Use *Ee to convert to stainless steel
        ElseIf myWsec.WallTypeClassIndex = 42 Then  'Steel timber wall
            Dim dx As Double = myWsec.W * MyI.ConvLD
            EI = ((myWsec.W * ConvL) ^ 4 / 12) * P3.Timber(myWsec.TimberMatIndex).E * ConvI 'Use *Ee to convert to stainless steel
        Else
            If myWsec.UseReinforcement = False Then
                EI = myWsec.Beam.Ixx * myWsec.Esteel * ConvI  'Use *Ee to convert to stainless steel
                ' A double channel doubles the steel EI for beam types 3 and 0; other beam types
                ' keep a single section.
                If myWsec.Beam.Type = 3 And myWsec.UseDoubleChannel = True Then
                    EI *= 2
                End If
                If myWsec.Beam.Type = 0 And myWsec.UseDoubleChannel = True Then
                    EI *= 2
                End If
            Else
                ' With reinforcement, the steel beam is ignored and the concrete modulus times pi
                ' times Diaphragm(0).Ixx is used.
                EI = myWsec.Econc * Math.PI * myWsec.Diaphragm(0).Ixx * ConvI
            End If
        End If

        Call SetOrAddToEI(MyW, EI, n, nStart, nD, AddToValue)
    End Sub
    ''' <summary>
    ''' Composite EI is the sum of a steel beam term and a concrete rectangle term. Only beam type 3
    ''' with UseDoubleChannel doubles the steel term here.
    ''' </summary>
    Public Sub SetUpSPTCwallEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, Optional ByVal nST As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double, Ast As Double


        Dim ConvI As Double = 1
        Dim ConvL As Double = 12
        nD = MyW.GetNd
        If nFIN > 0 Then nD = nFIN
        If MyU >= 2 Then
            ConvI = MyI.ConvE / MyI.ConvEA
            ConvL = MyI.ConvLD
        End If

        Dim EI As Double
        Dim mult As Integer = 1
        If Wsec.Beam.Type = 3 And Wsec.UseDoubleChannel = True Then mult = 2
        ' The concrete rectangle Bf H^3/12 is scaled by ConcreteEffectI as a percent, so
        ' ConcreteEffectI = 50 keeps half of it.
        EI = ConvI * (mult * Wsec.Beam.Ixx * Wsec.Esteel + Wsec.ConcreteEffectI / 100 * (Wsec.Diaphragm(0).Bf * Wsec.Diaphragm(0).H ^ 3 / 12) * Wsec.Econc)

        Call SetOrAddToEI(MyW, EI, n, nST, nD, AddToValue)  'Use *Ee to convert to stainless steel

    End Sub
    ''' <summary>
    ''' Custom wall EI comes from the first user beam only and is assigned to every node 0 to
    ''' MyW.Nd. It takes no node range or add flag, so in a layered setup it overwrites everything
    ''' written before it.
    ''' </summary>
    Public Sub SetUpCustomWallEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall)
        Dim i, idx As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        Dim ConvL As Double = 12
        If MyU >= 2 Then
            ConvI = MyI.ConvE / MyI.ConvEA
            ConvL = MyI.ConvLD
        End If
        Dim EI As Double
        EI = Wsec.UserBeams(0).I * Wsec.UserBeams(0).E * ConvI  'Use *Ee to convert to stainless steel
        For i = 0 To MyW.Nd
            MyW.EI(i, n) = EI
        Next
    End Sub
    Public Sub SetUpSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, _
                                ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, _
                                Optional ByVal nStart As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        nD = MyW.GetNd
        If nFIN > 0 Then
            nD = nFIN
        End If
        If MyU >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double

        ' Sheet EI is the section Ixx times Esteel times MyW.S, constant from nStart to nD.
        EI = Wsec.Sheet.Ixx * Wsec.Esteel * MyW.S * ConvI  'Use *Ee to convert to stainless steel
        Call SetOrAddToEI(MyW, EI, n, nStart, nD, AddToValue)

    End Sub
    Public Sub SetUpTimberSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, _
                                  ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef myWsec As Wall, _
                                  ByRef P3 As Project3D_Deep, Optional ByVal nSTART As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        Dim ConvL As Double = 12
        nD = MyW.GetNd
        If nFIN > 0 Then
            nD = nFIN
        End If
        If MyU >= 2 Then
            ConvI = MyI.ConvE / MyI.ConvEA
            ConvL = MyI.ConvLD
        End If

        Dim EI As Double
        ' Uses the rectangle formula b h^3/12 with b = S times ConvL and h = W times ConvL, then
        ' multiplies by the timber material modulus.
        EI = myWsec.S * ConvL * (myWsec.W * ConvL) ^ 3 / 12 * P3.Timber(myWsec.TimberMatIndex).E * ConvI  'Use *Ee to convert to stainless steel
        Call SetOrAddToEI(MyW, EI, n, nSTART, nD, AddToValue)

    End Sub
    Public Sub SetUpBoxSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, Optional ByVal nST As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        nD = MyW.GetNd
        If nFIN > 0 Then nD = nFIN
        If MyU >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double

        ' Box sheets use the Ixx of their equivalent sheet section and otherwise follow the plain
        ' sheet formula.
        EI = Wsec.MyBoxSheet.SheetEquivalent.Ixx * Wsec.Esteel * MyW.S * ConvI  'Use *Ee to convert to stainless steel
        Call SetOrAddToEI(MyW, EI, n, nST, nD, AddToValue)

    End Sub
    ''' <summary>
    ''' Without reinforcement, EI is either a constant steel value or a cracked value per node from
    ''' Ieff_SecantWall, driven by M(idx). Reinforced piles use the concrete circle. A secondary
    ''' pile term may be added, and finally the range is averaged and added to any incoming EI.
    ''' </summary>
    Public Sub SetUpSecantPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByVal nST As Integer, ByVal nFin1 As Integer, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, ByRef Concrete() As StructuralMaterial, Optional ByVal AddToValue As Boolean = False)
        'NOTE THAT THE DEFAULT METHOD IS TO USE THE FULL PILE.  IF THE REINFORCEMENT DATA IS ENTERED THEN THE WALL ON IS USED WHICH ASSUMES 
        'THAT THE CONCRETE DOES NOT CONTRIBUTE TO FLEXURE.

        Dim U As Integer = 1, ntot As Integer  'Default to Imperial 1 = use inches
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim Ip As Double 'Moment of inertia for the partial pile 'per inch.
        Dim Bwall As Double
        Dim a, theta, Rp As Double
        Dim ConvI As Double = 1
        Dim ConvL As Double = 12

        nD = nFin1
        ' An nFin1 of 0 or less means the whole wall.
        If nFin1 <= 0 Then
            nD = MyW.GetNd()
        End If
        If MyU >= 2 Then
            ConvI = MyI.ConvE / MyI.ConvEA
            ConvL = MyI.ConvLD
        End If
        ' BaseEI has nD - nST + 1 slots (at least one) offset by nST. It must be captured here,
        ' because every branch below writes MyW.EI with plain assignment.
        Dim BaseEI(Math.Max(nD - nST, 0)) As Double
        If AddToValue Then
            For i As Integer = nST To nD
                BaseEI(i - nST) = MyW.EI(i, n)
            Next
        End If
        Dim EI As Double
        'NOTE: Only set it up here if there is no reinforcement bars for the concrete.
        If Wsec.UseReinforcement = False Then
            ' Beam type 1 ignores the concrete and M and writes the steel EI alone.
            If Wsec.Beam.Type = 1 Then 'double channel Secant pile
                For idx = nST To nD 'Number of calculations
                    MyW.EI(idx, n) = Wsec.Esteel * Wsec.Beam.Ixx * ConvI
                Next idx
            Else
                ' For WallType 2, Bwall is MyW.S capped at Bf + 2*D of the beam. The Ip from the
                ' acos step is replaced inside the node loop before any use.
                If Wsec.WallType = 2 Then 'Secant pile
                    Ip = 0
                    Rp = Wsec.Beam.D * MyI.ConvDX
                    If Rp < Wsec.W Then
                        theta = Math.Acos(Rp / Wsec.W)
                        Ip = (Math.Sin(theta) * Wsec.W) * MyI.ConvLD
                    Else
                        Ip = 0
                    End If
                    Bwall = MyW.S
                    Rp = (Wsec.Beam.Bf + 2 * Wsec.Beam.D)
                    Bwall = Math.Min(Bwall, Rp)
                Else
                    Ip = 0
                    Rp = Wsec.Beam.D * MyI.ConvDX
                    If Rp < Wsec.W Then
                        ' The chord is sqrt(W^2 - Rp^2) times ConvLD: with Rp = 3 and W = 5, theta
                        ' = acos(0.6) and Ip = 4 times ConvLD. Bwall is set only when Rp < W;
                        ' otherwise it keeps its default of 0.
                        theta = Math.Acos(Rp / Wsec.W)
                        Ip = (Math.Sin(theta) * Wsec.W) * MyI.ConvLD
                        Bwall = Math.Min(Wsec.Beam.Bf, Ip)
                    Else
                        Ip = 0
                    End If
                End If

                ' Applies the same doubling rule as soldier piles, scaling both Ixx and area
                ' before they enter the cracked-section calculation.
                Dim mult As Integer = 1
                If Wsec.Beam.Type = 3 And Wsec.UseDoubleChannel = True Then mult = mult * 2
                If Wsec.Beam.Type = 0 And Wsec.UseDoubleChannel = True Then mult = mult * 2

                For idx = nST To nD 'Number of calculations
                    Ip = Ieff_SecantWall(Bwall, Wsec.Beam.D, Wsec.Beam.tf, Wsec.Beam.Bf, mult * Wsec.Beam.Ixx, _
                        mult * Wsec.Beam.A, Wsec.Beam.tw, Wsec.Beam.E, Wsec.Econc, Wsec.Fc, M(idx), MyU, Wsec.ConcreteEffectI, Wsec.UseCover, Wsec.W * MyI.ConvLD)
                    'NOTE: Ee and Esteel are in Imperial.  The times uses Ee for consistency in the I calcs
                    MyW.EI(idx, n) = Wsec.Esteel * Ip * ConvI  'Use *Ee to convert to stainless steel
                Next idx
            End If
        Else 'use the reinforced pile
            ' Both reinforced branches compute the same value, Econc times pi times
            ' Diaphragm(0).Ixx.
            If Wsec.UsePlainConcrete = False Then
                For idx = nST To nD 'Number of calculations
                    MyW.EI(idx, n) = Wsec.Econc * Math.PI * Wsec.Diaphragm(0).Ixx * ConvI 'cross section changed, use all concrete here.
                Next idx
            Else
                For idx = nST To nD 'Number of calculations
                    MyW.EI(idx, n) = Wsec.Econc * Math.PI * (Wsec.Diaphragm(0).Ixx) * ConvI 'cross section changed, use all concrete here.
                Next idx
            End If
        End If

        If Wsec.HasReinforcedSecondaryPile = True Then
            Dim MatIndex As Integer = Wsec.ConcMatIndex
            ' When the unreinforced material index is not negative, it replaces ConcMatIndex for
            ' the secondary pile's modulus.
            If Wsec.UnreinforcedConcMatIndex >= 0 Then MatIndex = Wsec.UnreinforcedConcMatIndex
            Dim Ee As Double = Concrete(MatIndex).E
            ' Secondary pile EI is 0.7 times the modulus times the circle pi H^4/64. It is
            ' multiplied by Secant_NemptyPiles when several empty piles are used.
            Dim MyEI As Double = 0.7 * Ee * Math.PI * (Wsec.SecondaryPile.H ^ 4 / 64) * ConvI
            If Wsec.Secant_MultipleEmptyPiles = True Then MyEI *= Wsec.Secant_NemptyPiles
            For i As Integer = nST To nD
                MyW.EI(i, n) += MyEI
            Next
        End If

        'normalize EI to account for any zero
        Dim sum As Double = 0.0
        For i As Integer = nST To nD
            sum += MyW.EI(i, n)
        Next
        ' Averaging gives the whole span one EI. For example, nodes 2 to 5 holding 10, 10, 20, 20
        ' sum to 60 over 4 nodes, giving 15 each before BaseEI is added.
        sum /= (nD - nST + 1)
        ' BaseEI holds the incoming EI when adding to it, and stays zero otherwise.
        For i As Integer = nST To nD
            MyW.EI(i, n) = sum + BaseEI(i - nST)
        Next


    End Sub
    Public Sub SetUpCombinedSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, _
                                        ByRef Wsec As Wall, Optional ByVal nST As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        nD = MyW.GetNd
        If nFIN > 0 Then
            nD = nFIN
        End If
        If MyU >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double
        ' Uses Wsec.S rather than the MyW.S used by the sheet routines. Class 46 adds a concrete
        ' circle pi H^4/64 scaled by ConcreteEffectI as a percent.
        EI = Wsec.CombinedSheet.Ixx * Wsec.Esteel * Wsec.S * ConvI  'Use *Ee to convert to stainless steel
        If Wsec.WallTypeClassIndex = 46 Then
            EI += (Wsec.Diaphragm(0).H ^ 4 * Math.PI / 64) * Wsec.Econc * Wsec.ConcreteEffectI / 100 * ConvI
        End If
        Call SetOrAddToEI(MyW, EI, n, nST, nD, AddToValue)

    End Sub
    ''' <summary>
    ''' AddToValue is an Integer here. With Option Strict Off, a nonzero value becomes True when
    ''' passed to SetOrAddToEI, so Boolean callers get the same behaviour as elsewhere.
    ''' </summary>
    Public Sub SetUpVinylSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer, ByVal M() As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, Optional ByVal nST As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Integer = 0)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        nD = MyW.GetNd
        If nFIN > 0 Then
            nD = nFIN
        End If
        If MyU >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double
        ' Vinyl EI combines the sheet Ixx with the vinyl material modulus and MyW.S.
        EI = Wsec.Sheet.Ixx * Wsec.MyVinylSheet.E * MyW.S * ConvI  'Use *Ee to convert to stainless steel
        Call SetOrAddToEI(MyW, EI, n, nST, nD, AddToValue)

    End Sub
    Public Sub SetUpCorrugatedSheetPileEI(ByRef MyW As MOD_WallResults.WallResults, _
                                          ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Wsec As Wall, ByRef n As Integer, _
                                          Optional ByVal nST As Integer = 0, Optional ByVal nFIN As Integer = -1, Optional ByVal AddToValue As Boolean = False)
        Dim idx As Integer, nD As Integer
        Dim Ixx As Double
        Dim ConvI As Double = 1
        nD = MyW.GetNd
        If nFIN > 0 Then
            nD = nFIN
        End If
        ' The unit test reads MyI.UnitSystem directly; EI uses the corrugated section's own Ixx
        ' and modulus.
        If MyI.UnitSystem >= 2 Then ConvI = MyI.ConvE / MyI.ConvEA
        Dim EI As Double
        EI = Wsec.CorrugatedSheet.Ixx * Wsec.CorrugatedSheet.E * MyW.S * ConvI  'Use *Ee to convert to stainless steel
        Call SetOrAddToEI(MyW, EI, n, nST, nD, AddToValue)

    End Sub
    ''' <summary>
    ''' Shared writer for the constant-EI routines. It loops from nSTART to nD inclusive on stage
    ''' column MyN, adding val when AddToValue is True and assigning it otherwise; if nSTART is
    ''' greater than nD, nothing is written.
    ''' </summary>
    Public Sub SetOrAddToEI(ByRef myw As MOD_WallResults.WallResults, ByRef val As Double, ByRef MyN As Integer, ByRef nSTART As Integer, ByRef nD As Integer, ByRef AddToValue As Boolean)
        'if addtovalue=true then add to otherwise assign
        Dim i As Integer

        If AddToValue = True Then
            For i = nSTART To nD
                myw.EI(i, MyN) += val
            Next
        Else
            For i = nSTART To nD
                myw.EI(i, MyN) = val
            Next
        End If

        Exit Sub
    End Sub
    Public Function Ieff_SecantWall(ByVal Beff As Double, ByVal D As Double, ByVal tf As Double, ByVal bf As Double, _
                                    ByVal Ixx As Double, ByVal Ast As Double, ByVal Tw As Double, _
                                    ByVal Esteel As Double, ByVal Econc As Double, ByVal Fc As Double, _
                                    ByVal M As Double, ByRef MyU As Integer, ByRef concIE As Double, ByRef OptUseFULLPILE As Boolean, ByVal DiamDX As Double) As Double
        Dim Mcr, Icr, Iuncr, IFINAL As Double, Ilefthalf, Irighthalf As Double, n As Double
        Dim convLD As Double = 1.0
        Dim convA As Double = 1.0, convI As Double, convE As Double, cv4 As Double, convF As Double, convM As Double
        Dim AlphaI As Double = concIE / 100
        ' For MyU 2 and up, each input is scaled by the ratio of its factor in UnitConvert(MyU -
        ' 1) to UnitConvert(0). Icr and Ixx are divided by convI at the end, so callers get values
        ' back in their own units.
        If MyU >= 2 Then
            convLD = MOD_UnitConversions.UnitConvert(MyU - 1).Dx / MOD_UnitConversions.UnitConvert(0).Dx
            convI = MOD_UnitConversions.UnitConvert(MyU - 1).I / MOD_UnitConversions.UnitConvert(0).I
            convA = MOD_UnitConversions.UnitConvert(MyU - 1).A / MOD_UnitConversions.UnitConvert(0).A
            convE = MOD_UnitConversions.UnitConvert(MyU - 1).E / MOD_UnitConversions.UnitConvert(0).E
            convF = MOD_UnitConversions.UnitConvert(MyU - 1).fc / MOD_UnitConversions.UnitConvert(0).fc
            convM = MOD_UnitConversions.UnitConvert(MyU - 1).M / MOD_UnitConversions.UnitConvert(0).M
            Beff *= convLD
            D *= convLD
            tf *= convLD
            bf *= convLD
            Ixx *= convI
            Ast *= convA
            Tw *= convLD
            Esteel *= convE
            Econc *= convE
            Fc *= convF
            M *= convM
            DiamDX *= convLD
        End If
        n = Esteel / Econc
        ' Full-pile mode uses the whole circle of diameter DiamDX and adds the steel as Ixx(n -
        ' 1); otherwise it uses the rectangle Beff by D from I_rect plus Ixx times n.
        If OptUseFULLPILE Then
            Iuncr = Math.PI * DiamDX ^ 4 / 64 + Ixx * (n - 1)
        Else
            Iuncr = I_rect(Beff, D) + Ixx * n
        End If
        ' Mcr is Iuncr times sqrt(Fc*1000) times 7.5, divided by 1000 times half of D.
        Mcr = Iuncr * Math.Sqrt(Fc * 1000.0#) * 7.5 / (1000 * D / 2)
        Iuncr /= n  'Switch to concrete section I

        ' Below cracking, the concrete part is reduced by AlphaI = concIE/100 (70 gives 0.7) and
        ' the result is used directly as Icr.
        If Math.Abs(M) <= Mcr Then
            If OptUseFULLPILE Then
                Iuncr = Math.PI * DiamDX ^ 4 / 64 * AlphaI + Ixx * (n - 1)
            Else
                Iuncr = I_rect(Beff, D) * AlphaI + Ixx * n
            End If
            Mcr = Iuncr * Math.Sqrt(Fc * 1000.0#) * 7.5 / (1000 * D / 2)
            Iuncr /= n  'Switch to concrete section I
            Icr = Iuncr
        Else
            Try
                Icr = ICrack_SecantWall(Beff, D, tf, bf, Ixx, Ast, Tw, Esteel, Econc)
                ' Blends by the cube of Mcr/|M|. With Mcr/|M| = 0.5, Icr = 0.125 Iuncr + 0.875
                ' times the cracked value, moving toward the cracked value as M grows.
                Icr = (Mcr / Math.Abs(M)) ^ 3.0# * Iuncr + (1 - (Mcr / Math.Abs(M)) ^ 3.0#) * Icr
                Icr = Math.Min(Icr, Iuncr)  'Special case when the DX < column size
            Catch ex As Exception
                ' Any exception in the cracked calculation sets Icr to 0, so the Max below returns
                ' Ixx.
                Icr = 0
            End Try
        End If

        If MyU >= 2 Then
            Icr *= (1 / convI)
            Ixx *= (1 / convI)
        End If

        Ieff_SecantWall = Math.Max(Icr, Ixx)

        Exit Function

    End Function
    Public Function ICrack_SecantWall(ByVal Beff As Double, ByVal D As Double, ByVal tf As Double, ByVal bf As Double, _
                                      ByVal Ixx As Double, ByVal Ast As Double, ByVal Tw As Double, _
                                      ByVal Esteel As Double, ByVal Econc As Double) As Double
        Dim A As Double, B As Double, C As Double, x1 As Double, x2 As Double
        Dim cw, dx1, dx2 As Double, n As Double
        Dim ICR As Double
        cw = bf - Tw
        dx1 = D - tf
        n = Esteel / Econc
        A = (Beff / n)
        B = (cw * tf + 2 * bf * D - 2 * cw * dx1)
        C = (-cw * tf ^ 2 - bf * D ^ 2 + cw * D ^ 2)
        Dim OK As Boolean = Solve_Quadratic(x1, x2, A, B, C)
        If OK = True Then
            ' The larger root is used; if it is negative, or Solve_Quadratic returns False, the
            ' steel Ixx alone is returned.
            x1 = Math.Max(x1, x2)
            If x1 >= 0 Then
                ICR = (Ixx + Ast * ((D / 2) - x1) ^ 2) + (Beff * x1 ^ 3 / 3)
            Else
                ICR = Ixx
            End If
        Else
            ICR = Ixx
        End If
        ICrack_SecantWall = ICR
    End Function

    ''' <summary>
    ''' Fills the axial load array MyP for stage MyN, or clears the stage's RES.P column when
    ''' UseWallAxialB is False.
    ''' </summary>
    Public Sub Calc_AxialWallLoad(ByVal MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, _
                                  ByRef MyP() As Double, ByRef UseWallAxialB As Boolean, _
                                  ByRef WSEC() As Wall, ByRef MSTL() As StructuralMaterial, _
                                  ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef P3 As Project3D_Deep)
        ' ReDim sizes MyP to indices 0 to MyWall.Nd and discards its previous contents, leaving
        ' zeros.
        ReDim MyP(DS.Staging(Windex).MyWall.Nd)
        Dim i As Integer
        If UseWallAxialB Then
            Call Calc_AxialWallLoadBase(MyN, DS, Windex, MyP, UseWallAxialB, WSEC, MSTL, MCONC, MREB, P3)
            'Now apply the element axial loads to this if there are any
            Try
                ' The element step is called through the first wall element. Any exception it
                ' throws is caught and discarded, and the base result already in MyP stands.
                Call DS.WallElements(0).DistributeBaseWallMomentsToElements(DS.Staging(Windex).Wres, Windex, DS.WallElements, WSEC, MyN, DS.ProjectInfo, False, True, DS, P3)
            Catch ex As Exception

            End Try
        Else
            ' In this branch MyP stays all zeros from the ReDim, and the stored P column is
            ' cleared to match.
            For i = 0 To DS.Staging(Windex).MyWall.Nd
                DS.Staging(Windex).Wres.RES.P(i, MyN) = 0.0
            Next
        End If
    End Sub

End Module
End Namespace
