' Builds nodal lateral-pressure diagrams for a wall and uses them to check cantilever embedment,
' by a horizontal force ratio and by a moment ratio, and to find the toe length at which each
' ratio first reaches 1.0. Each node has two pressure values: wi closes the segment above the node
' and wj opens the segment below it, so a jump at a node (for example at ELpass) is kept. Segments
' are integrated by the trapezoid rule over adjacent nodes, and point loads are added at nodes.
' Results go back into WallResults (WI/WJ columns per stage) and into Stage fields, and XML echo
' lines are written when recording is on.
Imports System.Math
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_3D_Project


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator




    ''' <summary>
    ''' Fills wi(i) and wj(i) for nodes i1..i2 as factored active minus factored passive pressure,
    ''' plus surcharge and EQ terms and a water term. Multipliers depend on node elevation against
    ''' ELpass: above it all terms use MyW.S, and below it the factored SAct/SPass/Swater are used.
    ''' Which side gets SAct and which gets SPass depends on Dr_Side.
    ''' </summary>
    Public Sub Place_TotalPresI1toI2(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal i1 As Integer, ByVal i2 As Integer, ByRef wi() As Double, _
                                     ByRef wj() As Double, ByVal ELpass As Double, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double, ByVal UseNetWaterPressureMethodB As Boolean)

        Dim MyActi, MyActj, MyPassi, MyPassj, MyWateri, MyWaterj, Myeqi, Myeqj As Double
        Dim i As Integer
        Dim NewWaterFdrive, NewWaterFRes As Double
        Dim WaterDiff As Double

        ' For method A the drive and resist water factors follow the side, so with Dr_Side > 0 the
        ' right-side water gets WaterFDR instead of the left.
        If Dr_Side <= 0 Then
            NewWaterFdrive = WaterFDR
            NewWaterFRes = WaterFRES
        Else
            NewWaterFdrive = WaterFRES
            NewWaterFRes = WaterFDR
        End If

        ' Both bounds are inclusive; the caller must size wi and wj past i2.
        For i = i1 To i2

            ' Only Dr_Side = -1 takes the first table; Dr_Side = 0 falls to the second table even
            ' though it counts as left-driving for the water factors above.
            If Dr_Side = -1 Then
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        MyActi = MyW.S : MyActj = MyW.S
                        MyPassi = MyW.S : MyPassj = MyW.S
                        Myeqi = MyW.S : Myeqj = MyW.S
                        MyWateri = MyW.S : MyWaterj = MyW.S
                    ' Exactly at ELpass the i value, which closes the segment above, stays
                    ' unfactored, while the j value, which opens the segment below, takes the
                    ' factors, so the diagram steps at that node.
                    Case ELpass
                        MyActi = MyW.S : MyActj = MyW.SAct
                        MyPassi = MyW.S : MyPassj = MyW.SPass
                        Myeqi = MyW.S : Myeqj = MyW.Swater
                        MyWateri = MyW.S : MyWaterj = MyW.SAct
                    ' Below ELpass the left (SpL) terms take SAct and the right (SpR) passive
                    ' terms take SPass.
                    Case Is < ELpass
                        MyActi = MyW.SAct : MyActj = MyW.SAct
                        MyPassi = MyW.SPass : MyPassj = MyW.SPass
                        Myeqi = MyW.Swater : Myeqj = MyW.Swater
                        MyWateri = MyW.SAct : MyWaterj = MyW.SAct
                End Select
            Else
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        MyActi = MyW.S : MyActj = MyW.S
                        MyPassi = MyW.S : MyPassj = MyW.S
                        Myeqi = MyW.S : Myeqj = MyW.S
                        MyWateri = MyW.S : MyWaterj = MyW.S
                    ' Mirror of the Dr_Side = -1 case: left terms get SPass and right terms get
                    ' SAct, because the right side drives.
                    Case ELpass
                        MyActi = MyW.S : MyActj = MyW.SPass
                        MyPassi = MyW.S : MyPassj = MyW.SAct
                        Myeqi = MyW.S : Myeqj = MyW.Swater
                        MyWateri = MyW.S : MyWaterj = MyW.SAct
                    Case Is < ELpass
                        MyActi = MyW.SPass : MyActj = MyW.SPass
                        MyPassi = MyW.SAct : MyPassj = MyW.SAct
                        Myeqi = MyW.Swater : Myeqj = MyW.Swater
                        MyWateri = MyW.SAct : MyWaterj = MyW.SAct
                End Select
            End If


            ' The surcharge (Qpres) and EQ terms use the water multiplier (SAct), not the active
            ' one.
            wi(i) = MyActi * MyW.SpLI(i).R(MyN) + MyWateri * MyW.QpresI(i, MyN) - MyW.SpRI(i).R(MyN) * MyPassi + MyWateri * MyW.EQI(i, MyN)
            wj(i) = MyActj * MyW.SpLJ(i).R(MyN) + MyWaterj * MyW.QpresJ(i, MyN) - MyW.SpRJ(i).R(MyN) * MyPassj + MyWaterj * MyW.EQJ(i, MyN)
            ' Method A factors each side's water pressure separately and subtracts, e.g.
            ' WpresL=10, WpresR=4, factors 1.3/1.0 give 13 - 4 = 9 before the Myeq multiplier.
            If UseNetWaterPressureMethodB = False Then
                wi(i) += Myeqi * (NewWaterFdrive * MyW.WpresL(i, MyN) - NewWaterFRes * MyW.WpresR(i, MyN))
                wj(i) += Myeqj * (NewWaterFdrive * MyW.WpresL(i, MyN) - NewWaterFRes * MyW.WpresR(i, MyN))
            Else
                ' Method B factors only the net difference, using the drive factor when the
                ' difference pushes from the driving side, e.g. 10 - 4 = 6 with Dr_Side = -1 and
                ' WaterFDR = 1.3 gives 7.8. A zero difference stays zero.
                WaterDiff = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                If Dr_Side <= 0 Then
                    If WaterDiff > 0 Then
                        WaterDiff *= WaterFDR
                    ElseIf WaterDiff < 0 Then
                        WaterDiff *= WaterFRES
                    End If
                Else
                    If WaterDiff < 0 Then
                        WaterDiff *= WaterFDR
                    ElseIf WaterDiff > 0 Then
                        WaterDiff *= WaterFRES
                    End If
                End If
                wi(i) += Myeqi * WaterDiff
                wj(i) += Myeqj * WaterDiff

            End If

        Next


    End Sub


    ''' <summary>
    ''' Returns the net horizontal force between nodes i1 and i2: the trapezoid area of each segment
    ''' plus the nodal loads QL and FX at its lower node. Node i1 contributes only as the top of the
    ''' first segment, so its own QL and FX are left out.
    ''' </summary>
    Function Total_F_i1toi2(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal i1 As Integer, ByVal i2 As Integer, ByRef wi() As Double, ByRef wj() As Double, _
                            ByRef QL() As Double, ByRef FX() As Double) As Double

        Dim i As Integer
        Dim Myconvert As Double = 0

        For i = i1 + 1 To i2

            ' Segment from i-1 to i pairs wj at the upper node with wi at the lower node, e.g.
            ' wj(i-1)=6, wi(i)=10, EL 5 to 3 gives (6+10)*2/2 = 16.
            Myconvert += (wi(i) + wj(i - 1)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2

            Myconvert += QL(i) + FX(i)

        Next

        Return Myconvert

    End Function

    ''' <summary>
    ''' Horizontal force safety factor for a cantilever wall: the resisting force over the driving
    ''' force, both summed from i1+1 to i2. Outputs FXdrive and FXresist. It also scans downward
    ''' from the excavation node for the first node where the cumulative resisting force reaches the
    ''' driving force, and gives the embedment to that node in ReqToe.
    ''' </summary>
    Public Function Cant_FS_PAS(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef MyW As WallResults, ByRef QL() As Double, _
                                ByVal i1 As Double, ByVal i2 As Double, ByRef ReqToe As Double, ByRef WaterFDR As Double, _
                                ByRef WaterFRES As Double, ByVal UseNetWaterMethodB As Boolean, ByRef FXdrive As Double, _
                                ByRef FXresist As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                                ByRef UseTotalMethodB As Boolean, ByRef MyWi As WallInstance, ByRef MyI As ProjectInformation) As Double

        Dim i As Integer
        FXdrive = 0
        FXresist = 0
        Dim SumM_resist(MyW.Nd) As Double
        Dim SumM_drive(MyW.Nd) As Double
        Dim WiDriveL(MyW.Nd) As Double
        Dim wiResistL(MyW.Nd) As Double
        Dim WiDriveR(MyW.Nd) As Double
        Dim wiResistR(MyW.Nd) As Double
        Dim WiDriveQL(MyW.Nd) As Double
        Dim wiResistQL(MyW.Nd) As Double
        ' Reference elevation for both placement calls is the excavation node, lowered to the
        ' wall's ELpass when that option is on.
        Dim iEL As Double = MyW.RES.EL(MyW.RES.iExc(MyN))
        If MyWi.UseElPass Then
            iEL = Min(iEL, MyWi.ELpass)
        End If
        Dim Fsi As Double



        ' Both branches build the arrays the same way; only the side code given to
        ' Place_SidePresRES changes: 1 when the left drives, -1 when the right drives.
        If DR_Side <= 0 Then
            'elevation with excavation
            Place_SidePres(MyN, MyW, WiDriveL, wiResistL, iEL, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)
            Place_SidePresRES(MyN, MyW, WiDriveR, wiResistR, iEL, 1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            ' Positive nodal loads count as driving and negative ones as resisting, e.g. QL = -5
            ' adds -5 to the resisting sum and 0 to the driving sum.
            For i = 0 To MyW.Nd
                WiDriveQL(i) = Max(QL(i), 0)
                wiResistQL(i) = Min(QL(i), 0)
            Next

            ' Running sums keep the total at every node so the toe scan below can read them.
            ' Entries before i1+1 stay zero, and so do entries after i2.
            For i = i1 + 1 To i2
                SumM_resist(i) = SumM_resist(i - 1) + (wiResistR(i) + WiDriveR(i - 1)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + wiResistQL(i)
                SumM_drive(i) = SumM_drive(i - 1) + (wiResistL(i) + WiDriveL(i - 1)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + WiDriveQL(i)
            Next

        Else
            'elevation with excavation
            Place_SidePres(MyN, MyW, WiDriveL, wiResistL, iEL, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)
            Place_SidePresRES(MyN, MyW, WiDriveR, wiResistR, iEL, -1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            For i = 0 To MyW.Nd
                WiDriveQL(i) = Max(QL(i), 0)
                wiResistQL(i) = Min(QL(i), 0)
            Next

            For i = i1 + 1 To i2

                SumM_resist(i) = SumM_resist(i - 1) + (wiResistR(i) + WiDriveR(i - 1)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + wiResistQL(i)
                SumM_drive(i) = SumM_drive(i - 1) + (wiResistL(i) + WiDriveL(i - 1)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + WiDriveQL(i)

            Next

        End If

        Try

            ' A zero driving force leaves FXdrive and FXresist at 0 and caps the factor at 1000
            ' whatever the resisting force is.
            If SumM_drive(i2) <> 0 Then
                FXdrive = SumM_drive(i2)
                FXresist = SumM_resist(i2)
                Fsi = SumM_resist(i2) / SumM_drive(i2)

                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Calculate wall embedment safety factor based on horizontal force ratio:")
                    MyXML.Add_TwoParameterFractionExtended("FS", "passive", "F", "x.resisting", "", "F", "x.driving", "", CStr(Round(Fsi, 3)), " ", Round(SumM_resist(i2), MyI.RoundF), 1, 1, Round(SumM_drive(i2), MyI.RoundF))
                End If

            ElseIf SumM_drive(i2) = 0 And SumM_resist(i2) <> 0 Then
                Fsi = 1000
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " since both driving and resisting horizontal forces are zero.")
                End If

            Else
                Fsi = 1000
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " since both driving horizontal force is zero.")
                End If
            End If
        Catch ex As Exception

        End Try

        'To save time once the FS>=1.0 is located, then stop search 
        If Fsi > 0 Then
            ' The scan starts at the excavation node and returns at the first node where the
            ' running resisting sum reaches the running driving sum. The returned value is still
            ' the full-length Fsi, not a local ratio.
            For i = MyW.RES.iExc(MyN) To MyW.Nd
                If SumM_resist(i) >= SumM_drive(i) Then
                    ' Embedment is measured from the excavation elevation, e.g. excavation at 10
                    ' and the found node at 4 gives ReqToe = 6.
                    ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i)

                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("L", "toe.FS.fx0", CStr(Round(ReqToe, 3)), MyI.UnitL & " required wall embedment for FS=1.0 in horizontal force balance.")
                        MyXML.Add_SimpleEqual("EL", "FS.fx0", CStr(Round(MyW.RES.EL(i), 3)), MyI.UnitL & " elevation where FS=1.0 in horizontal force balance.")
                    End If

                    Return Fsi
                End If
            Next
            ' -1 marks that no node within the wall reached a ratio of 1.0. When Fsi is not
            ' positive, ReqToe is left as passed in.
            ReqToe = -1
        End If

        Return Fsi


    End Function
    ''' <summary>
    ''' Overturning safety factor for a cantilever wall: the resisting moment over the overturning
    ''' moment, taken about node i_SP through Mtop_about_i. Both moments are used as absolute values
    ''' and stored on the stage. It then looks below the excavation for the first node where the
    ''' moment ratio reaches 1.0 and reports that embedment in ReqToe.
    ''' </summary>
    Public Function Cant_Toe_ROT(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByVal DR_Side As Integer, _
                                 ByVal i_SP As Integer, ByRef QL() As Double, ByVal Elpass As Double, ByRef ReqToe As Double, _
                                 ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByVal UseNetWaterMethodB As Boolean, _
                                 ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef UseTotalMethodB As Boolean, ByRef Winst As WallInstance, ByRef MyI As ProjectInformation) As Double

        Dim MDR, MRES As Double
        Dim MsF As Double
        Dim i As Integer
        ST.ToeFSrot_Mdr = 0
        ST.ToeFSrot_Mres = 0
        Dim wiL(MyW.Nd) As Double
        Dim wiR(MyW.Nd) As Double
        Dim wiLpres(MyW.Nd) As Double
        Dim WiRpres(MyW.Nd) As Double
        Dim WiLQ(MyW.Nd) As Double
        Dim WiRQ(MyW.Nd) As Double

        ' Unlike Cant_FS_PAS, only Dr_Side = -1 counts as left-driving here; any other value takes
        ' the right-driving branch.
        If DR_Side = -1 Then
            'elevation with excavation
            Place_SidePres(MyN, MyW, wiL, wiLpres, Elpass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)
            Place_SidePresRES(MyN, MyW, wiR, WiRpres, Elpass, 1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            For i = 0 To MyW.Nd
                WiLQ(i) = Max(QL(i), 0)
                WiRQ(i) = Min(QL(i), 0)
            Next

            ' Left-driving case: driving moment from the left arrays with positive nodal loads and
            ' side flag -1, resisting moment from the right arrays with negative loads and flag 1.
            MDR = Mtop_about_i(i_SP, 0, MyW, WiLQ, wiL, wiLpres, 0, -1, Winst)
            MDR = Abs(MDR)
            MRES = Mtop_about_i(i_SP, 0, MyW, WiRQ, wiR, WiRpres, 0, 1, Winst)
            MRES = Abs(MRES)
        Else
            'elevation with excavation
            Place_SidePres(MyN, MyW, wiL, wiLpres, Elpass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)
            Place_SidePresRES(MyN, MyW, wiR, WiRpres, Elpass, -1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            For i = 0 To MyW.Nd
                WiLQ(i) = Max(QL(i), 0)
                WiRQ(i) = Min(QL(i), 0)
            Next

            ' Right-driving case: the left arrays still supply the driving pressures, but they are
            ' paired with the negative nodal loads and flag 1. The resisting moment uses the
            ' positive loads and flag -1.
            MDR = Mtop_about_i(i_SP, 0, MyW, WiRQ, wiL, wiLpres, 0, 1, Winst)
            MDR = Abs(MDR)
            MRES = Mtop_about_i(i_SP, 0, MyW, WiLQ, wiR, WiRpres, 0, -1, Winst)
            MRES = Abs(MRES)
        End If

        Try
            ' A zero overturning moment caps the factor at 1000, as in Cant_FS_PAS.
            If MDR <> 0 Then
                ST.ToeFSrot_Mdr = MDR
                ST.ToeFSrot_Mres = MRES
                MsF = MRES / MDR

                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Calculate safety factor for overturning on cantilever wall, stage: " & ST.Name)
                    MyXML.Add_SimpleEqual("Calculate overturning and resisting moments at El.", "rot", CStr(Round(MyW.RES.EL(i_SP), 3)), MyI.UnitL)
                    MyXML.Add_SimpleEqual("M", "overturning", CStr(Round(MDR, MyI.RoundM)), MyI.UnitM & " (overturning moment)")
                    MyXML.Add_SimpleEqual("M", "resisting", CStr(Round(MRES, MyI.RoundM)), MyI.UnitM & " (resisting moment)")
                    MyXML.Add_TwoParameterFraction("FS", "rotation", "M", "resisting", "M", "overturning", CStr(Round(MsF, 3)), " rotational safety factor (overturning)")
                End If

            ElseIf MDR = 0 And MRES <> 0 Then
                MsF = 1000
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Set FS", "rotation", CStr(Round(MsF, 3)), " because overturning moment is zero.")
                End If
            Else
                MsF = 1000
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Set FS", "rotation", CStr(Round(MsF, 3)), " because overturning and resisting moments are zero.")
                End If
            End If
        Catch ex As Exception

        End Try

        Dim MysFtoe As Double

        ' Each node from the excavation down is tried by passing i to Mtop_about_i in place of 0.
        ' The stage moments are overwritten with the values from the last node tried whose
        ' overturning moment is nonzero.
        If MsF > 0 Then
            For i = MyW.RES.iExc(MyN) To MyW.Nd

                If DR_Side = -1 Then
                    MDR = Mtop_about_i(i_SP, i, MyW, WiLQ, wiL, wiLpres, 0, -1, Winst)
                    MDR = Abs(MDR)
                    MRES = Mtop_about_i(i_SP, i, MyW, WiRQ, wiR, WiRpres, 0, 1, Winst)
                    MRES = Abs(MRES)
                Else
                    MDR = Mtop_about_i(i_SP, i, MyW, WiRQ, wiL, wiLpres, 0, 1, Winst)
                    MDR = Abs(MDR)
                    MRES = Mtop_about_i(i_SP, i, MyW, WiLQ, wiR, WiRpres, 0, -1, Winst)
                    MRES = Abs(MRES)
                End If

                Try
                    If MDR <> 0 Then
                        MysFtoe = MRES / MDR
                        ST.ToeFSrot_Mdr = MDR
                        ST.ToeFSrot_Mres = MRES
                    ElseIf MDR = 0 And MRES <> 0 Then
                        MysFtoe = 1000
                    Else
                        MysFtoe = 1000
                    End If
                Catch ex As Exception

                End Try


                ' The first node whose local ratio reaches 1 sets ReqToe, e.g. local moments 120
                ' and 100 give 1.2, and the scan stops there. The returned value is the
                ' full-length MsF.
                If MysFtoe >= 1 Then
                    ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i)
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("L", "toe.FSrot=1.0", CStr(Round(ReqToe, 3)), MyI.UnitL & " (required wall embedment for FSrot=1.0)")
                        MyXML.Add_SimpleEqual("El", "toe.FSrot=1.0", CStr(Round(MyW.RES.EL(i), 3)), MyI.UnitL & " (wall elevation where FSrot=1.0)")
                    End If
                    Return MsF
                End If

            Next

            ' No qualifying node gives ReqToe = -1; when MsF is not positive ReqToe keeps its
            ' incoming value.
            ReqToe = -1
            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("Required wall embedment to achieve FS", "rotation", "1.0", " not found.")
            End If

        End If

        Return MsF

    End Function

    ''' <summary>
    ''' Copies the nodal diagrams into column MyN of the wall results, both as given and divided by
    ''' MyW.S. The upper bound of WI sets the node count, so WJ must be at least as long.
    ''' </summary>
    Public Sub Pass_WL_ToWall(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef WI() As Double, ByRef WJ() As Double)
        Try
            Dim i As Integer
            Dim myUB As Integer = WI.GetUpperBound(0)
            For i = 0 To myUB
                MyW.WI(i, MyN) = WI(i)
                MyW.WJ(i, MyN) = WJ(i)
                MyW.WIL(i, MyN) = WI(i) / MyW.S
                MyW.WJL(i, MyN) = WJ(i) / MyW.S
            Next
            ' The last node has no segment below it, so its per-S opening value is zeroed; WJ at
            ' that node keeps the copied value.
            MyW.WJL(myUB, MyN) = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Recomputes stored net loads for every calculated wall in every stage. GetNumberOfStages and
    ''' GetNumberOfWalls are used as inclusive upper indices.
    ''' </summary>
    Public Sub CalculateNetLoadsOnAllWalls(ByRef DS As DesignSection)

        Dim Nst As Integer = DS.GetNumberOfStages
        Dim N, MyN As Integer

        For N = 0 To Nst 'for each of the stages

            ' A new soil-code object is made for each stage so no stage's factors carry over to
            ' the next.
            Dim tempUserCode As New General_SoilCode

            'only use first level for lateral loads and water on the wall
            DS.Return_TempUserCode(N, tempUserCode)

            Dim NW As Integer = DS.GetNumberOfWalls

            For MyN = 0 To NW 'for each of the walls
                If DS.Staging(MyN).S(N).IsCalculated = True Then
                    ' The stage index N is passed as the first argument, which
                    ' CalculateNetLoadOnWall treats as MyN, the stage column in WallResults. Soil
                    ' case 0 is always used here.
                    CalculateNetLoadOnWall(N, DS.Staging(MyN).Wres, DS.Staging(MyN).S(N), tempUserCode, 0, DS.Staging(MyN).MyWall)
                End If

            Next

        Next


    End Sub

    ''' <summary>
    ''' Builds the factored net pressure diagram for one wall and stage, then stores it through
    ''' Pass_WL_ToWall. Any exception is swallowed, leaving the wall results as they were at the
    ''' point of failure.
    ''' </summary>
    Public Sub CalculateNetLoadOnWall(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef MyWinst As WallInstance)
        Try


            Dim UseUndrainedLoadBasedOnSuStress As Boolean
            If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                UseUndrainedLoadBasedOnSuStress = True
            End If
            ' The net-water choice is read from soil case 0 even when SoilCase1 selects another
            ' case for the factors below.
            Dim UseNetWaterMethodB As Boolean = UseNetWaterMethod(MyST, tempUserCode.S(0))
            Dim FloodsF_Lat_Passive As Double
            Dim FloodsF_Water As Double
            Dim Fs_W_Safe As Double = 1
            Dim Fs_Lat_Passive As Double = 1
            Dim myUB As Integer = MyW.RES.EL.GetUpperBound(0)
            Dim wi(myUB) As Double, wj(myUB) As Double
            Dim ELpass As Double


            Dim lastpoint As Integer = MyST.SurfaceL.GetUpperBound(0)
            ' ELpass is the lower of the last left-surface point and the first right-surface
            ' point, i.e. the surface heights nearest the wall on each side, e.g. 12 and 8 give 8.
            ELpass = Min(MyST.SurfaceL(lastpoint).Y, MyST.SurfaceR(0).Y)
            If MyWinst.UseElPass Then
                ELpass = Min(ELpass, MyWinst.ELpass)
            End If

            ' Flood factors come from the chosen soil case and the stage's coastal and flood-load
            ' flags.
            FloodsF_Lat_Passive = tempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal)
            FloodsF_Water = tempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)
            Fs_W_Safe = tempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)
            'can not exceed user applied factor
            Fs_Lat_Passive = Min(FloodsF_Lat_Passive, Fs_Lat_Passive)

            ' The trailing -1 and the flood factors go to Place_TotalPres, which fills wi and wj
            ' for the whole node range.
            Place_TotalPres(MyN, MyW, wi, wj, ELpass, MyST.DR_Side, tempUserCode.S(SoilCase1).F_WaterDR, tempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethodB, UseUndrainedLoadBasedOnSuStress, FloodsF_Lat_Passive, Fs_Lat_Passive, FloodsF_Water, Fs_W_Safe, -1)

            Pass_WL_ToWall(MyW, MyN, wi, wj)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Dispatches a conventionally analysed anchored wall to the free-earth routine. A fixed-earth
    ''' stage is first flagged free-earth as well, so it follows the same path.
    ''' </summary>
    Public Sub Anch_Conventional(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MySP As Support, ByRef MYST As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal Dr_Side As Integer, _
                             ByVal Rs_Side As Integer, ByRef MyU As Integer, _
                             ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, _
                             ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, _
                             ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                             ByVal FSeffect As Double, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        ' This changes the caller's stage, so the FreeEarth flag stays set after the call.
        If MYST.FixedEarth = True Then
            MYST.FreeEarth = True
        End If


        If MYST.FreeEarth = True Then
            Anch_FreeEarth(MyN, MyW, MySP, MYST, MyGWT, MyB, Dr_Side, Rs_Side, MyU, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS, OptRecordXML, MyXML, FSeffect, Winst, P3)
        End If

        ' Set whether or not the free-earth routine ran.
        MYST.ToeFS_CALC_TYPE = 1

    End Sub

End Module
End Namespace
