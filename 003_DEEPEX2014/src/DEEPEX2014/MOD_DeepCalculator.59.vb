' Computes passive toe-embedment safety factors for a wall stage, plus helpers that check and
' recompute a rotation safety factor across a design section. Each of the two safety-factor
' functions works the same way. It fills driving and resisting pressure arrays through
' Place_SidePres and Place_SidePresRES. It then integrates those arrays down the wall from node
' iFXdrive to the active wall bottom, using trapezoids and adding the QL loads. The result is the
' ratio of resisting to driving force, written to the tempECHO text log and, when OptRecordXML is
' set, to MyXML. Both functions also return, through ReqToe, the embedment below the excavation
' node at which resistance first matches the driving force.
Option Explicit On
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Returns the passive FS and sets FXRdrive, FXRresist and ReqToe through ByRef. In this
    ''' variant the tip resistance TipResFX is included in FXRresist.
    ''' </summary>
    Public Function FS_Toe_MULTI_PAS_TOTAL(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByVal DR_Side As Integer, _
                                                 ByVal i_SP As Integer, _
                                                 ByRef QL() As Double, _
                                                 ByVal Elpass1 As Double, ByVal iFXdrive As Integer, ByRef ReqToe As Double, _
                                                 ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterMethodB As Boolean, _
                                                 ByRef FXRdrive As Double, ByRef FXRresist As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                                                 ByRef UseTotalStressB As Boolean, _
                                                 ByRef TipResFX As Double, ByRef MyWi As WallInstance, ByRef MyI As ProjectInformation) As Double


        'Force based driving resistance distribution -> based on passive pressures considered by sidewall.

        Dim FS As Double
        ' The passive elevation cutoff is the passed value, lowered to the wall instance's own
        ' ELpass when UseELPass is set.
        Dim Elpass As Double = Elpass1
        If MyWi.UseELPass = True Then Elpass = Min(Elpass, MyWi.ELpass)


        Dim i, k As Integer
        ' n first sizes the work arrays to MyW.Nd nodes. It is then reused as the node index of
        ' the active wall bottom, which is the last node integrated.
        Dim n As Integer = MyW.Nd
        Dim Qres(n) As Double
        Dim PressDR(n) As Double
        Dim PressRES(n) As Double
        Dim PressTIP(n) As Double
        Dim PressRESmob(n) As Double

        Dim PressQ(n) As Double
        Dim PressQneg(n) As Double
        Dim Qmob(n) As Double


        'Locate the wall interface depth
        n = Find_iAtEL(MyW, ST.WallBottomActive)


        ' From here n is the active-bottom index, so every loop and result below stops at that
        ' node rather than at the array end.
        tempECHO = tempECHO & vbNewLine & MySpaceS & "* Wall embedment factor for passive resistance for stage " & MyN & vbNewLine

        'Calculate the spacing factor (even if the wall is inclined).
        Dim spacing As Double = 1 / ReturnWallInclinedCosSine(MyWi)

        If OptRecordXML = True Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Wall embedment safety factor for passive resistance" & " for stage: " & ST.Name)
            MyXML.Add_SimpleEqual("Calculations performed for wall spacing S", "wall", Round(MyW.S, 3), MyI.UnitL)
        End If

        ' The two branches differ only in the side passed to Place_SidePresRES, which is always
        ' the opposite of DR_Side. Both branches must fill all four pressure arrays before the
        ' accumulation loops read them.
        If DR_Side = -1 Then

            ' Fills PressDR and PressRES for the driving side, with the water factors and the
            ' net-water and total-stress options applied inside that call.
            Call Place_SidePres(MyN, MyW, PressDR, PressRES, _
                                     Elpass, DR_Side, DR_Side, _
                                     WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)


            ' DR_Side is -1 here, so the resisting-side pressures PressTIP and PressRESmob are
            ' taken from side 1.
            Call Place_SidePresRES(MyN, MyW, PressTIP, PressRESmob, _
                                    Elpass, 1, DR_Side, _
                                    WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            ' Splits each QL node load into its positive and negative parts. The loops below apply
            ' the same split inline, sending positive loads to resistance and negative loads to
            ' driving.
            For i = 0 To n
                PressQ(i) = Max(QL(i), 0)
                PressQneg(i) = Min(QL(i), 0)
            Next

            ' Cumulative resisting force, by trapezoids over each node interval scaled by spacing,
            ' plus any positive QL at the node. Entries up to iFXdrive stay zero, so the sum
            ' starts there. Example: Qres(i-1)=10, PressRESmob(i)=20, PressTIP(i-1)=10, spacing=1,
            ' EL step 0.5 gives 10+30*0.5/2=17.5.
            For i = iFXdrive + 1 To n

                Qres(i) = Qres(i - 1) + (PressRESmob(i) + PressTIP(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Max(QL(i), 0)

            Next
            ' Cumulative driving force, built the same way from PressRES and PressDR. A negative
            ' QL at the node is added, so it can lower the total.
            For i = iFXdrive + 1 To n

                Qmob(i) = Qmob(i - 1) + (PressRES(i) + PressDR(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Min(QL(i), 0)

            Next
        Else

            Call Place_SidePres(MyN, MyW, PressDR, PressRES, _
                                     Elpass, DR_Side, DR_Side, _
                                     WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            ' DR_Side is not -1 here, so the resisting pressures come from side -1.
            Call Place_SidePresRES(MyN, MyW, PressTIP, PressRESmob, _
                                    Elpass, -1, DR_Side, _
                                    WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            For i = 0 To n
                PressQ(i) = Max(QL(i), 0)
                PressQneg(i) = Min(QL(i), 0)
            Next

            For i = iFXdrive + 1 To n

                Qres(i) = Qres(i - 1) + (PressRESmob(i) + PressTIP(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Max(QL(i), 0)

            Next
            For i = iFXdrive + 1 To n

                Qmob(i) = Qmob(i - 1) + (PressRES(i) + PressDR(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Min(QL(i), 0)
            Next
        End If

        ' Any exception is swallowed. FS then keeps whatever was last assigned, or 0 if nothing
        ' was, and an FS of 0 skips the required-toe search below.
        Try

            FXRdrive = 0
            FXRresist = 0


            ' Example: Qres(n)=150, TipResFX=30, Qmob(n)=120 gives FS=180/120=1.5. A negative
            ' Qmob(n) gives a negative FS.
            If Qmob(n) <> 0 Then

                FS = (Qres(n) + TipResFX) / Qmob(n)

                FXRdrive = Qmob(n)
                FXRresist = Qres(n) + TipResFX

                tempECHO = tempECHO & (MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Round(MyW.RES.EL(n), 3) & vbNewLine)

                If TipResFX <> 0 Then
                    tempECHO = tempECHO & (MySpaceS & "* Fres= Fres.Base + Fres.tip = " & Round(FXRresist, 3) & MyI.UnitF & vbNewLine)

                End If

                tempECHO = tempECHO & (MySpaceS & "* FS.passive = Fres / FxDrive = " & Round(FXRresist, 3) & "/" & Round(FXRdrive, 3) & " = " & Round(FS, 3) & vbNewLine)


                If OptRecordXML = True Then

                    MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", Round(MyW.RES.EL(n), 3), MyI.UnitL)

                    MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Round(MyW.S, 3) & MyI.UnitL)
                    MyXML.Add_SimpleEqual("F", "xDrive", Round(FXRdrive, MyI.RoundF), MyI.UnitF & " (driving force below El. " & Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")

                    If TipResFX <> 0 Then
                        MyXML.Add_SimpleEqual("F", "xRes.Base", Round(Qres(n), MyI.RoundF), MyI.UnitF & " (resisting force below El. " & Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        MyXML.Add_SimpleEqual("F", "tip.res", Round(TipResFX, MyI.RoundF), MyI.UnitF)
                        MyXML.Add_TwoParameterAdd("F", "xRes", "F", "res.tip", "F", "x.Res.Base", Round(FXRresist, MyI.RoundF), MyI.UnitF)
                    Else
                        MyXML.Add_SimpleEqual("F", "xRes", Round(FXRresist, MyI.RoundF), MyI.UnitF & " (resisting force below El. " & Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")

                    End If

                    MyXML.Add_TwoParameterFraction("FS", "passive", "F", "x.Res", "F", "xDrive", Round(FS, 3), " ")


                End If

            ElseIf Qmob(n) = 0 And Qres(n) <> 0 Then

                ' Driving force is zero but resistance exists, so the FS is capped at 1000 instead
                ' of dividing by zero. FXRdrive stays 0.
                tempECHO = tempECHO & (MySpaceS & "* Safety factor cannot be calculated because driving force is zero or wall is not active. Wall active bottom at Elevation " & Round(MyW.RES.EL(n), 3) & vbNewLine)
                tempECHO = tempECHO & (MySpaceS & "* Set safety factor to 1000 so that the FS does not become critical." & vbNewLine)

                FS = 1000.0
                FXRresist = Qres(n)

                If OptRecordXML = True Then

                    MyXML.Add_SimpleText("Safety factor cannot be calculated because driving force is zero or wall is not active.")
                    MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " so that calculations are not critical.")
                End If

            Else
                ' This is reached only when both the driving and resisting totals are zero.
                ' FXRdrive and FXRresist stay 0.
                FS = 1000.0
            End If

        Catch e As Exception

        End Try

        ' A negative or zero FS leaves ReqToe as the caller passed it.
        If FS > 0 Then
            'LOCATE THE ELEVATION NEEDED
            For k = MyW.RES.iExc(MyN) To n
                ' Finds the first node, from the excavation node down, where cumulative resistance
                ' reaches the total driving force at the bottom node n. Nodes above iFXdrive+1
                ' hold Qres=0, so a non-positive Qmob(n) stops the search at once.
                If Qres(k) >= Qmob(n) Then
                    ' The depth below the excavation node is scaled by spacing. Example:
                    ' excavation EL 10, EL(k)=4, spacing 1.25 gives ReqToe=7.5.
                    ReqToe = spacing * (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(k))
                    If OptRecordXML = True Then MyXML.Add_SimpleEqual("L", "pass.FS=1.0", Round(ReqToe, 3), MyI.UnitL & " (required wall embedment to safety factor one)")
                    ' The jump ends the search at the first qualifying node and skips the zero
                    ' fallback.
                    GoTo jump1
                End If
            Next
            ' No node reached the driving force, so the required embedment is reported as 0.
            ReqToe = 0
jump1:
        End If

        Return FS

    End Function
    ''' <summary>
    ''' Same integration as FS_Toe_MULTI_PAS_TOTAL, with two differences. FXRresist excludes
    ''' TipResFX, although FS still includes it. The required-toe search compares resistance and
    ''' driving force at the same node instead of against the bottom total.
    ''' </summary>
    Public Function FS_Toe_MULTI_PAS_DISTRIBUTED(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByVal DR_Side As Integer, _
                                                 ByVal i_SP As Integer, _
                                                 ByRef QL() As Double, _
                                                 ByVal Elpass1 As Double, ByVal iFXdrive As Integer, ByRef ReqToe As Double, _
                                                 ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterMethodB As Boolean, _
                                                 ByRef FXRdrive As Double, ByRef FXRresist As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                                                 ByRef UseTotalStressB As Boolean, _
                                                 ByRef TipResFX As Double, ByRef MyWi As WallInstance, ByRef MyI As ProjectInformation) As Double


        'Force based driving resistance distribution -> based on passive pressures considered by sidewall.

        Dim FS As Double
        Dim Elpass As Double = Elpass1
        If MyWi.UseELPass = True Then Elpass = Min(Elpass, MyWi.ELpass)

        Dim i, k As Integer
        ' Arrays span all MyW.Nd nodes, while iDB separately marks the active bottom node where
        ' integration stops.
        Dim Qres(MyW.Nd) As Double
        Dim PressDR(MyW.Nd) As Double
        Dim PressRES(MyW.Nd) As Double
        Dim PressTIP(MyW.Nd) As Double
        Dim PressRESmob(MyW.Nd) As Double

        Dim PressQ(MyW.Nd) As Double
        Dim PressQneg(MyW.Nd) As Double
        Dim Qmob(MyW.Nd) As Double

        Dim iDB As Integer 'Toe elevation index

        'Calculate the spacing factor (even if the wall is inclined).
        Dim spacing As Double = 1 / ReturnWallInclinedCosSine(MyWi)

        'Locate the wall interface depth
        iDB = Find_iAtEL(MyW, ST.WallBottomActive)

        tempECHO = tempECHO & vbNewLine & MySpaceS & "* Wall embedment factor with distributed area method for stage " & MyN & vbNewLine

        If OptRecordXML = True Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Calculate wall embedement safety factor with distributed area method for stage: " & ST.Name)
            MyXML.Add_SimpleEqual("Horizontal forces calculated over wall spacing S", "wall", Round(MyW.S, 3), MyI.UnitL)
            ' Water factors are reported only when they differ from 1.
            If WaterFDR <> 1 Then
                MyXML.Add_SimpleEqual("Load factor on driving water pressures is FS", "water.DR", Round(WaterFDR, 3), "")
            End If
            If WaterFRES <> 1 Then
                MyXML.Add_SimpleEqual("Safety factor on resisting water pressures is FS", "water.RES", Round(WaterFRES, 3), "")
            End If
            ' The net-water note is written only when the driving water factor is not 1. The other
            ' branch adds nothing.
            If UseNetWaterMethodB = True And WaterFDR <> 1 Then
                MyXML.Add_SimpleText("Safety factors on water pressures applied on net water pressure (u.left - u.right).")
                MyXML.Add_SimpleText("Such an approach typically ensures that reasonable water loading is produced.")
                MyXML.Add_SimpleText("Otherwise unrealistically large factored pressures on each wall side might be produced.")
            Else

            End If
        End If

        If DR_Side = -1 Then

            Call Place_SidePres(MyN, MyW, PressDR, PressRES, _
                                     Elpass, DR_Side, DR_Side, _
                                     WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)


            Call Place_SidePresRES(MyN, MyW, PressTIP, PressRESmob, _
                                    Elpass, 1, DR_Side, _
                                    WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            For i = 0 To iDB
                PressQ(i) = Max(QL(i), 0)
                PressQneg(i) = Min(QL(i), 0)
            Next

            ' Same trapezoid accumulation as in the total variant, bounded by iDB. Nodes at or
            ' above iFXdrive keep zero force.
            For i = iFXdrive + 1 To iDB

                Qres(i) = Qres(i - 1) + (PressRESmob(i) + PressTIP(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Max(QL(i), 0)

            Next
            For i = iFXdrive + 1 To iDB

                Qmob(i) = Qmob(i - 1) + (PressRES(i) + PressDR(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Min(QL(i), 0)

            Next
        Else

            Call Place_SidePres(MyN, MyW, PressDR, PressRES, _
                                     Elpass, DR_Side, DR_Side, _
                                     WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            Call Place_SidePresRES(MyN, MyW, PressTIP, PressRESmob, _
                                    Elpass, -1, DR_Side, _
                                    WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)

            For i = 0 To iDB
                PressQ(i) = Max(QL(i), 0)
                PressQneg(i) = Min(QL(i), 0)
            Next

            For i = iFXdrive + 1 To iDB

                Qres(i) = Qres(i - 1) + (PressRESmob(i) + PressTIP(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Max(QL(i), 0)

            Next
            For i = iFXdrive + 1 To iDB

                Qmob(i) = Qmob(i - 1) + (PressRES(i) + PressDR(i - 1)) * spacing * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + Min(QL(i), 0)

            Next
        End If

        Try
            FXRdrive = 0
            FXRresist = 0
            ' Both output forces are reset first, so the all-zero branch returns them as 0.
            If Qmob(iDB) <> 0 Then

                FS = (Qres(iDB) + TipResFX) / Qmob(iDB)

                FXRdrive = Qmob(iDB)
                ' Unlike the total variant, FXRresist here is the base resistance only. The tip
                ' force is reported separately.
                FXRresist = Qres(iDB)

                tempECHO = tempECHO & (MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Round(MyW.RES.EL(iDB), 3) & vbNewLine)
                tempECHO = tempECHO & (MySpaceS & "* FS.passive = Fres / FxDrive = " & Round(FXRresist, 3) & "/" & Round(FXRdrive, 3) & " = " & Round(FS, 3) & vbNewLine)

                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Loads calculated from " & Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & " to El", "base", Round(MyW.RES.EL(iDB), 3), MyI.UnitL)

                    If TipResFX <> 0 Then
                        MyXML.Add_SimpleEqual("F", "h.res.base", Round(FXRresist, MyI.RoundF), MyI.UnitF)
                        MyXML.Add_SimpleEqual("F", "tip.res", Round(TipResFX, MyI.RoundF), MyI.UnitF & " available tip resistance")
                        ' The resisting force shown here is recomputed as base plus tip, matching
                        ' the FS numerator rather than FXRresist.
                        MyXML.Add_TwoParameterAdd("F", "h.resisting", "F", "tip.base", "F", "h.res.base", Round(Qres(iDB) + TipResFX, MyI.RoundF), MyI.UnitF)
                    Else
                        MyXML.Add_SimpleEqual("F", "h.resisting", Round(FXRresist, MyI.RoundF), MyI.UnitF)
                    End If

                    MyXML.Add_TwoParameterFractionExtended("FS", "passive", "F", "h.resisting", "", "F", "h.driving", "", Round(FS, 3), " ", Round(FXRresist, 3), 1, 1, Round(FXRdrive, 3))


                End If

            ElseIf Qmob(iDB) = 0 And Qres(iDB) <> 0 Then

                tempECHO = tempECHO & (MySpaceS & "* Safety factor cannot be calculated because driving force is zero or wall is not active. Wall active bottom at Elevation " & Round(MyW.RES.EL(iDB), 3) & vbNewLine)
                tempECHO = tempECHO & (MySpaceS & "* Set safety factor to 1000 so that the FS does not become critical." & vbNewLine)

                FS = 1000.0
                FXRresist = Qres(iDB)

                If OptRecordXML = True Then

                    MyXML.Add_SimpleEqual("Loads calculated from " & Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & " to El", "base", Round(MyW.RES.EL(iDB), 3), MyI.UnitL)
                    If TipResFX <> 0 Then
                        MyXML.Add_SimpleEqual("F", "h.res.base", Round(FXRresist, MyI.RoundF), MyI.UnitF)
                        MyXML.Add_SimpleEqual("F", "tip.res", Round(TipResFX, MyI.RoundF), MyI.UnitF & " available tip resistance")

                    Else
                        MyXML.Add_SimpleEqual("F", "h.resisting", Round(FXRresist, MyI.RoundF), MyI.UnitF)

                    End If

                    ' In this branch FXRdrive is still 0 from the reset above.
                    MyXML.Add_SimpleEqual("F", "h.driving", Round(FXRdrive, MyI.RoundF), MyI.UnitF)
                    MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " because horizontal driving force is zero.")

                End If

            Else
                ' Both totals are zero, so the FS is capped at 1000.
                FS = 1000.0
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " because both horizontal driving and resisting forces are zero.")
                End If
            End If

        Catch e As Exception

        End Try

        ' The search starts no higher than iFXdrive+1, so nodes with zero forces cannot end it
        ' early.
        If FS > 0 Then
            'LOCATE THE ELEVATION NEEDED
            For k = Max(MyW.RES.iExc(MyN), iFXdrive + 1) To iDB
                ' The first node where local cumulative resistance equals or exceeds local
                ' cumulative driving force defines the FS=1.0 embedment. Its elevation and both
                ' forces are logged.
                If Qres(k) >= Qmob(k) Then
                    ReqToe = spacing * (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(k))
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("L", "toe.FS=1.0", Round(ReqToe, 3), MyI.UnitL & " required embedment for FS.passive=1.0")
                        MyXML.Add_SimpleEqual("Achieved at El", "toe.FS=1.0", Round(MyW.RES.EL(k), 3), MyI.UnitL)
                        MyXML.Add_SimpleEqual("Where available resisting force is F", "res.1", Round(Qres(k), MyI.RoundF), MyI.UnitF)
                        MyXML.Add_SimpleEqual("and driving horizontal force is F", "h.drive", Round(Qmob(k), MyI.RoundF), MyI.UnitF)
                    End If
                    GoTo jump1
                End If
            Next
            ReqToe = 0
jump1:
        End If

        Return FS

    End Function

    ''' <summary>
    ''' Scans every stage and wall index, with both bounds inclusive, and returns True as soon as
    ''' one active stage has FS_ROT_WALL_CAPACITY_OPTION above 0. Otherwise it returns False.
    ''' </summary>
    Public Function DesignSectionUsesWallCapacityForFSrotLEM(ByRef DS As DesignSection) As Boolean
        'DS Walls should be of the type C0, C1, C2

        Dim SomethingIsChecked As Boolean = False
        Dim j, i As Integer
        ' Stages form the outer loop. Stage order does not change the result because any single
        ' match returns.
        For j = 0 To DS.GetNumberOfStages
            For i = 0 To DS.GetNumberOfWalls
                If DS.Staging(i).S(j).AnyWallIsActive = True Then
                    If DS.Staging(i).S(j).FS_ROT_WALL_CAPACITY_OPTION > 0 Then
                        Return True 'Proceed with radial analysis.
                    End If
                End If
            Next
        Next

        Return False


    End Function
    ''' <summary>
    ''' Recomputes ToeFSrot for every calculated stage of every wall in the design section.
    ''' </summary>
    Public Sub Recalculate_ToeFS_Rotation_LEM(ByRef DS As DesignSection)
        'Called if the wall will be thicker.
        'DS Walls should be of the type C0, C1, C2

        Dim StageCount As Integer = DS.GetNumberOfStages


        Dim j, i As Integer
        For j = 0 To StageCount
            For i = 0 To DS.GetNumberOfWalls

                ' Stages not yet calculated keep their existing ToeFSrot.
                If DS.Staging(i).S(j).IsCalculated = True Then
                    With DS.Staging(i).S(j)
                        ' Passes the stage index, the wall's results, the stage itself and its own
                        ' XML recorder, so that output is appended to that stage's record.
                        .ToeFSrot = FS_Toe_Adjust_ForWallCapacityMode(j, DS.Staging(i).Wres, DS.Staging(i).S(j), DS.Staging(i).S(j).MyXML, DS, i)

                    End With

                End If

            Next
        Next


    End Sub


End Module
End Namespace
