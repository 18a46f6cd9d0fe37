' Moment capacities of combined sheet pile walls whose king piles are filled with reinforced
' concrete (class 46), called from Update_WallCapacity_M and no file held; written after
' COMBINEDSHEETWALL_Mcapacity and SECANT_BEAM_REINF_WALL_Mcapacity.
Namespace DEEPEX2014
Partial Module MOD_Walls
    ''' <summary>
    ''' Composite check: the combined steel system (RbX * Fy * Sxx per unit length times the wall
    ''' spacing S, as COMBINEDSHEETWALL_Mcapacity) plus the concrete core of the filled king pile,
    ''' the smaller side of its elastic moment as AdjustSteelBeamPropertiesForFilledRC gives it for
    ''' the pile. The core is counted once per spacing, as in the wall EI (SetUpCombinedSheetPileEI).
    ''' The caller divides by the wall factor for strength codes.
    ''' </summary>
    Public Sub COMBINEDSHEETWALL_FILLED_RC_Mcapacity(ByVal MyN As Integer, ByRef MyWsec As Wall, ByRef ST As Stage, ByRef MySP As List(Of Support), ByRef MyP() As Double,
                                                     ByVal MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection, ByVal FS As Double, ByRef MyW As WallBeamResults,
                                                     ByRef SC As SoilCodeCase, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Pile As SteelBeam = MyWsec.Beam
        Dim Core As ConcreteSection = Nothing
        MyWsec.Diaphragm(0).Copy(Core)
        Dim McL, McR, McyL, McyR As Double
        AdjustSteelBeamPropertiesForFilledRC(Pile, Core, MCONC, MREB, MyI, True, ConcreteCodes(DS.ConcCodeIndex), McL, McR, McyL, McyR, False, False)
        Dim Sx As Double = MyWsec.CombinedSheet.Sxx
        Dim Fb As Double = SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel
        Dim Mseg As Double = Sx * Fb * MyI.ConvFY / MyI.ConvLD * MyWsec.S + Math.Min(McL, McR)
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' The concrete core (the wall's diaphragm section, reset to the inside of the pipe) is rated
    ''' by the RC section solver of the concrete piles, which divides by FS; the combined steel
    ''' system (RbX * Fy * Sxx * S, divided by FS likewise) is added to both capacities and the
    ''' moment stress check is taken against the sum.
    ''' </summary>
    Public Sub COMBINEDSHEETWALL_FILLED_RC_Mcapacity_RCSOLVER(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef MyP() As Double, ByVal Windex As Integer,
                                                             ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef DS As DesignSection, ByRef CC As ConcreteCode,
                                                             ByVal FS As Double, ByRef MyWsec As Wall, ByRef PHI_GFRP As Double, ByRef IsSLS As Boolean, ByRef MyI As ProjectInformation,
                                                             ByRef MSTL() As StructuralMaterial)
        If MyW.Is3D = False Then
            Concrete_Pile_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, CC, FS, MyWsec, PHI_GFRP, IsSLS, MyI)
        Else
            Concrete_Pile_Mcapacity3D(MyN, MyW, MyP, MCONC, MREB, DS, CC, FS, MyWsec, PHI_GFRP, IsSLS, MyI)
        End If
        Dim Msteel As Double = MyWsec.CombinedSheet.Sxx * SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel * MyI.ConvFY / MyI.ConvLD * MyWsec.S / FS
        For N As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(N, MyN) Then Continue For
            MyW.MultL(N, MyN) += Msteel
            MyW.MultR(N, MyN) += Msteel
            MyW.MyXML(N, MyN).Add_SimpleEqual("M", "cap.steel", Math.Round(Msteel, MyI.RoundM), MyI.UnitM)
            Dim Mcap As Double = Math.Min(MyW.MultL(N, MyN), MyW.MultR(N, MyN))
            If Mcap > 0 Then
                MyW.StressCheckM(N, MyN) = Math.Abs(MyW.M(N, MyN)) / Mcap
            Else
                MyW.StressCheckM(N, MyN) = 10
            End If
            MyW.StressCheck(N, MyN) = MyW.StressCheckM(N, MyN)
        Next N
    End Sub
End Module
End Namespace
