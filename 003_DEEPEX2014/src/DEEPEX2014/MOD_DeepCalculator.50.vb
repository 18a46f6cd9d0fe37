' Post-processes results of a staged wall analysis. One routine settles each support's per-stage
' reaction Fx from its start-wall and end-wall reactions plus thermal load, and another averages
' reaction totals among supports flagged to share load. A function sums the moments of distributed
' and nodal loads between two wall nodes onto a starting moment. The two reaction routines change
' the Support list and the FXTOTAL array in place. RedistributeSharedReactions matches N_SP and
' FXTOTAL entry by entry through the same index.
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallPile
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SteelPiles
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_INTERACTION_DIAGRAMS


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' This function adds reaction factors at final stage in order to form a more coherent reaction envelope and also sum total 
    ''' </summary>
    Public Sub Place_SupportReactions_FINAL(ByRef MySP As List(Of Support), nST As Integer)
        Dim iSp As Integer
        Dim iST As Integer
        If MySP.Count = 0 Then Exit Sub
        Try
            ' Stages run from 0 to nST inclusive, so every per-stage array of each support needs
            ' at least nST + 1 entries.
            For iST = 0 To nST
                For iSp = 0 To MySP.Count - 1
                    If MySP(iSp).IsActive(iST) Then
                        If MySP(iSp).WallIndex >= 0 Then
                            ' Fx starts from the reaction at the support's own start wall; the
                            ' steps below may add thermal load or combine it with the end-wall
                            ' reaction FxEND.
                            MySP(iSp).Fx(iST) = MySP(iSp).FxST(iST)
                            If MySP(iSp).Angle > -90 And MySP(iSp).Angle < 90 Then
                                MySP(iSp).Fx(iST) = MySP(iSp).FxST(iST)
                            End If
                            If MySP(iSp).Angle < -90 Or MySP(iSp).Angle > 90 Then
                                MySP(iSp).Fx(iST) = MySP(iSp).FxST(iST)
                            End If
                            ' Spring dampers get their thermal load added before the end-wall
                            ' combination, while horizontal compressors get it only after it.
                            If MySP(iSp).Type = Support.SupportTypeEnum.SpringDamper Then MySP(iSp).Fx(iST) += MySP(iSp).Pthermal(iST) 'temperature load
                            If MySP(iSp).Type = Support.SupportTypeEnum.Horzontal_Compressor Or MySP(iSp).Type = Support.SupportTypeEnum.Struty Then
                                If MySP(iSp).WallIndexEnd < 0 And MySP(iSp).Angle = 0 Then
                                End If
                            End If
                            If MySP(iSp).WallIndexEnd >= MySP(iSp).WallIndex Then
                                If MySP(iSp).Type <> Support.SupportTypeEnum.Tieback Then
                                    ' End-wall reactions act with opposite sign, so most cases
                                    ' compare against -FxEND. For example, Fx = -10 and FxEND = 5
                                    ' gives Min(-10, -5) = -10, and Fx = 0 with FxEND = 8 gives
                                    ' -8. When Fx is negative and FxEND is also negative or zero,
                                    ' the branches take Min(Fx, FxEND). A positive Fx falls to the
                                    ' last branch, so Fx = 5 with FxEND = 2 keeps Max(5, -2) = 5.
                                    If MySP(iSp).Fx(iST) < 0 And -MySP(iSp).FxEND(iST) < 0 Then
                                        MySP(iSp).Fx(iST) = Math.Min(MySP(iSp).Fx(iST), -MySP(iSp).FxEND(iST))
                                    ElseIf MySP(iSp).Fx(iST) = 0 And MySP(iSp).FxEND(iST) > 0 Then
                                        MySP(iSp).Fx(iST) = Math.Min(MySP(iSp).Fx(iST), -MySP(iSp).FxEND(iST))

                                    ElseIf MySP(iSp).Fx(iST) = 0 And MySP(iSp).FxEND(iST) < 0 Then
                                        MySP(iSp).Fx(iST) = Math.Min(MySP(iSp).Fx(iST), MySP(iSp).FxEND(iST))
                                    ElseIf MySP(iSp).Fx(iST) < 0 And MySP(iSp).FxEND(iST) < 0 Then
                                        MySP(iSp).Fx(iST) = Math.Min(MySP(iSp).Fx(iST), MySP(iSp).FxEND(iST))
                                    ElseIf MySP(iSp).Fx(iST) < 0 And MySP(iSp).FxEND(iST) = 0 Then
                                        MySP(iSp).Fx(iST) = Math.Min(MySP(iSp).Fx(iST), MySP(iSp).FxEND(iST))
                                    Else
                                        MySP(iSp).Fx(iST) = Math.Max(MySP(iSp).Fx(iST), -MySP(iSp).FxEND(iST))

                                    End If
                                    If MySP(iSp).Type = Support.SupportTypeEnum.Horzontal_Compressor Then
                                        MySP(iSp).Fx(iST) += MySP(iSp).Pthermal(iST)
                                    End If

                                Else
                                    If MySP(iSp).Type = Support.SupportTypeEnum.Tieback Then
                                        ' For tiebacks the start reaction is flipped in sign and
                                        ' the larger of it and FxEND is kept, so Fx = 4 with FxEND
                                        ' = 6 gives 6.
                                        MySP(iSp).Fx(iST) = Math.Max(-MySP(iSp).Fx(iST), MySP(iSp).FxEND(iST))
                                    Else
                                        MySP(iSp).Fx(iST) = Math.Max(MySP(iSp).Fx(iST), MySP(iSp).FxEND(iST))
                                    End If

                                End If

                            End If
                        ElseIf MySP(iSp).WallIndex = 1 And MySP(iSp).WallIndexEnd < 0 Then
                            ' At an angle of exactly 90 or -90 degrees neither angle test below
                            ' matches, so the negated start reaction stays. Any other angle
                            ' replaces it with FxST.
                            MySP(iSp).Fx(iST) = -MySP(iSp).FxST(iST)
                            If MySP(iSp).Angle > -90 And MySP(iSp).Angle < 90 Then
                                MySP(iSp).Fx(iST) = MySP(iSp).FxST(iST)
                            End If
                            If MySP(iSp).Angle < -90 Or MySP(iSp).Angle > 90 Then
                                MySP(iSp).Fx(iST) = MySP(iSp).FxST(iST)
                            End If
                            If MySP(iSp).WallIndexEnd = 0 Then
                                MySP(iSp).Fx(iST) = Math.Abs(Math.Max(MySP(iSp).Fx(iST), -MySP(iSp).FxEND(iST)))
                            End If
                            If MySP(iSp).Type = Support.SupportTypeEnum.Horzontal_Compressor Or MySP(iSp).Type = Support.SupportTypeEnum.Struty Then
                                If MySP(iSp).WallIndexEnd < 0 And MySP(iSp).Angle = 0 Then
                                End If
                            End If
                            If MySP(iSp).Type = Support.SupportTypeEnum.SpringDamper Then MySP(iSp).Fx(iST) += MySP(iSp).Pthermal(iST) 'temperature load
                        End If
                    Else
                        ' Inactive stages have all three reaction arrays zeroed, so a support
                        ' carries no load in a stage where it is not present.
                        MySP(iSp).Fx(iST) = 0
                        MySP(iSp).FxST(iST) = 0
                        MySP(iSp).FxEND(iST) = 0

                    End If
                Next
            Next
            Return
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Average out the reaction load for shared supports with EN1997 equal support) at all stages , We receive and return FXtotal defined as reaction total
    ''' </summary>
    Public Sub RedistributeSharedReactions(ByRef N_SP() As Integer, ByRef MySP As List(Of Support), ByRef FXTOTAL() As Double)
        ' N_SP holds one support index per line, with a negative value meaning the line has no
        ' support. FXTOTAL is read and written at the same positions.
        Dim LastIndex As Integer = N_SP.GetUpperBound(0)
        If LastIndex = 0 Then Exit Sub
        Dim NoShare As Boolean = True
        Dim N_Fx() As Double
        Dim counter(), index As Integer
        Dim i As Integer
        Dim iSP, i0 As Integer
        ' The routine returns at once unless at least one line's support is flagged to share load.
        For i = 0 To LastIndex
            If N_SP(i) >= 0 Then
                If MySP(N_SP(i)).ShareReactionload Then NoShare = False
            End If
        Next
        If NoShare = True Then Exit Sub
        'get a list with the total lines without the duplicate (shared load supports)
        Dim AllSupports As List(Of Integer)
        AllSupports = New List(Of Integer)
        Mod_Math.Array_Copy(FXTOTAL, N_Fx, -1.0#)
        ' Each counter starts at 1 for the line's own value. N_Fx collects that value plus any
        ' partner totals added below.
        ReDim counter(LastIndex)

        For i = 0 To LastIndex
            AllSupports.Add(N_SP(i))
            counter(i) = 1
        Next
        For iSP = 0 To LastIndex
            i0 = N_SP(iSP)
            If i0 < 0 Then Continue For
            ' This branch handles a support that points to a different partner. It adds the
            ' FXTOTAL of the first other line in the list that holds the partner.
            If MySP(i0).ShareReactionload = True And MySP(i0).SharedSupportIndex >= 0 And MySP(i0).SharedSupportIndex <> i0 Then
                If AllSupports.Contains(MySP(i0).SharedSupportIndex) Then
                    For iSP2 As Integer = 0 To AllSupports.Count - 1
                        If AllSupports.Item(iSP2) = MySP(i0).SharedSupportIndex And iSP2 <> iSP Then
                            index = iSP2
                            Exit For
                        End If
                    Next
                    counter(iSP) += 1
                    N_Fx(iSP) += FXTOTAL(index)
                End If
            Else
                ' This branch handles a support that does not point elsewhere. It adds the totals
                ' of every other line whose support names this one as its shared partner.
                For iSP2 As Integer = 0 To LastIndex
                    If iSP2 <> iSP And N_SP(iSP2) >= 0 Then
                        If MySP(N_SP(iSP2)).ShareReactionload = True And MySP(N_SP(iSP2)).SharedSupportIndex = i0 And MySP(N_SP(iSP2)).SharedSupportIndex >= 0 Then
                            counter(iSP) += 1
                            N_Fx(iSP) += FXTOTAL(iSP2)
                        End If
                    End If
                Next
            End If

        Next
        ''place the correct values by checking the multiple reacion numbers for shared load supports
        For i = 0 To LastIndex
            If counter(i) > 1 Then FXTOTAL(i) = N_Fx(i) / counter(i)
        Next
    End Sub

    ''' <summary>
    ''' Returns the total moment M0 cause by the existing loads at the point (i0) above (or below) the Support (iSP) 
    ''' </summary>
    ''' <param name="iSP">The Index of the Support</param>
    ''' <param name="i0">The index of the point where we require the Moment</param>
    ''' <param name="MyW">WallResults object </param>
    ''' <param name="Mtop">first guess</param>
    Public Function Mtop_about_i_WallResults(ByVal iSP As Integer, ByVal i0 As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal Mtop As Double, ByVal DR_Side As Integer, ByRef MyWi As WallInstance, ByRef MyN As Integer) As Double
        Dim i, nel As Integer
        Dim dM As Double
        Dim Ma As Double = -1
        nel = MyW.RES.EL.GetUpperBound(0)
        Dim EPS, BETA, dQ As Double
        ' The result starts at Mtop and gains one term per element from i0 to iSP - 1. If i0 >=
        ' iSP, Mtop is returned unchanged.
        Mtop_about_i_WallResults = Mtop
        If MyWi.WallIsInclined = True Then
            ' On an inclined wall every elevation difference is multiplied by the reciprocal of
            ' ReturnWallInclinedCosSine before it is used as a length.
            Dim cosa As Double = 1.0# / ReturnWallInclinedCosSine(MyWi)
            For i = i0 To iSP - 1
                EPS = (MyW.RES.EL(i) - MyW.RES.EL(iSP)) * cosa
                BETA = (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * cosa
                ' Each element carries a trapezoidal load: WJ(i) at node i and WI(i+1) at node
                ' i+1. It splits into a rectangle acting at BETA/2 from node i and a triangle
                ' acting at 2·BETA/3 from node i, with lever arms taken about EL(iSP). For
                ' example, EL(i) = 10, EL(i+1) = 8, EL(iSP) = 6, WJ = 5 and WI = 9 give EPS = 4
                ' and BETA = 2. That yields 2·5·3 = 30 plus 0.5·4·2·(8/3) ≈ 10.67, about 40.67 in
                ' total.
                dM = BETA * MyW.WJ(i, MyN) * (EPS - BETA / 2.0#) + 0.5 * (MyW.WI(i + 1, MyN) - MyW.WJ(i, MyN)) * BETA * (EPS - 2.0# * BETA / 3.0#)
                Mtop_about_i_WallResults += dM
                ' QL(i) is a concentrated load at node i, taken with the full lever arm EPS.
                Mtop_about_i_WallResults += MyW.QL(i, MyN) * EPS
            Next
        Else
            For i = i0 To iSP - 1
                EPS = MyW.RES.EL(i) - MyW.RES.EL(iSP)
                BETA = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                ' This is the same trapezoid moment as the inclined case, but on raw elevation
                ' differences. The EL, WJ, WI and QL arrays must reach index iSP.
                dM = BETA * MyW.WJ(i, MyN) * (EPS - BETA / 2.0#) + 0.5 * (MyW.WI(i + 1, MyN) - MyW.WJ(i, MyN)) * BETA * (EPS - 2.0# * BETA / 3.0#)
                Mtop_about_i_WallResults += dM
                Mtop_about_i_WallResults += MyW.QL(i, MyN) * EPS
            Next
        End If
    End Function

End Module
End Namespace
