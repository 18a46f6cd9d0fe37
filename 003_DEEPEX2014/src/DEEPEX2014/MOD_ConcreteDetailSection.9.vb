' Computes capacity and design-code factors for a detailed concrete section: it reads allowable
' axial force and moment off the interaction envelope along a load direction, matches reinforcing
' bars with a neighbouring section, and returns strength-reduction and stress-block factors for
' several codes. AS3600_2018_AdjustForPHI derives a Kuo for each envelope point and passes it to
' AS3600_2018_PHI, then scales Nenv and Menv in place. On the prestress side, calculateLosesLFRD
' calls LRFD_Ec and CalculatePrestressLossesLRFDaxial to set each strand's Pe_f and ep_f, which
' ACI_ReturnMaxCompression and prestress_strain_Concrete_calc later read. Bar matching runs in
' order: ReturnBarsAreConnectedToNextSection builds flags and indices, SetConnectioBars stores
' them, and ResetRebarConnections clears them.
Imports correlationControl
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Partial Class ConcreteDetailedSection

        ''' <summary>
        ''' Casts a ray at the angle of the (M, P) load vector and intersects it with the envelope,
        ''' giving the allowable pair in that direction. A missed intersection or any exception sets
        ''' the positive pair to zero. The negative pair is computed only when requested and the
        ''' first intersection succeeded; otherwise PallowN and MallowN keep the values the caller
        ''' passed in.
        ''' </summary>
        Public Sub DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(ByRef PallowP As Double, ByRef MallowP As Double, ByRef PallowN As Double, ByRef MallowN As Double, ByRef M As Double, ByRef P As Double, ByRef GetNegativeValuesAlso As Boolean)

            Dim bOK As Boolean
            Dim angleOfLoadFromX As Double
            Dim Mu As Double
            Dim Pu As Double
            Dim locE() As Double
            Dim locP() As Double
            Try
                ' The intersection works on fresh local copies, so element writes into its array
                ' arguments never reach Menv or Nenv. If Menv is Nothing, GetUpperBound throws and
                ' the Catch sets the positive pair to zero.
                Dim Ubound As Integer = Menv.GetUpperBound(0)
                ReDim locE(Ubound)
                ReDim locP(Ubound)

                For i As Integer = 0 To Ubound
                    locE(i) = Menv(i)
                    locP(i) = Nenv(i)
                Next

                'find angles
                Dim dX As Double
                Dim dY As Double
                dY = 0
                dX = 0
                angleOfLoadFromX = FindAnglefromX(M, P, dX, dY)


                bOK = Path_Vector_Intesect(locE, locP, Mu, Pu, angleOfLoadFromX, 0, 0)
                If bOK Then
                    MallowP = Mu
                    PallowP = Pu
                Else
                    PallowP = 0
                    MallowP = 0
                End If

            Catch ex As Exception
                PallowP = 0
                MallowP = 0

            End Try

            If GetNegativeValuesAlso And bOK Then

                ' Adding pi reverses the ray, so the opposite side of the envelope is read. For
                ' example, a load at 30 degrees is also checked at 210 degrees.
                angleOfLoadFromX = angleOfLoadFromX + Math.PI
                Try
                    bOK = Path_Vector_Intesect(locE, locP, Mu, Pu, angleOfLoadFromX, 0, 0)
                    If bOK Then
                        MallowN = Mu
                        PallowN = Pu
                    Else
                        PallowN = 0
                        MallowN = 0
                    End If

                Catch ex As Exception
                    PallowN = 0
                    MallowN = 0

                End Try

            End If


        End Sub


        Public Sub GenerateStressDistributionToCorrelationValuePicker(ByRef C As CorrelationValuePicker)

            Dim Pstress() As Double
            Dim Mstress() As Double

            Dim I As Integer = MyPoly.slicedPolygons.Count - 1

            ReDim Preserve Pstress(I - 1)
            ReDim Preserve Mstress(I - 1)

        End Sub


        ''' <summary>
        ''' For each bar of this section, scans D's bars for one at the same X and Y (rounded to 3
        ''' decimals) with equal RB.D. B(i) becomes True and Bindex(i) holds the match's index in D.
        ''' Because the inner loop never exits early, the last matching bar wins. Unmatched bars
        ''' keep False and -1. Errors are skipped rather than raised.
        ''' </summary>
        Public Sub ReturnBarsAreConnectedToNextSection(ByRef D As ConcreteDetailedSection, ByRef B() As Boolean, ByRef Bindex() As Integer)

            On Error Resume Next

            B = Nothing
            Bindex = Nothing

            ReDim B(MyRB.GetUpperBound(0))
            ReDim Bindex(MyRB.GetUpperBound(0))

            For i As Integer = 0 To MyRB.GetUpperBound(0)
                Bindex(i) = -1
                For II As Integer = 0 To D.MyRB.GetUpperBound(0)
                    ' Rounding gives a position tolerance, e.g. 1.2344 and 1.2341 both become
                    ' 1.234 and match, while 1.2346 becomes 1.235 and does not.
                    If Math.Round((MyRB(i).X), 3) = Math.Round((D.MyRB(II).X), 3) And _
                       Math.Round(MyRB(i).Y, 3) = Math.Round(D.MyRB(II).Y, 3) Then
                        If MyRB(i).RB.D = D.MyRB(II).RB.D Then
                            B(i) = True
                            Bindex(i) = II
                        End If
                    End If
                Next
            Next

        End Sub


        ''' <summary>
        ''' B and Bindex must cover every index of MyRB, as produced by
        ''' ReturnBarsAreConnectedToNextSection on this section. Only flagged bars are written, so
        ''' unflagged bars keep their previous link. LeftSide chooses which link field receives the
        ''' index.
        ''' </summary>
        Public Sub SetConnectioBars(ByRef B() As Boolean, ByRef Bindex() As Integer, ByRef LeftSide As Boolean)
            If LeftSide Then
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    If B(i) Then MyRB(i).ConnectLeftBar = Bindex(i)
                Next
            Else
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    If B(i) Then MyRB(i).ConnectRightBar = Bindex(i)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Restores the -1 "no link" value used for unmatched bars and clears the examined flag.
        ''' Run this before a new matching pass so stale links do not survive.
        ''' </summary>
        Public Sub ResetRebarConnections()
            If Not MyRB Is Nothing Then
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    MyRB(i).ConnectLeftBar = -1
                    MyRB(i).ConnectRightBar = -1
                    MyRB(i).IsExaminedForLong = False
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns the greatest height of polygon 1's vertices above PL.y, scanning from vertex
        ''' index 1, or 0 if none lie above. For example, PL.y = 10 with vertices at y = 12 and 18
        ''' gives 8.
        ''' </summary>
        Public Function ReturnDistanceTopToPL() As Double
            Dim ret As Double = 0
            For i As Integer = 1 To MyPoly.polygons.Item(1).vertex.Count - 1
                If MyPoly.polygons.Item(1).vertex.Item(i).y > PL.y Then ret = Math.Max(ret, MyPoly.polygons.Item(1).vertex.Item(i).y - PL.y)
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Type 0 interpolates linearly from 0.75 at et &lt;= ecres up to 1 above etmax. For
        ''' example, ecres = 0.002, etmax = 0.005 and et = 0.0035 give 0.75 + 0.25*0.0015/0.003 =
        ''' 0.875. Types 1 and 2 return 0.75 and any other type returns 1.0. The parameters are
        ''' untyped, so the comparisons are late-bound.
        ''' </summary>
        Public Function LRFD_ReturnPHIprestress(type, et, ecres, etmax) As Double
            If type = 0 Then
                If et <= ecres Then
                    Return 0.75
                ElseIf et > etmax Then
                    Return 1
                Else
                    Return 0.75 + (0.25 * (et - ecres) / (etmax - ecres))
                End If
            ElseIf type = 1 Then
                Return 0.75
            ElseIf type = 2 Then
                Return 0.75
            Else
                Return 1.0
            End If
        End Function

        ''' <summary>
        ''' Returns Fa (or FaSpriral for spirals) while eT &lt;= eY, Ft past the upper strain limit,
        ''' and a linear blend in between, capped at Ft. For example, with Index &lt; 25, eY =
        ''' 0.002, Fa = 0.65, Ft = 0.9 and eT = 0.0035, the result is 0.9 - 0.25*0.0015/0.003 =
        ''' 0.775.
        ''' </summary>
        Public Function ACI_ReturnPHI(ByRef eT As Double, ByRef eY As Double, ByRef C As ConcreteCode, ByRef IsSpiral As Boolean) As Double

            Dim ecce As Double
            Dim Fa As Double = C.Fa
            If IsSpiral Then Fa = C.FaSpriral
            ' Code indices 25 and above use an upper limit of eY + 0.003, which moves with the
            ' steel; lower indices use a fixed 0.005.
            If C.Index >= 25 Then
                ecce = eY + 0.003
                If eT <= eY Then
                    Return Fa
                ElseIf eY < eT And eT <= ecce Then
                    ACI_ReturnPHI = C.Ft - (C.Ft - Fa) * (ecce - eT) / (ecce - eY)
                    ACI_ReturnPHI = Math.Min(ACI_ReturnPHI, C.Ft)
                Else
                    Return C.FT
                End If
            Else
                If eT <= eY Then
                    Return Fa
                ElseIf eY < eT And eT <= 0.005 Then
                    ACI_ReturnPHI = C.Ft - (C.Ft - Fa) * (0.005 - eT) / (0.005 - eY)
                    ACI_ReturnPHI = Math.Min(ACI_ReturnPHI, C.Ft)
                Else
                    Return C.FT
                End If
            End If

        End Function


        ''' <summary>
        ''' Rescales fc so that f3 is on the unit system 1 value times 1000. The factor then drops
        ''' 0.05 per 1000 above 4000 and is clamped to the range 0.65 to 0.85. For example, fc = 6
        ''' in unit system 1 gives f3 = 6000 and a result of 0.75; f3 of 8000 or more gives 0.65.
        ''' </summary>
        Public Function ACI_ReturnB1(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim f3 As Double = fc

            If MyI.UnitSystem = 1 Then
                f3 = f3 * 1000
            Else
                f3 = f3 * 1000 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If

            ACI_ReturnB1 = 0.85 - 0.05 * (f3 - 4000) / 1000
            ACI_ReturnB1 = Math.Min(0.85, ACI_ReturnB1)
            ACI_ReturnB1 = Math.Max(0.65, ACI_ReturnB1)

        End Function


        ''' <summary>
        ''' Sums the gross area of polygon 1 at 0.85 fc net of all bar and strand areas, adds Fy
        ''' times the bar area and the steel-beam yield forces, and scales by ConvFY. It then
        ''' subtracts the total effective prestress force and multiplies by 0.8 and dphi.
        ''' </summary>
        Public Function ACI_ReturnMaxCompression(ByRef fc As Double, ByRef Fy As Double, ByRef isSpiral As Double, ByRef CS As ConcreteSection, ByRef MyI As ProjectInformation) As Double

            Dim ConcArea As Double = MyPoly.polygons.Item(1).calcArea
            Dim ASteel As Double = 0
            Dim ASsteel As Double = 0
            Dim sigSsteel As Double = 0

            Dim AddForce As Double = 0
            If Not MyRB Is Nothing Then
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    ASteel += MyRB(i).RB.Ast
                Next
            End If

            If Not MyRBprestress Is Nothing Then
                For i As Integer = 0 To MyRBprestress.GetUpperBound(0)
                    ASsteel += MyRBprestress(i).RB.Ast
                    sigSsteel += MyRBprestress(i).Pe_f
                Next
            End If

            ' CS.SteelBMS is indexed by PolyBeams' count, so it must hold at least as many
            ' entries. Internal beams use Fy - fc because the concrete they displace is already
            ' counted in ConcArea.
            If PolyBeams.Count > 0 Then
                For i As Integer = 0 To PolyBeams.Count - 1
                    If CS.SteelBMS.Item(i).IsInternal = False Then
                        AddForce += (CS.SteelBMS.Item(i).BM.Fy * CS.SteelBMS.Item(i).BM.A)
                    Else
                        AddForce += ((CS.SteelBMS.Item(i).BM.Fy - fc) * CS.SteelBMS.Item(i).BM.A)
                    End If
                Next
            End If

            Dim dphi As Double = 0.65
            ' isSpiral is a Double, so True arrives as -1. Any prestress area sets dphi to 0.85,
            ' overriding the spiral value.
            If isSpiral = -1 Then dphi = 0.75

            If ASsteel > 0 Then
                dphi = 0.85
            End If


            ACI_ReturnMaxCompression = dphi * 0.8 * (((0.85 * fc * (ConcArea - ASteel - ASsteel)) + (Fy * ASteel) + AddForce) * MyI.ConvFY - sigSsteel)


        End Function

        ''' <summary>
        ''' Converts fck to unit system 2's scale, then returns 0.8 up to 50, reduced by 1/400 per
        ''' unit, reaching 0.7 at 90. For example, 70 gives 0.75. Values above 90 match no branch
        ''' and return the Double default of 0.
        ''' </summary>
        Public Function EC2_ReturnBlockLamda(ByRef fck As Double, ByRef MyI As ProjectInformation) As Double

            Dim FC As Double = fck

            If MyI.UnitSystem <> 2 Then
                FC = FC * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If

            If FC <= 50 Then
                EC2_ReturnBlockLamda = 0.8

            ElseIf FC > 50 And FC <= 90 Then
                EC2_ReturnBlockLamda = 0.8 - (FC - 50) / 400

            End If

        End Function


        ''' <summary>
        ''' Same conversion as the lambda factor. Returns 1.0 up to 50, falling by 1/200 per unit to
        ''' 0.8 at 90, so 70 gives 0.9. Values above 90 return 0.
        ''' </summary>
        Public Function EC2_ReturnBlock_n(ByRef fck As Double, ByRef MyI As ProjectInformation) As Double

            Dim FC As Double = fck

            If MyI.UnitSystem <> 2 Then
                FC = FC * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If


            If FC <= 50 Then
                EC2_ReturnBlock_n = 1.0
            ElseIf FC > 50 And FC <= 90 Then
                EC2_ReturnBlock_n = 1.0 - (FC - 50) / 200
            End If

        End Function


        ''' <summary>
        ''' Returns at once when there is no envelope. Each call multiplies Nenv and Menv by phi in
        ''' place and records phi in PHI(i), so a second call would apply the factor again.
        ''' </summary>
        Public Sub AS3600_2018_AdjustForPHI(ByRef SL As sNodeCl, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef RBmax As sNodeCl, ByRef RBmin As sNodeCl, ByRef RBfoundMax As Boolean, ByRef RBfoundMin As Boolean, ByRef CM As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef CD As ConcreteCode, ByRef CSEC As ConcreteSection, ByRef MyI As ProjectInformation)
            If Nenv Is Nothing Then Exit Sub

            ' These axial limits become Nut and Nucomp in AS3600_2018_PHI, the capacities that the
            ' axial force is divided by.
            Dim AS3600phimax As Double = PTensionMax(CM, RM, CD, CSEC, MyI)
            Dim AS3600phimin As Double = PaxialMax(CM, RM, CD, CSEC, MyI)
            Dim Kuo, phiValue As Double

            Kuo = AS3600_2018_Kuo(SL, SNmax, SNmin, RBmax, RBmin, RBfoundMax, RBfoundMin)

            Dim d1t As Double = Node_DistancePlan(SNmax, RBmin)
            Dim d1c As Double = Node_DistancePlan(SNmin, RBmax)
            Dim dtot As Double = Node_DistancePlan(SNmax, SNmin)

            Dim KuoT As Double = Node_DistancePlan(SNmax, RBmin) / dtot
            Dim KuoC As Double = Node_DistancePlan(SNmin, RBmax) / dtot

            ' Where a neutral axis exists, Kuo is the distance from the extreme node to sNA(i)
            ' over that node's distance to the opposite extreme bar. Points with Menv <= 0 use
            ' SNmax and RBmin; others use SNmin and RBmax. Points without a neutral axis take Kuo
            ' = 1.
            For i As Integer = 0 To Nenv.GetUpperBound(0)
                If NAexists(i) Then
                    Dim d1 As Double
                    If Me.Menv(i) <= 0 Then
                        d1 = Node_DistancePlan(SNmax, sNA(i))
                        Kuo = d1 / d1t
                    Else
                        d1 = Node_DistancePlan(SNmin, sNA(i))
                        Kuo = d1 / d1c
                    End If
                Else
                    Kuo = 1
                End If
                phiValue = AS3600_2018_PHI(Kuo, Nenv(i), AS3600phimax, AS3600phimin)
                PHI(i) = phiValue
                Nenv(i) *= phiValue
                Menv(i) *= phiValue
            Next

        End Sub


        ''' <summary>
        ''' A side that has no bar found keeps a ratio of 0. The result is 1 when both ratios are 0,
        ''' otherwise the larger ratio. For example, 0.3 and 0.45 give 0.45.
        ''' </summary>
        Public Function AS3600_2018_Kuo(ByRef SL As sNodeCl, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef RBmax As sNodeCl, ByRef RBmin As sNodeCl, ByRef RBfoundMax As Boolean, ByRef RBfoundMin As Boolean) As Double

            Dim Kuomax As Double, Kuomin As Double

            If RBfoundMax Then
                Kuomax = Node_DistancePlan(RBmax, SL) / Node_DistancePlan(SNmax, SL)
            End If
            If RBfoundMin Then
                Kuomin = Node_DistancePlan(RBmin, SL) / Node_DistancePlan(SNmin, SL)
            End If


            If Kuomax = 0 And Kuomin = 0 Then Return 1
            Return Math.Max(Kuomax, Kuomin)

        End Function
        ''' <summary>
        ''' The pure-bending factor 1.24 - 13Kuo/12 is clamped to 0.65 to 0.85; Kuo = 0.36 gives
        ''' 0.85 and Kuo = 0.54 gives 0.655. Axial force then blends this toward 0.85 in tension and
        ''' toward 0.65 in compression. The ratios are not clamped, so |N| beyond capacity takes phi
        ''' outside that range.
        ''' </summary>
        Public Function AS3600_2018_PHI(ByRef Kuo As Double, ByRef N As Double, ByRef Nut As Double, ByRef Nucomp As Double) As Double


            Dim PHIsf As Double

            PHIsf = 1.24 - (13 * Kuo / 12)

            PHIsf = Math.Min(Math.Max(PHIsf, 0.65), 0.85)

            If N = 0 Then Return PHIsf

            Dim phiValue As Double = PHIsf


            If N < 0 Then
                ' For example, PHIsf = 0.7 and N = -0.5 Nut give 0.7 + 0.15*0.5 = 0.775.
                phiValue = PHIsf + (0.85 - PHIsf) * Math.Abs(N / Nut)
            Else
                phiValue = 0.65 + (PHIsf - 0.65) * (1 - Math.Abs(N / Nucomp))
            End If

            Return phiValue

        End Function

        ''' <summary>
        ''' Works on unit system 2's scale. The factor is 0.85 - 0.0015f, floored at 0.67 (reached
        ''' at f &gt;= 120); shape types 4, 7 and 8 are then multiplied by 0.95. For example, f = 40
        ''' gives 0.79, or 0.7505 for shape 4.
        ''' </summary>
        Public Function AS3600_2018_Alpha2(ByRef fc As Double, ByRef MyI As ProjectInformation, ByRef SHAPETYPE As Integer) As Double


            Dim ff As Double = fc
            If Not MyI.UnitSystem = 2 Then
                ff *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If

            Dim v As Double
            v = 0.85 - 0.0015 * ff
            v = Math.Max(v, 0.67)

            Select Case SHAPETYPE
                Case 4, 7, 8
                    v *= 0.95
                Case Else
            End Select


            Return v


        End Function
        ''' <summary>
        ''' The factor is 0.97 - 0.0025f, floored at 0.67 from f = 120 upward. For example, f = 40
        ''' gives 0.87.
        ''' </summary>
        Public Function AS3600_2018_gamma(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double


            Dim ff As Double = fc
            If Not MyI.UnitSystem = 2 Then
                ff *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If

            Dim v As Double
            v = 0.97 - 0.0025 * ff
            v = Math.Max(v, 0.67)

            Return v


        End Function

        ''' <summary>
        ''' Adds the concrete term |E·I| about theta, subtracting polygon 2 when there are more than
        ''' 3 polygons. Each steel beam adds Steel(0).E times its I, subtracting its inner polygon
        ''' when present. Bars optionally add Ast(Es - Ec)y², counting only their stiffness above
        ''' the concrete they displace, with y measured from PL. The sum is held in a Single.
        ''' </summary>
        Public Function getEI(ByRef P3 As Object, ByVal theta As Object, Optional ByVal concreteReductionFactor As Object = 1, Optional ByVal ConsiderReinforcementBars As Object = False)
            Dim ys As Integer
            Dim EI As Single = 0
            Dim CE As Object = P3.MatLib("Concrete", ConcMatIndex).E * concreteReductionFactor
            Dim SE As Single
            Dim A1, A2 As Single

            If MyPoly.polygons.Count > 3 Then
                '   please note an orifice is present
                SE = MyPoly.polygons(1).calcI(theta) - MyPoly.polygons(2).calcI(theta)
            Else
                SE = MyPoly.polygons(1).calcI(theta)
            End If

            EI = EI + Math.Abs(CE * SE)

            For ys = 1 To PolyBeams.Count
                A1 = P3.Steel(0).E
                If PolyBeams(ys - 1).polygons.Count > 2 Then
                    A2 = PolyBeams(ys - 1).polygons(1).calcI(theta)
                    EI = EI + A1 * (A2 - PolyBeams(ys - 1).polygons(2).calcI(theta))
                Else
                    A2 = PolyBeams(ys - 1).polygons(1).calcI(theta)
                    EI = EI + A1 * A2
                End If
            Next

            If ConsiderReinforcementBars Then
                Dim FRV As Double = 0
                Dim RS As Object = P3.RebarSteel(RebarMatIndex).E
                For i As Integer = 0 To MyRB.Length - 1
                    Dim b As MOD_ConcreteDetailSection.RebarPositioned = MyRB(i)

                    Dim Y = PointDistanceToLine(PL.x, PL.y, theta, b.X, b.Y)
                    FRV += b.RB.Ast * (RS - CE) * Y ^ 2
                Next
                EI += FRV
            End If

            Return EI

        End Function
        ''' <summary>
        ''' Strand material properties are taken from strand 0 and used for every strand, so
        ''' MyRBprestress must be non-empty. Each strand's losses set Pe_f = Pe - loss·Ast and the
        ''' strain ep_f = Pe_f/Ast/E.
        ''' </summary>
        Public Sub calculateLosesLFRD(ByRef RC As StructuralMaterial, ByRef ExtCneg As sNodeCl, ByRef ExtCpos As sNodeCl, ByRef CS As ConcreteSection, ByRef Concrete() As StructuralMaterial, ByRef MyI As ProjectInformation)

            Dim RSTEEL As New StructuralMaterial
            RSTEEL.E = Me.MyRBprestress(0).Euser
            RSTEEL.Fc = Me.MyRBprestress(0).Pu_strand / Me.MyRBprestress(0).RB.Ast
            RSTEEL.ey = RSTEEL.Fc / RSTEEL.E

            Dim Apstotal As Double = 0
            Dim Ac As Double = 0
            Dim Ig As Double = 0

            For jv As Integer = 0 To MyRBprestress.GetUpperBound(0)
                Apstotal += MyRBprestress(jv).RB.Ast
            Next

            For jv As Integer = 0 To MyPoly.slicedPolygons.Count - 1
                Ac += MyPoly.slicedPolygons(jv).area
                Ig = Ig + MyPoly.slicedPolygons(jv).calcI(0)
            Next

            ' Concrete strength at jacking, e.g. Fc = 6 at 75 percent gives 4.5. It feeds only
            ' Eci; the loss routine receives RC.Fc*2/3 as its fci.
            Dim fci As Double = Concrete(Me.ConcMatIndex).Fc * CS.PRS.StrengthPercentAtJacking / 100
            Dim Eci = LRFD_Ec(Concrete(ConcMatIndex).g, fci, MyI)

            Dim txt As Boolean = True
            For i As Integer = 0 To MyRBprestress.GetUpperBound(0)
                Dim Epsi As Double = (MyRBprestress(i).Pe / MyRBprestress(i).RB.Ast)
                ' Arguments line up by position: the strand modulus lands in parameter Epsi and
                ' the local stress Epsi lands in fpi. The perimeter is taken as that of a square
                ' of area Ac (Ac = 144 gives 48), and ht and yt come from node distances.
                Dim locLoses As Double = Me.CalculatePrestressLossesLRFDaxial(CS.PRS.PrestressMatType,
                                                                              CS.PRS.ti, CS.PRS.td, CS.PRS.tf, CS.PRS.CE,
                                                                              Apstotal, Ac, RC.E, Eci, RSTEEL.E, RC.Fc * 2 / 3, Epsi,
                                                                              RSTEEL.Fc, Math.Abs(Ig), CS.PRS.H, 4 * Math.Sqrt(Ac), DistanceBetweenNodes(ExtCneg, ExtCpos), DistanceBetweenNodes(ExtCneg, Me.PL), txt)

                MyRBprestress(i).Pe_f = MyRBprestress(i).Pe - (locLoses) * MyRBprestress(i).RB.Ast

                MyRBprestress(i).ep_f = MyRBprestress(i).Pe_f / MyRBprestress(i).RB.Ast / RSTEEL.E

            Next


        End Sub

        ''' <summary>
        ''' When another unit system is active, fc and the unit weight (scaled by S/L) are converted
        ''' to unit system 1 and the result is scaled back by 1/E. For example, w = 0.145 and fc = 5
        ''' give 120000 × 0.021025 × 1.70 ≈ 4291.
        ''' </summary>
        Public Function LRFD_Ec(ByRef wc As Double, ByRef fc As Double, ByRef MyI As ProjectInformation) As Double

            Dim FC_ As Double = fc
            Dim WC_ As Double = wc
            Dim Zconv As Double = 1
            If MyI.UnitSystem > 1 Then
                Dim MyUC As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 1)
                FC_ *= MyUC.fc
                WC_ *= MyUC.S / MyUC.L
                Zconv = 1 / MyUC.E
            End If

            Dim K1 As Double = 1

            Return 120000 * K1 * WC_ ^ 2 * FC_ ^ 0.33 * Zconv

        End Function


        ''' <summary>
        ''' Returns a loss in stress units; the caller multiplies it by strand area. It chains
        ''' shrinkage, creep and relaxation terms over the intervals ti to td and td to tf. When
        ''' ReturnFinalValue is True, elastic shortening is added as well.
        ''' </summary>
        Public Function CalculatePrestressLossesLRFDaxial(ByVal type As Integer, ByVal ti As Double, ByVal td As Double, ByVal tf As Double, ByVal CE As Double, ByVal Apstotal As Double,
                                                      ByVal An As Double, ByVal Ec As Double, ByVal Eci As Double, ByVal Epsi As Double, ByVal fci As Double, ByVal fpi As Double, ByVal fpu As Double, ByVal Ig As Double,
                                                      ByVal H As Double, ByVal perimeter As Double, ByVal ht As Double, ByVal yt As Double,
                                                      ByVal ReturnFinalValue As Boolean)

            Dim S As Object = 7
            Dim K As Object = 30

            Dim FFF As Double = Apstotal * fpi
            ' Axial concrete stress from the full strand force. EpsilonCGPS is the modulus ratio
            ' times this stress, e.g. a ratio of 6 and a stress of 1.2 give 7.2.
            Dim SIGMA_cgps As Double = FFF / An
            Dim EpsilonCGPS As Double = (Epsi / Eci) * SIGMA_cgps
            ' Both distances are ht/2, so the eccentricity used in Ksp and Kcp is yt - ht/2.
            Dim DistCGPStoCentroid As Double = ht / 2
            Dim DistCGPStoNA As Double = ht / 2
            Dim YCentroidNAtoCGPStoDist As Double = yt - DistCGPStoNA

            ' V/S factor, floored at 1.0. An = 144 and perimeter = 48 give 1.45 - 0.13*3 = 1.06.
            Dim kh As Double = Math.Max(1.45 - 0.13 * An / perimeter, 1.0)
            ' Both factors fall linearly with H, e.g. H = 70 gives kHc = 1.0 and KHa = 1.02. kfc =
            ' 5/(1+fci) equals 1.0 at fci = 4.
            Dim kHc As Double = 1.56 - 0.008 * H
            Dim kfc As Double = 5 / (1 + fci)
            Dim KHa As Double = 2 - 0.014 * H
            ' Each time factor is t/(61 - 4fci + t) over its own interval. For example, fci = 4
            ' and t = 100 give 100/145 ≈ 0.69.
            Dim kti1 As Double = (tf - ti) / (61 - 4 * fci + (tf - ti))
            Dim kti2 As Double = (tf - td) / (61 - 4 * fci + (tf - td))
            Dim kti3 As Double = (td - ti) / (61 - 4 * fci + (td - ti))


            ' Dfcdt_i and Dfcnt_i share loading age ti but use different intervals; dfcnt_f uses
            ' loading age td over the span td to tf.
            Dim Dfcdt_i As Double = 1.9 * kh * kHc * kfc * kti1 * (ti ^ (-0.118))
            Dim Dfcnt_i As Double = 1.9 * kh * kHc * kfc * kti3 * (ti ^ (-0.118))
            Dim dfcnt_f As Double = 1.9 * kh * kHc * kfc * kti2 * (td ^ (-0.118))

            Dim dfapit_dt_f As Double = kh * KHa * kfc * kti3 * 0.00048
            ' Ksp lies in (0, 1] and shrinks with eccentricity and creep. For example, a ratio of
            ' 6, Aps/An = 0.005, zero eccentricity and a creep coefficient of 1 give 1/1.051 ≈
            ' 0.951.
            Dim Ksp As Double = 1 / (1 + (Epsi / Eci) * Apstotal / An * (1 + An * ((YCentroidNAtoCGPStoDist) ^ 2) / Ig) * (1 + 0.7 * Dfcnt_i))
            Dim dfpt_dt_f As Double = dfapit_dt_f * Epsi * Ksp

            Dim dfpcdt_f As Double = (Epsi / Eci) * SIGMA_cgps * Dfcnt_i * Ksp

            Dim fy As Object = fpu
            Dim fpy As Object = 0.9 * fy
            ' fpdf never drops below 0.55 fpy, and fpy is 0.9 fpu. The anchored relaxation term is
            ' floored at 1.2.
            Dim fpdf As Object = Math.Max(fpi - EpsilonCGPS, 0.55 * fpy)
            ' td equal to ti makes the log -Infinity, and td below ti makes it NaN.
            Dim dfpsth_f As Double = (0.019 * (fpi / fpu) - 0.0066) * Math.Log(24 * (td - ti), 10) * fpu
            Dim dfpshANCHOR_f As Double = Math.Max((fpdf / K) * ((fpdf / fpy) - 0.55), 1.2)
            Dim dfpshNONANCHOR_f As Double = 0.025 * (fpi - EpsilonCGPS)
            Dim dfpsh_f As Double


            ' Type 1 takes 2.5 percent of fpi net of elastic shortening, e.g. (200 - 7.2) × 0.025
            ' = 4.82. Types other than 0, 1 and 2 leave the term at 0.
            If type = 0 Then
                dfpsh_f = dfpshANCHOR_f
            ElseIf type = 1 Then
                dfpsh_f = dfpshNONANCHOR_f
            ElseIf type = 2 Then
                dfpsh_f = dfpsth_f
            End If

            Dim dfpt_total As Double = dfpt_dt_f + dfpcdt_f + dfpsh_f

            Dim dfapict_dt_f As Double = kh * KHa * kfc * kti2 * 0.00048
            Dim Kcp As Double = 1 / (1 + (Epsi / Eci) * Apstotal / An * (1 + An * ((YCentroidNAtoCGPStoDist) ^ 2) / Ig) * (1 + 0.7 * dfcnt_f))
            Dim dfpt_ct_f As Object = dfapict_dt_f * Epsi * Kcp

            Dim Pt As Double = Apstotal * dfpt_total

            ' Tensile relief from the first-stage losses spread over the net area; it enters the
            ' second-stage creep term with a negative sign.
            Dim sigmact As Double = -Pt / An

            Dim dsiggmacp_dt_f As Double = ((Epsi / Eci) * SIGMA_cgps * (Dfcdt_i - Dfcnt_i) * Kcp) + ((Epsi / Ec) * sigmact * dfcnt_f * Kcp)

            ' A net negative creep term for the second stage is clipped to zero.
            dsiggmacp_dt_f = Math.Max(dsiggmacp_dt_f, 0)

            Dim dfpsth_ct_f As Double = (0.019 * (fpi / fpu) - 0.0066) * Math.Log10(24 * (tf - td)) * fpu
            Dim fpcr As Double


            ' Types 0 and 1 reuse the first-stage relaxation value; type 2 recomputes it with a
            ' log over td to tf.
            If type = 0 Then
                fpcr = dfpsh_f
            ElseIf type = 1 Then
                fpcr = dfpsh_f
            ElseIf type = 2 Then
                fpcr = dfpsth_ct_f
            End If

            Dim preLosses As Double = 0

            Dim LosesBeforeLoad As Double = dfpt_ct_f + dsiggmacp_dt_f + fpcr - preLosses

            Dim totalLoses As Double = dfpt_total + LosesBeforeLoad

            If ReturnFinalValue Then totalLoses += EpsilonCGPS

            Return totalLoses

        End Function

        ''' <summary>
        ''' Assumes strain varies linearly from ecpr_Top at the line through topnode to ecpr_Bot at
        ''' depth H. Each slice and bar gives E·A weights (1 - T/H) to the top unknown and T/H to
        ''' the bottom unknown. Force and moment equilibrium with the effective prestress then fix
        ''' both unknowns.
        ''' </summary>
        Public Sub prestress_strain_Concrete_calc(ByRef CM As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef ecpr_Top As Double, ByRef ecpr_Bot As Double,
                                           ByRef topnode As sNodeCl, ByRef H As Double, ByRef ang As Double)

            Dim PrestressForce, PrestressMom As Double
            Dim CompMat, TensMat, CompMom, TensMom As Double
            Dim AF, MF As Double
            If Not IsNothing(Me.MyRBprestress) Then
                For i As Integer = 0 To Me.MyRBprestress.GetUpperBound(0)
                    PrestressForce += Me.MyRBprestress(i).Pe_f
                    PrestressMom += Me.MyRBprestress(i).Pe_f * Me.MyRBprestress(i).d
                Next
            End If


            ' Slices are summed from index 1, and only those with positive area contribute.
            For i As Integer = 1 To MyPoly.slicedPolygons.Count - 1
                Dim T As Double = Return_MomentArmFromLine(MyPoly.slicedPolygons(i).centroid, topnode, ang)


                If MyPoly.slicedPolygons(i).area > 0 Then
                    AF = MyPoly.slicedPolygons(i).area * CM.E * (1 - T / H)
                    MF = AF * MyPoly.slicedPolygons(i).centroid.d
                    CompMat += AF
                    CompMom += MF

                    AF = MyPoly.slicedPolygons(i).area * CM.E * (T / H)
                    MF = AF * MyPoly.slicedPolygons(i).centroid.d
                    TensMat += AF
                    TensMom += MF

                End If
            Next

            If Not IsNothing(Me.MyRB) Then
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    Dim sN As New sNodeCl
                    sN.x = Me.MyRB(i).X
                    sN.y = Me.MyRB(i).Y
                    Dim T As Double = Return_MomentArmFromLine(sN, topnode, ang)

                    AF = MyRB(i).RB.Ast * RM.E * (1 - T / H)
                    MF = AF * T
                    CompMat += AF
                    CompMom += MF

                    AF = MyRB(i).RB.Ast * RM.E * (T / H)
                    MF = AF * T
                    TensMat += AF
                    TensMom += MF
                Next
            End If

            ' Eliminates the top strain from the system CompMat·eTop + TensMat·eBot = -P and
            ' CompMom·eTop + TensMom·eBot = -M. The top strain then follows by back-substituting
            ' into the force equation. A zero CompMom or CompMat makes a divisor zero.
            ecpr_Bot = (-PrestressForce + CompMat * PrestressMom / CompMom) / (TensMat - CompMat * TensMom / CompMom)
            ecpr_Top = (-PrestressForce - TensMat * ecpr_Bot) / CompMat

        End Sub
        ''' <summary>
        ''' Forwards to IterateStrainsGFRP, passing the concrete's eru negated as the strain
        ''' argument.
        ''' </summary>
        Public Sub GenerateEnvelopeGFRP(ByRef RC As StructuralMaterial, ByRef RS As MOD_GFRP_Material.GFRP_Material, ByRef ang As Double, ByRef CD As ConcreteCode, ByRef isSpiral As Boolean, ByRef CS As ConcreteSection, ByRef PHI_MAT As Double, ByRef Concrete() As StructuralMaterial, ByRef MyI As ProjectInformation)
            IterateStrainsGFRP(ang, -RC.eru, RC, RS, CD, isSpiral, CS, PHI_MAT, Concrete, MyI)
        End Sub

    End Class
End Module
End Namespace
