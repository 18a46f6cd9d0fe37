' Solves a wale beam for one stage as a plane frame finite element model. Support positions come
' from SetWalerBeamFixitySets and pin joint positions come from the hydraulic or section data. The
' beam is meshed into stations with an extra node at the midpoint of each span. Loads stored per
' waler station in MyWaler.RES(MyN) are mapped onto the elements, FEManalysis solves the model,
' and shear, moment and deflection are written back on both sides of each station. Support
' reactions then go through AdjustReactionsToHorizontal and PassLoadToSupportsNew to load struts
' and anchors.
Namespace DEEPEX2014

Partial Module MOD_Wales3D

    Partial Class WaleSegment


        ''' <summary>
        ''' Results are written only when ll.solve succeeds. On failure a message box is shown and
        ''' MyWaler.RES(MyN) keeps its shear, moment, deflection and reaction values unchanged.
        ''' </summary>
        Private Sub FEM_SolutionWithPinJointsNewTest(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef wp As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExt As Boolean, ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double, ByVal Istart1 As Integer, ByVal Iend2 As Integer)
            Dim S As String
            Dim cc As Double
            Dim lc As Integer
            Dim ll As FEManalysis
            Dim LL1 As List(Of Double)
            Dim LL2 As List(Of Double)
            Dim LL_rel As List(Of Double)
            Dim IS_rel As List(Of Boolean)
            Dim WalerSupport_Rem As Boolean
            Dim IsRel As List(Of Boolean)
            Dim R() As Double
            Dim OK_all As Boolean = True
            Dim MyX As List(Of Double)
            Dim MyRHS As List(Of Double)
            Dim MyConstraint As List(Of Boolean)
            Dim MyConstraintX0 As List(Of Boolean)
            Dim MyIsRel As List(Of Boolean)
            Dim q As Integer
            Dim FirstIntervals As Boolean
            Dim CC_any As Boolean
            Dim NSt As Integer
            Dim II As Integer
            Dim I As Integer
            Dim nVar As Integer
            Dim resok As Boolean
            Dim id As Integer
            Dim BL() As MOD_3D_Project.BracingLevel
            Dim OkPT As Boolean


            Dim MySupports As List(Of WalerFixityHelper) = New List(Of WalerFixityHelper)
            Dim MyPinJoints As List(Of Double) = New List(Of Double)
            Dim MyPinJoints_e As List(Of Double)

            ' Section type 1 takes its pin joints from HYDpinJointLocations. Any other type starts
            ' from a copy of MC_L, so adding nonlinear joints below does not change MC_L itself.
            If WalerSectionType = 1 Then
                MyPinJoints = HYDpinJointLocations()
            Else
                MyPinJoints = New List(Of Double)(MC_L)
            End If

            MyPinJoints_e = New List(Of Double)


            '------------------------------------------------
            '***get array of e***
            '------------------------------------------------

            Dim ept As Integer
            Dim Ipj As Integer

            'nonlinear joints...
            If (P3.HydraulicWalers(WL_Index).JointCapMout_ALL = 0) Then
                ' With a zero joint moment capacity, the extra joints from HYDpinJointLocationsnl
                ' are merged into the pin list and also kept separately. Elements starting at
                ' those joints get the plastic flag later. Both lists are sorted so that pins fall
                ' between supports in ascending order.
                MyPinJoints_e = HYDpinJointLocationsnl(MyPinJoints, NN, NV, wp, P3.WaleSegments, OptConsiderWalerExt)
                For Ipj = 0 To MyPinJoints_e.Count - 1
                    MyPinJoints.Add(MyPinJoints_e(Ipj))
                Next
                MyPinJoints_e.Sort()
                MyPinJoints.Sort()
            End If

            ' ListAddVal is applied to both lists with LoffsetNode0. This keeps the nonlinear
            ' subset comparable to the full pin list when they are matched by position at element
            ' creation.
            If OptConsiderWalerExt = True Then
                ListAddVal(MyPinJoints, LoffsetNode0)
                ListAddVal(MyPinJoints_e, LoffsetNode0)
            End If

            lc = -1

            ' Optional trace of the stage and support assumption into the XML report.
            If OptRecordXML = True Then
                'record into XML*******************
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Perform wale beam analysis for stage: " & MyN)
                MyXML.Add_SimpleText("Pin reactions assumed at each horizontal support along waler beam.")
            End If

            'initialization
            MySupports = SetWalerBeamFixitySets(MyN, MyIndex, P3, OptConsiderWalerExt, WalerExtStartIndex, WalerExtEndIndex, LoffsetNode0, Istart1, Iend2)


            'section 1:
            'establish supports for beam due to struts and data from page 45 in IV140801

            Dim flag As Integer
            id = 0
            Dim K As Integer
            Dim II2 As Integer
            K = MyWaler.x.GetUpperBound(0)
            Dim SV(K) As Double
            Dim DV(K) As Double
            Dim VI(K) As Double
            Dim MI(K) As Double
            Dim DTI(K) As Double
            Dim VJ(K) As Double
            Dim MJ(K) As Double
            Dim DTJ(K) As Double
            Dim MY(K) As Double
            Dim RF(K) As Double

            ' These local copies of the start and end load intensities are not used by the
            ' solution below, which reads MyWaler.RES directly.
            For II = 0 To K
                VI(II) = MyWaler.RES(MyN).wi(II)
                MI(II) = MyWaler.RES(MyN).wj(II)
            Next II


            flag = lc

            id = 1

            Dim LSH As List(Of Double)

            Dim LS As List(Of Double)

            Dim LS_fix As List(Of Boolean)
            Dim LS_pin As List(Of Boolean)
            Dim LSH_fix As List(Of Boolean)
            Dim LSH_pin As List(Of Boolean)

            Dim Isw
            Dim idp As Integer
            Dim idw As Integer

            LS = New List(Of Double)
            LSH = New List(Of Double)

            LS_fix = New List(Of Boolean)
            LS_pin = New List(Of Boolean)
            LSH_fix = New List(Of Boolean)
            LSH_pin = New List(Of Boolean)


            ' Station 0 is always the first node and is fixed but not pinned. The position of the
            ' first support is never added itself.
            LS.Add(0)
            LS_fix.Add(True)
            LS_pin.Add(False)

            ' For each span between consecutive supports, pin joints strictly inside the span
            ' become free pinned stations. The support position is then added as a fixed station.
            For I = 1 To MySupports.Count - 1
                Dim IpinJoint As Boolean = False

                Dim L4 As Integer = MyPinJoints.Count

                For Ipj = 1 To L4
                    ' Duplicate joint positions inside a span add duplicate stations, which would
                    ' give zero-length elements.
                    If MyPinJoints(Ipj - 1) < MySupports(I).LS3 And MyPinJoints(Ipj - 1) > MySupports(I - 1).LS3 Then
                        LS.Add(MyPinJoints(Ipj - 1))

                        LS_fix.Add(False)
                        LS_pin.Add(True)
                    Else
                        ' A pin joint exactly on a support does not add a new station. It only
                        ' marks that support station as both fixed and pinned.
                        If MyPinJoints(Ipj - 1) = MySupports(I).LS3 Then
                            IpinJoint = True
                        End If
                    End If
                Next Ipj

                If IpinJoint = True Then
                    LS.Add(MySupports(I).LS3)
                    LS_fix.Add(True)
                    LS_pin.Add(True)
                Else

                    LS.Add(MySupports(I).LS3)
                    LS_fix.Add(True)
                    LS_pin.Add(False)
                End If

            Next I

            ' Refines the mesh by inserting a free, unpinned midpoint between each pair of
            ' stations. For example, LS = 0, 4, 10 gives LSH = 0, 2, 4, 7, 10.
            For I = 1 To LS.Count - 1
                LSH.Add(LS(I - 1))
                LSH_fix.Add(LS_fix(I - 1))
                LSH_pin.Add(LS_pin(I - 1))

                LSH.Add((LS(I - 1) + LS(I)) / 2)
                LSH_fix.Add(False)
                LSH_pin.Add(False)

            Next I

            ' The final station is appended here because the loop above adds only each span's
            ' start point and midpoint.
            LSH.Add(LS(LS.Count - 1))
            LSH_fix.Add(LS_fix(LS.Count - 1))
            LSH_pin.Add(LS_pin(LS.Count - 1))

            ll = New FEManalysis

            'adds option for a node to be interior and at the same time a pin...

            If MyPinJoints_e.Count > 0 Then ll.isplastic = True

            ' Node numbers run from 1 and equal the position in LSH plus one. Fixed stations get
            ' the first two restraint flags set and the third left free.
            For I = 1 To LSH.Count
                ll.AddNewNode(LSH(I - 1), 0, I)
                If LSH_fix(I - 1) = True Then
                    ll.FixNode(I, True, True, False)
                End If
            Next I

            'then add elements

            Dim lk As Boolean

            For I = 1 To LSH.Count - 1

                If LSH_pin(I - 1) = True Then
                    lk = True

                    For Ipj = 0 To MyPinJoints_e.Count - 1
                        ' Rounding to 7 decimals lets a station match a nonlinear joint despite
                        ' floating point drift from sorting and the offset step.
                        If Math.Round(LSH(I - 1), 7) = Math.Round(MyPinJoints_e(Ipj), 7) Then
                            lk = False
                        End If
                    Next Ipj

                    If lk = True Then
                        ' A pinned start that is not a nonlinear joint gets a plain hinge. When it
                        ' is a nonlinear joint, the last flag is also set.
                        ll.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), True, False, False)
                    Else
                        ll.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), True, False, True)
                    End If

                Else
                    ll.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), False, False, False)
                End If
            Next I

            'Then add loads...


            For flag = 0 To MyWaler.l.GetUpperBound(0) - 1
                For I = 1 To LSH.Count - 1
                    ' A load segment from l(flag) to l(flag+1) that fits inside one element is
                    ' applied in element-local coordinates. Intensities are negated for the solver
                    ' sign convention. GoTo stops at the first matching element, so each segment
                    ' is loaded once.
                    If MyWaler.l(flag) >= LSH(I - 1) And MyWaler.l(flag + 1) <= LSH(I) Then
                        ll.elementlist(I - 1).inputDistributedLoad(MyWaler.l(flag) - LSH(I - 1), MyWaler.l(flag + 1) - LSH(I - 1), -MyWaler.RES(MyN).wi(flag), -MyWaler.RES(MyN).wj(flag + 1))
                        GoTo skipit
                    ElseIf MyWaler.l(flag) >= LSH(I - 1) And MyWaler.l(flag) * 1.0001 < LSH(I) And MyWaler.l(flag + 1) > LSH(I) Then
                        ' The intensity at the split point comes from linear interpolation. For
                        ' example, with l from 3 to 5, wi = 10, wj = 20 and the node at 4, fmax =
                        ' 10 + 10 * 1 / 2 = 15.
                        Dim fmax As Object = MyWaler.RES(MyN).wi(flag) + (MyWaler.RES(MyN).wj(flag + 1) - MyWaler.RES(MyN).wi(flag)) * (LSH(I) - MyWaler.l(flag)) / (MyWaler.l(flag + 1) - MyWaler.l(flag))
                        ll.elementlist(I - 1).inputDistributedLoad(MyWaler.l(flag) - LSH(I - 1), LSH(I) - LSH(I - 1), -MyWaler.RES(MyN).wi(flag), -fmax)
                        ' The remainder goes on the next element, starting just past its first
                        ' node. Only one node crossing is handled per segment.
                        ll.elementlist(I).inputDistributedLoad(0.0001, MyWaler.l(flag + 1) - LSH(I), -fmax, -MyWaler.RES(MyN).wj(flag + 1))
                        GoTo skipit
                    End If
                Next I
