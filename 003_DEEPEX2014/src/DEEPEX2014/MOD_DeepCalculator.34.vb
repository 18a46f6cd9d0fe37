Imports System.Math
Imports DEEPEX2014.MOD_WaterLoad.Global_Water_Loads
Imports DeepExCloud
Imports DEEPEX2014.MOD_generalLoad
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODoptions
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODsoils
Namespace DEEPEX2014
Module MOD_DeepCalculator
    ''' <summary>
    ''' Raises the driving-side lateral pressures R for stage MyN wherever the soil has SoilType 1.
    ''' Each R ends no lower than the soil's MinSh and no lower than MinK times the vertical stress.
    ''' Results are changed in place in MyW. TempECHO and MyXML receive a log pair and a report
    ''' block each time the reported soil changes.
    ''' </summary>
    Sub Drive_ShMIN_Clays(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal DR_Side As Integer, ByRef ST As Stage, ByRef MyB As Boring, ByVal CheckAboveSubgrade As Boolean, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef TempECHO As String, ByRef MySpaceS As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
        Dim I As Integer
        Dim LndxC As Integer
        Dim ShT As Double
        Dim LevelArmModifier As Double = 1D
        ' -1 is never a valid soil index, so the first point that passes the SoilType test always
        ' writes its report.
        Dim LastSoil As Integer = -1

        ' The newline is written even when no value changes, so every call adds at least one line
        ' to the log.
        TempECHO = TempECHO & vbNewLine

        ' DR_Side must be -1 or 1. Any other value leaves all results unchanged and only the
        ' leading newline reaches TempECHO.
        If DR_Side = -1 Then 'Driving Left
            Dim SurfaceElevation As Double
            ' The surface elevation is read from the side opposite the driving side. Here that is
            ' the first point of SurfaceR, and for driving right the last point of SurfaceL.
            SurfaceElevation = ST.SurfaceR(0).Y
            For I = 0 To MyW.SpLI.GetUpperBound(0)
                ' Entries inactive at stage MyN are left untouched. The J entry at the same index
                ' is still checked below.
                If MyW.SpLI(I).IsActive(MyN) Then
                    ' With CheckAboveSubgrade False, points at or above the surface elevation
                    ' match neither branch and keep their incoming R. A point exactly at the
                    ' surface elevation counts as above subgrade.
                    If MyW.RES.EL(I) >= SurfaceElevation And CheckAboveSubgrade Then
                        'Above Subgrade
                        If MySoils(MyW.SpLI(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpLI(I).R(MyN) = Max(MyW.SpLI(I).R(MyN), MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh)
                            ' For example, SvL = 80, MinK = 0.25 gives ShT = 20. With MinSh = 15
                            ' and an incoming R of 12, R becomes 20. The result is the largest of
                            ' R, MinSh and SvL times MinK, whatever the order of the two Max
                            ' calls.
                            ShT = MyW.SvL(I, MyN) * MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK
                            MyW.SpLI(I).R(MyN) = Max(MyW.SpLI(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpLI(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpLI(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3), " ")
                                ' ShT is passed unrounded while K and the vertical stress are
                                ' rounded to three places, so the printed product can differ from
                                ' the printed factors in the last digits.
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvL(I, MyN), 3) & MyI.UnitS)
                                ' Max returns one of its arguments unchanged, so these exact
                                ' Double comparisons hold whenever a minimum won: R then equals
                                ' ShT or MinSh exactly. An incoming value that already tied with a
                                ' minimum is also reported as controlling.
                                If MyW.SpLI(I).R(MyN) = ShT Or MyW.SpLI(I).R(MyN) = MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpLI(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpLI(I).R(MyN), 3), MyI.UnitS)
                                End If
                                LastSoil = MyW.SpLI(I).SoilIndex(MyN)
                            End If
                        End If
                    ElseIf MyW.RES.EL(I) < SurfaceElevation Then
                        ' Below the surface elevation the same minima apply regardless of
                        ' CheckAboveSubgrade.
                        If MySoils(MyW.SpLI(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpLI(I).R(MyN) = Max(MyW.SpLI(I).R(MyN), MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvL(I, MyN) * MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK
                            MyW.SpLI(I).R(MyN) = Max(MyW.SpLI(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpLI(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpLI(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpLI(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvL(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpLI(I).R(MyN) = ShT Or MyW.SpLI(I).R(MyN) = MySoils(MyW.SpLI(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpLI(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpLI(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    End If
                End If
                ' The J entry at the same index is treated independently but uses the same
                ' vertical stress SvL(I, MyN).
                If MyW.SpLJ(I).IsActive(MyN) Then
                    If MyW.RES.EL(I) >= SurfaceElevation And CheckAboveSubgrade Then
                        'Above Subgrade
                        If MySoils(MyW.SpLJ(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvL(I, MyN) * MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK
                            MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpLJ(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpLJ(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpLJ(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvL(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpLJ(I).R(MyN) = ShT Or MyW.SpLJ(I).R(MyN) = MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    ElseIf MyW.RES.EL(I) < SurfaceElevation Then
                        If MySoils(MyW.SpLJ(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvL(I, MyN) * MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK
                            MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpLJ(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpLJ(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpLJ(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvL(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpLJ(I).R(MyN) = ShT Or MyW.SpLJ(I).R(MyN) = MySoils(MyW.SpLJ(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    End If
                End If

                ' At a layer boundary the J entry is raised again using the minima of the matched
                ' layer's soil. R only ever grows in this routine, so this can raise but never
                ' lower the value set above. With CheckAboveSubgrade False, points above the
                ' surface are skipped here. The test is strict, so a point exactly at the surface
                ' elevation is still checked.
                If MyB.Nlayers > 1 Then
                    'Boring Layers
                    If MyW.RES.EL(I) > SurfaceElevation And CheckAboveSubgrade = False Then
                        'Skip
                    Else
                        ' Layers are scanned from index 2 to Nlayers, so MyLayers(1) is never
                        ' treated as a boundary. With a single layer the Nlayers > 1 guard skips
                        ' the block entirely.
                        For LndxC = 2 To MyB.Nlayers
                            ' Only points whose elevation equals a layer elevation exactly are
                            ' treated as boundaries. Matching depends on the point and layer
                            ' elevations being identical Double values, since a value a rounding
                            ' step away is not matched.
                            If MyW.RES.EL(I) = MyB.MyLayers(LndxC).EL Then
                                ' LayerIndx must also be a valid index into MySoils.
                                If MySoils(MyB.MyLayers(LndxC).LayerIndx).SoilType = 1 Then
                                    MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh)
                                    ShT = MyW.SvL(I, MyN) * MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK
                                    MyW.SpLJ(I).R(MyN) = Max(MyW.SpLJ(I).R(MyN), ShT)
                                    If LastSoil <> MyB.MyLayers(LndxC).LayerIndx Then
                                        TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh, 3) & MyI.UnitS & vbNewLine
                                        TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3) & vbNewLine
                                        LastSoil = MyB.MyLayers(LndxC).LayerIndx
                                        MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyB.MyLayers(LndxC).LayerIndx).Name)
                                        MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh, 3), MyI.UnitS)
                                        MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3), " ")
                                        MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3), Math.Round(MyW.SvL(I, MyN), 3) & MyI.UnitS)
                                        If MyW.SpLJ(I).R(MyN) = ShT Or MyW.SpLJ(I).R(MyN) = MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh Then
                                            MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                        Else
                                            MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpLJ(I).R(MyN), 3), MyI.UnitS)
                                        End If
                                    End If
                                End If
                                ' Exit For sits outside the SoilType test, so the search stops at
                                ' the first layer whose elevation matches even when that layer's
                                ' soil gets no minimum. A later layer with the same elevation is
                                ' never checked.
                                Exit For
                            End If
                        Next LndxC
                    End If
                End If

            Next I
        ElseIf DR_Side = 1 Then 'Driving Right
            Dim SurfaceElevation As Double
            ' For driving right the surface elevation comes from the last point of SurfaceL and
            ' the vertical stress from SvR. Otherwise the steps mirror the driving-left branch.
            SurfaceElevation = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            For I = 0 To MyW.SpRI.GetUpperBound(0)
                If MyW.SpRI(I).IsActive(MyN) Then
                    If MyW.RES.EL(I) >= SurfaceElevation And CheckAboveSubgrade Then
                        'Above Subgrade
                        If MySoils(MyW.SpRI(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpRI(I).R(MyN) = Max(MyW.SpRI(I).R(MyN), MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvR(I, MyN) * MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK
                            MyW.SpRI(I).R(MyN) = Max(MyW.SpRI(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpRI(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpRI(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpRI(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvR(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpRI(I).R(MyN) = ShT Or MyW.SpRI(I).R(MyN) = MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpRI(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpRI(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    ElseIf MyW.RES.EL(I) < SurfaceElevation Then
                        If MySoils(MyW.SpRI(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpRI(I).R(MyN) = Max(MyW.SpRI(I).R(MyN), MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvR(I, MyN) * MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK
                            MyW.SpRI(I).R(MyN) = Max(MyW.SpRI(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpRI(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpRI(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpRI(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvR(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpRI(I).R(MyN) = ShT Or MyW.SpRI(I).R(MyN) = MySoils(MyW.SpRI(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpRI(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpRI(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    End If
                End If
                If MyW.SpRJ(I).IsActive(MyN) Then
                    If MyW.RES.EL(I) >= SurfaceElevation And CheckAboveSubgrade Then
                        'Above Subgrade
                        If MySoils(MyW.SpRJ(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvR(I, MyN) * MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK
                            MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpRJ(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpRJ(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpRJ(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvR(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpRJ(I).R(MyN) = ShT Or MyW.SpRJ(I).R(MyN) = MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    ElseIf MyW.RES.EL(I) < SurfaceElevation Then
                        If MySoils(MyW.SpRJ(I).SoilIndex(MyN)).SoilType = 1 Then
                            MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh)
                            ShT = MyW.SvR(I, MyN) * MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK
                            MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), ShT)
                            If LastSoil <> MyW.SpRJ(I).SoilIndex(MyN) Then
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh, 3) & MyI.UnitS & vbNewLine
                                TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3) & vbNewLine
                                LastSoil = MyW.SpRJ(I).SoilIndex(MyN)
                                MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyW.SpRJ(I).SoilIndex(MyN)).Name)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh, 3), MyI.UnitS)
                                MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3), " ")
                                MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinK, 3), Math.Round(MyW.SvR(I, MyN), 3) & MyI.UnitS)
                                If MyW.SpRJ(I).R(MyN) = ShT Or MyW.SpRJ(I).R(MyN) = MySoils(MyW.SpRJ(I).SoilIndex(MyN)).MinSh Then
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                Else
                                    MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                End If
                            End If
                        End If
                    End If
                End If
                'Check for Layerbase
                If MyB.Nlayers > 1 Then
                    'Boring Layers
                    If MyW.RES.EL(I) > SurfaceElevation And CheckAboveSubgrade = False Then
                        'Skip
                    Else
                        For LndxC = 2 To MyB.Nlayers
                            ' The same exact-elevation match and first-match Exit For apply as on
                            ' the driving-left side. Only the SpRJ entry is raised at a boundary.
                            If MyW.RES.EL(I) = MyB.MyLayers(LndxC).EL Then
                                If MySoils(MyB.MyLayers(LndxC).LayerIndx).SoilType = 1 Then
                                    MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh)
                                    ShT = MyW.SvR(I, MyN) * MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK
                                    MyW.SpRJ(I).R(MyN) = Max(MyW.SpRJ(I).R(MyN), ShT)
                                    If LastSoil <> MyB.MyLayers(LndxC).LayerIndx Then
                                        TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum Pressure for Clays: min sh' = " & Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh, 3) & MyI.UnitS & vbNewLine
                                        TempECHO = TempECHO & MySpaceS & vbTab & "* Minimum ka for Clays: ka = " & Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3) & vbNewLine
                                        LastSoil = MyB.MyLayers(LndxC).LayerIndx
                                        MyXML.Add_SimpleText("Minimum pressures for clays at El. " & Math.Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & MySoils(MyB.MyLayers(LndxC).LayerIndx).Name)
                                        MyXML.Add_SimpleEqual("Minimum lateral pressure " & GREEK_Sigma, "min", Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh, 3), MyI.UnitS)
                                        MyXML.Add_SimpleEqual("Minimum lateral pressure K", "a.min", Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3), " ")
                                        MyXML.Add_TwoParameterMultiply("Thus from Ka.min " & GREEK_Sigma, "h.min", "K", "h.min", GREEK_Sigma, "v.eff", ShT, MyI.UnitS, Math.Round(MySoils(MyB.MyLayers(LndxC).LayerIndx).MinK, 3), Math.Round(MyW.SvR(I, MyN), 3) & MyI.UnitS)
                                        If MyW.SpRJ(I).R(MyN) = ShT Or MyW.SpRJ(I).R(MyN) = MySoils(MyB.MyLayers(LndxC).LayerIndx).MinSh Then
                                            MyXML.Add_SimpleEqual("Minimum lateral pressure controls " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                        Else
                                            MyXML.Add_SimpleEqual("Minimum lateral pressure does not control " & GREEK_Sigma, "h", Math.Round(MyW.SpRJ(I).R(MyN), 3), MyI.UnitS)
                                        End If
                                    End If
                                End If
                                Exit For
                            End If
                        Next LndxC
                    End If
                End If
            Next I
        End If
    End Sub

End Module
End Namespace
