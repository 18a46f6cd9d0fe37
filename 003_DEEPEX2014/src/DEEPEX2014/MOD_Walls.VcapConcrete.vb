' Reinforced concrete wall shear capacities that Update_WallCapacity_V dispatches to and no file
' held: reinforced piles, the reinforced secondary piles of secant walls and rectangular diaphragm
' panels. Each node takes the diaphragm section of its slab index and its own M, V and P, and the
' code's section shear routine (MOD_Tunnels.CalcShearCap, as for tunnel linings) gives the capacity.
Namespace DEEPEX2014
Partial Module MOD_Walls
    ' Section type 4 is the circular pile, 0 the rectangular panel (as Concrete_Pile_Mcapacity sets them).
    Private Function WallNodeShearCapacity(ByRef Sec As ConcreteSection, ByVal SectionType As Integer, ByRef MyW As WallBeamResults, ByVal U As Integer, ByVal MyN As Integer,
                                           ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode, ByVal IncludeAxial As Boolean, ByVal IsService As Boolean,
                                           ByRef MyXML As MyXML_Result) As Double
        Dim C As New ConcreteSection(0)
        Sec.Copy(C)
        C.Type = SectionType
        Dim L As New BeamLoad
        L.Mx = MyW.M(U, MyN)
        L.Vx = Math.Max(Math.Abs(MyW.VI(U, MyN)), Math.Abs(MyW.VJ(U, MyN)))
        L.P = MyW.P(U, MyN)
        Dim UsedGFRP As Boolean = False
        Return Math.Abs(CalcShearCap(C, CC, L, MyXML, IncludeAxial, MyI, IsService, UsedGFRP))
    End Function

    Private Sub ConcreteWallShear(ByRef MyWsec As Wall, ByRef MyW As WallBeamResults, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode,
                                  ByVal IncludeAxial As Boolean, ByVal IsService As Boolean, ByVal SectionType As Integer)
        For U As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(U, MyN) Then Continue For
            Dim X As New MyXML_Result
            Dim V As Double = WallNodeShearCapacity(MyWsec.Diaphragm(MyW.SlabIndex(U)), SectionType, MyW, U, MyN, MyI, CC, IncludeAxial, IsService, X)
            MyW.VultL(U, MyN) = V
            MyW.VultR(U, MyN) = V
            MyW.MyXML(U, MyN).MyRow.AddRange(X.MyRow)
        Next
    End Sub

    ''' <summary>Reinforced concrete pile wall: shear of the circular pile section at each node.</summary>
    Public Sub VSP_CIRCOL_NEW(ByRef MyW As WallBeamResults, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode,
                              ByVal IncludeAxial As Boolean, ByRef MyWsec As Wall, ByVal IsService As Boolean)
        ConcreteWallShear(MyWsec, MyW, MyN, MyI, CC, IncludeAxial, IsService, If(MyWsec.WallTypeClassIndex = 40, 0, 4))
    End Sub

    ''' <summary>Diaphragm (slurry) wall panel: shear of the rectangular panel section at each node.</summary>
    Public Sub VSP_DIAPHRAGM_RECT(ByRef MyWsec As Wall, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode,
                                  ByVal IncludeAxial As Boolean, ByRef MyW As WallBeamResults, ByVal IsService As Boolean)
        ConcreteWallShear(MyWsec, MyW, MyN, MyI, CC, IncludeAxial, IsService, 0)
    End Sub

    ''' <summary>
    ''' Secant wall with reinforced secondary piles: each spacing holds a primary and a secondary
    ''' pile, so the secondary pile's shear (without axial load) is added to the capacity already set
    ''' for the primary one; with OptionExamineWithExistingCap it only lowers it instead.
    ''' </summary>
    Public Sub VSP_SECANT_SECONDARY(ByRef MyWsec As Wall, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef CC As ConcreteCode,
                                    ByVal OptionExamineWithExistingCap As Boolean, ByRef MyW As WallBeamResults, ByVal IsService As Boolean)
        If MyWsec.SecondaryPile Is Nothing Then Exit Sub
        For U As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(U, MyN) Then Continue For
            Dim X As New MyXML_Result
            Dim V As Double = WallNodeShearCapacity(MyWsec.SecondaryPile, 4, MyW, U, MyN, MyI, CC, False, IsService, X)
            If OptionExamineWithExistingCap Then
                MyW.VultL(U, MyN) = Math.Min(V, MyW.VultL(U, MyN))
                MyW.VultR(U, MyN) = Math.Min(V, MyW.VultR(U, MyN))
            Else
                MyW.VultL(U, MyN) += V
                MyW.VultR(U, MyN) += V
            End If
            MyW.MyXML(U, MyN).MyRow.AddRange(X.MyRow)
        Next
    End Sub
End Module
End Namespace