skipit:
            Next flag

            ' A point load QL at a station goes to the first element whose range includes it. A
            ' station on a shared node is therefore loaded on the earlier element.
            For flag = 0 To MyWaler.l.GetUpperBound(0)
                For I = 1 To LSH.Count - 1
                    If MyWaler.l(flag) >= LSH(I - 1) And MyWaler.l(flag) <= LSH(I) Then
                        If MyWaler.RES(MyN).QL(flag) <> 0 Then
                            ll.elementlist(I - 1).inputPointLoad(MyWaler.l(flag) - LSH(I - 1), -MyWaler.RES(MyN).QL(flag))
                        End If
                        GoTo skipit2
                    End If
                Next I
skipit2:
            Next flag

            ' Solving builds node displacements, element forces and reactions. Every later query
            ' on ll depends on this succeeding.
            resok = ll.solve


            If resok = True Then
                Dim LF As Single = P3.GeneralInfo.ConvDX
                ' Loops to the upper bound of RF, which was sized from MyWaler.x, while indexing
                ' MyWaler.l and the result arrays with the same counter.
                For flag = 0 To RF.GetUpperBound(0)
                    For I = 1 To LSH.Count - 1
                        ' For a station strictly inside an element, I-side shear comes from
                        ' GetNQMi and J-side shear from GetNQM. Moment and deflection are the same
                        ' on both sides. Deflection is divided by ConvDX for output units.
                        If MyWaler.l(flag) > LSH(I - 1) And MyWaler.l(flag) < LSH(I) Then
                            Dim B As Single(,) = ll.elementlist(I - 1).GetNQMi(MyWaler.l(flag) - LSH(I - 1))
                            MyWaler.RES(MyN).VI(flag) = B(2, 1)

                            Dim B2 As Single(,) = ll.elementlist(I - 1).GetNQM(MyWaler.l(flag) - LSH(I - 1))
                            MyWaler.RES(MyN).VJ(flag) = B2(2, 1)
                            MyWaler.RES(MyN).MI(flag) = B(3, 1)
                            MyWaler.RES(MyN).MJ(flag) = B(3, 1)
                            MyWaler.RES(MyN).DYI(flag) = ll.elementlist(I - 1).GetU(MyWaler.l(flag) - LSH(I - 1)) / LF
                            MyWaler.RES(MyN).DYJ(flag) = MyWaler.RES(MyN).DYI(flag)

                        ElseIf MyWaler.l(flag) = LSH(I - 1) Then
                            Dim B2 As Single(,) = ll.elementlist(I - 1).GetNQM(0.0001)
                            MyWaler.RES(MyN).VJ(flag) = B2(2, 1)
                            MyWaler.RES(MyN).MJ(flag) = B2(3, 1)
                            MyWaler.RES(MyN).DYJ(flag) = ll.elementlist(I - 1).GetU(0.0001) / LF

                        End If

                        ' A station on an element's end node takes its I-side values at 0.999 of
                        ' the distance, just before the node. Together with the branch above, a
                        ' shared node gets I-side values from the left element and J-side values
                        ' from the right one.
                        If MyWaler.l(flag) = LSH(I) Then
                            Dim B3 As Single(,) = ll.elementlist(I - 1).GetNQM(0.999 * (MyWaler.l(flag) - LSH(I - 1)))
                            MyWaler.RES(MyN).VI(flag) = B3(2, 1)
                            MyWaler.RES(MyN).MI(flag) = B3(3, 1)
                            MyWaler.RES(MyN).DYI(flag) = ll.elementlist(I - 1).GetU(MyWaler.l(flag) - LSH(I - 1)) / LF

                        End If



                    Next I
                Next flag

                'determine reactions

                'get reactions at supports
                'adjust reactions at supports...
                Dim LSR(MySupports.Count - 1) As Double

                'get reaction at current support
                Dim MyReactionA2(,) As Single = ll.ReturnReactions()

                'store last reaction
                For I = 0 To MySupports.Count - 1
                    LSR(I) = MyReactionA2((2 * I) + 2, 1)
                Next I
                ' The adjusted horizontal reactions are what PassLoadToSupportsNew distributes to
                ' struts and anchors for this stage.
                AdjustReactionsToHorizontal(LSR, P3.DesignSections, P3.WallPerimeters, P3.WaleSections)

                'pass load to beam...
                'defined function PassLoadToSupports

                PassLoadToSupportsNew(MyN, MySupports, P3.Struts3D, LSR, P3.Anchors3D, P3, False)

            Else
                ' Non-convergence only shows a message, so the stage keeps its previous results
                ' and no support loads are passed on.
                MsgBox("Frame analysis not converged: the system is statically indeterminate.", MsgBoxStyle.Critical)
            End If
        End Sub

    End Class

End Module

End Namespace
