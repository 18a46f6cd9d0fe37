' Solves one construction stage of a waler beam as a pinned continuous beam with FEManalysis and
' passes the support reactions on to struts and anchors. Support positions along the waler are
' held in parallel arrays: position, strut/anchor code, anchor layer and structure index. These
' are sorted by position, mapped to waler stations with Find_iAtX and collapsed to one support per
' station, with any extra supports at a station kept in two-dimensional grouping arrays. Each span
' between supports is split at its midpoint, supported nodes are pinned, and the stage line loads
' wi/wj and point loads QL held in RES_MyN are placed on the elements. After a converged solve,
' shear, moment and deflection at each waler station are written back into RES_MyN, and the
' reactions are made horizontal and handed to PassLoadToSupports; a solve that does not converge
' only shows a message box.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment

        ''' <summary>
        ''' startindex and endindex choose how each waler end is treated: 0 or more adds an end
        ''' entry coded 2, -4 adds one coded -1, and any other negative value leaves that end free
        ''' unless a support already lies exactly at it.
        ''' </summary>
        Private Sub FEM_SolutionFreeEnds(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyIndex As Integer, ByRef startindex As Integer, ByRef endindex As Integer, ByRef RES_MyN As MOD_Wales3D.WaleSegment.WalerBeamStageResults, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal OptConsiderWalerExtensions As Boolean, ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double, ByVal Istart1 As Integer, ByVal Iend2 As Integer, Optional ByVal AddToExistingLoads As Boolean = False)
            Dim AA As Integer = -1
            Dim XX As Integer
            If Me.Name = "B_4" Then XX = XX
            ' The XML log is written only when OptRecordXML is set; the analysis itself does not
            ' depend on it.
            If OptRecordXML = True Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Perform wale beam analysis for stage: " & MyN)
                MyXML.Add_SimpleText("Pin reactions assumed at each horizontal support along waler beam.")
            End If
            'connessione iniziale al waler: può solo essere strut,anchor
            Dim X0() As Double, StrutAnchor() As Integer, AnchorLayer() As Integer
            Dim StruInd() As Integer
            ' A start connection seeds one-element arrays coded 2, with its position left at 0.0,
            ' before PositionAllAStrutAnchorWalerExtendedArrays is called.
            If startindex >= 0 Then
                ReDim X0(0)
                ReDim StrutAnchor(0)
                ReDim AnchorLayer(0)
                ReDim StruInd(0)
                StrutAnchor(0) = 2
            Else
                XX = XX
            End If
            ' -4 also seeds one entry at 0.0, but coded -1; for other negative values the arrays
            ' stay unallocated until the call below.
            If startindex = -4 Then
                ReDim X0(0)
                ReDim StrutAnchor(0)
                ReDim AnchorLayer(0)
                ReDim StruInd(0)
                StrutAnchor(0) = -1
            End If

            Dim BB As Integer
            Dim TotLen As Double = MyWaler.l(MyWaler.l.GetUpperBound(0))
            ' X0, StrutAnchor, AnchorLayer and StruInd are handed over together with TotLen;
            ' everything below reads them as parallel arrays indexed alike.
            Call PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, X0, StrutAnchor, AnchorLayer, MyIndex, StruInd, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions, TotLen)

            'connessione finale al waler: può solo essere strut,anchor
            If endindex = -4 Then
                AA = X0.GetUpperBound(0) + 1
                ReDim Preserve X0(AA)
                ReDim Preserve StrutAnchor(AA)
                ReDim Preserve AnchorLayer(AA)
                ReDim Preserve StruInd(AA)
                X0(AA) = MyWaler.l(MyWaler.l.GetUpperBound(0))
                StrutAnchor(AA) = -1
            End If

            ' Positions are rounded to 6 decimals, so a support within rounding of 0 or of TotLen
            ' marks that end as supported; a -4 index forces the flag either way.
            Dim IsStartSupportDefined As Boolean = False
            Dim IsEndSupportDefined As Boolean = False
            For AA = 0 To X0.GetUpperBound(0)
                If Math.Round(X0(AA), 6) = 0.0# Then IsStartSupportDefined = True
                If Math.Round(X0(AA), 6) = Math.Round(TotLen, 6) Then IsEndSupportDefined = True
            Next
            If startindex = -4 Then IsStartSupportDefined = True
            If endindex = -4 Then IsEndSupportDefined = True

            ' An end connection (endindex >= 0) is appended after the check, coded 2. In both
            ' branches AA ends as the last index of X0.
            If endindex >= 0 Then
                AA = X0.GetUpperBound(0) + 1
                ReDim Preserve X0(AA)
                ReDim Preserve StrutAnchor(AA)
                ReDim Preserve AnchorLayer(AA)
                ReDim Preserve StruInd(AA)
                X0(AA) = MyWaler.l(MyWaler.l.GetUpperBound(0))
                StrutAnchor(AA) = 2
            Else
                AA = X0.GetUpperBound(0)
            End If

            'Array del waler che definisce la posizione di tutte le connessioni rispetto all'origine
            Dim XOrig(AA) As Integer


            'inverti il vettore se X coord. non è crescente
            'non invertire: i vettori StrutAnchor, Alayer, ecc devono
            'restare gli stessi per essere riletti al ritorno
            For AA = 0 To X0.GetUpperBound(0) - 1
                For BB = AA + 1 To X0.GetUpperBound(0)
                    If X0(BB) <= X0(AA) Then
                        Call SwapValues(X0(BB), X0(AA))
                        Call SwapValues(StrutAnchor(BB), StrutAnchor(AA))
                        Call SwapValues(AnchorLayer(BB), AnchorLayer(AA))
                        Call SwapValues(StruInd(BB), StruInd(AA))
                    End If
                Next
            Next

            'leggi le X su waler: non possono essere allineate
            For XX = 0 To AA
                ' Equal station indices mark supports that share one station; they are merged
                ' below.
                XOrig(XX) = Find_iAtX(X0(XX))
            Next
            XX = AA
            XOrig(XX) = Find_iAtX(X0(XX))

            ' ArrC keeps the distinct station indices in first-occurrence order. On each duplicate
            ' the later copy is shifted out, the array shrinks by one and the scan restarts at
            ' LoopAgain. Example: [3, 5, 5, 9] becomes [3, 5, 9] with J = 2.
            Dim ArrC() As Integer
            ReDim ArrC(AA)
            For XX = 0 To AA
                ArrC(XX) = XOrig(XX)
            Next
LoopAgain:

            Dim I As Integer, J As Integer
            J = ArrC.GetUpperBound(0)
            For XX = 0 To J - 1
                For I = XX + 1 To J
                    If ArrC(XX) = ArrC(I) Then
                        For BB = I To J - 1
                            ArrC(BB) = ArrC(BB + 1)
                        Next
                        ReDim Preserve ArrC(J - 1)
                        GoTo LoopAgain
                    End If
                Next
            Next
            J = ArrC.GetUpperBound(0)

            'leggi numero di pali incontrati 
            Dim SIZEpalo(J) As Integer
            ' SIZEpalo starts at -1, so a station with a single support ends at 0.
            For XX = 0 To J
                SIZEpalo(XX) = -1
            Next

            Dim Npalimax As Integer
            Dim LayerArray(,) As Double, StrutAnchorArray(,) As Integer, AnchorLayerArray(,) As Integer
            ' This block runs only when duplicates were removed (J < AA). With [3, 5, 5, 9],
            ' SIZEpalo becomes [0, 1, 0] and Npalimax is 1. With no duplicates, SIZEpalo stays all
            ' -1 and the three grouping arrays are passed on unallocated.
            If J < AA Then
                For XX = 0 To J
                    For BB = 0 To AA
                        If ArrC(XX) = XOrig(BB) Then SIZEpalo(XX) += 1
                    Next
                Next

                Npalimax = 0
                For XX = 0 To J
                    If SIZEpalo(XX) > Npalimax Then Npalimax = SIZEpalo(XX)
                Next

                ReDim LayerArray(J, Npalimax)
                ReDim AnchorLayerArray(J, Npalimax)
                ReDim StrutAnchorArray(J, Npalimax)

                'leggi gli strati sui pali
                For XX = 0 To J
                    I = 0
                    For BB = 0 To AA
                        If ArrC(XX) = XOrig(BB) Then
                            LayerArray(XX, I) = StruInd(BB)
                            AnchorLayerArray(XX, I) = StrutAnchor(BB)
                            StrutAnchorArray(XX, I) = AnchorLayer(BB)
                            I += 1
                        End If
                    Next
                Next

                'ridefinisci vettore con punti solo distinti   
                ReDim XOrig(J)
                ' ReDim without Preserve clears these vectors. They are refilled with one entry
                ' per distinct station from column 0, the first support there, and AA becomes J so
                ' later steps count only distinct supports.
                ReDim StruInd(J)
                ReDim StrutAnchor(J)
                ReDim AnchorLayer(J)

                For XX = 0 To J
                    XOrig(XX) = ArrC(XX)
                    StruInd(XX) = LayerArray(XX, 0)
                    StrutAnchor(XX) = AnchorLayerArray(XX, 0)
                    AnchorLayer(XX) = StrutAnchorArray(XX, 0)
                Next

                AA = J
            End If
            'leggi reazioni alle estremità radiali
            Dim WalerEx As Integer = 0
            ' AAllow is the last waler station index. The loop that reads results back runs over
            ' the stations through VWI's bound.
            Dim AAllow As Integer = MyWaler.x.GetUpperBound(0)
            Dim Vfree1(AAllow) As Double, Vfree2(AAllow) As Double
            Dim VWI(AAllow) As Double, VWJ(AAllow) As Double
            Dim MWI(AAllow) As Double, MWJ(AAllow) As Double
            Dim DYwI(AAllow) As Double, DYwJ(AAllow) As Double
            Dim DZsI(AAllow) As Double, DZsJ(AAllow) As Double
            Dim DZwI(AAllow) As Double, DZwJ(AAllow) As Double

            For XX = 0 To AAllow
                VWI(XX) = RES_MyN.wi(XX)
                VWJ(XX) = RES_MyN.wj(XX)
            Next

            'Definisci il numero di elementi waler da analizzare
            Dim WalerN As Integer
            Dim NumWalerElem As Integer
            WalerN = AA
            WalerEx = 1

            Dim StartOffsetNode As Integer
            Dim WalerNodes As New List(Of Double)
            Dim WalerRadial As New List(Of Double)
            Dim WalerNodesSupported As New List(Of Boolean)
            Dim WalerNodesRadial As New List(Of Boolean)
            Dim WalerNodesEndPinned As New List(Of Boolean)
            Dim WalerRadialEndPinned As New List(Of Boolean)
            If EndConnectionIsLoadedFromPreviousWaler = True Then XX = XX

            ' WalerNodes lists beam nodes at the origin, at every X0 entry, and at a free end when
            ' needed; WalerNodesSupported says which of them are pinned.
            WalerNodes.Add(0.0#)

            ' A free start (startindex < 0) gets a pinned origin node only if a support lies at 0.
            If startindex < 0 Then
                WalerNodesSupported.Add(IsStartSupportDefined)
                NumWalerElem += 1
            Else
                WalerNodesSupported.Add(True)
            End If
            StartOffsetNode = 0
            ' If the first X0 entry is already at 0, it is skipped so the origin is not added
            ' twice.
            If X0(0) = 0.0# Then StartOffsetNode = 1
            WalerNodesRadial.Add(False)
            For XX = StartOffsetNode To X0.Length - 1
                WalerNodes.Add(X0(XX))
                WalerNodesSupported.Add(True)
                WalerNodesRadial.Add(False)
            Next

            ' A free end with no support at TotLen gets an extra unpinned node at the waler's
            ' total length.
            If endindex < 0 Then
                If IsEndSupportDefined = False Then
                    WalerNodes.Add(MyWaler.l(MyWaler.l.GetUpperBound(0)))
                    NumWalerElem += 1
                    WalerNodesSupported.Add(IsEndSupportDefined)
                    WalerNodesRadial.Add(False)
                End If

            End If


            ' Each span is split at its midpoint. Example: WalerNodes [0, 3, 7] gives WalerRadial
            ' [0, 1.5, 3, 5, 7] with pin flags [s0, False, s1, False, s2], so span-end nodes sit
            ' at odd 1-based node numbers.
            For XX = 1 To WalerNodes.Count - 1
                WalerRadial.Add(WalerNodes(XX - 1))
                WalerNodesEndPinned.Add(WalerNodesSupported(XX - 1))
                WalerRadialEndPinned.Add(WalerNodesRadial(XX - 1))
                WalerRadial.Add((WalerNodes(XX - 1) + WalerNodes(XX)) / 2.0#)
                WalerNodesEndPinned.Add(False)
                WalerRadialEndPinned.Add(False)
            Next
            WalerRadial.Add(WalerNodes(WalerNodes.Count - 1))
            WalerNodesEndPinned.Add(WalerNodesSupported(WalerNodes.Count - 1))
            WalerRadialEndPinned.Add(WalerNodesRadial(WalerNodes.Count - 1))

            Dim MY3Dana As New FEManalysis
            ' Nodes are numbered from 1 at y = 0. FixNode restrains the first two degrees of
            ' freedom and leaves the third free, giving a pin.
            For XX = 1 To WalerRadial.Count
                MY3Dana.AddNewNode(WalerRadial(XX - 1), 0, XX)
                If WalerNodesEndPinned(XX - 1) Then MY3Dana.FixNode(XX, True, True, False)
            Next

            ' Element XX joins nodes XX and XX+1 with the section's E and I. WalerRadialEndPinned
            ' is filled only with False here, so every element takes the Else branch.
            For XX = 1 To WalerRadial.Count - 1
                If WalerRadialEndPinned(XX - 1) = True Then
                    MY3Dana.AddNewElements(XX, XX, XX + 1, 1, Return_E(P3), Return_I(P3), True, False, False)
                Else
                    MY3Dana.AddNewElements(XX, XX, XX + 1, 1, Return_E(P3), Return_I(P3), False, False, False)
                End If
            Next

            'applica il carico sulle travi del waler per analisi Beam
            Dim I2 As Integer
            Dim XTeorIni As Double
            Dim SxIni As Double, SxFin As Double
            ' Each waler segment from l(XX) to l(XX+1) is loaded as a trapezoid from wi(XX) to
            ' wj(XX+1), with the sign reversed, at coordinates local to the element holding its
            ' start. Comparisons are rounded to 5 decimals.
            For XX = 0 To MyWaler.l.GetUpperBound(0) - 1
                I2 = WalerRadial.Count - 1
                For I = 1 To I2
                    ' The whole segment lies inside element I-1 and is applied there in one piece.
                    If Math.Round(MyWaler.l(XX), 5) >= Math.Round(WalerRadial(I - 1), 5) And Math.Round(MyWaler.l(XX + 1), 5) <= Math.Round(WalerRadial(I), 5) Then
                        MY3Dana.elementlist(I - 1).inputDistributedLoad(MyWaler.l(XX) - WalerRadial(I - 1), MyWaler.l(XX + 1) - WalerRadial(I - 1), -RES_MyN.wi(XX), -RES_MyN.wj(XX + 1))
                        'esegui il secondo assegnamento solo se:
                        '1- la prima traversa è stata trovata 
                        '2- la seconda traversa esiste e resta nella etichetta 
                        '   dello stage in esame
                        Exit For
                    ElseIf Math.Round(MyWaler.l(XX), 5) >= Math.Round(WalerRadial(I - 1), 5) And Math.Round(MyWaler.l(XX), 5) < Math.Round(WalerRadial(I), 5) And Math.Round(MyWaler.l(XX + 1), 5) > Math.Round(WalerRadial(I), 5) Then
                        XTeorIni = RES_MyN.wi(XX) + ((RES_MyN.wj(XX + 1) - RES_MyN.wi(XX)) * (WalerRadial(I) - MyWaler.l(XX)) / (MyWaler.l(XX + 1) - MyWaler.l(XX)))
                        MY3Dana.elementlist(I - 1).inputDistributedLoad(MyWaler.l(XX) - WalerRadial(I - 1), WalerRadial(I) - WalerRadial(I - 1), -RES_MyN.wi(XX), -XTeorIni)
                        Try
                            MY3Dana.elementlist(I).inputDistributedLoad(0, MyWaler.l(XX + 1) - WalerRadial(I), -XTeorIni, -RES_MyN.wj(XX + 1))
                        Catch ex As Exception
                            XX = XX
                        End Try
                        Exit For
                    End If
                Next
            Next
            ' Each station's QL goes to the first element whose closed span contains it. Exit For
            ' stops a load on a node shared by two elements from being applied twice; zero loads
            ' are skipped.
            For XX = 0 To MyWaler.l.GetUpperBound(0)
                I2 = WalerRadial.Count - 1
                For I = 1 To I2
                    'esegui il secondo assegnamento solo se:
                    '1- la prima traversa è stata trovata 
                    '2- la seconda traversa esiste e resta nella etichetta 
                    '   dello stage in esame
                    If MyWaler.l(XX) >= WalerRadial(I - 1) And MyWaler.l(XX) <= WalerRadial(I) Then
                        'assegna carico concentrato solo su appoggi, escludi base e punta
                        If RES_MyN.QL(XX) <> 0.0# Then
                            MY3Dana.elementlist(I - 1).inputPointLoad(MyWaler.l(XX) - WalerRadial(I - 1), -RES_MyN.QL(XX))
                        End If
                        Exit For
                    End If
                Next
            Next
            Dim ConvergedSolution As Boolean = MY3Dana.solve
            If ConvergedSolution = True Then
                Dim gg As Single
                ' ConvDX is the divisor for every displacement copied into RES_MyN.
                gg = P3.GeneralInfo.ConvDX

                Dim PR() As Double, XT As Double
                Dim I1 As Integer, S1 As String
                Dim ReacW(,) As Single
                Dim ReacWi(,) As Single
                ' A station strictly inside an element takes VI from GetNQMi and VJ from GetNQM,
                ' while MI and MJ both come from GetNQMi. Row 2 of the returned array is stored as
                ' shear and row 3 as moment.
                For XX = 0 To VWI.GetUpperBound(0)
                    I2 = WalerRadial.Count - 1
                    For I = 1 To I2
                        If MyWaler.l(XX) > WalerRadial(I - 1) And MyWaler.l(XX) < WalerRadial(I) Then
                            ReacWi = MY3Dana.elementlist(I - 1).GetNQMi(MyWaler.l(XX) - WalerRadial(I - 1))
                            RES_MyN.VI(XX) = ReacWi(2, 1)
                            ReacW = MY3Dana.elementlist(I - 1).GetNQM(MyWaler.l(XX) - WalerRadial(I - 1))
                            RES_MyN.VJ(XX) = ReacW(2, 1)
                            RES_MyN.MI(XX) = ReacWi(3, 1)
                            RES_MyN.MJ(XX) = ReacWi(3, 1)
                            RES_MyN.DYI(XX) = MY3Dana.elementlist(I - 1).GetU(MyWaler.l(XX) - WalerRadial(I - 1)) / gg
                            RES_MyN.DYJ(XX) = RES_MyN.DYI(XX)
                        Else
                            ' A station on an element's start node takes its J-side values at
                            ' 0.0001 into that element, so they belong to the span on its right.
                            If MyWaler.l(XX) = WalerRadial(I - 1) Then
                                ReacW = MY3Dana.elementlist(I - 1).GetNQM(0.0001)
                                RES_MyN.VJ(XX) = ReacW(2, 1)
                                RES_MyN.MJ(XX) = ReacW(3, 1)
                                RES_MyN.DYJ(XX) = MY3Dana.elementlist(I - 1).GetU(0.0001) / gg
                            End If
                            If MyWaler.l(XX) = WalerRadial(I) Then
                                ReacW = MY3Dana.elementlist(I - 1).GetNQM(0.9999 * (MyWaler.l(XX) - WalerRadial(I - 1)))
                                RES_MyN.VI(XX) = ReacW(2, 1)
                                RES_MyN.MI(XX) = ReacW(3, 1)
                                RES_MyN.DYI(XX) = MY3Dana.elementlist(I - 1).GetU(MyWaler.l(XX) - WalerRadial(I - 1)) / gg
                            End If
                        End If
                    Next
                Next
                If Me.Name = "B_4" Then XX = XX
                ReDim PR(AA)
                Dim RR(,) As Single
                RR = MY3Dana.ReturnReactions()

                If startindex < 0 Then
                    PR(I1) = 0.0#
                    I1 += 1
                End If
                I1 = 0
                ' NumWalerElem is only ever incremented when an index is negative, and both lines
                ' here reset it in those cases, so the loop below always runs from 0 to AA.
                If startindex < 0 Or endindex < 0 Then NumWalerElem = 0
                If startindex >= 0 And endindex < 0 Then NumWalerElem = 0
                ' PR receives one reaction per distinct support, taken from rows 2, 4, 6 and so on
                ' of column 1 of RR.
                For XX = 0 To AA - NumWalerElem
                    PR(I1) = RR(XX * 2 + 2, 1)
                    I1 += 1
                Next

                ' PassLoadToSupports receives the distinct-station vectors together with SIZEpalo
                ' and the grouping arrays, alongside the reactions made horizontal.
                Call AdjustReactionsToHorizontal(PR, P3.DesignSections, P3.WallPerimeters, P3.WaleSections)
                Call PassLoadToSupports(MyN, StruInd, StrutAnchor, AnchorLayer, SIZEpalo, LayerArray, AnchorLayerArray, StrutAnchorArray, P3.Struts3D, PR, P3.Anchors3D, P3, AddToExistingLoads)
            Else
                ' When the solve does not converge, RES_MyN's shear, moment and deflection fields
                ' are left untouched and no loads are passed to struts or anchors.
                MsgBox("Frame analysis not converged: the system is statically underdetermined.", MsgBoxStyle.Critical)
            End If
        End Sub


    End Class
End Module
End Namespace
