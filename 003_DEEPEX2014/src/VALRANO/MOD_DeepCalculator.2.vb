' Builds a trapezoidal apparent earth-pressure diagram for one stage and writes it into the wall's
' per-node spring pressures for one side. Drive_Ka_Trap first gets active pressures, either from
' the caller or by running the active, wall-friction and spring-update routines. It then applies
' the clay minimum and optional minimum-active limits and integrates the thrust down to excavation
' level. From that thrust, scaled by M, or from the user's RM1 factor, it derives the peak
' ordinate and passes it to Drive_PlaceTrapezoidalPressures. Every step also appends text to
' tempECHO and entries to MyXML.
Imports System.Linq.Expressions
Imports System.Runtime.Remoting
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports OpenTK

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' This calculator is used when the user wants to input a trapeoidal pressure diagram 
    ''' based on multiplication of active soil pressures by a value M > 1
    ''' </summary>
    ''' <param name="MyN"></param>
    ''' <param name="MyW"></param>
    ''' <param name="MySide"></param>
    ''' <param name="MyMult"></param>
    ''' <param name="Hptr"></param>
    ''' <param name="HptrB"></param>
    ''' <param name="IncludeWallFR"></param>
    ''' <param name="MyST"></param>
    ''' <param name="MyB"></param>
    ''' <param name="MySoils"></param>
    ''' <param name="tempUserCode"></param>
    ''' <param name="SkipKaCalcs"></param>
    ''' <param name="tempECHO"></param>
    ''' <param name="MySpaceS"></param>
    ''' <param name="MyXML"></param>
    Public Sub Drive_Ka_Trap(ByVal MyN As Integer, _
                             ByRef MyW As MOD_WallResults.WallResults, _
                             ByVal MySide As Integer, _
                             ByVal MyMult As Double, _
                             ByVal Hptr As Double, _
                             ByVal HptrB As Double, _
                             ByVal IncludeWallFR As Boolean, _
                             ByRef MyST As MOD_StageClass.Stage, _
                             ByRef MyB As MOD_BoringClass.Boring, _
                             ByRef MySoils As List(Of MODsoils.Soil), _
                             ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
                             ByVal SkipKaCalcs As Boolean, _
                             ByRef tempECHO As String, _
                             ByRef MySpaceS As String, _
                             ByRef MyXML As MOD_XmlResults.MyXML_Result, _
                             ByRef DS As MOD_DesignSectionClass.DesignSection, _
                             ByRef Windex As Integer, _
                             ByRef Winst As MOD_WallTemplate.WallInstance, _
                             ByVal OptSetMinKa As Boolean, _
                             ByRef Soils As List(Of MODsoils.Soil))


        Dim a As Integer
        Dim FACT As Double
        ' Accumulates twice the active thrust, because each segment adds the sum of its two end
        ' pressures times its height; the halving comes later.
        Dim TotalF As Double


        tempECHO &= vbCrLf
        tempECHO &= MySpaceS & "* User is assuming a trapezoidal pressure diagram by summing the active soil " & vbCrLf
        tempECHO &= MySpaceS & "* pressures times a multiplying factor M, above the excavation level " & vbCrLf

        ' Manual mode with the H definition takes the peak ordinate from RM1 x Hexc, so M is only
        ' reported on the factor-based path.
        If MyST.Drive_KaTrap_UseHdefinition And MyST.Drive_PressureMethod = WallDesignPressureMethod.Manual Then
            MyXML.Add_SimpleText("User defined trapezoid earth pressures from factor x Excavation Height for stage: " & MyST.Name)
        Else
            MyXML.Add_SimpleText("Calculate trapezoidal driving earth pressures from active x factor for stage: " & MyST.Name)
            MyXML.Add_SimpleEqual("Multiplication factor for active pressures M", "a", Math.Round(MyMult, 3), " ")
        End If

        ' get the active soil pressures
        If SkipKaCalcs = True Then
            ' already done by calling procedure
        Else
            ' Order matters: active pressures come first, wall friction then recalculates them,
            ' and the springs are updated to the resulting Ka last, so every later step sees the
            ' final active values.
            Drive_Ka(MyN, MyW, MySide)
            If IncludeWallFR = True Then
                Drive_ReCALC_WallFriction(MyN, MySide, MyW, MyST, tempECHO, MySpaceS, False, MyXML, Winst, Soils, DS.ProjectInfo)
            End If
            MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, Winst, 1.0)
        End If

        ' assume shear mobilization acts to reduce horizontal driving pressures to a minimum value:  less than ~ 1.1 times active
        Drive_ShMIN_Clays(MyN, MyW, MySide, MyST, MyB, True, MySoils, tempUserCode, tempECHO, MySpaceS, MyXML, DS.ProjectInfo)

        ' Applied after the clay minimum, so the thrust integrated below already includes these
        ' minimum-pressure limits.
        If OptSetMinKa = True Then
            MyST.MinPressureOpts.SetMinActivePressures(MyW, MyN, MySide, MyST, DS, Windex, -1)
        End If

        ' calc active thrust above excavation level
        TotalF = 0.0
        ' Segment a runs from node a down to node a+1. SpLJ(a) is used as its top pressure and
        ' SpLI(a+1) as its bottom pressure, so nodes 0 to iExc-1 cover everything above excavation
        ' level. Left side is -1 and right side is 1; any other value leaves TotalF at zero.
        If MySide = -1 Then
            For a = 0 To MyW.RES.iExc(MyN) - 1
                TotalF += (MyW.SpLJ(a).R(MyN) + MyW.SpLI(a + 1).R(MyN)) * (MyW.RES.EL(a) - MyW.RES.EL(a + 1))
            Next
        End If
        If MySide = 1 Then
            For a = 0 To MyW.RES.iExc(MyN) - 1
                TotalF += (MyW.SpRJ(a).R(MyN) + MyW.SpRI(a + 1).R(MyN)) * (MyW.RES.EL(a) - MyW.RES.EL(a + 1))
            Next
        End If

        ' adj. with 1/2 factor
        Dim Fx_act As Double = 0.5 * TotalF
        ' FxADJ is the thrust the trapezoid must carry, for example 0.5 x 80 x 2.5 = 100 when
        ' TotalF is 80 and M is 2.5.
        Dim FxADJ As Double = 0.5 * TotalF * MyMult

        ' Height measured from the surface node to the excavation node of this stage, using the
        ' elevations in RES.EL.
        Dim _Hexc As Double = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(MyW.RES.iExc(MyN))
        ' Hptr and HptrB are percentages of Hexc, so Hexc = 10 with Hptr = 25 gives Htr = 2.5.
        Dim _Htr As Double = _Hexc * Hptr / 100.0
        Dim _HtrB As Double = _Hexc * HptrB / 100.0

        tempECHO &= vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Excavation Level: Hexc = " & Math.Round(_Hexc, 3) & DS.ProjectInfo.UnitL & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Multiplying Factor: M = " & Math.Round(MyMult, 3) & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* User is assuming Triangular portion at top of Trapezoidal Diagram: Htr.percent = " & Math.Round(Hptr, 2) & "% x Hexcavation" & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Triangular portion at top of Trapezoidal Diagram: Htr = " & Math.Round(_Htr, 3) & DS.ProjectInfo.UnitL & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* User is assuming Triangular portion at bottom of Trapezoidal Diagram: Htr.percent = " & Math.Round(HptrB, 2) & "% x Hexcavation" & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Triangular portion at bottom of Trapezoidal Diagram: HtrB = " & Math.Round(_HtrB, 3) & DS.ProjectInfo.UnitL & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Active thrust: Fx.Active = " & Math.Round(Fx_act, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf
        tempECHO &= MySpaceS & vbTab & "* Active thrust multiplied times M: Fx = " & Math.Round(FxADJ, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf

        MyXML.Add_SimpleEqual("Excavation depth H", "exc", Math.Round(_Hexc, 3), DS.ProjectInfo.UnitL)
        MyXML.Add_TwoParameterMultiply("User is assuming triangular portion at top H", "top", Math.Round(Hptr, 2) & "%", " ", "H", "exc", Math.Round(_Htr, 3), DS.ProjectInfo.UnitL)
        MyXML.Add_TwoParameterMultiply("User is assuming triangular portion at bottom H", "bot", Math.Round(HptrB, 2) & "%", " ", "H", "exc", Math.Round(_HtrB, 3), DS.ProjectInfo.UnitL)

        'DISTRIBUTION
        If MyST.Drive_KaTrap_UseHdefinition And MyST.Drive_PressureMethod = WallDesignPressureMethod.Manual Then
            '------'''approach to use 2-phase with existing ditribution--NEW FROM RM1 JULY 4, 2018
            FACT = MyST.Drive_TwoStep_RM1 * _Hexc
            tempECHO &= MySpaceS & vbTab & "* Pressure ordinate defined from factor RM1 x Hexcavation = " & MyST.Drive_TwoStep_RM1 & " x " & Math.Round(_Hexc, 3) & "= " & Math.Round(FACT, 3) & DS.ProjectInfo.UnitS & vbCrLf
            MyXML.Add_TwoParameterMultiply("Max. apparent earth pressure " & GREEK_Sigma, "h.Trap", Math.Round(MyST.Drive_TwoStep_RM1, 6), "", "H", "exc", Math.Round(FACT, 3), DS.ProjectInfo.UnitS)
        Else
            MyXML.Add_SimpleEqual("Active thrust to excavation level F", "x.Active", Math.Round(Fx_act, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL)
            MyXML.Add_TwoParameterMultiply("Total trapezoidal thrust F", "x.Trapezoid", "M", "", "F", "x.Active", Math.Round(FxADJ, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL)

            Try
                ' The trapezoid's area is Pbot x (Hexc - Htr/2 - HtrB/2), which gives Pbot = 2F /
                ' (2Hexc - Htr - HtrB). For example, F = 100, Hexc = 10, Htr = 2.5 and HtrB = 0
                ' give Pbot = 200 / 17.5 = 11.43, and 11.43 x 8.75 = 100.
                Dim HexcNet As Double = 2 * _Hexc - _Htr - _HtrB
                ' A zero net height is routed to the Catch block instead of producing an infinite
                ' or NaN ordinate.
                If HexcNet = 0.0 Then Throw New DivideByZeroException()
                FACT = 2.0 * FxADJ / HexcNet
                tempECHO &= MySpaceS & vbTab & "* Maximum apparent pressure: Pbot = 2 Fx / (2 x Hexcavation - Htr - HtrB) =" & Math.Round(FACT, 3) & DS.ProjectInfo.UnitS & vbCrLf
                MyXML.Add_TwoParameterFraction("Max. apparent earth pressure " & GREEK_Sigma, "h.Trap", "2 F", "x.Trapezoid", "2 Hexc - Htop - Hbot", "", Math.Round(FACT, 3), DS.ProjectInfo.UnitS)

                If _Htr > 0 Then
                    Dim ZZZ As Double = FACT / _Htr
                End If

                If _HtrB > 0 Then
                    Dim ZZZ2 As Double = FACT / _HtrB
                End If

            Catch ex As Exception
                ' On any failure the ordinate is reported as zero and the sub returns before
                ' placement, so the stage keeps the pressures computed by the earlier steps.
                FACT = 0.0
                tempECHO &= MySpaceS & " Pressure at Bottom of Trapezoidal Diagram: Pbot = " & Math.Round(FACT, 3) & vbCrLf
                Exit Sub
            End Try
        End If

        '*******Place Pressures in Wall Results  *******
        Drive_PlaceTrapezoidalPressures(MyN, MySide, MyW, MyW.RES.iSUR(MyN), MyW.RES.iExc(MyN), _Hexc, _Htr, _HtrB, FACT)

    End Sub


    ''' <summary>
    ''' For full height trapezoidal pressure distribution field calcs to build pressures on various stages. NO WALLS
    ''' </summary>
    ''' <param name="MyN"></param>
    ''' <param name="MySide"></param>
    ''' <param name="MyW"></param>
    ''' <param name="iSur"></param>
    ''' <param name="iExc"></param>
    ''' <param name="Hexc"></param>
    ''' <param name="Htr"></param>
    ''' <param name="HtrB"></param>
    ''' <param name="Pbot"></param>
    Public Sub Drive_PlaceTrapezoidalPressures(ByRef MyN As Integer, _
                                               ByRef MySide As Integer, _
                                               ByRef MyW As MOD_WallResults.WallResults, _
                                               ByRef iSur As Integer, _
                                               ByRef iExc As Integer, _
                                               ByRef Hexc As Double, _
                                               ByRef Htr As Double, _
                                               ByRef HtrB As Double, _
                                               ByRef Pbot As Double)

        Dim a As Integer
        Dim tempY As Double

        ' The left-side block takes its surface and excavation indices partly from MyW.RES, while
        ' the right-side block uses only the iSur and iExc arguments.
        If MySide = -1 Then

            ' ZERO out PRESSURES
            For a = 0 To MyW.RES.iSUR(MyN)
                MyW.SpLI(a).R(MyN) = 0.0
                MyW.SpLJ(a).R(MyN) = 0.0
            Next

            ' PLACE PRESSURES ABOVE AND BELOW EXC LEVEL
            If Htr > 0.0 Or HtrB > 0.0 Then
                For a = iSur To iExc
                    ' tempY is the depth of node a below the surface node.
                    tempY = MyW.RES.EL(iSur) - MyW.RES.EL(a)
                    ' Top triangle: the pressure rises linearly from 0 at the surface to Pbot at
                    ' depth Htr. With Pbot = 11.43 and Htr = 2.5, a node at depth 1.25 gets 5.71.
                    If tempY <= Htr And Htr > 0.0 Then
                        MyW.SpLI(a).R(MyN) = Pbot * (tempY) / (Htr)
                    ElseIf tempY >= Hexc - HtrB And HtrB > 0.0 Then
                        MyW.SpLI(a).R(MyN) = Pbot * (HtrB + (Hexc - HtrB - tempY)) / HtrB
                    Else
                        MyW.SpLI(a).R(MyN) = Pbot
                    End If

                    ' The J value at iExc belongs to the segment below excavation and is left for
                    ' the lower-pressure step to set.
                    If a < iExc Then
                        MyW.SpLJ(a).R(MyN) = MyW.SpLI(a).R(MyN)
                    End If
                Next
                ' Clears the bottom-of-segment pressure at the surface node so the diagram starts
                ' at zero there.
                MyW.SpLI(MyW.RES.iSUR(MyN)).R(MyN) = 0.0
            Else
                ' With no triangles, the diagram is a rectangle of height Pbot from the surface to
                ' excavation level.
                For a = MyW.RES.iSUR(MyN) To iExc
                    MyW.SpLI(a).R(MyN) = Pbot
                    MyW.SpLJ(a).R(MyN) = MyW.SpLI(a).R(MyN)
                Next
                MyW.SpLI(MyW.RES.iSUR(MyN)).R(MyN) = 0.0
            End If

            ' set lower pressures
            If iExc + 1 < MyW.Nd Then
                'add force to upper side of excavation level
                '> this is not likely a working point but represented as the possible active results for > 
                '  up to the excavation line and somewhere slightly greater such as .10' would yield less
                '  active pressure than the trapezoidal value.

                If MyW.RES.iExc(MyN) > 0 Then
                    a = iExc
                    MyW.SpLJ(a).R(MyN) = Math.Max(Pbot, MyW.SpLJ(a).R(MyN))
                End If

                'all pressures below the excavation level
                For a = iExc + 1 To MyW.Nd
                    MyW.SpLI(a).R(MyN) = Math.Max(Pbot, MyW.SpLI(a).R(MyN))
                    MyW.SpLJ(a).R(MyN) = Math.Max(Pbot, MyW.SpLJ(a).R(MyN))
                Next
            End If
            ' The J value at the last node is forced to zero, since no segment lies below it.
            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0
        End If

        If MySide = 1 Then

            ' zerout
            For a = 0 To iSur
                MyW.SpRI(a).R(MyN) = 0.0
                MyW.SpRJ(a).R(MyN) = 0.0
            Next

            If Htr > 0.0 Or HtrB > 0.0 Then
                ' Mirrors the left-side trapezoid placement on the right-side arrays.
                For a = iSur To iExc
                    tempY = MyW.RES.EL(iSur) - MyW.RES.EL(a)
                    If tempY <= Htr And Htr > 0.0 Then
                        MyW.SpRI(a).R(MyN) = Pbot * (tempY) / (Htr)
                    ElseIf tempY >= Hexc - HtrB And HtrB > 0.0 Then
                        MyW.SpRI(a).R(MyN) = Pbot * (HtrB + (Hexc - HtrB - tempY)) / HtrB
                    Else
                        MyW.SpRI(a).R(MyN) = Pbot
                    End If
                    If a < iExc Then
                        MyW.SpRJ(a).R(MyN) = MyW.SpRI(a).R(MyN)
                    End If
                Next
                MyW.SpRI(iSur).R(MyN) = 0.0
                ' When a bottom triangle exists, the bottom-of-segment pressure at the excavation
                ' node is forced to zero, which the formula already gives when tempY equals Hexc.
                If HtrB > 0.0 Then MyW.SpRI(iExc).R(MyN) = 0.0
            Else
                For a = iSur To iExc
                    MyW.SpRI(a).R(MyN) = Pbot
                    MyW.SpRJ(a).R(MyN) = MyW.SpRI(a).R(MyN)
                Next
                MyW.SpRI(iSur).R(MyN) = 0.0
            End If

            ' set lower pressures
            If iExc + 1 < MyW.Nd Then
                '---------- this is not likely a working point but represented as the possible active results for > 
                '           up to the excavation line and somewhere slightly greater such as .10' would yield less
                '           active pressure than the trapezoidal value

                If iExc > 0 Then
                    a = iExc
                    MyW.SpRJ(a).R(MyN) = Math.Max(Pbot, MyW.SpRJ(a).R(MyN))
                End If

                'all pressures below the excavation level
                For a = iExc To MyW.Nd
                    If a > iExc Then MyW.SpRI(a).R(MyN) = Math.Max(Pbot, MyW.SpRI(a).R(MyN))
                    MyW.SpRJ(a).R(MyN) = Math.Max(Pbot, MyW.SpRJ(a).R(MyN))
                Next

                ' On this side the last node's J is cleared only when there are nodes below the
                ' excavation.
                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0
            End If
        End If

    End Sub

End Module
End Namespace
