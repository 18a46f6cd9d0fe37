Imports System.Threading.Thread
Imports DEEPEX2014.SectionLine
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.Mod_FiniteElement
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MODsectionInfo

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Spreads the footing pressure of stage MyN over the slices of RL and stores an average q per
    ''' slice point in RL.qy. Any exception is swallowed, so on failure RL.qy keeps whatever it held
    ''' before.
    ''' </summary>
    Public Sub Calc_RT_Line_FootingSur(ByRef MyN As Integer, ByRef RL As RT_Line, ByRef FT As Footing, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage,
                                         ByRef MyU As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByVal Yplus As Double, ByVal Yminus As Double, ByRef MyWi As WallInstance,
                                         ByRef P3 As Project3D_Deep, ByVal UseFavorableFactor As Boolean)

        'Purpose: Find q of footings on retaining wall.

        Dim I As Integer     '----loop layer variable for sub-slices
        Dim Amax As Double, Amin As Double     '----layer properties   (max and min), not applied to anchor slices
        Dim Qyi As Double, Qyj As Double       '----forces on top and bottom limits of the slice
        Dim Xi As Double, Xj As Double         '----X of Lines
        Dim Yi As Double, Yj As Double         '----Y of Lines
        Dim Yyi As Double, Yyj As Double       '----Y of ground surface
        Dim Sect_width As Double    'width of a particular slice
        Dim Rad_Angle As Double = DS.AngleFromY * Math.PI / 180.0
        Dim Fp As Double

        Dim ymaxr As Double = 0.25
        Dim WF As Double = 1.0

        ' This first band is only a starting value; the loop recomputes Amax and Amin for every
        ' slice.
        Amax = MyW.RES.y - Yminus  '--- Deep top layer
        Amin = MyW.RES.y + Yplus   '--- Deep bottom layer

        Try
            ' The load factor comes from the first soil code entry, and the favorable variant
            ' replaces it when requested.
            Fp = tempUserCode.S(0).F_LP
            If UseFavorableFactor Then Fp = tempUserCode.S(0).F_LPfavor

            If FT.IsActive(MyN) Then

                ' Theta is in degrees. Bz is the footing extent projected by theta, e.g. Bx=2,
                ' By=1 gives Bz=1 at theta=0 and Bz=2 at theta=90.
                Dim Bz As Double = FT.Bx * Math.Sin(FT.THETA * Math.PI / 180) + FT.By * Math.Cos(FT.THETA * Math.PI / 180)
                Dim Foot_L As Double
                Dim Foot_R As Double
                ' The footing is centered on FT.x, e.g. x=5, Bx=2 spans 4 to 6.
                Foot_L = FT.x - FT.Bx / 2
                Foot_R = FT.x + FT.Bx / 2

                Try
                    ' Without point or bottom-flag arrays the line is skipped and no qy is
                    ' written.
                    If RL.xp Is Nothing Then GoTo GoToNext
                    If RL.IsAtBot Is Nothing Then GoTo GoToNext
                    Dim MJ As Integer
                    MJ = RL.xp.GetUpperBound(0)
                    ' A line whose first and last x coincide has no horizontal extent, so it gets
                    ' no footing load.
                    If RL.xp(0) = RL.xp(MJ) Then GoTo GoToNext


                    For I = 0 To MJ - 1     '----go through each slice of the deep layer
                        Qyi = 0 : Qyj = 0    '----starting anchor key force and sliceforce = 0
                        Xi = RL.xp(I)             '----set X prem., [Y]i=the top point, [y]j=the bottom point
                        Yi = RL.yp(I)
                        Xj = RL.xp(I + 1)
                        Yj = RL.yp(I + 1)
                        Yyi = Y_Surface(MyN, Xi, ST, MyWi, P3, False)        '----get Y of ground surface
                        Yyj = Y_Surface(MyN, Xj, ST, MyWi, P3, False)

                        ' The band is centered on RES.y and is as tall as Bz + footing z - Yi,
                        ' e.g. Bz=1, z=3, Yi=1 gives Amax=RES.y-1.5, Amin=RES.y+1.5 and
                        ' Sect_width=3.
                        Amax = MyW.RES.y - (Bz + FT.z(MyN) - Yi) * 0.5
                        Amin = MyW.RES.y + (Bz + FT.z(MyN) - Yi) * 0.5
                        'one way to test if a footing should press on 
                        'the wall (instead of on the supporting soils) would be to check
                        'if amax is above FutingZ
                        Sect_width = Math.Abs(Bz + FT.z(MyN) - Yi)

                        Dim fq As Double = 0

                        fq = Fp * P_FootingWithinSlice(FT, MyN, Amax, Amin, Xi, Xj, DS, Yi, Yj, P3)
                        If Xi >= Foot_L And Xi <= Foot_R Then fq = fq
                        'convert from unit base to unit length
                        If Sect_width > 0 Then fq /= Sect_width

                        ' A zero result leaves the stored qy untouched instead of writing zero.
                        If fq <> 0 Then
                            'what is the average q?
                            Qyi = fq / Math.Abs(Xi - Xj)
                            Qyj = fq / Math.Abs(Xi - Xj)
                            ' qy is indexed by point and stage. A point shared by two slices ends
                            ' up with the later slice's value whenever that value is nonzero.
                            RL.qy(I, MyN) = Qyi
                            RL.qy(I + 1, MyN) = Qyj
                        End If

                    Next
GoToNext:

                Catch ex As Exception
                End Try  '----RL Array null
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds every active footing's contribution to the running totals. The totals are added to and
    ''' never reset, so the caller must zero them. The temporaries start at zero for each footing so
    ''' one footing's result is not added twice.
    ''' </summary>
    Public Sub Calc_RT_Wall_FootingsOnTop(ByRef MyN As Integer, ByRef FT As List(Of Footing), ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef DR_Side As Integer,
                                          ByRef Xc As Double, ByRef Yc As Double, ByRef Mres As Double, ByRef Mdr As Double, ByRef FXres As Double, ByRef FXdr As Double,
                                          ByRef FZdown As Double, ByRef FZup As Double, ByRef LFP As Double, ByRef P3 As Project3D_Deep)
        Try

            For q As Integer = 0 To FT.Count - 1
                If FT(q).IsActive(MyN) = False Then Continue For
                Dim TEMPmres As Double = 0
                Dim TEMPmdr As Double = 0
                Dim TEMPfxres As Double = 0
                Dim TEMPfxdr As Double = 0
                Dim TEMPfzup As Double = 0
                Dim TEMPfzdown As Double = 0
                ' The callee takes FZdown before FZup, and the temporaries are passed in that
                ' order.
                Calc_RT_Wall_FootingOnTop(MyN, FT(q), R, MyW, ST, DR_Side, Xc, Yc, TEMPmres, TEMPmdr, TEMPfxres, TEMPfxdr, TEMPfzdown, TEMPfzup, LFP, P3)
                Mres = Mres + TEMPmres
                Mdr = Mdr + TEMPmdr
                FXres = FXres + TEMPfxres
                FXdr = FXdr + TEMPfxdr
                FZup = FZup + TEMPfzup
                FZdown = FZdown + TEMPfzdown
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only a footing resting on the wall crown counts here. It must lie within X to X+Ts in plan
    ''' and have z equal to the wall top. Its share is turned into a line load and added through
    ''' Calc_RT_MlineLoad.
    ''' </summary>
    Public Sub Calc_RT_Wall_FootingOnTop(ByRef MyN As Integer, ByRef FT As Footing, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef DR_Side As Integer, ByRef Xc As Double,
                                         ByRef Yc As Double, ByRef Mres As Double, ByRef Mdr As Double, ByRef FXres As Double, ByRef FXdr As Double,
                                         ByRef FZdown As Double, ByRef FZup As Double, ByRef LFP As Double, ByRef P3 As Project3D_Deep)


        Dim FromNormalStress As Boolean = False

        Try
            If FT.IsActive(MyN) = False Then Exit Sub

            'wall footing on top
            'SEE IF FOOTING IS ABOVE WALL
            If FT.x < MyW.X Or FT.x > (MyW.X + R.Ts) Then Exit Sub
            ' The comparison is exact, so a footing even slightly off the top level is ignored.
            If FT.z(MyN) <> MyW.Top Then Exit Sub

            ' Yi to Yj is the wall's extent in y: width S centered on MyW.Y.
            Dim Ai As Double = MyW.S * 0.5
            Dim Aj As Double = Ai
            Dim Yi As Double = MyW.Y - Ai
            Dim Yj As Double = MyW.Y + Aj

            Dim Fbz As Double = FT.Bx * Math.Sin(FT.THETA * Math.PI / 180) + FT.By * Math.Cos(FT.THETA * Math.PI / 180)
            Yi = MyW.Y - Ai
            Yj = MyW.Y + Aj
            ' Yjcomp is the lower footing edge and Yicomp the upper one.
            Dim Yjcomp As Double = FT.y - Fbz / 2 : Dim Yicomp As Double = FT.y + Fbz / 2

            ' Both edges are clamped to the wall extent so that DeltaY is the overlap length.
            If Yjcomp < Yi Then
                Yjcomp = Yi
            ElseIf Yjcomp >= Yi And Yjcomp <= Yj Then
                Yjcomp = Yjcomp
            Else
                Yjcomp = Yj
            End If
            If Yicomp < Yi Then
                Yicomp = Yi
            ElseIf Yicomp >= Yi And Yicomp <= Yj Then
                Yicomp = Yicomp
            Else
                Yicomp = Yj
            End If
            Dim DeltaY As Double = Yicomp - Yjcomp
            ' No overlap means no load on the wall. A zero Fbz also ends here, because both edges
            ' coincide, so the division below never sees zero.
            If DeltaY = 0 Then Exit Sub

            ' This is the part of the footing load over the wall, e.g. P=100, Fbz=2, overlap 0.5
            ' gives 25.
            Dim qavg As Double = FT.P(MyN) * DeltaY / Fbz

            Dim ftLL As New LineLoad
            Dim UB As Integer = FT.IsActive.GetUpperBound(0)
            ' The arrays are sized like the footing's stage arrays so that index MyN is valid.
            ReDim Preserve ftLL.Z(UB), ftLL.Pz(UB), ftLL.Px(UB), ftLL.Z(UB), ftLL.IsActive(UB)
            ftLL.IsActive(MyN) = True
            ftLL.Z(MyN) = FT.z(MyN)
            ftLL.Pz(MyN) = qavg
            ftLL.X = FT.x

            ' Driving terms are passed before resisting ones here, the reverse of this sub's own
            ' parameter order. Keep that pairing if either signature changes.
            Calc_RT_MlineLoad(MyN, ftLL, R, MyW, ST, Xc, Yc, Mdr, Mres, FXdr, FXres, DR_Side, FZdown, FZup, LFP, P3)
            Mres = Mres


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' This overload uses unit factors for horizontal and vertical effects. Non-permanent loads go
    ''' to the _LL totals and permanent ones to the _LP totals.
    ''' </summary>
    Public Sub Calc_RT_WallStripLoads_Mx(ByRef MyN As Integer, ByRef L As List(Of Surcharge), ByRef R As RT_Wall,
                                         ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double, ByRef Mdr_LL As Double, ByRef Mres_LL As Double,
                                         ByRef FxDR_LL As Double, ByRef FXres_LL As Double, ByRef DR_Side As Double, ByRef FZdown_LL As Double,
                                         ByRef FZup_LL As Double, ByRef Mdr_LP As Double, ByRef Mres_LP As Double, ByRef FxDR_LP As Double,
                                         ByRef FXres_LP As Double, ByRef FZdown_LP As Double, ByRef FZup_LP As Double)
        If L.Count = 0 Then Exit Sub
        '----This routine returns the Mx caused by strip loads located within the wall

        Dim i As Integer
        Dim HorLF As Double = 1
        Try
            HorLF = 1.0

            For i = 0 To L.Count - 1
                If L.Item(i).IsActive(MyN) = False Then Continue For
                If LoadType.IsPermanent(L(i).Type) = False Then
                    Calc_RT_WallStripLoad_Mx(MyN, L(i), R, ST, Xc, Yc, Mdr_LL, Mres_LL, FxDR_LL, FXres_LL, DR_Side, FZdown_LL, FZup_LL, HorLF, HorLF)
                Else
                    Calc_RT_WallStripLoad_Mx(MyN, L(i), R, ST, Xc, Yc, Mdr_LP, Mres_LP, FxDR_LP, FXres_LP, DR_Side, FZdown_LP, FZup_LP, HorLF, HorLF)
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Here the factors come from the soil code case for each load type, and the horizontal and
    ''' vertical factors can differ.
    ''' </summary>
    Public Sub Calc_RT_WallStripLoads_Mx(ByRef MyN As Integer, ByRef L As List(Of Surcharge), ByRef R As RT_Wall,
                                         ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double, ByRef Mdr_LL As Double, ByRef Mres_LL As Double,
                                         ByRef FxDR_LL As Double, ByRef FXres_LL As Double, ByRef DR_Side As Double, ByRef FZdown_LL As Double,
                                         ByRef FZup_LL As Double, ByRef Mdr_LP As Double, ByRef Mres_LP As Double, ByRef FxDR_LP As Double,
                                         ByRef FXres_LP As Double, ByRef FZdown_LP As Double, ByRef FZup_LP As Double, ByRef SC As SoilCodeCase)
        If L.Count = 0 Then Exit Sub
        '----This routine returns the Mx caused by strip loads located within the wall

        Dim i As Integer
        Dim HorLF As Double
        Dim HorLFV As Double

        Try

            For i = 0 To L.Count - 1
                If L.Item(i).IsActive(MyN) = False Then Continue For


                ' HorLF and HorLFV are reset for every load, so factors never carry over from the
                ' previous load.
                SetSoilCaseLoadFactors(L(i).Type, SC, HorLF, HorLFV, False, False)
                If LoadType.IsPermanent(L(i).Type) = False Then
                    Calc_RT_WallStripLoad_Mx(MyN, L(i), R, ST, Xc, Yc, Mdr_LL, Mres_LL, FxDR_LL, FXres_LL, DR_Side, FZdown_LL, FZup_LL, HorLF, HorLFV)
                Else
                    Calc_RT_WallStripLoad_Mx(MyN, L(i), R, ST, Xc, Yc, Mdr_LP, Mres_LP, FxDR_LP, FXres_LP, DR_Side, FZdown_LP, FZup_LP, HorLF, HorLFV)
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Adds one strip load acting on the wall. Its horizontal pressure Qx varies linearly between
    ''' z(0) and z(1). Only index 0 and 1 of z and Qx are read.
    ''' </summary>
    Public Sub Calc_RT_WallStripLoad_Mx(ByRef MyN As Integer, ByRef L As Surcharge, ByRef R As RT_Wall,
                                        ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double, ByRef Mdr As Double,
                                        ByRef Mres As Double, ByRef FxDR As Double, ByRef FXres As Double, ByRef DR_Side As Double,
                                        ByRef FZdown As Double, ByRef FZup As Double, ByRef LF As Double, ByRef LFV As Double)


        Dim WTOP As Double

        Try
            If L.IsActive(MyN) = False Then Exit Sub
            'see if the stripload is even on the wall
            If L.IsOnWall = False Then Exit Sub

            Dim FX As Double
            Dim MX As Double
            Dim Yrxx As Double
            Dim Yri As Double

            '----YRxx is the location of Resultant of untilted trapezoidal forces
            Select Case DR_Side
                Case -1    '----DRside = -1 (left side form), =1(right side from), if you look at the wall on screen
                    'facing you with passive of the soil sides wtih few exceptions (Soil Nail Wall)
                    ' Mobilized pressure toward the cut  (PL left side) is passive.  
                Case 1     '----if DR=+1, in the case, PL is on left side of Wall, far toward the cut is to the right as seen by the viewer looking at the wall.  The
                    ' Right side force in that case is active.
            End Select
            With L
                Dim ind As Integer = 0
                Dim Awidth As Double = Math.Abs(.z(ind, MyN) - .z(1, MyN)) 'assume z is in same order as Qx, for now
                ' The resultant is the trapezoid area, e.g. z from 0 to 2 with Qx 10 and 20 gives
                ' 2*15=30.
                WTOP = Awidth * (.Qx(0, MyN) + .Qx(1, MyN)) * 0.5
            End With
            ' A zero resultant adds nothing, so the totals stay as they were.
            If WTOP = 0 Then Exit Sub

            Dim Z0 As Double = L.z(0, MyN)
            Dim Z1 As Double = L.z(1, MyN)
            Dim Absz As Double = Math.Abs(Z0 - Z1)
            Dim Q0 As Double = L.Qx(0, MyN)
            Dim Q1 As Double = L.Qx(1, MyN)
            ' The offset is applied from z(0) toward z(1), whichever direction that lies.
            Yrxx = TrapezoidRight_Center(Absz, Q0, Q1)
            If L.z(0, MyN) > L.z(1, MyN) Then
                Yri = L.z(0, MyN) - Yrxx  '--Center of resultant
            Else
                Yri = L.z(0, MyN) + Yrxx  '--Center of resultant
            End If

            FX = WTOP
            MX = (Yri - Yc) * WTOP * DR_Side    '----The moment of Qy, if toward x canter (have "-" sign), the moment is resist.  Otherwise, the momet is destroy

            ' Positive moments are resisting and take the vertical-side factor LFV. Negative ones
            ' are driving and take LF. Zero adds nothing.
            If MX >= 0 Then     '----if the moment of Qy is > 0, it is resist momonet then add to Mr
                Mres = Mres + System.Math.Abs(MX) * LFV    '----Resist Moment = resist moment + Qy moment
            Else                '----Otherwise add to Md
                Mdr = Mdr + System.Math.Abs(MX) * LF
            End If

            ' The sign of DR_Side*WTOP decides the side, e.g. DR_Side=-1, WTOP=30, LF=1.5 adds 45
            ' to FxDR and 0 to FXres.
            FX = System.Math.Abs(Math.Max(DR_Side * WTOP * LFV, 0.0))        '----identify Qy to BaseShear or Extra Load
            FXres = FXres + FX
            FX = System.Math.Abs(Math.Max(-DR_Side * WTOP * LF, 0.0))            '----Then add the base shear into the Driving
            FxDR = FxDR + FX

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets heel and toe moment and shear capacities for stage MyN, each divided by FS. Concrete
    ''' piles other than hand-dug ones are skipped entirely.
    ''' </summary>
    Public Sub Calc_RT_Wall_HeelToeCap(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef FS As Double, ByRef DR_Side As Integer, ByRef MyU As Integer,
                                       ByVal OptionIncludeAxial As Boolean, ByRef CC As ConcreteCode, ByRef DS As DesignSection,
                                       ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)

        'Purpose: Determine the Mcap at wall heel and wall toe.

        'Input:
        'MyN -- Attribute of R(), R() -- Pray(), FS -- Safety factor 
        'DR_Side --DR force from different direction-1/1, MyU --Attribute of Ust()

        'Output: Directly modify values of Mcap(),

        If R.Type = SectionTypeAll.ConcretePile And R.GeneralType <> beamType.handDug Then Exit Sub

        Dim MyS As ConcreteSection
        Dim Mcap As Double
        Dim fv As Double
        Dim MyForce() As BeamLoad, MyReport() As Concrete_Check
        Dim MnOnSection As New Concrete_Check
        Dim D_toe As Double
        Dim D_heel As Double
        Dim TempFlexibleTop As Boolean

        'For heel
        MyS = New ConcreteSection(0)
        fv = CC.Fv
        ReDim MyForce(0)
        ReDim MyReport(0)
        ' When UseHeel is False, the heel capacities keep their earlier values. The toe values, by
        ' contrast, are zeroed first.
        If R.UseHeel Then
            Dim ConvDX As Double = P3.GeneralInfo.ConvDX
            MyS = R.ReturnHeelSlabSection(P3.GeneralInfo, DR_Side, P3, D_toe, D_heel, TempFlexibleTop)

            MyForce(0).Mx = R.Mheel(MyN) : MyForce(0).Vx = R.Vheel(MyN)

            If CC.UseDeepShearCodes Then
                ' Shear capacity is evaluated at the factored demand V*FS and then divided by FS.
                Dim ControlledV As Double = MyForce(0).Vx * FS
                MnOnSection.VcapX = Vconc_Cap_Slab(MyS, ControlledV, DS.ProjectInfo) / FS
            End If

            R.VcapHeel(MyN) = MnOnSection.VcapX
            Mcap = Mn_Conc_Rect(MyS, TempFlexibleTop, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)

            R.McapHeel(MyN) = Mcap / FS
        End If

        'For toe
        R.MCapToe(MyN) = 0
        ' Zeroing first makes a wall without a toe report zero capacities.
        R.VcapToe(MyN) = 0
        If R.UseToe Then
            MyS = R.ReturnToeSlabSection(P3.GeneralInfo, DR_Side, P3, D_toe, D_heel, TempFlexibleTop)

            MyForce(0).Mx = R.Mtoe(MyN) : MyForce(0).Vx = R.Vtoe(MyN)
            MnOnSection.Lx = 1 : MnOnSection.Ly = 1 : MyReport(0).Lx = 1

            ' MnOnSection is shared with the heel block. With the shear code off, VcapX keeps
            ' whatever it holds, which after the heel block is the heel value.
            If CC.UseDeepShearCodes Then
                Dim ControlledV As Double = MyForce(0).Vx * FS
                MnOnSection.VcapX = Vconc_Cap_Slab(MyS, ControlledV, DS.ProjectInfo) / FS
            End If

            R.VcapToe(MyN) = MnOnSection.VcapX
            Mcap = Mn_Conc_Rect(MyS, TempFlexibleTop, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
            Mcap = Mcap * (1 / FS)
            R.MCapToe(MyN) = Mcap

        End If

    End Sub

    ''' <summary>
    ''' Fills S with 32 rows by stage columns. The stage count comes from R.Mres, so ST needs at
    ''' least that many entries. Numbers become strings through implicit conversion. An exception
    ''' leaves S partly filled.
    ''' </summary>
    Public Sub GenerateSummaryTable_RT_Wall(ByRef R As RT_Wall, ByRef S(,) As String,
                                            ByRef ST As List(Of Stage), ByRef MyI As ProjectInformation)

        Try

            Dim i As Integer
            Dim StageNumber As Integer = R.Mres.GetUpperBound(0)
            ' ReDim discards any previous table contents.
            ReDim S(31, StageNumber)
            For i = 0 To StageNumber
                S(0, i) = ST(i).Name
                S(1, i) = Math.Round(ST(i).ToeFSrot, 3)
                S(2, i) = Math.Round(ST(i).ToeFSpas, 3)
                S(3, i) = Math.Round(ST(i).FS_Bearing, 3)
                S(4, i) = Math.Round(R.Mres(i), MyI.RoundM)
                S(5, i) = Math.Round(R.Mdr(i), MyI.RoundM)
                ' The resisting horizontal force shown here includes base shear, which row 27 also
                ' lists on its own.
                S(6, i) = Math.Round(R.FXres(i) + R.BaseShear(i), MyI.RoundF)
                S(7, i) = Math.Round(R.FXdr(i), MyI.RoundF)
                S(8, i) = Math.Round(R.Nrbase(i), MyI.RoundF)
                S(9, i) = Math.Round(R.Qmax(i), MyI.RoundF)
                S(10, i) = Math.Round(R.QbaseMax(i), MyI.RoundF)
                S(11, i) = Math.Round(R.Nrbase_FU(i), MyI.RoundF)
                S(12, i) = Math.Round(R.Qmax_FU(i), MyI.RoundF)
                S(13, i) = Math.Round(R.Nc(i), 3)
                S(14, i) = Math.Round(R.Nq(i), 3)
                S(15, i) = Math.Round(R.Ng(i), 3)
                S(16, i) = Math.Round(R.Fcs(i), 3)
                S(17, i) = Math.Round(R.Fqs(i), 3)
                S(18, i) = Math.Round(R.Fgs(i), 3)
                S(19, i) = Math.Round(R.Fcd(i), 3)
                S(20, i) = Math.Round(R.Fqd(i), 3)
                S(21, i) = Math.Round(R.Fgd(i), 3)
                S(22, i) = Math.Round(R.Fci(i), 3)
                S(23, i) = Math.Round(R.Fqi(i), 3)
                S(24, i) = Math.Round(R.Fgi(i), 3)
                ' Wall weight is the same for every stage.
                S(25, i) = Math.Round(R.Wwall, MyI.RoundF)
                S(26, i) = Math.Round(R.Wsoil(i), MyI.RoundF)
                S(27, i) = Math.Round(R.BaseShear(i), MyI.RoundF)
                If R.UseHeel Then
                    S(28, i) = Math.Round(R.Mheel(i), MyI.RoundM)
                    S(29, i) = Math.Round(R.Vheel(i), MyI.RoundF)
                Else
                    S(28, i) = "N/A"
                    S(29, i) = "N/A"
                End If

                If R.UseKey Then
                    S(30, i) = Math.Round(R.FXres_Key(i), MyI.RoundF)
                Else
                    S(30, i) = "N/A"
                End If

                S(31, i) = Math.Round(R.FXres_SUP(i), MyI.RoundF)

            Next
        Catch ex As Exception
        End Try

    End Sub

End Module
End Namespace
