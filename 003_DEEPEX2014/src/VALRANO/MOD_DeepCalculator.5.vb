Option Strict On
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' For each active spring on the chosen side, compares a Rankine active pressure with
    ''' SaNoFriction and rescales the at-rest pressure So by their ratio. Notes for the echo are
    ''' appended to tempECHO.
    ''' </summary>
    Public Sub RecheckSKo_ForWedgeSolution(ByVal MyN As Integer, ByVal MySide As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef tempECHO As String, ByRef MySpaceS As String)
        Dim I As Integer
        Dim VarK As Double
        Dim mult As Double
        Dim OldIndex As Integer = -1


        tempECHO = tempECHO & MySpaceS & "* Examine if at-rest earth pressures have to be readjusted for wedge solution"

        If MySide = -1 Then
            For I = 0 To MyW.Nd()
                If MyW.SpLI(I).IsActive(MyN) Then

                    VarK = MyW.SpLI(I).Fr(MyN)
                    Dim NewK As Double
                    ' Fr goes straight into Math.Sin, so it is treated as radians; for Fr = 0.5236
                    ' (30 degrees), sin = 0.5 and NewK = 0.5 / 1.5 = 0.333.
                    NewK = (1.0# - Math.Sin(VarK)) / (1.0# + Math.Sin(VarK))   ' active soil coefficient 
                    Dim Check As Double
                    ' Active pressure with cohesion, Sv*Ka - 2c*sqrt(Ka); with Sv = 90, c = 0 and
                    ' Ka = 0.333, Check = 30.
                    Check = MyW.SvL(I, MyN) * NewK - 2 * MyW.SpLI(I).c(MyN) * Math.Sqrt(NewK)
                    ' When cohesion makes Check zero or negative, So stays as it was and nothing
                    ' is echoed, which also avoids dividing by zero.
                    If Check > 0 Then
                        ' Continuing the example, SaNoFriction = 24 gives So multiplied by 24 / 30
                        ' = 0.8.
                        MyW.SpLI(I).So(MyN) = MyW.SpLI(I).So(MyN) * MyW.SpLI(I).SaNoFriction(MyN) / Check
                        If MyW.SpLI(I).SoilIndex(MyN) <> OldIndex Then
                            ' The echoed factor is Sa / Check rounded to three places, and a
                            ' factor of exactly 1.000 is not echoed.
                            mult = Math.Round(MyW.SpLI(I).Sa(MyN) / Check, 3)
                            If mult <> 1.0# Then
                                tempECHO = tempECHO & MySpaceS & "* El. " & CStr(Math.Round(MyW.RES.EL(I), 3)) &
                                ", sh.ko adjusted by factor " & CStr(Math.Round(mult, 3)) & vbCrLf
                            End If
                            OldIndex = MyW.SpLI(I).SoilIndex(MyN)
                        End If

                    Else
                        ' no soil is present 
                    End If

                End If
                If MyW.SpLJ(I).IsActive(MyN) Then
                    VarK = MyW.SpLJ(I).Fr(MyN)
                    Dim NewK As Double
                    NewK = (1.0# - Math.Sin(VarK)) / (1.0# + Math.Sin(VarK))   ' active soil coefficient 
                    Dim Check As Double
                    Check = MyW.SvL(I, MyN) * NewK - 2 * MyW.SpLJ(I).c(MyN) * Math.Sqrt(NewK)
                    If Check > 0 Then
                        MyW.SpLJ(I).So(MyN) = MyW.SpLJ(I).So(MyN) * MyW.SpLJ(I).SaNoFriction(MyN) / Check
                        If MyW.SpLJ(I).SoilIndex(MyN) <> OldIndex Then
                            mult = Math.Round(MyW.SpLJ(I).Sa(MyN) / Check, 3)
                            If mult <> 1.0# Then
                                tempECHO = tempECHO & MySpaceS & "* El. " & CStr(Math.Round(MyW.RES.EL(I), 3)) &
                               ", sh.ko adjusted by factor " & CStr(Math.Round(mult, 3)) & vbCrLf

                            End If
                            OldIndex = MyW.SpLJ(I).SoilIndex(MyN)
                        End If

                    Else
                        ' no soil is present 
                    End If
                End If
            Next
        End If


        ' Mirror of the left-side pass, using SvR and the right-side spring arrays.
        If MySide = 1 Then
            For I = 0 To MyW.Nd()
                If MyW.SpRI(I).IsActive(MyN) Then

                    VarK = MyW.SpRI(I).Fr(MyN)
                    Dim NewK As Double
                    NewK = (1.0# - Math.Sin(VarK)) / (1.0# + Math.Sin(VarK))   ' active soil coefficient 
                    Dim Check As Double
                    Check = MyW.SvR(I, MyN) * NewK - 2 * MyW.SpRI(I).c(MyN) * Math.Sqrt(NewK)
                    If Check > 0 Then
                        MyW.SpRI(I).So(MyN) = MyW.SpRI(I).So(MyN) * MyW.SpRI(I).SaNoFriction(MyN) / Check
                        If MyW.SpRI(I).SoilIndex(MyN) <> OldIndex Then
                            mult = Math.Round(MyW.SpRI(I).Sa(MyN) / Check, 3)
                            If mult <> 1.0# Then
                                tempECHO = tempECHO & MySpaceS & "* El. " & CStr(Math.Round(MyW.RES.EL(I), 3)) &
                                ", sh.ko adjusted by factor " & CStr(Math.Round(mult, 3)) & vbCrLf
                            End If
                            OldIndex = MyW.SpRI(I).SoilIndex(MyN)
                        End If

                    Else
                        ' no soil is present 
                    End If

                End If
                If MyW.SpRJ(I).IsActive(MyN) Then
                    VarK = MyW.SpRJ(I).Fr(MyN)
                    Dim NewK As Double
                    NewK = (1.0# - Math.Sin(VarK)) / (1.0# + Math.Sin(VarK))   ' active soil coefficient 
                    Dim Check As Double
                    Check = MyW.SvR(I, MyN) * NewK - 2 * MyW.SpRJ(I).c(MyN) * Math.Sqrt(NewK)
                    If Check > 0 Then
                        MyW.SpRJ(I).So(MyN) = MyW.SpRJ(I).So(MyN) * MyW.SpRJ(I).SaNoFriction(MyN) / Check
                        If MyW.SpRJ(I).SoilIndex(MyN) <> OldIndex Then
                            mult = Math.Round(MyW.SpRJ(I).Sa(MyN) / Check, 3)
                            If mult <> 1.0# Then
                                tempECHO = tempECHO & MySpaceS & "* El. " & CStr(Math.Round(MyW.RES.EL(I), 3)) &
                                ", sh.ko adjusted by factor " & CStr(Math.Round(mult, 3)) & vbCrLf
                            End If
                            OldIndex = MyW.SpRJ(I).SoilIndex(MyN)
                        End If
                    Else
                        ' no soil is present 
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets R to the magnitude of the passive pressure Sp for active springs and to zero for
    ''' inactive ones, over all nodes of one side.
    ''' </summary>
    Public Sub Resist_Kp(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MySide As Integer)
        Dim I As Integer

        If MySide = -1 Then

            For I = 0 To MyW.Nd()
                ' CInt(True) is -1 in VB, so -CInt(IsActive) is 1 when active and 0 when not; Sp =
                ' -12 on an active spring gives R = 12.
                MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).Sp(MyN) * -CInt(MyW.SpLI(I).IsActive(MyN)))
                MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).Sp(MyN) * -CInt(MyW.SpLJ(I).IsActive(MyN)))
            Next
            ' The J spring at the last node gets no resistance, even if it was set in the loop.
            MyW.SpLJ(MyW.Nd()).R(MyN) = 0.0#
        End If

        If MySide = 1 Then
            For I = 0 To MyW.Nd()

                MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).Sp(MyN) * -CInt(MyW.SpRI(I).IsActive(MyN)))
                MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).Sp(MyN) * -CInt(MyW.SpRJ(I).IsActive(MyN)))
            Next

            MyW.SpRJ(MyW.Nd()).R(MyN) = 0.0#
        End If
    End Sub

    Public Sub Resist_Kp(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MySide As Integer, ByRef Itop As Integer, ByRef Ibot As Integer)
        Dim I As Integer

        If MySide = -1 Then
            I = Itop
            MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).Sp(MyN) * -CInt(MyW.SpLJ(I).IsActive(MyN)))

            ' When Ibot is at most Itop + 1 this loop does not run, and only the two boundary ends
            ' are set.
            For I = Itop + 1 To Ibot - 1
                MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).Sp(MyN) * -CInt(MyW.SpLI(I).IsActive(MyN)))
                MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).Sp(MyN) * -CInt(MyW.SpLJ(I).IsActive(MyN)))
            Next
            I = Ibot
            MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).Sp(MyN) * -CInt(MyW.SpLI(I).IsActive(MyN)))

            ' Zeroed even when Nd lies outside Itop to Ibot.
            MyW.SpLJ(MyW.Nd()).R(MyN) = 0.0#
        End If

        If MySide = 1 Then

            I = Itop
            MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).Sp(MyN) * -CInt(MyW.SpRJ(I).IsActive(MyN)))

            For I = Itop + 1 To Ibot - 1
                MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).Sp(MyN) * -CInt(MyW.SpRI(I).IsActive(MyN)))
                MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).Sp(MyN) * -CInt(MyW.SpRJ(I).IsActive(MyN)))
            Next
            I = Ibot
            MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).Sp(MyN) * -CInt(MyW.SpRI(I).IsActive(MyN)))

            MyW.SpRJ(MyW.Nd()).R(MyN) = 0.0#
        End If
    End Sub

    ''' <summary>
    ''' Sets R from the at-rest pressure So scaled by MyMult for active springs, zero for inactive
    ''' ones, over all nodes of one side.
    ''' </summary>
    Public Sub Resist_Ko(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MyMult As Double, ByVal MySide As Integer)
        Dim I As Integer

        If MySide = -1 Then
            For I = 0 To MyW.Nd()

                ' Math.Abs makes R positive whatever the signs; So = 20 with MyMult = 1.5 gives R
                ' = 30, and MyMult = -1.5 gives 30 too.
                MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).So(MyN) * -CInt(MyW.SpLI(I).IsActive(MyN)) * MyMult)
                MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).So(MyN) * -CInt(MyW.SpLJ(I).IsActive(MyN)) * MyMult)
            Next
            MyW.SpLJ(MyW.Nd()).R(MyN) = 0.0#
        End If

        If MySide = 1 Then

            For I = 0 To MyW.Nd()

                MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).So(MyN) * -CInt(MyW.SpRI(I).IsActive(MyN)) * MyMult)
                MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).So(MyN) * -CInt(MyW.SpRJ(I).IsActive(MyN)) * MyMult)
            Next
            MyW.SpRJ(MyW.Nd()).R(MyN) = 0.0#
        End If
    End Sub

    ''' <summary>
    ''' Recomputes passive resistance with wall friction for the active springs of one side that
    ''' have Fr &gt; 0, optionally including seismic coefficients. Each spring is handed to
    ''' Resist_ReCALC_WallFriction_SoilSpring.
    ''' </summary>
    Public Sub Resist_ReCALC_WallFriction(ByVal MyN As Integer, ByVal RS_Side As Integer, ByRef MyW As MOD_WallResults.WallResults,
                                        ByRef MyST As MOD_StageClass.Stage,
                                        ByRef MySpaceS As String, ByRef tempECHO As String,
                              ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim I As Integer
        Dim MyEQ_Kh As Double
        Dim MyEQ_Kv As Double
        Dim OldIndex As Integer = -1

        ' When earthquake loading is off, both coefficients stay at zero.
        If MyST.EQ_Use Then
            ' Only horizontal acceleration acting toward this side counts; EQ_ax = -0.2 gives 0.2
            ' for side -1 but max(-0.2, 0) = 0 for side 1.
            MyEQ_Kh = Math.Max(MyST.EQ_ax * RS_Side, 0)
            MyEQ_Kv = MyST.EQ_ay
            ' Both coefficients are scaled by F_EQ of the first entry in the user code's S list.
            MyEQ_Kh = MyEQ_Kh * tempUserCode.S(0).F_EQ
            MyEQ_Kv = MyEQ_Kv * tempUserCode.S(0).F_EQ
        End If
        OldIndex = -1
        Dim myT As Double = Math.PI / 2.0#

        If OptRecordXML Then

            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Recalculate passive soil pressures from wedge analysis with wall friction (if applicable)")

        End If

        If RS_Side = -1 Then

            For I = 0 To MyW.Nd()
                If MyW.SpLI(I).IsActive(MyN) Then
                    If MyW.SpLI(I).SoilType(MyN) = 1 Then I = I
                    ' Springs with zero friction are skipped and keep whatever R they already had.
                    If MyW.SpLI(I).Fr(MyN) > 0.0 Then
                        ' Passes the spring, the shared OldIndex, the node index, the side label
                        ' and sign, and the left vertical stress at this node.
                        Resist_ReCALC_WallFriction_SoilSpring(MyW.SpLI(I), MyN, MyST, MyW, OldIndex, I, tempECHO, MySpaceS, MyEQ_Kh, MyEQ_Kv, OptRecordXML, MyXML, "left", MyW.SvL(I, MyN), -1, Winst, Soils, MyI)
                    End If

                End If
                If MyW.SpLJ(I).IsActive(MyN) Then

                    If MyW.SpLJ(I).Fr(MyN) > 0.0 Then
                        Resist_ReCALC_WallFriction_SoilSpring(MyW.SpLJ(I), MyN, MyST, MyW, OldIndex, I, tempECHO, MySpaceS, MyEQ_Kh, MyEQ_Kv, OptRecordXML, MyXML, "left", MyW.SvL(I, MyN), -1, Winst, Soils, MyI)

                    End If
                End If
            Next
            ' The last J spring on this side is forced to zero resistance after the recalculation.
            MyW.SpLJ(MyW.Nd()).R(MyN) = 0.0#
        End If

        ' Reset so the right side starts its own soil-index tracking.
        OldIndex = -1
        If RS_Side = 1 Then
            For I = 0 To MyW.Nd()

                If MyW.SpRI(I).IsActive(MyN) Then
                    If MyW.SpRI(I).Fr(MyN) > 0.0 Then
                        Resist_ReCALC_WallFriction_SoilSpring(MyW.SpRI(I), MyN, MyST, MyW, OldIndex, I, tempECHO, MySpaceS, MyEQ_Kh, MyEQ_Kv, OptRecordXML, MyXML, "right", MyW.SvR(I, MyN), +1, Winst, Soils, MyI)

                    End If
                End If
                If MyW.SpRJ(I).IsActive(MyN) Then
                    If MyW.SpRJ(I).Fr(MyN) > 0.0 Then

                        Resist_ReCALC_WallFriction_SoilSpring(MyW.SpRJ(I), MyN, MyST, MyW, OldIndex, I, tempECHO, MySpaceS, MyEQ_Kh, MyEQ_Kv, OptRecordXML, MyXML, "right", MyW.SvR(I, MyN), +1, Winst, Soils, MyI)

                    End If
                End If
            Next

            ' Same end condition as the left side: the J spring at the last node carries no
            ' resistance.
            MyW.SpRJ(MyW.Nd()).R(MyN) = 0.0#
        End If

    End Sub


End Module
End Namespace
