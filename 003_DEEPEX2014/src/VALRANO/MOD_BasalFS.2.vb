' Finds how far below the excavation subgrade the basal stability check reaches for one stage at
' one wall, and returns that depth. The excavation depth is taken as the ground-level difference
' across the wall. The wall's result nodes are then walked downward from the excavation node,
' collecting cohesion and friction for each non-rock level until that depth is reached, rock is
' met or the nodes run out. If the wall ends short, stepping continues below it by the last node
' spacing, reading soil properties directly at each elevation. Rock right at the subgrade, or no
' level difference across the wall, returns zero.
Namespace DEEPEX2014
Partial Module MOD_BasalFS


    '+++++++++++++++++++++++++++++++++++++++++++++++++++
    Function Calculate_Dbase(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MyB As MOD_BoringClass.Boring, ByRef ST As MOD_StageClass.Stage, ByRef STF As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWaterStageData, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Windex As Integer) As Double
        ' ccc, FRR and ZZZ grow together with one entry per sampled non-rock level; nLayers is the
        ' index of the last entry, so -1 means none collected yet.
        Dim ccc(), FRR() As Double
        Dim ZZZ(), SFF() As Double
        Dim i As Integer
        Dim Dexc, Dseep As Double
        Dim mySoil As MODsoils.Soil
        Dim LtoR As Integer
        Dim MyEcho As String
        Dim MyStr As String
        Dim MyStr1 As String
        Dim MyStr2 As String
        Dim nLayers As Integer
        Dim COMPLETE As Boolean
        Dim xExx As Double
        Dim DELH, ELLN, ELRN As Double
        Dim Hground As Double
        Dim ij_bot As Integer
        Dim H_exc As Double
        Dim WL, Wr, LB As Double
        Dim Samid As Double
        Dim Vertical As Integer

        'After checking whether the Excavation Subgrade lies above Rock or Bottom of Toe
        'If so then Exit because failure exit already or add bedrock for Basal Stability Evaluation
        Dim iL, ir As Integer
        Dim EL_L As Double()
        Dim EL_R As Double()


        ' In custom line mode an equivalent boring is generated at the wall's x before any of the
        ' soil lookups below.
        If UseCustomLineMode = True Then
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)

        End If

        Samid = -1
        Vertical = 1
        nLayers = -1
        ST.GetLeftRightWaterElev(WL, Wr, MyW.RES.x)
        ij_bot = ST.SurfaceL.GetUpperBound(0)
        ' The last point of SurfaceL and the first point of SurfaceR are the ground levels either
        ' side of the wall; the higher is LB, the lower is the subgrade Dexc. Example: left 10 and
        ' right 4 give LB 10, Dexc 4, H_exc 6.
        LB = Math.Max(ST.SurfaceL(ij_bot).Y, ST.SurfaceR(0).Y)

        Dexc = Math.Min(ST.SurfaceL(ij_bot).Y, ST.SurfaceR(0).Y)
        H_exc = LB - Dexc

        mySoil = New MODsoils.Soil(False)



        ST.GetLeftRightWaterElev(WL, Wr, MyW.RES.x)
        ij_bot = ST.SurfaceL.GetUpperBound(0)
        LB = Math.Max(ST.SurfaceL(ij_bot).Y, ST.SurfaceR(0).Y)

        Dexc = Math.Min(ST.SurfaceL(ij_bot).Y, ST.SurfaceR(0).Y)
        H_exc = LB - Dexc


        ' With equal ground on both sides nothing is checked, and the function returns its default
        ' of zero.
        If H_exc > 0 Then 'see if needed to extend below wall


            ' LtoR is -1 when the left side is higher and 1 when the right side is; it selects the
            ' spring side and sampling x used below.
            If ST.SurfaceL(ij_bot).Y > ST.SurfaceR(0).Y Then LtoR = -1
            If ST.SurfaceL(ij_bot).Y < ST.SurfaceR(0).Y Then LtoR = 1


            If OptRecordXML = True Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Evaluate basal stability for stage " & ST.Name)
                MyXML.Add_SimpleEqual("H", "exc", CStr(Math.Round(H_exc, 3)), MyI.UnitL & " excavation depth.")
                MyXML.Add_SimpleText("Examine soil layers from excavation subgrade to botom of wall, but limit to Hexc below.")

            End If


            ' Without soil zones, strength comes from the wall's spring data on the side chosen by
            ' LtoR.
            If DS.SoilZones.Count = 0 Then


                For iL = MyW.RES.iExc(MyN) To MyW.Nd

                    ' Dexc now holds depth below the excavation node; for example, node elevations
                    ' 4 and 2.5 give 1.5.
                    Dexc = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(iL)

                    mySoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(iL), ST, MyB, DS.Staging(Windex).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)

                    ' Rock ends the walk. Rock at the subgrade before any layer is collected sets
                    ' Samid to 1000 and leaves through Abort, which returns zero because no result
                    ' has been assigned yet.
                    If mySoil.SoilType <> Groups.Rock Then
                        nLayers = nLayers + 1
                        ReDim Preserve ccc(nLayers)
                        ReDim Preserve FRR(nLayers)
                        ReDim Preserve ZZZ(nLayers)

                        If LtoR <= 0 Then
                            ccc(nLayers) = MyW.SpLI(iL).c(MyN)
                            FRR(nLayers) = MyW.SpLI(iL).Fr(MyN)
                        Else
                            ccc(nLayers) = MyW.SpRI(iL).c(MyN)
                            FRR(nLayers) = MyW.SpRI(iL).Fr(MyN)
                        End If

                        ZZZ(nLayers) = MyW.RES.EL(iL)

                    Else
                        If Dexc = 0 Then
                            If ccc Is Nothing Then
                                Samid = 1000
                                If OptRecordXML = True Then
                                    MyXML.Add_SimpleEqual("Rock layer encountered at excavation subgrade, FS", "basal", "1000", " basal stability not applicable.")
                                End If
                                GoTo Abort 'Meaning no need for embed for this stage either
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If

                    ' The walk stops once the depth reaches H_exc, so no more than the excavation
                    ' depth below subgrade is examined.
                    If Dexc >= H_exc Then
                        Exit For
                    End If


                Next iL
            Else
                ' With soil zones, soil type is sampled at the wall x, or at the right surface's
                ' first x when the right side is higher. Strength is the average of the left and
                ' right spring values.
                For iL = MyW.RES.iExc(MyN) To MyW.Nd

                    Dexc = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(iL)

                    If LtoR <= 0 Then
                        mySoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(iL), ST, MyB, DS.Staging(Windex).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    Else
                        mySoil = SoilAt_XYZ(MyN, ST.SurfaceR(0).X, MyW.RES.EL(iL), ST, MyB, DS.Staging(Windex).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    End If

                    If mySoil.SoilType <> Groups.Rock Then
                        nLayers = nLayers + 1
                        ReDim Preserve ccc(nLayers)
                        ReDim Preserve FRR(nLayers)
                        ReDim Preserve ZZZ(nLayers)
                        ccc(nLayers) = 0.5 * (MyW.SpLI(iL).c(MyN) + MyW.SpRI(iL).c(MyN))
                        FRR(nLayers) = 0.5 * (MyW.SpLI(iL).Fr(MyN) + MyW.SpRI(iL).Fr(MyN))

                    Else
                        If Dexc = 0 Then
                            If ccc Is Nothing Then
                                Samid = 1000
                                If OptRecordXML = True Then
                                    MyXML.Add_SimpleEqual("Rock layer encountered at excavation subgrade, FS", "basal", "1000", " basal stability not applicable.")
                                End If
                                GoTo Abort 'Meaning no need for embed for this stage either
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If

                    If Dexc >= H_exc Then
                        Exit For
                    End If

                Next iL
            End If
            ' The depth reached by the walk becomes the result unless the fill below extends it.
            Calculate_Dbase = Dexc
            ' A shortfall means the walk ended on rock or at the last wall node before reaching
            ' H_exc.
            If Dexc < H_exc Then
                'Need to fill in soils


                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Investigate soils for basal stability within H below the excavation subgrade:")
                End If
                ' The step below the wall is the spacing of the last two wall nodes, rounded to
                ' five decimals. A zero or negative step could never advance, so it aborts and
                ' keeps the depth already assigned.
                DELH = MyW.RES.EL(MyW.Nd - 1) - MyW.RES.EL(MyW.Nd)
                DELH = Math.Round(DELH, 5)
                Do While Dexc < H_exc
                    If DELH <= 0 Then
                        GoTo Abort
                    End If

                    Dexc = Dexc + DELH
                    ' The sample elevation is the top node's elevation minus H_exc and the running
                    ' depth; for example, EL(0)=10, H_exc=5 and Dexc=6 give -1.
                    ELLN = MyW.RES.EL(0) - H_exc - Dexc
                    mySoil = SoilAt_XYZ(MyN, MyW.RES.x, ELLN, ST, MyB, DS.Staging(Windex).MyWall, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)

                    If mySoil.SoilType <> Groups.Rock Then
                        nLayers = nLayers + 1
                        ReDim Preserve ccc(nLayers)
                        ReDim Preserve FRR(nLayers)
                        ReDim Preserve ZZZ(nLayers)
                        ' Soil cohesion is scaled here: divided by 1000 for unit system 1,
                        ' multiplied by ConvC for higher systems, and left at zero for any other
                        ' value.
                        Select Case MyI.UnitSystem
                            Case 1
                                ccc(nLayers) = mySoil.c / 1000
                            Case > 1
                                ccc(nLayers) = mySoil.c * MyI.ConvC
                        End Select
                        ' Friction angle converts from degrees to radians; for example, 30 becomes
                        ' about 0.524.
                        FRR(nLayers) = mySoil.FR * Math.PI / 180
                        ZZZ(nLayers) = ELLN
                    Else
                        ' Reaching rock skips the step-back, so the returned depth includes the
                        ' step that hit rock.
                        GoTo FillDone
                    End If
                Loop
                ' After a normal exit Dexc has passed H_exc, so the last step is removed; for
                ' example, H_exc 5, Dexc 4.5 and step 1 reach 5.5 and return 4.5.
                Dexc = Dexc - DELH
            End If
FillDone:
            Calculate_Dbase = Dexc
' Jumps to Abort skip the assignment at FillDone, so the function returns the depth last assigned,
' or zero if none was.
Abort:
        End If

    End Function


End Module
End Namespace
