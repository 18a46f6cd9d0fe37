' Computes soil actions for the wall analysis: the cohesion-reduced active pressure of one soil
' spring, and the head load a tieback develops at a given head displacement. Tieback_R splits the
' bonded length into nF segments, looks up the soil at each node and gets each node's ultimate
' unit skin resistance from tf_R. It then runs two nested loops. The inner loop passes load down
' the bond and sums it back up until the head load settles within 2%. The outer loop rescales the
' bond-head displacement until bond displacement plus free-length stretch is within 2% of dx.
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Sets SPR.Sa(MyN) from the Coulomb coefficient of the spring's friction angle, minus a
    ''' cohesion term, floored at zero. For example, aKa = 0.3, sv = 1000, c = 100 and aKaC = 0 give
    ''' 300 - 200·√0.3 ≈ 190.5; c = 300 would give a negative value, stored as 0.
    ''' </summary>
    Public Sub SetSpringSactOnly(ByRef MyN As Integer, _
               ByRef SPR As SoilSpring, _
               ByRef sv As Double, _
               ByRef BETAW As Double, _
               ByRef AlphaSur As Double, _
               ByRef aKaC As Double)
        Dim aKa As Double
        aKa = Coulomb_Ka(SPR.Fr(MyN), BETAW, AlphaSur, 0, True, True)

        'calculate the active portion of the LTBP
        SPR.Sa(MyN) = aKa * sv - 2 * SPR.c(MyN) * (aKa * (1 + aKaC)) ^ 0.5
        SPR.Sa(MyN) = Math.Max(0, SPR.Sa(MyN))
    End Sub

    ''' <summary>
    ''' Returns the tieback head load matching head displacement dx, or 0 when MyTB.Type is not 0
    ''' because soln is then never assigned. Every per-node array holds nF + 1 entries.
    ''' </summary>
    Public Function Tieback_R(MyN As Integer, _
                              dx As Double, _
                              ByRef MyTB As Support, _
                              ByRef MyST As Stage, ByRef GWT As GroundWaterStageData, _
                              ByRef myW As WallInstance, _
                              MyB As Boring, _
                              nF As Integer, _
                              ByRef MyU As Integer, _
                              ByRef MySoils As List(Of Soil), _
                              ByRef tempUserCode As General_SoilCode, _
                              ByRef DS As DesignSection, _
                              ByRef UseCustomLineMode As Boolean, _
                              ByRef UseSlopeCodeB As Boolean, _
                              ByRef Tiebacks() As Tieback, ByRef Slabs() As ConcreteSection, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Double

        Dim i As Integer
        Dim xL(nF) As Double 'x coordinate of each fixed length increment
        Dim zL(nF) As Double 'elevation of each fixed length increment
        Dim Dia(nF) As Double 'bond diameter at each increment
        Dim Tult(nF) As Double 'ultimate unit skin resistance at each increment
        Dim Strain(nF) As Double
        Dim Gmod(nF) As Double 'shear modulus at each increment
        Dim nFac(nF) As Double
        Dim mExp(nF) As Double
        Dim Disp(nF) As Double 'displacement at each increment
        Dim Tmob(nF) As Double 'mobilized unit skin resistance at each increment
        Dim Load(nF) As Double 'tendon load at each increment
        Dim soln As Double
        Dim dL As Double
        Dim SoilHere As MODsoils.Soil
        Dim LayerNo As Integer

        Dim yAngle As Double
        yAngle = MyTB.Angle * Math.PI / 180

        Dim ConvLD As Double = 12
        ' The 12 is always replaced by the project's ConvLD, which scales bond diameter and free
        ' length before they meet EA and StrainBase.
        ConvLD = DS.ProjectInfo.ConvLD

        Dim nInc As Integer
        Dim dx_inc As Double, TopDisp As Double, StrainBase As Double
        Dim dElong As Double, dxError As Double
        Dim EA_seg As Double, EA_free As Double
        Dim L_free As Double, R_head As Double
        Dim FailFlag As Double, R_max As Double

        If MyTB.Type = 0 Then
            ' The bond starts Lfree behind the support point along the tieback direction: with
            ' Angle = 30 and Lfree = 10 it starts 8.66 back in x and 5 lower in z, and each later
            ' node steps dL the same way.
            xL(0) = MyTB.X - MyTB.Lfree * Math.Cos(yAngle)
            zL(0) = MyTB.Z - MyTB.Lfree * Math.Sin(yAngle)
            dL = MyTB.Lfix / nF
            Dia(0) = Tiebacks(MyTB.Index).Dfix / ConvLD

            ' Rebuilds the boring at this x before the soil and layer lookups; tf_R is called with
            ' its own rebuild switched off and relies on this.
            If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xL(0), DS, MyB, MySoils, P3)

            Dim Tol_R As Double, Tol_dx As Double
            Dim nIter As Integer, nOuter As Integer

            SoilHere = SoilAt_XYZ(MyN, xL(0), zL(0), MyST, MyB, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, Slabs, P3, 0)
            LayerNo = LayerAt_XYZ(MyN, xL(0), zL(0), MyST, MyB, myW, DS, False, Soils, P3)

            ' A node outside every layer gets Tult and nFac of 0 and Gmod stays 0, so its
            ' mobilized resistance comes out NaN below and is reset to 0.
            If Not (LayerNo < 0) Then
                Tult(0) = tf_R(MyN, xL(0), zL(0), MyTB.Angle, Dia(0), MyST, GWT, myW, MyB, MyU, MySoils, tempUserCode, DS, False, UseSlopeCodeB, Slabs, Soils, P3)
                ' Shear modulus G = E / (2(1+v)).
                Gmod(0) = MySoils(MyB.MyLayers(LayerNo).LayerIndx).E / (2 * (1 + MySoils(MyB.MyLayers(LayerNo).LayerIndx).v))
                mExp(0) = MySoils(MyB.MyLayers(LayerNo).LayerIndx).m
                nFac(0) = 1 / 2 ^ mExp(0)
            Else
                Tult(0) = 0
                nFac(0) = 0
                mExp(0) = 1
            End If

            For i = 1 To nF
                xL(i) = xL(0) - dL * Math.Cos(yAngle) * i
                zL(i) = zL(0) - dL * Math.Sin(yAngle) * i
                Dia(i) = Dia(0)

                If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xL(i), DS, MyB, MySoils, P3)

                SoilHere = SoilAt_XYZ(MyN, xL(i), zL(i), MyST, MyB, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, Slabs, P3, 0)
                LayerNo = LayerAt_XYZ(MyN, xL(i), zL(i), MyST, MyB, myW, DS, False, Soils, P3)

                If Not (LayerNo < 0) Then
                    Tult(i) = tf_R(MyN, xL(i), zL(i), MyTB.Angle, Tiebacks(MyTB.Index).Dfix, MyST, GWT, myW, MyB, MyU, MySoils, tempUserCode, DS, False, UseSlopeCodeB, Slabs, Soils, P3)
                    Gmod(i) = MySoils(MyB.MyLayers(LayerNo).LayerIndx).E / (2 * (1 + MySoils(MyB.MyLayers(LayerNo).LayerIndx).v))
                    mExp(i) = MySoils(MyB.MyLayers(LayerNo).LayerIndx).m
                    nFac(i) = 1 / 2 ^ mExp(i)
                Else
                    Tult(i) = 0
                    nFac(i) = 0
                    mExp(i) = 1
                End If
            Next

            ' The first trial bond-head displacement is dx/20; both tolerances are relative, 2%.
            nInc = 20
            dx_inc = dx / nInc
            StrainBase = 4 * ConvLD
            L_free = MyTB.Lfree * ConvLD
            Tol_R = 0.02
            Tol_dx = 0.02
            nIter = 0
            nOuter = 0

            'ultimate capacity of the fixed length
            For i = 0 To nF - 1
                ' Each segment adds dL·π times the sum of Tult·Dia at its two ends; the head load
                ' is capped at this total.
                R_max += dL * Math.PI * (Tult(i) * Dia(i) + Tult(i + 1) * Dia(i + 1))
            Next

            FailFlag = -2000
            EA_seg = Tiebacks(MyTB.Index).Afree * Tiebacks(MyTB.Index).Efree
            EA_free = Tiebacks(MyTB.Index).Afree * Tiebacks(MyTB.Index).Efree

            Disp(0) = dx_inc
            Strain(0) = Disp(0) / (Dia(0) * StrainBase)
            Try
                ' Power curve nFac·Tult·(strain/(0.5·Tult/G))^m, capped at Tult: with m = 1 it
                ' gives Tult/2 at strain 0.5·Tult/G and Tult at Tult/G. Tult = 0 makes the ratio
                ' divide by zero and the product NaN, reset to 0.
                Tmob(0) = nFac(0) * Tult(0) * (Strain(0) / (0.5 * Tult(0) / Gmod(0))) ^ mExp(0)
                Tmob(0) = Math.Min(Tult(0), Tmob(0))
                If Double.IsNaN(Tmob(0)) Then Tmob(0) = 0
            Catch ex As Exception
                Tmob(0) = 0
            End Try

            ' Tmob(1) is still 0 here, so only the head node contributes to the starting load.
            Load(0) = Load(0) + Math.PI * (Tmob(0) * Dia(0) + Tmob(1) * Dia(1)) * dL
            R_head = Load(0)

            Do
                nIter = nIter + 1

                'transfer the load down the fixed length
                For i = 1 To nF
                    ' Each segment shortens the displacement by its stretch under the load at its
                    ' upper node.
                    dElong = Load(i - 1) * dL * ConvLD / EA_seg
                    Disp(i) = Disp(i - 1) - dElong
                    ' A positive displacement mobilizes resistance and passes on the reduced load,
                    ' and zero ends the pass. A negative one scales the upper load by the part of
                    ' the segment still moving, e.g. Disp(i-1) = 0.1 and Disp(i) = -0.02 keep 80%.
                    ' Nodes below the stop keep their Tmob from the previous pass.
                    Select Case Disp(i)
                        Case Is > 0
                            Try
                                Strain(i) = Disp(i) / (Dia(i) * StrainBase)
                                Tmob(i) = nFac(i) * Tult(i) * (Strain(i) / (0.5 * Tult(i) / Gmod(i))) ^ mExp(i)
                                Tmob(i) = Math.Min(Tult(i), Tmob(i))
                                If Double.IsNaN(Tmob(i)) Then Tmob(i) = 0
                                Load(i) = Load(i - 1) - Math.PI * (Tmob(i) * Dia(i) + Tmob(i - 1) * Dia(i - 1)) * dL
                                Load(i) = Math.Max(Load(i), 0)
                            Catch ex As Exception
                                Tmob(i) = 0
                            End Try
                        Case 0
                            Exit For
                        Case Is < 0
                            Try
                                Load(i - 1) = Load(i - 1) * ((Disp(i - 1) - Math.Abs(Disp(i))) / Disp(i - 1))
                            Catch ex As Exception
                                Load(i - 1) = Load(i - 1)
                            End Try
                            Exit For
                    End Select
                Next

                'sum the load back up to the head of the fixed length
                For i = nF - 1 To 0 Step -1
                    ' Rebuilds the head load from the bottom node upward, adding each segment's
                    ' resistance.
                    Load(i) = Load(i + 1) + Math.PI * (Tmob(i) * Dia(i) + Tmob(i + 1) * Dia(i + 1)) * dL
                Next

                ' Loads above R_max are capped and count as settled, as does a change within ±2%.
                ' After more than 100 passes the outer step runs anyway; otherwise the pass
                ' repeats.
                If Load(0) > R_max Then
                    Load(0) = R_max
                    R_head = Load(0)
                ElseIf Load(0) >= (1 - Tol_R) * R_head And Load(0) <= (1 + Tol_R) * R_head Then
                    R_head = Load(0)
                ElseIf nIter > 100 Then
                    soln = FailFlag
                Else
                    R_head = Load(0)
                    Continue Do
                End If

                nOuter = nOuter + 1

                'compare the head displacement with the target
                dElong = R_head * L_free / EA_free
                ' Head displacement is the bond-head displacement plus the free-length stretch.
                TopDisp = Disp(0) + dElong
                dxError = dx - TopDisp

                ' With dx = 0 this succeeds on the first pass, since zero bond-head displacement
                ' mobilizes nothing and TopDisp is 0.
                If Math.Abs(dxError) <= Tol_dx * dx Then
                    soln = R_head
                    Exit Do
                End If

                If TopDisp > 0 Then
                    ' Scales the bond-head displacement by dx/TopDisp, e.g. 0.05 becomes 0.1 when
                    ' TopDisp = 0.5 and dx = 1. The head load is then adjusted using the updated
                    ' displacement.
                    Disp(0) = Disp(0) + dxError * Disp(0) / TopDisp
                    Load(0) = Load(0) + Load(0) * ((dxError - Disp(0)) / TopDisp)
                    R_head = Load(0)
                Else
                    ' With no positive head displacement to scale by, a third of the error is
                    ' added instead.
                    Disp(0) = Disp(0) + dxError / 3
                    Load(0) = Load(0)
                End If

                R_head = Load(0)
                Strain(0) = Disp(0) / (Dia(0) * StrainBase)
                Try
                    Tmob(0) = nFac(0) * Tult(0) * (Strain(0) / (0.5 * Tult(0) / Gmod(0))) ^ mExp(0)
                    Tmob(0) = Math.Min(Tult(0), Tmob(0))
                    If Double.IsNaN(Tmob(0)) Then Tmob(0) = 0
                Catch ex As Exception
                    Tmob(0) = 0
                End Try

                ' After more than 100 outer corrections, the latest head load is returned
                ' unconverged; otherwise the inner count restarts.
                If nOuter > 100 Then
                    soln = R_head
                    Exit Do
                End If

                nIter = 0
            Loop
        End If

        Tieback_R = soln
    End Function

    ''' <summary>
    ''' Returns the ultimate unit skin resistance at (X, Y) for a tieback at angle A in degrees: an
    ''' averaged stress times tan of the friction angle, plus cohesion.
    ''' </summary>
    Public Function tf_R(MyN As Integer, X As Double, Y As Double, _
        A As Double, _
        D As Double, _
        ByRef MyST As Stage, _
        ByRef GWT As GroundWaterStageData, _
        ByRef myW As WallInstance, _
        MyB As Boring, _
        ByRef MyU As Integer, _
        ByRef MySoils As List(Of Soil), _
        ByRef tempUserCode As General_SoilCode, _
        ByRef DS As DesignSection, _
        ByRef UseCustomLineMode As Boolean, _
        ByRef UseSlopeCodeB As Boolean, _
        ByRef Slabs() As ConcreteSection, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Double
        Dim aTheta As Double
        Dim R_EL As Double
        Dim u_heel As Double
        Dim myS As MODsoils.Soil
        Dim PH_E_active As Double, PH_E As Double, PvH_avg As Double
        Dim Layer_index As Integer
        Dim Fs_d As Double
        Dim tf_R_kN As Double

        aTheta = A * Math.PI / 180

        tf_R_kN = 1000
        ' The 1000 is always replaced; dividing by 1/ConvC multiplies cohesion by ConvC.
        tf_R_kN = 1 / DS.ProjectInfo.ConvC

        'get the water elevation and pore pressure at the point
        R_EL = Water_EL(MyN, GWT, X, myW.X, DS.Staging(0).S(MyN))
        u_heel = Water_U(MyN, GWT, X, Y, myW.X, MyU, DS.ProjectInfo, DS)

        If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB, MySoils, P3)

        PH_E_active = SVE(Slabs, MyN, X, Y, R_EL, u_heel, MyST, MyB, myW, True, MyU, MySoils, DS, True, False, MOD_SoilCodes.SoilCodes(0), False, P3)

        myS = SoilAt_XYZ(MyN, X, Y, MyST, MyB, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, Slabs, P3, 0)

        Layer_index = LayerAt_XYZ(MyN, X, Y, MyST, MyB, myW, DS, False, Soils, P3)
        If Not (Layer_index < 0) Then
            ' Horizontal stress is the SVE value times the layer's Ko, or 0 outside every layer.
            PH_E = PH_E_active * MyB.MyLayers(Layer_index).Ko
        Else
            PH_E = 0
        End If

        ' For θ = 30°, an SVE value of 100 and Ko = 0.5, this gives (86.6 + 25 + 25)/2 ≈ 68.3; at
        ' θ = 0 it is half the SVE value.
        PvH_avg = (Math.Abs(PH_E_active * Math.Cos(aTheta)) + Math.Abs(PH_E * Math.Sin(aTheta)) + Math.Abs(PH_E * Math.Sin(aTheta))) / 2

        Fs_d = PvH_avg * Math.Tan(myS.FR * Math.PI / 180) + myS.c / tf_R_kN

        tf_R = Fs_d
    End Function

End Module
End Namespace
