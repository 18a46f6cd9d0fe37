Imports System.Threading
Imports DEEPEX2014

''' <summary>
''' Struts: the elastic-plastic strut spring, the pipe section report, the default struts, the
''' 3D strut stage properties and the split of shared strut sections.
''' </summary>
Public Class StrutTests

    ' all conversions 1, so a strut with E = 1000, A = 1 and L = 1 has a stiffness E·A/L of 1000
    Private Shared Function Unit() As MODprojectInfo.ProjectInformation
        Dim MyI As MODprojectInfo.ProjectInformation
        MyI.ConvLD = 1 : MyI.ConvE = 1 : MyI.ConvAE = 1
        Return MyI
    End Function

    Private Shared Function Strut1000() As MOD_Struts.Strut
        Dim S As MOD_Struts.Strut
        S.BM.E = 1000 : S.BM.A = 1
        Return S
    End Function

    <Fact>
    Public Sub AStrutPastItsCapacityKeepsTheOffsetBeyondTheElasticLimit()
        Dim MyI = Unit()
        Dim S = Strut1000()
        Dim dP As Double = 0
        ' 0.5 would give 500 > 400: the elastic limit is 400 / 1000 = 0.4, so the offset is 0.1
        Assert.Equal(400.0, MOD_Struts.Strut_R(0, S, 0.5, 0, 0, 1, 400, -400, dP, MyI))
        Assert.InRange(dP, 0.1 - 0.000001, 0.1 + 0.000001)
        ' pushed on to 0.6 it yields again: the offset grows to 0.2 (not 0.1, the old one lost)
        Assert.Equal(400.0, MOD_Struts.Strut_R(0, S, 0.6, 0, 0, 1, 400, -400, dP, MyI))
        Assert.InRange(dP, 0.2 - 0.000001, 0.2 + 0.000001)
    End Sub

    <Fact>
    Public Sub AStrutForceBelowCapacityGivesItsElasticDisplacement()
        Dim MyI = Unit()
        Dim S = Strut1000()
        Dim dP As Double = 0
        Dim C, T As Boolean
        ' 390 / 1000 = 0.39 past the initial 0.05; the limit is 0.05 + 0.4, so it has not yielded
        Dim dx As Double = MOD_Struts.Strut_Dx(0, S, 390, 0.05, 0, 1, 400, -400, dP, C, T, MyI)
        Assert.InRange(dx, 0.44 - 0.000001, 0.44 + 0.000001)
        Assert.False(C)
        Assert.False(T)
    End Sub

    <Fact>
    Public Sub ThePipeReportShowsTheModuliItNames()
        Dim MyI As MODprojectInfo.ProjectInformation
        MyI.RoundSX = 1
        Dim X As New MOD_XmlResults.MyXML_Result
        ' D 30, t 0.5: Sxx = 5042.2 / 15 = 336.1 and Z = (27000 - 24389) / 6 = 435.2
        MOD_Struts.PipeSxx(30, 0.5, 3, X, "xx", MyI)
        MOD_Struts.PipeZ(30, 0.5, 3, X, "xx", MyI)
        Assert.Contains("=336.1", X.MyRow(0))
        Assert.Contains("=435.2", X.MyRow(1))
    End Sub

    <Fact>
    Public Sub DefaultStrutsNeedOnlyOneSteel()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Steel(0)
        P3.Steel(0).E = 29000 : P3.Steel(0).g = 0.49 : P3.Steel(0).Ft = {36.0}
        P3.GeneralInfo.RoundA = 2 : P3.GeneralInfo.RoundSX = 1 : P3.GeneralInfo.RoundIX = 0
        Dim MyI As MODprojectInfo.ProjectInformation
        MyI.ConvAE = 144 : MyI.ConvE = 1
        Dim S(0) As MOD_Struts.Strut
        MOD_Struts.SetDefaultStruts(MyI, S, P3)
        ' both pipes take the one steel's weight: W = A / 144 · 0.49
        Assert.Equal(S(1).BM.A / 144 * 0.49, S(1).BM.W, 9)
        Assert.True(S(1).BM.W > 0)
    End Sub

    <Fact>
    Public Sub StagePropertiesForAnEarlierStageGoFirst()
        Dim S As New MOD_Struts3D.Strut3DD
        S.AddNewStageProperties(3, New MOD_Supports.SupportStageProperties With {.MyN = 3})
        S.AddNewStageProperties(1, New MOD_Supports.SupportStageProperties)
        Assert.Equal(2, S.StageProperties.Count)
        Assert.Equal(1, S.StageProperties(0).MyN)
        Assert.Equal(3, S.StageProperties(1).MyN)
    End Sub

    <Fact>
    Public Sub SplittingSharedStrutSectionsEndsWithTimberStrutsSharingOneSection()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ' two timber struts on timber section 0 and one steel strut on steel section 0
        Dim W As New List(Of MOD_Struts3D.Strut3DD)
        For Each k In {2, 2, 0}
            W.Add(New MOD_Struts3D.Strut3DD With {.StrutSectionType = k, .SP_Index = 0})
        Next
        Dim WS(0) As MOD_Struts.Strut
        WS(0).Name = "S0"
        Dim done As Boolean
        Dim T As New Thread(Sub()
                                MOD_Struts3D.Strut3DD.Explode_All(W, WS, P3)
                                done = True
                            End Sub)
        T.IsBackground = True
        T.Start()
        Assert.True(T.Join(10000), "the split never ended")
        Assert.True(done)
        Assert.Equal(0, WS.GetUpperBound(0))
    End Sub

    <Fact>
    Public Sub AHydraulicStrutTakesTheAreaOfItsSteelAndJackInSeries()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Steel(0)
        P3.GeneralInfo.ConvDX = 1 : P3.GeneralInfo.ConvFY = 1
        For Each x In {0.0, 10.0}
            Dim N As New MOD_NodeClass.NODE(False)
            N.X = x
            P3.NODES.Add(N)
        Next
        ' 10 long: 9 of steel (E 200, A 10) and a jack 1 long (E 100, A 10)
        Dim H As New MOD_HydraulicStruts.HydraulicStrut
        H.MainStrutSection.BM.E = 200 : H.MainStrutSection.BM.A = 10
        H.UseJack = True : H.JackType = 0 : H.Lhydraulics = 1 : H.Ahydraulics = 10 : H.Efluid = 100
        H.NumberOfHydraulicUnits = 1
        P3.HydraulicStruts.Add(H)
        Dim S As New MOD_Struts3D.Strut3DD With {.StrutSectionType = 1, .SP_Index = 0, .N1 = 0, .N2 = 1}
        Dim A, Ixx, Iyy, E, G, J, W, TH, v As Double
        S.SetFEMProperties(P3, A, Ixx, Iyy, E, G, J, W, TH, v)
        ' springs 200·10/9 = 222.2 and 100·10/1 = 1000 in series give 181.8, so A = 181.8·10/200
        Assert.InRange(A, 9.0909 - 0.001, 9.0909 + 0.001)
    End Sub

    <Fact>
    Public Sub AUnitChangeConvertsTheCustomStrutLength()
        Dim S As New MOD_Struts3D.Strut3DD With {.UseCustomL = True, .Luser = 10}
        Dim U As ModMain.UnitConversion
        U.L = 0.3048
        S.Modify_Units(U, False, False, False)
        Assert.Equal(3.048, S.Luser, 9)
    End Sub

    <Fact>
    Public Sub ASplayedStrutTakesEachSplayLoadAtItsOwnPlace()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvDX = 1 : P3.GeneralInfo.ConvWLtoF = 1
        ' the strut on steel section 0 (1 per length), the splays on section 1 (2 per length)
        ReDim P3.Struts(1)
        P3.Struts(0).BM.W = 1 : P3.Struts(1).BM.W = 2
        Dim X() As Double = {0, 10, 2, 2, 7}, Y() As Double = {0, 0, -5, 5, -5}
        For i = 0 To 4
            Dim N As New MOD_NodeClass.NODE(False)
            N.X = X(i) : N.Y = Y(i)
            P3.NODES.Add(N)
        Next
        ' a strut 10 long along X, with square splays 5 long ending on it: two at 2, one at 7
        ' that pushes it sideways with 10
        Dim M As New MOD_Struts3D.Strut3DD With {.Tag = "M", .N1 = 0, .N2 = 1, .IsActive = {True}}
        M.MySupport = New MOD_Supports.Support With {.FxST = {0.0}, .FxEND = {0.0}}
        P3.Struts3D.Add(M)
        For k = 2 To 4
            Dim S As New MOD_Struts3D.Strut3DD With {.Tag = "S" & k, .GENERALTYPE = 2, .N1 = k, .N2 = -1, .SP_Index = 1,
                .EndConnectionItemTag = "M", .OFFset2 = X(k), .IsActive = {True}}
            S.MySupport = New MOD_Supports.Support With {.FxST = {If(k = 4, 10.0, 0.0)}, .FxEND = {0.0}, .Lfree = 5}
            P3.Struts3D.Add(S)
        Next
        Dim bm As New List(Of MOD_SteelBeams.Beam_Check)
        Dim L As New List(Of MOD_Loads.BeamLoad)
        M.SetupSplayedStrutBeamChecksCompleteLoad(0, P3.Struts3D, P3.NODES, P3.GeneralInfo, P3.WallPerimeters, P3.WaleSegments, bm, L, P3)
        ' checks at 2, 2, midspan 5, 7 and the end. Half a splay's weight, 5, acts twice at 2 and
        ' once at 7: 2 x 5·2·8/10 + 5·3·2/10 = 19 at 2, 2 x 5·2·5/10 + 5·3·5/10 = 17.5 at 5 and
        ' 2 x 5·2·3/10 + 5·7·3/10 = 16.5 at 7; the strut's own weight, 1 per length, adds
        ' 0.5·x·(10 - x): 8, 12.5 and 10.5
        Assert.Equal(5, L.Count)
        Assert.Equal(27.0, L(0).Mx, 6)
        Assert.Equal(27.0, L(1).Mx, 6)
        Assert.Equal(30.0, L(2).Mx, 6)
        Assert.Equal(27.0, L(3).Mx, 6)
        ' the side push of 10 at 7 spans from the shared place 2 to the end, 8 long, 5 in:
        ' 10·3·3/8 at 5 and 10·5·3/8 at 7
        Assert.Equal(0.0, L(1).Myy, 6)
        Assert.Equal(11.25, Math.Abs(L(2).Myy), 6)
        Assert.Equal(18.75, Math.Abs(L(3).Myy), 6)
    End Sub

    <Fact>
    Public Sub AHydraulicStrutComponentClonesAsAStrutComponent()
        ' the clone was made as a wale component, not as the strut component it copies
        Dim H As New MOD_Struts3D.HYDstrutComponent With {.Type = 1, .Length = 2, .LengthOut = 0.5, .isReverse = True, .rangeMin = 1, .rangeMax = 3}
        Dim C = Assert.IsType(Of MOD_Struts3D.HYDstrutComponent)(CObj(H.clone()))
        Assert.NotSame(H, C)
        Assert.Equal({1.0, 2, 0.5, 1, 3}, {C.Type, C.Length, C.LengthOut, C.rangeMin, C.rangeMax})
        Assert.True(C.isReverse)
    End Sub

End Class
