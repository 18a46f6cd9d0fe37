' Analyses a wale beam for one stage as a one-dimensional frame whose ends may be free. Support
' positions come from SetWalerBeamFixitySetsFreeEnds and become a node list: the wale start, each
' support, an optional free end node, and a midpoint in every span. Support nodes are fixed, and
' the elements carry the trapezoidal line loads and point loads already held in RES_MyN. After
' FEManalysis.solve succeeds, shear, moment and deflection at each waler station are written back
' into RES_MyN. The support reactions are then turned horizontal and handed to
' PassLoadToSupportsNew together with the strut and anchor collections.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Class WaleSegment

        ' ''' <summary>
        ' ''' Solves wale for a floor with free ends
        ' ''' </summary>

        Private Sub FEM_SolutionFreeEndsNewTest(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                    ByRef MyIndex As Integer, ByRef startindex As Integer, ByRef endindex As Integer,
                                                    ByRef RES_MyN As WalerBeamStageResults, ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExtensions As Boolean,
                                                    ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer,
                                                    ByRef LoffsetNode0 As Double, ByVal Istart1 As Integer, ByVal Iend2 As Integer,
                                                    Optional ByVal AddToExistingLoads As Boolean = False)
            Dim MyFix As New List(Of WalerFixityHelper)
            Dim firstSupportIndex As Integer = -1
            Dim MyActiveSupportCount As Integer
            Dim I As Integer
            Dim J As Integer
            Dim LastP3 As Double
            Dim StartsWithConstraint As Boolean
            Dim EndsWithConstraint As Boolean

            Dim ActiveSupportCount As Integer

            Dim qi() As Double
            Dim qj() As Double
            Dim qc() As Double
            Dim mi() As Double
            Dim mj() As Double
            Dim QN() As Double

            Dim VA() As Double
            Dim VB() As Double

            Dim swi() As Double
            Dim swj() As Double

            Dim ALL_x As List(Of Double)
            Dim ALL_ConstrainFlagList As List(Of Boolean)
            Dim ALL_PinnedElements As List(Of Boolean)

            Dim AF_Lenght As List(Of Double)
            Dim AF_constrained As List(Of Boolean)
            Dim AF_pinned As List(Of Boolean)

            Dim SumStrutReactions() As Double
            Dim ic As Integer

            Dim ActiveSupports As Integer
            Dim analysis3 As FEManalysis
            Dim analysisOk As Boolean
            Dim opath As String


            'there is no "pinned like" fixity at the end node (I don't think this actually matters at all)

            If OptRecordXML Then
                opath = " "
                MyXML.Add_SimpleText(opath)
                opath = "Perform wale beam analysis for stage: " & CStr(MyN)
                MyXML.Add_SimpleText(opath)

                opath = "Pin reactions assumed at each horizontal support along waler beam."
                MyXML.Add_SimpleText(opath)
            End If

            'returns ALL the supports in "MyFix"
            MyFix = SetWalerBeamFixitySetsFreeEnds(MyN, False, MyXML, MyIndex, startindex, endindex, P3, OptConsiderWalerExtensions,
                                                       WalerExtStartIndex, WalerExtEndIndex,
                                                       LoffsetNode0, Istart1, Iend2,
                                                       AddToExistingLoads)
            ' LastP3 is the last waler station, the end coordinate of the wale, and is compared
            ' below with each support position.
            LastP3 = Me.MyWaler.l(Me.MyWaler.l.GetUpperBound(0))


            StartsWithConstraint = False 'determine if first element is fixed
            EndsWithConstraint = False 'determine if last node is fixed

            ' Positions are rounded to 6 decimals, so a support within about 1e-6 of zero or of
            ' LastP3 counts as sitting at that end.
            For I = 0 To MyFix.Count - 1
                If Math.Round(MyFix(I).LS3, 6) = 0.0# Then StartsWithConstraint = True
                If Math.Round(MyFix(I).LS3, 6) = Math.Round(LastP3, 6) Then EndsWithConstraint = True
            Next
            'if start and end index = -4 then it means that we are not using supports
            If startindex = -4 Then StartsWithConstraint = True
            If endindex = -4 Then EndsWithConstraint = True

            J = 0
            ' The arrays are sized from the upper bound of MyWaler.x, and QN's bound later drives
            ' the result loop, so MyWaler.l and the RES_MyN arrays need at least that many
            ' entries.
            ActiveSupportCount = Me.MyWaler.x.GetUpperBound(0)

            ReDim qi(ActiveSupportCount)
            ReDim qj(ActiveSupportCount)
            ReDim VA(ActiveSupportCount)
            ReDim VB(ActiveSupportCount)
            ReDim mi(ActiveSupportCount)
            ReDim mj(ActiveSupportCount)
            ReDim QN(ActiveSupportCount)
            ReDim qc(ActiveSupportCount)
            ReDim swi(ActiveSupportCount)
            ReDim swj(ActiveSupportCount)


            For I = 0 To ActiveSupportCount
                VA(I) = RES_MyN.wi(I)
                VB(I) = RES_MyN.wj(I)
            Next

            ActiveSupports = firstSupportIndex
            'Determine positions of struts
            J = 1
            ALL_x = New List(Of Double)
            'AF list (all frame elements)
            AF_Lenght = New List(Of Double)
            ALL_ConstrainFlagList = New List(Of Boolean)
            ALL_PinnedElements = New List(Of Boolean)
            AF_constrained = New List(Of Boolean)
            AF_pinned = New List(Of Boolean)

            'Add waler start (z=0) to the lists to build FEM model
            ALL_x.Add(0.0#)
            ' With a negative startindex the start node is constrained only if a support sits at
            ' zero or startindex is -4. Otherwise the start node is always constrained.
            If startindex < 0 Then
                ALL_ConstrainFlagList.Add(StartsWithConstraint)
                MyActiveSupportCount += 1

            Else
                ALL_ConstrainFlagList.Add(True)
            End If
            J = 0
            ' MyFix(0) is read here, so at least one support must be returned. A support at
            ' exactly zero is skipped because the start node already occupies that position. This
            ' test is exact, unlike the rounded test above.
            If MyFix(0).LS3 = 0.0# Then J = 1
            ALL_PinnedElements.Add(False)

            'Add struct location to lists to build FEM model
            For I = J To MyFix.Count - 1
                ALL_x.Add(MyFix(I).LS3)
                ALL_ConstrainFlagList.Add(True)
                ALL_PinnedElements.Add(False)
            Next

            'Add wale end (z=last) to the lists to build FEM model
            If endindex < 0 Then
                ' The free end node is added only when endindex is negative and no support lies at
                ' the last station. Otherwise the model ends at the last support position.
                If EndsWithConstraint = False Then
                    ALL_x.Add(Me.MyWaler.l(Me.MyWaler.l.GetUpperBound(0)))
                    MyActiveSupportCount += 1
                    ALL_ConstrainFlagList.Add(EndsWithConstraint)
                    ALL_PinnedElements.Add(False)
                End If
            End If

            'Determine all elements with loads along wale beam
            For I = 1 To ALL_x.Count - 1
                ' Each span contributes its start position and an unconstrained midpoint. For
                ' example, ALL_x = {0, 3, 7} gives AF_Lenght = {0, 1.5, 3, 5, 7}.
                AF_Lenght.Add(ALL_x(I - 1)) 'location
                AF_constrained.Add(ALL_ConstrainFlagList(I - 1))
                AF_pinned.Add(ALL_PinnedElements(I - 1))
                AF_Lenght.Add((ALL_x(I - 1) + ALL_x(I)) / 2)
                AF_constrained.Add(False)
                AF_pinned.Add(False)
            Next
            ' Closing with the last position means N positions in ALL_x give 2N-1 nodes and 2N-2
            ' elements.
            AF_Lenght.Add(ALL_x(ALL_x.Count - 1))
            AF_constrained.Add(ALL_ConstrainFlagList(ALL_x.Count - 1))
            AF_pinned.Add(ALL_PinnedElements(ALL_x.Count - 1))

            'Build FEM model
            analysis3 = New FEManalysis
            For I = 1 To AF_Lenght.Count
                analysis3.AddNewNode(AF_Lenght(I - 1), 0, I)
                If AF_constrained(I - 1) = True Then
                    ' The first two freedoms are fixed and the third is left free, consistent with
                    ' the pin reactions stated in the log text.
                    analysis3.FixNode(I, True, True, False)
                End If
            Next


            For I = 1 To AF_Lenght.Count - 1
                ' Every pinned flag added above is False, so each element is built through the
                ' second call.
                If AF_pinned(I - 1) = True Then
                    analysis3.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3),
                                                 True, False, False)
                Else
                    analysis3.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3),
                                                 False, False, False)
                End If

            Next

            'create distribution loads
            For I = 0 To MyWaler.l.GetUpperBound(0) - 1
                For J = 1 To AF_Lenght.Count - 1
                    If Math.Round(MyWaler.l(I), 5) >= Math.Round(AF_Lenght(J - 1), 5) And Math.Round(MyWaler.l(I + 1), 5) <= Math.Round(AF_Lenght(J), 5) Then
                        analysis3.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - AF_Lenght(J - 1), MyWaler.l(I + 1) - AF_Lenght(J - 1), -RES_MyN.wi(I), -RES_MyN.wj(I + 1))
                        Exit For

                    ElseIf Math.Round(MyWaler.l(I), 5) >= Math.Round(AF_Lenght(J - 1), 5) And Math.Round(MyWaler.l(I), 5) < Math.Round(AF_Lenght(J), 5) And Math.Round(MyWaler.l(I + 1), 5) > Math.Round(AF_Lenght(J), 5) Then
                        ' If the segment starts in element J-1 but runs past its end, the load is
                        ' interpolated at that end. For example, with l = 2..4, w = 10..20 and the
                        ' boundary at 3, cLoad = 10 + 10*1/2 = 15. Element J-1 then gets 10 to 15,
                        ' and the next element gets 15 to 20 over its first 1 unit.
                        Dim cLoad = RES_MyN.wi(I) + (RES_MyN.wj(I + 1) - RES_MyN.wi(I)) * (AF_Lenght(J) - MyWaler.l(I)) / (MyWaler.l(I + 1) - MyWaler.l(I))
                        analysis3.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - AF_Lenght(J - 1), AF_Lenght(J) - AF_Lenght(J - 1), -RES_MyN.wi(I), -cLoad)
                        ' When element J-1 is the last element there is no element J, and the
                        ' exception is swallowed, so that remainder of the load is not applied.
                        Try
                            analysis3.elementlist(J).inputDistributedLoad(0, MyWaler.l(I + 1) - AF_Lenght(J), -cLoad, -RES_MyN.wj(I + 1))
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next
            For I = 0 To MyWaler.l.GetUpperBound(0)
                For J = 1 To AF_Lenght.Count - 1
                    ' Each nonzero point load goes to the first element whose closed range holds
                    ' the station. A station on a shared node therefore loads the end of the
                    ' earlier element.
                    If MyWaler.l(I) >= AF_Lenght(J - 1) And MyWaler.l(I) <= AF_Lenght(J) Then
                        If RES_MyN.QL(I) <> 0 Then
                            analysis3.elementlist(J - 1).inputPointLoad(MyWaler.l(I) - AF_Lenght(J - 1), -RES_MyN.QL(I))
                        End If
                        Exit For
                    End If
                Next
            Next

            ' If solve reports failure, RES_MyN keeps its earlier values and no reactions are
            ' passed on.
            analysisOk = analysis3.solve()

            If analysisOk Then


                Dim du_conv As Single
                ' Displacements from GetU are divided by ConvDX before being stored.
                du_conv = P3.GeneralInfo.ConvDX
                For I = 0 To QN.GetUpperBound(0)
                    For J = 1 To AF_Lenght.Count - 1
                        If MyWaler.l(I) > AF_Lenght(J - 1) And MyWaler.l(I) < AF_Lenght(J) Then
                            Dim qq(,) As Single = analysis3.elementlist(J - 1).GetNQMi(MyWaler.l(I) - AF_Lenght(J - 1))
                            RES_MyN.VI(I) = qq(2, 1)
                            Dim qqj(,) As Single = analysis3.elementlist(J - 1).GetNQM(MyWaler.l(I) - AF_Lenght(J - 1))
                            RES_MyN.VJ(I) = qqj(2, 1)
                            RES_MyN.MI(I) = qq(3, 1)
                            RES_MyN.MJ(I) = qq(3, 1)
                            RES_MyN.DYI(I) = analysis3.elementlist(J - 1).GetU(MyWaler.l(I) - AF_Lenght(J - 1)) / du_conv
                            RES_MyN.DYJ(I) = RES_MyN.DYI(I)
                        Else
                            ' The loop over J does not exit. A station on a shared node therefore
                            ' takes its J-side values just inside the element it starts, at offset
                            ' 0.0001.
                            If MyWaler.l(I) = AF_Lenght(J - 1) Then
                                Dim qq(,) As Single = analysis3.elementlist(J - 1).GetNQM(0.0001)
                                RES_MyN.VJ(I) = qq(2, 1)
                                RES_MyN.MJ(I) = qq(3, 1)
                                RES_MyN.DYJ(I) = analysis3.elementlist(J - 1).GetU(0.0001) / du_conv
                            End If
                            ' The same station takes its I-side shear and moment at 0.9999 of the
                            ' element it ends, while its deflection is read at the exact end.
                            If MyWaler.l(I) = AF_Lenght(J) Then
                                Dim qq(,) As Single = analysis3.elementlist(J - 1).GetNQM(0.9999 * (MyWaler.l(I) - AF_Lenght(J - 1)))
                                RES_MyN.VI(I) = qq(2, 1)
                                RES_MyN.MI(I) = qq(3, 1)
                                RES_MyN.DYI(I) = analysis3.elementlist(J - 1).GetU(MyWaler.l(I) - AF_Lenght(J - 1)) / du_conv
                            End If
                        End If
                    Next
                Next
                ' SumStrutReactions holds one entry per support in MyFix, filled in MyFix order.
                ActiveSupports = MyFix.Count - 1
                ReDim SumStrutReactions(ActiveSupports)
                Dim reactions(,) As Single
                reactions = analysis3.ReturnReactions


                If startindex < 0 Then
                    SumStrutReactions(ic) = 0.0#
                    ic += 1
                End If
                ' Filling restarts at index 0, so entry 0 belongs to the first support.
                ic = 0
                If startindex < 0 Or endindex < 0 Then
                    MyActiveSupportCount = 0
                End If
                If startindex >= 0 And endindex < 0 Then
                    MyActiveSupportCount = 0
                End If

                ' MyActiveSupportCount is reset to zero whenever the wale has a free end, so the
                ' loop then reads one reaction per support. The I-th support is read from reaction
                ' row 2*I+2, so I=0 reads row 2 and I=1 reads row 4.
                For I = 0 To ActiveSupports - MyActiveSupportCount
                    SumStrutReactions(ic) = reactions(2 * I + 2, 1)
                    ic += 1
                Next

                ' Reactions are made horizontal first, because PassLoadToSupportsNew distributes
                ' the adjusted values to the supports listed in MyFix.
                AdjustReactionsToHorizontal(SumStrutReactions, P3.DesignSections, P3.WallPerimeters, P3.WaleSections)
                PassLoadToSupportsNew(MyN, MyFix, P3.Struts3D, SumStrutReactions, P3.Anchors3D, P3, AddToExistingLoads)

            Else

                ' The message is modal and the sub then returns, leaving support loads unchanged
                ' for this stage.
                MsgBox("Frame analysis not converged: the system is statically underdetermined.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End Sub


    End Class

End Module
End Namespace
