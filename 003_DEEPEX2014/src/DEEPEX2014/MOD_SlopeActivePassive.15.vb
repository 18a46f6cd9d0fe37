' Works out how much less active earth pressure acts on each wall node when the excavation is
' treated as 3D instead of plane-strain 2D, and adds irregular-ground surcharge to the
' driving-side soil springs. DetermineArchingRatios runs the active thrust analysis on two copies
' of this calculator, one 2D and one 3D, and reuses the stage's own result for whichever mode it
' already holds. It then passes both to CalculateArchingRatios2D3D. That method rebuilds springs
' on scratch WallResults, sets up pressures for each mode and divides 3D spring force by 2D spring
' force node by node into RATI and RATJ, which are clamped to 0.5–1.
' AdjustSoilSpringsFor3DpressRat later multiplies those ratios into Sa and R.
' CheckSlopeActive_VerticalStressKaApproach adds surcharge from the vertical and horizontal stress
' distributions using the Ko, Ka/Ko or Ka method.
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Class ActivePassivePressureCalculator


        '/////////////////////////////////////////////////////////////////////////////////////////////
        ' DETERMINE SOIL SPRING RATIOS FOR 2D AND 3D ANALYSIS OF DEEP EXCAVATION PRESSURE
        '/////////////////////////////////////////////////////////////////////////////////////////////

        Public Sub DetermineArchingRatios(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByVal CurrentSTPerformedB As Boolean, ByRef R2D As Ratios2D3Darching, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)

            ' Node index at the active wall top elevation; the active pressure search in both
            ' scratch runs uses it as the starting node.
            Dim iTOP As Integer = Find_iAtEL(MyW, ST.WallTopActive)

            ' Two separate calculators, each seeded with this one's settings by CopyTo, so setting
            ' Is3D and Width3D on one cannot change the other's run.
            Dim actCFS2D As New ActivePassivePressureCalculator(DS.ProjectInfo)
            Dim actCFS3D As New ActivePassivePressureCalculator(DS.ProjectInfo)

            Me.CopyTo(actCFS2D)
            Me.CopyTo(actCFS3D)

            Dim DO3D As Boolean = True
            Dim DO2D As Boolean = True

            ' When the stage has already been performed and its active calculator is calculated,
            ' that result stands in for its own mode: a 2D result skips the 2D run and a 3D result
            ' skips the 3D run. At most one of the two runs is skipped.
            If CurrentSTPerformedB = True Then

                If ST.ActiveCFS.IsCalculated = True Then

                    If ST.ActiveCFS.Is3D = False Then DO2D = False
                    If ST.ActiveCFS.Is3D = True Then DO3D = False

                End If

            End If

            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' DETERMINE 2D ACTIVE PRESSURES
            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////

            If DO2D = True Then

                actCFS2D.Is3D = False
                ' Tension cracks are passed as True, earthquake use comes from ST.EQ_Use and the
                ' boring is looked up by DS.BoringIndex, whatever OptAllowTensionCrack, OptUseEQK
                ' and MyB hold.
                actCFS2D.AnalyzeWallThrustsActive(MyN, MyW, DR_SIDE, ST, DS, P3.Borings(DS.BoringIndex), MySoils, TXT_Up, MyFRM, True, OptRefreshForm, ST.EQ_Use, False, MyScratch, OptRecordScratch, P3, Windex)

            End If

            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' DETERMINE LATERAL SOIL PRESSURES W/ 3D FACTOR APPLIED 
            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////

            If DO3D = True Then

                actCFS3D.Is3D = True
                ' Only shape type 1 takes the excavation length as the 3D width; other shapes keep
                ' the width copied from this calculator.
                If DS.ShapeType = 1 Then actCFS3D.Width3D = DS.ExcavationLength

                actCFS3D.AnalyzeWallThrustsActive(MyN, MyW, DR_SIDE, ST, DS, P3.Borings(DS.BoringIndex), MySoils, TXT_Up, MyFRM, True, OptRefreshForm, ST.EQ_Use, False, MyScratch, OptRecordScratch, P3, Windex)

            End If

            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' DETERMINE RATIO OF 3D/2D ACTIVE PRESSURE 
            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////

            If DO2D = True And DO3D = False Then CalculateArchingRatios2D3D(actCFS2D, ST.ActiveCFS, DR_SIDE, ST, MyW, MyN, iTOP, DS, R2D.RATI, R2D.RATJ, R2D.EL)
            ' Whichever mode was skipped is taken from ST.ActiveCFS, so exactly one of these three
            ' calls runs.
            If DO2D = False And DO3D = True Then CalculateArchingRatios2D3D(ST.ActiveCFS, actCFS3D, DR_SIDE, ST, MyW, MyN, iTOP, DS, R2D.RATI, R2D.RATJ, R2D.EL)
            If DO2D = True And DO3D = True Then CalculateArchingRatios2D3D(actCFS2D, actCFS3D, DR_SIDE, ST, MyW, MyN, iTOP, DS, R2D.RATI, R2D.RATJ, R2D.EL)

            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' INDICATE CALCULATION IS COMPLETE
            '///////////////////////////////////////////////////////////////////////////////////////////////////////////////

            IsCalculated = True

        End Sub

        ''' <summary>
        ''' Builds the 3D/2D ratios on the driving side. Any exception is discarded, so the arrays
        ''' keep what was written before the failure, which is all 1s once the reset has run.
        ''' </summary>
        Private Sub CalculateArchingRatios2D3D(ByRef actCFS2D As ActivePassivePressureCalculator, ByRef actCFS3D As ActivePassivePressureCalculator, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyW As WallResults, ByRef MyN As Integer, ByRef iTOP As Integer, ByRef DS As DesignSection, ByRef RATI() As Double, ByRef RATJ() As Double, ByRef RATEL() As Double)


            Dim W2D As New WallResults
            Dim W3D As New WallResults

            Try

                ' Every node starts at ratio 1 (no reduction) and RATEL records the elevations the
                ' ratios belong to.
                ResetRAT2D3D(MyW, RATI, RATJ, RATEL)

                ' SAVE TO A CALC STAGE FOR STORAGE --------------------------------------------------------------------------------
                CopyWallELandSpringsToStage(MyW, W2D, MyN, 0, DS)

                ' SET UP 2D ACTIVE PRESSURES W/O ARCHING 
                actCFS2D.SetUpLateralSoilPressuresActive(0, W2D, DR_SIDE, ST)
                ' Both calculators write to stage 0 of their own scratch WallResults, so the two
                ' sets of spring forces can be compared index by index.
                actCFS2D.AdjustPressuresOnWallActiveSearch(0, W2D, iTOP, DR_SIDE, True, ST, DS)

                ' SAVE TO A CALC STAGE FOR STORAGE --------------------------------------------------------------------------------
                CopyWallELandSpringsToStage(MyW, W3D, MyN, 0, DS)

                ' SET UP 3D ACTIVE PRESSURES W/ ARCHING 
                actCFS3D.SetUpLateralSoilPressuresActive(0, W3D, DR_SIDE, ST)
                actCFS3D.AdjustPressuresOnWallActiveSearch(0, W3D, iTOP, DR_SIDE, True, ST, DS)

                ' DETERMINE THE 3D/2D RATIO BY SOIL SPRING USING FORCE RATIOS
                SetRat2D3D_Ka(W2D, W3D, 0, 0, DR_SIDE, RATI, RATJ)

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Copies elevations, left and right vertical stresses, and each spring's active flag, Fr
        ''' and c from stage MyN1 of W1 into stage MyN2 of W2 for every node. This gives a fresh
        ''' wall with the same geometry and spring state on which pressures can be set up again.
        ''' </summary>
        Private Sub CopyWallELandSpringsToStage(ByRef W1 As WallResults, ByRef W2 As WallResults, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef DS As DesignSection)

            Dim N3 As Integer = W1.RES.EL.GetUpperBound(0)
            W2.RedimWallResults(MyN2, N3)

            ' EL is resized to Nd+1 entries so the loop below can fill indices 0..Nd.
            ReDim W2.RES.EL(W2.Nd)

            For i As Integer = 0 To W2.Nd

                W2.RES.EL(i) = W1.RES.EL(i)

                W2.SvL(i, MyN2) = W1.SvL(i, MyN1)
                W2.SvR(i, MyN2) = W1.SvR(i, MyN1)

                W2.SpLI(i).IsActive(MyN2) = W1.SpLI(i).IsActive(MyN1)
                W2.SpLJ(i).IsActive(MyN2) = W1.SpLJ(i).IsActive(MyN1)
                W2.SpRI(i).IsActive(MyN2) = W1.SpRI(i).IsActive(MyN1)
                W2.SpRJ(i).IsActive(MyN2) = W1.SpRJ(i).IsActive(MyN1)

                W2.SpLI(i).Fr(MyN2) = W1.SpLI(i).Fr(MyN1)
                W2.SpLJ(i).Fr(MyN2) = W1.SpLJ(i).Fr(MyN1)
                W2.SpRI(i).Fr(MyN2) = W1.SpRI(i).Fr(MyN1)
                W2.SpRJ(i).Fr(MyN2) = W1.SpRJ(i).Fr(MyN1)

                W2.SpLI(i).c(MyN2) = W1.SpLI(i).c(MyN1)
                W2.SpLJ(i).c(MyN2) = W1.SpLJ(i).c(MyN1)
                W2.SpRI(i).c(MyN2) = W1.SpRI(i).c(MyN1)
                W2.SpRJ(i).c(MyN2) = W1.SpRJ(i).c(MyN1)

            Next

        End Sub

        ' SECTION OF CODE USED TO CALCULATE THE 3D/2D PRESSURE RATIO TO ADJUST THE LATERAL SOIL PRESSURE
        ' THE RATIO CALCULATED IS THE RATIOS OF FORCE WHERE THE SPRING IS FULLY MOBILIZED
        Public Sub ResetRAT2D3D(ByRef MyW As WallResults, ByRef RATI() As Double, ByRef RATJ() As Double, ByRef RATEL() As Double)

            ' The ratio arrays are sized to the wall's elevation count; ReDim discards any earlier
            ' contents.
            Dim n3 As Integer = MyW.RES.EL.GetUpperBound(0)

            ReDim RATI(n3)
            ReDim RATJ(n3)
            ReDim RATEL(n3)

            For i As Integer = 0 To n3
                RATEL(i) = MyW.RES.EL(i)
                RATI(i) = 1
                RATJ(i) = 1
            Next

        End Sub

        ''' <summary>
        ''' Fills RATI and RATJ from the I-end and J-end springs on the driving side: left springs
        ''' when MySide &lt;= 0, right springs otherwise.
        ''' </summary>
        Private Sub SetRat2D3D_Ka(ByRef MyW2D As WallResults, ByRef MyW3D As WallResults, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef MySide As Integer, ByRef RATI() As Double, ByRef RATJ() As Double)

            ' Floor on the reduction: the 3D pressure is never taken below half of the 2D value.
            Dim RATIO_MIN As Double = 0.5

            If MySide <= 0 Then

                For i As Integer = 0 To MyW3D.RES.EL.GetUpperBound(0)
                    RATI(i) = SetRat2D3DspringsInitialKa(MyW2D.SpLI(i), MyW3D.SpLI(i), MyN1, MyN2)
                    RATJ(i) = SetRat2D3DspringsInitialKa(MyW2D.SpLJ(i), MyW3D.SpLJ(i), MyN1, MyN2)
                Next
            Else
                For i As Integer = 0 To MyW3D.RES.EL.GetUpperBound(0)
                    RATI(i) = SetRat2D3DspringsInitialKa(MyW2D.SpRI(i), MyW3D.SpRI(i), MyN1, MyN2)
                    RATJ(i) = SetRat2D3DspringsInitialKa(MyW2D.SpRJ(i), MyW3D.SpRJ(i), MyN1, MyN2)
                Next
            End If

            ' Nodes above the first positive J ratio have no usable 2D force. Example: with RATJ =
            ' {-1, -1, 0.8, …}, the index is 2, RATI(0..2) become 1, RATJ(0..1) become 1 and
            ' RATJ(2) stays 0.8. An index of 0 leaves everything unchanged.
            Dim Index1stPos As Integer = Find1stPositive(RATJ)

            If Index1stPos > 0 Then

                For i As Integer = 0 To Index1stPos
                    RATI(i) = 1
                Next

                For i As Integer = 0 To Index1stPos - 1
                    RATJ(i) = 1
                Next

            End If

            ' Clamps every ratio into 0.5–1, for example 0.3 becomes 0.5 and 1.2 becomes 1. A -1
            ' left lower down by a non-positive 2D force also becomes 0.5.
            For i As Integer = 0 To RATI.GetUpperBound(0)
                RATI(i) = Math.Max(RATI(i), RATIO_MIN)
                RATJ(i) = Math.Max(RATJ(i), RATIO_MIN)

                RATI(i) = Math.Min(RATI(i), 1)
                RATJ(i) = Math.Min(RATJ(i), 1)
            Next

        End Sub

        'CALCULATES THE INITIAL RATIO OF 3D FORCE VS 2D FORCE ASSUMING THE SOIL SPRING IS 100% MOBILIZED
        Private Function SetRat2D3DspringsInitialKa(ByRef SP2D As SoilSpring, ByRef SP3D As SoilSpring, ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Double

            ' -1 marks a node whose 2D spring force is not positive, so no ratio can be formed.
            SetRat2D3DspringsInitialKa = -1

            If SP2D.Sa(MyN1) > 0 Then
                ' Example: a 3D Sa of 6 over a 2D Sa of 10 gives 0.6. A negative 3D force is
                ' raised to 0.
                Dim MyRAT As Double = SP3D.Sa(MyN2) / SP2D.Sa(MyN1)
                MyRAT = Math.Max(MyRAT, 0)
                Return MyRAT
            End If

        End Function

        Private Function Find1stPositive(ByRef R1() As Double) As Integer

            ' 0 is returned both when element 0 is the first positive one and when none is
            ' positive; the caller treats both as "no top reset".
            Find1stPositive = 0
            For i As Integer = 0 To R1.GetUpperBound(0)

                If R1(i) > 0 Then

                    Return i

                End If

            Next

        End Function

        Public Sub AdjustSoilSpringsFor3DpressRat(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef R2D As Ratios2D3Darching, ByRef MySide As Integer)

            If MySide <= 0 Then

                For i As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                    MyW.SpLI(i).Sa(MyN) *= R2D.RATI(i)
                    MyW.SpLJ(i).Sa(MyN) *= R2D.RATJ(i)
                    MyW.SpLI(i).R(MyN) *= R2D.RATI(i)
                    MyW.SpLJ(i).R(MyN) *= R2D.RATJ(i)
                Next

            Else

                For i As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                    MyW.SpRI(i).Sa(MyN) *= R2D.RATI(i)
                    MyW.SpRJ(i).Sa(MyN) *= R2D.RATJ(i)
                    MyW.SpRI(i).R(MyN) *= R2D.RATI(i)
                    MyW.SpRJ(i).R(MyN) *= R2D.RATJ(i)
                Next

            End If

        End Sub

        Public Sub CheckSlopeActive_VerticalStressKaApproach(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef MyW As WallResults, ByRef GWT As GroundWaterStageData, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

            Dim SVpress() As Double
            Dim SHpress() As Double

            Dim iTOP As Integer

            ' Wedge angle converted from degrees to radians, for example 30° gives about 0.5236.
            Dim theta As Double = MyST.WedgeSettings.THETA * Math.PI / 180

            AddVerticalStressesIrregularGround_DISTR(MyW, MyST, MyN, DR_Side, SVpress, SHpress, theta, DS, MyB, MySoils, tempUserCode, GWT, SoilCase1, MyWi, P3)

            ' Only nodes 0..iTOP receive surcharge, and SHpress is indexed over the same range as
            ' SVpress.
            iTOP = SVpress.GetUpperBound(0)

            ' -1 adds to the left springs and 1 to the right; any other side value leaves the
            ' springs unchanged.
            Select Case DR_Side

                Case -1

                    ' Method 1 uses Ko, method 8 uses the Ka/Ko routine, which also receives the
                    ' stage, and every other method uses Ka.
                    If MyST.Drive_PressureMethod = 1 Then

                        '   Ko METHOD
                        For i As Integer = 0 To iTOP
                            MyW.SpLI(i).Sa(MyN) += SurchargeOnSpringFromKoSV(MyW.SpLI(i), MyN, SVpress(i), MyWi)
                            MyW.SpLJ(i).Sa(MyN) += SurchargeOnSpringFromKoSV(MyW.SpLJ(i), MyN, SHpress(i), MyWi)
                        Next

                    ElseIf MyST.Drive_PressureMethod = 8 Then


                        For i As Integer = 0 To iTOP
                            MyW.SpLI(i).Sa(MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpLI(i), MyN, SVpress(i), MyWi, MyST)
                            MyW.SpLJ(i).Sa(MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpLJ(i), MyN, SHpress(i), MyWi, MyST)
                        Next

                    Else

                        ' Ka METHOD
                        For i As Integer = 0 To iTOP
                            MyW.SpLI(i).Sa(MyN) += SurchargeOnSpringFromKaSV(MyW.SpLI(i), MyN, SVpress(i), MyWi)
                            MyW.SpLJ(i).Sa(MyN) += SurchargeOnSpringFromKaSV(MyW.SpLJ(i), MyN, SHpress(i), MyWi)
                        Next
                    End If

                Case 1

                    ' Same method selection as the left side, applied to the right-side springs.
                    If MyST.Drive_PressureMethod = 1 Then

                        '   Ko METHOD
                        For i As Integer = 0 To iTOP
                            MyW.SpRI(i).Sa(MyN) += SurchargeOnSpringFromKoSV(MyW.SpRI(i), MyN, SVpress(i), MyWi)
                            MyW.SpRJ(i).Sa(MyN) += SurchargeOnSpringFromKoSV(MyW.SpRJ(i), MyN, SHpress(i), MyWi)
                        Next

                    ElseIf MyST.Drive_PressureMethod = 8 Then

                        For i As Integer = 0 To iTOP
                            MyW.SpRI(i).Sa(MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpRI(i), MyN, SVpress(i), MyWi, MyST)
                            MyW.SpRJ(i).Sa(MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpRJ(i), MyN, SHpress(i), MyWi, MyST)
                        Next

                    Else
                        ' Ka METHOD
                        For i As Integer = 0 To iTOP
                            MyW.SpRI(i).Sa(MyN) += SurchargeOnSpringFromKaSV(MyW.SpRI(i), MyN, SVpress(i), MyWi)
                            MyW.SpRJ(i).Sa(MyN) += SurchargeOnSpringFromKaSV(MyW.SpRJ(i), MyN, SHpress(i), MyWi)
                        Next

                    End If

            End Select

        End Sub


    End Class


End Module
End Namespace
