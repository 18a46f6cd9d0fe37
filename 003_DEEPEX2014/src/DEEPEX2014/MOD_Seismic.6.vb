Option Explicit On
Imports DeepEx2014.MODprojectInfo
Imports DeepEx2014.MODsoils
Imports DeepEx2014.MODwater
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_Seismic

    ''' <summary>
    ''' Replaces the pressures in EQ_I/EQ_J with a straight-line profile whose area equals FEQ, from
    ''' node iSUR down to nBase. H is written here and read by the caller afterwards. Elevations
    ''' fall as the index rises, so EL(iSUR) - EL(lower node) is a positive depth.
    ''' </summary>
    Public Sub EQ_DistributeTrapezoid(ByRef ST As Stage, ByRef MyW As WallResults, ByRef iSUR As Integer, ByRef H As Double, ByRef FEQ As Double, ByRef nBase As Integer, ByRef nEXC As Integer,
                                  ByRef tempECHO As String, ByRef MySpaceS As String, ByRef EQ_I() As Double, ByRef EQ_J() As Double, ByRef MyI As ProjectInformation, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)
        ' The default profile has 1.6·F/H at the top and 0.4·F/H at depth H, so its area is
        ' (1.6+0.4)/2·F = F. For example, F=10 and H=5 give mySeismic=4, top 3.2, slope
        ' mySeismic2=0.48 per unit depth, and bottom 3.2-0.48·5=0.8.
        If ST.EQ_UseCustomTrapezoid = False Then
            If ST.EQ_Hexc = False Then
                iSUR = iSUR
                ' Without the excavation option, H runs from the surface node to the last wall
                ' node Nd, while the fill loop below still stops at nBase.
                H = MyW.RES.EL(iSUR) - MyW.RES.EL(MyW.Nd)
                Dim mySeismic As Double = 2 * FEQ / H
                Dim mySeismic2 As Double = 0.6 * mySeismic / H
                tempECHO += MySpaceS & "*     Soil seismic surcharge at surface EQK.top= 1.6 x Feqk x / H = 2 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(mySeismic * 0.8, 3) & MyI.UnitS & vbCrLf
                tempECHO += MySpaceS & "*     Soil seismic surcharge at bottom EQK.bot= 0.4 x Feqk x / H = 0.4 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(0.4 * FEQ / H, 3) & MyI.UnitS & vbCrLf
                If OptRecordXML Then MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid with centroid at 60% of H:")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "1.6 F", "eqk", "H", "wall", Math.Round(0.8 * mySeismic, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "bot", "0.4 F", "eqk", "H", "wall", Math.Round(0.4 * FEQ / H, 3), MyI.UnitS & " (M-O soil Seismic pressure at top)")
                For I As Integer = iSUR To nBase
                    ' Pressure drops linearly with depth below the surface node, at rate
                    ' mySeismic2, from 0.8·mySeismic at iSUR.
                    EQ_I(I) = 0.8 * mySeismic - mySeismic2 * (MyW.RES.EL(iSUR) - MyW.RES.EL(I))
                    EQ_J(I) = 0.8 * mySeismic - mySeismic2 * (MyW.RES.EL(iSUR) - MyW.RES.EL(I))
                Next
                EQ_I(iSUR) = 0
                EQ_J(MyW.Nd) = 0
            Else
                iSUR = iSUR
                ' In excavation mode the trapezoid spans only down to nBase, so the same thrust is
                ' packed into a shorter height and the pressures rise.
                H = MyW.RES.EL(iSUR) - MyW.RES.EL(nBase)
                Dim mySeismic As Double = 2 * FEQ / H
                Dim mySeismic2 As Double = 0.6 * mySeismic / H
                tempECHO += MySpaceS & "*     Soil seismic surcharge at surface EQK.top= 1.6 x Feqk x / H = 2 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(mySeismic * 0.8, 3) & MyI.UnitS & vbCrLf
                tempECHO += MySpaceS & "*     Soil seismic surcharge at bottom EQK.bot= 0.4 x Feqk x / H = 0.4 x " & Math.Round(FEQ, 3) & "/" & Math.Round(H, 3) & " = " & Math.Round(0.4 * FEQ / H, 3) & MyI.UnitS & vbCrLf
                tempECHO += MySpaceS & "*     Seismic pressures below bottom set to zero. " & vbCrLf
                If OptRecordXML Then MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid with centroid at 60% of H:")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "1.6 F", "eqk", "H", "exc", Math.Round(0.8 * mySeismic, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "bot", "0.4 F", "eqk", "H", "exc", Math.Round(0.4 * FEQ / H, 3), MyI.UnitS & " (M-O soil Seismic pressure at top)")
                For I As Integer = iSUR To nBase
                    EQ_I(I) = 0.8 * mySeismic - mySeismic2 * (MyW.RES.EL(iSUR) - MyW.RES.EL(I))
                    EQ_J(I) = 0.8 * mySeismic - mySeismic2 * (MyW.RES.EL(iSUR) - MyW.RES.EL(I))
                Next
                EQ_I(iSUR) = 0
                ' When the cut-off node nEXC lies above nBase, everything below it is cleared. J
                ' at nEXC is zeroed so the segment starting there carries nothing, both values are
                ' cleared down to nBase, and both ends at Nd are cleared too.
                If nEXC < nBase Then
                    EQ_J(nEXC) = 0
                    For I As Integer = nEXC + 1 To nBase
                        EQ_I(I) = 0
                        EQ_J(I) = 0
                    Next
                    EQ_I(MyW.Nd) = 0
                    EQ_J(MyW.Nd) = 0
                End If
            End If
        Else
            ' The user profile sets the top pressure as a percentage of the uniform value 2F/H.
            ' The bottom value is whatever remains, so the two ends still average to F/H.
            tempECHO += MySpaceS & "*     User defined trapezoidal distribution for Mononobe Okabe, top percent= " & Math.Round(ST.EQ_TrapTopPercent, 2) & "%" & vbCrLf
            Dim GZ1_Percent As Double = ST.EQ_TrapTopPercent
            If ST.EQ_Hexc = False Then
                iSUR = iSUR
                H = MyW.RES.EL(iSUR) - MyW.RES.EL(MyW.Nd)
                ' With p=70, F=10 and H=5, the top is 2·10·0.7/5=2.8 and the bottom is 4-2.8=1.2,
                ' so the area is (2.8+1.2)/2·5=10. With p of 100 or more the bottom stays 0, and
                ' the area becomes p/100·F.
                Dim mySeismic As Double = 2 * FEQ * (GZ1_Percent / 100) / H
                Dim mySeismic2 As Double = 0
                If GZ1_Percent < 100 Then mySeismic2 = Math.Max(FEQ * 2 / H - mySeismic, 0)
                If OptRecordXML Then MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid defined by user:")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "2 " & Math.Round(GZ1_Percent, 3) & "% F", "eqk", "100 H", "wall", Math.Round(mySeismic, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                If OptRecordXML Then MyXML.Add_OneParameterMergeTwoParameterFraction("EQ", "bot", "- EQ", "top", "-", "2 F", "eqk", "H", "wall", Math.Round(mySeismic2, 3), MyI.UnitS)
                For I As Integer = iSUR To nBase
                    ' Linear interpolation by the depth fraction (EL(iSUR)-EL(I))/H gives the top
                    ' value at iSUR and the bottom value at depth H.
                    EQ_I(I) = mySeismic - (mySeismic - mySeismic2) * (MyW.RES.EL(iSUR) - MyW.RES.EL(I)) / H
                    EQ_J(I) = mySeismic - (mySeismic - mySeismic2) * (MyW.RES.EL(iSUR) - MyW.RES.EL(I)) / H
                Next
                EQ_I(iSUR) = 0
                EQ_J(MyW.Nd) = 0
            Else
                iSUR = iSUR
                H = MyW.RES.EL(iSUR) - MyW.RES.EL(nBase)
                Dim mySeismic As Double = 2 * FEQ * (GZ1_Percent / 100) / H
                Dim mySeismic2 As Double = 0
                If GZ1_Percent < 100 Then mySeismic2 = Math.Max(FEQ * 2 / H - mySeismic, 0)
                tempECHO += MySpaceS & "*     Seismic pressures below bottom set to zero. " & vbCrLf
                If OptRecordXML Then MyXML.Add_SimpleText("Redistribute M-O soil induced seismic pressures as an inverted trapezoid defined by user:")
                If OptRecordXML Then MyXML.Add_TwoParameterFraction(GREEK_DELTA_CAP & "EQ", "top", "2 " & Math.Round(GZ1_Percent, 3) & "% F", "eqk", "100 H", "exc", Math.Round(mySeismic, 3), MyI.UnitS & " (M-O soil seismic pressure at top)")
                If OptRecordXML Then MyXML.Add_OneParameterMergeTwoParameterFraction("EQ", "bot", "- EQ", "top", "-", "2 F", "eqk", "H", "exc", Math.Round(mySeismic2, 3), MyI.UnitS)
                ' Same interpolation as the full-height case, but H here stops at nBase.
                For I As Integer = iSUR To nBase
                    EQ_I(I) = mySeismic - (mySeismic - mySeismic2) * (MyW.RES.EL(iSUR) - MyW.RES.EL(I)) / H
                    EQ_J(I) = mySeismic - (mySeismic - mySeismic2) * (MyW.RES.EL(iSUR) - MyW.RES.EL(I)) / H
                Next

                EQ_I(iSUR) = 0
                ' Same cut-off as the default excavation branch: nothing is left below nEXC.
                If nEXC < nBase Then
                    EQ_J(nEXC) = 0
                    For I As Integer = nEXC + 1 To nBase
                        EQ_I(I) = 0
                        EQ_J(I) = 0
                    Next
                    EQ_I(MyW.Nd) = 0
                    EQ_J(MyW.Nd) = 0
                End If
            End If
        End If
        ' Nodes below the base index get no seismic pressure, whichever profile was chosen above.
        If nBase < MyW.Nd Then
            ' Zero Out below lowest point
            For I As Integer = nBase + 1 To MyW.Nd
                EQ_I(I) = 0.0
                EQ_J(I) = 0.0
            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies node pressures 0..n into column MyN of the wall tables. EQI and EQJ need at least n+1
    ''' entries, and entries past n are not copied.
    ''' </summary>
    Public Sub EQ_PassToWall(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef EQI() As Double, ByRef EQJ() As Double, ByRef ST As Stage, ByRef n As Integer)
        ' DR_SIDE 0 or -1 keeps the sign and 1 negates it, so pressure always pushes away from the
        ' driving side. Any other value copies nothing.
        Select Case DR_SIDE
            Case Is = 0, -1
                For I As Integer = 0 To n
                    MyW.EQI(I, MyN) = EQI(I)
                    MyW.EQJ(I, MyN) = EQJ(I)
                Next
            Case Is = 1
                For I As Integer = 0 To n
                    MyW.EQI(I, MyN) = -EQI(I)
                    MyW.EQJ(I, MyN) = -EQJ(I)
                Next
        End Select
        ' In excavation mode J at n is zeroed so no pressure starts below the cut-off. Nodes n+1
        ' to Nd-1 are cleared, and the I < Nd test leaves entry Nd as it was.
        If ST.EQ_Hexc = True Then
            MyW.EQJ(n, MyN) = 0
            For I As Integer = n + 1 To MyW.Nd
                If I < MyW.Nd Then
                    MyW.EQI(I, MyN) = 0.0
                    MyW.EQJ(I, MyN) = 0.0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Computes the seismic thrust for driving side DR_SIDE in stage column MyN, redistributes it
    ''' as a trapezoid, and stores it on the wall. aSUR is the backfill slope angle, and the Keff
    ''' calculation uses it as well.
    ''' </summary>
    Public Sub CALC_EQ_R_Machairas_Iskander(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As DEEPEX2014.MOD_WallResults.WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation,
                                             ByRef tempECHO As String, ByRef MySpaceS As String, ByRef aSUR As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)
        'On 1/4/17 made this into function so we can easily change between R-M and SHI
        Dim I As Integer, nDRN As Integer = MyW.Nd
        Dim Svt As Double
        Dim iSURL As Integer
        ' iSURL is the node at the surface of the side opposite the one the driving soil is read
        ' from here. It bounds the depth when EQ_Hexc is set and later serves as the excavation
        ' cut-off.
        If DR_SIDE <= 0 Then iSURL = Find_iAtEL(MyW, ST.SurfaceR(0).Y) Else iSURL = Find_iAtEL(MyW, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y)
        ' nDRN is the last node included in every loop below: Nd for the full wall, or the
        ' opposite-side surface node in excavation mode.
        If ST.EQ_Hexc = True Then nDRN = iSURL
        Dim iSUR As Integer = MyW.RES.iSUR(MyN)
        Dim SurfaceTopL As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim SurfaceTopR As Double = ST.SurfaceR(0).Y
        ' If the driving-side surface lies below the other side's surface, the profile starts at
        ' the driving surface and always runs the full wall depth.
        Select Case DR_SIDE
            Case -1
                If SurfaceTopR > SurfaceTopL Then
                    iSUR = Find_iAtEL(MyW, SurfaceTopL)
                    nDRN = MyW.Nd
                End If
            Case 1
                If SurfaceTopR < SurfaceTopL Then
                    iSUR = Find_iAtEL(MyW, SurfaceTopR)
                    nDRN = MyW.Nd
                End If
        End Select

        ' These arrays are freshly zeroed and sized to nDRN, so any Keff not computed below stays
        ' 0.
        Dim EQI_KE(nDRN), EQJ_KE(nDRN), avgEQI_KE(nDRN), avgEQJ_KE(nDRN), Keff_I(nDRN), Keff_J(nDRN), Fr_I(nDRN), Fr_J(nDRN) As Double
        Dim avgKeff_I(nDRN), avgKeff_J(nDRN), c_I(nDRN), c_J(nDRN), EQI(nDRN), EQJ(nDRN) As Double
        Dim EQI_SHI(MyW.Nd), EQJ_SHI(MyW.Nd) As Double
        Dim Wpres_I(nDRN) As Double
        Dim F, c, aX, aY As Double
        Dim validKeff As Boolean
        Dim H, WaterElevL, WaterElevR, feqk, pTop, ST_Upper_EL As Double
        Dim gammaW, ayFactor, khFactor, aXeff, SurfaceDrv, WaterDrv, SurfaceRes, WaterRes, hWaterDrv, hWaterRes As Double
        Dim iSurfDrv, iPt As Integer
        Dim SOILN As Integer
        'Prepare coefficients and adjust properties for sloped backfill
        ST.GetLeftRightWaterElev(WaterElevL, WaterElevR, MyW.RES.x)
        aX = Math.Abs(ST.EQ_ax)
        aY = ST.EQ_ay
        Dim tanPsi As Double = aX / (1 - aY)
        Dim FM As Double = 1   'STRENGTH MODIFIER FACTOR FOR SINF AND TANF, Machairas suggested 1
        Dim Cm As Double = 1   'STRENGTH MODIFIER FACTOR FOR C, Machairas suggested 2/3

        ' DR_SIDE -1 reads left-side stresses and soil springs. Every other value, 0 included,
        ' reads the right side.
        If DR_SIDE = -1 Then
            ST_Upper_EL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            ' pTop is the pressure of ponded water above the ground surface. For example, water 2
            ' units above the surface with GWT.g=10 and ConvG=1 gives pTop=20, which is taken off
            ' every node's total vertical stress.
            If ST_Upper_EL < WaterElevL Then pTop = (WaterElevL - ST_Upper_EL) * GWT.g * MyI.ConvG
            For I = 0 To nDRN
                Svt = MyW.SvTL(I, MyN) - pTop
                c = MyW.SpLI(I).c(MyN) * Cm
                F = MyW.SpLI(I).Fr(MyN) * FM
                ' Nodes with no positive effective stress skip the Keff call, so Keff_I keeps its
                ' zero and the pressure Svt·Keff becomes 0.
                If (Svt > 0) Then
                    Keff_I(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                    If MyW.SpLI(I).SoilIndex(MyN) <> SOILN Or I = nDRN Then
                        'Record
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(I), 3) & vbCrLf
                        Keff_I(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                        EQI_SHI(I) = Svt * Keff_I(I)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: " & "EQ= Sv.eff x Keffective = " & Math.Round(EQI_SHI(I), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SOILN = MyW.SpLI(I).SoilIndex(MyN)
                    End If
                End If
                ' The pressure is reassigned outside the gate so every node gets Svt·Keff,
                ' including the zero case.
                EQI_SHI(I) = Svt * Keff_I(I)

                ' The J side uses the soil below the node, which can differ from the I-side soil
                ' at a layer boundary.
                c = MyW.SpLJ(I).c(MyN) * Cm
                F = MyW.SpLJ(I).Fr(MyN) * FM
                If (Svt > 0) Then
                    Keff_J(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                    If MyW.SpLJ(I).SoilIndex(MyN) <> SOILN Then
                        'Record
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(I), 3) & vbCrLf
                        Keff_J(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                        EQJ_SHI(I) = Svt * Keff_J(I)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: " & "EQ= Sv.eff x Keffective = " & Math.Round(EQJ_SHI(I), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SOILN = MyW.SpLJ(I).SoilIndex(MyN)
                    End If
                End If
                EQJ_SHI(I) = Svt * Keff_J(I)

            Next

            For I = 0 To nDRN
                Wpres_I(I) = Math.Abs(MyW.WpresL(I, MyN)) * Fr_I(I)

            Next
        Else
            ST_Upper_EL = ST.SurfaceR(0).Y
            If ST_Upper_EL < WaterElevR Then pTop = (WaterElevR - ST_Upper_EL) * GWT.g * MyI.ConvG
            ' SOILN starts at -1 so the first right-side node always echoes a sample. The left
            ' branch starts from the default 0.
            SOILN = -1
            For I = 0 To nDRN
                Svt = MyW.SvTR(I, MyN) - pTop 'subtract submerged weight because we assume we add waterpressure using Wallen to full depth
                c = MyW.SpRI(I).c(MyN) * Cm
                F = MyW.SpRI(I).Fr(MyN) * FM
                If (Svt > 0) Then
                    Keff_I(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                    If MyW.SpRI(I).SoilIndex(MyN) <> SOILN Or I = nDRN Then
                        'Record
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(I), 3) & vbCrLf
                        EQI_SHI(I) = Svt * Keff_I(I)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: " & "EQ= Sv.eff x Keffective = " & Math.Round(EQI_SHI(I), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SOILN = MyW.SpRI(I).SoilIndex(MyN)
                    End If
                End If
                EQI_SHI(I) = Svt * Keff_I(I)
                c = MyW.SpRJ(I).c(MyN) * Cm
                F = MyW.SpRJ(I).Fr(MyN) * FM
                If (Svt > 0) Then
                    Keff_J(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                    If MyW.SpRJ(I).SoilIndex(MyN) <> SOILN Then
                        'Record
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(I), 3) & vbCrLf
                        Keff_J(I) = KEFF_R_Machairas_Iskander(F, c, aX, aY, Svt, validKeff, aSUR, MyW.BL(I))
                        EQJ_SHI(I) = Svt * Keff_J(I)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: " & "EQ= Sv.eff x Keffective  = " & Math.Round(EQJ_SHI(I), 3) & " " & MyI.UnitS & vbCrLf
                        SOILN = MyW.SpRJ(I).SoilIndex(MyN)
                    End If
                End If
                EQJ_SHI(I) = Svt * Keff_J(I)
            Next
            For I = 0 To nDRN
                Wpres_I(I) = Math.Abs(MyW.WpresR(I, MyN)) * Fr_I(I)
            Next
        End If

        'Integrate to get total horizontal thrust.
        For I = 0 To nDRN - 1
            ' Trapezoid rule over each segment. With h1=1, EQJ(I)=4 and EQI(I+1)=6, the segment
            ' adds 1·10/2=5 to feqk.
            Dim h1 As Double = MyW.RES.EL(I) - MyW.RES.EL(I + 1)
            ' A negative segment sum is clamped to 0 so tension cannot reduce the total thrust.
            Dim F1 As Double = Math.Max(EQJ_SHI(I) + EQI_SHI(I + 1), 0)
            feqk += h1 * F1 / 2.0
        Next
        tempECHO += MySpaceS & "*     TOTAL HORIZONTAL SEISMIC THRUST DUE TO SOIL Feqk= " & Math.Round(feqk, 3) & MyI.UnitWL & vbCrLf

        If OptRecordXML Then MyXML.Add_SimpleEqual("F", "eqk", Math.Round(feqk, MyI.RoundF), MyI.UnitF & " per " & MyI.UnitL & "(total soil seismic thrust)")
        'Redistribute M-O soil induced seismic pressures as a trapezoid with centroid at 60% of H
        EQ_DistributeTrapezoid(ST, MyW, iSUR, H, feqk, nDRN, iSURL, tempECHO, MySpaceS, EQI_SHI, EQJ_SHI, MyI, OptRecordXML, MyXML)
        ' H was returned by EQ_DistributeTrapezoid, which also received nDRN as the base and iSURL
        ' as the excavation cut-off. It overwrote EQI_SHI and EQJ_SHI with the trapezoid profile.
        If OptRecordXML Then MyXML.Add_SimpleEqual("H", "", Math.Round(H, 3), MyI.UnitL)

        gammaW = GWT.g * MyI.ConvG
        ayFactor = 1
        ayFactor = 1 - aY
        khFactor = 1
        aXeff = aX * khFactor
        If DR_SIDE <= 0 Then
            iPt = ST.SurfaceL.GetUpperBound(0)
            SurfaceDrv = ST.SurfaceL(iPt).Y
            iSurfDrv = Find_iAtEL(MyW, ST.SurfaceL(iPt).Y)
            WaterDrv = WaterElevL
            WaterRes = WaterElevR
            SurfaceRes = ST.SurfaceR(0).Y
        ElseIf DR_SIDE = 1 Then
            iPt = 0
            iSurfDrv = Find_iAtEL(MyW, ST.SurfaceR(iPt).Y)
            SurfaceDrv = ST.SurfaceR(iPt).Y
            iPt = ST.SurfaceL.GetUpperBound(0)
            SurfaceRes = ST.SurfaceL(iPt).Y
            WaterDrv = WaterElevR
            WaterRes = WaterElevL
        End If
        iSURL = Find_iAtEL(MyW, SurfaceRes)
        hWaterDrv = Math.Max(WaterDrv - SurfaceDrv, 0)
        hWaterRes = Math.Max(WaterRes - SurfaceRes, 0)

        For I = 0 To nDRN
            ' EQI and EQJ are still all zero here, so this only clamps negative trapezoid values
            ' to 0 before storing.
            EQI(I) = Math.Max(EQI_SHI(I) + EQI(I), 0)
            EQJ(I) = Math.Max(EQJ_SHI(I) + EQJ(I), 0)
        Next
        ' nDRN sets how many nodes are copied, and in excavation mode it is also the cut-off node
        ' for zeroing.
        EQ_PassToWall(MyW, MyN, DR_SIDE, EQI, EQJ, ST, nDRN)
    End Sub

    ''' <summary>
    ''' Returns the seismic increment of the lateral earth-pressure coefficient above the static
    ''' Coulomb value, for friction F, cohesion C, accelerations aX/aY and vertical stress GZ1. The
    ''' angles go to Math trig functions, so they are in radians. The result is never negative.
    ''' </summary>
    Public Function KEFF_R_Machairas_Iskander(ByRef F As Double, ByRef C As Double, ByRef aX As Double, ByRef aY As Double, ByRef GZ1 As Double, ByRef isVALID As Boolean, ByRef aSUR As Double, ByRef aWALL As Double) As Double
        Dim psi, Kae, Ka, Keff, numF, denG, sigV As Double
        ' thetaW turns the wall angle aWALL into its complement, and the wedge terms below use
        ' that complement.
        Dim thetaW As Double = Math.PI / 2 - aWALL
        isVALID = False
        Try
            ' psi is the seismic inertia angle. The vertical acceleration reduces the effective
            ' gravity by the factor (1 - aY).
            psi = Math.Atan(aX / (1 - aY))
            sigV = (1 - aY) * GZ1
            numF = GZ1 * Math.Cos(aSUR) * Math.Cos(aSUR + psi) * (1 - aY) / Math.Cos(psi) + C * Math.Cos(F) * Math.Sin(F)
            denG = (GZ1 * Math.Cos(aSUR) * (1 - aY)) ^ 2 * (Math.Cos(aSUR + psi) ^ 2 - Math.Cos(F) ^ 2) / Math.Cos(psi) ^ 2 + (C * Math.Cos(F)) ^ 2 + 2 * C * GZ1 * Math.Cos(F) * Math.Sin(F) * Math.Cos(aSUR) * Math.Cos(aSUR + psi) * (1 - aY) / Math.Cos(psi)
            ' If the expression under the root is negative, Sqrt returns NaN. This carries through
            ' to Kae, which the NaN check then sets to 0.
            denG = Math.Sqrt(denG)
            ' Sm is the cohesion-related stress term that the failure-plane angle and Kae formulas
            ' below both use.
            Dim Sm As Double = (numF - denG) / Math.Cos(F) ^ 2
            numF = (2 * Math.Cos(psi) * Math.Cos(aSUR + psi) * Sm / (Math.Cos(aSUR) * (1 - aY) * GZ1) - 1) * Math.Sin(2 * (aSUR - thetaW)) + Math.Sin(2 * (psi + thetaW))
            denG = (2 * Math.Cos(psi) * Math.Cos(aSUR + psi) * Sm / (Math.Cos(aSUR) * (1 - aY) * GZ1) - 1) * Math.Cos(aSUR - thetaW) ^ 2 + Math.Sin(psi + thetaW) ^ 2
            ' theta is the critical wedge angle. It is fed into both Kae and the static Coulomb
            ' Ka, so both coefficients refer to the same plane.
            Dim theta As Double = Math.Atan(numF / (2 * denG))
            Kae = Math.Cos(aSUR) * (1 - aY) * (Math.Sin(psi + thetaW) ^ 2 - Math.Cos(aSUR - thetaW) ^ 2) / (Math.Cos(theta) * Math.Cos(aSUR + psi) * Math.Cos(psi)) + 2 * Sm * Math.Cos(aSUR - thetaW) ^ 2 / (GZ1 * Math.Cos(theta))
            Kae *= Math.Cos(theta + thetaW)
            ' A negative Kae returns 0 at once. A NaN is not below 0, so it falls through to the
            ' next check instead.
            If Kae < 0 Then Return 0
            If Double.IsNaN(Kae) Then Kae = 0
            Ka = MODsoils.Coulomb_Ka(F, aWALL, aSUR, theta, True, True)
            ' The static pressure includes the cohesion reduction 2C·√Ka and is floored at 0.
            Dim staticPressure As Double = Math.Max(GZ1 * Ka - 2 * C * Math.Sqrt(Ka), 0)
            ' Only the part above static counts. For example, with Kae=0.4, Ka=0.3, GZ1=100 and
            ' C=0, static is 30 and Keff=(40-30)/100=0.1.
            Keff = (Kae * GZ1 - staticPressure) / GZ1
            Keff = Math.Max(Keff, 0)
        Catch ex As Exception
        End Try
        Return Keff
    End Function


End Module
End Namespace
