' Computes the factor of safety against toe (passive) failure for one wall segment in a stage, and
' the embedment at which resistance first balances driving. Driving and resisting pressure
' diagrams are placed per node by Place_SidePres and Place_SidePresRES, then summed node by node
' with the trapezoid rule along the inclined wall, from the node below iFXdrive down to the active
' wall bottom. Which ratio is used depends on whether the net force at the bottom is positive and
' on the sign of FXdrive; 1000 marks cases with no usable ratio. Each branch appends its working
' to tempECHO and, when OptRecordXML is set, to MyXML. A final scan writes ReqToe, where -1 means
' no node reached the balance.
Imports System.Reflection
Imports DEEPEX2014.MOD_Walls
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    '--------------------  Factor of safety against toe pressure  ----------------------------
    Public Function FS_Toe_MULTI_PAS(MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, DR_Side As Integer, i_SP As Integer, ByRef QL() As Double, Elpass1 As Double, FXdrive As Double, iFXdrive As Integer, ByRef ReqToe As Double, ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterMethodB As Boolean, ByRef FXRdrive As Double, ByRef FXRresist As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef UseTotalStressB As Boolean, ByRef TipResFX As Double, ByRef MyWi As WallInstance, ByRef MyI As ProjectInformation, Optional AdditionalResistingForce As Double = 0) As Double
        '--------------------  Factor of safety against toe pressure  ----------------------------
        'Assume that pressure diagram provided does not have a reversal of resistance to active
        'INPUTS
        '      DR_Side    indicator whether or not driving force is on the left (-1) or the right (+1) side of the wall,passive side is opposite 
        '      Elpass1     elevation for passive pressure to start if different from given by pressure diagram, EX. is passive is the same side of water used for driving
        'OUTPUTS 
        ' required wall embedment (ReqToe) upper toe to FS =1 if FS is <1 at the wall toe
        Dim i As Integer, j As Integer
        ' BOTTOM has two roles: first the node count MyW.Nd() that sizes every per-node array,
        ' then the index of the active wall bottom, which ends every summation loop.
        Dim BOTTOM As Integer
        Dim ElPass As Double
        Dim InvCos As Double
        Dim FXrdrive2 As Double
        ' Stays 0 unless the net force at the bottom is zero or negative; then it holds the top
        ' driving force with its sign reversed when needed, and is added to FXdrive as the target
        ' of the final embedment scan.
        Dim FXdriveTop As Double
        ' FXN holds cumulative force from iFXdrive down to each node. Depending on the branch it
        ' is either net (resisting minus driving plus loads) or resistance only.
        Dim FXN() As Double
        ' FXDR holds cumulative driving force plus point loads, and is filled only when the net
        ' force at the bottom is not positive.
        Dim FXDR() As Double
        ' Used to interpolate ReqToe between the first node that meets the target and the node
        ' above it.
        Dim FSprev As Double, FSnow As Double, Lprev As Double, Linterp As Double
        ' Stays 0 unless a branch assigns it; a zero or negative result skips the embedment scan
        ' at the end.
        FS_Toe_MULTI_PAS = 0

        ElPass = Elpass1
        ' An active ELpass setting on the wall instance can only lower the passive start
        ' elevation, because Math.Min keeps the lower of the two values.
        If MyWi.UseElPass Then ElPass = Math.Min(ElPass, MyWi.ELpass)
        BOTTOM = MyW.Nd()
        ' Top and bottom pressures per node, sized to all MyW.Nd() nodes with index 0 included, so
        ' the later loops can read index i-1 down to the first node.
        Dim DrPresTop(BOTTOM) As Double
        Dim DrPresBot(BOTTOM) As Double
        Dim ResPresTop(BOTTOM) As Double
        Dim ResPresBot(BOTTOM) As Double
        Dim QLA(BOTTOM) As Double
        Dim QDA(BOTTOM) As Double
        ReDim FXN(BOTTOM)
        Dim FXDriveT(BOTTOM) As Double
        ' The arrays keep their full size and only the loops stop at this index, so the active
        ' bottom index must not exceed MyW.Nd().
        BOTTOM = Find_iAtEL(MyW, ST.WallBottomActive)

        If OptRecordXML Then
            ' A blank line separates this calculation in the XML record.
            MyXML.Add_SimpleText(" ")
        End If
        ' InvCos is the reciprocal of the value from ReturnWallInclinedCosSine and multiplies
        ' every elevation difference. A return of 1 leaves lengths unchanged, while 0.866
        ' stretches a 2.0 elevation step to 2.31.
        InvCos = 1 / ReturnWallInclinedCosSine(MyWi)

        ' DR_Side = -1 places resistance on side 1; every other value takes the Else path, with
        ' resistance placed on side -1.
        If DR_Side = -1 Then
            Place_SidePres(MyN, MyW, DrPresTop, DrPresBot, ElPass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)
            Place_SidePresRES(MyN, MyW, ResPresTop, ResPresBot, ElPass, 1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)
            For i = 0 To BOTTOM
                QLA(i) = Math.Max(QL(i), 0)
                QDA(i) = Math.Min(QL(i), 0)
            Next i
            ' Trapezoid summation: each step averages the net pressure at the bottom of node i and
            ' the top of node i-1, multiplies by the inclined step length, and adds the point load
            ' QL(i). Example: net 10 at the bottom, 6 at the top, step 2.0, InvCos 1 and QL 0 add
            ' 16 to FXN(i-1). Entries up to iFXdrive stay 0.
            For i = iFXdrive + 1 To BOTTOM
                FXN(i) = FXN(i - 1) + (ResPresBot(i) - DrPresBot(i) + (ResPresTop(i - 1) - DrPresTop(i - 1))) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + QL(i)
            Next i
        Else
            ' FXdrive is passed by value, so this sign flip affects only this call. It lets the
            ' right-side case share the positive-FXdrive tests below.
            FXdrive = -FXdrive
            Place_SidePres(MyN, MyW, DrPresTop, DrPresBot, ElPass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)
            Place_SidePresRES(MyN, MyW, ResPresTop, ResPresBot, ElPass, -1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalStressB)
            For i = 0 To BOTTOM
                QLA(i) = Math.Max(QL(i), 0)
                QDA(i) = Math.Min(QL(i), 0)
            Next i
            ' Same net summation as the left-side case, now with the pressure sides swapped.
            For i = iFXdrive + 1 To BOTTOM
                FXN(i) = FXN(i - 1) + (ResPresBot(i) - DrPresBot(i) + (ResPresTop(i - 1) - DrPresTop(i - 1))) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + QL(i)
            Next i
        End If

        ' Any exception in this block is caught and discarded, so the function goes on to the
        ' embedment scan with whatever FS had been assigned, or 0 if none was.
        Try
            ' Reset here so a branch that sets neither output reports 0 and not the caller's
            ' earlier value.
            FXRdrive = 0
            FXRresist = 0
            ' tempECHO accumulates a plain-text trace, with every line prefixed by MySpaceS; the
            ' XML record mirrors it with formatted equations when enabled.
            tempECHO = tempECHO & MySpaceS & "* Safety factor calculations performed for a wall segment of length = " & MyW.S & " " & MyI.UnitL & vbCrLf
            If OptRecordXML Then
                MyXML.Add_SimpleEqual("Wall embedment safety factor calculations performed for wall spacing S", "wall", CStr(Math.Round(MyW.S, 3)), MyI.UnitL)
            End If

            ' A positive net sum at the bottom means FXN already includes driving pressures below
            ' iFXdrive, so the ratio divides it by FXdrive alone.
            If FXN(BOTTOM) > 0 Then
                If FXdrive > 0 And DR_Side = -1 Then
                    ' Example: FXN(BOTTOM)=30, TipResFX=5 and FXdrive=20 give FS = 35/20 = 1.75.
                    ' FXRresist reports the net sum without the tip resistance.
                    FS_Toe_MULTI_PAS = (FXN(BOTTOM) + TipResFX) / FXdrive
                    FXRdrive = FXdrive
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Fres(NET) = Resisting pressures - driving pressures from EL. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* FXdrive from EL. =" & Math.Round(FXdrive, 3) & " " & MyI.UnitF & " = " & Math.Round(FXdrive / MyW.S, 3) & MyI.UnitF & "/" & MyI.UnitL & vbCrLf
                    If TipResFX = 0 Then
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = Fres(NET) / FxDrive = " & Math.Round(FXRresist, 3) & "/" & Math.Round(FXRdrive, 3) & " = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    Else
                        tempECHO = tempECHO & MySpaceS & "* Fres.tip = " & Math.Round(TipResFX, 3) & MyI.UnitF & " tip base resistance." & vbCrLf
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = (Fres.tip + Fres(NET)) / FxDrive = " & Math.Round(FXRresist, 3) & "/" & Math.Round(FXRdrive, 3) & " = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", CStr(Math.Round(MyW.RES.EL(BOTTOM), 3)), MyI.UnitL)
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xDrive", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " (driving force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        MyXML.Add_TwoParameterSubtract("F", "res.NET", "F", "resist", "F", "dr", CStr(Math.Round(FXRresist, MyI.RoundF)), MyI.UnitF & " (net resisting force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        MyXML.Add_TwoParameterFraction("F", "xDrive.s", "F", "xDrive", "S", "", CStr(Math.Round(FXdrive / MyW.S, MyI.RoundF)), MyI.UnitF & " per " & MyI.UnitL)
                        MyXML.Add_TwoParameterFraction("F", "res.NET.s", "F", "res.NET", "S", "", CStr(Math.Round(FXRresist / MyW.S, MyI.RoundF)), MyI.UnitF & " per " & MyI.UnitL)
                        If TipResFX = 0 Then
                            MyXML.Add_TwoParameterFraction("FS", "passive", "F", "res.NET", "F", "xDrive", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Tip resistance F", "res.tip", CStr(Math.Round(TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterAdd("F", "res", "F", "res.tip", "F", "res.NET", CStr(Math.Round(FXN(BOTTOM) + TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterFraction("FS", "passive", "F", "res", "F", "xDrive", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        End If
                    End If
                ElseIf FXdrive > 0 And DR_Side = 1 Then
                    ' Same ratio as the left-side case; FXdrive here is the caller's value negated
                    ' at entry.
                    FS_Toe_MULTI_PAS = (FXN(BOTTOM) + TipResFX) / FXdrive
                    FXRdrive = FXdrive
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Fres(NET) = Resisting pressures - driving pressures from EL. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* FXdrive from EL. =" & Math.Round(FXdrive, 3) & " " & MyI.UnitF & " = " & Math.Round(FXdrive / MyW.S, 3) & MyI.UnitF & "/" & MyI.UnitL & vbCrLf
                    If TipResFX = 0 Then
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = Fres(NET) / FxDrive = " & Math.Round(FXRresist, 3) & "/" & Math.Round(FXRdrive, 3) & " = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    Else
                        tempECHO = tempECHO & MySpaceS & "* Fres.tip = " & Math.Round(TipResFX, 3) & MyI.UnitF & " tip base resistance." & vbCrLf
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = (Fres.tip + Fres(NET)) / FxDrive = " & Math.Round(FXRresist, 3) & "/" & Math.Round(FXRdrive, 3) & " = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", CStr(Math.Round(MyW.RES.EL(BOTTOM), 3)), MyI.UnitL)
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xDrive", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " (driving force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        MyXML.Add_SimpleEqual("F", "res.NET", CStr(Math.Round(FXRresist, MyI.RoundF)), MyI.UnitF & " (net resisting force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        MyXML.Add_TwoParameterFraction("F", "xDrive.s", "F", "xDrive", "S", "", CStr(Math.Round(FXdrive / MyW.S, MyI.RoundF)), MyI.UnitF & " per " & MyI.UnitL)
                        MyXML.Add_TwoParameterFraction("F", "res.NET.s", "F", "res.NET", "S", "", CStr(Math.Round(FXRresist / MyW.S, MyI.RoundF)), MyI.UnitF & " per " & MyI.UnitL)
                        If TipResFX = 0 Then
                            MyXML.Add_TwoParameterFraction("FS", "passive", "F", "res.NET", "F", "xDrive", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Tip resistance F", "res.tip", CStr(Math.Round(TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterAdd("F", "res", "F", "res.tip", "F", "res.NET", CStr(Math.Round(FXN(BOTTOM) + TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterFraction("FS", "passive", "F", "res", "F", "xDrive", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        End If
                    End If
                ElseIf FXdrive = 0 And FXN(BOTTOM) <> 0 Then
                    ' Reached whenever FXdrive is 0 on this path, since FXN(BOTTOM) is already
                    ' positive. The FS is set to the sentinel 1000 and FXRdrive keeps its reset
                    ' value 0.
                    FS_Toe_MULTI_PAS = 1000
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor cannot be calculated because driving force is zero or wall is not active. Wall active bottom at Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Set safety factor to 1000 so that the FS does not become critical." & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Safety factor cannot be calculated because driving force is zero or wall is not active.")
                        MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " so that calculations are not critical.")
                    End If
                ElseIf FXdrive < 0 Then
                    ' A negative FXdrive is not counted as driving. FXN is rebuilt as resistance
                    ' only, and driving pressures plus point loads are summed separately into
                    ' FXrdrive2, with FXDriveT keeping the running driving total at each node.
                    For i = 0 To BOTTOM
                        FXN(i) = 0
                    Next i
                    FXrdrive2 = 0
                    For i = iFXdrive + 1 To BOTTOM
                        ' Same trapezoid rule as above, applied to resisting pressures only; the
                        ' point loads go to the driving sum on the next line.
                        FXN(i) = FXN(i - 1) + (ResPresBot(i) + ResPresTop(i - 1)) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2
                        FXrdrive2 = FXrdrive2 + (DrPresBot(i) + DrPresTop(i - 1)) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + QL(i)
                        FXDriveT(i) = FXrdrive2
                    Next i
                    ' Without positive driving below iFXdrive there is no ratio, so 1000 is used
                    ' and FXRdrive keeps its reset value 0.
                    If FXrdrive2 > 0 Then
                        FS_Toe_MULTI_PAS = FXN(BOTTOM) / FXrdrive2
                        FXRdrive = FXrdrive2
                    Else
                        FS_Toe_MULTI_PAS = 1000
                    End If
                    FXRresist = FXN(BOTTOM)
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xdrive", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " is negative.")
                        MyXML.Add_SimpleText("Integrate driving forces from El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & " to " & Math.Round(MyW.RES.EL(BOTTOM), 3) & MyI.UnitL)
                        If FS_Toe_MULTI_PAS <> 1000 Then
                            MyXML.Add_SimpleEqual("F", "xDrive2", CStr(Math.Round(FXRdrive, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_SimpleEqual("F", "res.Base", CStr(Math.Round(FXRresist, MyI.RoundF)), MyI.UnitF & " (resisting force to wall base)")
                            MyXML.Add_TwoParameterFraction("FS", "passive", "F", "res.Base", "F", "xDrive2", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " because driving forces are zero or negative.")
                        End If
                    End If
                    ' Finds the first node below the excavation node iExc(MyN) where cumulative
                    ' resistance meets cumulative driving. ReqToe is the inclined length from the
                    ' excavation elevation to that node, and the function returns at once with the
                    ' FS already set. Example: excavation at EL 10, match at EL 4 and InvCos 1
                    ' give ReqToe = 6.
                    For j = MyW.RES.iExc(MyN) + 1 To BOTTOM
                        If FXN(j) >= FXDriveT(j) Then
                            ReqToe = InvCos * (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(j))
                            If OptRecordXML Then
                                MyXML.Add_SimpleEqual("L", "pass.FS=1.0", CStr(Math.Round(ReqToe, 3)), MyI.UnitL & " (required wall embedment to safety factor one)")
                            End If
                            Exit Function
                        End If
                    Next j
                    ' -1 signals that resistance never caught up within the active wall. Control
                    ' then reaches the general scan after the Try block, which runs when the FS is
                    ' positive and can overwrite this value.
                    ReqToe = -1
                Else
                    ' Reached when FXdrive is positive but DR_Side is neither -1 nor 1.
                    FS_Toe_MULTI_PAS = 1000
                End If
            Else
                ' The net force at the bottom is zero or negative, so ReDim clears the earlier net
                ' values. FXN and FXDR are then rebuilt as separate resisting and driving sums,
                ' with the point loads going to the driving side.
                ReDim FXN(BOTTOM)
                ReDim FXDR(BOTTOM)
                For i = iFXdrive + 1 To BOTTOM
                    FXN(i) = FXN(i - 1) + (ResPresBot(i) + ResPresTop(i - 1)) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2
                    FXDR(i) = FXDR(i - 1) + (DrPresBot(i) + DrPresTop(i - 1)) * InvCos * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) / 2 + QL(i)
                Next i
                ' Both driving parts are summed: FXdrive at the top and FXDR(BOTTOM) below it.
                ' Example: FXN=40, tip 0, FXdrive=10 and FXDR=25 give FS = 40/35 = 1.143.
                ' FXdriveTop is set so the final scan compares against twice FXdrive.
                If FXdrive > 0 And DR_Side = -1 Then
                    FS_Toe_MULTI_PAS = (FXN(BOTTOM) + TipResFX) / (FXdrive + FXDR(BOTTOM))
                    FXdriveTop = FXdrive
                    FXRdrive = FXdrive + FXDR(BOTTOM)
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Fres (Resisting pressures from EL. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & ") = " & Math.Round(FXN(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*                                Driving force at Top elevation FxDrive1 = " & Math.Round(FXdrive, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*      Additional driving force at from top to bottom elevation FxDrive2 = " & Math.Round(FXDR(BOTTOM), 3) & vbCrLf
                    If TipResFX = 0 Then
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = Fres / (FxDrive1 + FxDrive2) = " & Math.Round(FXRresist, 3) & "/(" & Math.Round(FXdrive, 3) & " + " & Math.Round(FXDR(BOTTOM), 3) & ") = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    Else
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = (Fres + Fres.tip) / (FxDrive1 + FxDrive2) = " & Math.Round(FXRresist, 3) & "/(" & Math.Round(FXdrive, 3) & " + " & Math.Round(FXDR(BOTTOM), 3) & ") = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", CStr(Math.Round(MyW.RES.EL(BOTTOM), 3)), MyI.UnitL)
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xDrive1", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " (driving force at top elevation)")
                        MyXML.Add_SimpleEqual("F", "xDrive2", CStr(Math.Round(FXDR(BOTTOM), MyI.RoundF)), MyI.UnitF & " (additional driving force from top to bottom elevation)")
                        MyXML.Add_SimpleEqual("F", "res", CStr(Math.Round(FXN(BOTTOM), MyI.RoundF)), MyI.UnitF & " (net resisting force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        If TipResFX = 0 Then
                            MyXML.Add_FractionOneByTwo("FS", "passive", "F", "res.NET", "", "F", "xDrive1", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Tip resistance F", "res.tip", CStr(Math.Round(TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterAdd("F", "resT", "F", "res.tip", "F", "res", CStr(Math.Round(FXN(BOTTOM) + TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_FractionOneByTwo("FS", "passive", "F", "res.T", "", "F", "xDrive1", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        End If
                    End If
                ElseIf FXdrive > 0 And DR_Side = 1 Then
                    ' Same ratio as the left-side case, using the caller's value negated at entry.
                    FS_Toe_MULTI_PAS = (FXN(BOTTOM) + TipResFX) / (FXdrive + FXDR(BOTTOM))
                    FXdriveTop = FXdrive
                    FXRdrive = FXdrive + FXDR(BOTTOM)
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Fres (Resisting pressures from EL. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & ") = " & Math.Round(FXN(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*                                Driving force at Top elevation FxDrive1 = " & Math.Round(FXdrive, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*      Additional driving force at from top to bottom elevation FxDrive2 = " & Math.Round(FXDR(BOTTOM), 3) & vbCrLf
                    If TipResFX = 0 Then
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = Fres / (FxDrive1 + FxDrive2) = " & Math.Round(FXRresist, 3) & "/(" & Math.Round(FXdrive, 3) & " + " & Math.Round(FXDR(BOTTOM), 3) & ") = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    Else
                        tempECHO = tempECHO & MySpaceS & "* FS.passive = (Fres + Fres.tip) / (FxDrive1 + FxDrive2) = " & Math.Round(FXRresist, 3) & "/(" & Math.Round(FXdrive, 3) & " + " & Math.Round(FXDR(BOTTOM), 3) & ") = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", CStr(Math.Round(MyW.RES.EL(BOTTOM), 3)), MyI.UnitL)
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xDrive1", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " (driving force at top elevation)")
                        MyXML.Add_SimpleEqual("F", "xDrive2", CStr(Math.Round(FXDR(BOTTOM), MyI.RoundF)), MyI.UnitF & " (additional driving force from top to bottom elevation)")
                        MyXML.Add_SimpleEqual("F", "res", CStr(Math.Round(FXN(BOTTOM), MyI.RoundF)), MyI.UnitF & " (net resisting force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        If TipResFX = 0 Then
                            MyXML.Add_FractionOneByTwo("FS", "passive", "F", "res.NET", "", "F", "xDrive1", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Tip resistance F", "res.tip", CStr(Math.Round(TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterAdd("F", "resT", "F", "res.tip", "F", "res", CStr(Math.Round(FXN(BOTTOM) + TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_FractionOneByTwo("FS", "passive", "F", "res.T", "", "F", "xDrive1", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        End If
                    End If
                ElseIf FXdrive = 0 And FXN(BOTTOM) <> 0 Then
                    ' Same sentinel as the positive-net path, with FXN now holding resistance
                    ' only.
                    FS_Toe_MULTI_PAS = 1000
                    FXRresist = FXN(BOTTOM)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor cannot be calculated because driving force is zero or wall is not active. Wall active bottom at Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Set safety factor to 1000 so that the FS does not become critical." & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Safety factor cannot be calculated because driving force is zero or wall is not active.")
                        MyXML.Add_SimpleEqual("Set FS", "passive", "1000", " so that calculations are not critical.")
                    End If
                ElseIf FXdrive < 0 Then
                    ' A negative top force counts as extra resistance: its magnitude joins the
                    ' numerator and only FXDR(BOTTOM) drives. Example: FXN=30, FXdrive=-5, tip 2
                    ' and FXDR=20 give FS = 37/20 = 1.85. A zero FXDR(BOTTOM) yields an infinite
                    ' or NaN Double, not an exception.
                    FS_Toe_MULTI_PAS = (FXN(BOTTOM) + Math.Abs(FXdrive) + TipResFX) / FXDR(BOTTOM)
                    ' FXdriveTop becomes +5 in the example above, so the target FXdrive +
                    ' FXdriveTop in the final scan is 0.
                    FXdriveTop = -FXdrive
                    FXRdrive = FXDR(BOTTOM)
                    FXRresist = FXN(BOTTOM) + Math.Abs(FXdrive)
                    tempECHO = tempECHO & MySpaceS & "* Safety factor calculated at active wall bottom Elevation " & Math.Round(MyW.RES.EL(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* Fres (Resisting pressures from EL. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & ") = " & Math.Round(FXN(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*                    Driving force at Top elevation is negative FxDrive1 = " & Math.Round(FXdrive, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "*      Additional driving force at from top to bottom elevation FxDrive2 = " & Math.Round(FXDR(BOTTOM), 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & "* FS.passive = (Fres + |FxDrive1| + Fres.Tip) / FxDrive2 = (" & Math.Round(FXRresist, 3) & " + " & Math.Round(FXdrive, 3) & ")/ " & Math.Round(FXDR(BOTTOM), 3) & " = " & Math.Round(FS_Toe_MULTI_PAS, 3) & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Safety factor calculated at active wall bottom EL", "b", CStr(Math.Round(MyW.RES.EL(BOTTOM), 3)), MyI.UnitL)
                        MyXML.Add_SimpleText("Forces calculated over wall spacing S= " & Math.Round(MyW.S, 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("F", "xDrive1", CStr(Math.Round(FXdrive, MyI.RoundF)), MyI.UnitF & " (driving force at top elevation)")
                        MyXML.Add_SimpleEqual("F", "xDrive2", CStr(Math.Round(FXDR(BOTTOM), MyI.RoundF)), MyI.UnitF & " (additional driving force from top to bottom elevation)")
                        MyXML.Add_SimpleEqual("F", "res.NET", CStr(Math.Round(FXN(BOTTOM), MyI.RoundF)), MyI.UnitF & " (net resisting force below El. " & Math.Round(MyW.RES.EL(iFXdrive), 3) & MyI.UnitL & ")")
                        If TipResFX = 0 Then
                            MyXML.Add_FractionTwoByOne("FS", "passive", "F", "res.NET", "", "|FxDrive1|", "", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        Else
                            MyXML.Add_SimpleEqual("Tip resistance F", "res.tip", CStr(Math.Round(TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_TwoParameterAdd("F", "resT", "F", "res.tip", "F", "res.NET", CStr(Math.Round(FXN(BOTTOM) + TipResFX, MyI.RoundF)), MyI.UnitF)
                            MyXML.Add_FractionTwoByOne("FS", "passive", "F", "resT", "", "|FxDrive1|", "", "", "F", "xDrive2", "", CStr(Math.Round(FS_Toe_MULTI_PAS, 3)), " ")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Runs only for a positive FS. The scan starts at the excavation node and finds the first
        ' node whose FXN reaches FXdrive + FXdriveTop; FXdriveTop is 0 on the positive-net paths.
        ' FXN is net or resistance-only depending on which branch ran.
        If FS_Toe_MULTI_PAS > 0 Then
            For j = MyW.RES.iExc(MyN) To BOTTOM
                If FXN(j) >= FXdrive + FXdriveTop Then
                    ReqToe = (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(j)) * InvCos
                    ' When the target is nonzero, the FS at this node and at the node above (each
                    ' FXN divided by the target, by magnitude) are passed with their lengths to
                    ' Mod_Math.Find_VALinBetweenX with target value 1. This places ReqToe between
                    ' the two nodes, and j > 0 keeps index j-1 in range.
                    If Math.Abs(FXdrive + FXdriveTop) > 0 Then
                        If j > 0 Then
                            Lprev = (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(j - 1)) * InvCos
                            FSprev = Math.Abs(FXN(j - 1) / (FXdrive + FXdriveTop))
                            FSnow = Math.Abs(FXN(j) / (FXdrive + FXdriveTop))
                            Linterp = Mod_Math.Find_VALinBetweenX(1, FSprev, Lprev, FSnow, ReqToe)
                            ReqToe = Linterp
                        End If
                    End If
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("L", "pass.FS=1.0", CStr(Math.Round(ReqToe, 3)), MyI.UnitL & " (required wall embedment to safety factor one)")
                    End If
                    ' Returns on the first matching node, so ReqToe reflects the shallowest node
                    ' that meets the target.
                    Exit Function
                End If
            Next j
            ' -1 means no node down to the active bottom reached the target. A zero or negative FS
            ' skips this scan and leaves ReqToe as the caller passed it.
            ReqToe = -1
        End If

    End Function

End Module
End Namespace
