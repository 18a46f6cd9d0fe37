' Wall shear capacities that Update_WallCapacity_V dispatches to and no file held, written after
' VSPsteelPlate_Wall and the Vcap_SoldierPile / Vcap_SheetPile section routines.
Namespace DEEPEX2014
Partial Module MOD_Walls
    ' Stores V on both faces of every used node; with OptionExamineWithExistingCap only lowers the
    ' capacities already there.
    Private Sub SetWallShearCapacity(ByRef MyW As WallBeamResults, ByVal MyN As Integer, ByVal V As Double, ByVal OptionExamineWithExistingCap As Boolean)
        For U As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(U, MyN) = True Then Continue For
            If OptionExamineWithExistingCap Then
                MyW.VultL(U, MyN) = Math.Min(V, MyW.VultL(U, MyN))
                MyW.VultR(U, MyN) = Math.Min(V, MyW.VultR(U, MyN))
            Else
                MyW.VultL(U, MyN) = V
                MyW.VultR(U, MyN) = V
            End If
        Next
    End Sub

    ' Steel beam shear of one pile (both members for double channels or double H beams).
    Private Function SteelPileShear(ByRef B As SteelBeam, ByVal UseDouble As Boolean, ByVal MyN As Integer, ByVal MyU As Integer, ByRef DS As DesignSection, ByRef MyXML As MyXML_Result, ByVal Overstress As Double) As Double
        Dim V As Double = Vcap_SoldierPile(B, DS.SteelCodeIndex, MyU, MyXML, SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo, DS.IsSeismic(MyN), Overstress)
        If UseDouble Then V *= 2
        Return V
    End Function

    ''' <summary>Soldier pile wall without reinforcement: shear of the steel beam of each pile.</summary>
    Public Sub VSP_Wall(ByRef MyW As WallBeamResults, ByVal MyN As Integer, ByVal MyU As Integer, ByRef DS As DesignSection,
                        ByVal OptionExamineWithExistingCap As Boolean, ByRef MyWsec As Wall, Optional ByVal Overstress As Double = 1)
        Dim X As New MyXML_Result
        Dim V As Double = SteelPileShear(MyWsec.Beam, MyWsec.UseDoubleChannel, MyN, MyU, DS, X, Overstress)
        SetWallShearCapacity(MyW, MyN, V, OptionExamineWithExistingCap)
        For U As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(U, MyN) Then Continue For
            MyW.MyXML(U, MyN).MyRow.AddRange(X.MyRow)
        Next
    End Sub

    ''' <summary>Steel sheet pile wall: web shear of the sheet over the wall spacing (Vcap_SheetPile).</summary>
    Public Sub VSheetPile_Wall(ByRef MyWsec As Wall, ByVal MyN As Integer, ByVal MyU As Integer, ByRef DS As DesignSection,
                               ByRef MyW As WallBeamResults, Optional ByVal Overstress As Double = 1)
        Dim X As New MyXML_Result
        Dim V As Double = Vcap_SheetPile(MyWsec.Sheet, DS.SteelCodeIndex, MyWsec, MyU, X, DS.ProjectInfo, DS.IsSeismic(MyN), Overstress)
        SetWallShearCapacity(MyW, MyN, V, False)
    End Sub

    ''' <summary>Box sheet pile wall: the box section's web shear, as for a sheet pile.</summary>
    Public Sub VBoxSheetPile_Wall(ByRef MyWsec As Wall, ByVal MyN As Integer, ByVal MyU As Integer, ByRef DS As DesignSection, ByRef MyW As WallBeamResults)
        VSheetPile_Wall(MyWsec, MyN, MyU, DS, MyW)
    End Sub

    ''' <summary>Combined sheet pile wall (of the stage's wall instance): the king piles carry the shear.</summary>
    Public Sub VCombinedSheetPile_Wall(ByRef MyWsec As Wall, ByVal MyN As Integer, ByVal MyU As Integer, ByRef DS As DesignSection,
                                       ByRef MyW As WallBeamResults, ByRef Inst As MOD_WallTemplate.WallInstance)
        Dim X As New MyXML_Result
        Dim V As Double = SteelPileShear(MyWsec.Beam, MyWsec.UseDoubleChannel, MyN, MyU, DS, X, 1)
        SetWallShearCapacity(MyW, MyN, V, False)
    End Sub

    ''' <summary>
    ''' Timber pile (diameter W) or timber rectangle (W by the spacing S): the largest shear whose
    ''' peak stress reaches Fv, 3/4 Fv A for a round section and 2/3 Fv A for a rectangle.
    ''' </summary>
    Public Sub VSPtimber_Wall(ByRef P3 As Project3D_Deep, ByRef MyW As WallBeamResults, ByVal MyN As Integer,
                              ByVal MyU As Integer, ByRef DS As DesignSection,
                              ByVal OptionExamineWithExistingCap As Boolean, ByRef MyWsec As Wall, Optional ByVal IsRect As Boolean = False)
        Dim A As Double = Math.PI / 4.0 * (MyWsec.W * DS.ProjectInfo.ConvLD) ^ 2
        Dim k As Double = 0.75
        If IsRect Then
            A = MyWsec.W * (DS.ProjectInfo.ConvLD) ^ 2 * MyWsec.S
            k = 2.0 / 3.0
        End If
        Dim Fv As Double = P3.Timber(MyWsec.TimberMatIndex).Fv * DS.ProjectInfo.ConvFY
        Dim V As Double = k * Fv * A
        SetWallShearCapacity(MyW, MyN, V, OptionExamineWithExistingCap)
        For U As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(U, MyN) Then Continue For
            MyW.MyXML(U, MyN).Add_TwoParameterMultiply("Design timber shear capacity V", "cap.des",
                               Math.Round(k * A, DS.ProjectInfo.RoundA), "",
                               Math.Round(Fv, DS.ProjectInfo.RoundF + 1), "", Math.Round(V, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
        Next
    End Sub
End Module
End Namespace
