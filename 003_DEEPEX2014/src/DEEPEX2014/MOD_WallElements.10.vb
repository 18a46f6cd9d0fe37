' Gathers per-stage results for the wall elements (extra wall sections stacked onto a base wall)
' and reduces them to single critical values for display, builds staging text, and splits
' base-wall forces among the elements. Each Return_Critical routine folds matching elements'
' values into the caller's MyVAL, so calls can be chained and the caller seeds the starting value.
' DistributeBaseWallMomentsToElements must run per stage after the base wall's results are filled,
' because it rewrites both the element arrays and the base wall's own arrays for that stage.
' Redesign_WallElement_DetCritical then scans the distributed MI, MJ and P arrays against the
' element's MultL and MultR capacities to pick the governing node and stage.
Imports System.Linq.Expressions
Imports System.Reflection.Emit
Imports System.IO.File
Imports DEEPEX2014.MOD_Addins
Imports DEEPEX2014.MOD_FastShoring
Imports GMap.NET
Imports DEEPEX2014.MOD_Tables
Imports DEEPEX2014.MOD_Load

Namespace DEEPEX2014
    Partial Module MOD_WallElements

        Partial Public Class WallElement

            ''' <summary>
            ''' Updates MyVAL as a running extreme over every active element whose WallIndex equals
            ''' Windex. ValueType picks the extreme: -1 gives the most negative shear, 0 the largest
            ''' magnitude, 1 the largest positive value. Any other ValueType returns with MyVAL
            ''' unchanged. Each value is divided by the S of the element's section for that stage,
            ''' unless OptionActualValues is set, in which case the divisor is 1.
            ''' </summary>
            Public Sub Return_CriticalShearLine(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef ValueType As Integer, ByRef OptionShow_Envelopes As Boolean, ByRef Option_ShowGlobalEnvelopes As Boolean, ByRef Option_ShowCapacity As Boolean, ByRef OptionActualValues As Boolean, ByRef WallSections() As Wall)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                Dim MyS As Double
                ' The stage range is only MyN unless all stages are wanted. In that case it spans
                ' 0 to the upper bound of the first element's IsActive, so every element in W
                ' needs at least that many stage entries. An empty W throws here when
                ' OptionAllStagesB is set.
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                Select Case ValueType
                    Case -1

                        For I = 0 To W.Count - 1
                            If W(I).WallIndex = Windex Then
                                For Ji = JI1 To JI2
                                    If W(I).IsActive(Ji) = True Then
                                        ' The section can change from stage to stage, so S is
                                        ' looked up through WallProperty(Ji) on each pass, not
                                        ' once per element.
                                        MyS = WallSections(W(I).WallProperty(Ji)).S
                                        If OptionActualValues Then MyS = 1
                                        ' Traced example: VminST = -40 with S = 2 gives -20, which
                                        ' replaces a seeded MyVAL of 0 because it is smaller.
                                        MyVAL = Math.Min(W(I).VminST(Ji) / MyS, MyVAL)
                                        If OptionShow_Envelopes Then MyVAL = Math.Min(MyVAL, W(I).VmaxN / MyS)

                                        If Option_ShowGlobalEnvelopes Then
                                            MyVAL = Math.Min(MyVAL, W(I).VminGlobal / MyS)
                                        End If


                                        ' VultL is negated so that the left capacity, stored here
                                        ' as a positive number, competes as a negative shear
                                        ' against the minimum values.
                                        If Show_CapacityV Then
                                            MyVAL = Math.Min(MyVAL, -W(I).VultL(0, Ji) / MyS)
                                        End If
                                    End If

                                Next
                            End If
                        Next I

                        ' Only this branch returns explicitly; cases 0 and 1 leave the Select at
                        ' its end, which gives the same result.
                        Return

                    Case 0

                        For I = 0 To W.Count - 1
                            If W(I).WallIndex = Windex Then
                                For Ji = JI1 To JI2
                                    If W(I).IsActive(Ji) = True Then

                                        MyS = WallSections(W(I).WallProperty(Ji)).S
                                        If OptionActualValues Then MyS = 1
                                        ' Both signed extremes are turned into magnitudes here, so
                                        ' this case reports the larger of the positive and
                                        ' negative shear.
                                        MyVAL = Math.Max(Math.Abs(W(I).VminST(Ji)) / MyS, MyVAL)
                                        MyVAL = Math.Max(Math.Abs(W(I).VmaxST(Ji)) / MyS, MyVAL)

                                        ' The envelope, global-envelope and capacity terms in this
                                        ' case depend on Show_Envelopes, Show_GlobalEnvelopes and
                                        ' Show_CapacityV as they stand when called.
                                        If Show_Envelopes Then
                                            MyVAL = Math.Max(MyVAL, W(I).VmaxP / MyS)
                                            MyVAL = Math.Max(MyVAL, Math.Abs(W(I).VmaxN) / MyS)
                                        End If

                                        If Show_GlobalEnvelopes Then
                                            MyVAL = Math.Max(MyVAL, W(I).VmaxGlobal / MyS)
                                            MyVAL = Math.Max(MyVAL, Math.Abs(W(I).VminGlobal) / MyS)
                                        End If


                                        If Show_CapacityV Then
                                            ' Both capacities are folded into the maximum, so when
                                            ' the option is on, the result is at least the larger
                                            ' capacity on any active element.
                                            MyVAL = Math.Max(MyVAL, W(I).VultL(0, Ji) / MyS)
                                            MyVAL = Math.Max(MyVAL, W(I).VultR(0, Ji) / MyS)
                                        End If
                                    End If

                                Next
                            End If

                        Next I


                    Case 1

                        For I = 0 To W.Count - 1
                            If W(I).WallIndex = Windex Then
                                For Ji = JI1 To JI2
                                    If W(I).IsActive(Ji) = True Then
                                        MyS = WallSections(W(I).WallProperty(Ji)).S
                                        If OptionActualValues Then MyS = 1
                                        ' This case keeps only positive shear values: VmaxST,
                                        ' VmaxP, VmaxGlobal and the right capacity VultR.
                                        MyVAL = Math.Max(W(I).VmaxST(Ji) / MyS, MyVAL)

                                        If Show_Envelopes Then
                                            MyVAL = Math.Max(MyVAL, W(I).VmaxP / MyS)
                                        End If

                                        If Show_GlobalEnvelopes Then
                                            MyVAL = Math.Max(MyVAL, W(I).VmaxGlobal / MyS)
                                        End If


                                        If Show_CapacityV Then
                                            MyVAL = Math.Max(MyVAL, W(I).VultR(0, Ji) / MyS)
                                        End If
                                    End If

                                Next Ji
                            End If
                        Next I

                    ' Any ValueType outside -1, 0 and 1 leaves MyVAL untouched.
                    Case Else
                        Return
                End Select

            End Sub
            ''' <summary>
            ''' Raises MyVAL to the largest absolute combined stress ratio (STRmaxST) over active
            ''' stages of the matching elements. When Show_Envelopes is set, the element's stored
            ''' STRmax envelope is also included. The envelope term is not passed through Abs,
            ''' unlike the per-stage term.
            ''' </summary>
            Public Sub Return_CriticalStressRatio(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean, ByRef Option_ShowGlobalEnvelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                ' Single stage MyN, or every stage as sized by the first element's IsActive array.
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                MyVAL = Math.Max(Math.Abs(W(I).STRmaxST(Ji)), MyVAL)
                                If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).STRmax)
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Same reduction as Return_CriticalStressRatio, but applied to the moment-ratio arrays
            ''' STRmaxMST and STRmaxM.
            ''' </summary>
            Public Sub Return_CriticalStressRatioM(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean, ByRef Option_ShowGlobalEnvelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                MyVAL = Math.Max(Math.Abs(W(I).STRmaxMST(Ji)), MyVAL)
                                If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).STRmaxM)
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Same reduction as Return_CriticalStressRatio, but applied to the shear-ratio arrays
            ''' STRmaxVST and STRmaxV.
            ''' </summary>
            Public Sub Return_CriticalStressRatioV(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean, ByRef Option_ShowGlobalEnvelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                MyVAL = Math.Max(Math.Abs(W(I).STRmaxVST(Ji)), MyVAL)
                                If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).STRmaxV)
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Largest absolute FIC value over active stages of the matching elements. A stage
            ''' counts only when ServiceStressesExistB is set for it, so stages without service
            ''' stresses leave MyVAL as it was.
            ''' </summary>
            Public Sub Return_CriticalStressRatioFIC(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                ' The envelope term FICmaxENV is also guarded by this flag, so it
                                ' is ignored when no stage in range has service stresses.
                                If W(I).ServiceStressesExistB(Ji) Then
                                    MyVAL = Math.Max(Math.Abs(W(I).FICmaxST(Ji)), MyVAL)
                                    If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).FICmaxENV)
                                End If
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Same reduction as Return_CriticalStressRatioFIC, applied to FISmaxST and the
            ''' FISmaxENV envelope, and gated by ServiceStressesExistB in the same way.
            ''' </summary>
            Public Sub Return_CriticalStressRatioFIS(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                If W(I).ServiceStressesExistB(Ji) Then
                                    MyVAL = Math.Max(Math.Abs(W(I).FISmaxST(Ji)), MyVAL)
                                    If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).FISmaxENV)
                                End If
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Largest absolute HoopMax over active stages of the matching elements, plus the
            ''' HoopMaxALL envelope when Show_Envelopes is set.
            ''' </summary>
            Public Sub Return_CriticalHoopMax(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                MyVAL = Math.Max(Math.Abs(W(I).HoopMax(Ji)), MyVAL)
                                If Show_Envelopes Then MyVAL = Math.Max(MyVAL, W(I).HoopMaxALL)
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Lowers MyVAL to the smallest absolute HoopMin among active stages of the matching
            ''' elements. Because magnitudes are taken, the caller must seed MyVAL with a large
            ''' value; a seed of 0 would never change. The HoopMinALL envelope is compared without
            ''' Abs.
            ''' </summary>
            Public Sub Return_CriticalHoopMin(ByRef MyVAL As Double, ByRef W As List(Of WallElement), ByRef MyN As Integer, ByRef OptionAllStagesB As Boolean, ByRef Windex As Integer, ByRef OptionShow_Envelopes As Boolean)
                Dim I As Integer
                Dim Ji As Integer
                Dim JI1 As Integer = MyN
                Dim JI2 As Integer = MyN
                If OptionAllStagesB Then JI1 = 0 : JI2 = W(0).IsActive.GetUpperBound(0)

                For I = 0 To W.Count - 1
                    If W(I).WallIndex = Windex Then
                        For Ji = JI1 To JI2
                            If W(I).IsActive(Ji) = True Then
                                MyVAL = Math.Min(Math.Abs(W(I).HoopMin(Ji)), MyVAL)
                                If Show_Envelopes Then MyVAL = Math.Min(MyVAL, W(I).HoopMinALL)
                            End If
                        Next Ji
                    End If
                Next I
            End Sub
            ''' <summary>
            ''' Builds one line of the staging tree for this element at stage i1 of design section
            ''' i, with i6 as the element's displayed number. At stage 0 it reports an addition if
            ''' the element is active. At later stages it compares with stage i1 - 1 and reports an
            ''' addition, a removal, or a change of wall section. When nothing changed it returns
            ''' Nothing.
            ''' </summary>
            Public Function Get_StageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection, ByRef WallSections() As Wall) As String



                Dim AP, BP As String



                ' Stage 0 has no previous stage to compare with, so the element is either added or
                ' not mentioned. Here the active flag is read through DS(i).WallElements(i6), not
                ' through this instance.
                If i1 = 0 Then

                    If DS(i).WallElements(i6).IsActive(i1) Then
                        BP = "ADD Wall element: " & i6 & ": " & Name & " , wall section: " & WallSections(WallProperty(i1)).Name
                        Select Case WallIndex
                            Case eWallIndex.Error_
                            ' The wall name comes from the staging entry for that side. The Error_
                            ' case adds no suffix.
                            Case eWallIndex.LeftWall : BP += " to left wall : " & DS(i).Staging(eWallSide.LeftWallSide).MyWall.Name & " "
                            Case eWallIndex.RightWall : BP += " to right wall: " & DS(i).Staging(eWallSide.RightWallSide).MyWall.Name & " "
                        End Select
                    End If
                Else

                    BP = ""
                    ' An active flag that differs from the previous stage means the element was
                    ' added or removed at this stage. Otherwise only a section change can be
                    ' reported.
                    If IsActive(i1) <> IsActive(i1 - 1) Then
                        If IsActive(i1) Then
                            BP = "ADD Wall element: " & i6 & ": " & Name & " , wall section: " & WallSections(WallProperty(i1)).Name
                            Select Case WallIndex
                                Case eWallIndex.Error_
                                Case eWallIndex.LeftWall : BP += " to left wall : " & DS(i).Staging(eWallSide.LeftWallSide).MyWall.Name & " "
                                Case eWallIndex.RightWall : BP += " to right wall: " & DS(i).Staging(eWallSide.RightWallSide).MyWall.Name & " "
                            End Select
                        Else
                            BP = "REMOVE wall element: " & i6 & ": " & Name
                            Select Case WallIndex
                                Case eWallIndex.Error_
                                Case eWallIndex.LeftWall : BP += "from left wall"
                                Case eWallIndex.RightWall : BP += "from right wall"
                            End Select
                        End If
                    Else
                        If IsActive(i1) = True Then
                            ' A section change is reported only while the element stays active;
                            ' inactive-to-inactive stages produce an empty string.
                            If WallProperty(i1) <> WallProperty(i1 - 1) Then
                                BP = "Wall element: " & i6 & ": " & Name & " , wall section changed to: " & WallSections(WallProperty(i1)).Name
                                Select Case WallIndex
                                    Case eWallIndex.Error_
                                    Case eWallIndex.LeftWall : BP += " on left wall"
                                    Case eWallIndex.RightWall : BP += " on right wall"

                                End Select
                            End If
                        End If
                    End If
                End If
                ' An empty BP, or an unset one at stage 0, leaves AP unassigned, so the caller
                ' receives Nothing rather than text.
                If BP <> "" Then AP = BP
                Return AP

            End Function


            Public Sub DistributeBaseWallMomentsToElements(ByRef MyW As WallResults, ByRef Windex As Integer, ByRef WEL As List(Of WallElement), ByRef WSEC() As Wall, ByRef MyN As Integer, ByRef MyI As ProjectInformation, ByRef OptionAdjustMoments As Boolean, ByRef OptionAdjustAxial As Boolean, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
                Dim JMULT(,), BASEFD(,) As Double


                Dim IMULT(,) As Integer
                Dim BASAC(), BASMO() As Double
                Dim STFD() As Integer
                Dim D1 As Double
                Dim ADMO(), ADAXIAL() As Double


                Dim TT As Double
                Dim JJ As Double, II As Integer
                Dim KK As Double, MMMo1 As Double, MMMOM2 As Double
                Dim MMAC1, CMO As Double
                Dim MatS As String
                Dim ja As Integer
                Dim MWS2(), MWS1(), MWS3() As Double
                Dim STNMO2() As String
                Dim NS, NS1, I As Integer
                Dim dummy As String

                Dim MaterialH As String = " "


                ' NS indexes the elements and NS1 the base-wall result nodes. The share tables
                ' IMULT, JMULT and BASEFD are sized node by element.
                NS = WEL.Count - 1
                NS1 = MyW.RES.EL.GetUpperBound(0)







                ReDim IMULT(NS1, NS)
                ReDim JMULT(NS1, NS)

                ReDim BASEFD(NS1, NS)

                ReDim BASAC(NS1)
                ReDim BASMO(NS1)

                ReDim MWS2(NS)
                ReDim MWS1(NS)
                ReDim MWS3(NS)
                ReDim STNMO2(NS)

                ReDim STFD(NS1)
                ReDim ADMO(NS1)
                ReDim ADAXIAL(NS1)

                'calculate flexural capacity of base wall element
                WINPARA_SetDefaultWallMaterial(DS.GetWallSection(Windex, P3), Windex, MatS, TT, P3.Concrete, P3.Steel, DS.ShapeType, P3.Timber, P3.RebarSteel)
                CMO = PAR_GEN_WALL_TH(DS.GetWallSection(Windex, P3), TT, MyI.UnitSystem, MyI, dummy, MaterialH, False, DS.ShapeType, DS.Staging(Windex).MyWall, P3, DS.IgnoreWallHoopAction)

                ' This is the per-unit-width second moment h³/12 with CMO as the depth. For
                ' example, CMO = 0.6 gives JJ = 0.018.
                JJ = CMO ^ 3 / 12.0
                ' WINPARA_SetDefaultWallMaterial writes the material value into MWS1(ja), and
                ' PAR_GEN_WALL_TH returns the depth into MWS2(ja); MWS3 is derived from it. This
                ' runs for every element active at MyN, whichever side it belongs to.
                For ja = 0 To NS

                    If WEL(ja).IsActive(MyN) = True Then
                        WINPARA_SetDefaultWallMaterial(WSEC(WEL(ja).WallProperty(MyN)), Windex, STNMO2(ja), MWS1(ja), P3.Concrete, P3.Steel, DS.ShapeType, P3.Timber, P3.RebarSteel)
                        MWS2(ja) = PAR_GEN_WALL_TH(WSEC(WEL(ja).WallProperty(MyN)), MWS1(ja), MyI.UnitSystem, MyI, dummy, MaterialH, False, DS.ShapeType, DS.Staging(Windex).MyWall, P3, DS.IgnoreWallHoopAction)
                        MWS3(ja) = MWS2(ja) ^ 3 / 12.0
                    End If
                Next
                ' Builds the node-by-node stiffness totals BASMO (bending) and BASAC (axial) from
                ' the elements on side Windex. IMULT marks the nodes each element covers.
                For ja = 0 To NS
                    If WEL(ja).IsActive(MyN) = True And WEL(ja).WallIndex = Windex Then
                        MMMo1 = (MWS1(ja) * MWS3(ja))
                        MMMOM2 = MWS1(ja) * MWS2(ja)

                        For II = 0 To NS1
                            ' Nodes at or below the element top receive its stiffness. The first
                            ' node below its bottom gets the same amount subtracted and its flag
                            ' cleared, netting to zero. The loop then exits, so deeper nodes never
                            ' receive it. This relies on the top-down node order.
                            If MyW.RES.EL(II) <= (WEL(ja).Top) Then

                                BASMO(II) += (MMMo1)
                                BASAC(II) += (MMMOM2)
                                IMULT(II, ja) = 1
                            End If
                            If MyW.RES.EL(II) < WEL(ja).Bottom Then
                                BASMO(II) -= (MMMo1)

                                BASAC(II) -= (MMMOM2)
                                IMULT(II, ja) = 0
                                Exit For
                            End If
                        Next
                    End If
                Next ja

                ' The base wall's own stiffness is added over its active span, from RES.Top down
                ' to RES.Top - RES.L. STFD marks the nodes it covers. If the base wall is
                ' inactive, STFD stays all zero.
                If DS.BaseWallIsActive(Windex, MyN) Then

                    MMMo1 = (MyW.RES.Top - MyW.RES.L)
                    MMMOM2 = (TT * JJ)
                    MMAC1 = (TT * CMO)

                    For II = 0 To NS1

                        If MyW.RES.EL(II) <= MyW.RES.Top Then

                            BASMO(II) += (MMMOM2)
                            BASAC(II) += (MMAC1)
                            STFD(II) = 1
                        End If
                        If MyW.RES.EL(II) < (MMMo1) Then
                            BASMO(II) -= (MMMOM2)

                            BASAC(II) -= (MMAC1)
                            STFD(II) = 0
                            Exit For
                        End If
                    Next
                End If


                ' ADMO and ADAXIAL hold the base wall's share at each node it covers. For example,
                ' a base-wall bending stiffness of 2 plus one element of 6 gives ADMO = 2 / 8 =
                ' 0.25. Nodes with a zero total keep a share of 0.
                If DS.BaseWallIsActive(Windex, MyN) Then
                    If OptionAdjustMoments Then
                        KK = (TT * JJ)
                        For II = 0 To NS1
                            If BASMO(II) > 0 And STFD(II) = 1 Then
                                ADMO(II) = (KK / BASMO(II))
                            End If
                        Next
                    End If
                    If OptionAdjustAxial Then
                        KK = (TT * CMO)
                        For II = 0 To NS1

                            If BASAC(II) > 0 And STFD(II) = 1 Then
                                ADAXIAL(II) = (KK / BASAC(II))
                            End If

                        Next
                    End If

                End If

                ' JMULT and BASEFD hold each element's share at the nodes it covers. In the
                ' example above the element gets 6 / 8 = 0.75, so the base and element shares at a
                ' node add up to 1.
                For ja = 0 To NS

                    If WEL(ja).IsActive(MyN) = True And WEL(ja).WallIndex = Windex Then
                        ' adjust based on footing test

                        If OptionAdjustMoments Then
                            KK = MWS1(ja) * MWS3(ja)
                            For II = 0 To NS1
                                If BASMO(II) > 0 And IMULT(II, ja) = 1 Then

                                    JMULT(II, ja) = (KK / BASMO(II))

                                End If
                            Next II

                        End If
                        If OptionAdjustAxial Then
                            KK = MWS1(ja) * MWS2(ja)
                            For II = 0 To NS1
                                If BASAC(II) > 0 And IMULT(II, ja) = 1 Then
                                    BASEFD(II, ja) = (KK / BASAC(II))

                                End If
                            Next II
                        End If
                    End If



                Next ja


                If OptionAdjustMoments Then
                    II = II
                End If
                D1 = 1
                'loop through wall elements and multiply them. 
                For ja = 0 To NS
                    If WEL(ja).IsActive(MyN) = True And WEL(ja).WallIndex = Windex Then
                        II = Find_iAtEL(MyW, WEL(ja).Top)
                        ' Reusing NS for the element's node count does not change this loop's
                        ' range, because a VB For loop evaluates its upper bound once at the
                        ' start.
                        NS = WEL(ja).EL.GetUpperBound(0)



                        ' D1 rescales the base result by the ratio of the element section's S to
                        ' the base wall's S. For example, element S = 3 and base S = 2 give D1 =
                        ' 1.5.
                        D1 = WSEC(WEL(ja).WallProperty(MyN)).S / MyW.S
                        ' Any exception, such as II + NS running past the last base node, is
                        ' passed on to the caller, so the base results below are not rescaled.

                            If OptionAdjustMoments Then



                                For I = II To II + NS
                                    WEL(ja).MI(I - II, MyN) = MyW.RES.M(I, MyN) * JMULT(I, ja) * D1

                                    WEL(ja).MJ(I - II, MyN) = WEL(ja).MI(I - II, MyN)
                                    WEL(ja).VI(I - II, MyN) = MyW.RES.VI(I, MyN) * JMULT(I, ja) * D1
                                    WEL(ja).VJ(I - II, MyN) = MyW.RES.VJ(I, MyN) * JMULT(I, ja) * D1

                                Next

                            End If
                            If OptionAdjustAxial Then
                                For I = II To II + NS
                                    WEL(ja).P(I - II, MyN) = MyW.RES.P(I, MyN) * BASEFD(I, ja) * D1

                                Next
                            End If


                    End If
                Next

                'this is the final distribution.  
                If OptionAdjustMoments = True Then
                    ' The base wall keeps only its own share. Nodes outside its active span, or
                    ' all nodes when it is inactive, have STFD = 0 and are zeroed. Scaling the
                    ' base results last is required, because the element loops above read the
                    ' unscaled base values.
                    For I = 0 To NS1
                        MyW.RES.M(I, MyN) = STFD(I) * MyW.RES.M(I, MyN) * ADMO(I)
                        MyW.RES.VI(I, MyN) = STFD(I) * MyW.RES.VI(I, MyN) * ADMO(I)
                        MyW.RES.VJ(I, MyN) = STFD(I) * MyW.RES.VJ(I, MyN) * ADMO(I)
                    Next I
                End If
                ' Axial force is reduced the same way, using the ADAXIAL shares.
                If OptionAdjustAxial = True Then
                    For I = 0 To NS1
                        MyW.RES.P(I, MyN) = STFD(I) * MyW.RES.P(I, MyN) * ADAXIAL(I)
                    Next I
                End If


            End Sub

            ''' <summary>
            ''' Multiplies both end moments of every node at stage MyN by FS. Any exception, such as
            ''' MyN outside the second dimension, is caught and ignored. The loop stops at the first
            ''' failure, so later nodes keep their values.
            ''' </summary>
            Public Sub Multiply_WallM(ByRef MyW As WallElement, ByRef MyN As Integer, ByRef FS As Double)
                Try
                    Dim i As Integer
                    For i = 0 To MyW.MI.GetUpperBound(0)
                        MyW.MI(i, MyN) *= FS
                        MyW.MJ(i, MyN) *= FS
                    Next
                Catch ex As Exception

                End Try
            End Sub
            ''' <summary>
            ''' Scales the hoop values at stage MyN by FS. The row count is taken from MI, so HoopI
            ''' and HoopJ are expected to have at least as many rows. A failure is silently ignored.
            ''' </summary>
            Public Sub Multiply_WallHoop(ByRef MyW As WallElement, ByRef MyN As Integer, ByRef FS As Double)
                Try
                    Dim i As Integer
                    For i = 0 To MyW.MI.GetUpperBound(0)
                        MyW.HoopI(i, MyN) *= FS
                        MyW.HoopJ(i, MyN) *= FS
                    Next
                Catch ex As Exception

                End Try
            End Sub

            ''' <summary>
            ''' Scales both end shears of every node at stage MyN by FS, ignoring any exception in
            ''' the same way as Multiply_WallM.
            ''' </summary>
            Public Sub Multiply_WallV(ByRef MyW As WallElement, ByRef MyN As Integer, ByRef FS As Double)
                Try

                    Dim i As Integer
                    For i = 0 To MyW.VI.GetUpperBound(0)
                        MyW.VI(i, MyN) *= FS
                        MyW.VJ(i, MyN) *= FS


                    Next
                Catch ex As Exception

                End Try
            End Sub


            ''' <summary>
            ''' Finds the governing node and stage separately for positive moment (left capacity)
            ''' and negative moment (right capacity) over active stages. Only nodes inside each
            ''' stage's active wall range between WallBottomActive and WallTopActive are checked. It
            ''' reports each side's node index, stage, axial force, absolute moment and section
            ''' property, and tests the governing section with WallUsesRConcrete. Indices default to
            ''' 0 when no node qualifies.
            ''' </summary>
            Public Sub Redesign_WallElement_DetCritical(ByRef ST As List(Of Stage), ByRef MmaxR As Double, ByRef MmaxL As Double, ByRef PmaxR As Double, ByRef PmaxL As Double, ByRef LuxL As Double, ByRef LuxR As Double, ByRef iCritL As Integer, ByRef iCritR As Integer, ByRef nCritL As Integer, ByRef _
                                            nCritR As Integer, ByRef UsesConcreteL As Boolean, ByRef UsesConcreteR As Boolean, ByRef WPROPL As Integer, ByRef WPROPR As Integer, ByRef WallSections() As Wall, ByRef MyI As ProjectInformation)
                Dim I As Integer


                Dim ja As Integer

                Dim YYMomentR As Double, YYM1R As Double
                Dim YYMomentL As Double, YYM1L As Double
                Dim PIND1L As Integer, PIND1R As Integer, PIND2L As Integer, PIND2R As Integer
                Dim PMN As Double, PMX As Double, YMOMENT As Double

                Dim NS As Integer = ST.Count - 1
                Dim NS1 As Integer = EL.GetUpperBound(0)


                ' YYM1L and YYM1R start at 0, so a node replaces the current pick only with a
                ' positive utilisation ratio.
                YMOMENT = 0

                For I = 0 To NS
                    If IsActive(I) = True Then
                        For ja = 0 To NS1
                            If EL(ja) > ST(I).WallTopActive Then Continue For
                            If EL(ja) < ST(I).WallBottomActive Then Continue For
                            ' Positive moments are checked against MultL and negative ones against
                            ' MultR. The ratio |M / Mult| ranks the nodes. For example, M = 120
                            ' with MultL = 150 gives 0.8, which beats an earlier 0.6.
                            If Me.MultL(ja, I) <> 0 And MI(ja, I) >= 0 Then
                                YMOMENT = Math.Abs(MI(ja, I) / Me.MultL(ja, I))
                                If YMOMENT > YYM1L Then
                                    YYM1L = YMOMENT
                                    PIND2L = ja
                                    PIND1L = I
                                    PMX = P(ja, I)
                                    YYMomentL = MI(ja, I)
                                End If
                            End If
                            If Me.MultL(ja, I) <> 0 And MJ(ja, I) >= 0 Then
                                YMOMENT = Math.Abs(MJ(ja, I) / Me.MultL(ja, I))
                                If YMOMENT > YYM1L Then
                                    YYM1L = YMOMENT
                                    PIND2L = ja
                                    PIND1L = I
                                    PMX = P(ja, I)
                                    YYMomentL = MJ(ja, I)
                                End If
                            End If
                            If Me.MultR(ja, I) <> 0 And MI(ja, I) < 0 Then
                                YMOMENT = Math.Abs(MI(ja, I) / Me.MultR(ja, I))
                                If YMOMENT > YYM1R Then
                                    YYM1R = YMOMENT
                                    PIND2R = ja
                                    PIND1R = I
                                    PMN = P(ja, I)
                                    YYMomentR = MI(ja, I)
                                End If
                            End If
                            If Me.MultR(ja, I) <> 0 And MJ(ja, I) < 0 Then
                                YMOMENT = Math.Abs(MJ(ja, I) / Me.MultR(ja, I))
                                If YMOMENT > YYM1R Then
                                    YYM1R = YMOMENT
                                    PIND2R = ja
                                    PIND1R = I
                                    PMN = P(ja, I)
                                    YYMomentR = MJ(ja, I)
                                End If
                            End If
                        Next

                    End If
                Next I
                ' This second pass covers nodes whose capacity is zero, where no ratio can be
                ' formed. They are ranked by raw moment against the moment already recorded from
                ' the first pass. For example, a recorded M of 120 is replaced by M = 150 at a
                ' node where MultL = 0.
                For I = 0 To NS
                    If IsActive(I) = True Then
                        For ja = 0 To NS1
                            If EL(ja) > ST(I).WallTopActive Then Continue For
                            If EL(ja) < ST(I).WallBottomActive Then Continue For
                            If Me.MultL(ja, I) = 0 Then
                                If MI(ja, I) > YYMomentL Then
                                    PIND2L = ja
                                    PIND1L = I
                                    PMX = P(ja, I)
                                    YYMomentL = MI(ja, I)
                                End If
                            End If
                            If Me.MultR(ja, I) = 0 Then
                                ' The right side tracks the most negative moment, so a smaller
                                ' signed value wins here.
                                If MI(ja, I) < YYMomentR Then
                                    PIND2R = ja
                                    PIND1R = I
                                    PMN = P(ja, I)
                                    YYMomentR = MI(ja, I)
                                End If
                            End If
                            If Me.MultL(ja, I) = 0 Then
                                If MJ(ja, I) > YYMomentL Then
                                    PIND2L = ja
                                    PIND1L = I
                                    PMX = P(ja, I)
                                    YYMomentL = MJ(ja, I)
                                End If
                            End If
                            If Me.MultR(ja, I) = 0 Then
                                If MJ(ja, I) < YYMomentR Then
                                    PIND2R = ja
                                    PIND1R = I
                                    PMN = P(ja, I)
                                    YYMomentR = MJ(ja, I)
                                End If
                            End If

                        Next


                    End If
                Next


                iCritL = PIND2L
                nCritL = PIND1L
                PmaxL = PMX

                ' Moments are reported as magnitudes; the sign is implied by the side.
                MmaxL = Math.Abs(YYMomentL)
                WPROPL = WallProperty(PIND1L)

                ' YMOMENT passed here holds whatever ratio the first pass computed last, not
                ' necessarily the governing one.
                UsesConcreteL = WallUsesRConcrete(WallSections(WallProperty(PIND1L)), True, YMOMENT, MyI)

                iCritR = PIND2R
                nCritR = PIND1R
                PmaxR = PMN
                MmaxR = Math.Abs(YYMomentR)
                WPROPR = WallProperty(PIND1R)

                UsesConcreteR = WallUsesRConcrete(WallSections(WallProperty(PIND1R)), True, YMOMENT, MyI)

            End Sub
        End Class

    End Module
End Namespace
